''' <summary>
''' 梅森旋转随机数发生器 MT19937（M. Matsumoto, T. Nishimura, 1998），仿真分析用。
''' 每个实例只在一个线程中使用。
''' </summary>
Public Class MTRandom
    Private Const N As Integer = 624
    Private Const M As Integer = 397
    Private Const MATRIX_A As UInteger = &H9908B0DFUI
    Private Const UPPER_MASK As UInteger = &H80000000UI
    Private Const LOWER_MASK As UInteger = &H7FFFFFFFUI

    Private mt(N - 1) As UInteger
    Private mti As Integer
    Private Shared sInstances As Integer

    ''' <summary>
    ''' True seeds from the clock; instances made at the same moment (one per task in MCMethod)
    ''' still get different seeds. False gives the reference seed 5489.
    ''' </summary>
    Public Sub New(ByVal vClockSeed As Boolean)
        If vClockSeed Then
            Dim lSeed As Long = DateTime.Now.Ticks Xor (CLng(Threading.Interlocked.Increment(sInstances)) * 2654435761L)
            init_genrand(CUInt(lSeed And &HFFFFFFFFL))
        Else
            init_genrand(5489UI)
        End If
    End Sub

    ''' <summary>
    ''' A Double in the open interval (0, 1): (k + 0.5) / 2^32 for a 32-bit draw k.
    ''' </summary>
    Public Function genrand_real3() As Double
        Return (CDbl(genrand_int32()) + 0.5) * (1.0 / 4294967296.0)
    End Function

    Private Sub init_genrand(ByVal s As UInteger)
        mt(0) = s
        For i As Integer = 1 To N - 1
            mt(i) = CUInt((1812433253UL * (mt(i - 1) Xor (mt(i - 1) >> 30)) + CULng(i)) And &HFFFFFFFFUL)
        Next
        mti = N
    End Sub

    Private Function genrand_int32() As UInteger
        Dim y As UInteger
        If mti >= N Then
            '   一次生成 N 个字
            For kk As Integer = 0 To N - 1
                y = (mt(kk) And UPPER_MASK) Or (mt((kk + 1) Mod N) And LOWER_MASK)
                mt(kk) = mt((kk + M) Mod N) Xor (y >> 1)
                If (y And 1UI) <> 0 Then mt(kk) = mt(kk) Xor MATRIX_A
            Next
            mti = 0
        End If
        y = mt(mti)
        mti += 1
        '   调质
        y = y Xor (y >> 11)
        y = y Xor ((y << 7) And &H9D2C5680UI)
        y = y Xor ((y << 15) And &HEFC60000UI)
        y = y Xor (y >> 18)
        Return y
    End Function
End Class
