''' <summary>
''' Info zu den Anmelde-Kontakten: listet, was Form12_Automatic.P80 beim Einbau gemerkt hat.
''' Zeile r von Koinf_* ist die Adresse (0-25 = A-Z, 26-51 = a-z), je Zeile Koinf_Ind(r) Einträge;
''' Koinf_SIR ist S (Standort-Filter), I (Rufname-Filter) oder R (Route). Setzt nichts.
''' </summary>
Public Class Form26

    Private Sub Form26_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim r As Byte
        Dim Buchst As Char
        Dim Art As String

        With ListView1
            .Clear()
            .Columns.Add("Adresse", 80, HorizontalAlignment.Center)
            .Columns.Add("Art", 110, HorizontalAlignment.Center)
            .Columns.Add("Zug / Route", 210, HorizontalAlignment.Left)
        End With

        For Zeile As Byte = 0 To 51
            For i As Integer = 0 To Form12_Automatic.Koinf_Ind(Zeile) - 1
                r = Zeile
                P94_BuchstabenKennungErmitteln(r, Buchst)
                Select Case Form12_Automatic.Koinf_SIR(Zeile, i)
                    Case "S"c
                        Art = "Standort"
                    Case "I"c
                        Art = "Rufname"
                    Case "R"c
                        Art = "Route"
                    Case Else
                        Art = Form12_Automatic.Koinf_SIR(Zeile, i)
                End Select
                Dim Eintrag As New ListViewItem(Buchst.ToString)
                Eintrag.SubItems.Add(Art)
                Eintrag.SubItems.Add(Form12_Automatic.Koinf_Zug(Zeile, i) & "")
                ListView1.Items.Add(Eintrag)
            Next i
        Next Zeile
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

End Class
