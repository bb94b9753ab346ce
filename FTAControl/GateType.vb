''' <summary>
''' 事件的逻辑门类型，顺序同 frmEvent 的门类型列表与 FT.addEvent
''' </summary>
Public Enum GateType
    与门
    或门
    非门
    异或门
    表决门
    顺序与门
    禁门
    底事件
    未指定
    转移门
    未探明事件
End Enum

''' <summary>
''' 工具条状态
''' </summary>
Public Enum enuStatus
    选择
    顶事件
    与门
    或门
    非门
    异或门
    表决门
    顺序与门
    禁门
    底事件
    中间事件
    转移门
    未探明事件
End Enum
