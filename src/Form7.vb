Public Class Form7
    Inherits Form
    Friend WithEvents ListBox1 As New ListBox
    Friend WithEvents TextBox1 As New TextBox
End Class
