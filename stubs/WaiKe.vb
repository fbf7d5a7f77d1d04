'替身：Visual Basic 运行库 Shell 的简易替身，不是原有代码。
'Form1.Fin 用它运行 KillMySelf.Bat；批处理需要 Windows 的命令解释器。
'Windows 上交给运行库的 Shell；其他系统上什么也不启动，返回 0。
Module WaiKe
    Public Function Shell(ByVal PathName As String, ByVal Style As AppWinStyle) As Integer
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then Return Interaction.Shell(PathName, Style)
        Return 0
    End Function
End Module
