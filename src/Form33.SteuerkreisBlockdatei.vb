Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class Form33
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Writes the _STA.bl9 block file: the header first, then the track records of every occupied
    ''' cell, rows by increasing y and columns by increasing x. This loop order fixes the track IDs
    ''' that P55 hands out.
    ''' </summary>
    Private Sub P54_GleisBlock(ByRef xl As Byte, ByRef xh As Byte, ByRef yl As Byte, ByRef yh As Byte)
        'änder-Vermerk: Doppelbelegung 25.11.03
        '------------
        'Erzeugen der Block-Datei für die Stellwerkstrecke
        'Modul-Aufruf innerhalb Programm: 03_Schreiben der Anlagen-Datei
        'Verarbeitung der übergebenen Sys-Var
        '   xl,xh = low-high x-Wert des Symbols in SteuStreck_Symbol
        '   yl,yh = low-high y-Wert des Symbols in SteuStreck_Symbol
        '------------
        Dim Ady As Single
        Dim Adx As Single
        Dim GlMittAdh As Integer
        Dim Pfadname As String
        Dim DateiGleis1 As System.IO.FileStream
        Dim BinWriter As Object
        Dim lfd_GleisIdNr As Integer = 0
        Dim Gleistyp, Symbolart As Byte
        Dim rest As Byte
        Dim x, y As Byte

        '-------------------------------------
        If KzPlanExOrdner = True Then
            Pfadname = Pfad_EEP & "Blocks\Track_objects_waterway\PlanEx_StKreise\" & GlAnl_Name
        Else
            Pfadname = Pfad_EEP & "Blocks\Track_objects_waterway\" & GlAnl_Name
        End If
        System.IO.Directory.CreateDirectory(Pfadname)


        ' FileMode.Create replaces an existing file of the same name.
        DateiGleis1 = New System.IO.FileStream(Pfadname & "\" & GlAnl_Name & "_STA.bl9", IO.FileMode.Create)
        Try
        ' BinWriter is an Object, so each Write overload is chosen at run time from the value's
        ' type. Changing the declared type of a header field changes its width in the file.
        BinWriter = New System.IO.BinaryWriter(DateiGleis1)

        ' '2017 ------------- Necessary for beginner ##################
        Dim A_Hoehe As Byte = CByte(SteuStr_Y_High + 1)
        ' Example: SteuStr_Y_High 2 gives A_Hoehe 3 and a height of 800, stored as -800. CByte
        ' throws if the high index is 255 or more.
        Rahmen_Hoehe = CInt(400 + ((A_Hoehe - 1) * 200))
        Rahmen_Hoehe = Rahmen_Hoehe * -1

        Dim A_Breite As Byte = CByte(SteuStr_X_High + 1)
        ' Example: SteuStr_X_High 2 gives 400 + 3 * 200 = 1000.
        Rahmen_Breite = CInt(400 + A_Breite * 200)
        ' Must run before the header is written. The extra beginner track added after the grid is
        ' counted in AnzSteuerGleise, and the frame grows by 400.
        If BauAuspraegung < 1 Then
            Rahmen_Hoehe = Rahmen_Hoehe - 400           'Sonderbehandlung für Einsteiger: Streckenblock belegt P08-Z0-Daten
            AnzSteuerGleise = AnzSteuerGleise + 1       'Sonderbehandlung für Einsteiger: Streckenblock belegt P08-Z0-Daten
        End If

        BinWriter.Write(Datei_Kennung_SK)
        BinWriter.Write(Rahmen_Breite)
        BinWriter.Write(Rahmen_Hoehe)
        BinWriter.Write(Anzahl_Immos)
        BinWriter.Write(AnzSteuerGleise)            'Kennzahl der Block-Hilfen

        ' Throws FormatException if TempStrGlId is not a number.
        Gleisstil_ID = Convert.ToInt32(TempStrGlId)

        Kz_Oberleit = 0       'Symbole der SteuerStrecken mit oder ohne LH-Draht Kz_Oberleit
        'das erst Quadrat beginnt bei -1*Rahmen_hoehe und nicht bei 0(Null)   ???

        '2017 -----------
        For y = 0 To SteuStr_Y_High Step 1                                  'y-Y-Achse
            ZProgBar = ZProgBar + 1
            ' ZProgBar grows by one per row and is not reset here. ProgressBar throws if Value
            ' passes Maximum.
            ProgressBar2.Value = ZProgBar

            Adx = 200
            ' Rows run downwards. With Rahmen_Hoehe -800, y = 0, 1, 2 give 600, 400, 200.
            GlMittAdh = CInt((Rahmen_Hoehe * -1) - 200 - y * 200)          '2017 ------------- Necessary for beginner ##################
            'die erste Zeile einer Reihe der FeldMatrix -> Y = 1
            '.... = (-1 * neue FeldHöhe) , weil ohne Umkehr werden die Z-Werte
            'zu groß und negativ = Eingabe von Gleisen wird verhindert  (weil die Feld-Y-Dimension = 2500 ist)?!!

            For x = 0 To SteuStr_X_High Step 1                             'x-Y-Achse

                ' 255 marks an empty cell, which writes no record.
                If SteuStreck_Symbol(x, y) <> 255 Then
                    Symbolart = SteuStreck_Symbol(x, y)
                    rest = SteuStreck_Ausrichtung(x, y)
                    ' A copy is passed because P55 takes the value ByRef; this way the callee
                    ' cannot move the column counter.
                    Ady = Adx
                    Call P55_GleisParameter(DateiGleis1, Ady, GlMittAdh, lfd_GleisIdNr, Symbolart, rest, x, y, xl, xh, yl, yh)
                End If
                ' Advanced for empty cells too, so every column keeps its 200-unit slot starting
                ' at 200.
                Adx = Adx + 200
            Next x
        Next y

        '2017 Special situation for beginners who did not yet place a track
        If BauAuspraegung < 1 Then                                      'Sonderbehandlung für Einsteiger:
            x = xl                                                 '2017 ------------- Necessary for beginner ##################
            'Streckengleis wird auf Streckengleis 1. Zeile geschrieben
            'dadurch wird andere Strecke oder Abstellgruppe im Streckenblock verhindert
            yh = yh + 1
            ' yh is ByRef, so the added row also reaches the caller and widens the range test in
            ' P55.
            y = yh
            Symbolart = 0          'Gerade Gleis
            rest = 9               'Nord-Süd Ausrichtung
            ' Example: Rahmen_Hoehe -1200 and y 3 give 1200 - 200 - 800.9 = 199.1, which CInt
            ' rounds to 199.
            GlMittAdh = CInt((Rahmen_Hoehe * -1) - 200 - ((y * 200) + 200.9)) 'neue Höhe erste Zeile
            ' Placed in the first column at offset 200. The counter is passed on, so this track's
            ' ID follows the last grid track.
            P55_GleisParameter(DateiGleis1, 200, GlMittAdh, lfd_GleisIdNr, Symbolart, rest, x, y, xl, xh, yl, yh)
        End If

        DateiGleis1.Flush()   ' Write data to disk
        Finally
        DateiGleis1.Close()
        End Try
    End Sub
    Private Sub P55_GleisParameter(ByRef BlockBinary As System.IO.FileStream,
                                   ByRef Adr_Breite_imSymbol As Single,
                                   ByRef Adr_Hoehe As Integer,
                                   ByRef LfdIdNr As Integer,
                                   ByRef s As Byte,
                                   ByRef r As Byte,
                                   ByRef x As Byte, ByRef y As Byte,
                                   ByRef xl As Byte, ByRef xh As Byte,
                                   ByRef yl As Byte, ByRef yh As Byte)
        Dim cc As Single
        Dim RaumEntfernalt As Single
        Dim HoeheX As Long
        Dim KzTemperaturHoeheNeu As Boolean
        Dim AnsX, AnsR As Byte                        '2017 ------------- Necessary for beginner ##################
        Dim AnsY As Integer
        Dim ans_s As Byte                             '2017 ------------- Necessary for beginner ##################
        Dim nachbar_s, nachbar_r As Byte              '2017 ------------- Necessary for beginner ##################

        If r = 9 Then                   'Gleisausrichtung Nord-Süd
            ' r is ByRef, so the caller's orientation becomes 0 too. The table lookups below and
            ' the P56/P57 keys then use orientation 0.
            r = 0                       'Substitution von Abfragen kann auf 1 verzichtet werden
            KzTemperaturHoeheNeu = True 'temporäre Höhe neu errechnen!

            ' Anlage_Version must hold two-digit numbers at positions 31, 42, 45 and 48.
            ' Convert.ToSingle throws on text it cannot parse.
            cc = Convert.ToSingle(Mid(Anlage_Version, 31, 2))
            RaumEntfernalt = cc
            cc = Convert.ToSingle(Mid(Anlage_Version, 42, 2)) * 10     'Meter - Zuweisung
            cc = cc + Convert.ToSingle(Mid(Anlage_Version, 45, 2)) * 10 'Dezimeter - Zuweisung
            cc = cc + Convert.ToSingle(Mid(Anlage_Version, 48, 2))     'Zentimeter - Zuweisung
            ' cc = 33 gives "100,033", read as 100.033 under any culture. cc must stay below 1000,
            ' since only the first three digits fit into the string.
            Dim strNew As String = "100,   "
            Mid(strNew, 5, 3) = cc.ToString("000")
            cc = Convert.ToSingle(strNew, System.Globalization.CultureInfo.GetCultureInfo("de-DE"))
            ' Example: "05" at 31 and "01", "02", "03" at 42, 45, 48 give cc = 10 + 20 + 3 = 33,
            ' RaumEntfernalt = 5 + 100.033 = 105.033 and Pos_Z = 10503.3.
            RaumEntfernalt = RaumEntfernalt + cc                       '???? Physikalisches Sinnergebnis erforderlich ?????
            'die Funktion's-Variable RaumEntferAlt wird verwendet um die erforderliche Temporäre Höhe eines Gleises zu erreichen

        Else
            KzTemperaturHoeheNeu = False
        End If

        'Komplettausgabe eines Gleises (für jede Symbolart vorhanden)
        Dim SymetrieIndex As Byte                           'Lfd-Gleisnummer der Folgefunktionen
        Dim SymetriePos_X, SymetriePos_Y As Byte
        SymetrieIndex = 0
        Do                                                  'Kennzeichen dafür, dass keine weiteren Gleise angehängt sind
            If SBlock_LfdGlNr(s, r, SymetrieIndex) = 0 Then Exit Do

            GUID1_4 = GBlock_GUID1_4(SBlock_GleisTyp(s, r, SymetrieIndex))       'GleisTyp für BinaerDatei festlegen
            GUID5_8 = GBlock_GUID5_8(SBlock_GleisTyp(s, r, SymetrieIndex))       'GleisTyp für BinaerDatei festlegen
            GUID9_12 = GBlock_GUID9_12(SBlock_GleisTyp(s, r, SymetrieIndex))     'GleisTyp für BinaerDatei festlegen
            GUID13_16 = GBlock_GUID13_16(SBlock_GleisTyp(s, r, SymetrieIndex))   'GleisTyp für BinaerDatei festlegen
            Kruemmung = CSng(BlockTab_Kruemmung(SBlock_Kruemmung(s, r, SymetrieIndex)))
            Torsion = 0                             '2017 ------------- Necessary for beginner ##################
            Fuehrungsv = 0                          '2017 ------------- Necessary for beginner ##################
            Laenge = SBlock_Laenge(s, r, SymetrieIndex) 'Gleislänge für Bin-Datei festlegen
            AnfClsId = GBlock_GUID1_4(SBlock_GleisTyp(s, r, SymetrieIndex))

            Pos_X = Adr_Breite_imSymbol + SBlock_Adresse(s, r, SymetrieIndex)    'Abstand Gleis zur y-Achse im Symbol
            Pos_Y = Adr_Hoehe + BlockTab_HoehenDiff_SK(SBlock_KzHoehe(s, r, SymetrieIndex))
            ' North-south symbols give all their tracks the same Z and leave RefNr_SKA untouched.
            ' Other symbols use one RefNr_SKA per track: 5000 gives 500, the next track 499.9.
            If KzTemperaturHoeheNeu = True Then
                Pos_Z = CSng(RaumEntfernalt * 100)  '2017 ------------- Necessary for beginner ##################
            Else
                Call P58_TempHoeheErmitteln(HoeheX)             'Temporären Höhe ermitteln und auf Ausgangswert zurücksetzen (gilt für alle Symbole)
                Pos_Z = CSng(HoeheX / 10)
            End If
            Dir_X = CSng(BlockTab_AbzwWinkel_SK(SBlock_KzWinkel(s, r, SymetrieIndex), 0))
            Dir_Y = CSng(BlockTab_AbzwWinkel_SK(SBlock_KzWinkel(s, r, SymetrieIndex), 1))
            Dir_Z = 0                                   'Richtungsvektor normalisiert
            Nor_X = CSng(BlockTab_AbzwWinkel_SK(SBlock_KzWinkel(s, r, SymetrieIndex), 2))
            Nor_Y = CSng(BlockTab_AbzwWinkel_SK(SBlock_KzWinkel(s, r, SymetrieIndex), 3))
            Nor_Z = 0                                   'Normalenvektor normalisiert
            Bin_X = 0                                   'Vektor aller Kreuzprodukte N und Dir
            Bin_Y = 0                                   '2017 ------------- Necessary for beginner ##################
            Bin_Z = 1
            ' Incremented before use, so IDs start at 1 and run on across all cells. LfdSigNrSK is
            ' indexed with the same number.
            LfdIdNr = LfdIdNr + 1
            Gleis_ID = LfdIdNr                          'Gleis-ID, welches schon früher beim Aufbau der Folgebeziehungen festgelegt wurde
            Signatur = LfdSigNrSK(LfdIdNr)              '2017 ------------- Necessary for beginner ##################
            ErstFolge1 = SBlock_Fol_Anf(s, r, SymetrieIndex)      'Förderrichtung der Steuerströme (Aufbau der internen Folgebeziehungen als Ursprung)
            ErstFolge2 = SBlock_Fol_End(s, r, SymetrieIndex)
            ErstFolge3 = SBlock_Fol_Abz(s, r, SymetrieIndex)
            ErstFolge4 = SBlock_Fol_Koa(s, r, SymetrieIndex)

            'Verknüpfungs- bzw Folgebeziehung des Gleisanfangs
            If SBlock_Int_Anf(s, r, SymetrieIndex) <> 0 Then  'Gleis Anfang intern verknüpft?
                ' SBlock_Int_* hold a 1-based track index within this symbol, with 0 meaning no
                ' internal link. For example, 3 with WSGleisNr 17 gives ID 19.
                VerbAnf_ID = SBlock_Int_Anf(s, r, SymetrieIndex) - 1 + SteuStreck_WSGleisNr(x, y)
                VerbAnf_Sig = LfdSigNrSK(VerbAnf_ID)
            Else                                                   'Gleis Anfang mit anderem Block verknüpft ?
                'Richtung der möglichen Block-Ziele finden. Nach-Nach-Hilfsvariable
                'Hilfsfunktion der Auswertung, Folgebeziehung der Werte f 
                'und gibt Richtungssymbol aus

                Select Case SBlock_Ext_Anf(s, r, SymetrieIndex)      'Posotionen der Folgeblocksymbole im Strecken-Block = Richt-Sym
                    ' Codes 2, 5 and 7 mean east, west and north; any other code is taken as
                    ' south. The And in the test below does not short-circuit, so once AnsY is
                    ' not negative SteuStreck_Symbol is read at AnsX, AnsY before the xl..xh and yl..yh checks.
                    ' The neighbour must therefore be a valid index even when it lies outside that
                    ' range.
                    Case 2                     'Gleisanfang zeigt nach Osten (nach rechts)
                        AnsX = x + 1
                        AnsY = y
                        nachbar_s = 1
                    Case 5                     'Gleisanfang zeigt nach Westen (nach links)
                        AnsX = x - 1
                        AnsY = y
                        nachbar_s = 4
                    Case 7                     'Gleisanfang zeigt nach Norden (nach oben)
                        AnsX = x
                        AnsY = y + 1
                        nachbar_s = 6
                    Case Else                    'Gleisanfang zeigt nach Süden (nach unten)
                        AnsX = x
                        AnsY = y - 1
                        nachbar_s = 7
                End Select

                'Der gefundene Nachbarblock ist eine Strecke, die das "Austrittssignal" annehmen kann !
                If AnsY >= 0 AndAlso SteuStreck_Symbol(AnsX, AnsY) <> 255 _
                            And SteuStreck_OhneNaba(x, y) = "N" _
                            And AnsX <= xh And AnsX >= xl _
                            And AnsY <= yh And AnsY >= yl Then

                    ans_s = SteuStreck_Symbol(AnsX, AnsY)                'X-Richtungssymbol  und  Y-Richtungssymbol
                    AnsR = SteuStreck_Ausrichtung(AnsX, AnsY)
                    VerbAnf_ID = SteuStreck_WSGleisNr(AnsX, AnsY) + GlNrTab_SK(ans_s, AnsR, nachbar_s)
                    VerbAnf_Sig = LfdSigNrSK(VerbAnf_ID)
                    'Korrekturprogramm der Folgeanforderung; Cheat-Programm für einen speziellen 180-Gradgleisübergang
                    Call P56_KorrFolgeAnf(s, r, ans_s, AnsR, nachbar_r)
                    ' P56 only ever returns 0 or 1, and P57 0 or 2. A 0 keeps the follow code
                    ' taken from the table.
                    If nachbar_r <> 0 Then ErstFolge1 = nachbar_r

                    'Der Ersatzblock ist ein "Blindgleis"
                ElseIf x = Ein_Auto_Auto_X And y = Ein_Auto_Auto_Y Then
                    ' The Ein and Aus cells link to each other. The start of Ein goes to Aus with
                    ' code 2, and the end of Aus goes back to Ein with code 1.
                    VerbAnf_ID = SteuStreck_WSGleisNr(Aus_Auto_Auto_X, Aus_Auto_Auto_Y)
                    VerbAnf_Sig = LfdSigNrSK(VerbAnf_ID)
                    ErstFolge1 = 2

                    'Der Ersatzblock ist kein "Blindgleis"
                Else
                    VerbAnf_ID = 0                                       'Verknüpfung extern; keine Nachfolgeverknüpfung möglich !
                    VerbAnf_Sig = 0
                    ErstFolge1 = 0
                    Call P48_SprungVerknuepfungEingang(x, y)             'Sprung-Verknüpfung mit einem anderen Bhf bei Gleisanfang
                End If
            End If

            ' Verknüpfungs- bzw Folgebeziehung des Gleisendes
            If SBlock_Int_End(s, r, SymetrieIndex) <> 0 Then        'Gleis Ende intern verknüpft?
                VerbEnd_ID = SBlock_Int_End(s, r, SymetrieIndex) - 1 + SteuStreck_WSGleisNr(x, y)
                VerbEnd_Sig = LfdSigNrSK(VerbEnd_ID)
            Else                                                       'Gleis Ende mit anderem Block verknüpft ?
                'Richtung von möglichen Block-Ziel Gleise finden
                'Folgebeziehungen

                Select Case SBlock_Ext_End(s, r, SymetrieIndex)      'Posotionen der Folgeblocksymbole im Strecken-Block = Richt-Sym
                    Case 2                     'Gleisende zeigt nach Osten (nach rechts)
                        AnsX = x + 1
                        AnsY = y
                        nachbar_s = 1
                    Case 5                     'Gleisende zeigt nach Westen (nach links)
                        AnsX = x - 1
                        AnsY = y
                        nachbar_s = 4
                    Case 7                     'Gleisende zeigt nach Norden (nach oben)
                        AnsX = x
                        AnsY = y + 1
                        nachbar_s = 6
                    Case Else                    'Gleisende zeigt nach Süden (nach unten)
                        AnsX = x
                        AnsY = y - 1
                        nachbar_s = 7
                End Select

                'Der gefundene Nachbarblock ist eine Strecke, die das "Austrittssignal" annehmen kann !
                If AnsY >= 0 AndAlso SteuStreck_Symbol(AnsX, AnsY) <> 255 _
                     And SteuStreck_OhneNaba(x, y) = "N" _
                     And AnsX <= xh And AnsX >= xl _
                     And AnsY <= yh And AnsY >= yl Then
                    ans_s = SteuStreck_Symbol(AnsX, AnsY)                'X-Richtungssymbol  und  Y-Richtungssymbol
                    AnsR = SteuStreck_Ausrichtung(AnsX, AnsY)
                    VerbEnd_ID = SteuStreck_WSGleisNr(AnsX, AnsY) + GlNrTab_SK(ans_s, AnsR, nachbar_s)
                    VerbEnd_Sig = LfdSigNrSK(VerbEnd_ID)
                    Call P57_KorrFolgeEnd(s, r, ans_s, AnsR, nachbar_r)  'Korrekturprogramm der Folgeanforderung; Cheat-Programm für einen speziellen 180-Gradgleisübergang
                    If nachbar_r <> 0 Then ErstFolge2 = nachbar_r

                ElseIf x = Aus_Auto_Auto_X And y = Aus_Auto_Auto_Y Then  'Der Ersatzblock ist ein "Blindgleis"
                    VerbEnd_ID = SteuStreck_WSGleisNr(Ein_Auto_Auto_X, Ein_Auto_Auto_Y)
                    VerbEnd_Sig = LfdSigNrSK(VerbEnd_ID)
                    ErstFolge2 = 1

                Else  'Der Ersatzblock ist kein "Blindgleis"
                    VerbEnd_ID = 0                                      'Verknüpfung extern; keine Nachfolgeverknüpfung
                    VerbEnd_Sig = 0                                      '2017 ------------- Necessary for beginner ##################
                    ErstFolge2 = 0                                      '2017 ------------- Necessary for beginner ##################
                    Call P47_SprungVerknuepfungAusgang(x, y)            '2017 ------------- Necessary for beginner ##################
                End If
            End If

            ' Verknüpfungs- bzw Folgebeziehung des Gleisabzweigs
            If SBlock_Int_Abz(s, r, SymetrieIndex) <> 0 Then        'Gleis Abzweig intern verknüpft?
                VerbAbz_ID = SBlock_Int_Abz(s, r, SymetrieIndex) - 1 + SteuStreck_WSGleisNr(x, y)  'Abzweig ent Weiche(Nummer fragen)
                VerbAbz_Sig = LfdSigNrSK(VerbAbz_ID)
            Else
                ' Branch and coupling ends get no neighbour-cell lookup; without an internal link
                ' they are written as 0.
                VerbAbz_ID = 0                                         'Keine Verknüpfung
                VerbAbz_Sig = 0                                       '2017 ------------- Necessary for beginner ##################
                ErstFolge3 = 0
            End If

            ' Verknüpfungs- bzw Folgebeziehung des Gleiskoppel
            If SBlock_Int_Koa(s, r, SymetrieIndex) <> 0 Then        'Gleis Koppel intern verknüpft?
                VerbKoa_ID = SBlock_Int_Koa(s, r, SymetrieIndex) - 1 + SteuStreck_WSGleisNr(x, y)  'Koppel ent Weiche(Nummer fragen)
                VerbKoa_Sig = LfdSigNrSK(VerbKoa_ID)
            Else
                VerbKoa_ID = 0                                         'Keine Verknüpfung
                VerbKoa_Sig = 0
                ErstFolge4 = 0                                        '2017 ------------- Necessary for beginner ##################
            End If

            ' The record values above are held in shared fields, not passed as arguments, so all
            ' of them must be set before this call.
            Call P08_GleisSchreiben(BlockBinary)                      'Ausgabe-Unterprogramm

            SymetrieIndex = SymetrieIndex + 1
            ' At most eight tracks per symbol; a zero in SBlock_LfdGlNr ends the list earlier.
            If SymetrieIndex > 7 Then Exit Do
        Loop

    End Sub
    ''' <summary>
    ''' Sets KorrFolgeAnf to 1 when TabFolgeKorrAnf has a row keyed by this symbol whose list holds
    ''' the neighbour's key; otherwise it stays 0. A key is the two-digit symbol followed by the
    ''' one-digit orientation, so s 3, r 2 gives "032". s must be 0..99 and r 0..9 for the key to
    ''' hold both.
    ''' </summary>
    Private Sub P56_KorrFolgeAnf(ByRef s As Byte, ByRef r As Byte, ByRef ans_s As Byte, ByRef ans_r As Byte, ByRef KorrFolgeAnf As Byte)
        Dim StrTemp1 As String
        Dim StrTemp2 As String
        Dim h1, h2 As Byte
        Dim StrSymReihe As String = "   "
        Dim StrAnsSymReihe As String = "   "

        Mid(StrSymReihe, 1, 2) = s.ToString("00")
        Mid(StrSymReihe, 3, 1) = r.ToString("0")

        Mid(StrAnsSymReihe, 1, 2) = ans_s.ToString("00")
        Mid(StrAnsSymReihe, 3, 1) = ans_r.ToString("0")

        KorrFolgeAnf = 0            'Start-Wert = keine Korrektur möglich !
        h1 = 0                      'TabFolgeKorrAnf / 25-Zeilen; Korrektur der Gleisanfang-Folgeanforderung

        Do                          'Suchen der Symbol-Reihe der Hauptstrecke - "00-X-Y"
            StrTemp1 = Mid(TabFolgeKorrAnf(h1), 1, 3)

            If StrSymReihe = Mid(TabFolgeKorrAnf(h1), 1, 3) Then

                h2 = 0
                Do                             'Suchen der Symbol-Reihe der ansteuernden Strecke - "00-X-Y"
                    ' List entries start at position 5 and then every fourth character (5, 9, 13).
                    ' Rows 0..23 are searched, with up to 11 entries per row.
                    StrTemp2 = Mid(TabFolgeKorrAnf(h1), 5 + h2 * 4, 3)

                    If StrAnsSymReihe = Mid(TabFolgeKorrAnf(h1), 5 + h2 * 4, 3) Then
                        KorrFolgeAnf = 1     'Korrektur-Wert falls kalibriertes Symbol gefunden!
                        Exit Sub
                    End If
                    h2 = h2 + 1
                    If h2 > 10 Then Exit Do
                Loop
            End If
            h1 = h1 + 1
            If h1 > 23 Then Exit Do
        Loop

    End Sub
    ''' <summary>
    ''' Same search on TabFolgeKorrEnd, but it returns 2 and checks up to 8 entries per row.
    ''' </summary>
    Private Sub P57_KorrFolgeEnd(ByRef s As Byte, ByRef r As Byte, ByRef ans_s As Byte, ByRef ans_r As Byte, ByRef KorrFolgeEnd As Byte)
        Dim StrTemp1 As String
        Dim StrTemp2 As String
        Dim h1, h2 As Byte
        Dim StrSymReihe As String = "   "
        Dim StrAnsSymReihe As String = "   "

        Mid(StrSymReihe, 1, 2) = s.ToString("00")
        Mid(StrSymReihe, 3, 1) = r.ToString("0")

        Mid(StrAnsSymReihe, 1, 2) = ans_s.ToString("00")
        Mid(StrAnsSymReihe, 3, 1) = ans_r.ToString("0")

        KorrFolgeEnd = 0            'Start-Wert = keine Korrektur möglich !
        h1 = 0                      'TabFolgeKorrEnd; Korrektur der Gleisende-Folgeanforderung

        Do                          'Suchen der Symbol-Reihe der Hauptstrecke - "00-X-Y"
            StrTemp1 = Mid(TabFolgeKorrEnd(h1), 1, 3)

            If StrSymReihe = Mid(TabFolgeKorrEnd(h1), 1, 3) Then

                h2 = 0
                Do                             'Suchen der Symbol-Reihe der ansteuernden Strecke - "00-X-Y"
                    StrTemp2 = Mid(TabFolgeKorrEnd(h1), 5 + h2 * 4, 3)

                    If StrAnsSymReihe = Mid(TabFolgeKorrEnd(h1), 5 + h2 * 4, 3) Then
                        KorrFolgeEnd = 2     'Korrektur-Wert falls kalibriertes Symbol gefunden!
                        Exit Sub
                    End If
                    h2 = h2 + 1
                    If h2 > 7 Then Exit Do
                Loop
            End If
            h1 = h1 + 1
            If h1 > 23 Then Exit Do
        Loop

    End Sub
    ''' <summary>
    ''' Returns the current RefNr_SKA and lowers it by one, so each call gives the next lower
    ''' height.
    ''' </summary>
    Private Sub P58_TempHoeheErmitteln(ByRef Hoehe As Long)
        Hoehe = RefNr_SKA
        RefNr_SKA = RefNr_SKA - 1
    End Sub
    ''' <summary>
    ''' Counts the filled targets of line d at positions 1..7, stopping at the first 255; position 0
    ''' is never read. When DiPla_ZielGleisPlus(d) is set, the count stays 0 and is not stored.
    ''' </summary>
    Private Sub P61_ErmittelnAnzahlZiele(ByVal d As Byte)
        Dim lfd_z As Byte
        AnzZieleInDerDA = 0

        If DiPla_ZielGleisPlus(d) = True Then
            Exit Sub
        End If

        For lfd_z = 1 To 7 Step 1                 'bis zum 1.Nicht-Eintrag, weil nach unten geschoben worden ist
            If DiPla_ZielGleise(d, lfd_z) = 255 _
             Then Exit For

            AnzZieleInDerDA = AnzZieleInDerDA + 1 'Anzahl der Ziele pro Diagrammplanzeile
        Next lfd_z

        DiPla_AnzAltZielGleise(d) = AnzZieleInDerDA
    End Sub
    ''' <summary>
    ''' Counts the non-zero entries of each conflict list for line d and target z. The bounds are
    ''' inclusive upper indices, and since i is a Byte they must stay below 255.
    ''' </summary>
    Private Sub P62_ErmittelnAnzahlZielkonflikte(ByVal d As Byte, ByVal z As Byte)

        Dim i As Byte

        AnzKnotenKonflikte = 0
        AnzKnotenKonfWeg1 = 0
        AnzKnotenKonfWeg2 = 0
        AnzWeichenKonflikte = 0
        AnzWeichenKonfWeg1 = 0
        AnzWeichenKonfWeg2 = 0
        AnzPassZieKonflikte = 0
        AnzPassZieKonfWeg1 = 0
        AnzPassZieKonfWeg2 = 0

        For i = 0 To DiPla_DimKnoten Step 1
            If DiPla_KonfliktKnoten(d, z, i) <> 0 Then
                AnzKnotenKonflikte = AnzKnotenKonflikte + 1
            End If
        Next i
        For i = 0 To DiPla_DimKnoWeg1 Step 1
            If DiPla_KonfliktKnoWeg1(d, z, i) <> 0 Then
                AnzKnotenKonfWeg1 = AnzKnotenKonfWeg1 + 1
            End If
        Next i

        For i = 0 To DiPla_DimKnoWeg2 Step 1
            If DiPla_KonfliktKnoWeg2(d, z, i) <> 0 Then
                AnzKnotenKonfWeg2 = AnzKnotenKonfWeg2 + 1
            End If
        Next i

        For i = 0 To DiPla_DimWeichen Step 1
            If DiPla_KonfliktWeichen(d, z, i) <> 0 Then
                AnzWeichenKonflikte = AnzWeichenKonflikte + 1
            End If
        Next i
        For i = 0 To DiPla_DimWeichWeg1 Step 1
            If DiPla_KonfliktWeichWeg1(d, z, i) <> 0 Then
                AnzWeichenKonfWeg1 = AnzWeichenKonfWeg1 + 1
            End If
        Next i

        For i = 0 To DiPla_DimWeichWeg2 Step 1
            If DiPla_KonfliktWeichWeg2(d, z, i) <> 0 Then
                AnzWeichenKonfWeg2 = AnzWeichenKonfWeg2 + 1
            End If
        Next i

        For i = 0 To DiPla_DimPassZie Step 1
            If DiPla_KonfliktPassZie(d, z, i) <> 0 Then
                AnzPassZieKonflikte = AnzPassZieKonflikte + 1
            End If
        Next i
        For i = 0 To DiPla_DimPassZieWeg1 Step 1
            If DiPla_KonfliktPassZieWeg1(d, z, i) <> 0 Then
                AnzPassZieKonfWeg1 = AnzPassZieKonfWeg1 + 1
            End If
        Next i

        For i = 0 To DiPla_DimPassZieWeg2 Step 1
            If DiPla_KonfliktPassZieWeg2(d, z, i) <> 0 Then
                AnzPassZieKonfWeg2 = AnzPassZieKonfWeg2 + 1
            End If
        Next i
    End Sub
    ''' <summary>
    ''' The sums must not exceed 255, or CByte throws. For example, 3 node, 2 switch and 1 pass
    ''' conflicts give 6.
    ''' </summary>
    Private Sub P63_ErmAnzahlHorizontZwiSchriBeiZweitweg()
        AnzBedGem = 0
        AnzBedWeg1 = 0
        AnzBedWeg2 = 0

        AnzHoriZwiSchritte = 3      'Bremsschriitt, Ankunftsschritt und Fahrdienstleiterentscheidung

        AnzBedGem = CByte(AnzKnotenKonflikte + AnzWeichenKonflikte) + AnzPassZieKonflikte
        AnzBedWeg1 = CByte(AnzKnotenKonfWeg1 + AnzWeichenKonfWeg1) + AnzPassZieKonfWeg1
        AnzBedWeg2 = CByte(AnzKnotenKonfWeg2 + AnzWeichenKonfWeg2) + AnzPassZieKonfWeg2
    End Sub
    ''' <summary>
    ''' ZielRef is never cleared here, so its entries must start at 0 for the second loop to tell
    ''' numbered entries apart. Each target takes the current SteuerGleisZielNr before P98 runs. If
    ''' KzFehler is set, counting stops at the value reached so far.
    ''' </summary>
    Private Sub P64_ErmittelnAnzZieleUndZuteilungZielNummer()
        Dim Liste1 As Byte
        Dim PE As Byte
        Dim R As Boolean
        AnzZiele = 0

        'Ermittlung der Zahl der markierten Ziele....
        For PE = 0 To 51 Step 1

            If StaZi_Gleis_X(PE) <> 255 Then

                'Ziel markiert?
                R = GlAnl_Ziel(StaZi_Gleis_X(PE), StaZi_Gleis_Y(PE)) Or
                      GBS_Gewuenscht And Not GlAnl_GBS_DiPlaAnalogie

                ' Not binds tighter than And, and And tighter than Or, so R is GlAnl_Ziel Or
                ' (GBS_Gewuenscht And (Not GlAnl_GBS_DiPlaAnalogie)). With GBS wanted and no
                ' analogy, every PE with a track counts as a target.
                If R Then
                    AnzZiele = AnzZiele + 1
                    ZielRef(PE) = SteuerGleisZielNr
                    Call P98_InterneZielNummernVergabe("S"c)
                    If KzFehler Then Exit Sub

                    If StaZi_Gleis_P(PE) <> 255 Then  'Ziel doppelt markiert?
                        AnzZiele = AnzZiele + 1
                        ' The second mark is stored under the index held in StaZi_Gleis_P, not
                        ' under PE.
                        ZielRef(StaZi_Gleis_P(PE)) = SteuerGleisZielNr 'ZielRef(i+1)
                        Call P98_InterneZielNummernVergabe("S"c)
                        If KzFehler Then Exit Sub
                    End If
                End If
            End If
        Next PE

        'Ein markierter Durchgangszug wir ebenfalls als Ziel behandelt
        If Pas_Dim = 0 Then Exit Sub

        ' Pas_Dim is the inclusive upper index. When it is 0 the method has already returned, so a
        ' list holding only entry 0 is never examined.
        For Liste1 = 0 To Pas_Dim Step 1

            If Pas_AnzProPassZie(Liste1) <> 0 Then
                ' Both loops share ZielRef indices, so only pass entries not already numbered by
                ' the first loop get a target.
                R = ZielRef(Liste1) = 0
                If R Then
                    AnzZiele = AnzZiele + 1
                    ZielRef(Liste1) = SteuerGleisZielNr
                    Call P98_InterneZielNummernVergabe("S"c)
                    If KzFehler Then Exit Sub
                End If
            End If
        Next Liste1
    End Sub

End Class
