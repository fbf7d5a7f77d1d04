''' <summary>
''' Independent helpers that keep no state of their own and only read ThH. They cut text around a
''' marker, join byte arrays and look up an item by numeric name.
''' </summary>
Module Module2

    ''' <summary>
    ''' Removes only the first occurrence of ZiB; for example, "abcbc" minus "bc" gives "abc".
    ''' </summary>
    Public Function QuZi(ByVal ZiA As String, ByVal ZiB As String) As String
        Dim Aa1 As Integer = InStr(ZiA, ZiB)
        Dim Aa2 As Integer = Len(ZiB)
        QuZi = Nothing
        If Aa1 = 0 Then Return ZiA '找不到时原样返回
        For i As Integer = 1 To Aa1 - 1
            QuZi = QuZi & Mid(ZiA, i, 1)
        Next
        For i As Integer = Aa1 + Aa2 To Len(ZiA)
            QuZi = QuZi & Mid(ZiA, i, 1)
        Next
    End Function

    ''' <summary>
    ''' Returns the text after the last Hou, or all of M when Hou does not occur.
    ''' </summary>
    Public Function GetM(ByVal M As String, Optional ByVal Hou As String = "\") As String
        Dim Pz As Long = InStrRev(M, Hou)
        GetM = Microsoft.VisualBasic.Right(M, Len(M) - Pz)
    End Function

    Public Function HeB(ByVal A() As Byte, ByVal B() As Byte) As Byte()
        Dim C() As Byte
        ' The other array itself is returned, not a copy.
        If A Is Nothing Then HeB = B : Exit Function
        If B Is Nothing Then HeB = A : Exit Function
        ReDim C(A.Count + B.Count - 1)
        For i As Integer = 0 To A.Count - 1
            C(i) = A(i)
        Next
        For i As Integer = A.Count To B.Count + A.Count - 1
            C(i) = B(i - A.Count)
        Next
        HeB = C
    End Function

    Public Function CheO(ByVal Ind As Integer) As Boolean
        CheO = False
        If ThH Is Nothing Then Exit Function
        For i As Integer = 0 To ThH.Count - 1
            ' Each Name must convert to a number for this comparison.
            If CType(ThH(i).Name, Double) = Ind Then CheO = True : Exit For
        Next
    End Function

End Module
