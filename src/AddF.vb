''' <summary>
''' A form where the user lists files and folders, then imports them on a background thread.
''' Button3_Click copies the list rows into an array, stores the target prefix from Explorer1 in
''' Luu, and starts Tia. For each path, Tia builds a target path, checks it against WenJian with
''' CheC, calls JiaM to write a "~~" copy beside the source and, when JiaM returns 1, passes that
''' copy to TianJia and deletes it. On a name clash the user may rename the source file on disk, and
''' the entry is then retried. Folders are expanded with FilesTree2 and handled file by file. Jie
''' restores the form on the UI thread, and closing is refused while Button3 stays disabled.
''' </summary>
Public Class AddF
    ''' <summary>
    ''' Target prefix, written only by Button3_Click before the thread starts and read by Tia. It is
    ''' joined directly to names with no separator added, so it must already end in whatever
    ''' separator the paths need.
    ''' </summary>
    Dim Luu As String
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Openf As New OpenFileDialog
        Openf.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Openf.Multiselect = True
        Openf.FileName = Nothing
        Openf.Filter = "所有文件|*.*"
        Openf.ShowDialog(Me)
        Dim s() As String = Openf.FileNames
        Dim n As ListViewItem
        For i = 0 To s.Count - 1
            ' Slashes become backslashes because Tia splits these paths on "\" through GetM and
            ' QuZi. Sub-item 1 holds the type text that Tia compares against "文件" or "文件夹".
            n = ListView1.Items.Add(Replace(s(i), "/", "\"))
            n.SubItems.Add("文件")
            n.SubItems.Add("未导入")
            n.SubItems.Add("未删除")
        Next
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Clearing SelectedPath first means a cancelled dialog leaves it empty rather than keeping
        ' the previous choice, which the check below relies on.
        Fold1.SelectedPath = Nothing
        Fold1.Description = "添加加密文件夹"
        Fold1.ShowDialog()
        '路径为空：对话框已取消，什么也不添加
        If Fold1.SelectedPath <> Nothing Then
            Dim n As ListViewItem
            n = ListView1.Items.Add(Replace(Fold1.SelectedPath, "/", "\"))
            n.SubItems.Add("文件夹")
            n.SubItems.Add("未导入")
            n.SubItems.Add("未删除")
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim th As New Threading.Thread(AddressOf Tia)
        ' With an empty list this array has no elements, so Tia's loop never runs and Jie restores
        ' the form at once.
        Dim Plwj(ListView1.Items.Count - 1) As ListViewItem
        Me.Cursor = Cursors.AppStarting
        ' Button3 being disabled is also the "import running" flag that AddF_FormClosing checks.
        Button3.Enabled = False
        PictureBox1.Visible = True
        Label2.Visible = True
        For Jia = 0 To ListView1.Items.Count - 1
            '条目复制到数组里，导入线程处理的是固定的一组
            Plwj(Jia) = ListView1.Items.Item(Jia)
        Next
        '目标文件夹在线程启动前读一次，这一次导入的条目都放到同一个地方
        Luu = My.Forms.Explorer1.ListView.Tag
        th.Start(Plwj)
    End Sub
    Private Sub Tia(ByVal LL As ListViewItem())
        Dim Plwj() As String
        Dim ls1 As String
        For Jia = 0 To LL.Count - 1
' Retry point for a file entry: after a failed JiaM or a rename, the target path is rebuilt from
' the entry's current text.
X:
            If LL(Jia).SubItems(1).Text = "文件" Then
                ls1 = Luu & GetM(LL(Jia).Text, "\")

                If CheC(ls1) = True Then
                    '加密的副本写在原文件旁边，名称后加 "~~"；结果为 1 时加入档案并删除副本
                    Dim JieGuo As Int64 = JiaM(LL(Jia).Text, LL(Jia).Text & "~~", MiMa)
                    ' A JiaM result other than 0 or 1 leaves the entry untouched and moves on
                    ' without a message.
                    If JieGuo = 1 Then
                        TianJia((LL(Jia).Text) & "~~", ls1)
                        IO.File.Delete((LL(Jia).Text) & "~~")
                    ElseIf JieGuo = 0 Then
                        ' There is no Cancel case here, so Cancel just falls through to the next
                        ' list entry, unlike the folder branch, which uses Exit For.
                        Select Case MsgBox("文件：" & (LL(Jia).Text) & " 加密失败，重试吗？", MsgBoxStyle.Question + MsgBoxStyle.RetryCancel, "加密错误")
                            Case MsgBoxResult.Retry
                                GoTo X
                        End Select
                    End If
                Else
Y:
                    ' InputBox returns an empty string on Cancel, and that equals Nothing in the
                    ' test below.
                    Dim FileN As String = InputBox("文件：" & (LL(Jia).Text) & " 与现有文件名重复，请重新输入（按取消或输入控制默认为忽略）！", "加密错误", GetM(LL(Jia).Text, "\"))
                    '按取消或输入为空都忽略这个文件
                    If FileN = Nothing Then
                        Continue For
                    Else
                        ' The new name is placed in the source file's own directory, so the move
                        ' below renames the original file on disk.
                        ls1 = QuZi(LL(Jia).Text, GetM(LL(Jia).Text, "\")) & FileN
                        If CheC(ls1) = True Then
Z:


                            Try
                                IO.File.Move(LL(Jia).Text, ls1)
                            Catch ex As Exception
                                Select Case MsgBox("文件：" & (LL(Jia).Text) & " 改名失败，重试吗？", MsgBoxStyle.Question + MsgBoxStyle.RetryCancel, "改名失败")
                                    Case MsgBoxResult.Cancel
                                        Continue For
                                    Case MsgBoxResult.Retry
                                        GoTo Z
                                End Select
                            End Try
                            LL(Jia).Text = ls1
                            ' Jumping back to X rebuilds the target path from the new name, so the
                            ' clash check is repeated against WenJian.
                            GoTo X
                        Else
                            MsgBox("文件：" & (LL(Jia).Text) & " 与现有文件名重复！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "加密错误")
                            GoTo Y
                        End If
                    End If
                End If

            ElseIf LL(Jia).SubItems(1).Text = "文件夹" Then
                Plwj = FilesTree2(LL(Jia).Text, False)
                For zj = 0 To Plwj.Count - 1
                    Plwj(zj) = Replace(Plwj(zj), "/", "\")
' Example: for folder "C:\data\pics", if GetM gives "pics", the start is 12 - 4 + 1 = 9. Mid of
' "C:\data\pics\a.jpg" from 9 is then "pics\a.jpg", which is appended to Luu.
Y1:
                    '从文件夹本身的名称起保留文件路径，档案里保持文件夹的结构
                    ls1 = Luu & Mid(Plwj(zj), Len(LL(Jia).Text) - Len(GetM(LL(Jia).Text, "\")) + 1)

' Retrying from Z1 reuses the target path already built and only repeats the check and JiaM.
Z1:

                    If CheC(ls1) = True Then
                        Dim JieGuo As Int64 = JiaM(Plwj(zj), Plwj(zj) & "~~", MiMa)
                        If JieGuo = 1 Then
                            TianJia((Plwj(zj)) & "~~", ls1)
                            IO.File.Delete(Plwj(zj) & "~~")
                        ElseIf JieGuo = 0 Then
                            Select Case MsgBox("文件：" & Plwj(zj) & " 加密失败，重试吗？", MsgBoxStyle.Question + MsgBoxStyle.RetryCancel, "加密错误")
                                ' Exit For leaves the inner loop, so Cancel skips every remaining
                                ' file of this folder, not just the current one.
                                Case MsgBoxResult.Cancel
                                    Exit For
                                Case MsgBoxResult.Retry
                                    GoTo Z1
                            End Select
                        End If
                    Else
X1:
                        Dim FileN As String = InputBox("文件：" & Plwj(zj) & " 与现有文件名重复！，请重新输入（按取消或输入控制默认为忽略）", "加密错误", GetM(Plwj(zj), "\"))
                        If FileN = Nothing Then
                            '只忽略这一个文件，文件夹里其余的文件照常导入
                            Continue For
                        Else
                            ls1 = QuZi(Plwj(zj), GetM(Plwj(zj), "\")) & FileN
                            If CheC(ls1) = True Then
Y2:


                                Try
                                    IO.File.Move(Plwj(zj), ls1)
                                Catch ex As Exception
                                    Select Case MsgBox("文件：" & (Plwj(zj)) & " 改名失败，重试吗？", MsgBoxStyle.Question + MsgBoxStyle.RetryCancel, "改名失败")
                                        Case MsgBoxResult.Cancel
                                            ' As with a failed JiaM, cancelling a rename abandons
                                            ' the rest of this folder.
                                            Exit For
                                        Case MsgBoxResult.Retry
                                            GoTo Y2
                                    End Select

                                End Try
                                '改名后的路径代替原来的，回到 Y1 按新名称生成档案里的路径
                                Plwj(zj) = ls1
                                GoTo Y1

                            Else
                                MsgBox("文件：" & Plwj(zj) & " 与现有文件名重复！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "加密错误")
                                GoTo X1
                            End If
                        End If
                    End If

                Next
            End If
        Next
        '在导入线程里运行，Jie 自己转到界面线程
        Jie()
    End Sub

    Private Sub Jie()
        If Me.InvokeRequired Then
            '界面恢复、消息框关闭之前，导入线程一直等待
            Me.Invoke(New MethodInvoker(AddressOf Jie))
        Else
            Me.Cursor = Cursors.Default
            Button3.Enabled = True
            PictureBox1.Visible = False
            Label2.Visible = False
            ' Rows are cleared once the import has run, whatever each entry's outcome was.
            ListView1.Items.Clear()
            MsgBox("文件（夹）已导入完成！", vbInformation + vbOKOnly, "导入完成")
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the path is free, meaning WenJian is Nothing or contains no equal entry.
    ''' </summary>
    Private Function CheC(ByVal Lu As String) As Boolean
        Dim fuhe As Boolean = True
        'WenJian 里有完全相同（区分大小写）的路径时才算重复
        If WenJian IsNot Nothing AndAlso Array.IndexOf(WenJian, Lu) <> -1 Then
            fuhe = False
        End If
        Return fuhe

    End Function
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        For i = 0 To ListView1.SelectedItems.Count - 1
            '每删除一项 SelectedItems 就少一项，序号 0 总是下一个选中的条目
            ListView1.SelectedItems(0).Remove()
        Next
    End Sub

    Private Sub AddF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '导入中不能关闭：开始按钮要等 Jie 重新启用
        If Button3.Enabled = False Then
            e.Cancel = True
        Else
            ' The form is disposed as soon as a close is allowed.
            Me.Dispose()
        End If
    End Sub

    Private Sub AddF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts each showing with an empty list, since the import itself only clears it at the
        ' end.
        ListView1.Items.Clear()
    End Sub
End Class
