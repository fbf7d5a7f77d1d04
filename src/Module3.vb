Imports System.IO
Imports System.Text
Imports System.Threading



Module Module3

    '内存回收
    Private Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, _
                    ByVal minimumWorkingSetSize As Integer, _
                    ByVal maximumWorkingSetSize As Integer) As Integer

    ''' <summary>
    ''' Holds the thread most recently started by DaKai; each such thread is also appended to ThH.
    ''' </summary>
    Private Th As Thread = Nothing
    ''' <summary>
    ''' WenJian and WenFan are parallel arrays indexed alike: WenJian(i) is the decoded stored name
    ''' and WenFan(i) is "contentStart\contentLength" for the same record. A deleted record leaves
    ''' Nothing in both slots, so the indexes of other entries stay valid. Mo is the archive offset
    ''' just past the last live content, where new records are appended; 4 means only the header is
    ''' present. ThH lists the threads still watching extracted files.
    ''' </summary>
    Public WI As Integer(), WenFan, WenJian As String(), Mo As Integer, ThH() As Thread
    Delegate Sub SetTextCallback(ByVal text As String)

    ''' <summary>
    ''' Returns the files under P recursively. When JianJia is True the immediate subdirectories of
    ''' P are also included, but deeper directories never are, because the recursive calls pass
    ''' False. Example: P holds a.txt and sub\b.txt, JianJia True gives P\sub, P\a.txt, P\sub\b.txt.
    ''' </summary>
    Public Function FilesTree2(ByVal P As String, _
                                Optional ByVal JianJia As Boolean = False) As String()
        Dim FF() As String
        Dim DD() As String
        Dim i As Integer
        Dim Wen() As String '每次遍历都从空列表开始
        FF = Directory.GetFiles(P)
        ' Wen is always Nothing here, so it simply takes the files of P. GetFiles returns an empty
        ' array rather than Nothing when there are none.
        If Wen Is Nothing Then
            Wen = FF
        Else
            If FF.Count = 0 Then
            Else
                Wen = HeShu(FF, Wen)
            End If
        End If

        DD = Directory.GetDirectories(P)
        If JianJia = True Then
            If Wen Is Nothing Then
                Wen = DD
            Else
                If DD.Count = 0 Then
                Else
                    ' HeShu(DD, Wen) puts the directories before the files of the same level.
                    Wen = HeShu(DD, Wen)
                End If
            End If
        End If

        ' Each subdirectory's recursive listing is appended after everything collected at this
        ' level.
        For i = 0 To (DD.Count - 1)
            Wen = HeShu(Wen, FilesTree2(DD(i), False))
        Next i
        Return Wen
    End Function

    ''' <summary>
    ''' Concatenates A then B into a new array. If either is Nothing, the other is returned as is,
    ''' and both Nothing gives Nothing. Example: 2 and 3 elements give 5, with B starting at index
    ''' 2.
    ''' </summary>
    Public Function HeShu(ByVal A() As String,
                        ByVal B() As String) As String()
        Dim Z() As String
        If A Is Nothing Then
            Return B
        Else
            If B Is Nothing Then
                Return A
            Else
                ReDim Z(A.Count + B.Count - 1)
                Dim i As Integer
                For i = 0 To A.Count - 1 Step 1
                    Z(i) = A(i)
                Next i
                For i = A.Count To B.Count + A.Count - 1 Step 1
                    Z(i) = B(i - A.Count)
                Next i
                Return Z
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns a new array one longer than A, with B in the last slot; a Nothing A gives a
    ''' one-element array.
    ''' </summary>
    Public Function HeT(ByVal A() As Thread, ByVal B As Thread) As Thread()
        If A Is Nothing Then
            Dim C(0) As Thread
            C(0) = B
            Return C
        Else
            Dim C(A.Count) As Thread
            Dim i As Integer
            For i = 0 To A.Count - 1
                C(i) = A(i)
            Next i
            C(A.Count) = B
            Return C
        End If
    End Function

    ''' <summary>
    ''' Integer counterpart of HeShu, with the same handling of Nothing.
    ''' </summary>
    Public Function HeI(ByVal A() As Integer, ByVal B() As Integer) As Integer()
        Dim Z() As Integer
        If A Is Nothing Then
            Return B
        Else
            If B Is Nothing Then
                Return A
            Else
                ReDim Z(A.Count + B.Count - 1)
                Dim i As Integer
                For i = 0 To A.Count - 1 Step 1
                    Z(i) = A(i)
                Next i
                For i = A.Count To B.Count + A.Count - 1 Step 1
                    Z(i) = B(i - A.Count)
                Next i
                Return Z
            End If
        End If
    End Function

    ''' <summary>
    ''' Deletes from the archive every live entry whose name begins with PP (InStr = 1 means a
    ''' prefix match), so passing a folder path removes the whole folder. The loop bound stays valid
    ''' because ShanChu clears slots instead of shrinking the arrays.
    ''' </summary>
    Public Sub KillTree(ByVal PP As String)
        Dim J As Integer
        For J = 0 To WenJian.Count - 1 Step 1
            If WenJian(J) <> Nothing Then
                If InStr(WenJian(J), PP) = 1 Then
                    ShanChu(J)
                End If
            End If
        Next J
    End Sub

    ''' <summary>
    ''' Forces a full collection and finalization. On NT platforms it then passes -1 for both sizes
    ''' to SetProcessWorkingSetSize, so the OS trims the process working set.
    ''' </summary>
    Public Sub FlushMemory()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            SetProcessWorkingSetSize(Process.GetCurrentProcess().Handle, -1, -1)
        End If
    End Sub

    ''' <summary>
    ''' Reads the archive at path Wen and rebuilds WenJian, WenFan and Mo from it; it returns False
    ''' after a message on a wrong password or bad format. After the 4-byte header come records: a
    ''' length byte, that many shifted name bytes, a length byte, the content size as decimal text,
    ''' then the content. A zero length byte or end of file ends the list.
    ''' </summary>
    Public Function FenWen(ByVal Wen As String) As Boolean
        Dim Q As IO.FileStream = IO.File.OpenRead(Wen)
        WenJian = Nothing
        WenFan = Nothing
        ' Skips the 4-byte header, such as the one HeWen writes.
        Q.Position = 4
        Dim ZF As Long
        Dim i As Integer
        ' The shift key is the byte sum of MiMa, used mod 255. Example: bytes 97 and 98 sum to
        ' 195, so a stored byte 31 decodes as 31-195+256 = 92, the "\" character.
        Dim C() As Byte = System.Text.Encoding.Default.GetBytes(MiMa)
        For i = 0 To C.Count - 1
            ZF += C(i)
        Next
        While True
            Dim B As Byte
            Try
                ' At end of file ReadByte returns -1, which overflows when assigned to a Byte.
                ' That overflow is error 6 and is treated as a normal end of data.
                B = Q.ReadByte
            Catch ex As Exception
                If Err.Number = 6 Then
                    Exit While
                Else
                    GoTo ErrorPort
                End If
            End Try
            If B = 0 Then '检查文件名是否结束
                Exit While
            End If
            Dim CB(B - 1) As Byte
            '读一段文本
            Try
                Q.Read(CB, 0, B)
                ' A name whose bytes are all zero marks a record removed by ShanChu, GaiMing or
                ' BianJi. Its size field is read only to skip its content.
                If KonShu(CB) = True Then
                    B = Q.ReadByte
                    ReDim CB(B - 1)
                    Q.Read(CB, 0, B)
                    ' This local WI shadows the module field and is converted from the decimal
                    ' size text.
                    Dim WI As Integer = Encoding.Default.GetString(CB)
                    Q.Position += WI
                Else
                    For i = 0 To CB.Count - 1
                        Dim CV As Long
                        CV = CB(i) - (ZF Mod 255)
                        If CV < 0 Then CV += 256
                        CB(i) = CV
                    Next
                    '解密
                    Dim A(0) As String '加密的明码
                    A(0) = System.Text.Encoding.Default.GetString(CB)
                    ' A decoded first character other than "\" is treated as a wrong password or
                    ' damaged data, so reading stops.
                    If Mid(A(0), 1, 1) <> "\" Then
                        '密码不对或者数据破坏
                        MsgBox("密码错误，请重新输入！", MsgBoxStyle.Exclamation, "密码错误")
                        Q.Close()
                        Return False
                    End If
                    WenJian = HeShu(WenJian, A) '得到加密的明码
                    '读内容所占区域
                    B = Q.ReadByte
                    ReDim CB(B - 1)
                    Q.Read(CB, 0, B)
                    Dim WI As Integer = Encoding.Default.GetString(CB)
                    Dim A1(0) As String '各个内容所占区域开始
                    ' Position here is the first content byte, so the entry is recorded as
                    ' start\length before the content is skipped.
                    A1(0) = Q.Position & "\" & WI
                    WenFan = HeShu(WenFan, A1) '得到各个内容所占区域开始
                    Q.Position += WI
                End If
            Catch ex As Exception
                Q.Close()
                GoTo ErrorPort
            End Try
            If Q.Position = Q.Length Then
                Exit While
            End If
        End While
        Q.Close()
        ' Mo becomes the end of the last live record in file order, or 4 when none exists, so
        ' TianJia appends right after it.
        If WenFan Is Nothing Then
            Mo = 4
        Else
            Dim AB() As String = Split(WenFan(WenFan.Count - 1), "\")
            Mo = CInt(AB(0)) + CInt(AB(1))
        End If
        Return True
ErrorPort:
        MsgBox("对不起，文件格式可能有误，加密数据无法打开！！,错误代码：" & CStr(Err.Number) & " 错误原因：" & Err.Description, MsgBoxStyle.Critical, "错误")
        If Q Is Nothing Then
        Else
            Q.Close()
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns True when every byte is zero, and also for an empty array.
    ''' </summary>
    Private Function KonShu(ByVal Shu() As Byte) As Boolean
        Dim Y As Boolean = True '假设是0
        Dim i As Integer
        For i = 0 To Shu.Count - 1 Step 1
            If Shu(i) <> 0 Then
                Y = False
                Exit For
            End If
        Next i
        Return Y
    End Function

    ''' <summary>
    ''' Copies the content of entry Ind to a new temporary file carrying the entry's extension and
    ''' runs JieM on it with MiMa. It then starts ChuCun on a thread named after the index, passing
    ''' the temp path and index, and adds that thread to ThH.
    ''' </summary>
    Public Sub DaKai(ByVal Ind As Integer)
        Dim SS() As String = Split(WenFan(Ind), "\")
        Dim WL As String = System.IO.Path.GetTempFileName & "." & GetM(WenJian(Ind), ".")
        Dim S As IO.FileStream = IO.File.OpenRead(Application.StartupPath & "\WenJian.SL") '先打开档案，打不开时不留下打开的临时文件
        Dim Z As New IO.FileStream(WL, IO.FileMode.Create)
        Dim U(CInt(SS(1)) - 1) As Byte
        ' The WenFan entry gives the content start and length, and the whole content is read in
        ' one call into a buffer of exactly that length.
        S.Position = CInt(SS(0))
        S.Read(U, 0, CInt(SS(1)))
        Z.Write(U, 0, U.Count)
        S.Close()
        Z.Close()
        JieM(WL, WL, MiMa)
        Th = New System.Threading.Thread(AddressOf ChuCun)
        Dim V(1) As String
        V(0) = WL
        V(1) = Ind
        Th.Name = Ind
        ThH = HeT(ThH, Th)
        Th.Start(V)
    End Sub

    ''' <summary>
    ''' TN(0) is the temporary file path and TN(1) the entry index. The file is opened with the
    ''' shell's default program, and the thread blocks until that process exits.
    ''' </summary>
    Private Sub ChuCun(ByVal TN() As String)
        On Error GoTo n
        Dim PR As System.Diagnostics.Process
        Dim P2 As System.Diagnostics.ProcessStartInfo = New System.Diagnostics.ProcessStartInfo
        P2.FileName = TN(0)
        P2.UseShellExecute = True
        PR = Process.Start(P2)
        PR.WaitForExit()
        ' JiaM is retried every 2 seconds while it returns 0. Once it returns nonzero, the result
        ' is written back with BianJi unless the entry was deleted meanwhile, and the temp file is
        ' removed.
        While True
            Dim L As Long = JiaM(PR.StartInfo.FileName, PR.StartInfo.FileName, MiMa)
            If L = 0 Then
                System.Threading.Thread.Sleep(2000)
            Else
                If WenJian(CInt(TN(1))) <> Nothing Then
                    BianJi(CInt(TN(1)), PR.StartInfo.FileName)
                End If
                System.IO.File.Delete(PR.StartInfo.FileName)
                Exit While
            End If
        End While
        Dim J As Integer = 0
        ' Removes the current thread from ThH: a one-element list becomes Nothing, otherwise a
        ' copy one shorter is built that skips this thread.
        If (ThH.Count - 2) < 0 Then
            ThH = Nothing
        Else
            Dim TH2(ThH.Count - 2) As Thread
            Dim i As Integer
            For i = 0 To ThH.Count - 1
                If ThH(i) IsNot Thread.CurrentThread Then
                    TH2(J) = ThH(i)
                    J += 1
                End If
            Next i
            ThH = TH2
        End If
        Exit Sub
' Any error jumps here. It does the same ThH removal, deletes the temp file and reports the error.
n:
        J = 0
        If (ThH.Count - 2) < 0 Then
            ThH = Nothing
        Else
            Dim TH2(ThH.Count - 2) As Thread
            Dim i As Integer
            For i = 0 To ThH.Count - 1
                If ThH(i) IsNot Thread.CurrentThread Then
                    TH2(J) = ThH(i)
                    J += 1
                End If
            Next i
            ThH = TH2
        End If
        System.IO.File.Delete(TN(0))
        MsgBox("未知错误，错误代码：" & CStr(Err.Number) & "  错误原因：" & Err.Description, MsgBoxStyle.Critical, "错误")
    End Sub

    ''' <summary>
    ''' Writes the stored content of entry Ind, read from the open stream WW, to file Di without
    ''' decoding it. WW's position is moved, but the stream is left open for the caller.
    ''' </summary>
    Public Sub ShengCheng(ByVal Ind As Integer, ByVal Di As String, ByVal WW As IO.FileStream)
        Dim SS() As String = Split(WenFan(Ind), "\")
        Dim S As New IO.FileStream(Di, IO.FileMode.Create)
        Dim U(CInt(SS(1)) - 1) As Byte
        WW.Position = CInt(SS(0))
        WW.Read(U, 0, CInt(SS(1)))
        S.Write(U, 0, U.Count)
        S.Close()
    End Sub

    ''' <summary>
    ''' Appends file Wen to the archive under stored name Lu at offset Mo and records it in WenJian
    ''' and WenFan. Wen is read first, so a read failure happens before the archive is opened. The
    ''' encoded name and the size text must each fit in 255 bytes, because each length is stored in
    ''' one byte.
    ''' </summary>
    Public Sub TianJia(ByVal Wen As String, ByVal Lu As String)
        Dim M() As Byte = IO.File.ReadAllBytes(Wen) '先读文件，读不了时档案还没打开
        Dim Q As IO.FileStream = IO.File.Open(Application.StartupPath & "\WenJian.SL", IO.FileMode.Open)
        Q.Position = Mo
        Dim C() As Byte = System.Text.Encoding.Default.GetBytes(Lu)
        '文件名
        Dim N() As Byte = System.Text.Encoding.Default.GetBytes(MiMa)
        Dim ZF As Long
        Dim i As Integer
        For i = 0 To N.Count - 1
            ZF += N(i)
        Next
        ' Each name byte is shifted up by the key and wrapped into a byte, the inverse of the
        ' decoding in FenWen.
        For i = 0 To C.Count - 1
            Dim CV As Long = C(i) + (ZF Mod 255)
            If CV > 255 Then
                CV -= 256
            End If
            C(i) = CV
        Next
        Q.WriteByte(C.Count)
        Q.Write(C, 0, C.Count)
        '写入内容大小
        Dim B() As Byte = System.Text.Encoding.Default.GetBytes(CStr(M.Count))
        Q.WriteByte(B.Count)
        Q.Write(B, 0, B.Count)
        '写内容
        Q.Write(M, 0, M.Count)
        Dim A(0) As String '各个内容所占区域开始
        ' Example: Mo 4, a 6-byte name and 100 content bytes put the name length at 4 and the name
        ' at 5 to 10. Length 3 goes at 11, "100" at 12 to 14 and the content at 15 to 114, so the
        ' entry is "15\100" and Mo becomes 115.
        A(0) = Q.Position - M.Count & "\" & M.Count
        WenFan = HeShu(WenFan, A) '得到各个内容所占区域开始
        Dim DD(0) As String  '加密文件名
        DD(0) = Lu
        WenJian = HeShu(WenJian, DD) '得到文件名
        Mo = Q.Position
        ' If older bytes remain past the new end, a zero byte is written there so FenWen stops at
        ' this record.
        If Q.ReadByte <> -1 Then
            Q.Position -= 1
            Q.WriteByte(0)
        End If
        Q.Close()
    End Sub

    ''' <summary>
    ''' Renames entry Wen to Wen2. Each name byte encodes to one byte, so the old stored name takes
    ''' as many bytes as WenJian(Wen) encodes to. The header fields are found by counting back from
    ''' the content start.
    ''' </summary>
    Public Sub GaiMing(ByVal Wen As Integer, ByVal Wen2 As String)
        Dim C() As Byte = System.Text.Encoding.Default.GetBytes(Wen2)
        '文件名
        Dim N() As Byte = System.Text.Encoding.Default.GetBytes(MiMa)
        Dim ZF As Long
        Dim i As Integer
        For i = 0 To N.Count - 1
            ZF += N(i)
        Next
        For i = 0 To C.Count - 1
            Dim CV As Long = C(i) + (ZF Mod 255)
            If CV > 255 Then
                CV -= 256
            End If
            C(i) = CV
        Next
        Dim Q As IO.FileStream = IO.File.Open(Application.StartupPath & "\WenJian.SL", IO.FileMode.Open)
        Dim SS() As String = Split(WenFan(Wen), "\")
        Dim MM() As Byte = System.Text.Encoding.Default.GetBytes(WenJian(Wen))
        Dim NC() As Byte = System.Text.Encoding.Default.GetBytes(SS(1))
        ' Same name length: only the name bytes, at start - name - size text - 1, are overwritten.
        If MM.Count = C.Count Then
            Q.Position = (SS(0) - MM.Count - NC.Count - 1)
            Q.Write(C, 0, C.Count)
        Else
            ' For the last entry in the file, the header from the name length byte (start - name -
            ' size text - 2) and the content are rewritten in place, followed by a terminator.
            ' Example: start 15, name 6, size text 3 gives offset 4.
            If (SS(0) + CInt(SS(1))) = Mo Then
                Dim SD(CInt(SS(1)) - 1) As Byte
                Q.Position = SS(0)
                Q.Read(SD, 0, SD.Count)
                Q.Position = (SS(0) - MM.Count - NC.Count - 2)
                Q.WriteByte(C.Count)
                Q.Write(C, 0, C.Count)
                Q.WriteByte(NC.Count)
                Q.Write(NC, 0, NC.Count)
                WenFan(Wen) = (Q.Position) & "\" & SD.Count
                Mo = Q.Position + SD.Count
                Q.Write(SD, 0, SD.Count)
                Q.WriteByte(0)
            Else
                ' Otherwise the old name is zeroed so FenWen skips the old record, and a full copy
                ' with the new name is appended at Mo. Index Wen still points at the entry,
                ' because only its WenFan slot changes.
                Dim SD(CInt(SS(1)) - 1) As Byte
                Q.Position = SS(0)
                Q.Read(SD, 0, SD.Count)
                Dim MN(MM.Count - 1) As Byte
                Q.Position = (SS(0) - MM.Count - NC.Count - 1)
                Q.Write(MN, 0, MN.Count)
                Q.Position = Mo
                Q.WriteByte(C.Count)
                Q.Write(C, 0, C.Count)
                Q.WriteByte(NC.Count)
                Q.Write(NC, 0, NC.Count)
                WenFan(Wen) = (Q.Position) & "\" & SD.Count
                Mo = Q.Position + SD.Count
                Q.Write(SD, 0, SD.Count)
                Q.WriteByte(0)
            End If
        End If
        Q.Close()
        WenJian(Wen) = Wen2
    End Sub

    ''' <summary>
    ''' Renames every entry whose name begins with Jia, building each new name from Ming and QuZi
    ''' applied to the old name and Jia. LieJia returns Nothing when nothing matches.
    ''' </summary>
    Public Sub GaiJia(ByVal Jia As String, ByVal Ming As String)
        Dim J() As Integer = LieJia(Jia)
        If J Is Nothing Then
            Exit Sub
        Else
            Dim i As Integer
            For i = 0 To J.Count - 1
                GaiMing(J(i), Ming & QuZi(WenJian(J(i)), Jia))
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Returns the indexes of live entries whose names begin with Jia. HeI puts each new index in
    ''' front, so the result runs in descending order; for example, matches at 1 and 4 give 4, 1.
    ''' </summary>
    Public Function LieJia(ByVal Jia As String) As Integer()
        Dim Z() As Integer
        Dim I As Integer
        For I = 0 To WenJian.Count - 1
            If WenJian(I) <> Nothing Then
                If InStr(WenJian(I), Jia) = 1 Then
                    Dim CC(0) As Integer
                    CC(0) = I
                    Z = HeI(CC, Z)
                End If
            End If
        Next
        Return Z
    End Function

    ''' <summary>
    ''' Replaces the content of entry Wen with the bytes of file Di, in three cases. Equal size
    ''' overwrites in place, the last entry is rewritten from its size field, and any other entry is
    ''' moved to Mo.
    ''' </summary>
    Public Function BianJi(ByVal Wen As Integer, ByVal Di As String)
        Dim Q As IO.FileStream = IO.File.Open(Application.StartupPath & "\WenJian.SL", IO.FileMode.Open)
        Dim M() As Byte = IO.File.ReadAllBytes(Di)
        Dim SS() As String = Split(WenFan(Wen), "\")
        Dim NC() As Byte = System.Text.Encoding.Default.GetBytes(SS(1))
        If SS(1) = M.Count Then
            Q.Position = SS(0)
            Q.Write(M, 0, M.Count)
        Else
            ' Rewriting starts at the size length byte, at start - size text - 1, since the name
            ' does not change.
            If (CInt(SS(0)) + CInt(SS(1))) = Mo Then
                Q.Position = (SS(0) - NC.Count - 1)
                Dim MD() As Byte = System.Text.Encoding.Default.GetBytes(CStr(M.Count))
                Q.WriteByte(MD.Count)
                Q.Write(MD, 0, MD.Count)
                WenFan(Wen) = (Q.Position) & "\" & M.Count
                Mo = (Q.Position + M.Count)
                Q.Write(M, 0, M.Count)
                If Q.ReadByte <> -1 Then
                    Q.Position -= 1
                    Q.WriteByte(0)
                End If
            Else
                Dim GD(0) As String
                GD(0) = WenJian(Wen)
                Dim MM() As Byte = System.Text.Encoding.Default.GetBytes(WenJian(Wen))
                Dim MN(MM.Count - 1) As Byte
                ' The encoded name bytes are read into MM, whose length matches because each
                ' decoded byte maps to one encoded byte. They are then zeroed on disk and written
                ' again in the appended record.
                Q.Position = (SS(0) - MM.Count - NC.Count - 1)
                Q.Read(MM, 0, MM.Count)
                Q.Position = (SS(0) - MM.Count - NC.Count - 1)
                Q.Write(MN, 0, MN.Count)
                Q.Position = Mo
                Q.WriteByte(MM.Count)
                Q.Write(MM, 0, MM.Count)
                Dim MR() As Byte = System.Text.Encoding.Default.GetBytes(CStr(M.Count))
                Q.WriteByte(MR.Count)
                Q.Write(MR, 0, MR.Count)
                WenFan(Wen) = (Q.Position) & "\" & M.Count
                Mo = (Q.Position + M.Count)
                Q.Write(M, 0, M.Count)
                If Q.ReadByte <> -1 Then
                    Q.Position -= 1
                    Q.WriteByte(0)
                End If
            End If
        End If
        Q.Close()
    End Function

    ''' <summary>
    ''' Marks entry Wen deleted by zeroing its stored name bytes, clears its slots, and lowers Mo if
    ''' it was the last record. The content bytes stay in the file, and if Mo drops, later appends
    ''' write over them.
    ''' </summary>
    Public Sub ShanChu(ByVal Wen As Integer)
        Dim Q As IO.FileStream = IO.File.Open(Application.StartupPath & "\WenJian.SL", IO.FileMode.Open)
        Dim M() As Byte = System.Text.Encoding.Default.GetBytes(WenJian(Wen))
        Dim SS() As String = Split(WenFan(Wen), "\")
        Dim NC() As Byte = System.Text.Encoding.Default.GetBytes(SS(1))
        Dim BN(M.Count - 1) As Byte
        Q.Position = (SS(0) - M.Count - NC.Count - 1)
        Q.Write(BN, 0, BN.Count)
        '删除
        Q.Close()
        YiChu(Wen)
        If (CLng(SS(0)) + CLng(SS(1))) = Mo Then
            ' Deleted slots leave 0 in MOD2, so after the ascending sort the last element is the
            ' largest end among live entries. A 0 there means none remain.
            Dim MOD2(WenFan.Count - 1) As Long
            Dim i As Integer
            For i = 0 To WenFan.Count - 1
                If WenFan(i) <> Nothing Then
                    SS = Split(WenFan(i), "\")
                    MOD2(i) = CInt(SS(0)) + CInt(SS(1))
                End If
            Next i
            Array.Sort(MOD2)
            Mo = MOD2(MOD2.Count - 1)
            If Mo < 4 Then Mo = 4 '已全部删除
        End If
    End Sub

    ''' <summary>
    ''' Sets slot Ind to Nothing in both arrays instead of removing it, so the indexes of other
    ''' entries do not shift.
    ''' </summary>
    Private Sub YiChu(ByVal Ind As Integer)
        Dim i As Integer
        For i = 0 To WenJian.Count - 1
            If i = Ind Then
                WenJian(i) = Nothing
                WenFan(i) = Nothing
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Creates a new archive at ShengW holding the files in Wen, each stored under QuZi applied to
    ''' its path and Qu, with names shifted by the byte sum of PasW. Four zero header bytes come
    ''' first, and no terminator is written since FenWen also stops at end of file. True is the only
    ''' value returned; errors propagate.
    ''' </summary>
    Public Function HeWen(ByVal Wen() As String, ByVal Qu As String, ByVal ShengW As String, ByVal PasW As String) As Boolean
        Dim W As IO.FileStream = IO.File.Create(ShengW)
        W.WriteByte(0)
        W.WriteByte(0)
        W.WriteByte(0)
        W.WriteByte(0)
        Dim ZF As Long
        Dim i As Integer
        Dim N() As Byte = System.Text.Encoding.Default.GetBytes(PasW)
        For i = 0 To N.Count - 1
            ZF += N(i)
        Next
        For i = 0 To Wen.Count - 1
            Dim C() As Byte = System.Text.Encoding.Default.GetBytes(QuZi(Wen(i), Qu))
            Dim j As Integer
            For j = 0 To C.Count - 1
                Dim CV As Long = C(j) + (ZF Mod 255)
                If CV > 255 Then
                    CV -= 256
                End If
                C(j) = CV
            Next
            Dim MR() As Byte = System.IO.File.ReadAllBytes(Wen(i))
            W.WriteByte(C.Count)
            W.Write(C, 0, C.Count)
            Dim B() As Byte = System.Text.Encoding.Default.GetBytes(CStr(MR.Count))
            W.WriteByte(B.Count)
            W.Write(B, 0, B.Count)
            W.Write(MR, 0, MR.Count)
        Next
        W.Close()
        Return True
    End Function

End Module
