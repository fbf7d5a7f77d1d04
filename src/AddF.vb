Public Class AddF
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
            n = ListView1.Items.Add(Replace(s(i), "/", "\"))
            n.SubItems.Add("文件")
            n.SubItems.Add("未导入")
            n.SubItems.Add("未删除")
        Next
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Fold1.SelectedPath = Nothing
        Fold1.Description = "添加加密文件夹"
        Fold1.ShowDialog()
        ' An empty path means the dialog was cancelled, so nothing is added.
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
        Dim Plwj(ListView1.Items.Count - 1) As ListViewItem
        Me.Cursor = Cursors.AppStarting
        Button3.Enabled = False
        PictureBox1.Visible = True
        Label2.Visible = True
        For Jia = 0 To ListView1.Items.Count - 1
            ' The items are copied into an array so the worker thread gets a fixed set of items.
            Plwj(Jia) = ListView1.Items.Item(Jia)
        Next
        ' The destination prefix is read once on the UI thread, before the worker starts, so every
        ' item in this run goes to the same place.
        Luu = My.Forms.Explorer1.ListView.Tag
        th.Start(Plwj)
    End Sub
    Private Sub Tia(ByVal LL As ListViewItem())
        Dim Plwj() As String
        Dim ls1 As String
        For Jia = 0 To LL.Count - 1
X:
            If LL(Jia).SubItems(1).Text = "文件" Then
                ls1 = Luu & GetM(LL(Jia).Text, "\")

                If CheC(ls1) = True Then
                    ' The encrypted copy is written next to the source with a "~~" suffix. Only a
                    ' result of 1 adds it to the archive and deletes it; any other value besides 0
                    ' skips the file silently.
                    Dim JieGuo As Int64 = JiaM(LL(Jia).Text, LL(Jia).Text & "~~", MiMa)
                    If JieGuo = 1 Then
                        TianJia((LL(Jia).Text) & "~~", ls1)
                        IO.File.Delete((LL(Jia).Text) & "~~")
                    ElseIf JieGuo = 0 Then
                        Select Case MsgBox("文件：" & (LL(Jia).Text) & " 加密失败，重试吗？", MsgBoxStyle.Question + MsgBoxStyle.RetryCancel, "加密错误")
                            Case MsgBoxResult.Retry
                                GoTo X
                        End Select
                    End If
                Else
Y:
                    Dim FileN As String = InputBox("文件：" & (LL(Jia).Text) & " 与现有文件名重复，请重新输入（按取消或输入控制默认为忽略）！", "加密错误", GetM(LL(Jia).Text, "\"))
                    ' In Visual Basic a string equals Nothing when it is empty, so both Cancel and
                    ' blank input skip this file.
                    If FileN = Nothing Then
                        Continue For
                    Else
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
Y1:
                    ' Keeps the part of the file path from the folder's own name onward, so the
                    ' folder keeps its layout in the archive. For example, with a 12-character
                    ' folder path and a 4-character GetM result, the kept text starts at character
                    ' 9.
                    ls1 = Luu & Mid(Plwj(zj), Len(LL(Jia).Text) - Len(GetM(LL(Jia).Text, "\")) + 1)

Z1:

                    If CheC(ls1) = True Then
                        Dim JieGuo As Int64 = JiaM(Plwj(zj), Plwj(zj) & "~~", MiMa)
                        If JieGuo = 1 Then
                            TianJia((Plwj(zj)) & "~~", ls1)
                            IO.File.Delete(Plwj(zj) & "~~")
                        ElseIf JieGuo = 0 Then
                            Select Case MsgBox("文件：" & Plwj(zj) & " 加密失败，重试吗？", MsgBoxStyle.Question + MsgBoxStyle.RetryCancel, "加密错误")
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
                            ' Only this file is skipped; the folder's other files are still imported.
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
                                            Exit For
                                        Case MsgBoxResult.Retry
                                            GoTo Y2
                                    End Select

                                End Try
                                ' The renamed path replaces the entry so the archive path at Y1 is
                                ' rebuilt from the new name.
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
        ' This runs on the worker thread, so Jie marshals itself onto the UI thread.
        Jie()
    End Sub

    Private Sub Jie()
        If Me.InvokeRequired Then
            ' Invoke blocks the worker until the UI has been reset and the message box is closed.
            Me.Invoke(New MethodInvoker(AddressOf Jie))
        Else
            Me.Cursor = Cursors.Default
            Button3.Enabled = True
            PictureBox1.Visible = False
            Label2.Visible = False
            ListView1.Items.Clear()
            MsgBox("文件（夹）已导入完成！", vbInformation + vbOKOnly, "导入完成")
        End If
    End Sub

    Private Function CheC(ByVal Lu As String) As Boolean
        Dim fuhe As Boolean = True
        ' A path counts as taken only on an exact, case-sensitive match in WenJian.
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
            ' Each removal shrinks SelectedItems, so index 0 is always the next selected item.
            ListView1.SelectedItems(0).Remove()
        Next
    End Sub

    Private Sub AddF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is refused while an import is running, because the start button stays disabled
        ' until Jie re-enables it.
        If Button3.Enabled = False Then
            e.Cancel = True
        Else
            Me.Dispose()
        End If
    End Sub

    Private Sub AddF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ListView1.Items.Clear()
    End Sub
End Class
