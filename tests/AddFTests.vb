'AddF：导入文件夹
Public Class AddFTests

    <Fact>
    Public Sub 连续导入文件夹得到反斜杠名称且不重复()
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
End Class
