''' <summary>
''' Ausrichten der PlanEx-Anlage in der EEP-Anlage (Button7 der Automatik). Der Benutzer wählt ein
''' Start-/Zielgleis als Bezugsgleis und gibt dessen neue Position in der EEP-Anlage an. OK setzt
''' Form12_Automatic.Plx_Endgleis, Plx_NeuePos_X/Y/W und KzAusrichtErfolgt; P20 berechnet daraus
''' beim Einbau den Versatz. Abbrechen und X setzen nichts (der Aufrufer hat vorher zurückgesetzt).
''' </summary>
Public Class Form17

    Private GleisIndex(51) As Byte              ' StaZi-Index je Eintrag der ComboBox1

    Private Sub Form17_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim s As Byte
        Dim Buchst As Char

        ' Alle belegten Start-/Zieladressen anbieten.
        ComboBox1.Items.Clear()
        For i As Byte = 0 To 51
            If StaZi_Gleis_X(i) <> 255 Then
                s = i
                P94_BuchstabenKennungErmitteln(s, Buchst)
                GleisIndex(ComboBox1.Items.Count) = i
                ComboBox1.Items.Add(Buchst)
            End If
        Next i

        If ComboBox1.Items.Count = 0 Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "H"c
            Fehl_Code = "H-F17-FL001"
            Fehl_Detail = True
            P99_FehlerBehandlung()
            Me.Close()
            Exit Sub
        End If
        ComboBox1.SelectedIndex = 0
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'O K: prüfen und übernehmen
        Dim PosX, PosY, Drehung As Single

        If Not P01_ZahlLesen(TextBox1.Text, PosX) Or Not P01_ZahlLesen(TextBox2.Text, PosY) Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"c
            Fehl_Code = "E-F17-BU101"
            Fehl_Detail = True
            P99_FehlerBehandlung()
            Exit Sub
        End If

        ' Eine Drehung, die keine Zahl ist, wird wie eine zu große behandelt.
        If Not P01_ZahlLesen(TextBox3.Text, Drehung) OrElse Math.Abs(Drehung) > 360 Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"c
            Fehl_Code = "E-F17-BU102"
            Fehl_Detail = True
            P99_FehlerBehandlung()
            Exit Sub
        End If

        If PosX = 0 And PosY = 0 Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F"c
            Fehl_Code = "F-F17-BU100"
            Fehl_Detail = True
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            P99_FehlerBehandlung()
            If Fehl_RetOpt1 = False Then Exit Sub
        End If

        Form12_Automatic.Plx_Endgleis = GleisIndex(ComboBox1.SelectedIndex)
        Form12_Automatic.Plx_NeuePos_X = PosX
        Form12_Automatic.Plx_NeuePos_Y = PosY
        Form12_Automatic.Plx_NeuePos_W = Drehung
        Form12_Automatic.KzAusrichtErfolgt = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'Abbrechen: nichts übernehmen
        Me.Close()
    End Sub

    ''' <summary>
    ''' Leeres Feld = 0. Nur die Schreibweise der Ländereinstellung (Dezimalkomma), ohne
    ''' Tausenderpunkte, damit "12.5" nicht still als 125 gelesen wird.
    ''' </summary>
    Private Function P01_ZahlLesen(ByVal Text As String, ByRef Wert As Single) As Boolean
        Wert = 0
        If Trim(Text) = "" Then Return True
        Return Single.TryParse(Trim(Text), Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, Wert)
    End Function

End Class
