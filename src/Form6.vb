Public Class Form6
    Inherits Form
    Friend WithEvents TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6 As New TextBox
End Class
