''' <summary>
''' Unsichtbare Pause nach dem Einbau der Automatik (Form12_Automatic Button5): der Timer schließt
''' das Fenster nach etwa 1,5 Sekunden. Setzt nichts.
''' </summary>
Public Class Form18

    Private Sub Form18_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Me.Close()
    End Sub

End Class
