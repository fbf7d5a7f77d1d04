Imports System.IO
Imports System.IO.Path
''' <summary>
''' 表单
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Count of finished decryption threads; Jii1 resets it to 0, and each Jii2 raises it with
    ''' Interlocked.Increment so that only one thread sees the final total.
    ''' </summary>
    Private Je As Boolean '是否下一步？
    Private JiShu As Long '线程计数器
    ''' <summary>
    ''' Holds one decryption thread per entry in WenJian; its Count is the total that JiShu must
    ''' reach before Fin runs.
    ''' </summary>
    Private XianCheng() As System.Threading.Thread '线程数组
    ''' <summary>
    ''' Written by the DuMuLu thread and read by Fee only after Join, so Fee always sees the
    ''' finished result.
    ''' </summary>
    Friend Va As Boolean '返回值
    '====================================================
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    '====================================================
    '控件
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' In VB a String compared with Nothing is also equal to an empty string, so an empty box
        ' is caught here too.
        If TextBox1.Text = Nothing Then
            MsgBox("密码为空，请输入密码！", MsgBoxStyle.Information, "密码为空")
            Exit Sub
        End If
        ' Passwords of one to three characters are rejected and cleared.
        If Len(TextBox1.Text) < 4 Then
            MsgBox("密码长度过短，请重新输入！", MsgBoxStyle.Information, "密码过短")
            TextBox1.Text = Nothing
            Exit Sub
        End If
        Select Case 即时解密JToolStripMenuItem.Checked
            Case True
                Me.PictureBox2.Visible = True
                Me.Label1.Visible = True
                Me.Label1.Text = "正在生成目录......"
                MiMa = Me.TextBox1.Text '输入密码
                If Fee() Then '解压压缩包
                    ' The animation must be hidden before Close, because Form1_FormClosing cancels
                    ' any close while PictureBox2 is visible.
                    Me.PictureBox2.Visible = False '动画消失
                    Explorer1.Show()
                    Me.Close()
                Else
                    Me.PictureBox2.Visible = False '动画消失
                    Me.TextBox1.Text = Nothing '清空密码
                    Me.Label1.Visible = False '标识隐藏
                End If
            Case False
                ' Any error in this branch jumps to R and leaves the sub silently. The controls
                ' stay disabled unless the failure path below re-enables them.
                On Error GoTo R
                Me.PictureBox2.Visible = True '动画出现
                Me.Button3.Enabled = False
                Me.Button1.Enabled = False
                Me.TextBox1.Enabled = False
                MiMa = Me.TextBox1.Text '输入密码
                Me.Label1.Visible = True '显示标识
                Me.Label1.Text = "正在生成文件......"
                If Not Fee() Then '解压压缩包
                    Me.TextBox1.Text = Nothing '清空密码
                    Me.TextBox1.Enabled = True
                    Me.PictureBox2.Visible = False '动画消失
                    Me.Button1.Enabled = True
                    Me.Button3.Enabled = True
                    Me.Label1.Visible = False '隐藏标识
                    Exit Sub
                End If
                ' Unpacking runs on a worker thread so the form stays responsive. Fen later
                ' marshals back through HuiFu, BianZi, Jii1 and Fin.
                Dim Can As New Threading.Thread(AddressOf Me.Fen) '分线程！
                Can.Start() '启动线程
R:              Exit Sub
        End Select

    End Sub
    '分线程
    Private Function Fee() As Boolean
        ' The thread is joined at once, so the caller blocks until FenWen returns; the result
        ' comes back through the shared Va field.
        Dim Can As New Threading.Thread(AddressOf Me.DuMuLu)
        Can.Start()
        Can.Join()
        Fee = Va
    End Function

    '线程！
    Private Sub DuMuLu()
        Va = FenWen(Application.StartupPath & "\" & "WenJian.SL")
    End Sub
    '线程！@
    Private Sub Fen()
        On Error GoTo RR
        Dim Pa As String '文件夹路径！
        Dim PaL As String '传入的文件夹路径
        Dim PaM() As String '文件夹每一层路径
        Dim I, O As Integer '计数器
        Dim Stin As FileStream
        ' Every entry is checked before any folder or file is created, so one bad path stops the
        ' whole unpack with nothing written.
        For I = 0 To WenJian.Count - 1 '检查每个路径都在程序目录内
            If Not InBase(WenJian(I)) Then Throw New IOException("文件路径无效：" & WenJian(I))
        Next
        Stin = File.OpenRead(Application.StartupPath & "\" & "WenJian.SL") '打开压缩包
        '删除Desktop.ini
        If File.Exists(Application.StartupPath & "\" & "Desktop.ini") Then
            ' Its attributes are reset to Normal first, because File.Delete fails on a read-only
            ' file.
            Dim Aa As New FileInfo(Application.StartupPath & "\" & "Desktop.ini")
            Aa.Attributes = FileAttributes.Normal
            File.Delete(Application.StartupPath & "\" & "Desktop.ini")
        End If

        For I = 0 To WenJian.Count - 1 '逐个扫描目录
            Pa = Application.StartupPath + "\" '目录初始化
            PaL = WenJian(I) '获取第I个路径
            ' Example: "\A\B\c.txt" splits into {"", "A", "B", "c.txt"}. The empty first part is
            ' skipped, StartupPath\A and StartupPath\A\B are created, and ShengCheng gets
            ' StartupPath\A\B\c.txt.
            PaM = Split(PaL, "\") '获取每一层目录
            For O = 0 To PaM.Count - 1 '逐个扫描
                If PaM(O) = Nothing Then
                    '如果只是空，是个文件，跳过
                Else
                    If O < PaM.Count - 1 Then
                        '不是个文件，是个文件夹，创建！
                        If Not Directory.Exists(Pa + PaM(O)) Then Directory.CreateDirectory(Pa + PaM(O))
                        Pa = Pa + PaM(O) + "\"
                    Else '文件！生成！
                        ' Every file is generated from the same open stream, in WenJian order.
                        ShengCheng(I, Pa + PaM(O), Stin)
                    End If
                End If
            Next
        Next
        Stin.Close()
        '到解密！
        BianZi()
        Jii1()
        Exit Sub
RR:
        ' Stin is still Nothing if the failure came before OpenRead, so it is closed only when it
        ' was opened.
        If Stin IsNot Nothing Then Stin.Close() '关闭压缩包
        MsgBox("解密时错误！错误代码：" & Err.Number & "  错误原因：" & Err.Description, MsgBoxStyle.Critical, "错误！")
        HuiFu()
    End Sub
    '出错后恢复界面，窗体可以再操作、关闭
    Private Sub HuiFu()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf HuiFu))
        Else
            Me.TextBox1.Enabled = True
            Me.PictureBox2.Visible = False '动画消失
            Me.Button1.Enabled = True
            Me.Button3.Enabled = True
            Me.Label1.Visible = False '隐藏标识
        End If
    End Sub
    '路径是否位于程序目录内
    Private Function InBase(ByVal Rel As String) As Boolean
        ' GetFullPath resolves ".." segments, so "..\x.txt" ends up in the parent folder and fails
        ' the prefix test. The trailing "\" keeps a sibling such as App2 from matching App.
        Dim Ba As String = GetFullPath(Application.StartupPath + "\")
        Dim Fu As String = GetFullPath(Application.StartupPath + "\" + Rel)
        Return Fu.StartsWith(Ba, StringComparison.OrdinalIgnoreCase)
    End Function
    '便于解密
    Private Sub BianZi()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf BianZi))
        Else
            Me.Label1.Text = "正在解密文件......"
        End If
    End Sub
    '解密！
    Private Sub Jii1()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New MethodInvoker(AddressOf Jii1))
            Else
                '组装密码
                Dim CM, I, O As Long
                For O = 1 To Len(MiMa)
                    CM = CM + Asc(Mid(MiMa, O, 1))
                Next
                ' For a sum of 10 or more this leaves a value from 1 to 9. Example: "abcd" sums to
                ' 97+98+99+100=394; subtracting 9 forty-three times gives 7, so type 2 is chosen.
                While CM >= 10
                    CM = CM - 9
                End While
                '初始化线程1
                ReDim XianCheng(WenJian.Count - 1)
                '线程计数器初始化
                JiShu = 0
                '解密！
                For I = 0 To XianCheng.Count - 1
                    Application.DoEvents() '加速！
                    ' A new array is made on each pass, so each thread keeps its own index and
                    ' type.
                    Dim ArgsG(1) As Long '参数定义
                    ArgsG(0) = I
                    '确定解密类型
                    If CM < 5 Then
                        ArgsG(1) = 1
                    Else
                        ArgsG(1) = 2
                    End If
                    '开始生成线程2
                    XianCheng(I) = New Threading.Thread(AddressOf Jii2)
                    XianCheng(I).Start(ArgsG) '开始解密
                Next
            End If
        Catch ex As Exception
            MsgBox(Err.Description, MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    '线程2，加解密
    Private Sub Jii2(ByVal Ind() As Long) '线程2，加解密
        ' Paths are joined here with no separator, unlike in Fen, so an entry lands inside the
        ' program folder only if it begins with "\".
        If Ind(1) = 1 Then
            JieM1(Application.StartupPath & WenJian(Ind(0)), Application.StartupPath & WenJian(Ind(0)), MiMa)
        Else
            JieM2(Application.StartupPath & WenJian(Ind(0)), Application.StartupPath & WenJian(Ind(0)), MiMa)
        End If
        '解密！
        If Threading.Interlocked.Increment(JiShu) = XianCheng.Count Then
            '说明已完成
            Fin()
        End If
    End Sub
    '文件解密完成
    Private Sub Fin()
        ' On the first call, from the worker thread, Fin deletes the archive and writes the batch
        ' file. It then re-enters itself on the UI thread for the message and the exit.
        If Me.InvokeRequired Then
            '删除压缩包
            File.Delete(Application.StartupPath + "\" + "WenJian.SL")
            '创建自删除批处理
            Dim StOu As New StreamWriter(Application.StartupPath + "\" + "KillMySelf.Bat", True, System.Text.Encoding.Default)
            StOu.WriteLine("@echo off")
            StOu.WriteLine("cd /d """ + Application.StartupPath + """") '在程序目录里运行
            ' The ping gives about a one-second wait, letting this process exit before its
            ' executable is deleted.
            StOu.WriteLine("ping -n 2 127.0.0.1") '延时
            StOu.WriteLine("del " + QuZi(Application.ExecutablePath, Application.StartupPath + "\"))
            StOu.WriteLine("del KillMySelf.Bat")
            StOu.WriteLine("cls")
            StOu.WriteLine("exit")
            StOu.Close()
            Me.Invoke(New MethodInvoker(AddressOf Fin))
        Else
            MsgBox("程序已成功解密文件！", MsgBoxStyle.Information, "解密成功")
            ' The animation is hidden before Application.Exit so that Form1_FormClosing does not
            ' cancel the shutdown.
            Me.PictureBox2.Visible = False
            Shell(Application.StartupPath + "\" + "KillMySelf.Bat", AppWinStyle.Hide)
            Application.Exit()
        End If
    End Sub
    '窗体
    Private Sub Form1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The visible animation doubles as the busy flag.
        If Me.PictureBox2.Visible Then
            MsgBox("请等待操作完成后再关闭！", MsgBoxStyle.Exclamation, "错误")
            e.Cancel = True
        End If
    End Sub
    '窗体
    Private Sub Form1_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        FlushMemory()
        TextBox1.Focus()
    End Sub
    Private Sub 即时解密JToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles 即时解密JToolStripMenuItem.Click
        ' Keeps the two mode items mutually exclusive, with the other item always set to the
        ' opposite state.
        If 即时解密JToolStripMenuItem.Checked Then 完全解密WToolStripMenuItem.Checked = False Else 完全解密WToolStripMenuItem.Checked = True
    End Sub

    Private Sub 完全解密WToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 完全解密WToolStripMenuItem.Click
        If 完全解密WToolStripMenuItem.Checked Then 即时解密JToolStripMenuItem.Checked = False Else 即时解密JToolStripMenuItem.Checked = True
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Button3.ContextMenuStrip.Show(MousePosition)
    End Sub

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Without the archive the form shows an error and exits, since every path above reads it.
        If File.Exists(Application.StartupPath + "\" + "WenJian.SL") Then Else MsgBox("对不起，加密文档不存在！", MsgBoxStyle.Critical, "错误") : Application.Exit()
    End Sub
End Class
