''' <summary>
''' Start screen. Form3_Main shows it modally before anything is loaded, so it closes itself
''' after a few seconds if OK is not pressed.
''' </summary>
Public Class Form41

    Private Sub Form41_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Label3.Text = Pgm_Version
        Timer1.Start()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Timer1.Stop()
        Close()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Timer1.Stop()
        Close()

    End Sub

End Class
