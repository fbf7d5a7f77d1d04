'测试辅助：关闭并记下程序弹出的对话框，准备档案，经 AddF 导入，读回档案
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module CeShi
    ''' <summary>
    ''' Shared with HuiDa under SyncLock XiaoXi, because the watcher thread writes it while the test
    ''' thread reads it.
    ''' </summary>
    Friend XiaoXi As New List(Of String) '已关闭的对话框："标题|内容"
    Friend HuiDa As New Queue(Of String) '依次填进 InputBox 并按“确定”的回答
    ''' <summary>
    ''' Created once per process; later KaiShiJianShi calls only clear the records. As a background
    ''' thread it never blocks process exit.
    ''' </summary>
    Private JianShi As Threading.Thread

    Friend ReadOnly Property DangAn As String
        Get
            ' Every helper reads and writes this one file beside the program, which is why the
            ' assembly attribute turns off parallel tests.
            Return Application.StartupPath & "\WenJian.SL"
        End Get
    End Property

    '清空记录；第一次调用时启动后台线程，关闭 Windows 窗体库自己的窗体（消息框、InputBox），InputBox 有回答时填上并确定
    Friend Sub KaiShiJianShi()
        SyncLock XiaoXi
            XiaoXi.Clear()
            HuiDa.Clear()
        End SyncLock
        If JianShi IsNot Nothing Then Exit Sub
        JianShi = New Threading.Thread(AddressOf GuanBi)
        JianShi.IsBackground = True
        JianShi.Start()
    End Sub

    Private Sub GuanBi()
        ' Reads, through reflection, the message text kept in a private field of the message box
        ' form that Windows Forms uses internally.
        Dim Zi As Reflection.FieldInfo = GetType(MessageBox).GetNestedType("MessageBoxForm", Reflection.BindingFlags.NonPublic).GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Do
            Threading.Thread.Sleep(30)
            Dim L As New List(Of Form)
            ' OpenForms can change while the UI thread opens or closes a form, so enumeration may
            ' throw. The partial snapshot is used, and the next pass 30 ms later sees the rest.
            Try
                For Each F As Form In Application.OpenForms
                    L.Add(F)
                Next
            Catch ex As InvalidOperationException
            End Try
            For Each F As Form In L
                ' Only forms whose type comes from the Windows Forms library itself are handled,
                ' so the program's own windows stay open.
                If F.GetType().Assembly Is GetType(Form).Assembly AndAlso F.Visible Then
                    Dim Da As String = Nothing
                    SyncLock XiaoXi
                        ' A plain Form is treated as an InputBox. Only it takes an answer from
                        ' HuiDa; message boxes never do.
                        If F.GetType() Is GetType(Form) AndAlso HuiDa.Count > 0 Then Da = HuiDa.Dequeue()
                        ' A message box is recorded as "title|text". An InputBox is recorded with
                        ' its answer, or with an empty tail when there was none.
                        XiaoXi.Add(F.Text & "|" & If(F.GetType().Name = "MessageBoxForm", Zi.GetValue(F), Da))
                    End SyncLock
                    If Da Is Nothing Then
                        ' Invoke runs Close on the form's own thread; with no answer, the dialog
                        ' is dismissed without pressing OK.
                        F.Invoke(New MethodInvoker(AddressOf F.Close))
                    Else
                        F.Invoke(New MethodInvoker(Sub()
                                                       ' Types the answer into the first TextBox and
                                                       ' presses the accept button, as a user would.
                                                       F.Controls.OfType(Of TextBox)().First().Text = Da
                                                       F.AcceptButton.PerformClick()
                                                   End Sub))
                    End If
                End If
            Next
        Loop
    End Sub

    Friend Function JiLu() As String()
        SyncLock XiaoXi
            Return XiaoXi.ToArray()
        End SyncLock
    End Function

    '一边处理本线程的消息，一边等待条件成立
    Friend Sub DengDai(ByVal Tiao As Func(Of Boolean))
        ' Waits for at most 30 seconds. DoEvents keeps this thread pumping messages, so its forms
        ' and the watcher's Invoke calls can run.
        Dim Zhi As Date = Now.AddSeconds(30)
        While Not Tiao() AndAlso Now < Zhi
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        ' The condition is checked again after the loop, so a timeout fails with the list of
        ' dialogs closed so far.
        Assert.True(Tiao(), "等待超时，已关闭的对话框：" & Join(JiLu(), "；"))
    End Sub

    '新的空档案（四个零字节），用此密码打开
    Friend Sub XinDangAn(Optional ByVal PasW As String = "abcd")
        File.WriteAllBytes(DangAn, New Byte(3) {})
        MiMa = PasW
        ' ThH is reset to Nothing, the value the tests expect when no file is open.
        ThH = Nothing
        ' FenWen must return True for the new archive and the password set just above.
        Assert.True(FenWen(DangAn))
        KaiShiJianShi()
    End Sub

    '在临时目录里写文件：Ming 为相对路径（用 "/" 分隔），返回其完整路径
    Friend Function XieWenJian(ByVal Mu As String, ByVal Ming As String, ByVal Nei As String) As String
        Dim Lu As String = Path.Combine(Mu, Ming)
        Directory.CreateDirectory(Path.GetDirectoryName(Lu))
        File.WriteAllText(Lu, Nei)
        Return Lu
    End Function

    Friend Function LinShiMu() As String
        ' An 8-hex-digit GUID fragment gives each call a fresh folder under the system temp path.
        Dim Mu As String = Path.Combine(Path.GetTempPath(), "ceshi" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(Mu)
        Return Mu
    End Function

    '经 AddF 导入：条目按对话框交给 AddF 的样子（"\" 路径）放进列表，目标文件夹为 Explorer1 的 ListView.Tag
    Friend Sub DaoRu(ByVal Jia As String, ByVal ParamArray Lu() As String)
        ' AddF takes its target from the default Explorer1 instance, so the folder is set there
        ' before the import starts.
        Global.加密大师_解密.My.MyProject.Forms.Explorer1.ListView.Tag = Jia
        Dim F As New AddF
        F.Show()
        For Each L As String In Lu
            ' Columns are name, type, import status and delete status.
            Dim n As ListViewItem = F.ListView1.Items.Add(Replace(L, "/", "\"))
            n.SubItems.Add(If(Directory.Exists(L), "文件夹", "文件"))
            n.SubItems.Add("未导入")
            n.SubItems.Add("未删除")
        Next
        ' Counts the dialogs seen so far, so the wait below ends only on a new one.
        Dim Qian As Integer = JiLu().Length
        F.Button3.PerformClick()
        ' Button3 being enabled again, together with a newly recorded dialog, marks the end of the
        ' import.
        DengDai(Function() F.Button3.Enabled AndAlso JiLu().Length > Qian)
        ' Any rename prompt comes before this, so the completion message must be the last record.
        Assert.Equal("导入完成|文件（夹）已导入完成！", JiLu().Last())
        F.Close()
    End Sub

    '重新打开档案，读回每个文件：名称 → 解密后的内容
    Friend Function DuHui() As Dictionary(Of String, String)
        ' Reopens the file from disk, so the check sees what was actually written.
        Assert.True(FenWen(DangAn), "档案打不开：" & Join(JiLu(), "；"))
        Dim Jie As New Dictionary(Of String, String)
        If WenJian Is Nothing Then Return Jie
        Dim Q As FileStream = File.OpenRead(DangAn)
        For i As Integer = 0 To WenJian.Count - 1
            Dim Lin As String = Path.GetTempFileName()
            ' Entry i is taken from the open stream into a temp file, then JieM decrypts that file
            ' onto itself with the current MiMa.
            ShengCheng(i, Lin, Q)
            JieM(Lin, Lin, MiMa)
            ' Add throws on a duplicate name, so two entries with the same path fail the test.
            Jie.Add(WenJian(i), File.ReadAllText(Lin))
            File.Delete(Lin)
        Next
        Q.Close()
        Return Jie
    End Function

    Friend Sub JianCha(ByVal Jie As Dictionary(Of String, String), ByVal ParamArray MingNei() As String)
        Dim Yu As New Dictionary(Of String, String)
        ' Arguments alternate name, content; an odd count throws when reading i + 1.
        For i As Integer = 0 To MingNei.Count - 1 Step 2
            Yu.Add(MingNei(i), MingNei(i + 1))
        Next
        ' Sorting both sides by key ignores entry order but still requires the same names and
        ' contents.
        Assert.Equal(Yu.OrderBy(Function(k) k.Key), Jie.OrderBy(Function(k) k.Key))
    End Sub
End Module
