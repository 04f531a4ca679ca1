Partial Public Class Form33

    Inherits System.Windows.Forms.Form

    Private AdrHoechsteY_InSteu As Short        'größte benötigte Y-Adresse für Steuerungen (Betriebsstellen, Blöcke,...)
    ''' <summary>
    ''' These start with one element and must be redimensioned before more than index 0 is used.
    ''' </summary>
    Public Shared SprArbAus_X(0) As Short   'Speicherung Zwischenpunkte DirektVebindung X (für Ausgabe 'Gleissystemlage')
    Public Shared SprArbAus_Y(0) As Short   'Speicherung Zwischenpunkte DirektVebindung Y (für Ausgabe 'Gleissystemlage')
    Public Shared SprArbEin_X(0) As Short   'Speicherung Zwischenpunkte DirektVebindung X (für Einlesen aus Datei)
    Public Shared SprArbEin_Y(0) As Short   'Speicherung Zwischenpunkte DirektVebindung Y (für Einlesen aus Datei)
    Public Shared SprArbDim As Short = 0    'Dimension für Speicherung Zwischenpunkte bei Direktverbindung
    Public Shared SprArbInd As Short = 0    'Index für Speicherung Zwischenpunkte bei Direktverbindung
    Private KzFehler As Boolean             'Kennzeichen Fehler festgestellt
    ''' <summary>
    ''' The first dimension is fixed at 256 entries (0..255). The second is the one sized by
    ''' StreuStreck_Dim.
    ''' </summary>
    Public Shared SteuStreck_Symbol(255, 0) As Byte         'Tabelle aller möglichen Steuerstreckensymbole
    Public Shared SteuStreck_Ausrichtung(255, 0) As Byte    'Tabelle aller möglichen Steuerstreckenausrichtungen
    Public Shared SteuStreck_Typ(255, 0) As Char            'Tabelle aller möglichen Steuerstreckentypen (A=Ausfahr,E=Einfahr,D=Durchfahr)
    Public Shared SteuStreck_WSGleisNr(255, 0) As Short     'Tabelle aller möglichen Steuerstrecken-Weichengleisnummern
    Public Shared SteuStreck_WSWeicheNr(255, 0) As Short    'Tabelle aller möglichen Steuerstrecken-Weichenummern
    Public Shared SteuStreck_BedArt(255, 0) As Char         'Tabelle aller verbundener Bedingungsarten (R=Richtung,S=Streckenblock)
    Public Shared SteuStreck_BedValue1(255, 0) As Short     'Tabelle aller Bedingungs_Value_1 (bei 'B' hier Adr_Y des Belegtmelders)
    Public Shared SteuStreck_BedValue2(255, 0) As Short     'Tabelle aller Bedingungs_Value_2 (bei 'B' hier Adr_X des Belegtmelders)
    Public Shared SteuStreck_BedRicht(255, 0) As Char       'Tabelle aller Bedingungs_Richtung (bei 'S' z.B. 'A' für aufsteigend)
    Public Shared SteuStreck_BedGrust(255, 0) As Char       'Tabelle aller Bedingungs_Grussignal (bei Grund-Ausfahr nur 'A' möglich)
    Public Shared SteuStreck_OhneNaba(255, 0) As Char       'Tabelle aller Steuerstrecken ohne Nachbarschaftsausfahr
    Public Shared StX As Short = 0                          'x-Koordinate zur Darstellung der Steuerstrecken
    Public Shared StY As Short = 0                          'y-Koordinate zur Darstellung der Steuerstrecken
    ''' <summary>
    ''' While this is 0, the reset of the control section tables in P02 is skipped.
    ''' </summary>
    Public Shared StreuStreck_Dim As Short = 0              'Dimension für Steuerbereiche bei theoretischen Ausfahrten

    'Daten für Anzeige in Progressbar
    Private ZProgBar As Short                               'Hilfsfeld zum setzen Progressbalken1
    Private Signr As Integer
    Private LfdBlockNr As String = "_00"               'Dateikennung "_NN" je Gleisblock, NN wird in P02 gesetzt
    Private GleisKapGleis As Single                         'Gleiskapazität je Gleisblock (nur Gleis in Gewünschter Länge, Gleis in Weichengrenzen)
    Private GleisKapWeicheA As Single                       'Gleiskapazität je Gleisblock (nur 1. Weiche mit kurzem Gleis <Lng_Gerade>)
    Private GleisKapWeicheB As Single                       'Gleiskapazität je Gleisblock (nur 2. Weiche mit kurzem Gleis <Lng_Gerade>)

    'Definitionen für GBS-Übertragung
    Private GBlock_GUID1_4(3) As Integer         'GBlock GUID Code 1-4 als Unterprogramm je Zeile
    Private GBlock_GUID5_8(3) As Integer         'GBlock GUID Code 5-8 als Unterprogramm je Zeile
    Private GBlock_GUID9_12(3) As Integer        'GBlock GUID Code 9-12 als Unterprogramm je Zeile
    Private GBlock_GUID13_16(3) As Integer       'GBlock GUID Code 13-16 als Unterprogramm je Zeile
    Private BBlock_KzWinkel(1) As Byte           'BBlock 'Ausrichtung in Grad/45' als Unterprogramm je Richtung
    Private BBlock_Kruemmung(1) As Byte          'BBlock 'Krümmung in Grad/45' als Unterprogramm je Richtung
    Private BBlock_Ext_Anf(1) As Byte            'BBlock 'Erweiterung am Anfang/50' als Unterprogramm je Richtung
    Private BBlock_Ext_End(1) As Byte            'BBlock 'Erweiterung am Ende/50' als Unterprogramm je Richtung
    Private BlockTab_HoehenDiff_SK(4) As Double  'Tabelle der kreuzenden Gleise unterschiedlicher Höhe
    Private BlockTab_AbzwWinkel_SK(3, 3) As Double 'Tabelle der unterschiedlichen Abzweigwinkel
    Private TabFolgeKorrAnf(23) As String         'Tabelle für Blockfolgekorrekturen (Anfang)
    Private TabFolgeKorrEnd(23) As String         'Tabelle für Blockfolgekorrekturen (Ende)
    Private LfdSigNr(100) As Integer               'max. bei Doppelausfahr. benötigte Nummer der Signal_Gruppe
    ''' <summary>
    ''' The upper bound of LfdSigNr, kept in step with every ReDim of that array.
    ''' </summary>
    Private Dim_LfdSigNr As Short = 100         'Dimension LfdSigNr

#Region " Vom Windows Form Designer generierter Code "

    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
#End Region

    Private Sub Form33_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Anlagekennung 'PlanEx' erweitern mit Datum und Uhrzeit
        Mid(Anlage_Version, 28, 12) = "EX"
        ' The Mid statement never changes the string's length: ToShortDateString and
        ' ToLongTimeString depend on the culture and are cut to 10 and 8 characters.
        ' Anlage_Version must already reach column 61.
        Mid(Anlage_Version, 31, 10) = Date.Now.ToShortDateString()
        Mid(Anlage_Version, 42, 8) = Date.Now.ToLongTimeString()
        Mid(Anlage_Version, 51, 2) = "00"     'Anz.Block mit 00 vorbesetzen
        Mid(Anlage_Version, 54, 2) = "00"     'Anz.Signal mit 00 vorbesetzen
        Mid(Anlage_Version, 57, 2) = "00"     'Anz.Selectrix mit 00 vorbesetzen
        Mid(Anlage_Version, 60, 2) = "00"     'Anz.Fahrwegelement mit 00 vorbesetzen

        Button1.Enabled = False
        Label3.Visible = False
        Label8.Visible = False
        TextBox2.Visible = False
        If GBS_Gewuenscht = True Then
            Label8.Visible = True             'Für GBS-Betrieb Labeldarstellung (Überschrift für Anzahl Selectrixkontakte) einschalten
            TextBox2.Visible = True           'Für GBS-Betrieb Anzahl Selectrixkontakte anzeigen
        End If

        ' From here on, the unbounded table arrays must already be allocated: GUID rows 0..3,
        ' heights 0..4, angles (3,3), Folge rows 0..23, BBlock 0..1. Otherwise the assignments
        ' fail.
        P90_AnzeigenVorbereiten()

        'GBS_GroupBlock 'GruppenYYY' (ID 11) Zeile 0
        'Tabelle mit GUID-Code (16 Byte) eintragen, kann Standardtabelle sein
        GBlock_GUID1_4(0) = 774228194
        ' Each row's four Integers together make one 16-byte GUID. Negative values carry the top
        ' bit of the signed 32-bit type and must stay as written.
        GBlock_GUID5_8(0) = 1184542157
        GBlock_GUID9_12(0) = -2072760684
        GBlock_GUID13_16(0) = 855207765
        'BBlock 'Block' (ID 21) Zeile 0
        GBlock_GUID1_4(1) = 114822288
        GBlock_GUID5_8(1) = 1184583243
        GBlock_GUID9_12(1) = -1705975617
        GBlock_GUID13_16(1) = -1715716521
        'BBlock 'Block' (ID 21) Zeile 1
        GBlock_GUID1_4(2) = -930485541
        GBlock_GUID5_8(2) = 1151493045
        GBlock_GUID9_12(2) = 1950726570
        GBlock_GUID13_16(2) = 1609682724
        'BBlock 'Block' (ID 21) Zeile 2
        GBlock_GUID1_4(3) = -1333686824
        GBlock_GUID5_8(3) = 1084186109
        GBlock_GUID9_12(3) = 1067000448
        GBlock_GUID13_16(3) = 1493682643

        'Winkelwerte für Krümmungs- und Richtungsberechnung ermitteln
        P78_KruemmungsWinkelEinstellungen() 'Aufruf Unterprogramm

        'Tabelle der unterschiedlichen Höhenlagen kreuzender Gleise anlegen (TY-Signalisierung)
        BlockTab_HoehenDiff_SK(0) = 0
        BlockTab_HoehenDiff_SK(1) = 0
        BlockTab_HoehenDiff_SK(2) = -100
        BlockTab_HoehenDiff_SK(3) = 0
        BlockTab_HoehenDiff_SK(4) = 100

        'Tabelle der unterschiedlichen Abzweigwinkel anlegen (TY-Signalisierung)
        P77_AbzweigWinkelEinstellungen()        'Aufruf Unterprogramm
        BlockTab_AbzwWinkel_SK(0, 0) = 1.0
        BlockTab_AbzwWinkel_SK(0, 1) = 0.0
        BlockTab_AbzwWinkel_SK(0, 2) = 0.0
        BlockTab_AbzwWinkel_SK(0, 3) = 1.0
        BlockTab_AbzwWinkel_SK(1, 0) = -1.0
        BlockTab_AbzwWinkel_SK(1, 1) = 0.0
        BlockTab_AbzwWinkel_SK(1, 2) = 0.0
        BlockTab_AbzwWinkel_SK(1, 3) = -1.0
        BlockTab_AbzwWinkel_SK(2, 0) = -0.00000004371139
        BlockTab_AbzwWinkel_SK(2, 1) = -1.0
        BlockTab_AbzwWinkel_SK(2, 2) = +1.0
        BlockTab_AbzwWinkel_SK(2, 3) = -0.00000004371139
        BlockTab_AbzwWinkel_SK(3, 0) = -0.00000004371139
        BlockTab_AbzwWinkel_SK(3, 1) = +1.0
        BlockTab_AbzwWinkel_SK(3, 2) = -1.0
        BlockTab_AbzwWinkel_SK(3, 3) = -0.00000004371139

        'TabFolgeKorrAnf() laden
        TabFolgeKorrAnf(0) = "000 001 021 041 061 071 081 111            "
        ' Each row starts with its three-digit key, followed by three-digit codes. Keys rise with
        ' the row index (000, 001, 010 ... 111). Every row is padded with spaces to 43 characters.
        TabFolgeKorrAnf(1) = "001 000 031 051 060 070 080 110            "
        TabFolgeKorrAnf(2) = "010 011 040 050 090 091                    "
        TabFolgeKorrAnf(3) = "011 010 020 030 100 101 110 111            "
        TabFolgeKorrAnf(4) = "020 011 040 050 090 091                    "
        TabFolgeKorrAnf(5) = "021 000 031 051 060 070 080 110            "
        TabFolgeKorrAnf(6) = "030 011 040 050 090 091                    "
        TabFolgeKorrAnf(7) = "031 001 021 041 061 071 081 111            "
        TabFolgeKorrAnf(8) = "040 010 020 030 100 101                    "
        TabFolgeKorrAnf(9) = "041 000 031 051 060 070 080 110            "
        TabFolgeKorrAnf(10) = "050 010 020 030 100 101                    "
        TabFolgeKorrAnf(11) = "051 001 021 041 061 071 081 111            "
        TabFolgeKorrAnf(12) = "060 001 021 041 061 071 081 111            "
        TabFolgeKorrAnf(13) = "061 000 031 051 060 070 080 110            "
        TabFolgeKorrAnf(14) = "070 001 021 041 061 071 081 111            "
        TabFolgeKorrAnf(15) = "071 000 031 051 060 070 080 110            "
        TabFolgeKorrAnf(16) = "080 001 021 041 061 071 081 111            "
        TabFolgeKorrAnf(17) = "081 000 031 051 060 070 080 110            "
        TabFolgeKorrAnf(18) = "090 010 020 030 060 100 101 110 111        "
        TabFolgeKorrAnf(19) = "091 010 020 030 060 100 101 110 111        "
        TabFolgeKorrAnf(20) = "100 011 040 050 061 090 091                "
        TabFolgeKorrAnf(21) = "101 011 040 050 061 090 091                "
        TabFolgeKorrAnf(22) = "110 011 001 021 041 061 071 081 090 091 111"
        TabFolgeKorrAnf(23) = "111 011 000 031 051 060 070 080 090 091 110"


        'TabFolgeKorrEnd() laden
        TabFolgeKorrEnd(0) = "000 001 030 050 061 071 081 111    "
        ' Same layout as TabFolgeKorrAnf: key first, keys rising with the row index, and every row
        ' padded to 35 characters.
        TabFolgeKorrEnd(1) = "001 000 020 040 060 070 080 110    "
        TabFolgeKorrEnd(2) = "010 011 021 031 090 091            "
        TabFolgeKorrEnd(3) = "011 010 041 051 100 101 110 111    "
        TabFolgeKorrEnd(4) = "020 001 030 050 061 071 081 111    "
        TabFolgeKorrEnd(5) = "021 010 041 051 100 101            "
        TabFolgeKorrEnd(6) = "030 010 020 040 060 070 080 110    "
        TabFolgeKorrEnd(7) = "031 010 041 051 100 101            "
        TabFolgeKorrEnd(8) = "040 001 030 050 061 071 081 111    "
        TabFolgeKorrEnd(9) = "041 011 021 031 090 091            "
        TabFolgeKorrEnd(10) = "050 000 020 040 060 070 080 110    "
        TabFolgeKorrEnd(11) = "051 011 021 031 090 091            "
        TabFolgeKorrEnd(12) = "060 001 030 050 061 071 081 091 111"
        TabFolgeKorrEnd(13) = "061 000 020 040 060 070 080 090 110"
        TabFolgeKorrEnd(14) = "070 001 030 050 061 071 081 111    "
        TabFolgeKorrEnd(15) = "071 000 020 040 060 070 080 110    "
        TabFolgeKorrEnd(16) = "080 001 030 050 061 071 081 111    "
        TabFolgeKorrEnd(17) = "081 000 020 040 060 070 080 110    "
        TabFolgeKorrEnd(18) = "090 010 041 051 061 100 101        "
        TabFolgeKorrEnd(19) = "091 010 041 051 060 100 101        "
        TabFolgeKorrEnd(20) = "100 011 021 031 090 091            "
        TabFolgeKorrEnd(21) = "101 011 021 031 090 091            "
        TabFolgeKorrEnd(22) = "110 011 001 030 050 061 071 081    "
        TabFolgeKorrEnd(23) = "111 011 000 020 040 060 070 080    "

        'Parameter zum Erstellung des Blockabschlußsegment
        BBlock_KzWinkel(0) = &H0  'Richtung MpB
        BBlock_KzWinkel(1) = &H1  'Richtung BpM
        BBlock_Kruemmung(0) = &H0
        BBlock_Kruemmung(1) = &H0
        ' The start and end extensions are swapped between the two directions, so the 0.25m piece
        ' stays at the same physical end.
        BBlock_Ext_Anf(0) = &H5  '0.25m  'Richtung MpB
        BBlock_Ext_Anf(1) = &H2  '0.1m  'Richtung BpM
        BBlock_Ext_End(0) = &H2  '0.1m  'Richtung MpB
        BBlock_Ext_End(1) = &H5  '0.25m  'Richtung BpM

        'Gleisdurchmesser feststellen Berichtigungswert Maximalwinkel aus Gleisradius bestimmen
        P65_BlockParameterLesen(GlAnl_Winkel, GlAnl_Abstand, GlAnl_Radius, 1)

        'lesen von Winkeln zur Krümmungsberechnung der Block_Segmente
        P76_BlockParameterLesen()               'Aufruf Programm

        'Störungen und Grundstellungen für Kopfbahnhof einlesen und in Tabelle speichern
        P94_SteuerungsTabellenEinlesen()        'Aufruf Unterprogramm

        ' Reset before the control tables are built, so the highest Y address is collected only
        ' from this export.
        AdrHoechsteY_InSteu = 0                 'größte benötigte Adreßanzahl aktualisieren in Steuerungen

        DKWLatNr = 9902                         'höchste Nummer eines Linkssignals
        SigName_DKW = "DKW-Signal_Alt"          'Defaultname des Signales

        'Berechnen Gleiskapazität
        GleisKapGleis = CType(GlAnl_LaengeObj / 100 - 1, Single)                  'max. Kapazität aller Gleise ohne Weichen
        GleisKapWeicheA = CType(Weichen_Lng_Gerade_Lang - 1, Single)          'max. Kapazität aller mit langer A-Gerade (ohne Weiche selbst)
        ' Must stay after the two lines above, since it reads both results.
        GleisKapWeicheB = CType(GleisKapGleis - GleisKapWeicheA - 1, Single)  'max. Kapazität aller mit langer B-Gerade (ohne Weiche selbst)

        Me.Cursor = System.Windows.Forms.Cursors.No
        ' The No cursor covers the form during the export. Button1 keeps the hand cursor.
        Button1.Cursor = System.Windows.Forms.Cursors.Hand

        'nachfolgende Module einblenden
        Me.Show()

        ' The export runs synchronously inside the Load handler. Show comes first so the progress
        ' window is visible, and the window only repaints at the explicit Refresh calls.
        P01_ExportDurchfuehren()

    End Sub

    Private Sub Form33_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' This is set on every close, including after a successful export through Button1.
        KzExportAbbruch = True
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub P01_ExportDurchfuehren()

        Dim KZ_Geloescht As Boolean
        Dim ExitVar As Boolean
        Dim ast As Byte
        Dim ibr As Byte
        Dim d As Short
        Dim cTyp As Char = "G"

        ' The loop includes Kno_Dim. When Kno_Dim is 0 the loop is skipped entirely, so entry 0 is
        ' not reset in that case.
        If Kno_Dim <> 0 Then
            For d = 0 To Kno_Dim Step 1
                Kno_LoeQA_PosX(d) = 0
                Kno_LoeQA_PosY(d) = 0
                Kno_LoeQB_PosX(d) = 0
                Kno_LoeQB_PosY(d) = 0
                Kno_LoeQC_PosX(d) = 0
                Kno_LoeQC_PosY(d) = 0
                Kno_LoeQD_PosX(d) = 0
                Kno_LoeQD_PosY(d) = 0
                Kno_KzFrei(d) = False
            Next
        End If

        ' A layout with BauAuspraegung other than 2 needs at least one pattern in DiPla_Index.
        ' Without one, the error is reported and the window stays open with Button1 disabled.
        If BauAuspraegung <> 2 Then 'bei OpenTrack immer mit Streckenblock = Kopfgleis = DKW
            If DiPla_Index < 1 Then       'ist kein Muster aufnotiert
                Call P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"
                Fehl_Code = "E-F10-BU041"
                Fehl_Detail = True
                Call P99_FehlerBehandlung() 'Fehleraufarbeitung
                Me.Refresh()
                Exit Sub    'diese Anlage kann nicht arbeiten
            End If   'If DiPla_Index < 1 Then
        End If  'If BauAuspraegung <> 2 Then
        Call P71_DienstplanWiderspruechePruefen(cTyp, KZ_Geloescht)
        ' If routes were deleted, Form27 is shown modally and nothing is exported. Button1 stays
        ' disabled.
        If KZ_Geloescht = True Then
            Beep()
            Dim frm27 As New Form27
            frm27.ShowDialog()
        Else    'Kennzeichen Fahrstraßen zu löschen = Nein
            Me.Refresh()
            'Die Inkompatibilität des Kopfgleis zu den Trenngleisen feststellen
            Call P89_InkompatibilitätKopfgleisZuTrenngleisFeststellen(ExitVar, ast, ibr)
            If ExitVar = True Then
                Call P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"
                Fehl_Code = "E-F33-P0101"
                ' ast and ibr become the error inserts, so they must hold the conflicting values
                ' when ExitVar is True.
                Fehl_Inserts(0) = ast.ToString()
                Fehl_Inserts(1) = ibr.ToString()
                Call P99_FehlerBehandlung()     'Fehleraufbereitung
                KzFehler = True
                Me.Close()
            Else    'If ExitVar = True Then

                Call P02_GleisBloeckeGenerieren()   'Generierung der Gleisblöcke
                If KzFehler = True Then
                    KzWunschForm = 0
                    Me.Close()
                Else    'If KzFehler = True Then
                    ' Layouts with BauAuspraegung 2 skip control sections, track diagram and
                    ' contacts and go straight to the details.
                    If BauAuspraegung = 2 Then        'OpenTrack
                        'für diese Anlagen keine weiteren Steuerblöcke erzeugen und diese dann auch nicht auf Ergänzungstrakt übertragen
                    Else    'If BauAuspraegung = 2 Then
                        ' The conflict tables are cleared before P20 fills them, and P50 only
                        ' converts what P20 produced. That fixes the order of these calls.
                        Call P86_KonfliktTabellenGrundstellen()     'die KonfliktTabellen_Blöcke in allen Richtungen löschen
                        Call P20_SteuerStrecken()                   'Steuerstrecken-Blöcke generieren
                        If KzFehler = True Then
                            KzWunschForm = 0
                            Me.Close()
                            Exit Sub
                        End If  'If KzFehler = True Then
                        Call P50_SteuerBloeckeGenerieren()  'erzeugte Steuerstrecken zu Steuerblöcken umwandeln
                        If KzFehler = True Then
                            KzWunschForm = 0
                            Me.Close()
                            Exit Sub
                        End If  'If KzFehler = True Then
                        If GBS_Gewuenscht = True Then
                            Call P65_GBSGeruestErstellen(Glx_Low, Glx_High, Gly_Low, Gly_High)  'GBS-Gerüst vorbereiten
                            If KzFehler = True Then
                                KzWunschForm = 0
                                Me.Close()
                                Exit Sub
                            End If
                            Call P67_GBS_SymboleAufbereiten()
                            If KzFehler = True Then
                                KzWunschForm = 0
                                Me.Close()
                                Exit Sub
                            End If
                        End If
                        ' Contacts, lantern correction and diagram output run only for
                        ' BauAuspraegung 0. The P65/P67 diagram preparation above runs for every
                        ' value except 2.
                        If BauAuspraegung > 0 Then       'Anlage ist nicht Block
                        Else
                            'die Selectrixkontaktliste aufstellen und eintragen
                            Call P70_KontakteGenerieren()                   'generiert die Blockadressen, Weichenlaternen, Endlageradressen
                            If KzFehler = True Then
                                KzWunschForm = 0
                                Me.Close()
                                Exit Sub
                            End If

                            ' Must follow P70, since it corrects the lanterns P70 created.
                            Call P92_WeichenLaternenStellungen()            'correction of created Weichenlaternen

                            If GBS_Gewuenscht = True Then
                                Call P97_GBS_GleisPlanAusgeben()
                            End If
                        End If  'If BauAuspraegung > 0 Then
                    End If 'If BauAuspraegung = 2 Then

                    Call P91_DetailsAnzeigen()

                    ' Only reached on success, so Button1 enables closing only after a full
                    ' export.
                    Button1.Enabled = True
                    Label3.Visible = True

                End If  'If KzFehler = True Then
            End If  'If ExitVar = True Then
        End If  'If KZ_Geloescht = True Then

    End Sub

    Private Sub P02_GleisBloeckeGenerieren()

        Dim ix As Short = 1             'Zählmerker je Block
        Dim cnt As Short                'Laufindex je Block
        Dim d As Short
        Dim j As Short                  'Laufindex je Steuerbereich

        Dim MinKoor_X As Byte
        Dim MaxKoor_X As Byte
        Dim MinKoor_Y As Byte
        Dim MaxKoor_Y As Byte

        'sind bereits Steuerstrecken vorhanden, löschen
        If StreuStreck_Dim <> 0 Then
            ' The first dimension is always 0..255. The second runs to StreuStreck_Dim, so the
            ' arrays must already be dimensioned to that bound. The symbol's reset value is 255,
            ' not 0.
            For d = 0 To 255 Step 1
                For j = 0 To StreuStreck_Dim Step 1
                    SteuStreck_Symbol(d, j) = 255
                    SteuStreck_Ausrichtung(d, j) = 0
                    'SteuStreck_Typ('A', 'E', 'D')
                    SteuStreck_Typ(d, j) = "A"
                    SteuStreck_WSGleisNr(d, j) = 0
                    SteuStreck_WSWeicheNr(d, j) = 0
                    'SteuStreck_BedArt('S'treckenbesetzung, 'R'ichtung)
                    SteuStreck_BedArt(d, j) = "N"
                    SteuStreck_BedValue1(d, j) = 0
                    SteuStreck_BedValue2(d, j) = 0
                    SteuStreck_BedRicht(d, j) = " "
                    'SteuStreck_BedGrust('A'usfahrt)
                    SteuStreck_BedGrust(d, j) = "A"
                    'SteuStreck_OhneNaba('N'ein, 'J'a)
                    SteuStreck_OhneNaba(d, j) = "N"
                Next
            Next
        End If  'If StreuStreck_Dim <> 0 Then

        'Lfd.SigNr-SignaturTabelle erstellen
        Call P04_SignaturTabelleAnlegen()

        'Maximum des Fortschrittsbalkens aus allen Blöcken ermitteln
        ProgressBar1.Maximum = 0
        ' The bar maximum is the sum of each block's Y extent. Blocks spanning Y 3..7 and 10..10
        ' give 5 + 1 = 6. If AnzBl is 0, the maximum stays 0.
        For cnt = 1 To AnzBl Step 1
            ProgressBar1.Maximum += GleisTeilY_High(cnt) - GleisTeilY_Low(cnt) + 1  'alle Blöcke
        Next
        ZProgBar = 0

        Mid(Anlage_Version, 51, 2) = AnzBl.ToString("00") 'Anzahl der Blöcke eintragen

        'Gleise aufbauen und in Steuerung übertragen
        For cnt = 1 To AnzBl Step 1
            ' Coordinates are held as Byte, so only 0..255 can be passed on to P05.
            MinKoor_X = GleisTeilX_Low(cnt)
            MaxKoor_X = GleisTeilX_High(cnt)
            MinKoor_Y = GleisTeilY_Low(cnt)
            MaxKoor_Y = GleisTeilY_High(cnt)
            'BlockTabellenInhalt aus Gleiskoordinaten entnehmen
            Mid(LfdBlockNr, 2, 2) = cnt.ToString("00")

            ' LfdBlockNr must already be at least 3 characters long. Positions 2-3 now hold the
            ' two-digit block number: block 7 becomes "07".
            Call P05_GleisBlock(cnt, MinKoor_X, MaxKoor_X, MinKoor_Y, MaxKoor_Y, LfdBlockNr)

        Next    'For cnt = 1 To AnzBl Step 1

    End Sub

    Private Sub P04_SignaturTabelleAnlegen()

        Dim ix As Short

        'aktuelle Signalnummer je Bereich als Index für lfdSigNummer protokollieren
        For ix = 1 To GlNrAnlage - 1 Step 1
            ' LfdSigNr must already have an upper bound of at least Dim_LfdSigNr. It grows by 100
            ' one slot early: with a bound of 100 it becomes 200 when ix reaches 99, before index
            ' 100 is written.
            If ix = Dim_LfdSigNr - 1 Then
                Dim_LfdSigNr += 100
                ReDim Preserve LfdSigNr(Dim_LfdSigNr)
            End If  'If ix = Dim_LfdSigNr - 1 Then
            LfdSigNr(ix) = Signr
            ' Each area gets a start number 60 above the previous one. If Signr is 100, areas 1, 2
            ' and 3 get 100, 160 and 220. Signr is not reset here, so a second call continues
            ' counting from where the first ended.
            Signr += 60
        Next
    End Sub


End Class
