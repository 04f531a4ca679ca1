''' <summary>
''' Construction plan of the square Posx/Posy (opened from Form13 only for a built square).
''' Reads the symbol and orientation of that square and writes nothing.
''' </summary>
Public Class Form14

    Private Sub Form14_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Symbol As Byte = GlAnl_GleisSymbol(Posx, Posy)
        Dim Ausrichtung As Byte = GlAnl_Ausrichtung(Posx, Posy)
        ' Same file naming as Form23.P02_BauplanAnzeige, e.g. "Symbole\BauSym4_2.bmp".
        Dim Pfad As String = Pfad_PlanEx & "Symbole\BauSym" & Symbol.ToString & "_" & Ausrichtung.ToString & ".bmp"

        Label1.Text = "X=" & Posx.ToString & "  Y=" & Posy.ToString & "  Symbol " & Symbol.ToString & " / Ausrichtung " & Ausrichtung.ToString

        ' Not every symbol has a plan (e.g. station symbols).
        If System.IO.File.Exists(Pfad.Replace("\"c, System.IO.Path.DirectorySeparatorChar)) Then
            PictureBox1.Image = P48_BildLaden(Pfad)
        Else
            Label1.Text = "Für dieses Symbol ist kein Bauplan vorhanden."
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

End Class
