''' <summary>
''' Shows the errors found by P52_AnlagenValidierung. The caller fills ListBox1 with one fixed-width
''' line per error and TextBox1 with the hint code before ShowDialog; nothing is read back.
''' </summary>
Public Class Form7

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Close()

    End Sub

End Class
