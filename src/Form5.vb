Imports System.IO
Imports System.Threading
Public Class Form5
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The work runs on a separate thread so the form stays responsive. Disabling Button1 also
    ''' makes FormClosing refuse to close until Fin enables it again.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Th1 As Thread = New Thread(New ThreadStart(AddressOf DoZheng))
        Button1.Enabled = False
        PictureBox1.Visible = True
        Label2.Visible = True
        Th1.Start()
    End Sub


    Private Sub DoZheng()
        Dim Wok As FileStream
        Dim Bt() As Byte
        Dim Wenj() As String
        Dim IndF As Integer
        ' When WenJian is Nothing the rewrite is skipped, but FenWen and the completion message
        ' still run.
        If WenJian IsNot Nothing Then
            Wok = IO.File.Open(Application.StartupPath & "\WenJian.SL", FileMode.Open)
            Dim Wr As FileStream
            Wr = IO.File.Create(Application.StartupPath & "\Wait.SL")
            Dim Bt1(3) As Byte
            ' The first four bytes of the old file are copied unchanged as the header of the new
            ' one.
            Wok.Read(Bt1, 0, 4)
            Wr.Write(Bt1, 0, 4)

            Dim ZhH As Long
            Dim MiMa0() As Byte
            MiMa0 = System.Text.Encoding.Default.GetBytes(MiMa)
            ' ZhH is the sum of the password's bytes. Only ZhH Mod 255 is used, as the shift
            ' applied to entry names.
            For i As Integer = 0 To MiMa0.Count - 1
                ZhH += MiMa0(i)
            Next
            Dim Cd As Long
            Dim Bt2() As Byte
            Dim Zize() As String
            For i As Integer = 0 To WenJian.Count - 1
                ' Entries set to Nothing are left out of the new file. For each kept entry,
                ' WenFan(i) holds "offset\length" of its data in the old file.
                If WenJian(i) <> Nothing Then
                    Zize = Split(WenFan(i), "\")
                    Wok.Position = CInt(Zize(0))
                    ReDim Bt2(CInt(Zize(1)) - 1)
                    Wok.Read(Bt2, 0, CInt(Zize(1)))
                    Bt = System.Text.Encoding.Default.GetBytes(WenJian(i))
                    For j As Integer = 0 To Bt.Count - 1
                        ' Each name byte is shifted with wraparound. For example, with ZhH Mod 255
                        ' = 45, byte 230 gives 275, which is stored as 19.
                        Cd = Bt(j) + (ZhH Mod 255)
                        If Cd > 255 Then Cd = Cd - 256
                        Bt(j) = CType(Cd, Byte)
                    Next
                    ' Each record is one byte of name length, the shifted name, one byte holding
                    ' the length of the size text, the size as text, then the data. The single
                    ' length bytes only fit values up to 255.
                    Wr.WriteByte(CType(Bt.Count, Byte))
                    Wr.Write(Bt, 0, Bt.Count)
                    Bt1 = System.Text.Encoding.Default.GetBytes(Zize(1))
                    Wr.WriteByte(CType(Bt1.Count, Byte))
                    Wr.Write(Bt1, 0, Bt1.Count)
                    ' WenFan(i) is made to point at the data's new offset, read before the data is
                    ' written.
                    WenFan(i) = Wr.Position & "\" & Bt2.Count
                    Wr.Write(Bt2, 0, Bt2.Count)
                    IndF = i
                End If
            Next
            Wok.Close()
            Wr.Close()
            ' Mo becomes the end of the last kept entry's data. For example, "120\50" gives 170.
            If KonShu(WenFan) = False Then
                Wenj = Split(WenFan(IndF), "\")
                Mo = CInt(Wenj(0)) + CInt(Wenj(1))
            End If
            IO.File.Delete(Application.StartupPath & "\WenJian.SL")
            IO.File.Move(Application.StartupPath & "\Wait.SL", Application.StartupPath & "\WenJian.SL")
        End If
        Call Module3.FenWen(Application.StartupPath & "\WenJian.SL")
        MsgBox("文件压缩完成。", MsgBoxStyle.Information, "完成")
        Call Me.Fin()
    End Sub
    Private Sub Fin()
        ' DoZheng runs on the worker thread, so the control updates are marshalled to the UI
        ' thread.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf Fin))
        Else
            PictureBox1.Visible = False
            Label2.Visible = False
            ' Button1 is enabled before Close, otherwise FormClosing would cancel the close.
            Button1.Enabled = True
            Me.Close()
        End If
    End Sub

    Private Sub Form5_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A disabled Button1 means the worker thread is still running.
        If Button1.Enabled = False Then
            e.Cancel = True
        Else
            Me.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the array is Nothing, empty, or holds only Nothing. It returns False at
    ''' the first element that is not Nothing.
    ''' </summary>
    Private Function KonShu(ByVal Shu As Object()) As Boolean
        KonShu = False
        If Shu Is Nothing Then KonShu = True : Exit Function
        For i As Integer = 0 To Shu.Count - 1
            If Shu(i) Is Nothing = False Then Exit Function
        Next
        KonShu = True
    End Function
End Class
