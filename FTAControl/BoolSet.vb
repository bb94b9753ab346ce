' Represents a Boolean expression in sum-of-products form: each inner list is an AND of integer
' IDs, a negative ID means the complement of that ID, and the outer list ORs the terms. The & and
' * operators build unions and products, passing each new term through the shared Absorb filter,
' and the instance Absorb then prunes what that filter leaves. getBU complements the whole
' expression.
Imports System.Threading.Tasks

Public Class BoolSet
    Inherits List(Of List(Of Integer))
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Deep copy, so later edits to this set leave vBoolSet's terms untouched.
    ''' </summary>
    Public Sub New(vBoolSet As BoolSet)
        Me.Clear()
        For Each mpath As List(Of Integer) In vBoolSet
            Dim path As New List(Of Integer)(mpath)
            Me.Add(path)
        Next
    End Sub

    Public Sub New(ByRef path As List(Of Integer))
        Me.Clear()
        Dim vPath As New List(Of Integer)(path)
        Me.Add(vPath)
    End Sub

    ''' <summary>
    ''' Drops each term that some other term is a subset of. i advances only when the term survives,
    ''' because RemoveAt shifts the next term into slot i.
    ''' </summary>
    Public Sub AbsorbAll()
        Dim i As Integer = 0
        Do
            Dim CuttoAbsorb As List(Of Integer) = Me(i)
            Dim absorbed As Boolean = False
            ' The parallel body only sets the flag to True and stops early; the list is changed
            ' only after the loop finishes.
            Parallel.For(0, Me.Count, Sub(j, Ps)
                                          If i <> j AndAlso BoolSet.IsChild(Me(j), CuttoAbsorb) Then
                                              absorbed = True
                                              Ps.Stop()
                                          End If
                                      End Sub)
            If Not absorbed Then
                i += 1
            Else
                Me.RemoveAt(i)
            End If
        Loop While i <= Me.Count - 1
    End Sub


    ''' <summary>
    ''' Checks only later terms, which matches the shared Absorb: that filter already rejects a term
    ''' with an earlier subset. Adding [1] after [1,2] leaves [[1,2],[1]], and this pass removes
    ''' [1,2].
    ''' </summary>
    Public Sub Absorb()
        Dim i As Integer = 0
        Do
            Dim CuttoAbsorb As List(Of Integer) = Me(i)
            Dim absorbed As Boolean = False
            Parallel.For(i + 1, Me.Count, Sub(j, Ps)

                                              If BoolSet.IsChild(Me(j), CuttoAbsorb) Then
                                                  absorbed = True

                                                  Ps.Stop()
                                              End If
                                          End Sub)
            If Not absorbed Then
                i += 1
            Else
                Me.RemoveAt(i)
            End If
        Loop While i <= Me.Count - 1
    End Sub

    ''' <summary>
    ''' Union: B1's terms are copied, and each B2 term joins only if no term already present is its
    ''' subset.
    ''' </summary>
    Public Shared Operator &(B1 As BoolSet, B2 As BoolSet) As BoolSet
        Dim B3 As New BoolSet
        For Each C1 As List(Of Integer) In B1
            B3.Add(New List(Of Integer)(C1))
        Next
        For Each C2 As List(Of Integer) In B2
            Absorb(B3, (New List(Of Integer)(C2)))
        Next

        Return B3
    End Operator


    ''' <summary>
    ''' Product of every pair of terms: [1,2] with [2,3] gives [1,2,3]. [1] with [-1,3] holds an ID
    ''' and its complement, so that pair is dropped.
    ''' </summary>
    Public Shared Operator *(B1 As BoolSet, B2 As BoolSet) As BoolSet
        Dim B3 As New BoolSet

        For Each C1 As List(Of Integer) In B1
            For Each C2 As List(Of Integer) In B2
                Dim ic As List(Of Integer) = New List(Of Integer)(C1)
                For Each ei As Integer In C2
                    If ic.IndexOf(-ei) <> -1 Then
                        '相与为空集
                        ic = Nothing
                        Exit For
                    End If
                    If ic.IndexOf(ei) = -1 Then
                        ic.Add(ei)
                    ElseIf ic.IndexOf(ei) <> -1 Then
                        '相与后存在重复事件
                        Continue For
                    End If
                Next
                If ic IsNot Nothing AndAlso ic.Count <> 0 Then
                    Absorb(B3, ic)
                End If
            Next
        Next

        Return B3
    End Operator

    ''' <summary>
    ''' De Morgan: {[1,2],[3]} becomes {[-1],[-2]} * {[-3]} = {[-1,-3],[-2,-3]}.
    ''' </summary>
    Public Function getBU() As BoolSet
        Dim B3 As New BoolSet
        If Me.Count = 1 Then
            B3 = getBU(Me(0))
        Else
            B3 = getBU(Me(0))
            For i As Integer = 1 To Me.Count - 1
                B3 *= getBU(Me(i))
            Next
        End If
        Return B3
    End Function
    Private Shared Sub Absorb(B1 As BoolSet, vC As List(Of Integer))
        Dim absorbed As Boolean = False
        Parallel.ForEach(B1, Sub(C, Ps)
                                 If BoolSet.IsChild(C, vC) Then
                                     Ps.Stop()
                                     absorbed = True
                                 End If
                             End Sub)
        If Not absorbed Then
            B1.Add(vC)
        End If
    End Sub
    ''' <summary>
    ''' True when every ID of C1 is also in C2.
    ''' </summary>
    Private Shared Function IsChild(C1 As List(Of Integer), C2 As List(Of Integer)) As Boolean
        If C1.Count > C2.Count Then
            Return False
        End If
        For Each Ei As Integer In C1
            If C2.IndexOf(Ei) = -1 Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' One singleton term per ID with its sign flipped: [1,-2] gives {[-1],[2]}.
    ''' </summary>
    Public Function getBU(ByVal C As List(Of Integer)) As BoolSet
        Dim B1 As New BoolSet
        For Each ei As Integer In C
            B1.Add(New List(Of Integer)(New Integer() {-ei}))
        Next
        Return B1
    End Function

End Class
