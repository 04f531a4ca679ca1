''' <summary>
''' Collects the registration settings for the duty-plan row at PlanEx_Main.DiPla_Index and writes
''' them back into the shared DiPla tables of PlanEx_Main. The settings are the train filter,
''' reversal, priority, delay, line speed, sounds and the signal stages at the start and the
''' follow-up target. The train filter comes from feature checkboxes, a running number or free route
''' text. Form9_Load reads the start track, target tracks and signal tables for that row, so the row
''' index and its tracks must already be set when the dialog opens. The checkbox and radio handlers
''' keep the fixed-width filter masks and the row's filter flags in step with the screen. Button3
''' checks the masks, expands them into filter codes, stores the row values, runs
''' P71_DienstplanWiderspruechePruefen and the signal checks, and sets DiPla_StartZiel_OK; Button2
''' cancels the row instead.
''' </summary>
Public Class Form9
#Region "Form-Deklarationen"
    Dim P As New PlanEx_Main                    ' Modul Hauptprogramm

    Dim x, y, z As Int16
    Dim a As String
    Dim s, f As Int16

    ''' <summary>
    ''' Grau and Rot are the text colours that RadioButton1, RadioButton2 and RadioButton7 give
    ''' Button4 to Button6, showing whether the group-select buttons can be used in the current
    ''' filter mode.
    ''' </summary>
    Dim Grau = System.Drawing.Color.Gray
    Dim Rot = System.Drawing.Color.Red

    ''' <summary>
    ''' Filter_Kate, Filter_Ziel and Filter_LTyp are masks with one character per checkbox, "X"
    ''' where the box is ticked and a blank where not; the CheckedChanged handlers overwrite single
    ''' positions with Mid, so the widths of six, six and four characters must stay as declared.
    ''' </summary>
    Dim Filter_Kate As String = "      "
    Dim Filter_Ziel As String = "      "
    Dim Filter_LTyp As String = "    "
    ''' <summary>
    ''' Filter_RiUn and Filter_KuZu are two-position masks for CheckBox17/18 and CheckBox19/20; P02,
    ''' P03, P04 and Button1 reset them to "XX", which Button3 expands as the wildcard "*".
    ''' </summary>
    Dim Filter_RiUn As String = "  "
    Dim Filter_KuZu As String = "  "
    ''' <summary>
    ''' Filter_LFdN holds either three blanks or a three-digit running number from TextBox2; Button3
    ''' treats blanks and "000" alike as no number given.
    ''' </summary>
    Dim Filter_LFdN As String = "   "
    ''' <summary>
    ''' GleisSymbol and GleisAusricht are read in Form9_Load for the first target track and decide
    ''' whether RadioButton3 (reversal) may be chosen.
    ''' </summary>
    Dim GleisSymbol As Byte
    Dim GleisAusricht As Byte

    Dim RichtUmkehr As Boolean              ' Kennung: Richtungs-Umkehr vor Einfahrt ins Ziel
    Dim Prioritaet As Boolean               ' Kennung: Priorität durch Ampel-Steuerung
    Dim Verzoegerung As Int16 = 0           ' Verzögerungs-Zeit
    Dim KzSoundH As Boolean = False         ' Kennung: Sound-Modul aktiv - Halt
    Dim SoundNameH As String = Nothing      ' Sound-Name - Halt
    Dim KzSoundF As Boolean = False         ' Kennung: Sound-Modul aktiv - Fahrt
    Dim SoundNameF As String = Nothing      ' Sound-Name - Fahrt
    ''' <summary>
    ''' AuswahlButt is set True only by RadioButton1 (standard-feature mode); while it is False,
    ''' Button4 to Button6 beep instead of ticking boxes.
    ''' </summary>
    Dim AuswahlButt As Boolean = True       ' Kennung: EEP-Filter möglich -> Durchschalten der Buttons

    ''' <summary>
    ''' StreckenGesch starts at 0 in Form9_Load and Button1 and changes only when TextBox5 passes
    ''' validation; Button3 writes it as it stands into DiPla_StreGesch.
    ''' </summary>
    Dim StreckenGesch As Int16              ' Streckenabschnitts-Höchstgeschwindigkeit in km/h
#End Region

#Region "Form-Prozeduren"

#Region "Form-Aufbau"                           ' Das Formular/Fenster wird aufgebaut

    ''' <summary>
    ''' Prepares the dialog for the row at DiPla_Index: picks one of two layouts, clears the entry
    ''' fields, resets the row's sound and confirmation flags, then fills the signal and sound lists
    ''' from the station, track and sound tables of PlanEx_Main.
    ''' </summary>
    Private Sub Form9_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Bildschirm-Seite vorbereiten - allgemeine Einstellungen
        If PlanEx_Main.KzStandardMerkmale = False Then              ' keine Standard-Merkmale zu verwenden
            ' Without standard features the feature groups are hidden and the remaining controls
            ' move up. The form becomes 50 + 13 + 329 + 33 = 425 pixels high and GroupBox1 becomes
            ' 63 + 59 = 122 pixels high, against 650 and 348 in the other branch.
            RadioButton1.Visible = False
            GroupBox3.Visible = False
            GroupBox4.Visible = False
            GroupBox5.Visible = False
            GroupBox6.Visible = False
            GroupBox7.Visible = False
            GroupBox11.Visible = False
            ' Checking RadioButton2 here runs its handler when the state changes, which locks and
            ' clears the feature boxes and opens TextBox3 for route text.
            RadioButton1.Checked = False
            RadioButton2.Checked = True
            GroupBox1.Height = 63 + 59
            RadioButton2.Location = New System.Drawing.Point(6, 50)
            RadioButton7.Location = New System.Drawing.Point(6, 90)
            TextBox3.Location = New System.Drawing.Point(142, 57)
            TextBox4.Location = New System.Drawing.Point(142, 88)
            GroupBox2.Location = New System.Drawing.Point(16, 150)
            GroupBox8.Location = New System.Drawing.Point(509, 150)
            GroupBox9.Location = New System.Drawing.Point(509, 231)
            GroupBox12.Location = New System.Drawing.Point(16, 280)
            GroupBox13.Location = New System.Drawing.Point(253, 280)
            GroupBox14.Location = New System.Drawing.Point(509, 280)
            Button1.Location = New System.Drawing.Point(16, 352)
            Button2.Location = New System.Drawing.Point(192, 352)
            Button3.Location = New System.Drawing.Point(336, 352)
            Me.Height = 50 + 13 + 329 + 33
            TextBox3.Enabled = True
            TextBox4.Enabled = True
            ' The row's StandFilter flag follows the chosen layout, so Button3 later knows whether
            ' to build codes from the checkboxes or take route text.
            PlanEx_Main.DiPla_StandFilter(PlanEx_Main.DiPla_Index) = False
        Else                                                        ' Standard-Merkmale sind zu verwenden
            ' With standard features all groups are shown and RadioButton1 is preselected, which
            ' puts the row into checkbox filter mode; TextBox3 and TextBox4 stay locked until
            ' RadioButton2 or RadioButton7 is chosen.
            RadioButton1.Visible = True
            GroupBox3.Visible = True
            GroupBox4.Visible = True
            GroupBox5.Visible = True
            GroupBox6.Visible = True
            GroupBox7.Visible = True
            GroupBox11.Visible = True
            RadioButton1.Checked = True
            RadioButton2.Checked = False
            GroupBox1.Height = 328 + 20
            RadioButton2.Location = New System.Drawing.Point(6, 283)
            RadioButton7.Location = New System.Drawing.Point(6, 316)
            TextBox3.Location = New System.Drawing.Point(142, 283)
            TextBox4.Location = New System.Drawing.Point(142, 314)
            GroupBox2.Location = New System.Drawing.Point(16, 375)
            GroupBox8.Location = New System.Drawing.Point(509, 375)
            GroupBox9.Location = New System.Drawing.Point(509, 456)
            GroupBox12.Location = New System.Drawing.Point(16, 506)
            GroupBox13.Location = New System.Drawing.Point(253, 506)
            GroupBox14.Location = New System.Drawing.Point(509, 506)
            Button1.Location = New System.Drawing.Point(16, 578)
            Button2.Location = New System.Drawing.Point(192, 578)
            Button3.Location = New System.Drawing.Point(336, 578)
            Me.Height = 650
            RadioButton1.Checked = True
            TextBox3.Enabled = False
            TextBox4.Enabled = False
            PlanEx_Main.DiPla_StandFilter(PlanEx_Main.DiPla_Index) = True
        End If

        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        RadioButton4.Checked = True         ' ohne Richtungs-Umkehr
        RadioButton6.Checked = True         ' ohne Priorität
        ' The row starts without a route filter and without sounds; Button3 sets the sound flags
        ' again only if CheckBox22 or CheckBox23 is ticked.
        PlanEx_Main.DiPla_RoutenFilter(PlanEx_Main.DiPla_Index) = False
        PlanEx_Main.DiPla_StartZiel_OK = False              ' erst die fehlerfreie Übernahme (Button3) bestätigt die Zeile
        PlanEx_Main.DiPla_KzSoundH(PlanEx_Main.DiPla_Index) = False         ' ohne Sound-Funktion
        PlanEx_Main.DiPla_KzSoundF(PlanEx_Main.DiPla_Index) = False         ' ohne Sound-Funktion
        ' TextBox1 and Verzoegerung both start from AnmeldeVerzAuswahl, so the default delay is
        ' stored even if the user never edits the field.
        TextBox1.Text = PlanEx_Main.AnmeldeVerzAuswahl.ToString
        ' The speed already held for this row is shown three digits wide, e.g. 80 shows as "080".
        TextBox5.Text = PlanEx_Main.DiPla_StreGesch(PlanEx_Main.DiPla_Index).ToString("000")    ' Strecken-Höchstgeschwindigkeit
        TextBox5.Enabled = False                ' keine Änderung, da automatisch zugewiesen, wenn keine Abfahrts-Geschwindigkeit
        TextBox5.Cursor = Cursors.No            ' Setzen der Maus-Pointer-Art

        Verzoegerung = PlanEx_Main.AnmeldeVerzAuswahl
        ' StreckenGesch is cleared here rather than read from TextBox5, so only an accepted edit
        ' in TextBox5 carries a speed into Button3.
        StreckenGesch = 0
        Filter_LFdN = "   "
        ' Unticking both sound boxes keeps the two sound lists locked until the user enables them.
        CheckBox22.Checked = False
        CheckBox23.Checked = False
        ComboBox1.Enabled = False
        ComboBox2.Enabled = False
        ' --- Ende der Unterprogramm-Teile: ZUGISDNINFO -------

        ' --- Teile für das Unterprogramm: SIGNALINFO

        ' Signal am Abfahrts-Gleis bestimmen
        GleisSymbol = PlanEx_Main.GlAnl_GleisSymbol(PlanEx_Main.StaZi_Gleis_X(PlanEx_Main.DiPla_ZielGleise(PlanEx_Main.DiPla_Index, 0)), PlanEx_Main.StaZi_Gleis_Y(PlanEx_Main.DiPla_ZielGleise(PlanEx_Main.DiPla_Index, 0)))
        GleisAusricht = PlanEx_Main.GlAnl_Ausrichtung(PlanEx_Main.StaZi_Gleis_X(PlanEx_Main.DiPla_ZielGleise(PlanEx_Main.DiPla_Index, 0)), PlanEx_Main.StaZi_Gleis_Y(PlanEx_Main.DiPla_ZielGleise(PlanEx_Main.DiPla_Index, 0)))

        ' Sonderbehandlung für vorgegebene Richtungs-Umkehr der Weiche 3.31 in Lbf-MS2

        Select Case GleisSymbol
            ' Symbol 3 forces reversal: RadioButton3 is checked and RadioButton4 locked, so the
            ' user cannot choose to go without it.
            Case 3          ' 3.31 in Lbf-MS2 --> Kopfbahnhof

                RadioButton3.Checked = True                 ' mit Richtungs-Umkehr
                RadioButton3.Enabled = True
                RadioButton4.Enabled = False
                RichtUmkehr = True

            ' For symbol 12, reversal is offered only when the track's P entry is not 255, no
            ' follow-up target is set and the alignment is 0 or 2; in each of these cases the
            ' dialog still starts without reversal.
            Case Is = 12    ' Ausziehgleis

                If PlanEx_Main.StaZi_Gleis_P(PlanEx_Main.DiPla_ZielGleise(PlanEx_Main.DiPla_Index, 0)) = 255 _
                            Or PlanEx_Main.DiPla_ZielGleisPlus(PlanEx_Main.DiPla_Index) = True Then
                    RadioButton3.Enabled = False            ' Gleis in einer Fahrstraße enthalten
                ElseIf GleisAusricht = 0 Or GleisAusricht = 2 Then
                    RadioButton3.Enabled = True             ' Gleis mit Zug zu beiden Seiten anfahrbar
                Else
                    RadioButton3.Enabled = False
                End If
                RadioButton3.Checked = False
                RadioButton4.Enabled = True
                RichtUmkehr = False

            ' Any other symbol locks reversal, and this is the only case in which TextBox5 becomes
            ' editable.
            Case Else

                RadioButton3.Enabled = False
                RadioButton4.Checked = True                 ' ohne Richtungs-Umkehr
                RadioButton4.Enabled = True
                RichtUmkehr = False
                TextBox5.Enabled = True
                TextBox5.Cursor = Cursors.IBeam         ' Setzen der Maus-Pointer-Art

        End Select

        ' Signals-Arten vorbereiten
        ' Standard-Vorgabe: Zug halten beim Start

        s = PlanEx_Main.DiPla_StartGleis(PlanEx_Main.DiPla_Index)
        ' The start track's signal number is shown with a default speed of 0; the target-signal
        ' fields stay greyed unless a follow-up target enables them below.
        TextBox6.Text = PlanEx_Main.StaZi_Signal(s)       ' Signal-Nummer eintragen
        TextBox8.Text = "0"               ' anzufahren mit 0 km/h
        TextBox7.ForeColor = Color.Gray
        TextBox7.BackColor = Color.LightGray
        TextBox9.ForeColor = Color.Gray
        TextBox9.BackColor = Color.LightGray
        ComboBox3.Enabled = False
        ComboBox5.Enabled = False

        ' A signal with special functions lists its named functions in ComboBox9; any other signal
        ' gets the plain stages 1 to 9 in ComboBox4.
        If PlanEx_Main.StaZi_SigKzFunc(s) = True Then           ' für dieses Signal ist eine Sonder-Funktionalität aktiv
            ComboBox4.Enabled = False
            ComboBox9.Items.Clear()                             ' ComboBox löschen
            ComboBox9.Enabled = True
            ComboBox9.BeginUpdate()

            ' Function slots 1 to 10 are read in order and the scan stops at the first slot whose
            ' code is 0, so at most ten names appear and list index i stands for slot i + 1.
            y = 1
            Do
                If PlanEx_Main.StaZi_SigFunCode(s, y) = 0 Then Exit Do          ' Funktionsliste verlassen
                ComboBox9.Items.Add(PlanEx_Main.StaZi_SigFunName(s, y))
                y = y + 1
            Loop Until y > 10
            ComboBox9.EndUpdate()

            ' Index 1 preselects the second listed function, slot 2; Button3 maps the selection
            ' back to slot SelectedIndex + 1.
            ComboBox9.SelectedIndex = 1                         ' erster Eintrag ist "Abbruch"

        Else                                                    ' ESS-Geschwindigkeit ist für das Signal aktiv
            ComboBox9.Enabled = False
            ComboBox4.Enabled = True
            ComboBox4.Items.Clear()                             ' ComboBox löschen
            ' The stage list holds the texts "1" to "9"; index 0 (stage 1) is preselected, and
            ' Button3 turns the selection back into the stage with SelectedIndex + 1.
            y = 1
            Do
                ComboBox4.Items.Add(y.ToString)
                y = y + 1
            Loop Until y > 9
            ComboBox4.EndUpdate()

            ComboBox4.SelectedIndex = 0
        End If

        ' Signals-Arten vorbereiten für ein möglicherweise vorhandenes Signal am Ziel-Gleis
        ' Standard-Vorgabe: Zug fahren bis zum folgenden Ziel

        If PlanEx_Main.DiPla_ZielGleisPlus(PlanEx_Main.DiPla_Index) = True Then     ' auch ein Folge-Ziel ist vorgesehen
            ' With a follow-up target, the signal of the first target track is prepared like the
            ' start signal, using TextBox7, TextBox9, ComboBox3 and ComboBox5; the text colours
            ' switch from grey to blue to show these fields are in use.
            f = PlanEx_Main.DiPla_ZielGleise(PlanEx_Main.DiPla_Index, 0)
            TextBox7.Text = PlanEx_Main.StaZi_Signal(f)       ' Signal-Nummer eintragen
            TextBox7.ForeColor = Color.Blue
            TextBox7.BackColor = Color.White

            TextBox9.ForeColor = Color.Blue
            TextBox9.BackColor = Color.White
            TextBox9.Text = "0"               ' anzufahren mit 0 km/h

            If PlanEx_Main.StaZi_SigKzFunc(f) = True Then           ' für dieses Signal ist eine Sonder-Funktionalität aktiv
                ComboBox5.Enabled = False
                ComboBox3.Items.Clear()                             ' ComboBox löschen
                ComboBox3.Enabled = True
                ComboBox3.BeginUpdate()

                ' Same slot scan as for the start signal: at most ten function names, ending at
                ' the first zero code.
                y = 1
                Do
                    If PlanEx_Main.StaZi_SigFunCode(f, y) = 0 Then Exit Do          ' Funktionsliste verlassen
                    ComboBox3.Items.Add(PlanEx_Main.StaZi_SigFunName(f, y))
                    y = y + 1
                Loop Until y > 10
                ComboBox3.EndUpdate()

                ComboBox3.SelectedIndex = 1                         ' erster Eintrag ist "Abbruch"

            Else

                ComboBox3.Enabled = False
                ComboBox5.Enabled = True
                ComboBox5.Items.Clear()                             ' ComboBox löschen
                ' Stages 1 to 9 for the target signal, with stage 1 preselected.
                y = 1
                Do
                    ComboBox5.Items.Add(y.ToString)
                    y = y + 1
                Loop Until y > 9
                ComboBox5.EndUpdate()

                ComboBox5.SelectedIndex = 0
            End If
        End If
        ' --- Ende der Unterprogramm-Teile: SIGNALINFO -------


        ' --- Teile für das Unterprogramm: SOUNDINFO 

        ComboBox1.BeginUpdate()
        ' ComboBox1 lists Sounds(0) to Sounds(SoundsAnz), while ComboBox2 starts at Sounds(1), so
        ' the two lists differ by one entry and the same index names different sounds in each.
        For x = 0 To PlanEx_Main.SoundsAnz
            ComboBox1.Items.Add(PlanEx_Main.Sounds(x))      ' Eintragen der Sound-Namen
        Next x
        ComboBox1.EndUpdate()
        ' Moving the index from none to 0 raises SelectedIndexChanged, which stores the first name
        ' in SoundNameH before the user picks anything.
        ComboBox1.SelectedIndex = 0

        ComboBox2.BeginUpdate()
        For x = 1 To PlanEx_Main.SoundsAnz
            ComboBox2.Items.Add(PlanEx_Main.Sounds(x))      ' Eintragen der Sound-Namen
        Next x
        ComboBox2.EndUpdate()
        ' Likewise primes SoundNameF, here with Sounds(1).
        ComboBox2.SelectedIndex = 0
        ' --- Ende der Unterprogramm-Teile: SOUNDINFO -------

    End Sub

#End Region

#Region "Buttons"

    ''' <summary>
    ''' Returns the dialog to the standard-feature defaults: all feature boxes enabled, Kate, Ziel
    ''' and LTyp unticked, RiUn and KuZu fully ticked, no running number, delay and speed reloaded,
    ''' and the row back in checkbox filter mode.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click  ' Grundstellung laden

        ' --- Grundstellungen laden ----------
        Filter_Kate = "      "
        Filter_Ziel = "      "
        Filter_LTyp = "    "
        ' Both sub-masks start fully ticked, matching the ticks P04 sets on CheckBox17 to
        ' CheckBox20 just below.
        Filter_RiUn = "XX"                      ' standardmäßig: alle Unter-Merkmale erlaubt
        Filter_KuZu = "XX"                      ' standardmäßig: alle Unter-Merkmale erlaubt
        Filter_LFdN = "   "
        RichtUmkehr = False                     ' keine Richtungs-Umkehr vor Einfahrt ins Ziel
        Prioritaet = False                      ' keine Priorität
        Verzoegerung = PlanEx_Main.AnmeldeVerzAuswahl
        StreckenGesch = 0
        ' P03 enables the boxes, then P04 unticks CheckBox1 to CheckBox16 and ticks CheckBox17 to
        ' CheckBox20; their handlers rewrite the masks to match, leaving RiUn and KuZu at "XX".
        P03_CheckBoxenOeffnen()
        P04_CheckBoxenLoeschen()
        PlanEx_Main.DiPla_StandFilter(PlanEx_Main.DiPla_Index) = True
        PlanEx_Main.DiPla_RoutenFilter(PlanEx_Main.DiPla_Index) = False
        TextBox1.Text = PlanEx_Main.AnmeldeVerzAuswahl.ToString
        TextBox5.Text = PlanEx_Main.DiPla_StreGesch(PlanEx_Main.DiPla_Index).ToString("000")    ' Strecken-Höchstgeschwindigkeit
        TextBox2.Text = ""
        TextBox2.Enabled = True
        TextBox3.Text = ""
        TextBox3.Enabled = False
        TextBox4.Text = ""
        TextBox4.Enabled = False
        ' The signal speed fields are blanked; when Button3 reaches its speed check, a blank start
        ' speed fails the conversion and is reported as E-F09-BU38B.
        TextBox8.Text = ""
        TextBox9.Text = ""

        RadioButton1.Checked = True
        ' If RadioButton4 is locked (symbol 3 in Form9_Load), reversal stays forced on; otherwise
        ' checking RadioButton4 runs its handler, which clears RichtUmkehr.
        If RadioButton4.Enabled Then RadioButton4.Checked = True Else RichtUmkehr = True
        RadioButton6.Checked = True
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Cancels: marks the row as not confirmed and overwrites the start track and the eight
    ''' target-track slots 0 to 7 of this row with 255 before closing.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click  ' Abbruch

        PlanEx_Main.DiPla_StartZiel_OK = False              ' Signal, dass die Aktion abgebrochen wird
        PlanEx_Main.DiPla_StartGleis(PlanEx_Main.DiPla_Index) = 255
        For n As Byte = 0 To 7
            PlanEx_Main.DiPla_ZielGleise(PlanEx_Main.DiPla_Index, n) = 255
        Next
        Me.Close()

    End Sub

    ''' <summary>
    ''' Checks the filter input, writes the filter codes and row settings into the DiPla tables,
    ''' runs P71_DienstplanWiderspruechePruefen and then the signal checks. Errors found before the
    ''' label Eintragen leave the dialog open for correction; every later path ends at Weiter and
    ''' closes it.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click  ' Übernahme

        '   -- Funktion:
        '       Die Parameter-Eingabe zur Anmeldung des Zuges für die Dienstpläne des in Bearbeitung befindlichen Zug-Typs
        '       werden übernommen und in die Datenstrukturen eingetragen.
        '   ----------------------------------------

        Dim KzFehl As Boolean
        ' ZugIdent, HST, Zwi and RiUnKuZu are the stages of the filter expansion, built from the
        ' last feature group outwards: 2 characters for RiUn plus KuZu, 3 with LTyp, 4 with Ziel
        ' and 5 with Kate. In each list a slot of blanks marks the end.
        Dim ZugIdent(149) As String
        Dim HST(29) As String
        Dim Zwi(5) As String
        Dim RiUnKuZu(1) As String
        Dim KuZu As Char
        Dim Gesch As Int16
        Dim Ergebnis As String
        Dim SigStufe As Byte
        Dim sig As String

        ' FiCo receives the five feature letters from P01_PruefLfdNr and is later joined with
        ' Filter_LFdN into one eight-character filter code.
        Dim FiCo As String = "     "

        ' Prüfungen auf die Vollständigkeit der Einträge in der Eingabe-Seite

        If PlanEx_Main.DiPla_StandFilter(PlanEx_Main.DiPla_Index) = False Then ' Start-/Ziel-Gleis(e) mit vorauszusetzenden Merkmalen definiert
            ' nichts weiter zu prüfen
        Else
            ' A running number needs exactly one ticked box per group, which P01 checks. On
            ' success the row's StandFilter and RoutenFilter flags are cleared and control falls
            ' through to the running-number branch after this If.
            If Filter_LFdN <> "   " And Filter_LFdN <> "000" Then            ' es wurde eine Lfd.Nr. vergeben

                ' Ident des Zuges prüfen
                P01_PruefLfdNr(KzFehl, FiCo)
                If KzFehl = True Then
                    ' Each error exit resets the error block, sets kind and code, lets P99 report
                    ' it and returns without closing, so the user can correct the entry.
                    PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                    PlanEx_Main.Fehl_Art = "E"
                    PlanEx_Main.Fehl_Code = "E-F09-B0300"
                    PlanEx_Main.P99_FehlerBehandlung()
                    Exit Sub
                Else
                    PlanEx_Main.DiPla_StandFilter(PlanEx_Main.DiPla_Index) = False
                    PlanEx_Main.DiPla_RoutenFilter(PlanEx_Main.DiPla_Index) = False
                    ' --- Ende der Festlegungen --> für diesen Zug-Typ
                End If

            Else                                                                ' es wurde keine Lfd.Nr. vergeben
                ' Without a running number every group needs at least one ticked box. The first
                ' empty group decides the error code: B0301 to B0305, in the group order Kate,
                ' Ziel, LTyp, RiUn, KuZu.
                If Filter_Kate = "      " Then
                    PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                    PlanEx_Main.Fehl_Art = "E"
                    PlanEx_Main.Fehl_Code = "E-F09-B0301"
                    PlanEx_Main.P99_FehlerBehandlung()          ' Fehler-Ausgabe
                    Exit Sub
                ElseIf Filter_Ziel = "      " Then
                    PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                    PlanEx_Main.Fehl_Art = "E"
                    PlanEx_Main.Fehl_Code = "E-F09-B0302"
                    PlanEx_Main.P99_FehlerBehandlung()          ' Fehler-Ausgabe
                    Exit Sub
                ElseIf Filter_LTyp = "    " Then
                    PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                    PlanEx_Main.Fehl_Art = "E"
                    PlanEx_Main.Fehl_Code = "E-F09-B0303"
                    PlanEx_Main.P99_FehlerBehandlung()          ' Fehler-Ausgabe
                    Exit Sub
                ElseIf Filter_RiUn = "  " Then
                    PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                    PlanEx_Main.Fehl_Art = "E"
                    PlanEx_Main.Fehl_Code = "E-F09-B0304"
                    PlanEx_Main.P99_FehlerBehandlung()          ' Fehler-Ausgabe
                    Exit Sub
                ElseIf Filter_KuZu = "  " Then
                    PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                    PlanEx_Main.Fehl_Art = "E"
                    PlanEx_Main.Fehl_Code = "E-F09-B0305"
                    PlanEx_Main.P99_FehlerBehandlung()          ' Fehler-Ausgabe
                    Exit Sub
                Else
                    ' die Vorbereitungen der Filter-Einträge 
                    ' die einzelnen Filter-Elemente müssen in sich geschlossen sein
                    ' damit müssen ZusammenSetz-Elemente aufgelöst werden, um Einzel-Einträge zu schaffen

                    ' die Prüfung der Einträge ist in der 4-spaltigen Tabelle (Ausführung der Zug-Filterung) bereits erfolgt

                    ' -- alle dynamisch gefüllten Tabellen-Einträge entleeren
                    For x = 0 To 149
                        ZugIdent(x) = "     "
                    Next
                    For x = 0 To 29
                        HST(x) = "    "
                    Next
                    For x = 0 To 5
                        Zwi(x) = "   "
                    Next
                    For x = 0 To 1
                        RiUnKuZu(x) = "  "
                    Next

                    ' -- KuZu-Einträge organisieren
                    KuZu = " "
                    If Filter_KuZu = "XX" Then
                        KuZu = "*"
                    Else
                        For x = 1 To 2
                            Select Case x
                                Case 1
                                    If Mid(Filter_KuZu, x, 1) = "X" Then KuZu = "J"
                                Case Else
                                    If Mid(Filter_KuZu, x, 1) = "X" Then KuZu = "N"
                            End Select
                        Next x
                    End If

                    ' -- RiUn-Einträge organisieren
                    If Filter_RiUn = "XX" Then
                        Mid(RiUnKuZu(0), 1, 1) = "*"
                        Mid(RiUnKuZu(0), 2, 1) = KuZu
                    Else
                        z = 0
                        For x = 1 To 2
                            Select Case x
                                Case 1
                                    If Mid(Filter_RiUn, x, 1) = "X" Then
                                        Mid(RiUnKuZu(z), 1, 1) = "J"
                                        Mid(RiUnKuZu(z), 2, 1) = KuZu
                                        z = z + 1
                                    End If
                                Case Else
                                    If Mid(Filter_RiUn, x, 1) = "X" Then
                                        Mid(RiUnKuZu(z), 1, 1) = "N"
                                        Mid(RiUnKuZu(z), 2, 1) = KuZu
                                        z = z + 1
                                    End If
                            End Select
                        Next x
                    End If

                    ' -- LTyp-Einträge organisieren
                    If Filter_LTyp = "XXXX" Then
                        For y = 0 To 1
                            If RiUnKuZu(y) = "  " Then Exit For
                            Mid(Zwi(y), 1, 1) = "*"
                            Mid(Zwi(y), 2, 2) = RiUnKuZu(y)
                        Next y
                    Else
                        z = 0
                        For x = 1 To 4
                            Select Case x
                                Case 1
                                    If Mid(Filter_LTyp, x, 1) = "X" Then
                                        For y = 0 To 1
                                            If RiUnKuZu(y) = "  " Then Exit For
                                            Mid(Zwi(z), 1, 1) = "E"
                                            Mid(Zwi(z), 2, 2) = RiUnKuZu(y)
                                            z = z + 1
                                        Next y
                                    End If
                                Case 2
                                    If Mid(Filter_LTyp, x, 1) = "X" Then
                                        For y = 0 To 1
                                            If RiUnKuZu(y) = "  " Then Exit For
                                            Mid(Zwi(z), 1, 1) = "S"
                                            Mid(Zwi(z), 2, 2) = RiUnKuZu(y)
                                            z = z + 1
                                        Next y
                                    End If
                                Case 3
                                    If Mid(Filter_LTyp, x, 1) = "X" Then
                                        For y = 0 To 1
                                            If RiUnKuZu(y) = "  " Then Exit For
                                            Mid(Zwi(z), 1, 1) = "T"
                                            Mid(Zwi(z), 2, 2) = RiUnKuZu(y)
                                            z = z + 1
                                        Next y
                                    End If
                                Case Else
                                    If Mid(Filter_LTyp, x, 1) = "X" Then
                                        For y = 0 To 1
                                            If RiUnKuZu(y) = "  " Then Exit For
                                            Mid(Zwi(z), 1, 1) = "D"
                                            Mid(Zwi(z), 2, 2) = RiUnKuZu(y)
                                            z = z + 1
                                        Next y
                                    End If
                            End Select
                        Next x
                    End If

                    ' Einträge für das Ziel aufbereiten

                    ' -- Ziel-Einträge vorbereiten
                    If Filter_Ziel = "XXXXXX" Then
                        For y = 0 To 5
                            If Zwi(y) = "   " Then Exit For
                            Mid(HST(y), 1, 1) = "*"
                            Mid(HST(y), 2, 3) = Zwi(y)
                        Next y
                    Else
                        z = 0
                        For x = 1 To 6
                            Select Case x
                                Case 1
                                    If Mid(Filter_Ziel, x, 1) = "X" Then
                                        For y = 0 To 5
                                            If Zwi(y) = "   " Then Exit For
                                            Mid(HST(z), 1, 1) = "A"
                                            Mid(HST(z), 2, 3) = Zwi(y)
                                            z = z + 1
                                        Next y
                                    End If
                                Case 2
                                    If Mid(Filter_Ziel, x, 1) = "X" Then
                                        For y = 0 To 5
                                            If Zwi(y) = "   " Then Exit For
                                            Mid(HST(z), 1, 1) = "B"
                                            Mid(HST(z), 2, 3) = Zwi(y)
                                            z = z + 1
                                        Next y
                                    End If
                                Case 3
                                    If Mid(Filter_Ziel, x, 1) = "X" Then
                                        For y = 0 To 5
                                            If Zwi(y) = "   " Then Exit For
                                            Mid(HST(z), 1, 1) = "C"
                                            Mid(HST(z), 2, 3) = Zwi(y)
                                            z = z + 1
                                        Next y
                                    End If
                                Case 4
                                    If Mid(Filter_Ziel, x, 1) = "X" Then
                                        For y = 0 To 5
                                            If Zwi(y) = "   " Then Exit For
                                            Mid(HST(z), 1, 1) = "D"
                                            Mid(HST(z), 2, 3) = Zwi(y)
                                            z = z + 1
                                        Next y
                                    End If
                                Case 5
                                    If Mid(Filter_Ziel, x, 1) = "X" Then
                                        For y = 0 To 5
                                            If Zwi(y) = "   " Then Exit For
                                            Mid(HST(z), 1, 1) = "E"
                                            Mid(HST(z), 2, 3) = Zwi(y)
                                            z = z + 1
                                        Next y
                                    End If
                                Case Else
                                    If Mid(Filter_Ziel, x, 1) = "X" Then
                                        For y = 0 To 5
                                            If Zwi(y) = "   " Then Exit For
                                            Mid(HST(z), 1, 1) = "F"
                                            Mid(HST(z), 2, 3) = Zwi(y)
                                            z = z + 1
                                        Next y
                                    End If
                            End Select
                        Next x
                    End If

                    ' Einträge für die Kategorien aufbereiten

                    ' -- Kate-Einträge vorbereiten
                    If Filter_Kate = "XXXXXX" Then
                        For y = 0 To 29
                            If HST(y) = "    " Then Exit For
                            Mid(ZugIdent(y), 1, 1) = "*"
                            Mid(ZugIdent(y), 2, 4) = HST(y)
                        Next y
                    Else
                        z = 0
                        For x = 1 To 6
                            Select Case x
                                Case 1
                                    If Mid(Filter_Kate, x, 1) = "X" Then
                                        For y = 0 To 29
                                            If HST(y) = "    " Then Exit For
                                            Mid(ZugIdent(z), 1, 1) = "X"
                                            Mid(ZugIdent(z), 2, 4) = HST(y)
                                            z = z + 1
                                        Next y
                                    End If
                                Case 2
                                    If Mid(Filter_Kate, x, 1) = "X" Then
                                        For y = 0 To 29
                                            If HST(y) = "    " Then Exit For
                                            Mid(ZugIdent(z), 1, 1) = "F"
                                            Mid(ZugIdent(z), 2, 4) = HST(y)
                                            z = z + 1
                                        Next y
                                    End If
                                Case 3
                                    If Mid(Filter_Kate, x, 1) = "X" Then
                                        For y = 0 To 29
                                            If HST(y) = "    " Then Exit For
                                            Mid(ZugIdent(z), 1, 1) = "S"
                                            Mid(ZugIdent(z), 2, 4) = HST(y)
                                            z = z + 1
                                        Next y
                                    End If
                                Case 4
                                    If Mid(Filter_Kate, x, 1) = "X" Then
                                        For y = 0 To 29
                                            If HST(y) = "    " Then Exit For
                                            Mid(ZugIdent(z), 1, 1) = "E"
                                            Mid(ZugIdent(z), 2, 4) = HST(y)
                                            z = z + 1
                                        Next y
                                    End If
                                Case 5
                                    If Mid(Filter_Kate, x, 1) = "X" Then
                                        For y = 0 To 29
                                            If HST(y) = "    " Then Exit For
                                            Mid(ZugIdent(z), 1, 1) = "P"
                                            Mid(ZugIdent(z), 2, 4) = HST(y)
                                            z = z + 1
                                        Next y
                                    End If
                                Case Else
                                    If Mid(Filter_Kate, x, 1) = "X" Then
                                        For y = 0 To 29
                                            If HST(y) = "    " Then Exit For
                                            Mid(ZugIdent(z), 1, 1) = "G"
                                            Mid(ZugIdent(z), 2, 4) = HST(y)
                                            z = z + 1
                                        Next y
                                    End If
                            End Select
                        Next x
                    End If

                    ' die einzelnen Filter-Elemente aufbereiten --> in eine Format einbringen

                    For x = 0 To PlanEx_Main.DiPla_DimFilter
                        If ZugIdent(x) = "     " Then Exit For
                        PlanEx_Main.DiPla_Filter(PlanEx_Main.DiPla_Index, x) = ZugIdent(x)
                    Next x

                    ' --- Ende der Festlegungen --> für diesen Zug-Typ
                    GoTo Eintragen
                End If
            End If
        End If

        ' die Filter-Einträge übertragen und Grund-Planung vorbereiten


        If Filter_LFdN <> "   " And Filter_LFdN <> "000" Then         ' es wurde eine 3-stellige Lfd.Nr. vergeben
            PlanEx_Main.DiPla_Filter(PlanEx_Main.DiPla_Index, 0) = FiCo & Filter_LFdN
        Else
            If PlanEx_Main.DiPla_RoutenFilter(PlanEx_Main.DiPla_Index) = True Then
                P05_IndiFilterRouten(TextBox4.Text)                          ' Aufbau der einzelnen Filter-Elemente --> in eine Reihe bringen
            Else
                P05_IndiFilterRouten(TextBox3.Text)                          ' Aufbau der einzelnen Filter-Elemente --> in eine Reihe bringen
            End If
        End If

' Every path that passes the filter checks stores reversal, priority, delay and speed here, before
' P71 runs and whether or not the later signal checks pass.
Eintragen:
        PlanEx_Main.DiPla_RichtUmkehr(PlanEx_Main.DiPla_Index) = RichtUmkehr        ' Richtungs-Umkehr vor Einfahrt in das Ziel mit .-Index
        PlanEx_Main.DiPla_Prioritaet(PlanEx_Main.DiPla_Index) = Prioritaet          ' Priorität durch Ampel-Steuerung mit .-Index
        PlanEx_Main.DiPla_Verzoegerung(PlanEx_Main.DiPla_Index) = Verzoegerung      ' AnmeldeVerzögerung in Verbindung mit dem Zug-Typ
        PlanEx_Main.DiPla_StreGesch(PlanEx_Main.DiPla_Index) = StreckenGesch        ' Strecken-Geschwindigkeit nach Ausfahrt aus GBF
        ' Sound name and flag are written only when the box is ticked; otherwise the flags stay
        ' False as Form9_Load set them, and the stored name is not touched.
        If KzSoundH = True Then
            PlanEx_Main.DiPla_SoundNameH(PlanEx_Main.DiPla_Index) = SoundNameH      ' Sound-Name - Halt
            PlanEx_Main.DiPla_KzSoundH(PlanEx_Main.DiPla_Index) = True              ' Sound-Modul aktiv
        End If
        If KzSoundF = True Then
            PlanEx_Main.DiPla_SoundNameF(PlanEx_Main.DiPla_Index) = SoundNameF      ' Sound-Name - Fahrt
            PlanEx_Main.DiPla_KzSoundF(PlanEx_Main.DiPla_Index) = True              ' Sound-Modul aktiv
        End If

        ' --- Prüfung der Dienstplan-Einträge vorzunehmen

        Dim FehlArt As Char = "E"

        ' P71 checks the row against the duty-plan entries with error kind "E" and returns its
        ' result in KzFehl; with an error the signal checks below are skipped and the row stays
        ' unconfirmed.
        PlanEx_Main.P71_DienstplanWiderspruechePruefen(FehlArt, KzFehl)

        If KzFehl = True Then
            PlanEx_Main.DiPla_StartZiel_OK = False
        Else
            ' die Zusatz-Einträge des Start-/Ziel-Gleises für die Sonder-Signal-Behandlung ändern

            Try
                ' Assigning the text to an Int16 converts it implicitly: a blank or non-numeric
                ' entry throws and goes to FehlBehB, a value above 400 goes to FehlBehA, and e.g.
                ' "120" passes.
                Gesch = TextBox8.Text           ' Verarbeitung für das Start-Gleis
                If Gesch > 400 Then GoTo FehlBehA

            Catch ex As Exception

                GoTo FehlBehB
            End Try

            ' The start speed is stored before the signal check, so it stays in the row even when
            ' FehlBehC follows.
            PlanEx_Main.DiPla_Sigkmh(PlanEx_Main.DiPla_Index) = Gesch

            s = PlanEx_Main.DiPla_StartGleis(PlanEx_Main.DiPla_Index)
            If PlanEx_Main.StaZi_SigKzFunc(s) = True Then           ' für dieses Signal ist eine Sonder-Funktionalität aktiv

                ' The chosen function is looked up at slot SelectedIndex + 1. A function named
                ' "Halt" or with code 1 is refused with E-F09-B0306 and the signal number as
                ' insert; otherwise halt stage 1 and the chosen slot as run stage are stored.
                If PlanEx_Main.StaZi_SigFunName(s, ComboBox9.SelectedIndex + 1) = "Halt" _
                        Or PlanEx_Main.StaZi_SigFunCode(s, ComboBox9.SelectedIndex + 1) = 1 Then
                    sig = PlanEx_Main.StaZi_Signal(s)
                    GoTo FehlBehC
                Else
                    PlanEx_Main.DiPla_SigStHalt(PlanEx_Main.DiPla_Index) = 1
                    PlanEx_Main.DiPla_SigStFahrt(PlanEx_Main.DiPla_Index) = ComboBox9.SelectedIndex + 1
                End If

            Else

                ' For plain stages, stage 1 is stored as run stage with halt stage 2, and any
                ' other stage n as run stage n with halt stage 1, so the two never coincide; e.g.
                ' index 3 gives run 4 and halt 1.
                SigStufe = ComboBox4.SelectedIndex + 1
                If SigStufe = 1 Then
                    PlanEx_Main.DiPla_SigStFahrt(PlanEx_Main.DiPla_Index) = 1
                    PlanEx_Main.DiPla_SigStHalt(PlanEx_Main.DiPla_Index) = 2
                Else
                    PlanEx_Main.DiPla_SigStFahrt(PlanEx_Main.DiPla_Index) = SigStufe
                    PlanEx_Main.DiPla_SigStHalt(PlanEx_Main.DiPla_Index) = 1
                End If
            End If

            ' die Zusatz-Einträge des Ziel-Gleises für die Sonder-Signal-Behandlung ändern
            If PlanEx_Main.DiPla_ZielGleisPlus(PlanEx_Main.DiPla_Index) = True Then

                ' For the follow-up target the same speed and signal rules apply, using TextBox9,
                ' ComboBox3 or ComboBox5 and the SigFo and SigStFoZi fields of the row.
                Try
                    Gesch = TextBox9.Text           ' Verarbeitung für das 1.Ziel-Gleis
                    If Gesch > 400 Then GoTo FehlBehA
                Catch ex As Exception
                    GoTo FehlBehB
                End Try

                PlanEx_Main.DiPla_SigFokmh(PlanEx_Main.DiPla_Index) = Gesch

                s = PlanEx_Main.DiPla_ZielGleise(PlanEx_Main.DiPla_Index, 0)
                If PlanEx_Main.StaZi_SigKzFunc(s) = True Then           ' für dieses Signal ist eine Sonder-Funktionalität aktiv

                    If PlanEx_Main.StaZi_SigFunName(s, ComboBox3.SelectedIndex + 1) = "Halt" _
                        Or PlanEx_Main.StaZi_SigFunCode(s, ComboBox3.SelectedIndex + 1) = 1 Then
                        sig = PlanEx_Main.StaZi_Signal(s)
                        GoTo FehlBehC
                    Else
                        PlanEx_Main.DiPla_SigStFoZiHalt(PlanEx_Main.DiPla_Index) = 1
                        PlanEx_Main.DiPla_SigStFoZiFahrt(PlanEx_Main.DiPla_Index) = ComboBox3.SelectedIndex + 1
                    End If

                Else

                    SigStufe = ComboBox5.SelectedIndex + 1
                    If SigStufe = 1 Then
                        PlanEx_Main.DiPla_SigStFoZiFahrt(PlanEx_Main.DiPla_Index) = 1
                        PlanEx_Main.DiPla_SigStFoZiHalt(PlanEx_Main.DiPla_Index) = 2
                    Else
                        PlanEx_Main.DiPla_SigStFoZiFahrt(PlanEx_Main.DiPla_Index) = SigStufe
                        PlanEx_Main.DiPla_SigStFoZiHalt(PlanEx_Main.DiPla_Index) = 1
                    End If

                End If
            End If

            ' StartZielOK-Kennung auf markiert setzen
            PlanEx_Main.DiPla_StartZiel_OK = True
        End If
        ' Only the path without any error sets DiPla_StartZiel_OK to True. After a speed or signal
        ' error it stays False, as Form9_Load set it.
        GoTo Weiter
' The three error exits reset the error block, set kind, code and detail flag and call P99. Only
' FehlBehC passes an insert, the signal number held in sig, and every exit ends at Weiter, which
' closes the dialog.
FehlBehC:
        ' Signal bei unzulässiger Sonder-Funktionalitäten 
        PlanEx_Main.P98_FehlerBehandlungGrundstellen()
        PlanEx_Main.Fehl_Art = "E"
        PlanEx_Main.Fehl_Code = "E-F09-B0306"
        PlanEx_Main.Fehl_Detail = True
        PlanEx_Main.Fehl_Inserts(0) = sig
        PlanEx_Main.P99_FehlerBehandlung()  ' Fehler-Ausgabe
        GoTo Weiter

FehlBehB:
        ' Konvertierungs-Fehler bei der Geschwindigkeits-Eingabe
        PlanEx_Main.P98_FehlerBehandlungGrundstellen()
        PlanEx_Main.Fehl_Art = "E"
        PlanEx_Main.Fehl_Code = "E-F09-BU38B"
        PlanEx_Main.Fehl_Detail = False
        PlanEx_Main.P99_FehlerBehandlung()  ' Fehler-Ausgabe
        GoTo Weiter
FehlBehA:
        ' Zahlenwert überschritten bei der Geschwindigkeits-Eingabe
        PlanEx_Main.P98_FehlerBehandlungGrundstellen()
        PlanEx_Main.Fehl_Art = "E"
        PlanEx_Main.Fehl_Code = "E-F09-BU38C"
        PlanEx_Main.Fehl_Detail = False
        PlanEx_Main.P99_FehlerBehandlung()  ' Fehler-Ausgabe
Weiter:

        Me.Close()

    End Sub

#Region "Checkbox-Buttons"

    ''' <summary>
    ''' Button4 ticks all six category boxes, Button5 all six Ziel boxes and Button6 the four LTyp
    ''' boxes; each tick runs that box's CheckedChanged handler, which writes "X" into the mask.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If AuswahlButt = False Then
            Beep()
        Else
            CheckBox1.Checked = True
            CheckBox2.Checked = True
            CheckBox3.Checked = True
            CheckBox4.Checked = True
            CheckBox5.Checked = True
            CheckBox6.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Ticks CheckBox7 to CheckBox12, which fills Filter_Ziel with "XXXXXX"; Button3 expands that
    ''' as the wildcard "*".
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If AuswahlButt = False Then
            Beep()
        Else
            CheckBox7.Checked = True
            CheckBox8.Checked = True
            CheckBox9.Checked = True
            CheckBox10.Checked = True
            CheckBox11.Checked = True
            CheckBox12.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Ticks CheckBox13 to CheckBox16. A full "XXXX" in Filter_LTyp becomes "*" in Button3, while
    ''' P01 rejects it when a running number is given.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If AuswahlButt = False Then
            Beep()
        Else
            CheckBox13.Checked = True
            CheckBox14.Checked = True
            CheckBox15.Checked = True
            CheckBox16.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' CheckBox1 to CheckBox6 each own one position of Filter_Kate, in the letter order X, F, S, E,
    ''' P, G that Button3 and P01 read back.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            Mid(Filter_Kate, 1, 1) = "X"
        Else
            Mid(Filter_Kate, 1, 1) = " "
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            Mid(Filter_Kate, 2, 1) = "X"
        Else
            Mid(Filter_Kate, 2, 1) = " "
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Mid(Filter_Kate, 3, 1) = "X"
        Else
            Mid(Filter_Kate, 3, 1) = " "
        End If
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            Mid(Filter_Kate, 4, 1) = "X"
        Else
            Mid(Filter_Kate, 4, 1) = " "
        End If
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked = True Then
            Mid(Filter_Kate, 5, 1) = "X"
        Else
            Mid(Filter_Kate, 5, 1) = " "
        End If
    End Sub

    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
        If CheckBox6.Checked = True Then
            Mid(Filter_Kate, 6, 1) = "X"
        Else
            Mid(Filter_Kate, 6, 1) = " "
        End If
    End Sub

    ''' <summary>
    ''' CheckBox7 to CheckBox12 own positions 1 to 6 of Filter_Ziel, read back as A to F.
    ''' </summary>
    Private Sub CheckBox7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox7.CheckedChanged
        If CheckBox7.Checked = True Then
            Mid(Filter_Ziel, 1, 1) = "X"
        Else
            Mid(Filter_Ziel, 1, 1) = " "
        End If
    End Sub

    Private Sub CheckBox8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox8.CheckedChanged
        If CheckBox8.Checked = True Then
            Mid(Filter_Ziel, 2, 1) = "X"
        Else
            Mid(Filter_Ziel, 2, 1) = " "
        End If
    End Sub

    Private Sub CheckBox9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox9.CheckedChanged
        If CheckBox9.Checked = True Then
            Mid(Filter_Ziel, 3, 1) = "X"
        Else
            Mid(Filter_Ziel, 3, 1) = " "
        End If
    End Sub

    Private Sub CheckBox10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox10.CheckedChanged
        If CheckBox10.Checked = True Then
            Mid(Filter_Ziel, 4, 1) = "X"
        Else
            Mid(Filter_Ziel, 4, 1) = " "
        End If
    End Sub

    Private Sub CheckBox11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox11.CheckedChanged
        If CheckBox11.Checked = True Then
            Mid(Filter_Ziel, 5, 1) = "X"
        Else
            Mid(Filter_Ziel, 5, 1) = " "
        End If
    End Sub

    Private Sub CheckBox12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox12.CheckedChanged
        If CheckBox12.Checked = True Then
            Mid(Filter_Ziel, 6, 1) = "X"
        Else
            Mid(Filter_Ziel, 6, 1) = " "
        End If
    End Sub

    ''' <summary>
    ''' CheckBox13 to CheckBox16 own positions 1 to 4 of Filter_LTyp, read back as E, S, T, D.
    ''' </summary>
    Private Sub CheckBox13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox13.CheckedChanged
        If CheckBox13.Checked = True Then
            Mid(Filter_LTyp, 1, 1) = "X"
        Else
            Mid(Filter_LTyp, 1, 1) = " "
        End If
    End Sub

    Private Sub CheckBox14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox14.CheckedChanged
        If CheckBox14.Checked = True Then
            Mid(Filter_LTyp, 2, 1) = "X"
        Else
            Mid(Filter_LTyp, 2, 1) = " "
        End If
    End Sub

    Private Sub CheckBox15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox15.CheckedChanged
        If CheckBox15.Checked = True Then
            Mid(Filter_LTyp, 3, 1) = "X"
        Else
            Mid(Filter_LTyp, 3, 1) = " "
        End If
    End Sub

    Private Sub CheckBox16_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox16.CheckedChanged
        If CheckBox16.Checked = True Then
            Mid(Filter_LTyp, 4, 1) = "X"
        Else
            Mid(Filter_LTyp, 4, 1) = " "
        End If
    End Sub

    ''' <summary>
    ''' CheckBox17 and CheckBox18 set the Filter_RiUn positions read back as J and N; P02, P03 and
    ''' P04 also reset this mask to "XX" directly.
    ''' </summary>
    Private Sub CheckBox17_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox17.CheckedChanged
        If CheckBox17.Checked = True Then
            Mid(Filter_RiUn, 1, 1) = "X"
        Else
            Mid(Filter_RiUn, 1, 1) = " "
        End If
    End Sub

    Private Sub CheckBox18_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox18.CheckedChanged
        If CheckBox18.Checked = True Then
            Mid(Filter_RiUn, 2, 1) = "X"
        Else
            Mid(Filter_RiUn, 2, 1) = " "
        End If
    End Sub

    ''' <summary>
    ''' CheckBox19 and CheckBox20 do the same for Filter_KuZu, also read back as J and N.
    ''' </summary>
    Private Sub CheckBox19_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox19.CheckedChanged
        If CheckBox19.Checked = True Then
            Mid(Filter_KuZu, 1, 1) = "X"
        Else
            Mid(Filter_KuZu, 1, 1) = " "
        End If
    End Sub

    Private Sub CheckBox20_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox20.CheckedChanged
        If CheckBox20.Checked = True Then
            Mid(Filter_KuZu, 2, 1) = "X"
        Else
            Mid(Filter_KuZu, 2, 1) = " "
        End If
    End Sub

    ''' <summary>
    ''' CheckBox22 gates the halt sound: KzSoundH decides whether Button3 stores SoundNameH, and
    ''' ComboBox1 can be used only while the box is ticked.
    ''' </summary>
    Private Sub CheckBox22_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox22.CheckedChanged
        If CheckBox22.Checked = True Then
            ComboBox1.Enabled = True
            ComboBox1.Cursor = Cursors.Hand
            KzSoundH = True
        Else
            ComboBox1.Enabled = False
            ComboBox1.Cursor = Cursors.No
            KzSoundH = False
        End If
    End Sub

    ''' <summary>
    ''' Same gate for the run sound, through KzSoundF and ComboBox2.
    ''' </summary>
    Private Sub CheckBox23_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox23.CheckedChanged
        If CheckBox23.Checked = True Then
            ComboBox2.Enabled = True
            ComboBox2.Cursor = Cursors.Hand
            KzSoundF = True
        Else
            ComboBox2.Enabled = False
            KzSoundF = False
            ComboBox2.Cursor = Cursors.No
        End If
    End Sub

#End Region

#End Region

#Region "ComboBox und Validierungen"

    ''' <summary>
    ''' Keeps SoundNameH in step with the list; the SelectedIndex = 0 in Form9_Load gives it its
    ''' first value.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        SoundNameH = ComboBox1.Items.Item(ComboBox1.SelectedIndex)     ' Halt-Sound-Name

    End Sub

    ''' <summary>
    ''' Keeps SoundNameF in step with ComboBox2, whose index 0 is Sounds(1).
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged

        SoundNameF = ComboBox2.Items.Item(ComboBox2.SelectedIndex)     ' Fahrt-Sound-Name

    End Sub

    ''' <summary>
    ''' Accepts the delay as a whole number up to 3600. A failed conversion reports E-F09-TB102 and
    ''' a larger value E-F09-TB101; both set e.Cancel so focus stays in the box. An accepted value
    ''' is rewritten without leading zeros, e.g. "0045" becomes "45", and stored in Verzoegerung.
    ''' </summary>
    Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating

        Try
            s = Convert.ToInt16(TextBox1.Text)
            If s > 3600 Then
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "E"
                PlanEx_Main.Fehl_Code = "E-F09-TB101"
                PlanEx_Main.P99_FehlerBehandlung()              ' Fehler-Ausgabe
                e.Cancel = True
                Exit Sub
            End If
        Catch
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"
            PlanEx_Main.Fehl_Code = "E-F09-TB102"
            PlanEx_Main.P99_FehlerBehandlung()              ' Fehler-Ausgabe
            e.Cancel = True
            Exit Sub
        End Try

        TextBox1.Text = s.ToString("###0")
        Verzoegerung = s
        e.Cancel = False                        ' Validierung ist akzeptiert und kann als verlassen werden
        TextBox1.Refresh()

    End Sub

    ''' <summary>
    ''' Takes the running number. Any non-digit clears the box with a beep; otherwise the number is
    ''' padded to three digits, e.g. "7" becomes "007", and stored in Filter_LFdN, while an empty
    ''' box resets it to blanks.
    ''' </summary>
    Private Sub TextBox2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox2.Validating

        ' -- Funktion:
        ' -- Überprüfung der Ziffern und Übernahme der LfdNr.
        '   ----------------------------------------

        ' --- Prüfungen auf Plausibilität der Eingaben

        For x = 1 To Len(Trim(TextBox2.Text))
            ' Characters are compared as strings, so only "0" to "9" pass.
            If Mid(TextBox2.Text, x, 1) < "0" Or Mid(TextBox2.Text, x, 1) > "9" Then
                Beep()
                TextBox2.Text = ""      ' ungültiges Zeichen
                GoTo Anzeigen
            End If
        Next x

        If TextBox2.Text <> "" Then
            s = Convert.ToInt16(Trim(TextBox2.Text))
            Filter_LFdN = s.ToString("000")
            TextBox2.Text = Filter_LFdN
        Else
            Filter_LFdN = "   "
        End If
Anzeigen:
        TextBox2.Refresh()

    End Sub


    ''' <summary>
    ''' Accepts a line speed from 0 to 400 km/h and stores it in StreckenGesch, shown as three
    ''' digits, e.g. "80" shows "080"; a non-digit restores the row's stored speed with a beep.
    ''' </summary>
    Private Sub TextBox5_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox5.Validating

        Dim s As Int16          ' Multifunktions-Int16-Format-Feld

        ' -- Funktion:
        ' -- Überprüfung der Ziffern und Übernahme der StreckenGeschwindigkeit
        '   ----------------------------------------

        ' --- Prüfungen auf Plausibilität der Eingaben

        For x = 1 To Len(Trim(TextBox5.Text))
            If Mid(TextBox5.Text, x, 1) < "0" Or Mid(TextBox5.Text, x, 1) > "9" Then
                Beep()
                TextBox5.Text = CStr(PlanEx_Main.DiPla_StreGesch(PlanEx_Main.DiPla_Index))      ' ungültiges Zeichen
                GoTo Anzeigen
            End If
        Next x

        ' A failed parse, which includes an empty box, becomes -1 so that it falls into the range
        ' error E-F09-TB501; the box then shows the row's stored speed again and StreckenGesch
        ' keeps its value.
        If Not Int16.TryParse(TextBox5.Text, s) Then s = -1
        If s > 400 Or s < 0 Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"
            PlanEx_Main.Fehl_Code = "E-F09-TB501"
            PlanEx_Main.P99_FehlerBehandlung()          ' Fehler-Ausgabe
            ' bei Übernahme eines Default-Wertes für den Zug-Typ ist StreckenGesch zu ersetzen
            TextBox5.Text = PlanEx_Main.DiPla_StreGesch(PlanEx_Main.DiPla_Index).ToString("000")
            Exit Sub
        Else
            TextBox5.Text = s.ToString("000")
            StreckenGesch = s
            e.Cancel = False                        ' Validierung ist akzeptiert und kann als verlassen werden
        End If

Anzeigen:
        TextBox5.Refresh()

    End Sub

#End Region

#Region "Radio-Buttons"

    ''' <summary>
    ''' Standard-feature mode: feature boxes enabled, TextBox2 open for a running number, both route
    ''' boxes locked, group buttons active, and CheckBox17 to CheckBox20 ticked so that RiUn and
    ''' KuZu start as "XX".
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged

        ' Die Felder werden freigegeben - EEP-Filter wird nicht benötigt

        If RadioButton1.Checked = True Then

            ' P03 enables the boxes and sets both sub-masks to "XX"; the ticks that follow bring
            ' CheckBox17 to CheckBox20 in line with that.
            P03_CheckBoxenOeffnen()
            PlanEx_Main.DiPla_StandFilter(PlanEx_Main.DiPla_Index) = True
            PlanEx_Main.DiPla_RoutenFilter(PlanEx_Main.DiPla_Index) = False
            TextBox2.Text = ""
            TextBox2.Enabled = True
            TextBox3.Text = ""
            TextBox3.Enabled = False
            TextBox4.Text = ""
            TextBox4.Enabled = False
            AuswahlButt = True
            Button4.ForeColor = Rot
            Button5.ForeColor = Rot
            Button6.ForeColor = Rot
            CheckBox17.Enabled = True
            CheckBox18.Enabled = True
            CheckBox19.Enabled = True
            CheckBox20.Enabled = True
            CheckBox17.Checked = True
            CheckBox18.Checked = True
            CheckBox19.Checked = True
            CheckBox20.Checked = True

        End If

    End Sub

    ''' <summary>
    ''' Route mode with TextBox3: feature boxes locked and unticked, running number cleared, and
    ''' both row filter flags False, so Button3 splits TextBox3 through P05.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged

        ' Die Felder werden für das Filter gesperrt

        If RadioButton2.Checked = True Then

            ' Locking first and then clearing leaves the Kate, Ziel and LTyp masks blank and RiUn
            ' and KuZu at "XX".
            P02_CheckBoxenSperren()
            P04_CheckBoxenLoeschen()
            PlanEx_Main.DiPla_StandFilter(PlanEx_Main.DiPla_Index) = False
            PlanEx_Main.DiPla_RoutenFilter(PlanEx_Main.DiPla_Index) = False
            TextBox2.Text = ""
            Filter_LFdN = "   "
            TextBox2.Enabled = False
            TextBox3.Text = ""
            TextBox3.Enabled = True
            TextBox4.Text = ""
            TextBox4.Enabled = False
            AuswahlButt = False
            Button4.ForeColor = Grau
            Button5.ForeColor = Grau
            Button6.ForeColor = Grau

        End If

    End Sub

    ''' <summary>
    ''' RadioButton3 and RadioButton4 form a pair; both handlers run on a switch and set RichtUmkehr
    ''' to the same value.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked = True Then
            RichtUmkehr = True
        Else
            RichtUmkehr = False
        End If
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        If RadioButton4.Checked = True Then
            RichtUmkehr = False
        Else
            RichtUmkehr = True
        End If
    End Sub

    ''' <summary>
    ''' RadioButton5 and RadioButton6 set Prioritaet in the same paired way.
    ''' </summary>
    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        If RadioButton5.Checked = True Then
            Prioritaet = True
        Else
            Prioritaet = False
        End If
    End Sub

    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        If RadioButton6.Checked = True Then
            Prioritaet = False
        Else
            Prioritaet = True
        End If
    End Sub

    ''' <summary>
    ''' Route mode with TextBox4: as with RadioButton2, but with RoutenFilter True, which makes
    ''' Button3 pass TextBox4 to P05. P02 runs on every change of this button, including when it is
    ''' unchecked.
    ''' </summary>
    Private Sub RadioButton7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton7.CheckedChanged
        P02_CheckBoxenSperren()
        If RadioButton7.Checked = True Then

            P02_CheckBoxenSperren()
            P04_CheckBoxenLoeschen()
            PlanEx_Main.DiPla_StandFilter(PlanEx_Main.DiPla_Index) = False
            PlanEx_Main.DiPla_RoutenFilter(PlanEx_Main.DiPla_Index) = True
            TextBox2.Text = ""
            Filter_LFdN = "   "
            TextBox2.Enabled = False
            TextBox3.Text = ""
            TextBox3.Enabled = False
            TextBox4.Text = ""
            TextBox4.Enabled = True
            AuswahlButt = False
            Button4.ForeColor = Grau
            Button5.ForeColor = Grau
            Button6.ForeColor = Grau

        End If
    End Sub

#End Region

#Region "Programm-Bereiche"

    ''' <summary>
    ''' Builds the five-letter code for a running number into ZugIdent, one letter per group in the
    ''' order Kate, Ziel, LTyp, RiUn, KuZu. It sets KzFehl unless RadioButton1 is checked and each
    ''' group has exactly one ticked box, and the checks stop at the first failing group. E.g. Kate
    ''' box 1, Ziel box 2, LTyp box 1, RiUn box 1 and KuZu box 2 give "XBEJN".
    ''' </summary>
    Private Sub P01_PruefLfdNr(ByRef KzFehl As Boolean, ByRef ZugIdent As String)

        ' -- Funktion:
        '       Die Eingabe-Seite wird überprüft 
        '   ----------------------------------------

        Dim ZwiK As String = "XFSEPG"
        Dim ZwiZ As String = "ABCDEF"
        Dim ZwiL As String = "ESTD"
        Dim ZwiR As String = "JN"
        Dim ZwiU As String = "JN"
        Dim Anz, LZhl, StdAnz As Byte

        KzFehl = False
        If RadioButton1.Checked = False Then                        ' nur zu verwenden mit den PlanEx-Standard-Merkmalen
            KzFehl = True
        Else
            ' LZhl is the write position in ZugIdent and Anz counts the ticks in the current
            ' group.
            LZhl = 1
            Anz = 0
            ' --- die ausgewählten Identifizierungs-Merkmale verbinden
            For StdAnz = 1 To 6
                If Mid(Filter_Kate, StdAnz, 1) = "X" Then
                    Mid(ZugIdent, LZhl, 1) = Mid(ZwiK, StdAnz, 1)
                    Anz = Anz + 1                   ' nur ein Eintrag zu der Kategorie möglich
                End If
            Next StdAnz
            ' --- Prüfung ob eine passende Anzahl von Merkmalen ausgewählt wurde
            If Anz <> 1 Then
                KzFehl = True
            Else
                LZhl = LZhl + 1
                Anz = 0
                ' --- die ausgewählten Identifizierungs-Merkmale verbinden

                For StdAnz = 1 To 6
                    If Mid(Filter_Ziel, StdAnz, 1) = "X" Then
                        Mid(ZugIdent, LZhl, 1) = Mid(ZwiZ, StdAnz, 1)
                        Anz = Anz + 1                   ' nur ein Eintrag zu der Ziel-Richtung möglich
                    End If
                Next StdAnz
                ' --- Prüfung ob eine passende Anzahl von Merkmalen ausgewählt wurde
                If Anz <> 1 Then
                    KzFehl = True
                Else
                    LZhl = LZhl + 1
                    Anz = 0
                    ' --- die ausgewählten Identifizierungs-Merkmale verbinden

                    For StdAnz = 1 To 4
                        If Mid(Filter_LTyp, StdAnz, 1) = "X" Then
                            Mid(ZugIdent, LZhl, LZhl) = Mid(ZwiL, StdAnz, 1)
                            Anz = Anz + 1                   ' nur ein Eintrag zu dom Zug-Typ möglich
                        End If
                    Next StdAnz
                    ' --- Prüfung ob eine passende Anzahl von Merkmalen ausgewählt wurde
                    If Anz <> 1 Then
                        KzFehl = True
                    Else
                        LZhl = LZhl + 1
                        Anz = 0
                        ' --- die ausgewählten Identifizierungs-Merkmale verbinden

                        For StdAnz = 1 To 2
                            If Mid(Filter_RiUn, StdAnz, 1) = "X" Then
                                Mid(ZugIdent, LZhl, 1) = Mid(ZwiR, StdAnz, 1)
                                Anz = Anz + 1                   ' nur ein Eintrag zu der RichtungsUnabhängigkeit möglich
                            End If
                        Next StdAnz
                        ' --- Prüfung ob eine passende Anzahl von Merkmalen ausgewählt wurde
                        If Anz <> 1 Then
                            KzFehl = True
                        Else
                            LZhl = LZhl + 1
                            Anz = 0
                            ' --- die ausgewählten Identifizierungs-Merkmale verbinden

                            For StdAnz = 1 To 2
                                If Mid(Filter_KuZu, StdAnz, 1) = "X" Then
                                    Mid(ZugIdent, LZhl, 1) = Mid(ZwiU, StdAnz, 1)
                                    Anz = Anz + 1                   ' nur ein Eintrag zu der Überlänge möglich
                                End If
                            Next StdAnz

                            ' --- Prüfung ob eine passende Anzahl von Merkmalen ausgewählt wurde
                            If Anz <> 1 Then
                                KzFehl = True                       ' Fehler-Kennung
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Disables all twenty feature boxes and resets RiUn and KuZu to "XX"; the other masks are left
    ''' as they are, which is why RadioButton2 and RadioButton7 call P04 right after it.
    ''' </summary>
    Private Sub P02_CheckBoxenSperren()

        ' -- Funktion:
        '       Die 4-spaltigen CheckBoxen werden gesperrt.
        '   ----------------------------------------
        CheckBox1.Enabled = False
        CheckBox2.Enabled = False
        CheckBox3.Enabled = False
        CheckBox4.Enabled = False
        CheckBox5.Enabled = False
        CheckBox6.Enabled = False
        CheckBox7.Enabled = False
        CheckBox8.Enabled = False
        CheckBox9.Enabled = False
        CheckBox10.Enabled = False
        CheckBox11.Enabled = False
        CheckBox12.Enabled = False
        CheckBox13.Enabled = False
        CheckBox14.Enabled = False
        CheckBox15.Enabled = False
        CheckBox16.Enabled = False
        CheckBox17.Enabled = False
        CheckBox18.Enabled = False
        CheckBox19.Enabled = False
        CheckBox20.Enabled = False
        Filter_RiUn = "XX"          ' nicht zu verwendende Unter-Filter auf alle ändern
        Filter_KuZu = "XX"          ' nicht zu verwendende Unter-Filter auf alle ändern

    End Sub

    ''' <summary>
    ''' Enables all twenty feature boxes and resets RiUn and KuZu to "XX" without changing any tick.
    ''' </summary>
    Private Sub P03_CheckBoxenOeffnen()

        ' -- Funktion:
        '       Die 4-spaltigen CheckBoxen werden freigegeben.
        '   ----------------------------------------
        CheckBox1.Enabled = True
        CheckBox2.Enabled = True
        CheckBox3.Enabled = True
        CheckBox4.Enabled = True
        CheckBox5.Enabled = True
        CheckBox6.Enabled = True
        CheckBox7.Enabled = True
        CheckBox8.Enabled = True
        CheckBox9.Enabled = True
        CheckBox10.Enabled = True
        CheckBox11.Enabled = True
        CheckBox12.Enabled = True
        CheckBox13.Enabled = True
        CheckBox14.Enabled = True
        CheckBox15.Enabled = True
        CheckBox16.Enabled = True
        CheckBox17.Enabled = True
        CheckBox18.Enabled = True
        CheckBox19.Enabled = True
        CheckBox20.Enabled = True
        Filter_RiUn = "XX"              ' Unter-Filter auf alle ändern
        Filter_KuZu = "XX"              ' Unter-Filter auf alle ändern

    End Sub

    ''' <summary>
    ''' Unticks CheckBox1 to CheckBox16 and ticks CheckBox17 to CheckBox20. The handlers update the
    ''' masks box by box, and the final direct assignments leave RiUn and KuZu at "XX" even where a
    ''' box was already ticked and no event fired.
    ''' </summary>
    Private Sub P04_CheckBoxenLoeschen()

        ' -- Funktion:
        '       Die 4-spaltigen CheckBoxen werden gelöscht.
        '   ----------------------------------------
        CheckBox1.Checked = False
        CheckBox2.Checked = False
        CheckBox3.Checked = False
        CheckBox4.Checked = False
        CheckBox5.Checked = False
        CheckBox6.Checked = False
        CheckBox7.Checked = False
        CheckBox8.Checked = False
        CheckBox9.Checked = False
        CheckBox10.Checked = False
        CheckBox11.Checked = False
        CheckBox12.Checked = False
        CheckBox13.Checked = False
        CheckBox14.Checked = False
        CheckBox15.Checked = False
        CheckBox16.Checked = False
        CheckBox17.Checked = True
        CheckBox18.Checked = True
        CheckBox19.Checked = True
        CheckBox20.Checked = True
        Filter_RiUn = "XX"              ' Unter-Filter auf alle ändern
        Filter_KuZu = "XX"              ' Unter-Filter auf alle ändern

    End Sub

    ''' <summary>
    ''' Splits the route text at "," or ";" into this row's DiPla_Filter slots from 0 upward; e.g.
    ''' "R1,R2" stores "R1" in slot 0 and "R2" in slot 1. When the slot number grows beyond
    ''' DiPla_DimFilter, P79_DimDiAnpassenFilter is called before the next write.
    ''' </summary>
    Private Sub P05_IndiFilterRouten(ByRef f As String)

        ' -- Funktion:
        '       Der angegebene Parameter wird als Routen-Code eingetragen
        '   ----------------------------------------

        Dim Filter_Route As String
        Dim LastPos As Int16

        ' RTrim drops trailing blanks, while leading blanks and blanks after a separator stay in
        ' the pieces. LastPos lies one past the trimmed text, so the last piece is written once x
        ' passes it.
        LastPos = Len(RTrim(f)) + 1

        Filter_Route = Nothing
        ' The form-level counters are reused here: x walks the characters and y counts the slots
        ' written.
        x = 1
        y = 0

        Do
            If x > LastPos Then
                PlanEx_Main.DiPla_Filter(PlanEx_Main.DiPla_Index, y) = Filter_Route
                Exit Do
            End If

            If Mid(f, x, 1) = "," Or Mid(f, x, 1) = ";" Then
                PlanEx_Main.DiPla_Filter(PlanEx_Main.DiPla_Index, y) = Filter_Route
                y = y + 1
                If y > PlanEx_Main.DiPla_DimFilter Then PlanEx_Main.P79_DimDiAnpassenFilter()
                Filter_Route = Nothing
            Else
                ' Mid past the end of the text returns an empty string, so the extra step at
                ' LastPos adds nothing to the piece.
                Filter_Route = Filter_Route & Mid(f, x, 1)
            End If
            x = x + 1
        Loop

    End Sub

#End Region

#End Region
End Class
