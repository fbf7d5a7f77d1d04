''' <summary>
''' 密码输入框：输入的字符以掩码显示
''' </summary>
Public Class ShuMi
    Inherits TextBox

    Public Sub New()
        ' Set in the constructor, so every instance masks its input from the start.
        Me.UseSystemPasswordChar = True
    End Sub
End Class
