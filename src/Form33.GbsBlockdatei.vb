' Builds the control-desk frame of a GBS-G layout as a binary .bl9 block file, and fills the
' in-memory symbol table that is placed onto that frame. P65 sizes the frame from the block
' ranges, sets the shared row count and track length, writes a header, then writes one track for
' each row entry plus one switch-frame track. Each track goes through P66, which fills class-level
' track fields and passes them to P08_GleisSchreiben. P67 reads GBS_AnzZeilen,
' GBS_AnzGleiseProGBSZeile and GBS_LngZeilen as P65 leaves them, maps each grid cell to a track
' number and position, and adds switch symbols through P67A–D. All of these methods share results
' through class fields rather than return values.
Option Strict Off
Option Explicit On
Imports System.IO
Partial Public Class Form33
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the frame file. Its header track count must equal the number of P66 calls: one per
    ''' entry in every row, plus the final switch-frame track. xl..xh and yl..yh are inclusive block
    ''' ranges, so the code assumes yh is not below yl.
    ''' </summary>
    Private Sub P65_GBSGeruestErstellen(ByVal xl As Byte, ByVal xh As Byte, ByVal yl As Byte, ByVal yh As Byte)
        ' setzt Gerüste für GBS-G

        Const Zeilenlaenge As Integer = 100 ' entspricht der Blockgröße im Editor

        ' Variablendeklarationen
        Dim Laenge_GBS_Rahmen As Single
        Dim Laenge_Gleisfeld As Single
        Dim Pfad As String
        Dim Z As Integer
        Dim U As Byte
        Dim Pos_Z As Integer = 0
        Dim Pos_X As Single
        Dim Pos_X_H As Single
        Dim LfdIdNr As Integer = 0
        Dim ErstFolge3 As Byte
        Dim ErstFolge4 As Byte
        Dim GleisTyp As Byte
        Dim FreieIdNr As Integer

        Dim Block_AnzX As Byte
        Dim Block_AnzY As Byte
        Dim BlockNrX_Max As Byte
        Dim BlockNrY_Max As Byte
        Dim xm As Byte
        Dim ym As Byte

        Dim GBS_Hilf As Short
        Dim GBS_Hilf1 As Short
        Dim RefNr_Max As Single
        Dim y As Byte '  Zähler Blocknummer Hochrechnung
        Dim z1 As Byte '  Zähler Blocknummer Hochrechnung
        Dim Anz As Short
        Dim Blockanzahl As Byte
        Dim Laenge As Single
        Dim NotOfSpa As Byte
        Dim NotOfSpaOffset As Single
        Dim mi As Byte
        ' Declared as Object, so with Option Strict Off every Write below is late bound. The
        ' BinaryWriter overload is picked from the runtime type of each argument, and that type
        ' decides how many bytes reach the file.
        Dim BinWriter As System.Object
        Dim BlockBinary As System.IO.FileStream
        Dim ii As Integer

        '
        'Verzeichnis und Dateiname erstellen für die Ausgabe der Bl9-Datei
        '
        If KzPlanExOrdner Then
            ' With KzPlanExOrdner set, the layout folder is nested one level deeper, under
            ' PlanEx_GBS.
            Pfad = Pfad_EEP + "Blocks\Track_objects_waterway\PlanEx_GBS\" + GlAnl_Name
        Else
            Pfad = Pfad_EEP + "Blocks\Track_objects_waterway\" + GlAnl_Name
        End If

        ' The folder is created first because a FileStream opened with FileMode.Create cannot
        ' create missing directories.
        If System.IO.Directory.Exists(Pfad) Then 'Existiert der Pfad?
        Else 'Wenn der Pfad noch nicht existiert, muss er erstellt werden.
            System.IO.Directory.CreateDirectory(Pfad)
        End If

        'Verzeichnis "Pfad" und Dateiname "_GBS.bl9" erstellen (Achtung: alte gleichnamige Datei wird überschrieben)
        BlockBinary = New System.IO.FileStream(Pfad + "\" + PlanEx_Main.GlAnl_Name + "_GBS.bl9", FileMode.Create)
        ' The Finally block closes the file stream even when a write or a P66/P08 call throws part
        ' way through.
        Try
        BinWriter = New System.IO.BinaryWriter(BlockBinary)

        '************
        ' Bl9-Datei erstellen
        ' ***********

        ' ermitteln der  Ausmaße der Anlage
        Block_AnzY = (yh - yl) + 1

        ' This value is replaced by the grid-based row count further down. Only that later value
        ' reaches the header and the loops.
        PlanEx_Main.GBS_AnzZeilen = Block_AnzY


        'setzt festen Rahmen in Y-Richtung  => 4 Blöcke x 100 = 400m + ((Block_AnzY x 1Block) x 100
        Rahmen_Hoehe = 400 + Block_AnzY * 100
        ' The height is stored as a negative number. For example, 3 block rows give 400 + 300 =
        ' 700, which becomes -700 and then -1000.
        Rahmen_Hoehe = Rahmen_Hoehe * -1
        Rahmen_Hoehe = Rahmen_Hoehe - 300

        'ermitteln der Anzahl der Gleissymboleinträge in der Gleisbildstellpultanlage
        GBS_AnzGesSymb = 0
        ' The loop counts every cell of the inclusive block rectangle. For example, xl=1, xh=4,
        ' yl=1, yh=3 gives 12.
        For xm = xl To xh
            For ym = yl To yh
                'Anzahl der Signalbausteine für GBS-G-Schaltergerüste wird berechnet
                GBS_AnzGesSymb += 1
            Next
        Next
        ' Fills LfdSigNrGBS from index 1 up. The array grows by 100 slots whenever the index
        ' reaches its last usable slot. Signr is a shared counter that advances by 60 per entry,
        ' so a start value S yields S, S+60, S+120, and so on. A later call continues from the
        ' last value.
        For Anz = 1 To GBS_AnzGesSymb - 1
            'Generiere Signr für globales Feld LfdSigNr, diese Signalnr kann erst generiert werden, nachdem bekannt ist,
            'wieviele Gleissymbole auf der Anlagefläche eingetragen sind.
            If Anz = Dim_LfdSigNrGBS - 1 Then

                Dim_LfdSigNrGBS += 100 ' Anzahl der Signalwerte wird in 100er Schritten erhöht

                ReDim Preserve LfdSigNrGBS(Dim_LfdSigNrGBS)
            End If
            LfdSigNrGBS(Anz) = Signr
            Signr = Signr + 60 'Signalnr geht in 60er Schritten hoch
        Next

        ' The width is 400 + 200 per block column + 400 + 600. Four columns give 400 + 800 + 1000
        ' = 2200.
        Rahmen_Breite = 400 ' seitliche Begrenzung, Zeilenanfang
        For mi = xl To xh
            Rahmen_Breite = Rahmen_Breite + 200
        Next
        Rahmen_Breite += 400 'seitlicher Gruppenabstand und Schrift
        Rahmen_Breite += 600 '  y-Index-Bereich vor den Symbolen;  x-Bereich nach den Symbolen

        ' The count is grid rows plus 3. A grid spanning Gly 1..5 gives 5 - 1 + 3 = 7 rows. P67
        ' depends on this: it uses rows 1..GBS_AnzZeilen-2 for the grid.
        GBS_AnzZeilen = (Gly_High - Gly_Low) + 3 ' x-Felder je dargestellter Zeile
        ' The result is always even because of the factor 2, so halving it below is exact.
        GBS_LngZeilen = ((Glx_High - Glx_Low) + 4) * 2 'alle Zelleneinträge metergerecht, Feldabstand, Anfangsrand, Endrand, Rand 

        'Bestimmung der Anzahl der Gleiseinträge je GBS-Zeile
        Select Case GBS_LngZeilen
            ' Picks how many tracks make up one row and how long a middle track is, in the length
            ' units used for Pos_X. Short grids keep their doubled length and use 3 tracks. Longer
            ' ones are capped at 100 and spread over more tracks.
            Case Is < 101
                GBS_AnzGleiseProGBSZeile = 3
            Case Is < 201
                ' Example: Glx 1..60 gives (59 + 4) * 2 = 126, which is halved to 63. Because 63
                ' is odd it becomes 64, and the row uses 4 tracks.
                GBS_Hilf = GBS_LngZeilen / 2
                GBS_Hilf1 = GBS_Hilf Mod 2
                If GBS_Hilf1 = 0 Then
                    GBS_LngZeilen = GBS_Hilf
                Else
                    GBS_LngZeilen = GBS_Hilf + 1
                End If
                GBS_AnzGleiseProGBSZeile = 4
            Case Is < 301
                GBS_LngZeilen = 100
                GBS_AnzGleiseProGBSZeile = 5
            Case Is < 401
                GBS_LngZeilen = 100
                GBS_AnzGleiseProGBSZeile = 6
            Case Else
                GBS_LngZeilen = 100
                GBS_AnzGleiseProGBSZeile = 7
        End Select

        ' Header order: file marker, width, height, Anzahl_Immos, then the track count. Each
        ' value's runtime type fixes its byte width.
        BinWriter.Write(Datei_Kennung_SK)
        BinWriter.Write(Rahmen_Breite)
        BinWriter.Write(Rahmen_Hoehe)
        BinWriter.Write(Anzahl_Immos)
        ' The +1 counts the single switch-frame track written after the row loop. For example, 7
        ' rows of 4 tracks give 29.
        BinWriter.Write(GBS_AnzZeilen * GBS_AnzGleiseProGBSZeile + 1)

        ' Schleife zum Randaufbau
        Gleisstil_ID = 320
        ' y is a Byte, so the row count must fit 1..255. Each pass writes one full row, from left
        ' to right.
        For y = 1 To GBS_AnzZeilen
            Pos_X = 200.0
            ' Each row sits 100 below the previous one. With Rahmen_Hoehe = -1000, row 1 gets 800,
            ' row 2 gets 700, and so on.
            Pos_Z = (Rahmen_Hoehe * -1) - 100 - (y * 100)
            For U = 1 To GBS_AnzGleiseProGBSZeile
                ' Bestimmung der Ausgabefolge
                Select Case U
                    Case 1 ' Anfangsrand
                        ErstFolge3 = 0
                        ErstFolge4 = 0
                    ' Select Case takes the first matching case, so U = 1 stays the start edge. U
                    ' equal to the track count selects the end edge, which P66 treats as s = 3.
                    ' The track count is at least 3, so these two never coincide.
                    Case GBS_AnzGleiseProGBSZeile ' Zeilenende - der letzte Gleiseintrag
                        ErstFolge3 = 3
                        ErstFolge4 = 0
                    Case Else
                        ErstFolge3 = 0
                        ErstFolge4 = 0
                End Select

                ' P66 takes the X position ByRef, so a copy is passed and the loop's running Pos_X
                ' cannot be altered by the callee.
                Pos_X_H = Pos_X
                P66_GleisParameter(BlockBinary, Pos_X_H, Pos_Z, LfdIdNr, ErstFolge3, ErstFolge4, U, y, xl, xh, yl, yh)

                ' The advance equals the length P66 assigns to the track just written: 600 for the
                ' first and GBS_LngZeilen*100 for each middle one. Each track therefore starts
                ' where the previous one ends. With GBS_LngZeilen = 64, X goes 200, 800, 7200, and
                ' so on. The last track is not followed by another, so X is left unchanged.
                If U = 1 Then
                    Pos_X = Pos_X + 600.0 ' Zeilenbeginn links
                ElseIf U = GBS_AnzGleiseProGBSZeile Then 'letzter Eintrag der Zeile
                Else
                    Pos_X = Pos_X + (GBS_LngZeilen * Zeilenlaenge)
                End If

            Next U
        Next y

        ' Schaltergerüst
        U = 1

        ' yh is ByVal here, so reassigning it affects only this call.
        yh = GBS_AnzZeilen
        y = yh
        ' s = 3 with r = 9 makes P66 take its switch-frame branch: it positions the track from
        ' Anlage_Version and links the track to ID 2.
        ErstFolge3 = 3
        ErstFolge4 = 9

        ' Festsetzung des benötigten vertikalen Zeilenabstandes
        Pos_Z = Pos_Z - 100 ' Festwert für die Symbolrahmen erhöhen

        ' The literal 200.0 goes into a ByRef parameter, so VB passes a temporary copy. The frame
        ' track is placed 100 below the last row and, because U = 1, it gets length 600.
        P66_GleisParameter(BlockBinary, 200.0, Pos_Z, LfdIdNr, ErstFolge3, ErstFolge4, U, y, 1, GBS_AnzGleiseProGBSZeile, 1, yh)

        ' Datei fertigstellen
        ' -------------------
        TextBox1.Text = ""
        TextBox2.Text = ""

        BlockBinary.Flush()
        Finally
        ' und zu
        BlockBinary.Close()
        End Try
        '
    End Sub

    ''' <summary>
    ''' Fills the class-level track fields (GUID parts, length, position, direction, normal, ID,
    ''' signature, neighbour links) for one frame track and hands them to P08_GleisSchreiben. s
    ''' selects the track type and the link rules. r selects the direction row, and r = 9 marks the
    ''' switch-frame track. x is the entry number within its row. LfdIdNr is ByRef and incremented
    ''' here, so IDs rise by one across successive calls.
    ''' </summary>
    Private Sub P66_GleisParameter(ByRef BlockBinary As System.IO.FileStream, ByRef Adr_Breite_imSymbol As Single, ByRef Adr_Hoehe As Integer, ByRef LfdIdNr As Integer, ByRef s As Byte, ByRef r As Byte, ByRef x As Byte, ByRef y As Byte, ByRef xl As Byte, ByRef xh As Byte, ByRef yl As Byte, ByRef yh As Byte)
        ' Abarbeitung Streckengleises
        ' ------------------------
        Dim Temp As Single
        Dim ZeilenTextLaenge As String
        Dim RefNr As Long
        Dim Adr_Breite_i As Short
        Dim KzGBS_Meter As Boolean
        Dim Adr_Breite_f As Single

        ' r is ByRef, so resetting it to 1 also changes the caller's variable. The r = 1 value
        ' then selects both the direction row and the link case further down.
        If r = 9 Then
            r = 1 ' alte Gleiseinträge
            KzGBS_Meter = True ' weitere GBS-G Anlagen werden nach Meterwerten ausgerichtet
            ' Reads a two-character number at position 31. It then builds a three-digit fraction
            ' from the characters at 42, 45 and 48, weighted 10, 10 and 1. For example, 5 with
            ' digits 1, 2 and 3 gives 10 + 20 + 3 = 33, which becomes "400,033" and 400.033, for a
            ' total of 405.033.
            Temp = Convert.ToSingle(Mid(Anlage_Version, 31, 2))
            Adr_Breite_f = Temp
            'Neuberechnung für die erste GBS-G-Anlage
            Temp = Convert.ToSingle(Mid(Anlage_Version, 42, 2)) * 10
            Temp = Temp + Convert.ToSingle(Mid(Anlage_Version, 45, 2)) * 10
            Temp = Temp + Convert.ToSingle(Mid(Anlage_Version, 48, 2))

            ZeilenTextLaenge = "400,   "
            Mid(ZeilenTextLaenge, 5, 3) = Temp.ToString("000")
            ' The comma is read as the decimal separator whatever the current culture, so
            ' "400,155" is 400.155.
            Temp = Convert.ToSingle(ZeilenTextLaenge, System.Globalization.CultureInfo.GetCultureInfo("de-DE"))
            Adr_Breite_f = Adr_Breite_f + Temp
            ' Converting Single to Short rounds to the nearest integer, so 405.033 becomes 405.
            ' Outside this branch, Adr_Breite_i stays 0, which no Gleis_ID can equal.
            Adr_Breite_i = Adr_Breite_f
        Else
            KzGBS_Meter = False ' GBS-G-Anlagen der neuen Version, werden nach Blockanzahl ausgerichtet
        End If

        ' All four GUID parts come from the same GBlock_GleisTyp entry selected by s. This gives
        ' the edge/frame tracks (s = 3) a different block type from the plain row tracks (s = 0).
        GUID1_4 = GBlock_GUID1_4(GBlock_GleisTyp(s, 0, 0))
        GUID5_8 = GBlock_GUID5_8(GBlock_GleisTyp(s, 0, 0))
        GUID9_12 = GBlock_GUID9_12(GBlock_GleisTyp(s, 0, 0))
        GUID13_16 = GBlock_GUID13_16(GBlock_GleisTyp(s, 0, 0))
        Kruemmung = 0.0
        Torsion = 0.0
        Fuehrungsv = 0.0


        ' These lengths match the advances P65 applies to Pos_X, so neighbouring tracks meet end
        ' to end.
        Select Case x  '  Belegungszeilennummer
            Case 1 ' Lage des Anschaltgleises
                Laenge = 600.0
            Case GBS_AnzGleiseProGBSZeile ' letztes Gleis der Zeile
                Laenge = 200.0
            Case Else ' Signal- und Zielgleise
                Laenge = GBS_LngZeilen * 100
        End Select


        AnfClsId = GBlock_GUID1_4(SBlock_GleisTyp(s, 0, 0))
        Pos_X = Adr_Breite_imSymbol
        ' The caller's vertical row position becomes the shared Pos_Y. The shared Pos_Z is set
        ' separately below.
        Pos_Y = Adr_Hoehe
        If KzGBS_Meter Then
            ' In the switch-frame case, Pos_Z comes from the Anlage_Version value times 100; for
            ' example, 405.033 gives about 40503. Otherwise it comes from the shared RefNr_GBS
            ' counter divided by 10. That counter drops by 1 per track, so successive tracks get
            ' slightly different values.
            Pos_Z = Adr_Breite_f * 100 ' Neuberechnung erste GBS-G-Anlage
        Else
            RefNr = RefNr_GBS
            Pos_Z = RefNr / 10
            RefNr_GBS -= 1
        End If

        ' r indexes BBlock_KzWinkel, whose value selects a row of BlockTab_AbzwWinkel_SK. Columns
        ' 0 and 1 give the direction and columns 2 and 3 give the normal, so the track lies flat
        ' in the plane.
        Dir_X = BlockTab_AbzwWinkel_SK(BBlock_KzWinkel(r), 0)
        Dir_Y = BlockTab_AbzwWinkel_SK(BBlock_KzWinkel(r), 1)
        Dir_Z = 0 ' Anstieg immer Null
        Nor_X = BlockTab_AbzwWinkel_SK(BBlock_KzWinkel(r), 2)
        Nor_Y = BlockTab_AbzwWinkel_SK(BBlock_KzWinkel(r), 3)
        Nor_Z = 0 ' Keine Neigung
        Bin_X = 0.0 ' Blocklage zum Untergrund
        Bin_Y = 0.0
        Bin_Z = 1 ' senkrecht, Z-Koordinate ist Höhe

        ' The counter is incremented before use, so IDs start at 1 and match the LfdSigNrGBS slots
        ' filled by P65.
        LfdIdNr = LfdIdNr + 1
        Gleis_ID = LfdIdNr
        Signatur = LfdSigNrGBS(LfdIdNr)

        ' Befüllung mit Folgeblockkennung
        ErstFolge3 = 0
        ErstFolge4 = 0


        Select Case s
            Case 3
                ' A track whose ID equals the value from Anlage_Version gets no neighbours at all.
                If Gleis_ID = Adr_Breite_i Then
                    VerbAnf_ID = 0
                    VerbAnf_Sig = 0
                    VerbEnd_ID = 0
                    VerbEnd_Sig = 0
                    ErstFolge1 = 0
                    ErstFolge2 = 0
                Else
                    ' r = 1 (the switch-frame track) links its start to track 2. r = 0 (a row's
                    ' last track) links its start to the track written just before it. Neither has
                    ' an end neighbour.
                    Select Case r
                        Case 1
                            VerbAnf_ID = 2
                            VerbAnf_Sig = LfdSigNrGBS(2)
                            ErstFolge1 = 1
                            VerbEnd_ID = 0 'abschliessend kein Gleis
                            VerbEnd_Sig = 0
                            ErstFolge2 = 1
                        Case 0
                            VerbAnf_ID = LfdIdNr - 1
                            VerbAnf_Sig = LfdSigNrGBS(VerbAnf_ID)
                            ErstFolge1 = 2
                            VerbEnd_ID = 0 ' abschliessend kein Gleis
                            VerbEnd_Sig = 0
                            ErstFolge2 = 0
                    End Select

                End If

            Case Else


                ' Ordinary row tracks link their end to the next ID. The first track of a row has
                ' no predecessor, so its start link is 0. The second track uses start/end markers
                ' 1/1, and the later middle tracks use 2/1.
                Select Case x ' Listenzeile
                    Case 2
                        'Gleis vorher, Gleis nachher
                        VerbAnf_ID = LfdIdNr - 1
                        VerbAnf_Sig = LfdSigNrGBS(VerbAnf_ID)
                        VerbEnd_ID = LfdIdNr + 1
                        VerbEnd_Sig = LfdSigNrGBS(VerbEnd_ID)
                        ErstFolge1 = 1
                        ErstFolge2 = 1
                    Case Else
                        If Not (x = 1) Then ' bei Zeilenbeginn 1 hat Gleis vorher keine Adresse
                            VerbAnf_ID = LfdIdNr - 1
                            VerbAnf_Sig = LfdSigNrGBS(VerbAnf_ID)
                        Else
                            VerbAnf_ID = 0
                            VerbAnf_Sig = 0
                        End If

                        VerbEnd_ID = LfdIdNr + 1
                        VerbEnd_Sig = LfdSigNrGBS(VerbEnd_ID)
                        ErstFolge1 = 2
                        ErstFolge2 = 1
                    End Select
        End Select

        'Gleis in BlockBinary schreiben
        P08_GleisSchreiben(BlockBinary)

    End Sub

    ''' <summary>
    ''' Builds the GBS symbol list. It first places four fixed control symbols, then adds one entry
    ''' per occupied grid cell, plus switch entries for cells that have a start-target number. Each
    ''' entry records a track number, a position within that track, a name and a type. Finally it
    ''' assigns target numbers to all entries.
    ''' </summary>
    Private Sub P67_GBS_SymboleAufbereiten()
        ' die wichtigen Eintragungen werden im Raster aufgebracht, Vorsymbole abhängig von der Platzierung

        Dim GBS_GleisZeile(GBS_AnzZeilen - 1) As Short
        Dim GBS_GleisPosX As Short
        Dim GBS_FeldPosIn As Single
        Dim GBS_FeldPosX As Byte
        Dim Gly As Short
        Dim Glx As Short
        Dim StaZi_Nr As Byte
        Dim Zz As Short
        Dim KzStartGleis As Boolean
        Dim KzZielGleis As Boolean
        ' With more than 3 rows, the logo goes on track 1. Otherwise it goes on the row's last
        ' track, at position 0.5 as set below.
        If GBS_AnzZeilen > 3 Then
            GBS_Gleis_Logo = 1
        Else
            GBS_Gleis_Logo = GBS_AnzGleiseProGBSZeile
        End If
        ' The on/off, status and reset symbols use the first track of consecutive rows. For
        ' example, with 4 tracks per row and 7 rows, they land on tracks 9, 13 and 17, which are
        ' the first tracks of rows 3, 4 and 5.
        Select Case GBS_AnzZeilen
            Case Is < 4
                GBS_Gleis_EinAus = 1
                GBS_Gleis_Status = GBS_AnzGleiseProGBSZeile + 1
                GBS_Gleis_Reset = GBS_AnzGleiseProGBSZeile * 2 + 1
            Case Is < 5
                GBS_Gleis_EinAus = GBS_AnzGleiseProGBSZeile + 1
                GBS_Gleis_Status = GBS_AnzGleiseProGBSZeile * 2 + 1
                GBS_Gleis_Reset = GBS_AnzGleiseProGBSZeile * 3 + 1
            Case Else
                GBS_Gleis_EinAus = GBS_AnzGleiseProGBSZeile * 2 + 1
                GBS_Gleis_Status = GBS_AnzGleiseProGBSZeile * 3 + 1
                GBS_Gleis_Reset = GBS_AnzGleiseProGBSZeile * 4 + 1
        End Select

        ' Row Zz+1 of the frame holds IDs Zz*N+1 to Zz*N+N, so 2 + Zz*N is its first middle track.
        ' With N = 4, grid row 1 starts on track 6 and grid row 2 on track 10. Frame row 1 holds
        ' control symbols only.
        For Zz = 1 To GBS_AnzZeilen - 2 ' je GBS-Zeile wird der Bereich hochgezählt
            GBS_GleisZeile(Zz) = 2 + Zz * GBS_AnzGleiseProGBSZeile
        Next

        'Zunächst Eintragungen :
        '    Anschaltgleis, Reset, Status und Logo
        GBS_Index = 0
        P97_Naechster_GBS_Index()
        GBS_GleisNr(GBS_Index) = GBS_Gleis_EinAus
        GBS_PosInGleis(GBS_Index) = 2
        GBS_Name(GBS_Index) = GBSSym_Name(19, 0)
        GBS_Typ(GBS_Index) = GBSSym_Typ(19, 0)
        P97_Naechster_GBS_Index()
        GBS_GleisNr(GBS_Index) = GBS_Gleis_Reset
        GBS_PosInGleis(GBS_Index) = 2
        GBS_Name(GBS_Index) = GBSSym_Name(20, 0)
        GBS_Typ(GBS_Index) = GBSSym_Typ(20, 0)
        P97_Naechster_GBS_Index()
        GBS_GleisNr(GBS_Index) = GBS_Gleis_Status
        GBS_PosInGleis(GBS_Index) = 2
        GBS_Name(GBS_Index) = GBSSym_Name(26, 0)
        GBS_Typ(GBS_Index) = GBSSym_Typ(26, 0)
        '
        P97_Naechster_GBS_Index()
        GBS_GleisNr(GBS_Index) = GBS_Gleis_Logo
        If GBS_AnzZeilen > 3 Then
            GBS_PosInGleis(GBS_Index) = 2
        Else
            GBS_PosInGleis(GBS_Index) = 0.5
        End If
        GBS_Name(GBS_Index) = GBSSym_Name(22, 0) ' GBS - Logo
        GBS_Typ(GBS_Index) = GBSSym_Typ(22, 0)

        ' Gly - Gly_Low + 1 runs from 1 to GBS_AnzZeilen-2, which is exactly the range filled
        ' above.
        For Gly = Gly_Low To Gly_High
            GBS_GleisPosX = GBS_GleisZeile(Gly - Gly_Low + 1)
            GBS_FeldPosX = 1
            GBS_FeldPosIn = 0.5
            For Glx = Glx_Low To Glx_High
                ' Symbol codes 255 and 15 produce no entry. The column position below still
                ' advances for them, so every cell keeps its place.
                If GlAnl_GleisSymbol(Glx, Gly) <> 255 And GlAnl_GleisSymbol(Glx, Gly) <> 15 Then ' Vorbelegung !
                    ' erster Eintrag
                    '--------------
                    P97_Naechster_GBS_Index()

                    GBS_GleisNr(GBS_Index) = GBS_GleisPosX
                    GBS_PosInGleis(GBS_Index) = GBS_FeldPosIn
                    GBS_Name(GBS_Index) = GBSSym_Name(GlAnl_GleisSymbol(Glx, Gly), GlAnl_Ausrichtung(Glx, Gly))
                    GBS_Typ(GBS_Index) = GBSSym_Typ(GlAnl_GleisSymbol(Glx, Gly), GlAnl_Ausrichtung(Glx, Gly))

                    ' Stores the list index back in the grid, linking the cell to its symbol
                    ' entry.
                    GlAnl_GBS_Symbol(Glx, Gly) = GBS_Index '  zusätzlicher Eintrag der Index-Nr

                    StaZi_Nr = GlAnl_StartZiel(Glx, Gly)

                    If GlAnl_StartZiel(Glx, Gly) <> 255 Then
                        '------------------------------------
                        'im Symbolbereich eingetragener Schalter
                        '----------------------------------------
                        '  Sig, Start und Ziel je nach Ausrichtung / Start, Ziel / Spiegelung
                        '
                        P67E_GBS_StatusPruefen(Glx, Gly, KzStartGleis, KzZielGleis)

                        ' Switch entries use the same track and position as the cell's symbol. The
                        ' start/target flags passed on come from P67E_GBS_StatusPruefen.
                        ' Orientations 0 and 1 get the opposite mirroring from the other
                        ' orientations.
                        Select Case GlAnl_GleisSymbol(Glx, Gly)
                            Case 3
                                If (GlAnl_Ausrichtung(Glx, Gly) = 0 Or GlAnl_Ausrichtung(Glx, Gly) = 1) Then
                                    P67A_GBS_SchalterSignal(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzStartGleis, True)
                                    P67B_GBS_SchalterStart(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzStartGleis, True)
                                    P67C_GBS_SchalterZiel(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzZielGleis, False)
                                Else
                                    P67A_GBS_SchalterSignal(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzStartGleis, False)
                                    P67B_GBS_SchalterStart(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzStartGleis, False)
                                    P67C_GBS_SchalterZiel(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzZielGleis, True)
                                End If
                            Case 12
                                If (GlAnl_Ausrichtung(Glx, Gly) = 0 Or GlAnl_Ausrichtung(Glx, Gly) = 1) Then
                                    P67A_GBS_SchalterSignal(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzStartGleis, False)
                                    P67B_GBS_SchalterStart(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzStartGleis, False)
                                    P67C_GBS_SchalterZiel(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzZielGleis, False)
                                    ' Inside the orientation 0/1 branch, this test can only match
                                    ' orientation 0; in the else branch it can only match 2.
                                    If GlAnl_Ausrichtung(Glx, Gly) = 0 Or GlAnl_Ausrichtung(Glx, Gly) = 2 Then
                                        ' Not binds before And, and And binds before Or. So a
                                        ' reversal switch is added when the P track is set and
                                        ' either the cell is a reversing track or GBS is wanted
                                        ' without DiPla analogy. None of these operators
                                        ' short-circuits.
                                        If StaZi_Gleis_P(GlAnl_StartZiel(Glx, Gly)) <> 255 And _
                                            (GlAnl_WendeGleis(Glx, Gly) Or _
                                            Not GlAnl_GBS_DiPlaAnalogie And GBS_Gewuenscht) Then
                                            P67D_GBS_SchalterRiUm(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzZielGleis, True)
                                        End If
                                    End If
                                Else
                                    P67A_GBS_SchalterSignal(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzStartGleis, True)
                                    P67B_GBS_SchalterStart(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzStartGleis, True)
                                    P67C_GBS_SchalterZiel(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzZielGleis, True)
                                    If GlAnl_Ausrichtung(Glx, Gly) = 0 Or GlAnl_Ausrichtung(Glx, Gly) = 2 Then
                                        If StaZi_Gleis_P(GlAnl_StartZiel(Glx, Gly)) <> 255 And _
                                                (GlAnl_WendeGleis(Glx, Gly) Or _
                                                Not GlAnl_GBS_DiPlaAnalogie And GBS_Gewuenscht) Then
                                            P67D_GBS_SchalterRiUm(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzZielGleis, False)
                                        End If
                                    End If
                                End If
                            Case Else
                                ' 2. Eintrag
                                '-----------
                                Select Case StaZi_GleisRicht(GlAnl_StartZiel(Glx, Gly))
                                    ' On a "W" track, a start cell gets mirrored signal and start
                                    ' switches, and a target cell gets an unmirrored target
                                    ' switch. The other direction reverses both.
                                    Case "W"c ' Startsignal Gleis auf der linken Seite
                                        If GlAnl_Start(Glx, Gly) = 1 Then
                                            P67A_GBS_SchalterSignal(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzStartGleis, True)
                                            P67B_GBS_SchalterStart(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzStartGleis, True)
                                        Else
                                            P67C_GBS_SchalterZiel(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzZielGleis, False)
                                        End If
                                        '
                                    Case Else ' Start rechts, Ziel links
                                        If GlAnl_Start(Glx, Gly) = 1 Then
                                            P67A_GBS_SchalterSignal(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzStartGleis, False)
                                            P67B_GBS_SchalterStart(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzStartGleis, False)
                                        Else
                                            P67C_GBS_SchalterZiel(Glx, Gly, GBS_GleisPosX, GBS_FeldPosIn, KzZielGleis, True)
                                        End If
                                End Select
                        End Select
                    End If
                End If

                ' Each cell takes 2 units. When the position passes GBS_LngZeilen, placement moves
                ' to the next track and restarts at 0.5. With a length of 64, positions 0.5 to
                ' 62.5 fit on one track, giving 32 cells per track. Both cases apply the same
                ' rule.
                GBS_FeldPosIn = GBS_FeldPosIn + 2
                Select Case GBS_FeldPosX
                    Case GBS_AnzGleiseProGBSZeile - 2
                        If GBS_FeldPosIn > GBS_LngZeilen Then
                            GBS_FeldPosX += 1
                            GBS_GleisPosX += 1
                            GBS_FeldPosIn = 0.5
                        End If
                    Case Else
                        If GBS_FeldPosIn > GBS_LngZeilen Then
                            GBS_FeldPosX += 1
                            GBS_GleisPosX += 1
                            GBS_FeldPosIn = 0.5
                        End If
                End Select
            Next Glx

        Next Gly

        'Index-Nr müssen mit je Zeile hochgezählt werden
        For Zz = 0 To GBS_Index
            ' Each entry from index 0 to GBS_Index receives the current GBSGleisZielNr before P98
            ' runs. The loop stops at the first entry that sets KzFehler.
            GBS_SigNr(Zz) = GBSGleisZielNr
            Call P98_InterneZielNummernVergabe("G"c)
            If KzFehler Then Exit For
        Next Zz

    End Sub
    ''' <summary>
    ''' P67A to P67D share one pattern. Nothing is added when the flag is false. Otherwise the
    ''' mirrored or plain symbol code is chosen, an entry is appended at the given track and
    ''' position, and its index is stored under the cell's start-target number so later code can
    ''' find that switch. This method handles the signal switch (27 plain, 30 mirrored), gated by
    ''' the start flag.
    ''' </summary>
    Private Sub P67A_GBS_SchalterSignal(ByVal x As Short, ByVal y As Short, ByVal BeginnZeile As Short, ByVal PosInGleis As Single, ByVal KzGBSStart As Boolean, ByVal KzSpiegel As Boolean)
        ' Signal-Schalter in das GBS eintragen und Index beim Start-Ziel-Eintrag merken
        Dim Bez As Byte

        If Not KzGBSStart Then Exit Sub

        If KzSpiegel Then
            Bez = 30
        Else
            Bez = 27
        End If

        P97_Naechster_GBS_Index()
        GBS_GleisNr(GBS_Index) = BeginnZeile
        GBS_PosInGleis(GBS_Index) = PosInGleis
        GBS_Name(GBS_Index) = GBSSym_Name(Bez, 0)
        GBS_Typ(GBS_Index) = GBSSym_Typ(Bez, 0)
        StaZi_GBS_Signal(GlAnl_StartZiel(x, y)) = GBS_Index
    End Sub
    ''' <summary>
    ''' Start switch: symbol 28 plain or 31 mirrored, gated by the start flag. The index is stored
    ''' in StaZi_GBS_Start.
    ''' </summary>
    Private Sub P67B_GBS_SchalterStart(ByVal x As Short, ByVal y As Short, ByVal BeginnZeile As Short, ByVal PosInGleis As Single, ByVal KzGBSStart As Boolean, ByVal KzSpiegel As Boolean)
        ' Start-Schalter in das GBS eintragen und Index beim Start-Ziel-Eintrag merken
        Dim Bez As Byte

        If Not KzGBSStart Then Exit Sub

        If KzSpiegel Then
            Bez = 31
        Else
            Bez = 28
        End If

        P97_Naechster_GBS_Index()
        GBS_GleisNr(GBS_Index) = BeginnZeile
        GBS_PosInGleis(GBS_Index) = PosInGleis
        GBS_Name(GBS_Index) = GBSSym_Name(Bez, 0)
        GBS_Typ(GBS_Index) = GBSSym_Typ(Bez, 0)
        StaZi_GBS_Start(GlAnl_StartZiel(x, y)) = GBS_Index
    End Sub
    ''' <summary>
    ''' Target switch: symbol 29 plain or 32 mirrored, gated by the target flag. The index is stored
    ''' in StaZi_GBS_Ziel.
    ''' </summary>
    Private Sub P67C_GBS_SchalterZiel(ByVal x As Short, ByVal y As Short, ByVal BeginnZeile As Short, ByVal PosInGleis As Single, ByVal KzGBSZiel As Boolean, ByVal KzSpiegel As Boolean)
        ' Ziel-Schalter in das GBS eintragen und Index beim Start-Ziel-Eintrag merken
        Dim Bez As Byte

        If Not KzGBSZiel Then Exit Sub

        If KzSpiegel Then
            Bez = 32
        Else
            Bez = 29
        End If

        P97_Naechster_GBS_Index()

        GBS_GleisNr(GBS_Index) = BeginnZeile
        GBS_PosInGleis(GBS_Index) = PosInGleis
        GBS_Name(GBS_Index) = GBSSym_Name(Bez, 0)
        GBS_Typ(GBS_Index) = GBSSym_Typ(Bez, 0)
        StaZi_GBS_Ziel(GlAnl_StartZiel(x, y)) = GBS_Index
    End Sub
    ''' <summary>
    ''' Direction-reversal switch: symbol 16 plain or 17 mirrored, gated by the target flag the
    ''' caller passes. The index is stored in StaZi_GBS_RiUm.
    ''' </summary>
    Private Sub P67D_GBS_SchalterRiUm(ByVal x As Short, ByVal y As Short, ByVal BeginnZeile As Short, ByVal PosInGleis As Single, ByVal KzGBSZiel As Boolean, ByVal KzSpiegel As Boolean)
        ' Richtungsumkehr-Schalter in das GBS eintragen und Index beim Start-Ziel-Eintrag merken
        Dim Bez As Byte

        If Not KzGBSZiel Then Exit Sub

        If KzSpiegel Then
            Bez = 17
        Else
            Bez = 16
        End If

        P97_Naechster_GBS_Index()
        GBS_GleisNr(GBS_Index) = BeginnZeile
        GBS_PosInGleis(GBS_Index) = PosInGleis
        GBS_Name(GBS_Index) = GBSSym_Name(Bez, 0)
        GBS_Typ(GBS_Index) = GBSSym_Typ(Bez, 0)
        StaZi_GBS_RiUm(GlAnl_StartZiel(x, y)) = GBS_Index
    End Sub


End Class
