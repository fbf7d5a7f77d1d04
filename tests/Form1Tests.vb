'Form1：启动、密码规则、即时解密、完全解密
Public Class Form1Tests

    <Fact>
    Public Sub 没有加密文档时提示并结束()
        ' Starts the watcher without making an archive, then removes the file so Form1 finds none.
        KaiShiJianShi()
        File.Delete(DangAn)
        Dim F As New Form1 '连同窗体资源一起生成
        F.Show()
        Assert.Equal({"错误|对不起，加密文档不存在！"}, JiLu())
        ' After the missing-archive message, the form is no longer visible.
        Assert.False(F.Visible)
        ' Lets queued window messages run before the test ends.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub 密码为空或过短时提示()
        XinDangAn()
        Dim F As New Form1
        F.Show()
        ' Empty, then three characters: each gives its own message, and the box is left cleared.
        F.TextBox1.Text = ""
        F.Button1.PerformClick()
        F.TextBox1.Text = "abc"
        F.Button1.PerformClick()
        Assert.Equal({"密码为空|密码为空，请输入密码！", "密码过短|密码长度过短，请重新输入！"}, JiLu())
        Assert.Equal("", F.TextBox1.Text)
        F.Close()
    End Sub

    <Fact>
    Public Sub 密码错误时提示并清空()
        XinDangAn()
        ' Stores an entry with "abcd", then tries a different four-character password.
        DaoRu("\", XieWenJian(LinShiMu(), "a.txt", "hello a"))
        Dim F As New Form1
        F.Show()
        F.TextBox1.Text = "wxyz"
        F.Button1.PerformClick()
        Assert.Equal("密码错误|密码错误，请重新输入！", JiLu().Last())
        Assert.Equal("", F.TextBox1.Text)
        Assert.True(F.Visible)
        F.Close()
    End Sub

    <Fact>
    Public Sub 即时解密打开文档窗口()
        XinDangAn()
        DaoRu("\", XieWenJian(LinShiMu(), "a.txt", "hello a"))
        ' Cleared, so the list shown can only come from Form1 opening the archive with the typed
        ' password.
        MiMa = Nothing : WenJian = Nothing
        Dim F As New Form1
        F.Show()
        F.TextBox1.Text = "abcd"
        F.Button1.PerformClick()
        ' Form1 shows the default Explorer1 instance, the same one DaoRu sets.
        Dim E As Explorer1 = Global.加密大师_解密.My.MyProject.Forms.Explorer1
        Assert.True(E.Visible)
        Assert.Equal({"a.txt"}, E.ListView.Items.Cast(Of ListViewItem)().Select(Function(n) n.Text))
        Assert.False(F.Visible)
        E.Dispose()
    End Sub

    Private Function WanQuanJieMi(ByVal PasW As String) As Form1
        Dim F As New Form1
        F.Show()
        F.完全解密WToolStripMenuItem.PerformClick()
        ' Choosing full decryption unchecks the instant-decryption item.
        Assert.False(F.即时解密JToolStripMenuItem.Checked)
        F.TextBox1.Text = PasW
        F.Button1.PerformClick()
        Return F
    End Function

    <Fact>
    Public Sub 完全解密把文件按文件夹解到程序目录()
        Dim Mu As String = LinShiMu()
        XinDangAn()
        XieWenJian(Mu, "d/sub/x.txt", "xx in sub")
        DaoRu("\", XieWenJian(Mu, "a.txt", "hello a"), Mu & "/d")
        ' Cleared, so the typed password is the one used.
        MiMa = Nothing
        Dim F As Form1 = WanQuanJieMi("abcd")
        DengDai(Function() JiLu().Contains("解密成功|程序已成功解密文件！"))
        Application.DoEvents()
        ' The archive is removed and each file is written under StartupPath, with its folders
        ' recreated.
        Assert.False(File.Exists(DangAn))
        Assert.Equal("hello a", File.ReadAllText(Application.StartupPath & "/a.txt"))
        Assert.Equal("xx in sub", File.ReadAllText(Application.StartupPath & "/d/sub/x.txt"))
        Assert.Contains("del " & Application.ExecutablePath, File.ReadAllLines(Application.StartupPath & "/KillMySelf.Bat")) '删除程序自身
        File.Delete(Application.StartupPath & "/a.txt")
        Directory.Delete(Application.StartupPath & "/d", True)
        ' Removes the decrypted output and the batch file so later tests start clean.
        File.Delete(Application.StartupPath & "/KillMySelf.Bat")
    End Sub

    <Fact>
    Public Sub 完全解密拒绝跳出程序目录的名称()
        Dim Mu As String = LinShiMu()
        XinDangAn()
        JiaM(XieWenJian(Mu, "evil.txt", "evil"), Mu & "/evil.txt~~", MiMa)
        ' TianJia stores the file under a name with "..", which would point to StartupPath's
        ' parent.
        TianJia(Mu & "/evil.txt~~", "\..\evil.txt")
        Dim F As Form1 = WanQuanJieMi("abcd")
        DengDai(Function() F.Button1.Enabled) '出错后界面恢复
        Assert.StartsWith("错误！|解密时错误！", JiLu()(0))
        Assert.Contains("文件路径无效：\..\evil.txt", JiLu()(0))
        ' Nothing is written outside the program folder, and the archive is kept.
        Assert.False(File.Exists(Path.GetDirectoryName(Application.StartupPath) & "/evil.txt"))
        Assert.True(File.Exists(DangAn))
        F.Close() '窗体能关闭
        Assert.True(F.IsDisposed)
    End Sub
End Class
