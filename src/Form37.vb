''' <summary>
''' Activation request, opened by P90_RegistryEintraege when no activation exists. It only sets
''' CIDArt: "M" (request by e-mail, Form38), "P" (show the request data, Form39) or "A"
''' (cancel, also for the X button). Whatever is chosen, P90 then ends the program.
''' </summary>
Public Class Form37

    Private Sub Form37_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' CIDArt is shared and keeps its value, so every way out other than the two request
        ' buttons must leave "A".
        CIDArt = "A"c
        Label1.Text = CIDTxt

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        CIDArt = "M"c
        Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        CIDArt = "P"c
        Close()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        CIDArt = "A"c
        Close()

    End Sub

End Class
