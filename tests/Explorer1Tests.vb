'Explorer1 的各项工作：浏览、添加、删除、改名、整理、打开
Public Class Explorer1Tests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own temp folder.
    ''' </summary>
    Private Mu As String = LinShiMu()

    Private Function LieBiao(ByVal E As Explorer1) As String()
        ' Each row becomes "text|second column", for example "d|文件夹".
        Return E.ListView.Items.Cast(Of ListViewItem)().Select(Function(n) n.Text & "|" & n.SubItems(1).Text).ToArray()
    End Function

    Private Sub XuanZhong(ByVal E As Explorer1, ByVal Ming As String)
        E.ListView.Items.Cast(Of ListViewItem)().First(Function(n) n.Text = Ming).Selected = True
    End Sub

    '如同在窗口里双击这一项
    Private Sub ShuangJi(ByVal E As Explorer1, ByVal Ming As String)
        XuanZhong(E, Ming)
        ' OnDoubleClick is protected, so reflection calls it to raise the DoubleClick event that
        ' ListView_DoubleClick handles.
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(E.ListView, {EventArgs.Empty})
    End Sub

    '档案：\a.txt、\d\y.txt、\d\sub\x.txt
    Private Sub SanGe()
        XinDangAn()
        XieWenJian(Mu, "d/y.txt", "y in d")
        XieWenJian(Mu, "d/sub/x.txt", "xx in sub")
        ' Imports a.txt as a file and d as a folder into the root; a.txt comes first, so it is
        ' index 0.
        DaoRu("\", XieWenJian(Mu, "a.txt", "hello a"), Mu & "/d")
    End Sub

    <Fact>
    Public Sub 浏览根目录和子文件夹()
        SanGe()
        Dim E As New Explorer1
        E.Show()
        Assert.Equal({"a.txt|文件", "d|文件夹"}, LieBiao(E))
        ' A file row's Tag indexes WenJian directly.
        Assert.Equal("\a.txt", WenJian(E.ListView.Items(0).Tag))
        E.ListView.Tag = "\d\"
        E.LieChu()
        Assert.Equal({"y.txt|文件", "sub|文件夹"}, LieBiao(E))
        ' Going up from "\d\" gives "\".
        E.Button1.PerformClick()
        Assert.Equal("\", E.ListView.Tag)
        Assert.Equal({"a.txt|文件", "d|文件夹"}, LieBiao(E))
        E.Dispose()
    End Sub

    <Fact>
    Public Sub 添加到空档案的子文件夹()
        XinDangAn()
        ' The target "\d\" has no entries yet; the folder exists only through the paths of the
        ' imported entries.
        DaoRu("\d\", XieWenJian(Mu, "a.txt", "hello a"), XieWenJian(Mu, "b.txt", "bb"))
        JianCha(DuHui(), "\d\a.txt", "hello a", "\d\b.txt", "bb")
    End Sub

    <Fact>
    Public Sub 删除文件和文件夹()
        SanGe()
        DaoRu("\", XieWenJian(Mu, "b.txt", "bb"))
        Dim E As New Explorer1
        E.Show()
        ' Deleting row d removes both entries below it, including the nested "\d\sub\x.txt".
        For Each Ming As String In {"a.txt", "d"}
            XuanZhong(E, Ming)
            E.Button3.PerformClick()
        Next
        Assert.Equal({"b.txt|文件"}, LieBiao(E))
        E.Dispose()
        JianCha(DuHui(), "\b.txt", "bb")
    End Sub

    <Fact>
    Public Sub 改名文件和文件夹()
        SanGe()
        Dim E As New Explorer1
        E.Show()
        ' Each pair is the current name and the answer typed into the rename prompt.
        For Each Ming As String() In {({"a.txt", "a2.txt"}), ({"d", "e"})}
            XuanZhong(E, Ming(0))
            HuiDa.Enqueue(Ming(1))
            E.Button4.PerformClick()
        Next
        Assert.Equal({"a2.txt|文件", "e|文件夹"}, LieBiao(E))
        E.Dispose()
        ' Renaming d moves every entry below it, nested ones included.
        JianCha(DuHui(), "\a2.txt", "hello a", "\e\y.txt", "y in d", "\e\sub\x.txt", "xx in sub")
    End Sub

    Private Sub ZhengLi()
        Dim F As New Form5
        F.Show()
        F.Button1.PerformClick()
        F.Close() '整理中不能关闭
        Assert.False(F.IsDisposed)
        ' Form5 is disposed once compaction ends; the last dialog must then be the completion
        ' message.
        DengDai(Function() F.IsDisposed)
        Assert.Equal("完成|文件压缩完成。", JiLu().Last())
    End Sub

    <Fact>
    Public Sub 整理去掉已删除的内容()
        SanGe()
        Dim Chang As Long = New FileInfo(DangAn).Length
        ' Index 1 is "\d\y.txt", as the check below shows: a.txt and sub\x.txt remain.
        ShanChu(1)
        ZhengLi()
        ' The archive must shrink once the deleted entry's bytes are dropped.
        Assert.True(New FileInfo(DangAn).Length < Chang)
        JianCha(DuHui(), "\a.txt", "hello a", "\d\sub\x.txt", "xx in sub")
        '没有条目的档案：整理后档案仍在，还能添加
        XinDangAn()
        ZhengLi()
        DaoRu("\", XieWenJian(Mu, "b.txt", "bb"))
        JianCha(DuHui(), "\b.txt", "bb")
    End Sub

    <Fact>
    Public Sub 打开文件解密到临时目录运行后写回()
        '托管程序集：Mono 不靠关联程序也能启动它（没有入口点，启动后立即退出）；文本文档则启动失败
        Dim Cheng As String = GetType(Explorer1Tests).Assembly.Location
        File.Copy(Cheng, Mu & "/t.dll")
        XinDangAn()
        DaoRu("\", XieWenJian(Mu, "a.txt", "hello a"), Mu & "/t.dll")
        ' Entry 1 is t.dll. Right after DaKai, CheO reports it open; joining ThH(0) waits for that
        ' open to finish, after which ThH is Nothing again.
        DaKai(1)
        Assert.True(CheO(1))
        ThH(0).Join()
        Assert.Null(ThH)
        ' Only the import message is recorded, so running t.dll raised no dialog.
        Assert.Equal(1, JiLu().Length)
        ' a.txt cannot be started, so the second record is an error and ThH returns to Nothing.
        DaKai(0)
        DengDai(Function() JiLu().Length = 2)
        Assert.StartsWith("错误|未知错误", JiLu()(1))
        Assert.Null(ThH)
        ' Both sides read the program's bytes as text the same way, so equal strings mean the
        ' stored copy matches the original.
        JianCha(DuHui(), "\a.txt", "hello a", "\t.dll", File.ReadAllText(Cheng))
    End Sub

    <Fact>
    Public Sub 三个打开的文件关闭其一后其余仍算打开()
        '存进档案的三个测试程序（tests/GuanLian），各自的记号文件被删除时退出
        Dim Ji As String = Path.Combine(Path.GetTempPath(), "GuanLian")
        ' Clears old markers, so only this run's files are counted.
        If Directory.Exists(Ji) Then Directory.Delete(Ji, True)
        Directory.CreateDirectory(Ji)
        Dim Cheng(2) As String
        For i As Integer = 0 To 2
            Cheng(i) = Mu & "/p" & i & ".exe"
            File.Copy(Application.StartupPath & "/GuanLian.exe", Cheng(i))
        Next
        XinDangAn()
        DaoRu("\", Cheng)
        Dim E As New Explorer1
        E.Show()
        Dim Run As New List(Of String) '记号文件，按打开的顺序
        For i As Integer = 0 To 2
            ShuangJi(E, "p" & i & ".exe")
            DengDai(Function() Directory.GetFiles(Ji).Length > Run.Count)
            ' The one new marker belongs to the program just opened, so Run(i) matches p{i}.
            Run.Add(Directory.GetFiles(Ji).Except(Run).Single())
        Next
        ' Stopping the first program must leave two open files in ThH.
        File.Delete(Run(0))
        DengDai(Function() ThH.Count = 2)
        ShuangJi(E, "p1.exe")
        ShuangJi(E, "p2.exe")
        ' Skip(1) drops the import message; both remaining files are still reported as open.
        Assert.Equal({"提示|文件已经打开！", "提示|文件已经打开！"}, JiLu().Skip(1))
        Assert.False(CheO(0))
        File.Delete(Run(1))
        DengDai(Function() ThH.Count = 1)
        File.Delete(Run(2))
        DengDai(Function() ThH Is Nothing)
        E.Dispose()
    End Sub

    <Fact>
    Public Sub 删除末尾条目后再写入()
        ' 80 characters make the last entry longer than the writes that follow.
        Dim Chang As String = New String("c"c, 80)
        XinDangAn()
        DaoRu("\", XieWenJian(Mu, "a.txt", "hello a"), XieWenJian(Mu, "b.txt", "bb"), XieWenJian(Mu, "c.txt", Chang))
        '添加写到末尾，后面还留着被删条目的字节
        ShanChu(2)
        DaoRu("\", XieWenJian(Mu, "d.txt", "d"))
        JianCha(DuHui(), "\a.txt", "hello a", "\b.txt", "bb", "\d.txt", "d")
        '改名把条目移到末尾
        ShanChu(2)
        ' The new name is longer than the old one.
        GaiMing(0, "\a_with_a_longer_name.txt")
        JianCha(DuHui(), "\a_with_a_longer_name.txt", "hello a", "\b.txt", "bb")
        '编辑把条目移到末尾（打开的文件关闭后写回）
        DaoRu("\", XieWenJian(Mu, "e.txt", Chang))
        ShanChu(2)
        ' Encrypted with MiMa first; the check below shows that index 0 is "\b.txt" at this point.
        JiaM(XieWenJian(Mu, "b2.txt", "bb changed"), Mu & "/b2.txt~~", MiMa)
        BianJi(0, Mu & "/b2.txt~~")
        JianCha(DuHui(), "\a_with_a_longer_name.txt", "hello a", "\b.txt", "bb changed")
        '全部删除后再添加
        ShanChu(0)
        ShanChu(1)
        DaoRu("\", XieWenJian(Mu, "f.txt", "f"))
        JianCha(DuHui(), "\f.txt", "f")
    End Sub
End Class
