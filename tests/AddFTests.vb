'AddF：导入文件夹、重名的文件
Public Class AddFTests

    <Fact>
    Public Sub 连续导入文件夹得到反斜杠名称且不重复()
        ' The first import brings two folders at once, the second a third; nested folders keep
        ' their relative paths under the target.
        Dim Mu As String = LinShiMu()
        XieWenJian(Mu, "d1/y.txt", "y")
        XieWenJian(Mu, "d1/sub/x.txt", "x")
        XieWenJian(Mu, "d2/z.txt", "z")
        XieWenJian(Mu, "d3/w.txt", "w")
        XinDangAn()
        DaoRu("\", Mu & "/d1", Mu & "/d2")
        DaoRu("\", Mu & "/d3")
        Assert.Equal(2, JiLu().Length) '只有两次“导入完成”，没有重名提示
        JianCha(DuHui(), "\d1\y.txt", "y", "\d1\sub\x.txt", "x", "\d2\z.txt", "z", "\d3\w.txt", "w")
    End Sub

    <Fact>
    Public Sub 重名文件按输入的新名称导入()
        XinDangAn()
        DaoRu("\d\", XieWenJian(LinShiMu(), "a.txt", "a one"))
        ' The queued answer goes into the prompt raised by the second a.txt, and JiLu()(1) records
        ' that prompt's title and answer.
        HuiDa.Enqueue("a2.txt")
        DaoRu("\d\", XieWenJian(LinShiMu(), "a.txt", "a two"))
        Assert.Equal("加密错误|a2.txt", JiLu()(1))
        JianCha(DuHui(), "\d\a.txt", "a one", "\d\a2.txt", "a two")
        '文件夹里的重名文件不填新名称：只忽略这一个，其余照常导入
        Dim Mu As String = LinShiMu()
        XieWenJian(Mu, "d/a.txt", "a three")
        XieWenJian(Mu, "d/sub/x.txt", "x")
        ' An empty answer is still filled in and confirmed, so the prompt returns an empty name.
        HuiDa.Enqueue("")
        DaoRu("\", Mu & "/d")
        JianCha(DuHui(), "\d\a.txt", "a one", "\d\a2.txt", "a two", "\d\sub\x.txt", "x")
    End Sub
End Class
