Imports System.IO
Module Module1
    ''' <summary>
    ''' MiMa is the password that Form5 sums to shift entry names.
    ''' </summary>
    Public MiMa As String
    Public PPa As ListView.SelectedListViewItemCollection
    Public CuoWu() As String


    ''' <summary>
    ''' Sums the character codes of PasW and subtracts 9 until the sum is below 10. A result from 0
    ''' to 4 selects JiaM1, and 5 to 9 selects JiaM2. For "ab", 97+98=195 reduces to 6, so JiaM2
    ''' runs; an empty password gives 0 and JiaM1.
    ''' </summary>
    Public Function JiaM(ByVal WenJ As String, ByVal Di As String, ByVal PasW As String) As Long
        Dim ZiNn As Long
        For i As Integer = 1 To Len(PasW)
            ZiNn += Asc(Mid(PasW, i, 1))
        Next
        Do While ZiNn >= 10
            ZiNn -= 9
        Loop
        If ZiNn < 5 Then
            Return JiaM1(WenJ, Di, PasW)
        Else
            Return JiaM2(WenJ, Di, PasW)
        End If
    End Function

    ''' <summary>
    ''' Uses the same selection as JiaM, so a file is decrypted by the variant that encrypted it
    ''' with the same password.
    ''' </summary>
    Public Function JieM(ByVal WenJ As String, ByVal Di As String, ByVal PasW As String) As Long
        Dim ZiNn As Long
        For i As Integer = 1 To Len(PasW)
            ZiNn += Asc(Mid(PasW, i, 1))
        Next
        Do While ZiNn >= 10
            ZiNn -= 9
        Loop
        If ZiNn < 5 Then
            Return JieM1(WenJ, Di, PasW)
        Else
            Return JieM2(WenJ, Di, PasW)
        End If
    End Function
    ''' <summary>
    ''' Adds a cycling key byte to each byte of WenJ, modulo 256, and writes the result to Di. It
    ''' returns 1 on success and 0 when any error occurs, in which case Di may already have been
    ''' created or truncated.
    ''' </summary>
    Public Function JiaM1(ByVal WenJ As String, ByVal Di As String, ByVal PasW As String) As Long

        On Error GoTo Lwr
        JiaM1 = 1
        Dim MiYao() As Byte = System.Text.Encoding.Default.GetBytes(PasW)
        For i As Integer = 0 To MiYao.Count - 1
            ' For example, 200 becomes 400-255=145.
            Dim Bei As Integer = MiYao(i) * 2 '按整数翻倍，超过 255 时减去 255
            If Bei > 255 Then Bei = Bei - 255
            MiYao(i) = CType(Bei, Byte)
        Next
        Dim DuR0() As Byte
        ' The whole file is held in memory, and the ReDim after the loop drops the large array
        ' once it has been written.
        DuR0 = File.ReadAllBytes(WenJ)
        Dim WenJ1 As FileStream
        ' Di is created when Dir finds no such file; otherwise the existing file is opened and
        ' truncated.
        If Dir(Di) = Nothing Then
            WenJ1 = File.Create(Di)
        Else
            WenJ1 = File.OpenWrite(Di)
            WenJ1.SetLength(0) '截掉原有的内容
        End If

        Dim j As Long
        Dim MiWen As Long
        ' With an empty password the key is empty, so the first byte raises an error and the
        ' function returns 0. An empty input file still returns 1.
        For i As Integer = 0 To DuR0.Length - 1
            MiWen = CLng(DuR0(i)) + MiYao(j)
            If MiWen > 255 Then MiWen = MiWen - 256
            WenJ1.WriteByte(CType(MiWen, Byte))
            ' j walks through the key and wraps to 0 after its last byte, so the key repeats
            ' across the file.
            If j = MiYao.Length - 1 Then
                j = 0
            Else
                j += 1

            End If
        Next
        ReDim DuR0(0 To 0)
        WenJ1.Close()
        Exit Function
Lwr:    '如果出现错误
        JiaM1 = 0
        If WenJ1 Is Nothing = False Then WenJ1.Close()
        Exit Function
    End Function

    ''' <summary>
    ''' Reverses JiaM1 by building the same doubled key and subtracting it cyclically. Both
    ''' functions start the key at index 0, which keeps the bytes aligned.
    ''' </summary>
    Public Function JieM1(ByVal WenJ As String, ByVal Di As String, ByVal PasW As String) As Long
        On Error GoTo Lwr
        Dim MingWen As Long

        JieM1 = 1
        Dim MiYao() As Byte = System.Text.Encoding.Default.GetBytes(PasW)
        For i As Integer = 0 To MiYao.Count - 1
            Dim Bei As Integer = MiYao(i) * 2 '按整数翻倍，超过 255 时减去 255
            If Bei > 255 Then Bei = Bei - 255
            MiYao(i) = CType(Bei, Byte)
        Next
        Dim DuR0() As Byte
        DuR0 = File.ReadAllBytes(WenJ)
        Dim WenJ1 As FileStream
        If Dir(Di) = Nothing Then
            WenJ1 = File.Create(Di)
        Else
            WenJ1 = File.OpenWrite(Di)
            WenJ1.SetLength(0) '截掉原有的内容
        End If

        Dim J As Long
        For i As Integer = 0 To DuR0.Length - 1
            ' For example, plain 250 with key 10 was stored as 4, and 4-10=-6 becomes 250 again.
            MingWen = CLng(DuR0(i)) - MiYao(J)
            If MingWen < 0 Then MingWen = MingWen + 256
            WenJ1.WriteByte(CType(MingWen, Byte))
            If J = MiYao.Length - 1 Then
                J = 0
            Else
                J += 1

            End If
        Next
        ReDim DuR0(0 To 0)
        WenJ1.Close()
        Exit Function
Lwr:    '如果出现错误
        JieM1 = 0
        If WenJ1 Is Nothing = False Then WenJ1.Close()
        Exit Function
    End Function


    ''' <summary>
    ''' Works like JiaM1, but the key has one byte per character, the low byte of its Asc code, with
    ''' no doubling. The two variants therefore build different keys from the same password.
    ''' </summary>
    Public Function JiaM2(ByVal WenJ As String, ByVal Di As String, ByVal PasW As String) As Long
        On Error GoTo Lwr
        Dim MiWen As Long
        JiaM2 = 1
        ' For an empty password this array is empty, so encrypting any byte raises an error and
        ' the function returns 0.
        Dim MiYao(Len(PasW) - 1) As Byte
        For i As Integer = 1 To Len(PasW)
            ' Mid from position i returns the rest of the string, and Asc reads only its first
            ' character.
            MiYao(i - 1) = CType(Asc(Mid(PasW, i)) And 255, Byte) '双字节字符取低字节
        Next
        Dim DuR0() As Byte
        DuR0 = File.ReadAllBytes(WenJ)
        Dim WenJ1 As FileStream
        If Dir(Di) = Nothing Then
            WenJ1 = File.Create(Di)
        Else
            WenJ1 = File.OpenWrite(Di)
            WenJ1.SetLength(0) '截掉原有的内容
        End If

        Dim J As Long
        For i As Integer = 0 To DuR0.Length - 1
            MiWen = CLng(DuR0(i)) + MiYao(J)
            If MiWen > 255 Then MiWen = MiWen - 256
            WenJ1.WriteByte(CType(MiWen, Byte))
            If J = MiYao.Length - 1 Then
                J = 0
            Else
                J += 1

            End If
        Next
        ReDim DuR0(0 To 0)
        WenJ1.Close()
        Exit Function
Lwr:    '如果出现错误
        JiaM2 = 0
        If WenJ1 Is Nothing = False Then WenJ1.Close()
        Exit Function
    End Function
    ''' <summary>
    ''' Inverse of JiaM2: it builds the same key and subtracts it modulo 256, adding 256 when the
    ''' result is negative.
    ''' </summary>
    Public Function JieM2(ByVal WenJ As String, ByVal Di As String, ByVal PasW As String) As Long
        On Error GoTo Lwr
        Dim MingWen As Long
        Dim J As Long = 0
        JieM2 = 1
        Dim MiYao(Len(PasW) - 1) As Byte
        For i As Integer = 1 To Len(PasW)
            MiYao(i - 1) = CType(Asc(Mid(PasW, i)) And 255, Byte) '双字节字符取低字节
        Next
        Dim DuR0() As Byte
        Dim WenJ1 As FileStream
        DuR0 = File.ReadAllBytes(WenJ)
        If Dir(Di) = Nothing Then
            WenJ1 = File.Create(Di)
        Else
            WenJ1 = File.OpenWrite(Di)
            WenJ1.SetLength(0) '截掉原有的内容
        End If

        For i As Integer = 0 To DuR0.Length - 1
            MingWen = CLng(DuR0(i)) - MiYao(J)
            If MingWen < 0 Then MingWen = MingWen + 256
            WenJ1.WriteByte(CType(MingWen, Byte))
            If J = MiYao.Length - 1 Then
                J = 0
            Else
                J += 1
            End If
        Next
        ReDim DuR0(0 To 0)
        WenJ1.Close()
        Exit Function
Lwr:    '如果出现错误
        JieM2 = 0
        If WenJ1 Is Nothing = False Then WenJ1.Close()
        Exit Function
    End Function

End Module
