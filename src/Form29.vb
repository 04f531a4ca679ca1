''' <summary>
''' GBS question before the export (P50_Export, only when GBS_Verfuegbar). Sets GBS_Gewuenscht
''' and KzExportAbbruch; the caller stops the export when KzExportAbbruch is True.
''' </summary>
Public Class Form29

    Private Sub Form29_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Every close except "Export fortsetzen" (Abbrechen, X, Alt+F4) counts as cancel.
        KzExportAbbruch = True

        If GBS_Gewuenscht Then
            RadioButton1.Checked = True
        Else
            RadioButton2.Checked = True
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' --- Export fortsetzen
        GBS_Gewuenscht = RadioButton1.Checked
        KzExportAbbruch = False
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' --- Abbrechen
        KzExportAbbruch = True
        Me.Close()
    End Sub

End Class
