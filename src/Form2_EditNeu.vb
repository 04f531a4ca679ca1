' Form that lets the user pick a track style and five signal symbols, enter plan-head sizes and
' the three track parameters (distance, angle, radius), and write them into the shared state of
' PlanEx_Main. Every number box is checked in its Validating handler, which reports problems
' through the P98/P99 error routine and may replace out-of-range text with a default, but never
' cancels the focus change. For that reason Übernehmen (Button1) and Rechnen (Button5) check the
' boxes again before converting them. Rechnen passes the parameters to
' P95_GleisParameterBerechnen; when that fails, the three choice buttons become selectable and
' Vorschlagen (Button9) searches one parameter over a fixed range until the calculation succeeds.
' A third tab derives a new distance or angle from a wished length with right-triangle
' trigonometry. Flags set by the Enter and Validating handlers (KzRechnen, KzVorschlagen,
' KzFehler) decide which buttons act and which only beep.
Option Strict Off
Option Explicit On

Public Class Form2_EditNeu

#Region " Declarations, Dim etc."

    Private P As PlanEx_Main = New PlanEx_Main

    'Berechneung im UG
    Public Shared Gleis_Abstand As Single
    ''' <summary>
    ''' Gleis_Winkel, Gleis_Abstand above and Gleis_Radius below are Shared, so other code reaches
    ''' them without an instance of this form. The Validating handlers, Rechnen and Übernehmen write
    ''' them from the boxes, and P03 overwrites them while it searches.
    ''' </summary>
    Public Shared Gleis_Winkel As Single
    Public Shared Gleis_Radius As Single
    ''' <summary>
    ''' Set at load only when GBS_Verfuegbar is True, and afterwards by every change of CheckBox4;
    ''' Cancel does not undo it.
    ''' </summary>
    Public Shared KzDiAnalogie As Boolean

    'Trigger für Funktionssteuerung
    Dim KzRechnen As Boolean = False 'True:    Rechnen "ENTER" in Berechnungs-TBx möglich
    ''' <summary>
    ''' Becomes True only when Rechnen fails, and is cleared as soon as any of the three parameter
    ''' boxes is entered.
    ''' </summary>
    Dim KzVorschlagen As Boolean = False ' True:  Vorschläge "ENTER" möglich
    ''' <summary>
    ''' Button6, Button7 and Button8 each set exactly one of these three flags. The Enter and
    ''' Validating handlers of TextBox11 and TextBox12 set KzWinkel or KzRadius without clearing the
    ''' others, and P03 then runs every flagged variation in the order distance, angle, radius.
    ''' </summary>
    Dim KzAbstand As Boolean = False 'True:  Paramter bei Vorgabe Abstand variieren
    Dim KzWinkel As Boolean = False 'True:  Paramter bei Vorgabe Winkel variieren
    Dim KzRadius As Boolean = False 'True:  Paramter bei Vorgabe Radius variieren

    ''' <summary>
    ''' Two-character state of each choice button. The first character is "I" (inactive, set by
    ''' P04), "A" (selectable) or "S" (selected); the second is "N", "U" or "D" and moves together
    ''' with the matching Faktor_ value, "U" with +1 and "D" with -1.
    ''' </summary>
    Dim KzWahl_A As String = "IN" 'Schritt auf-/abwlrts/invariant durch "A"
    Dim KzWahl_W As String = "IN" 'Schritt auf-/abwlrts/invariant durch "W"
    Dim KzWahl_R As String = "IN" 'Schritt auf-/abwlrts/invariant durch "R"
    ''' <summary>
    ''' Set when Rechnen or Vorschlagen fails; while it is True, Übernehmen only beeps. Only a
    ''' successful Rechnen or Vorschlagen, or Button2, clears it. P01 has a ByRef parameter of the
    ''' same name that hides this field inside P01.
    ''' </summary>
    Dim KzFehler As Boolean = False 'Im Berechnungslauf ist ein Fehler aufgetreten
    ''' <summary>
    ''' Direction of the search in P03. +1 starts at the lower bound and steps up, -1 starts at the
    ''' upper bound and steps down. P04 and a failed Rechnen set all three to +1.
    ''' </summary>
    Dim Faktor_A As Single = -1 'Schrittfaktor für Abstand
    Dim Faktor_W As Single = -1 'Schrittfaktor für Winkel
    Dim Faktor_R As Single = -1 'Schrittfaktor für Radius

    'Paramter Planquadrat Längen
    Dim PqWahl_Abstand As Boolean = False 'UG auf Grund des Abstands
    Dim PqWahl_Winkel As Boolean = False 'UG auf Grund des Winkels
    ''' <summary>
    ''' Assigned only by TextBox13_Validating when the value lies in 15..100, so it stays 0 until
    ''' then.
    ''' </summary>
    Dim PqWunschLng As Single 'Wunschlänge der größeren "Kathete" des Right. Triangle
    ''' <summary>
    ''' Results of P06; this class only shows them in TextBox14 and TextBox15.
    ''' </summary>
    Dim Abstand_Neu As Single 'Ergebnis der Berechnung des 1. Punkts der PlanQuadratLaengen
    Dim Winkel_Neu As Single 'Ergebnis der Berechnung des 1. Punkts der PlanQuadratLaengen

    ''' <summary>
    ''' Shared scratch value for the text-to-number conversions. Option Strict Off lets text be
    ''' assigned directly, and text that is no number throws, which every Try block catches. Each
    ''' handler assigns Zahl before reading it, so no value carries over between handlers.
    ''' </summary>
    Dim Zahl As Single

#End Region

#Region " Form & Program Events "

    Private Sub Form2_EditNeu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Combo-Box: Gleis-Stile
        PlanEx_Main.P22_Form2Grundstellen(Me)
        Dim i As Short
        ComboBox1.BeginUpdate()
        ' The loops run from 0 to GleisStileAnz inclusive, so each ...Anz value is the last valid
        ' index and not a count; the same holds for SignaleAnz in the loops below.
        For i = 0 To PlanEx_Main.GleisStileAnz
            ComboBox1.Items.Add(PlanEx_Main.GleisStile(i))
        Next
        ComboBox1.EndUpdate()
        ' Vor_GleisId_X must lie in 0..GleisStileAnz, otherwise setting SelectedIndex throws. The
        ' Text line then shows the same entry.
        ComboBox1.SelectedIndex = PlanEx_Main.Vor_GleisId_X
        ComboBox1.Text = PlanEx_Main.GleisStile(PlanEx_Main.Vor_GleisId_X)
        CheckBox1.Checked = False

        'Combo-Box: Signal-Syptome (grün)
        ComboBox2.BeginUpdate()
        ' ComboBox2 to ComboBox6 all hold the same Signale list and differ only in which SigIndA_
        ' index they preselect.
        For i = 0 To PlanEx_Main.SignaleAnz
            ComboBox2.Items.Add(PlanEx_Main.Signale(i))
        Next
        ComboBox2.EndUpdate()
        ComboBox2.SelectedIndex = PlanEx_Main.SigIndA_E

        'Combo-Box: Signal-Symbole (rot)
        ComboBox3.BeginUpdate()
        For i = 0 To PlanEx_Main.SignaleAnz
            ComboBox3.Items.Add(PlanEx_Main.Signale(i))
        Next
        ComboBox3.EndUpdate()
        ComboBox3.SelectedIndex = PlanEx_Main.SigIndA_A

        'Combo-Box: Kosten-Thema (grün)
        ComboBox4.BeginUpdate()
        For i = 0 To PlanEx_Main.SignaleAnz
            ComboBox4.Items.Add(PlanEx_Main.Signale(i))
        Next
        ComboBox4.EndUpdate()
        ComboBox4.SelectedIndex = PlanEx_Main.SigIndA_KoE

        'Combo-Box: Kosten-Thema (rot)
        ComboBox5.BeginUpdate()
        For i = 0 To PlanEx_Main.SignaleAnz
            ComboBox5.Items.Add(PlanEx_Main.Signale(i))
        Next
        ComboBox5.EndUpdate()
        ComboBox5.SelectedIndex = PlanEx_Main.SigIndA_KoA

        'Combo-Box: Unscharfes Thema (rot)
        ComboBox6.BeginUpdate()
        For i = 0 To PlanEx_Main.SignaleAnz
            ComboBox6.Items.Add(PlanEx_Main.Signale(i))
        Next
        ComboBox6.EndUpdate()
        ComboBox6.SelectedIndex = PlanEx_Main.SigIndA_Unsi

        'Signale übernehmen
        P05_SignaleUebernehmen()

        'Tab3
        Button10.Enabled = False
        ' P05, called just above, writes the preselected indices and their names straight back, so
        ' the SigName_ values match the lists even if the user changes nothing. Button10 stays
        ' disabled until a radio button on tab 3 changes. Angle and distance start from the Vor_
        ' defaults; Gleis_Radius is not set here and keeps its last Shared value.
        Gleis_Winkel = PlanEx_Main.Vor_Winkel
        Gleis_Abstand = PlanEx_Main.Vor_Abstand
        ' CheckBox4 can be used only when GBS_Verfuegbar is True; otherwise it is greyed out,
        ' disabled and unchecked. KzDiAnalogie is then left as it was, apart from the
        ' CheckedChanged handler when the check state changes.
        If PlanEx_Main.GBS_Verfuegbar Then
            KzDiAnalogie = PlanEx_Main.GBS_DiePlaAnalogie
            GroupBox16.ForeColor = Color.Black
            CheckBox4.ForeColor = Color.Black
            CheckBox4.Enabled = True
            If PlanEx_Main.GBS_DiePlaAnalogie Then
                CheckBox4.Checked = True
            Else
                CheckBox4.Checked = False
            End If
        Else
            GroupBox16.ForeColor = Color.LightGray
            CheckBox4.ForeColor = Color.LightGray
            CheckBox4.Enabled = False
            CheckBox4.Checked = False
        End If

        Me.Refresh()

    End Sub

#End Region

#Region " Button Events "

    ''' <summary>
    ''' Übernehmen. The order matters: the KzFehler guard, the P07 recheck of every number box, and
    ''' the P01 cross-check, which can rewrite TextBox6 or TextBox8 and stop. Only after these does
    ''' the method convert the parameters, hand the form to P23_GrundstellungÜbernehmen, write back
    ''' the signal choices, report success and close.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        'Rechnen
        If KzFehler Then
            Beep()
            Exit Sub
        End If

        'Korrektheit der Eingabe überprüfen
        'Fehlerhaft eingegebene Werte korrigieren
        'wird hier und in TextBx_hh_Validating bearbeitet
        'hier komplett alle Textboxen erneut prüfen...
        ' A number box whose Validating handler refused its text (empty, or no number) still holds
        ' it: the handler reports it again and nothing is taken over, before the conversions below.
        If P07_ZahlfeldAbgewiesen({TextBox2, TextBox3, TextBox4, TextBox6, TextBox7, TextBox8, TextBox10, TextBox11, TextBox12}) Then Exit Sub
        ' A corrected value is shown first; the next click takes it over.
        Dim KzKorrigiert As Boolean
        P01_Validierung(KzKorrigiert)
        If KzKorrigiert Then Exit Sub

        'Übernahme der Endwerte...
        P02_TextBoxenGrundstellen()
        ' P02 runs before this, so that closing the form no longer raises the boxes' Validating
        ' handlers. These implicit conversions depend on Option Strict Off; P07 has already made
        ' sure the texts are numbers. Range limits are checked only in the Validating handlers,
        ' not here.
        Gleis_Abstand = TextBox10.Text
        Gleis_Winkel = TextBox11.Text
        Gleis_Radius = TextBox12.Text

        'Grundstellung abändern
        PlanEx_Main.P23_GrundstellungÜbernehmen(Me)

        'Signale zurückschreiben
        P05_SignaleUebernehmen()

        ' Every report in this form follows the same sequence: P98_FehlerBehandlungGrundstellen
        ' first, then kind, code, detail flag and any inserts, then P99_FehlerBehandlung. Kind "H"
        ' with no inserts is used for this confirmation.
        PlanEx_Main.P98_FehlerBehandlungGrundstellen()
        PlanEx_Main.Fehl_Art = "H"c
        PlanEx_Main.Fehl_Code = "H-F02-PB001" 'Aktuelle Dialog-Werte übernommen
        PlanEx_Main.Fehl_Detail = False
        PlanEx_Main.P99_FehlerBehandlung()

        Me.Close()

    End Sub

    ''' <summary>
    ''' Button2 returns the form to its starting state without closing it and without touching the
    ''' shared signal indices, which only Übernehmen writes back through P05.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '"löschen", reset

        PlanEx_Main.P22_Form2Grundstellen(Me)
        ' P02 turns validation off for every box. Each box turns it back on in its own Enter
        ' handler, so after a reset a box validates again only once the user has entered it.
        P02_TextBoxenGrundstellen()

        'trigger
        KzRechnen = False '     True:  Rechnen "ENTER" in Berechnungs-TBx möglich
        KzVorschlagen = False ' True:  Vorschläge "ENTER" möglich
        KzAbstand = False '     True:  Paramter bei Vorgabe Abstand variieren
        KzWinkel = False '      True:  Paramter bei Vorgabe Winkel variieren
        KzRadius = False '      True:  Paramter bei Vorgabe Radius variieren
        KzFehler = False '     Im Berechnungslauf ist ein Fehler aufgetreten

        'Buttons
        Button1.ForeColor = Color.Black
        ' Button5 and Button9 get the grey look that marks them as inactive, matching KzRechnen
        ' and KzVorschlagen being False. Button1 is black because KzFehler was just cleared.
        ' Setting CheckBox1 below fires its CheckedChanged handler when the state changes, which
        ' sets GlAnl_Oberleitung to True at once.
        Button5.ForeColor = Color.Gray
        Button5.BackColor = Color.LightGray
        Button9.ForeColor = Color.Gray
        Button9.BackColor = Color.LightGray

        'Ober/Unterleitung 
        CheckBox1.Checked = True

        'Signale 
        ComboBox2.SelectedIndex = PlanEx_Main.SigIndV_E
        ' The reset uses the SigIndV_ values, not the SigIndA_ values chosen at load.
        ComboBox3.SelectedIndex = PlanEx_Main.SigIndV_A
        ComboBox4.SelectedIndex = PlanEx_Main.SigIndV_KoE
        ComboBox5.SelectedIndex = PlanEx_Main.SigIndV_KoA
        ComboBox6.SelectedIndex = PlanEx_Main.SigIndV_Unsi

        'Vorschlag
        P04_VorschlagsWahlDeaktivieren()
        ' P04 greys out the three choice buttons. The PqWahl_ flags are cleared, but the radio
        ' buttons keep their check state, so tab 3 needs a new radio change before Button10 works
        ' again.
        PqWahl_Abstand = False
        PqWahl_Winkel = False

        'Tab3
        Button10.Enabled = False
        ' Same rule as at load. Changing the check state fires CheckBox4_CheckedChanged, which
        ' updates KzDiAnalogie.
        If PlanEx_Main.GBS_Verfuegbar Then
            If PlanEx_Main.GBS_DiePlaAnalogie Then
                CheckBox4.Checked = True
            Else
                CheckBox4.Checked = False
            End If
        Else
            CheckBox4.Checked = False
        End If

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Cancel writes nothing to PlanEx_Main itself. Values already written elsewhere stay:
    ''' GlAnl_Oberleitung by CheckBox1, KzDiAnalogie by CheckBox4, the Gleis_ values by the
    ''' Validating handlers, and the signal indices written at load.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'Abbruch
        P02_TextBoxenGrundstellen()
        Me.Close()
    End Sub

    ''' <summary>
    ''' FindString does a case-insensitive prefix match on the text without trailing spaces and
    ''' returns the first matching index. With no match it returns -1, which clears the selection;
    ''' for example "abc   " selects the first style starting with "abc".
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        'Suche
        Dim Index As Short = ComboBox1.FindString(RTrim(TextBox9.Text))
        ComboBox1.SelectedIndex = Index
    End Sub

    ''' <summary>
    ''' Rechnen acts only while KzRechnen is True, which the Enter and Validating handlers of the
    ''' three parameter boxes set. On success it fills the plan-head boxes; on failure it reports
    ''' the failing calculation step and makes the choice buttons available.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        'Rechnen
        If Not KzRechnen Then
            Beep()
            Exit Sub
        End If

        ' Lng_Plq and Lng_Pav are Decimal, and Int cuts off the fractional part, so the plan-head
        ' length and width are whole numbers shown with three decimals.
        Dim Lng_Plq As Decimal
        Dim Lng_Pav As Decimal

        Dim IndexFehlerEbene As Byte
        Dim TextAblaufTiefe As String
        Dim Fehl_Wert As Single

        ' A parameter box whose Validating handler refused its text is reported again, as in
        ' Übernehmen, and nothing is calculated.
        If P07_ZahlfeldAbgewiesen({TextBox10, TextBox11, TextBox12}) Then Exit Sub

        'Button Aussehen
        Button5.BackColor = Color.LightGray
        Button5.ForeColor = Color.Gray

        'Berechnung durchführen
        Gleis_Abstand = TextBox10.Text
        ' The parameter texts go into the Shared fields before the call. P07 has checked that they
        ' are numbers, but values outside the Validating ranges can still get through if the box
        ' was never left.
        Gleis_Winkel = TextBox11.Text
        Gleis_Radius = TextBox12.Text

        ' The fourth argument is always 0 in this form. IndexFehlerEbene and Fehl_Wert are read
        ' only when KzSymbolFehler reports a failure after the call.
        PlanEx_Main.P95_GleisParameterBerechnen(Gleis_Winkel, Gleis_Abstand, Gleis_Radius, 0, IndexFehlerEbene, Fehl_Wert)

        If Not PlanEx_Main.KzSymbolFehler Then
            'alles ok
            KzFehler = False
            Button1.ForeColor = Color.Black
        Else
            'Fehler aufgetreten
            KzFehler = True
            Button1.ForeColor = Color.Gray
            ' Steps 1 to 4 map to a readable name for the message. Any other value, including 0,
            ' the starting value of the local, gives "Unbekannt". The same mapping appears in
            ' Button9.
            Select Case IndexFehlerEbene
                Case 1
                    TextAblaufTiefe = "Länge Weichen"
                Case 2
                    TextAblaufTiefe = "Länge Diagonalen"
                Case 3
                    TextAblaufTiefe = "Länge Geraden"
                Case 4
                    TextAblaufTiefe = "Länge Bogen"
                Case Else
                    TextAblaufTiefe = "Unbekannt"
            End Select

            ' Kind "E" with Fehl_Detail True; insert 0 names the step and insert 1 is Fehl_Wert
            ' with four decimals, for example 12.5 gives "12.5000" (the separator follows the
            ' current culture).
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-PB500" 'Fehler bei Funktionsrechnungen
            PlanEx_Main.Fehl_Detail = True
            PlanEx_Main.Fehl_Inserts(0) = TextAblaufTiefe
            PlanEx_Main.Fehl_Inserts(1) = Fehl_Wert.ToString("###0.0000")
            PlanEx_Main.P99_FehlerBehandlung()

            'Vorschlag ermöglichen
            KzVorschlagen = True

            'Vorschlagsbutton
            Button6.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_AktAb.bmp")
            ' All three choices become "AU" with factor +1 and the same image; Button9 only turns
            ' green once one of them is clicked. Because the method returns before KzRechnen is
            ' cleared, Rechnen can be tried again without re-entering a box.
            KzWahl_A = "AU"
            Faktor_A = 1
            Button7.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_AktAb.bmp")
            KzWahl_W = "AU"
            Faktor_W = 1
            Button8.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_AktAb.bmp")
            KzWahl_R = "AU"
            Faktor_R = 1

            Exit Sub
        End If

        'Plankopf ausgeben

        Lng_Plq = Int(PlanEx_Main.GlAnl_LaengeObj * (PlanEx_Main.Vor_MaxLaenge / 100))
        ' Example: GlAnl_LaengeObj 2500 and Vor_MaxLaenge 40 give Lng_Plq = Int(2500 * 0.4) =
        ' 1000, so TextBox2 shows 1000.000, TextBox5 shows 25.0000 and TextBox6 shows 1000 / 5 * 4
        ' = 800.000. Gleis_Abstand 4.5 with Vor_MaxBreite 30 gives Lng_Pav = Int(135) = 135 and
        ' TextBox8 = 108.000.
        Lng_Pav = Int(Gleis_Abstand * PlanEx_Main.Vor_MaxBreite)
        TextBox2.Text = Lng_Plq.ToString("###0.000")
        TextBox5.Text = (PlanEx_Main.GlAnl_LaengeObj / 100).ToString("##0.0000")
        TextBox6.Text = ((Lng_Plq / 5) * 4).ToString("###0.000")
        TextBox7.Text = (Lng_Pav).ToString("##0.000")
        TextBox8.Text = ((Lng_Pav / 5) * 4).ToString("##0.000")

        ' After success, Rechnen is disarmed until a parameter box is entered or validated again.
        KzRechnen = False
        Button5.ForeColor = Color.Gray
        Button5.BackColor = Color.LightGray


    End Sub

    ''' <summary>
    ''' Choice of the distance for the search. The first click on a selectable ("A…") button selects
    ''' it and keeps its direction. Every later click toggles the direction between "SU" (factor +1)
    ''' and "SD" (factor -1). Example after a failed Rechnen: "AU" → click → "SU", factor stays +1 →
    ''' click → "SD", factor -1 → click → "SU", factor +1.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        'Vorschlagswahl "A"
        If KzWahl_A = "IN" Then
            Beep()
            Exit Sub
        End If

        KzAbstand = True
        KzWinkel = False
        KzRadius = False

        'Alle anderen Button deaktivieren!
        Button9.BackColor = Color.LimeGreen
        ' Button9 only turns green here; whether Vorschlagen actually runs still depends on
        ' KzVorschlagen.
        Button9.ForeColor = Color.Black

        ' Only the first character is overwritten with Mid, so each button keeps its direction
        ' character while selection moves between them; the two other buttons fall back to "A" and
        ' their plain image.
        If Mid(KzWahl_A, 1, 1) = "A" Then
            'Auswahl auf An ändern das Symbol
            Button6.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_SelAb.bmp")
            Button7.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_AktAb.bmp")
            Button8.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_AktAb.bmp")
            Mid(KzWahl_A, 1, 1) = "S"
            Mid(KzWahl_W, 1, 1) = "A"
            Mid(KzWahl_R, 1, 1) = "A"
        Else
            If KzWahl_A = "SD" Then
                Button6.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_SelAb.bmp")
                KzWahl_A = "SU"
                Faktor_A = 1
            Else
                Button6.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_SelAuf.bmp")
                KzWahl_A = "SD"
                Faktor_A = -1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same state machine as Button6, applied to the angle with KzWahl_W and Faktor_W.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        'Vorschlagswahl "W"
        If KzWahl_W = "IN" Then
            Beep()
            Exit Sub
        End If

        KzAbstand = False
        KzWinkel = True
        KzRadius = False

        'Alle anderen Button deaktivieren!
        Button9.BackColor = Color.LimeGreen
        Button9.ForeColor = Color.Black

        ' Mirror of the Button6 branch: this button gets "S" and the selected image, the distance
        ' and radius buttons fall back to "A".
        If Mid(KzWahl_W, 1, 1) = "A" Then
            'Auswahl auf An ändern das Symbol
            Button6.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_AktAb.bmp")
            Button7.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_SelAb.bmp")
            Button8.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_AktAb.bmp")
            Mid(KzWahl_A, 1, 1) = "A"
            Mid(KzWahl_W, 1, 1) = "S"
            Mid(KzWahl_R, 1, 1) = "A"
        Else
            If KzWahl_W = "SD" Then
                Button7.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_SelAb.bmp")
                KzWahl_W = "SU"
                Faktor_W = 1
            Else
                Button7.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_SelAuf.bmp")
                KzWahl_W = "SD"
                Faktor_W = -1
            End If
        End If


    End Sub

    ''' <summary>
    ''' Same state machine as Button6, applied to the radius with KzWahl_R and Faktor_R.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        'Vorschlagswahl "R"
        If KzWahl_R = "IN" Then
            Beep()
            Exit Sub
        End If

        KzAbstand = False
        KzWinkel = False
        KzRadius = True

        'Alle anderen Button deaktivieren!
        Button9.BackColor = Color.LimeGreen
        Button9.ForeColor = Color.Black

        If Mid(KzWahl_R, 1, 1) = "A" Then
            'Auswahl auf An ändern das Symbol
            Button6.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_AktAb.bmp")
            Button7.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_AktAb.bmp")
            Button8.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_SelAb.bmp")
            Mid(KzWahl_A, 1, 1) = "A"
            Mid(KzWahl_W, 1, 1) = "A"
            Mid(KzWahl_R, 1, 1) = "S"
        Else
            If KzWahl_R = "SD" Then
                Button8.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_SelAb.bmp")
                KzWahl_R = "SU"
                Faktor_R = 1
            Else
                Button8.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_SelAuf.bmp")
                KzWahl_R = "SD"
                Faktor_R = -1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Vorschlagen acts only after a failed Rechnen (KzVorschlagen True). It lets P03 search the
    ''' chosen parameter and, on success, writes the values found into the parameter boxes and
    ''' refreshes the plan head. KzVorschlagen is not cleared here, so the search can be repeated in
    ''' the other direction.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        'Vorschlagen

        'vorschlagen
        If Not KzVorschlagen Then
            Beep()
            Exit Sub
        End If

        Dim IndexFehlerEbene As Byte
        Dim TextAblaufTiefe As String
        Dim DummyFehler As Single
        Dim KzParmMoeglich As Boolean = False

        Dim Lng_Plq As Decimal
        Dim Lng_Pav As Decimal

        'Parameter im Plan ausgeben
        P03_ParameterGrenzenFinden(KzParmMoeglich, IndexFehlerEbene, DummyFehler)
        ' On success P03 has left the values that calculated without error in the Shared Gleis_
        ' fields. They are shown with four decimals for distance and angle and as a whole number
        ' for the radius, and clearing KzFehler lets Übernehmen act again.
        If KzParmMoeglich Then
            TextBox10.Text = Gleis_Abstand.ToString("##0.0000")
            TextBox11.Text = Gleis_Winkel.ToString("#0.0000")
            TextBox12.Text = Gleis_Radius.ToString("###0")
            KzFehler = False
            Button1.ForeColor = Color.Black
        Else
            Select Case IndexFehlerEbene
                Case 1
                    TextAblaufTiefe = "Länge Weichen"
                Case 2
                    TextAblaufTiefe = "Länge Diagonalen"
                Case 3
                    TextAblaufTiefe = "Länge Geraden"
                Case 4
                    TextAblaufTiefe = "Länge Bogen"
                Case Else
                    TextAblaufTiefe = "Unbekannt"
            End Select

            ' Kind "E" without detail; insert 1 holds the error value of the last failed try.
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-PB900" 'Projektierungsvorschlag ohne Erfolg
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.Fehl_Inserts(0) = TextAblaufTiefe
            PlanEx_Main.Fehl_Inserts(1) = DummyFehler.ToString("###0.0000")
            PlanEx_Main.P99_FehlerBehandlung()
            ' After a failed search the Gleis_ fields keep the last value P03 tried, while the
            ' boxes still show the old text. KzFehler blocks Übernehmen, and Rechnen is greyed
            ' until a parameter box is entered.
            KzFehler = True
            Button1.ForeColor = Color.Gray
            Button5.ForeColor = Color.Gray
            Button5.BackColor = Color.LightGray
            Exit Sub
        End If

        'Plankopf ausgeben
        Lng_Plq = Int(PlanEx_Main.GlAnl_LaengeObj * (PlanEx_Main.Vor_MaxLaenge / 100))
        ' Same plan-head formulas as in Rechnen, now with the distance found by the search.
        Lng_Pav = Int(Gleis_Abstand * PlanEx_Main.Vor_MaxBreite)
        TextBox2.Text = Lng_Plq.ToString("###0.000")
        TextBox5.Text = (PlanEx_Main.GlAnl_LaengeObj / 100).ToString("##0.0000")
        TextBox6.Text = ((Lng_Plq / 5) * 4).ToString("###0.000")
        TextBox7.Text = (Lng_Pav).ToString("##0.000")
        TextBox8.Text = ((Lng_Pav / 5) * 4).ToString("##0.000")


    End Sub

#End Region

#Region " Tab 3 Events "

    ''' <summary>
    ''' Button10 is enabled only by a radio-button change, and P06 disables it again after each run.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        P06_ParameterBerechnungPlanQuadratLaengenWahl()
    End Sub

    ''' <summary>
    ''' Switching from one radio button to the other fires both handlers, so each flag follows its
    ''' button's check state. Every change, unchecking included, enables Button10.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            PqWahl_Abstand = True
        Else
            PqWahl_Abstand = False
        End If
        Button10.Enabled = True
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            PqWahl_Winkel = True
        Else
            PqWahl_Winkel = False
        End If
        Button10.Enabled = True
    End Sub

#End Region

#Region " Text Boxen "

    ''' <summary>
    ''' Every Enter handler in this form sets CausesValidation back to True on its box, which undoes
    ''' P02, so the box raises Validating when focus leaves it.
    ''' </summary>
    Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Enter
        'Focusentscheidung
        CType(sender, TextBox).CausesValidation = True
    End Sub

    ''' <summary>
    ''' The identification only has to be non-empty; an empty box gives an "H" hint. No Validating
    ''' handler in this form sets e.Cancel to True, so focus always moves on.
    ''' </summary>
    Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating
        'Gleis-Identifizierung
        If TextBox1.Text = "" Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "H"c
            PlanEx_Main.Fehl_Code = "H-F02-TB100" 'Identifizierung eingeben
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
        End If
    End Sub

    Private Sub TextBox2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Enter
        'Focusentscheidung
        CType(sender, TextBox).CausesValidation = True
    End Sub

    ''' <summary>
    ''' Plan-head length: the value must not exceed 1.01 times GlAnl_LaengeObj. TextBox6 always
    ''' follows as four fifths of the length.
    ''' </summary>
    Private Sub TextBox2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox2.Validating

        'Plankopf Länge
        If TextBox2.Text = "" Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB200" 'Identifizierung eingeben
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End If

        Try
            Zahl = TextBox2.Text
            ' TextBox6 is updated before the range check, so a too-large value is first mirrored
            ' and then both boxes are overwritten below.
            TextBox6.Text = ((Zahl / 5) * 4).ToString("###0.000")

            If Zahl > (PlanEx_Main.GlAnl_LaengeObj * 1.01) Then
                'Zahl ist grösser
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "E"c
                PlanEx_Main.Fehl_Code = "E-F02-TB201" 'Zahl zu groß, nur max. Größenordnung 1.01 * Gleislänge zulässig
                PlanEx_Main.Fehl_Detail = False
                PlanEx_Main.P99_FehlerBehandlung()
                ' Example: GlAnl_LaengeObj 2500 gives a limit of 2525; entering 2600 is reported
                ' and resets TextBox2 to 2525.000 and TextBox6 to 2525 / 5 * 4 = 2020.000.
                TextBox2.Text = Int(PlanEx_Main.GlAnl_LaengeObj * 1.01).ToString("###0.000")
                TextBox6.Text = (Int(PlanEx_Main.GlAnl_LaengeObj * 1.01) / 5 * 4).ToString("###0.000")
                Exit Sub
            End If
        Catch
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB202" 'Ungültige Eingabe für Zahlwert
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End Try

        ' The accepted value is shown again with three decimals, which turns "1000" into
        ' "1000.000" in the current culture's format.
        TextBox2.Text = Zahl.ToString("###0.000")
        TextBox6.Text = ((Zahl / 5) * 4).ToString("###0.000")
        e.Cancel = False
    End Sub

    Private Sub TextBox3_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Enter
        'Focusentscheidung
        CType(sender, TextBox).CausesValidation = True
    End Sub

    ''' <summary>
    ''' Coordinate in -100..100. A value outside that range is reported and replaced by "0,00",
    ''' written with a comma as decimal mark; text that is no number is only reported and left as it
    ''' is.
    ''' </summary>
    Private Sub TextBox3_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox3.Validating
        'X/Y Koordinate Gleis
        If TextBox3.Text = "" Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB300" 'X/Y Koordinate eingeben
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End If

        Try
            Zahl = TextBox3.Text
            If Zahl < -100 Or Zahl > 100 Then
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "E"c
                PlanEx_Main.Fehl_Code = "E-F02-TB301" 'Punktkoordinaten im möglichen Bereich eingeben, zwischen -100 und +100
                PlanEx_Main.Fehl_Detail = False
                PlanEx_Main.P99_FehlerBehandlung()
                TextBox3.Text = "0,00"
                Exit Sub
            End If
        Catch
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB302" 'Ungültige Eingabe für Zahlwert
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End Try

        TextBox3.Text = Zahl.ToString("###0.00")
        e.Cancel = False

    End Sub

    Private Sub TextBox4_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Enter
        'Focusentscheidung
        CType(sender, TextBox).CausesValidation = True
    End Sub

    ''' <summary>
    ''' Width in 100..1000. A value outside is reported and replaced by Vor_LgBahnst with three
    ''' decimals.
    ''' </summary>
    Private Sub TextBox4_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox4.Validating
        'DIN Breite Gleis
        If TextBox4.Text = "" Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB400" 'Gleisbreite  eingeben
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End If

        Try
            Zahl = TextBox4.Text
            If Zahl < 100 Or Zahl > 1000 Then
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "E"c
                PlanEx_Main.Fehl_Code = "E-F02-TB401" 'Größe der Breite im sinnvollen Bertzich eingeben, zwischen 100mm und 1000 mm
                PlanEx_Main.Fehl_Detail = False
                PlanEx_Main.P99_FehlerBehandlung()
                TextBox4.Text = Format(PlanEx_Main.Vor_LgBahnst, "###0.000")
                Exit Sub
            End If
        Catch
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB402" 'Größe der Breite im sinnvollen Bertzich eingeben, zwischen 100mm und 1000 mm
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End Try

        TextBox4.Text = Format(Zahl, "###0.000")
        e.Cancel = False

    End Sub

    Private Sub TextBox6_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Enter
        'Focusentscheidung
        CType(sender, TextBox).CausesValidation = True
    End Sub

    ''' <summary>
    ''' Plan-head minimum: at most four fifths of 1.01 * GlAnl_LaengeObj, for example 2020 when that
    ''' length is 2500. A larger value is reset to Int of that bound.
    ''' </summary>
    Private Sub TextBox6_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox6.Validating
        'Plankopf Länge
        If TextBox6.Text = "" Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB600" 'Plankopflänge eingeben eingeben
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End If

        Try
            Zahl = TextBox6.Text
            If Zahl > (PlanEx_Main.GlAnl_LaengeObj * 1.01 / 5 * 4) Then
                'Zahl ist grösser
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "E"c
                PlanEx_Main.Fehl_Code = "E-F02-TB601" 'Plankopflänge, zu groß, nur max. Größenordnung 1.01 * Gleislänge zulässig
                PlanEx_Main.Fehl_Detail = False
                PlanEx_Main.P99_FehlerBehandlung()
                TextBox6.Text = Int(PlanEx_Main.GlAnl_LaengeObj * 1.01 / 5 * 4).ToString("###0.000")
                Exit Sub
            End If
        Catch
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB602" 'Plankopflänge Ungültige Eingabe für Zahlwert
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End Try

        TextBox6.Text = Zahl.ToString("###0.000")
        e.Cancel = False
    End Sub

    Private Sub TextBox7_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Enter
        'Focusentscheidung
        CType(sender, TextBox).CausesValidation = True
    End Sub

    ''' <summary>
    ''' The accepted width depends on the current Gleis_Abstand. With 4.5 the range is 4.5 to 454.5;
    ''' a value outside it on either side resets TextBox7 to 454.50 and TextBox8 to 454.5 / 5 * 4 =
    ''' 363.60. The message gets both bounds as inserts.
    ''' </summary>
    Private Sub TextBox7_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox7.Validating

        'Plankopf Breite
        If TextBox7.Text = "" Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB700" 'Plankopbreite eingeben
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End If

        Try
            Zahl = TextBox7.Text
            TextBox8.Text = (Zahl / 5 * 4).ToString("######0.00")

            If Zahl > (Gleis_Abstand * 101) Or Zahl < Gleis_Abstand Then
                'Zahl ist grösser
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "E"c
                PlanEx_Main.Fehl_Code = "E-F02-TB701" 'Plankopbreite der sinnvollen Grössenordnung eingeben
                PlanEx_Main.Fehl_Detail = False
                PlanEx_Main.Fehl_Inserts(0) = Gleis_Abstand.ToString("##0.00")
                PlanEx_Main.Fehl_Inserts(1) = (Gleis_Abstand * 101).ToString("#####0.00")
                PlanEx_Main.P99_FehlerBehandlung()
                TextBox7.Text = (Gleis_Abstand * 101).ToString("#####0.00")
                TextBox8.Text = ((Gleis_Abstand * 101) / 5 * 4).ToString("#####0.00")
                Exit Sub
            End If
        Catch
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB702" 'Plankopfbreite, Ungültige Eingabe für Zahlwert
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End Try

        TextBox7.Text = Zahl.ToString("#####0.00")
        TextBox8.Text = (Zahl / 5 * 4).ToString("#####0.00")
        e.Cancel = False

    End Sub

    Private Sub TextBox8_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Enter
        'Focusentscheidung
        CType(sender, TextBox).CausesValidation = True
    End Sub

    ''' <summary>
    ''' The minimum width may not exceed four fifths of GlAnl_BreiteMax; a larger value is replaced
    ''' by exactly that bound.
    ''' </summary>
    Private Sub TextBox8_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox8.Validating
        'Plankopf MiniBreite
        If TextBox8.Text = "" Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB800" 'Plankopfminibreite eingeben
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End If

        Try
            Zahl = TextBox8.Text
            If Zahl > (PlanEx_Main.GlAnl_BreiteMax / 5 * 4) Then
                'Zahl ist grösser
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "E"c
                PlanEx_Main.Fehl_Code = "E-F02-TB801" 'Plankopfbreite, Wert zu groß, bitte kleinen Wert im sinnvollen Bereich eingeben
                PlanEx_Main.Fehl_Detail = False
                PlanEx_Main.P99_FehlerBehandlung()
                TextBox8.Text = (PlanEx_Main.GlAnl_BreiteMax / 5 * 4).ToString("##0.000")
                Exit Sub
            End If
        Catch
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB802" 'Plankopfbreite, Ungültige Eingabe für Zahlwert
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End Try

        TextBox8.Text = Zahl.ToString("##0.000")
        e.Cancel = False
    End Sub

    ''' <summary>
    ''' Entering any of the three parameter boxes arms Rechnen, disarms Vorschlagen and resets the
    ''' choice buttons through P04, so the suggestion state of a failed Rechnen is gone as soon as a
    ''' parameter is edited.
    ''' </summary>
    Private Sub TextBox10_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Enter
        'Focusentscheidung
        CType(sender, TextBox).CausesValidation = True
        'jetzt wird gerechnet
        KzRechnen = True
        KzVorschlagen = False
        Button5.BackColor = Color.LimeGreen
        Button5.ForeColor = Color.Black
        Button9.ForeColor = Color.Gray
        Button9.BackColor = Color.LightGray
        'Start Vorschlagslauf deaktivieren
        P04_VorschlagsWahlDeaktivieren()
    End Sub

    ''' <summary>
    ''' Distance in 3..15. On success the Shared Gleis_Abstand, TextBox10 and the tab-3 copy in
    ''' TextBox14 are updated and Rechnen is armed. On rejection Gleis_Abstand keeps its old value
    ''' while the box shows the default "4,50", which is read only by the next Rechnen or
    ''' Übernehmen.
    ''' </summary>
    Private Sub TextBox10_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox10.Validating

        'Parameter: Abstand
        If TextBox10.Text = "" Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB100" 'Abstand eingeben
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End If

        Dim j As Byte

        ' Every "." is replaced with "," before converting, so a point typed as decimal mark
        ' becomes a comma, for example "4.5" → "4,5". The conversion then follows the current
        ' culture.
        For j = 1 To Len(RTrim(TextBox10.Text))
            If Mid(TextBox10.Text, j, 1) = "." Then Mid(TextBox10.Text, j, 1) = ","
        Next j

        Try
            Zahl = TextBox10.Text
            If Zahl < 3 Or Zahl > 15 Then
                'Zahl unzulässig
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "E"c
                PlanEx_Main.Fehl_Code = "E-F02-TB101" 'Gleisabstand größer 3 oder kleiner 15 eingeben"
                PlanEx_Main.Fehl_Detail = False
                PlanEx_Main.P99_FehlerBehandlung()
                TextBox10.Text = "4,50"
                Exit Sub
            End If
            'Zahl in Ordnung
        Catch
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB102" 'Ungültige Eingabe für Zahlwert
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End Try

        Gleis_Abstand = Zahl
        TextBox10.Text = Zahl.ToString("##0.0000")
        ' TextBox14 mirrors the distance so that tab 3 shows the value P06 works with.
        TextBox14.Text = Zahl.ToString("##0.0000")

        Gleis_Abstand = Zahl
        e.Cancel = False
        'jetzt wird gerechnet
        KzRechnen = True
        Button5.BackColor = Color.LimeGreen
        Button5.ForeColor = Color.Black

    End Sub

    Private Sub TextBox11_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.Enter
        'Focusentscheidung
        CType(sender, TextBox).CausesValidation = True
        'jetzt wird gerechnet
        KzRechnen = True
        KzVorschlagen = False
        KzWinkel = True
        Button5.BackColor = Color.LimeGreen
        Button5.ForeColor = Color.Black
        Button9.ForeColor = Color.Gray
        Button9.BackColor = Color.LightGray
        'Start Vorschlagslauf deaktivieren
        P04_VorschlagsWahlDeaktivieren()

    End Sub

    ''' <summary>
    ''' Angle, accepted from 3 to 19.201. A value outside is reported and replaced by "6,4"; an
    ''' accepted value is stored in Gleis_Winkel, shown with four decimals in TextBox11 and copied
    ''' into TextBox15 for tab 3.
    ''' </summary>
    Private Sub TextBox11_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox11.Validating

        'Parameter: Winkel
        If TextBox11.Text = "" Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB110" 'Winkel eingeben
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End If

        Dim j As Byte

        For j = 1 To Len(RTrim(TextBox11.Text))
            If Mid(TextBox11.Text, j, 1) = "." Then Mid(TextBox11.Text, j, 1) = ","
        Next j

        Try
            ' Unlike the other boxes, the text is trimmed before converting.
            Zahl = Trim(TextBox11.Text)
            If Zahl < 3 Or Zahl > 19.201 Then '#/Ver5 19.201
                'Zahl unzulässig
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "E"c
                PlanEx_Main.Fehl_Code = "E-F02-TB111" 'Winkel größer 3 oder kleiner 45 eingeben"
                PlanEx_Main.Fehl_Detail = False
                PlanEx_Main.P99_FehlerBehandlung()
                TextBox11.Text = "6,4"
                Exit Sub
            End If
            'Zahl in Ordnung
        Catch
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB112" 'Ungültige Eingabe für Zahlwert
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End Try

        Gleis_Winkel = Zahl
        TextBox11.Text = Zahl.ToString("#0.0000")
        TextBox15.Text = Zahl.ToString("#0.0000")
        Gleis_Winkel = Zahl

        e.Cancel = False
        'jetzt wird gerechnet
        KzRechnen = True
        KzWinkel = True
        Button5.BackColor = Color.LimeGreen
        Button5.ForeColor = Color.Black

    End Sub

    Private Sub TextBox12_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.Enter
        'Focusentscheidung
        CType(sender, TextBox).CausesValidation = True
        'jetzt wird gerechnet
        KzRechnen = True
        KzVorschlagen = False
        KzRadius = True
        Button5.BackColor = Color.LimeGreen
        Button5.ForeColor = Color.Black
        Button9.ForeColor = Color.Gray
        Button9.BackColor = Color.LightGray
        'Start Vorschlagslauf deaktivieren
        P04_VorschlagsWahlDeaktivieren()
    End Sub

    ''' <summary>
    ''' Radius in 50..1000; a value outside is replaced by "190,00". The "#000" format rounds only
    ''' the display: 190.6 is shown as "191" while Gleis_Radius keeps 190.6, and 75 is shown as
    ''' "075".
    ''' </summary>
    Private Sub TextBox12_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox12.Validating

        'Parameter: Radius
        If TextBox12.Text = "" Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB120" 'Bogenradius eingeben
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End If

        Dim j As Byte

        For j = 1 To Len(RTrim(TextBox12.Text))
            If Mid(TextBox12.Text, j, 1) = "." Then Mid(TextBox12.Text, j, 1) = ","
        Next j

        Try
            Zahl = TextBox12.Text
            If Zahl < 50 Or Zahl > 1000 Then
                'Zahl unzulässig
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "E"c
                PlanEx_Main.Fehl_Code = "E-F02-TB121" 'Radius größer 50 mm oder kleiner 800 mm eingeben"
                PlanEx_Main.Fehl_Detail = False
                PlanEx_Main.P99_FehlerBehandlung()
                TextBox12.Text = "190,00"
                Exit Sub
            End If
            'Zahl in Ordnung
        Catch
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB122" 'Ungültige Eingabe für Zahlwert
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End Try

        Gleis_Radius = Zahl
        TextBox12.Text = Zahl.ToString("#000")

        e.Cancel = False
        'jetzt wird gerechnet
        KzRechnen = True
        KzRadius = True
        Button5.BackColor = Color.LimeGreen
        Button5.ForeColor = Color.Black

    End Sub

    Private Sub TextBox13_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.Enter
        'Focusentscheidung
        CType(sender, TextBox).CausesValidation = True
    End Sub

    ''' <summary>
    ''' Wished length in 15..100. Only an accepted value reaches PqWunschLng; out of range, the box
    ''' is reset to GlAnl_LaengeObj / 100 (25.0000 for 2500) without updating PqWunschLng.
    ''' </summary>
    Private Sub TextBox13_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox13.Validating
        'gewünschte Länge Planquadrat
        If TextBox13.Text = "" Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB130" 'gewünschte Länge eingeben
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End If

        Try
            Zahl = TextBox13.Text
            If Zahl < 15 Or Zahl > 100 Then
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "E"c
                PlanEx_Main.Fehl_Code = "E-F02-TB131" 'Wert für große Kathete eingeben im sinnvollen Bereich 15 bis 100, 
                PlanEx_Main.Fehl_Detail = False
                PlanEx_Main.P99_FehlerBehandlung()
                TextBox13.Text = (PlanEx_Main.GlAnl_LaengeObj / 100).ToString("00.0000")
                Exit Sub
            End If
        Catch
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-TB132" 'Wert für große Kathete, Ungültige Eingabe für Zahlwert
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Exit Sub
        End Try

        TextBox13.Text = Format(Zahl, "##0.0000")
        PqWunschLng = Zahl
        e.Cancel = False
    End Sub

#End Region

#Region " Check Boxen "

    ''' <summary>
    ''' Writes GlAnl_Oberleitung at once on every change, not only on Übernehmen.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        'Ober/Unterleitung
        If CheckBox1.Checked Then
            PlanEx_Main.GlAnl_Oberleitung = True
        Else
            PlanEx_Main.GlAnl_Oberleitung = False
        End If
    End Sub

    ''' <summary>
    ''' With CheckBox2 unchecked, TextBox6 is disabled and read-only, so it cannot take focus and
    ''' its Validating handler does not run. P01 still reads it on Übernehmen.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        'untersetzungsfaktor freischalten/verbieten
        If Not CheckBox2.Checked Then
            TextBox6.Cursor = Cursors.No
            TextBox6.ReadOnly = True
            TextBox6.Enabled = False
        Else
            TextBox6.Cursor = Cursors.Hand
            TextBox6.ReadOnly = False
            TextBox6.Enabled = True
        End If
        TextBox6.Refresh()
    End Sub

    ''' <summary>
    ''' Same locking for TextBox8, driven by CheckBox3.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        'untersetzungsfaktor freischalten/verbieten
        If Not CheckBox3.Checked Then
            TextBox8.Cursor = Cursors.No
            TextBox8.ReadOnly = True
            TextBox8.Enabled = False
        Else
            TextBox8.Cursor = Cursors.Hand
            TextBox8.ReadOnly = False
            TextBox8.Enabled = True
        End If
        TextBox8.Refresh()

    End Sub

    ''' <summary>
    ''' Updates the Shared KzDiAnalogie at once on every change.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        'Projektierung "Die Projektierung" analog zum Planquadrat aufbauen
        If CheckBox4.Checked Then
            KzDiAnalogie = True
        Else
            KzDiAnalogie = False
        End If
    End Sub

#End Region

#Region " Prozeduren Allgemein "

    ''' <summary>
    ''' Cross-check run by Übernehmen: each minimum may be at most four fifths of its main value.
    ''' The ByRef flag is only ever set to True, so the caller must pass False. Example: length 1000
    ''' with minimum 850 exceeds 800, so TextBox6 becomes 800.000 and the flag returns True.
    ''' </summary>
    Private Sub P01_Validierung(ByRef KzFehler As Boolean)
        'Korrektheit der Eingabe überprüfen
        'Fehlerhaft eingegebene Werte korrigieren

        Dim Plq_Lang As Decimal = TextBox2.Text
        Dim Plq_MinB As Decimal = TextBox6.Text
        Dim Plq_Lgs As Short

        If Plq_MinB > (Plq_Lang / 5 * 4) Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-P0100" 'Plankopfminilänge wurde korrigiert
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Plq_Lgs = Int(Plq_Lang / 5 * 4)
            TextBox6.Text = Plq_Lgs.ToString("###0.000")
            KzFehler = True
            Exit Sub
        End If

        ' The width pair is checked only when the length pair passed, so at most one correction is
        ' made per click.
        Plq_Lang = TextBox7.Text
        Plq_MinB = TextBox8.Text
        If Plq_MinB > (Plq_Lang / 5 * 4) Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"c
            PlanEx_Main.Fehl_Code = "E-F02-P0101" 'Plankopfminibreite wurde korrigiert
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            Plq_Lgs = Int(Plq_Lang / 5 * 4)
            TextBox8.Text = Plq_Lgs.ToString("###0.000")
            KzFehler = True
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Turns validation off for the editable number and text boxes, so closing or resetting the
    ''' form raises none of their Validating handlers. TextBox5, TextBox9, TextBox14 and TextBox15
    ''' are not touched.
    ''' </summary>
    Private Sub P02_TextBoxenGrundstellen()
        TextBox1.CausesValidation = False
        TextBox2.CausesValidation = False
        TextBox3.CausesValidation = False
        TextBox4.CausesValidation = False
        TextBox6.CausesValidation = False
        TextBox7.CausesValidation = False
        TextBox8.CausesValidation = False

        TextBox10.CausesValidation = False
        TextBox11.CausesValidation = False
        TextBox12.CausesValidation = False

        TextBox13.CausesValidation = False

    End Sub
    ''' <summary>
    ''' Search behind Vorschlagen. For each flagged parameter it starts at one end of a fixed range
    ''' and calls P95 with the other two parameters unchanged, stepping until KzSymbolFehler reports
    ''' no error. It then returns with KzParmMoeglich True and the working value left in the Shared
    ''' field. If every flagged range fails, it returns False.
    ''' </summary>
    Private Sub P03_ParameterGrenzenFinden(ByRef KzParmMoeglich As Boolean, ByRef FehlerGrund As Byte, ByRef FehlerWert As Single)

        Dim Ind As Short
        Dim KzVariante As Boolean

        KzParmMoeglich = True

        'Variation Abstand
        If KzAbstand Then
            'Variieren des Abstand um 1 mm in beide Richtungen
            'bis Gleis berechenbar, parameter unverändert “asymetrischer Schritt”
            'falls nicht berechenbar, Rückgabe Kz_Parm_Moeglich auf false
            KzVariante = (Faktor_A = 1)
            ' Distance: factor +1 tries 3.0, 3.1 … 14.9; factor -1 tries 15.0 down to 3.1. That is
            ' 120 tries in steps of 0.1, and after a failed run Gleis_Abstand stands at the next,
            ' untried value.
            If KzVariante Then
                Gleis_Abstand = 3
            Else
                Gleis_Abstand = 15
            End If
            
            For Ind = 1 To 120
                PlanEx_Main.P95_GleisParameterBerechnen(Gleis_Winkel, Gleis_Abstand, Gleis_Radius, 0, FehlerGrund, FehlerWert)
                If Not PlanEx_Main.KzSymbolFehler Then Exit Sub 'Wenn "kein Fehler" wird KzFunktionsParmMoeglich auf true gesetzt
                Gleis_Abstand = CSng(Gleis_Abstand + (0.1 * Faktor_A))
            Next Ind
        End If

        'Variation Winkel
        If KzWinkel Then
            'Variieren des Winkel um 0.1Grad in beide Richtungen
            'bis Gleis berechenbar
            'falls nicht berechenbar, Rückgabe Kz_Parm_Moeglich auf false
            KzVariante = (Faktor_W = 1)
            ' Angle: factor +1 tries 3.0 up to 47.9; factor -1 tries 45.0 down to 0.1. That is 450
            ' tries in steps of 0.1.
            If KzVariante Then
                Gleis_Winkel = 3
            Else
                Gleis_Winkel = 45
            End If
            For Ind = 1 To 450
                PlanEx_Main.P95_GleisParameterBerechnen(Gleis_Winkel, Gleis_Abstand, Gleis_Radius, 0, FehlerGrund, FehlerWert)
                If Not PlanEx_Main.KzSymbolFehler Then Exit Sub 'Wenn "kein Fehler" wird KzFunktionsParmMoeglich auf true gesetzt
                Gleis_Winkel = CSng(Gleis_Winkel + (0.1 * Faktor_W))
            Next Ind
        End If

        'Variation Radius
        If KzRadius Then
            'Variieren des Radius um 1 mm in beide Richtungen
            'bis Gleis berechenbar, parameter unverändert “asymetrischer Schritt”
            'falls nicht berechenbar, Rückgabe Kz_Parm_Moeglich auf false
            KzVariante = (Faktor_R = 1)
            ' Radius: factor +1 tries 23 up to 299; factor -1 tries 300 down to 24. That is 277
            ' tries in steps of 1.
            If KzVariante Then
                Gleis_Radius = 23
            Else
                Gleis_Radius = 300
            End If
            For Ind = 1 To 277
                PlanEx_Main.P95_GleisParameterBerechnen(Gleis_Winkel, Gleis_Abstand, Gleis_Radius, 0, FehlerGrund, FehlerWert)
                If Not PlanEx_Main.KzSymbolFehler Then Exit Sub 'Wenn "kein Fehler" wird KzFunktionsParmMoeglich auf true gesetzt
                Gleis_Radius = Gleis_Radius + Faktor_R
            Next Ind
        End If

        ' Reached only when no flagged range produced a calculation without error, or when none of
        ' the three flags is set.
        KzParmMoeglich = False 'Keine Variation gefunden

    End Sub

    ''' <summary>
    ''' Puts all three choice buttons into the inactive state "IN" with factor +1 and the
    ''' deactivated image, so clicking them only beeps until a failed Rechnen makes them selectable
    ''' again.
    ''' </summary>
    Private Sub P04_VorschlagsWahlDeaktivieren()
        '"Start Vorschlagslauf
        Button6.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_Deakt.bmp")
        KzWahl_A = "IN"
        Faktor_A = 1
        Button7.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_Deakt.bmp")
        KzWahl_W = "IN"
        Faktor_W = 1
        Button8.BackgroundImage = P48_BildLaden(PlanEx_Main.Pfad_PlanEx & "Symbole\Sym_Kalk_Deakt.bmp")
        KzWahl_R = "IN"
        Faktor_R = 1
    End Sub

    ''' <summary>
    ''' Copies the five combo selections and their entry texts into PlanEx_Main. Every combo box
    ''' needs a selected entry here, because with SelectedIndex -1 the Items lookup throws.
    ''' </summary>
    Private Sub P05_SignaleUebernehmen()
        'Signale übernehmen
        PlanEx_Main.SigIndA_E = ComboBox2.SelectedIndex
        PlanEx_Main.SigIndA_A = ComboBox3.SelectedIndex
        PlanEx_Main.SigIndA_KoE = ComboBox4.SelectedIndex
        PlanEx_Main.SigIndA_KoA = ComboBox5.SelectedIndex
        PlanEx_Main.SigIndA_Unsi = ComboBox6.SelectedIndex

        PlanEx_Main.SigName_E = CStr(ComboBox2.Items(ComboBox2.SelectedIndex))
        PlanEx_Main.SigName_A = CStr(ComboBox3.Items(ComboBox3.SelectedIndex))
        PlanEx_Main.SigName_KoE = CStr(ComboBox4.Items(ComboBox4.SelectedIndex))
        PlanEx_Main.SigName_KoA = CStr(ComboBox5.Items(ComboBox5.SelectedIndex))
        PlanEx_Main.SigName_Unsi = CStr(ComboBox6.Items(ComboBox6.SelectedIndex))

    End Sub

    ''' <summary>
    ''' Tab-3 calculation on a right triangle whose larger leg is the wished length PqWunschLng and
    ''' whose angle is Gleis_Winkel. The distance option computes the opposite leg; the other option
    ''' computes the angle that the current Gleis_Abstand gives with that leg.
    ''' </summary>
    Private Sub P06_ParameterBerechnungPlanQuadratLaengenWahl()

        Dim CosBet As Single
        Dim SinAlp As Single

        ' Both variables hold angles in radians, not sines; the sines are taken in the formula
        ' below.
        SinAlp = (Gleis_Winkel * Math.PI / 180) 'Bogenmaß
        CosBet = ((90 - Gleis_Winkel) * Math.PI / 180) 'Bogenmaß

        ' sin(α)/sin(90°−α) is tan(α). Example: wished length 40 and angle 6.4 give 40 * 0.11217 ≈
        ' 4.4867. With PqWunschLng still 0 the result is 0.
        If PqWahl_Abstand Then
            '3.) Abstand_Neu=PqWuLng x SinAlp/CosBet
            Abstand_Neu = PqWunschLng * Math.Sin(SinAlp) / Math.Sin(CosBet)
            TextBox14.Text = Abstand_Neu.ToString("#0.0000")
        Else
            'Winkel_Neu=Arcsin ( gl_abstand/ sqrt(PqWuLng²+gl_abstand²)
            Dim y As Single = Math.Sqrt(PqWunschLng * PqWunschLng + Gleis_Abstand * Gleis_Abstand)
            ' x is the sine of the angle, so the result equals atan(distance / length). Example:
            ' distance 4.5 and length 40 give asin(4.5 / 40.2523) ≈ 6.4188°. With PqWunschLng
            ' still 0, x is 1 and the result is 90.
            Dim x As Single = Gleis_Abstand / y
            Dim Winkel As Single = CSng(Math.Asin(x))
            Winkel_Neu = CSng(Winkel * 180 / Math.PI)
            TextBox15.Text = Winkel_Neu.ToString("#0.0000")
        End If

        'Trigger
        PqWahl_Abstand = False
        ' The flags are cleared and Button10 disabled after every run while the radio buttons stay
        ' checked, so another calculation needs a new radio change.
        PqWahl_Winkel = False
        Button10.Enabled = False

    End Sub

    ''' <summary>
    ''' Finds the first box whose text is no number, has its own Validating handler report it again
    ''' and returns True; False when every box holds a number.
    ''' </summary>
    Private Function P07_ZahlfeldAbgewiesen(ByVal Felder As TextBox()) As Boolean
        ' Checks the boxes in the order given and stops at the first whose text does not convert
        ' to a number; empty text also fails, and its handler then reports the "enter a value"
        ' code.
        For Each Feld As TextBox In Felder
            Try
                Zahl = Feld.Text
            Catch
                ' The handler is found by name: a private instance method named after the box plus
                ' "_Validating". If a box or its handler is renamed, GetMethod returns Nothing and
                ' the Invoke call throws.
                Me.GetType().GetMethod(Feld.Name & "_Validating", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Me, {Feld, New System.ComponentModel.CancelEventArgs})
                Return True
            End Try
        Next
        Return False
    End Function

    ''' <summary>
    ''' Unchecking the radio buttons fires their CheckedChanged handlers, which clear the PqWahl_
    ''' flags but re-enable Button10; disabling Button10 must therefore come last.
    ''' </summary>
    Private Sub TabPage3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage3.Leave
        'Radio Button
        RadioButton1.Checked = False
        RadioButton2.Checked = False
        Button10.Enabled = False
    End Sub

#End Region

End Class
