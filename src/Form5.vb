''' <summary>
''' Program settings. Load fills the controls from the shared defaults and flags that
''' P44_ParameterLesen read from Einstellungen\Parameter_20.txt. OK checks the entries, writes the
''' shared values back and replaces the values of the same keys in that file, keeping every other
''' line. Abbrechen changes nothing. The callers re-read what they need afterwards.
''' </summary>
Public Class Form5

    Private Sub Form5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If GrundFarbeNr <= 8 Then ComboBox1.SelectedIndex = GrundFarbeNr Else ComboBox1.SelectedIndex = 0
        TextBox1.Text = EigColor
        CheckBox1.Checked = KonstRaster
        If ZoomStufe <= 3 Then ComboBox2.SelectedIndex = ZoomStufe Else ComboBox2.SelectedIndex = 0

        ' P41 in Form3_Main: "0" is the real screen, "1" and "2" fixed sizes, anything else the largest.
        Select Case BSAufl
            Case "0"c : RadioButton1.Checked = True
            Case "1"c : RadioButton2.Checked = True
            Case "2"c : RadioButton3.Checked = True
            Case Else : RadioButton4.Checked = True
        End Select

        TextBox10.Text = Vor_WendeVerz.ToString
        TextBox11.Text = Vor_AnmeldeVerz.ToString
        TextBox12.Text = Vor_SignalFreigVerz.ToString

        TextBox2.Text = Vor_GleisId.ToString
        ' The height is kept in hundredths, e.g. 450 is shown as 4,50.
        TextBox3.Text = (Vor_GlHoehe / 100).ToString("##0.00")
        TextBox4.Text = Vor_Abstand.ToString
        TextBox5.Text = Vor_Winkel.ToString
        TextBox6.Text = Vor_Radius.ToString
        TextBox7.Text = Vor_LgBahnst.ToString
        TextBox8.Text = Vor_MaxLaenge.ToString
        TextBox9.Text = Vor_MaxBreite.ToString
        If Vor_Bauausprae <= 2 Then ComboBox3.SelectedIndex = Vor_Bauausprae Else ComboBox3.SelectedIndex = 0
        CheckBox2.Checked = Vor_Oberleitg

        P01_SignalListeFuellen(ComboBox4, SigNameV_E)
        P01_SignalListeFuellen(ComboBox5, SigNameV_A)
        P01_SignalListeFuellen(ComboBox6, SigNameV_KoE)
        P01_SignalListeFuellen(ComboBox7, SigNameV_KoA)
        P01_SignalListeFuellen(ComboBox8, SigNameV_Unsi)

        CheckBox3.Checked = KzPassWeichenSchalten
        ' KeineStMkm is stored inverted: the box means "no standard features".
        CheckBox4.Checked = Not KzStandardMerkmale
        CheckBox5.Checked = KzPlanExOrdner
        CheckBox6.Checked = KzSignalStopp
        CheckBox7.Checked = KzLaternenVerstecken
        CheckBox8.Checked = BS1_DKW_Laterne

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim Wende, Anmeld, SigFrei, GleisId, Hoehe, Abstand, Winkel, Radius, LgBahnst, MaxLaenge, MaxBreite As Single
        Dim FehlerGrund As Byte
        Dim FehlerWert As Single
        Dim MerkLaengeObj As Decimal
        Dim FarbeNeu As Boolean

        ' Height, spacing, angle, radius and platform length have the limits of Form2_EditNeu and
        ' Form4. A value left as it was is not checked again, since P44 took it as it is.
        If Not P02_ZahlLesen(TextBox10, Wende, 0, 3600, True, Vor_WendeVerz) Then Exit Sub
        If Not P02_ZahlLesen(TextBox11, Anmeld, 0, 3600, True, Vor_AnmeldeVerz) Then Exit Sub
        If Not P02_ZahlLesen(TextBox12, SigFrei, 0, 3600, True, Vor_SignalFreigVerz) Then Exit Sub
        If Not P02_ZahlLesen(TextBox2, GleisId, 0, 32767, True, Vor_GleisId) Then Exit Sub
        If Not P02_ZahlLesen(TextBox3, Hoehe, -100, 100, False, CSng(Vor_GlHoehe / 100)) Then Exit Sub
        If Not P02_ZahlLesen(TextBox4, Abstand, 3, 15, False, Vor_Abstand) Then Exit Sub
        If Not P02_ZahlLesen(TextBox5, Winkel, 3, 19.201, False, Vor_Winkel) Then Exit Sub
        If Not P02_ZahlLesen(TextBox6, Radius, 50, 1000, False, Vor_Radius) Then Exit Sub
        If Not P02_ZahlLesen(TextBox7, LgBahnst, 100, 1000, True, Vor_LgBahnst) Then Exit Sub
        If Not P02_ZahlLesen(TextBox8, MaxLaenge, 1, 255, True, Vor_MaxLaenge) Then Exit Sub
        If Not P02_ZahlLesen(TextBox9, MaxBreite, 1, 255, True, Vor_MaxBreite) Then Exit Sub

        ' An own colour is a name P42 knows or "R;G;B". It may stay empty only with a preset colour.
        If (ComboBox1.SelectedIndex = 0 Or Trim(TextBox1.Text) <> "") And Not P03_FarbeGueltig(Trim(TextBox1.Text)) Then
            P04_Fehler("E-F05-BT101", TextBox1)
            Exit Sub
        End If

        If Trim(ComboBox4.Text) = "" Then P04_Fehler("E-F05-BT101", ComboBox4) : Exit Sub
        If Trim(ComboBox5.Text) = "" Then P04_Fehler("E-F05-BT101", ComboBox5) : Exit Sub
        If Trim(ComboBox6.Text) = "" Then P04_Fehler("E-F05-BT101", ComboBox6) : Exit Sub
        If Trim(ComboBox7.Text) = "" Then P04_Fehler("E-F05-BT101", ComboBox7) : Exit Sub
        If Trim(ComboBox8.Text) = "" Then P04_Fehler("E-F05-BT101", ComboBox8) : Exit Sub

        ' With "0" Form3_Main refuses to start on a screen that is too small.
        If RadioButton1.Checked And (Screen.PrimaryScreen.Bounds.Width < 1024 Or Screen.PrimaryScreen.Bounds.Height < 768) Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "H"c
            Fehl_Code = "H-F05-RB130"
            Fehl_Detail = False
            P99_FehlerBehandlung()
            Exit Sub
        End If

        If Abstand <> Vor_Abstand Or Winkel <> Vor_Winkel Or Radius <> Vor_Radius Then
            ' P95 also sets GlAnl_LaengeObj of the loaded layout; these are only defaults, so it
            ' is kept.
            MerkLaengeObj = GlAnl_LaengeObj
            P95_GleisParameterBerechnen(Winkel, Abstand, Radius, 0, FehlerGrund, FehlerWert)
            GlAnl_LaengeObj = MerkLaengeObj
            If KzSymbolFehler Then
                P04_Fehler("E-F05-BT102", TextBox5)
                Exit Sub
            End If
        End If

        FarbeNeu = GrundFarbeNr <> ComboBox1.SelectedIndex Or KonstRaster <> CheckBox1.Checked _
                   Or (Trim(TextBox1.Text) <> "" And EigColor <> Trim(TextBox1.Text))

        GrundFarbeNr = ComboBox1.SelectedIndex
        If Trim(TextBox1.Text) <> "" Then EigColor = Trim(TextBox1.Text)
        KonstRaster = CheckBox1.Checked
        If RadioButton1.Checked Then BSAufl = "0"c
        If RadioButton2.Checked Then BSAufl = "1"c
        If RadioButton3.Checked Then BSAufl = "2"c
        If RadioButton4.Checked Then BSAufl = "3"c

        ' As in P44, each delay sets both the default and the current selection.
        Vor_WendeVerz = CShort(Wende) : WendeVerzAuswahl = Vor_WendeVerz
        Vor_AnmeldeVerz = CShort(Anmeld) : AnmeldeVerzAuswahl = Vor_AnmeldeVerz
        Vor_SignalFreigVerz = CShort(SigFrei) : SignalFreigVerz = Vor_SignalFreigVerz

        Vor_GleisId = CShort(GleisId)
        Vor_GlHoehe = CShort(Math.Round(Hoehe * 100))
        Vor_Abstand = Abstand
        Vor_Winkel = Winkel
        Vor_Radius = Radius
        Vor_LgBahnst = CShort(LgBahnst)
        Vor_MaxLaenge = CByte(MaxLaenge)
        Vor_MaxBreite = CByte(MaxBreite)
        Vor_Bauausprae = CByte(ComboBox3.SelectedIndex)
        Vor_Oberleitg = CheckBox2.Checked

        SigNameV_E = Trim(ComboBox4.Text)
        SigNameV_A = Trim(ComboBox5.Text)
        SigNameV_KoE = Trim(ComboBox6.Text)
        SigNameV_KoA = Trim(ComboBox7.Text)
        SigNameV_Unsi = Trim(ComboBox8.Text)
        ' Like Form3_Main at start: a name that is not in the list gives index 0.
        If Signale IsNot Nothing Then
            SigIndV_E = Math.Max(0, ComboBox4.FindStringExact(SigNameV_E))
            SigIndV_A = Math.Max(0, ComboBox5.FindStringExact(SigNameV_A))
            SigIndV_KoE = Math.Max(0, ComboBox6.FindStringExact(SigNameV_KoE))
            SigIndV_KoA = Math.Max(0, ComboBox7.FindStringExact(SigNameV_KoA))
            SigIndV_Unsi = Math.Max(0, ComboBox8.FindStringExact(SigNameV_Unsi))
        End If

        KzPassWeichenSchalten = CheckBox3.Checked
        KzStandardMerkmale = Not CheckBox4.Checked
        KzPlanExOrdner = CheckBox5.Checked
        KzSignalStopp = CheckBox6.Checked
        KzLaternenVerstecken = CheckBox7.Checked
        BS1_DKW_Laterne = CheckBox8.Checked

        If FarbeNeu Then P42_GrundfarbenEinstellen()

        P05_ParameterDateiSchreiben()
        Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Close()

    End Sub

    ''' <summary>
    ''' Shows the name of the track style whose id is typed in TextBox2, if the styles are loaded.
    ''' </summary>
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

        Dim i As Short

        Label8.Text = ""
        If GleisStile Is Nothing Or GleisStileId Is Nothing Then Exit Sub
        For i = 0 To GleisStileAnz
            If IsNumeric(GleisStileId(i)) AndAlso IsNumeric(TextBox2.Text) Then
                If Val(GleisStileId(i)) = Val(TextBox2.Text) Then
                    Label8.Text = GleisStile(i)
                    Exit Sub
                End If
            End If
        Next

    End Sub

    Private Sub P01_SignalListeFuellen(ByVal Liste As ComboBox, ByVal SigName As String)

        If Signale IsNot Nothing Then
            For Each S As String In Signale
                Liste.Items.Add(S)
            Next
        End If
        Liste.Text = SigName

    End Sub

    ''' <summary>
    ''' Reads a number in the current culture (a dot counts as the decimal separator too) and checks
    ''' its range; a value equal to Bisher, the one in effect, is taken without the range check.
    ''' Reports E-F05-BT100 or E-F05-BT101 and returns False on an error.
    ''' </summary>
    Private Function P02_ZahlLesen(ByVal Feld As TextBox, ByRef Wert As Single, ByVal Min As Single, ByVal Max As Single, _
                                   ByVal Ganzzahl As Boolean, ByVal Bisher As Single) As Boolean

        Dim Eingabe As String = Trim(Feld.Text).Replace("."c, DezTrenn)

        If Not Single.TryParse(Eingabe, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, Wert) Then
            P04_Fehler("E-F05-BT100", Feld)
            Return False
        End If
        If Wert = Bisher Then Return True
        If Wert < Min Or Wert > Max Or (Ganzzahl And Wert <> Math.Floor(Wert)) Then
            P04_Fehler("E-F05-BT101", Feld)
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' The names P42_GrundfarbenEinstellen knows, or three numbers 0 to 255 separated by ";".
    ''' </summary>
    Private Function P03_FarbeGueltig(ByVal Farbe As String) As Boolean

        Dim Teile() As String
        Dim Teil As String
        Dim Zahl As Byte

        Select Case Farbe
            Case "Green", "Red", "Blue", "Aqua", "Yellow", "Black", "White"
                Return True
        End Select
        Teile = Farbe.Split(";"c)
        If Teile.Length <> 3 Then Return False
        For Each Teil In Teile
            If Not Byte.TryParse(Teil, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, Zahl) Then Return False
        Next
        Return True

    End Function

    Private Sub P04_Fehler(ByVal Code As String, ByVal Feld As Control)

        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "E"c
        Fehl_Code = Code
        Fehl_Detail = False
        P99_FehlerBehandlung()
        Feld.Focus()

    End Sub

    ''' <summary>
    ''' Replaces the value part of the edited keys in Parameter_20.txt ("Key=Value  comment": the
    ''' value ends at a double blank, as P45_ParmSeparieren reads it). Other lines, comments and the
    ''' line ends stay as they are; a key missing from the file is added at its end. The file is
    ''' written back in the encoding it had (UTF-8, or byte for byte otherwise).
    ''' </summary>
    Private Sub P05_ParameterDateiSchreiben()

        Dim Datei As String = Pfad_PlanEx & "Einstellungen\Parameter_20.txt"
        Dim Werte As New Dictionary(Of String, String)
        Dim Gefunden As New List(Of String)
        Dim Kodierung As System.Text.Encoding = New System.Text.UTF8Encoding(False, True)
        Dim Bytes() As Byte
        Dim Inhalt As String
        Dim Vorspann As String = ""
        Dim Zeilen As List(Of String)
        Dim Zeile, Zeilenende, Schluessel, Wert, Rest As String
        Dim i, Pos, Ende As Integer

        Werte("PlanColor") = GrundFarbeNr.ToString
        If EigColor <> "" Then Werte("EigColor") = EigColor
        Werte("KonstRast") = P06_JN(KonstRaster)
        ' The zoom is written as the start value only; the open editors keep their current zoom.
        Werte("ZoomStufe") = ComboBox2.SelectedIndex.ToString
        Werte("BSAufl") = BSAufl
        Werte("WendeVerz") = Vor_WendeVerz.ToString
        Werte("AnmeldVerz") = Vor_AnmeldeVerz.ToString
        Werte("SignalVerz") = Vor_SignalFreigVerz.ToString
        Werte("GlStilId") = Vor_GleisId.ToString
        Werte("GlHoehe") = Vor_GlHoehe.ToString
        ' P44 reads these with the current culture, so they are written with it.
        Werte("Winkel") = Vor_Winkel.ToString
        Werte("Abstand") = Vor_Abstand.ToString
        Werte("Radius") = Vor_Radius.ToString
        Werte("LgBahnst") = Vor_LgBahnst.ToString
        Werte("MaxLaenge") = Vor_MaxLaenge.ToString
        Werte("MaxBreite") = Vor_MaxBreite.ToString
        Werte("BauAusPrae") = Vor_Bauausprae.ToString
        Werte("Oberleitg") = P06_JN(Vor_Oberleitg)
        Werte("SigNameE") = SigNameV_E
        Werte("SigNameA") = SigNameV_A
        Werte("SigNameKoE") = SigNameV_KoE
        Werte("SigNameKoA") = SigNameV_KoA
        Werte("SigNameUns") = SigNameV_Unsi
        Werte("PaWeSchalt") = P06_JN(KzPassWeichenSchalten)
        Werte("KeineStMkm") = P06_JN(Not KzStandardMerkmale)
        Werte("PlxOrdner") = P06_JN(KzPlanExOrdner)
        Werte("SigStoppA") = P06_JN(KzSignalStopp)
        Werte("LateVerst") = P06_JN(KzLaternenVerstecken)
        Werte("BS1DKWLat") = P06_JN(BS1_DKW_Laterne)

        Try
            Bytes = System.IO.File.ReadAllBytes(Datei)
            Try
                Inhalt = Kodierung.GetString(Bytes)
            Catch ex As System.Text.DecoderFallbackException
                Kodierung = System.Text.Encoding.GetEncoding(28591)
                Inhalt = Kodierung.GetString(Bytes)
            End Try
            ' A byte order mark is kept in front of the first line, not in its key.
            If Inhalt <> "" AndAlso Inhalt.Chars(0) = ChrW(&HFEFF) Then
                Vorspann = ChrW(&HFEFF)
                Inhalt = Inhalt.Substring(1)
            End If

            Zeilen = New List(Of String)(Inhalt.Split(ChrW(10)))
            For i = 0 To Zeilen.Count - 1
                Zeile = Zeilen(i)
                Zeilenende = ""
                If Zeile.EndsWith(vbCr, StringComparison.Ordinal) Then
                    Zeilenende = vbCr
                    Zeile = Zeile.Substring(0, Zeile.Length - 1)
                End If
                Schluessel = ""
                Wert = ""
                P45_ParmSeparieren(Zeile, Schluessel, Wert)
                Pos = InStr(Zeile, "=")
                If Pos > 0 And Werte.ContainsKey(Schluessel) Then
                    Rest = Mid(Zeile, Pos + 1)
                    Ende = InStr(Rest, "  ")
                    Zeile = Mid(Zeile, 1, Pos) & Werte(Schluessel)
                    If Ende > 0 Then Zeile = Zeile & Mid(Rest, Ende)
                    Zeilen(i) = Zeile & Zeilenende
                    Gefunden.Add(Schluessel)
                End If
            Next

            ' New lines go before the empty piece that a final line end leaves. Without a final
            ' line end, the last line gets one first.
            Zeilenende = ""
            If Inhalt.Contains(vbCrLf) Or Inhalt = "" Then Zeilenende = vbCr
            Pos = Zeilen.Count
            If Zeilen(Pos - 1) = "" Then Pos = Pos - 1
            For Each Schluessel In Werte.Keys
                If Not Gefunden.Contains(Schluessel) Then
                    If Pos = Zeilen.Count Then
                        Zeilen(Pos - 1) = Zeilen(Pos - 1) & Zeilenende
                        Zeilen.Add("")
                    End If
                    Zeilen.Insert(Pos, Schluessel & "=" & Werte(Schluessel) & Zeilenende)
                    Pos = Pos + 1
                End If
            Next

            System.IO.File.WriteAllText(Datei, Vorspann & String.Join(vbLf, Zeilen.ToArray), Kodierung)
        Catch ex As Exception
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"c
            Fehl_Code = "A-C01-P9003"
            Fehl_Detail = False
            P99_FehlerBehandlung()
        End Try

    End Sub

    Private Function P06_JN(ByVal Kz As Boolean) As String

        If Kz Then Return "J" Else Return "N"

    End Function

End Class
