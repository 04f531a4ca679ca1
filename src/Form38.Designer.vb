<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form38
    Inherits Form39

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Label7.Text = "Bitte füllen Sie die Felder aus. Die Anforderung wird als eMail erstellt."
        Me.Button1.Text = "eMail erstellen"
        Me.Button2.Text = "Schließen"
        '
        'Form38
        '
        Me.Name = "Form38"
        Me.Text = "PlanEx - Freischaltung per eMail anfordern (F-38)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
