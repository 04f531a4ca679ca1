''' <summary>
''' Notice at the end of P53_AnlagenLaden for a layout of release 1.x: it must be exported again,
''' and the caller deletes its service plan after this window closes.
''' </summary>
Public Class Form16

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Close()

    End Sub

End Class
