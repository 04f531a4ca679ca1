' Sets up and runs the automatic window: Load sizes the controls to the screen, fills the
' name/value parameter tables for the layout objects, and enables or greys buttons from the shared
' state flags. The button and menu handlers then start reading a plan, picking a target layout,
' building a new layout, aligning trains or opening help documents. State is shared through
' module-level variables (DiPla_Index, GlAnl_EEPAnlage, KzAusricht, KzZuege, KzFensterAnmKont, the
' Fehl_ fields). Nearly every handler that ends the window first sets KzWunschForm to 0 and then
' closes the form.
Imports System.IO
Partial Public Class Form12_Automatic
    Inherits System.Windows.Forms.Form

    'Indikatoren und Parameter für die Anlagenverarbeitung
    'Für die Parameter der EEP-Objekte

    Private Sub Form12_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Form wird (ein- oder mehrfach) aufgerufen aus der Form-1 (Menüpunkte) 'AnlageEinlesen' , 'EEP-Anlage auswaehlen" oder 'Beenden'
        'Das Form wickelt das Menü und die Automatikbedienungen ab.

        If EEP_Version7 Then
            Me.Text = "PlanEx 2.71 - für EEP 7 - Automatik"
        Else
            Me.Text = "PlanEx 2.71 - für EEP 8 - Automatik"
        End If

        'Einige Fensterparamete definieren bzw. ändern
        KzEditForm = False
        ' Of the four window flags, only KzAutoForm is raised here. KzWunschForm is reset to 0,
        ' the same value each closing path in this form writes before Me.Close.
        KzDienstForm = False
        KzExportForm = False
        KzAutoForm = True
        KzWunschForm = 0    'Kommt aus der sonst sofortigen Fensteränderung

        ' These offsets scale the layout from a 1024x768 base. A 1280x1024 screen gives DiffBreite
        ' 256 and DiffHöhe 256. An 800-wide screen gives -224, which shrinks every control sized
        ' from it.
        DiffBreite = BildBreite - 1024
        DiffHöhe = BildHöhe - 768

        'Größe der Gruppoxen Grundeinstellungen und Option und der ListView korrigieren
        GroupBox4.Width = 885 + DiffBreite
        GroupBox4.Height = 698 + DiffHöhe

        ' The list view grows by the same offsets as its group box, so both keep a fixed margin.
        ' At 1280x1024 the list view is 1108 by 916 and the box is 1141 by 954.
        ListView1.Width = 852 + DiffBreite
        ListView1.Height = 660 + DiffHöhe

        'Buttonpositionen umpositionieren
        Dim Pt1 As New System.Drawing.Point(12, 606 + DiffHöhe)
        ' Only the Y coordinates move with DiffHöhe, which keeps the buttons and the two lower
        ' group boxes pinned to the bottom edge. At DiffHöhe 256, Button4 lands at Y 862 and
        ' Button5 at Y 937.
        Button4.Location = Pt1
        Dim pt2 As New System.Drawing.Point(12, 681 + DiffHöhe)
        Button5.Location = pt2
        Dim pt3 As New System.Drawing.Point(12, 491 + DiffHöhe)
        GroupBox6.Location = pt3
        Dim pt4 As New System.Drawing.Point(12, 547 + DiffHöhe)
        GroupBox7.Location = pt4

        'Object-Parameter belegen
        'Kontakte
        KonParmName(0) = "Position" : KonParmValue(0) = "n"
        ' Each parameter set is two parallel arrays: the name at index i belongs to the value at
        ' the same index i. Edits must change both arrays at the same position. The contact set
        ' fills indices 0 to 28.
        KonParmName(1) = "ParaOderAnti" : KonParmValue(1) = "1"
        KonParmName(2) = "fireOnPara" : KonParmValue(2) = "n"
        KonParmName(3) = "fireOnAnti" : KonParmValue(3) = "n"
        KonParmName(4) = "Teiler" : KonParmValue(4) = "1"
        KonParmName(5) = "ActTeiler" : KonParmValue(5) = "0"
        KonParmName(6) = "TrainSide" : KonParmValue(6) = "n"
        KonParmName(7) = "Route" : KonParmValue(7) = ""
        KonParmName(8) = "SetType" : KonParmValue(8) = "0"
        KonParmName(9) = "SetValue" : KonParmValue(9) = "0"
        KonParmName(10) = "Delay" : KonParmValue(10) = "n"
        KonParmName(11) = "ActDelay" : KonParmValue(11) = "0"
        KonParmName(12) = "TrainID" : KonParmValue(12) = "0"
        KonParmName(13) = "Light" : KonParmValue(13) = "2"
        KonParmName(14) = "LastTrainID" : KonParmValue(14) = "0"
        KonParmName(15) = "LastOfs" : KonParmValue(15) = "0"
        KonParmName(16) = "ConnectF" : KonParmValue(16) = "2"
        KonParmName(17) = "ConnectR" : KonParmValue(17) = "2"
        KonParmName(18) = "VolDist" : KonParmValue(18) = "20"
        KonParmName(19) = "zuStellung" : KonParmValue(19) = "n"
        KonParmName(20) = "Wartender" : KonParmValue(20) = "0"
        KonParmName(21) = "AxisPos" : KonParmValue(21) = "0"
        KonParmName(22) = "AxisFilter" : KonParmValue(22) = ""
        KonParmName(23) = "NameFilter" : KonParmValue(23) = ""
        KonParmName(24) = "TrainNewName" : KonParmValue(24) = ""
        KonParmName(25) = "SignalData" : KonParmValue(25) = "0"
        KonParmName(26) = "KontaktZiel" : KonParmValue(26) = "n"
        KonParmName(27) = "Wechseln" : KonParmValue(27) = "0"
        KonParmName(28) = "clsid" : KonParmValue(28) = "5E9A3049-D465-4602-A285-6A9774DCF1BF"
        'Meldegruppen
        MelParmName(0) = "Position" : MelParmValue(0) = "n"
        ' The group set is short, with indices 0 to 6, and it is the only one with clsid placed
        ' before the name entry.
        MelParmName(1) = "ParaOderAnti" : MelParmValue(1) = "n"
        MelParmName(2) = "fireOnPara" : MelParmValue(2) = "n"
        MelParmName(3) = "fireOnAnti" : MelParmValue(3) = "n"
        MelParmName(4) = "clsid" : MelParmValue(4) = "D180F669-DCCC-42E9-960C-B5305B29F69D"
        MelParmName(5) = "name" : MelParmValue(5) = "xxxxxxx"
        MelParmName(6) = "Key_Id" : MelParmValue(6) = "n"
        'Signal
        SigParmName(0) = "stellung" : SigParmValue(0) = "n"
        SigParmName(1) = "wirkungsdistanz" : SigParmValue(1) = "n"
        'Umkehrkontakt
        UmkParmName(0) = "Position" : UmkParmValue(0) = "n"
        ' This set repeats the contact names up to SignalData, but several values differ (for
        ' example VolDist "10" against "20"). It has no KontaktZiel or Wechseln, so clsid sits at
        ' index 26 instead of 28. A set's entries must therefore be found by that set's own
        ' indices.
        UmkParmName(1) = "ParaOderAnti" : UmkParmValue(1) = "1"
        UmkParmName(2) = "fireOnPara" : UmkParmValue(2) = "n"
        UmkParmName(3) = "fireOnAnti" : UmkParmValue(3) = "n"
        UmkParmName(4) = "Teiler" : UmkParmValue(4) = "1"
        UmkParmName(5) = "ActTeiler" : UmkParmValue(5) = "0"
        UmkParmName(6) = "TrainSide" : UmkParmValue(6) = "0"
        UmkParmName(7) = "Route" : UmkParmValue(7) = "0"
        UmkParmName(8) = "SetType" : UmkParmValue(8) = "n"
        UmkParmName(9) = "SetValue" : UmkParmValue(9) = "n"
        UmkParmName(10) = "Delay" : UmkParmValue(10) = "0"
        UmkParmName(11) = "ActDelay" : UmkParmValue(11) = "0"
        UmkParmName(12) = "TrainID" : UmkParmValue(12) = "0"
        UmkParmName(13) = "Light" : UmkParmValue(13) = "2"
        UmkParmName(14) = "LastTrainID" : UmkParmValue(14) = "0"
        UmkParmName(15) = "LastOfs" : UmkParmValue(15) = "0"
        UmkParmName(16) = "ConnectF" : UmkParmValue(16) = "2"
        UmkParmName(17) = "ConnectR" : UmkParmValue(17) = "2"
        UmkParmName(18) = "VolDist" : UmkParmValue(18) = "10"
        UmkParmName(19) = "zuStellung" : UmkParmValue(19) = "0"
        UmkParmName(20) = "Wartender" : UmkParmValue(20) = "0"
        UmkParmName(21) = "AxisPos" : UmkParmValue(21) = "0"
        UmkParmName(22) = "AxisFilter" : UmkParmValue(22) = ""
        UmkParmName(23) = "NameFilter" : UmkParmValue(23) = ""
        UmkParmName(24) = "TrainNewName" : UmkParmValue(24) = ""
        UmkParmName(25) = "SignalData" : UmkParmValue(25) = "0"
        UmkParmName(26) = "clsid" : UmkParmValue(26) = "5E9A3049-D465-4602-A285-6A9774DCF1BF"
        'Fuehrungsset beim Auto
        FuhParmName(0) = "FuhrparkID" : FuhParmValue(0) = "1"
        FuhParmName(1) = "Clsid" : FuhParmValue(1) = "C5A87AD3-EE1E-495D-AFED-CFA786C845AC"
        'Züge
        ZvbParmName(0) = "ZugID" : ZvbParmValue(0) = "n"
        ' Numeric settings are held as text, for example "111.1111" for both speed entries. No
        ' number formatting or culture conversion happens at this point.
        ZvbParmName(1) = "Geschwindigkeit" : ZvbParmValue(1) = "111.1111"
        ZvbParmName(2) = "autopilot" : ZvbParmValue(2) = "1"
        ZvbParmName(3) = "sollgeschwindigkeit" : ZvbParmValue(3) = "111.1111"
        ZvbParmName(4) = "wirkungsdistanz" : ZvbParmValue(4) = "100"
        ZvbParmName(5) = "kupplungvorn" : ZvbParmValue(5) = "1"
        ZvbParmName(6) = "kupplunghinten" : ZvbParmValue(6) = "1"
        ZvbParmName(7) = "Route" : ZvbParmValue(7) = "0"
        ZvbParmName(8) = "LastDir" : ZvbParmValue(8) = "1"
        ZvbParmName(9) = "clsid" : ZvbParmValue(9) = "6FE10FB0-A974-4620-B7A5-D7D047A7903B"
        ' Load sets this name; P61 overwrites it with "#SchaltAuto[;nnn]" for every switching car.
        ZvbParmName(10) = "name" : ZvbParmValue(10) = "#Schaltauto_AS1"
        ZvbParmName(11) = "LightStat" : ZvbParmValue(11) = "0"
        'Ortung
        OrtParmName(0) = "gleissystemID" : OrtParmValue(0) = "4"
        OrtParmName(1) = "gleisID" : OrtParmValue(1) = "n"
        OrtParmName(2) = "parameter" : OrtParmValue(2) = "100"
        OrtParmName(3) = "ausrichtung" : OrtParmValue(3) = "1"
        'Rollmaterial
        RolParmName(0) = "clsid" : RolParmValue(0) = "16095510-0EAB-46AF-B294-CBB6D3516007"
        RolParmName(1) = "ausrichtung" : RolParmValue(1) = "1"
        RolParmName(2) = "bremsung" : RolParmValue(2) = "0"
        RolParmName(3) = "Flags" : RolParmValue(3) = "12"
        RolParmName(4) = "Masse" : RolParmValue(4) = "300"
        RolParmName(5) = "Reibung" : RolParmValue(5) = "2"
        RolParmName(6) = "maxbremsung" : RolParmValue(6) = "50"
        RolParmName(7) = "vUeberhang" : RolParmValue(7) = "0"
        RolParmName(8) = "hUeberhang" : RolParmValue(8) = "180"
        RolParmName(9) = "name" : RolParmValue(9) = "SchaltAuto_As1"
        RolParmName(10) = "typ" : RolParmValue(10) = "STRASSE\SCHALTAUTO_AS1.3dm"
        RolParmName(11) = "LightStat" : RolParmValue(11) = "0"
        RolParmName(12) = "Hook" : RolParmValue(12) = "0"
        RolParmName(13) = "ImmoIdx" : RolParmValue(13) = "0"
        RolParmName(14) = "zuStellung" : RolParmValue(14) = "0"
        RolParmName(15) = "Wartender" : RolParmValue(15) = "0"
        'Zugmotor
        ZgmParmName(0) = "leistung" : ZgmParmValue(0) = "0.5"
        ZgmParmName(1) = "gang" : ZgmParmValue(1) = "4"
        'Motor
        MotParmName(0) = "leistung" : MotParmValue(0) = "500"
        MotParmName(1) = "u1" : MotParmValue(1) = "400"
        MotParmName(2) = "u2" : MotParmValue(2) = "4000"
        MotParmName(3) = "u3" : MotParmValue(3) = "8000"
        'Getriebe
        GtrParmName = "treibradradius" : GtrParmValue = "40"
        'Gang
        GngParmName = "uebersetzung" : GngParmValue = "n"
        'Achsen
        AchParmName(0) = "Parameter" : AchParmValue(0) = "0"
        AchParmName(1) = "Velocity" : AchParmValue(1) = "0"

        ' With DiPla_Index 0, the settings and build buttons are greyed and alignment is switched
        ' off. Any other value colours them active and allows alignment.
        If DiPla_Index = 0 Then
            Button4.ForeColor = Color.Gray
            Button5.ForeColor = Color.Gray
            Button5.BackColor = Color.LightGray
            Button7.Image = Sym_Ausricht_Deakt
            KzAusricht = False
        Else
            GroupBox4.Text = "Schaltplan der Anlage " & GlAnl_Name
            Button4.ForeColor = Color.Black
            Button5.ForeColor = Color.Black
            Button5.BackColor = Color.LawnGreen
            Button7.Image = Sym_Ausricht_Aktiv
            KzAusricht = True

        End If
        ' This test comes after the DiPla_Index branch so that it can override it. With more than
        ' one block, alignment stays off even if a plan is loaded.
        If AnzBl > 1 Then
            Button7.Image = Sym_Ausricht_Deakt
            KzAusricht = False
        End If

        'Für DiPla-Index = 2 - Drucken hat die Enstehung der EEP-Anlage keine Bedeutung
        KzZuege = False
        ' Train dissolving starts disabled each time the window opens. Button8 only beeps while
        ' KzZuege is false.
        Button8.Image = Sym_Zug_Deakt

        StaZi_VerlVon_X = 255 : StaZi_VerlVon_Y = 255
        GroupBox4.Text = "Schaltplan der Anlage " & GlAnl_Name

        ' P01 clears the list view and rebuilds its columns, so it must run before P02 fills in
        ' the details. In the reverse order, the new rows would be wiped.
        P01_DetailAnzeigeVorbereiten()
        P02_DetailsAnzeigen()

        ' The alignment-done flag is reset on every load, so a result from an earlier opening does
        ' not carry over.
        KzAusrichtErfolgt = False

        ' The contact-batch menu item is greyed on each load. It turns black again only after
        ' Form19 has been shown.
        KontakteErmittelnToolStripMenuItem.ForeColor = Color.Gray
        ' KzFensterAnmKont stays set from the last build (mEnde) until P90 reads another plan, so
        ' the info on the registration contacts can be opened when the window is opened again.
        If Not KzFensterAnmKont Then InfoZuDenAnmeldeKontaktenToolStripMenuItem.ForeColor = Color.Gray

        'Das GBS-Handbuch dann verfügbar machen, wenn der Benutzer Interesse bekräftigt hat
        If GBS_Verfuegbar Then GBSHandbuchToolStripMenuItem.Enabled = True

    End Sub

    'Handler für die Menüunterpunkt-Anklickungen durch den Anwender

    'Dateiauswahl-Dialoge vorbereiten
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        'Standarteigenschaften des Dateiauswahl-Dialogfelds einstellen
        With OpenFileDialog1
            ' The dialog defaults are assigned before MyBase.OnLoad. That call raises the Load
            ' event, so Form12_Load already sees configured dialogs.
            .DefaultExt = "plx"
            .Filter = "PlanEx-Anlagen-Dateien (*.plx)|*.plx"
            .CheckFileExists = True
            .InitialDirectory = Pfad_PlanEx & "Anlagen_20\"
            .Title = "PlanEx-Anlagen-Datei laden"
        End With

        'Standarteigenschaften des Dateiauswahl-Dialogfelds einstellen
        With OpenFileDialog2
            .DefaultExt = "Anl3"
            .Filter = "EEP-Anlage (*.anl3)|*.anl3"
            .CheckFileExists = True
            .InitialDirectory = Pfad_EEP & "Anlagen\"
            .Title = "EEP-Anlage auswählen"
        End With
        MyBase.OnLoad(e)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Anlage einlesen

        P90_AnlageEinlesen()
        'War die Anlage mit GBS gekennzeichnet
        If GBS_Gewuenscht Then
            ' The top height grows by a fixed step per row, counting two extra rows. For example,
            ' GBS_AnzZeilen 3 and GBS_Hoehe 0 give 5 × 173.20508 = 866.0254. GBS_NeueZeile is then
            ' set to true.
            GBS_HoeheOben = (GBS_AnzZeilen + 2) * 173.20508 + GBS_Hoehe
            GBS_NeueZeile = True
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'EEP-Anlage auswählen oder neu erstellen

        Dim KzAnAuswahl As Boolean = False
        ' P91 reports through KzAnAuswahl. When it comes back true, error A-F12-BU200 is raised
        ' and the window closes. When it comes back false, the window stays open.
        P91_EEPAnlageAuswaehlen(KzAnAuswahl)
        If KzAnAuswahl Then
            'Aufbau der Datei wegen Namensgleichheit verhinderen
            'Dazu Fehlerbehandlung aufrufen, wobei KzFehler=True bedingt, dass die Datei nicht überschrieben wird
            P98_FehlerBehandlungGrundstellen()
            ' Errors are reported in a fixed order. P98 first resets the error fields, then type,
            ' code and detail flag are filled in, and finally P99 shows the message. Skipping P98
            ' would let fields from an earlier error leak into this one.
            Fehl_Art = "A"c
            Fehl_Code = "A-F12-BU200"
            Fehl_Detail = True
            P99_FehlerBehandlung()

            KzWunschForm = 0
            Me.Close()
        End If
        Exit Sub
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        KzWunschForm = 0
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the settings dialog modally, but only when a plan is loaded (DiPla_Index not 0).
    ''' Otherwise it just beeps.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        'Grundeinstellung verändern
        If DiPla_Index = 0 Then
            Beep()
            Exit Sub
        End If

        Dim Fenster As New Form4

        Fenster.ShowDialog()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim Meld As String
        Dim RLU As Boolean
        Dim AnzlFehlendeKontZiele As Short
        Dim ReferenzTabelle As String

        ' The build needs both a loaded plan and a chosen target layout. Each guard reports its
        ' own error code and leaves the window open.
        If DiPla_Index = 0 Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"c
            Fehl_Code = "A-F12-BU500"
            Fehl_Detail = True
            P99_FehlerBehandlung()
            Exit Sub
        End If

        'Plex eingelesen ?
        If GlAnl_EEPAnlage = Nothing Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"c
            Fehl_Code = "A-F12-BU501"
            Fehl_Detail = True
            P99_FehlerBehandlung()
            Exit Sub
        End If

        'Alle 52 Koinf-Index (A-Z, a-z) eins runterstellen, da die LBO/LWO-Kontakt entgültig weg sind.
        For Index As Byte = 0 To 51
            Koinf_Ind(Index) = 0
        Next
        Koinf_Dim = 1   'Da bei der Itembildung der Kontakte immer von Ind=0 der Koinfparameter entnommen wird

        'Aufbau dieser Anlage durchführen
        ReferenzTabelle = GlAnl_EEPAnlage : P10_ReferenzTabellenAufbauen(ReferenzTabelle)
        ' The progress bar moves through steps 1 to 5 as the stages finish. Step 4 is skipped when
        ' no switching cars are built.
        ProgressBar1.Value = 1

        P12_KontaktZieleVergeben(ReferenzTabelle, RLU) 'RLU : Redundante Lücke Unten aufgetreten
        ' The same RLU flag is handed to each check and tested right after the call. Any failure
        ' jumps to mEnde, which skips all later stages but still runs the cleanup there.
        If RLU Then GoTo mEnde

        ProgressBar1.Value = 2
        P28_TabelleGBSSignale()

        ' In test mode (sTest), the block version check is skipped entirely.
        If Not sTest Then
            P96_BlockVersionsKontrolle(RLU)
            If RLU Then GoTo mEnde
        End If

        ' P18 returns both the failure flag and the number of missing contact targets. That count
        ' becomes the first insert of error A-F12-P1801.
        P18_KontaktZielVollstaendigkeitPruefen(RLU, AnzlFehlendeKontZiele)
        If RLU Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"c
            Fehl_Code = "A-F12-P1801"
            Fehl_Inserts(0) = AnzlFehlendeKontZiele.ToString
            Fehl_Detail = True
            P99_FehlerBehandlung()
            GoTo mEnde     'Fehlermeldung wird angezeigt und zwar egal ob klein oder groß, da nur auf An-Ab gesteuert wird
        End If
        ' P23 fills Meld with the route problem. RTrim strips its trailing blanks before it goes
        ' into error A-F12-P1802.
        P23_RoutenPruefung(RLU, Meld)
        If RLU Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"c
            Fehl_Code = "A-F12-P1802"
            Fehl_Inserts(0) = RTrim(Meld)
            Fehl_Detail = True
            P99_FehlerBehandlung()
            GoTo mEnde     'Fehlermeldung wird angezeigt und zwar egal ob klein oder groß, da nur auf An-Ab gesteuert wird
        End If

        'Sounds einsetzen
        P62_SoundsEinfuegen()

        'Neue Anlage aufbauen
        P30_NeueEEPAnlageAufbauen(ReferenzTabelle)
        ProgressBar1.Value = 3

        'Schaltautos aufbauen
        If HoechsteZugID > 0 Then
            ' Switching cars are inserted only when at least one train ID exists (HoechsteZugID >
            ' 0). This happens after the new layout has been built from the same reference table.
            P60_SchaltAutosEinfuegen(ReferenzTabelle)
            ProgressBar1.Value = 4
        End If

        'Referenztabelle Abgleich
        P19_ReferenzenAbgleich(ReferenzTabelle, RLU)
        ProgressBar1.Value = 5

        ' The comparison is the last check. A failure here, or an error flag raised by any earlier
        ' stage, skips the final pause dialog.
        If RLU Or KzFehler Then GoTo mEnde

        'Für den Benutzer nicht sichtbar, lediglich eine Pause
        Beep()
        ' Form18 is shown modally after a successful build, so the window only closes once it is
        ' dismissed.
        Dim Fenster As New Form18
        Fenster.ShowDialog()

' Every path through the build ends here, whether it failed or succeeded. Settings, build and
' alignment are disabled, and the registration-contact info becomes available.
mEnde:
        'Buttons/Sysmbole umformatieren
        Button4.ForeColor = Color.Gray
        Button5.ForeColor = Color.Gray
        Button5.BackColor = Color.LightGray
        Button7.Image = Sym_Ausricht_Deakt
        KzAusricht = False
        KzFensterAnmKont = True
        InfoZuDenAnmeldeKontaktenToolStripMenuItem.ForeColor = Color.Black

        'Fenster schließen
        KzWunschForm = 0
        ' The window closes after each build attempt, so a new build needs the window to be opened
        ' again.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the alignment dialog only while KzAusricht is true. Before that, it resets the new
    ''' plan position to (0,0) and clears KzAusrichtErfolgt, so Form17 starts from a clean state.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        'Züge ausrichten

        If KzAusricht = False Then
            Beep()
            Exit Sub
        End If

        'Plex_NeuePos wird jetzt unter Steuerung des Funktionsbuttons genutzt. 
        'Er löst das Formular17 aus, cbeachten, dass das Formular nur aufgerufen wird wenn noch ausgerichtet werden kann.
        Plx_NeuePos_X = 0 : Plx_NeuePos_Y = 0
        'Das Si-Formular17 zieht uns rechtzeitig ab, wenn der Benutzer den Abschlussbutton klickt
        'Der Funktionsbutton wird dann auch nicht mehr verfügbar sein.
        KzAusrichtErfolgt = False
        Dim Fenster As New Form17
        Fenster.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens Form20 only while KzZuege is true. Load sets it to false each time the window opens.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        'Züge auflösen
        If KzZuege = False Then
            Beep()
            Exit Sub
        End If
        Dim Fenster As New Form20
        Fenster.ShowDialog()

    End Sub

    Private Sub AnlageEinlesenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnlageEinlesenToolStripMenuItem.Click
        'Anlage einlesen
        Button1_Click(sender, e)
    End Sub

    Private Sub EEPAnlageAuswählenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EEPAnlageAuswählenToolStripMenuItem.Click
        'EEP-Anlage wählen oder neu erstellen
        Dim KzAnAuswahl As Boolean = False
        ' Same selection call as Button2. Here a true result shows a fixed message box instead of
        ' raising error A-F12-BU200, and then the window closes.
        P91_EEPAnlageAuswaehlen(KzAnAuswahl)
        'Programmabbruch bei fehlerhaftem Namen des Schaltautos
        If KzAnAuswahl Then
            ' The name given here is the one P92/P94 check and P61 writes.
            MessageBox.Show("In der EEP-Anlage befindet sich ein Schaltauto mit einem ungültigen Namen! Dem Namen '#SchaltAuto' darf nur ein Semikolon und eine 3-stellige Nummer folgen. (P94) ", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
            KzWunschForm = 0
            Me.Close()
        End If
        Exit Sub
    End Sub

    Private Sub BeendenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeendenToolStripMenuItem.Click
        'Programm beenden anstossen
        KzWunschForm = 0
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the contact batch through Form19. Without a selected target layout, it beeps and
    ''' returns.
    ''' </summary>
    Private Sub KontakteErmittelnToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KontakteErmittelnToolStripMenuItem.Click
        'Kontaktbatch aufbauen

        'Wurde keine Version (A-) von PlanEx gewählt, dann geht nichts
        If GlAnl_EEPAnlage = Nothing Then
            Beep()
            Exit Sub
        End If

        'Batch erstellen
        Dim Fenster As New Form19
        Fenster.ShowDialog()
        KontakteErmittelnToolStripMenuItem.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Available only after a build has reached mEnde and set KzFensterAnmKont. Before that, it
    ''' beeps.
    ''' </summary>
    Private Sub InfoZuDenAnmeldeKontaktenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InfoZuDenAnmeldeKontaktenToolStripMenuItem.Click
        'Info über Anmeldekontakte anzeigen

        If KzFensterAnmKont = False Then
            Beep()
            Exit Sub
        End If
        Dim Fenster As New Form26
        Fenster.ShowDialog()
    End Sub

    ''' <summary>
    ''' Pfad_PDF is the reader program that gets started. The document path is wrapped in double
    ''' quotes, so a folder name with spaces reaches the reader as one argument. If the reader is
    ''' not found, P92 reports it.
    ''' </summary>
    Private Sub KurzanleitungToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KurzanleitungToolStripMenuItem.Click
        'Kurzanleitung im PDF-Reader anzeigen, sofern der Reader vorhanden ist
        If File.Exists(Pfad_PDF) Then
            System.Diagnostics.Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanExKuAnGes20.pdf""")
        Else
            P92_TextHandbuchReaderFehlt()
        End If
    End Sub

    Private Sub HandbuchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HandbuchToolStripMenuItem.Click
        'Handbuch für PlanEx im PDF-Reader anzeigen, sofern der Reader vorhanden ist
        If File.Exists(Pfad_PDF) Then
            System.Diagnostics.Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanEx20.pdf""")
        Else
            P92_TextHandbuchReaderFehlt()
        End If
    End Sub

    Private Sub TechnicalManualToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TechnicalManualToolStripMenuItem.Click
        'Technisches Handbuch im PDF-Reader anzeigen, sofern der Reader vorhanden ist
        If File.Exists(Pfad_PDF) Then
            System.Diagnostics.Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanExTeMa20.pdf""")
        Else
            P92_TextHandbuchReaderFehlt()
        End If
    End Sub

    Private Sub DemoAnlagenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DemoAnlagenToolStripMenuItem.Click
        'Beschreibung der Demo-Anlagen im PDF-Reader anzeigen, sofern der Reader vorhanden ist
        If File.Exists(Pfad_PDF) Then
            System.Diagnostics.Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanExDemoAnl20_V7.pdf""")
        Else
            P92_TextHandbuchReaderFehlt()
        End If
    End Sub

    Private Sub InfoToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InfoToolStripMenuItem.Click
        Dim Fenster As New Form22
        Fenster.ShowDialog()
    End Sub

    ''' <summary>
    ''' This menu item is enabled only in Load, and only when GBS_Verfuegbar is true.
    ''' </summary>
    Private Sub GBSHandbuchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GBSHandbuchToolStripMenuItem.Click
        'GBS-Handbuch anzeigen
        If File.Exists(Pfad_PDF) Then
            System.Diagnostics.Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanEx_GBS_V7.pdf""")
        Else
            P92_TextHandbuchReaderFehlt()
        End If
    End Sub

    ''' <summary>
    ''' Process.Start gets the stored address directly and opens it with whatever handler the system
    ''' associates with it.
    ''' </summary>
    Private Sub DarkTrainToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DarkTrainToolStripMenuItem.Click
        'Internetseite anzeigen
        System.Diagnostics.Process.Start(Pfad_DarkTr)
    End Sub

    Private Sub EEPShopToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EEPShopToolStripMenuItem.Click
        'Internetseite des Shops anzeigen
        System.Diagnostics.Process.Start(Pfad_Shop)
    End Sub

    Private Sub LorvivansHomePageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LorvivansHomePageToolStripMenuItem.Click
        'Homepage anzeigen
        System.Diagnostics.Process.Start(Pfad_FM)
    End Sub

    ''' <summary>
    ''' Rebuilds the nine detail columns. Only the trains column and the switches column absorb the
    ''' extra screen width, each taking half of DiffBreite.
    ''' </summary>
    Private Sub P01_DetailAnzeigeVorbereiten()
        'Vorbereiten ListView für Anzeige der Details
        Dim Locx1 As Short
        Dim Locx2 As Short
        ' Worked example: at DiffBreite 256, Locx1 = 100 + 128 = 228 and Locx2 = 433 + 128 = 561.
        ' An odd offset such as 255 gives 227.5, which is rounded when stored in the Short.
        Locx1 = 100 + DiffBreite / 2
        Locx2 = 433 + DiffBreite / 2
        'Spalten bilden
        With ListView1
            .Clear()
            ' At base size, the column widths add up to 848, four less than the 852-wide list
            ' view. Because the two flexible columns together grow by DiffBreite, just as the list
            ' view does, that gap stays the same on any screen.
            .Columns.Add("Lfd.Nr.", 50, HorizontalAlignment.Center)
            .Columns.Add("S-Gl.", 40, HorizontalAlignment.Center)
            .Columns.Add("Z-Gl.", 40, HorizontalAlignment.Center)
            .Columns.Add("Weg", 40, HorizontalAlignment.Center)
            .Columns.Add("Züge", Locx1, HorizontalAlignment.Center)
            .Columns.Add("R-Umk.", 55, HorizontalAlignment.Center)
            .Columns.Add("Verz.", 45, HorizontalAlignment.Center)
            .Columns.Add("Prio.", 45, HorizontalAlignment.Center)
            .Columns.Add("Weichen", Locx2, HorizontalAlignment.Center)
        End With
    End Sub

End Class
