''' <summary>
''' 事件列表：frmFTA.ShowInfo 每个事件填一行（事件、逻辑门、概率、描述、独立），只读。
''' </summary>
Public Class frmFTAGrid

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Closes the read-only grid; nothing on it needs saving.
        Me.Close()
    End Sub

End Class
