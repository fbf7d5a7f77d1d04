'测试用的“关联程序”：启动后在临时目录的 GuanLian 文件夹里留下记号文件，记号被删除后（最多等一分钟）才退出
Module GuanLian
    Sub Main()
        ' The marker is named by process ID, so copies running at once leave separate files.
        Dim Ji As String = IO.Path.Combine(IO.Path.GetTempPath(), "GuanLian", Process.GetCurrentProcess().Id & ".run")
        IO.File.WriteAllText(Ji, "")
        For i As Integer = 1 To 1200
            If Not IO.File.Exists(Ji) Then Exit For
            Threading.Thread.Sleep(50)
        Next
    End Sub
End Module
