''' <summary>
''' 即时解密：加密文档浏览窗口
''' </summary>
Public Class Explorer1
    '列出当前文件夹（ListView.Tag）下的文件和子文件夹
    Friend Sub LieChu()
        ' ListView.Tag holds the current folder as a path ending in "\" (root is "\"). For Jia
        ' "\d\", the entry "\d\sub\x.txt" leaves "sub\x.txt", which splits into {"sub","x.txt"}:
        ' two parts, so it is listed as folder "sub". "\d\y.txt" splits into one part and is
        ' listed as a file.
        Dim Jia As String = ListView.Tag
        Dim Zi() As String
        Dim n As ListViewItem
        ListView.Items.Clear()
        Label1.Text = "位置：" & Jia
        ' With no WenJian list, the view is left cleared and shows only the location.
        If WenJian Is Nothing Then Exit Sub
        For i As Integer = 0 To WenJian.Count - 1
            ' InStr = 1 keeps only entries whose path starts with the current folder; null entries
            ' are skipped.
            If WenJian(i) <> Nothing AndAlso InStr(WenJian(i), Jia) = 1 Then
                Zi = Split(Mid(WenJian(i), Len(Jia) + 1), "\")
                If Zi.Count = 1 Then
                    '文件，记下它在 WenJian 中的序号
                    n = ListView.Items.Add(Zi(0))
                    n.SubItems.Add("文件")
                    ' A file row's Tag is its index in WenJian. CheO, DaKai, ShanChu and GaiMing
                    ' all take that index.
                    n.Tag = i
                ElseIf Not ListView.Items.ContainsKey(Jia & Zi(0) & "\") Then
                    '子文件夹，只列一次，键为其路径
                    n = ListView.Items.Add(Jia & Zi(0) & "\", Zi(0), "")
                    n.SubItems.Add("文件夹")
                End If
            End If
        Next
    End Sub

    Private Sub Explorer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LieChu()
    End Sub
    '双击：进入文件夹或打开文件
    Private Sub ListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView.DoubleClick
        If ListView.SelectedItems.Count = 0 Then Exit Sub
        Dim n As ListViewItem = ListView.SelectedItems(0)
        If n.Name <> Nothing Then
            ListView.Tag = n.Name
            LieChu()
        ElseIf CheO(n.Tag) Then
            MsgBox("文件已经打开！", MsgBoxStyle.Information, "提示")
        Else
            DaKai(n.Tag)
        End If
    End Sub
    '上一级
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Jia As String = ListView.Tag
        If Jia = "\" Then Exit Sub
        ' InStrRev starts at Len - 1, so the trailing "\" is skipped. For "\d\sub\" (length 7),
        ' the search from 6 finds "\" at 3, and Left gives "\d\".
        ListView.Tag = Microsoft.VisualBasic.Left(Jia, InStrRev(Jia, "\", Len(Jia) - 1))
        LieChu()
    End Sub
    '添加
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        AddF.ShowDialog(Me)
        LieChu()
    End Sub
    '删除
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If ListView.SelectedItems.Count = 0 Then Exit Sub
        Dim n As ListViewItem = ListView.SelectedItems(0)
        If n.Name <> Nothing Then
            KillTree(n.Name)
        ElseIf CheO(n.Tag) Then
            MsgBox("文件正在打开，无法删除！", MsgBoxStyle.Exclamation, "错误")
            Exit Sub
        Else
            ShanChu(n.Tag)
        End If
        LieChu()
    End Sub
    '重命名
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If ListView.SelectedItems.Count = 0 Then Exit Sub
        Dim n As ListViewItem = ListView.SelectedItems(0)
        Dim Ming As String = InputBox("请输入新名称：", "重命名", n.Text)
        ' An empty answer, or Cancel, leaves the name unchanged.
        If Ming = Nothing Then Exit Sub
        If n.Name <> Nothing Then
            ' The new folder path keeps the trailing "\" that every folder path and key carries.
            GaiJia(n.Name, ListView.Tag & Ming & "\")
        Else
            GaiMing(n.Tag, ListView.Tag & Ming)
        End If
        LieChu()
    End Sub
    '整理
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' The list is rebuilt after each dialog, since these dialogs change WenJian.
        Form5.ShowDialog(Me)
        LieChu()
    End Sub
End Class
