' Writes one track block as a binary .bl6 file from the rectangle xl..xh by yl..yh of the plant
' grid. P05_GleisBlock creates the folder and file, works out the frame size and track count from
' the grid, and writes a header of five integers. It then walks the rows, and the columns within
' each row, passing track cells to P06_GleisParameter and platform cells to P07_BahnstParameter
' together with a running horizontal address. P06_GleisParameter fills the class fields for each
' part of a symbol and calls P08_GleisSchreiben on the same stream once per part, so those fields
' are shared scratch state that must be complete before each call. LfdIdNr is passed by reference,
' so each part written in one block gets the next consecutive ID.
Imports System.IO
Partial Public Class Form33
    Inherits System.Windows.Forms.Form

#Region " Vom Designer erzeugter Code "

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox


#End Region

#Region " PlanEx "

    ''' <summary>
    ''' Not set in the shown code; P06 adds it minus one to a neighbour's block number when both the
    ''' current and the neighbouring cell are platform symbols.
    ''' </summary>
    Private AnzBahnstGleise As Byte
    ''' <summary>
    ''' Rebuilt for every part in P06 just before P08_GleisSchreiben is called.
    ''' </summary>
    Private BlockPfadName As String

    Private Datei_Kennung As Integer = 6      'Dateikennung der Gleisblöcke (.bl6)
    Private Rahmen_Breite As Integer
    Private Rahmen_Hoehe As Integer
    Private Anzahl_Immos As Integer
    Private Anzahl_Gleise As Integer
    Private Gleisstil_ID As Integer
    Private Kz_Oberleit As Integer

    ''' <summary>
    ''' The 16-byte type key of a part is held as four 32-bit pieces, each looked up through the
    ''' part's GBlock_GleisTyp index.
    ''' </summary>
    Private GUID1_4 As Integer
    Private GUID5_8 As Integer
    Private GUID9_12 As Integer
    Private GUID13_16 As Integer
    Private Kruemmung As Single
    Private Torsion As Single
    Private Fuehrungsv As Single
    Private Laenge As Single
    Private AnfClsId As Integer

    ''' <summary>
    ''' Part position, filled per part in P06 from the column address, the row address and the
    ''' height choice.
    ''' </summary>
    Private Pos_X As Single
    Private Pos_Y As Single
    Private Pos_Z As Single

    ''' <summary>
    ''' Dir and Nor take their X and Y from one BlockTab_AbzwWinkel row with Z fixed at 0, and Bin
    ''' is always (0, 0, 1), so every part lies flat.
    ''' </summary>
    Private Dir_X As Single
    Private Dir_Y As Single
    Private Dir_Z As Single
    Private Nor_X As Single
    Private Nor_Y As Single
    Private Nor_Z As Single
    Private Bin_X As Single
    Private Bin_Y As Single
    Private Bin_Z As Single

    ''' <summary>
    ''' For each of the four ends (start, end, branch, coaxial) a part carries a connected ID, that
    ''' ID's signature and a sequence value; all three are 0 when there is no connection.
    ''' </summary>
    Private Signatur As Integer
    Private Gleis_ID As Integer
    Private VerbAnf_Sig As Integer
    Private VerbAnf_ID As Integer
    Private ErstFolge1 As Integer
    Private VerbEnd_Sig As Integer
    Private VerbEnd_ID As Integer
    Private ErstFolge2 As Integer
    Private VerbAbz_Sig As Integer
    Private VerbAbz_ID As Integer
    Private ErstFolge3 As Integer
    Private VerbKoa_Sig As Integer
    Private VerbKoa_ID As Integer
    Private ErstFolge4 As Integer
    ''' <summary>
    ''' Being a field, the countdown carries on across later blocks built by the same form instance:
    ''' -1001 gives Pos_Z -100.1, and the next part gets -100.2.
    ''' </summary>
    Private RefNr_Anl As Int64 = -1001     'Pos_Z = RefNr/10 der Gleise (G-Kreis: -(1000 + Gleisnummer)), abwärts gezählt

    ''' <summary>
    ''' yh is ByRef, so when BauAuspraegung is below 1 the caller's variable comes back one larger
    ''' because of the extra row written at the end.
    ''' </summary>
    Private Sub P05_GleisBlock(ByRef a As Byte, ByRef xl As Byte, ByRef xh As Byte, ByRef yl As Byte, ByRef yh As Byte, ByRef LfdBlockNr As String) 'S.32

        '***********************************************************************************************
        '* SUB       : P05_GleisBlock                                                                  *
        '*                                                                                             *
        '* Function  : Gleisanlage übertragen - Hauptroutine                                           *
        '*                                                                                             *
        '* Calling   : P04_GleisUebertragen                                                            *
        '* Called    : P06_GleisParameter, P09_BahnsteigCheck                                          *
        '*                                                                                             *
        '* Returnvalue: Kein Returnvalue                                                               *
        '*                                                                                             *
        '***********************************************************************************************

        Dim Adr_Hoehe As Integer
        Dim Adr_Breite_imSymbol As Single
        Dim Adr_Breite_Temp As Single
        Dim Sym As Byte
        Dim ls As Byte
        Dim sr As Byte
        Dim qs As Byte
        Dim po As Byte
        Dim es As Byte
        Dim AnzBahnstGleise_Temp As Integer
        Dim LfdIdNr As Integer = 0
        Dim BahnSteigSymbol As Boolean
        Dim Gleisstil_ID_Temp As Integer
        Dim WendeStrId_Temp As Integer


        '----------------------------------------------------------------------------------------------
        'Block-Datei=> ../EEP_Pfade/Block/track-objket/Track  - Eintragen
        '----------------------------------------------------------------------------------------------
        Dim Pfad_Temp As String

        If KzPlanExOrdner = True Then
            Pfad_Temp = Pfad_EEP & "Blocks\Track_objects_Track\PlanEx_Anlagen\" & GlAnl_Name
        Else
            Pfad_Temp = Pfad_EEP & "Blocks\Track_objects_Track\" & GlAnl_Name
        End If

        ' CreateDirectory also creates any missing parent folders.
        If Directory.Exists(Pfad_Temp) Then
        Else
            Directory.CreateDirectory(Pfad_Temp)
        End If

        '----------------------------------------------------------------------------------------------
        'Neu - eine neue BIN-Datei erzeugen
        '----------------------------------------------------------------------------------------------
        Dim fs As New FileStream(Pfad_Temp & "\" & GlAnl_Name & LfdBlockNr & ".bl6", FileMode.Create)  'neue Datei erzeugen
        ' FileMode.Create above truncates an existing file of the same name, so rebuilding a block
        ' replaces it rather than appending.
        Try
        Dim BlockBinary As IO.BinaryWriter = New BinaryWriter(fs)   'Binary Datei öffnen

        '******************************************************************
        'Rahmendaten
        '******************************************************************
        AnzBahnstGleise_Temp = CType(yh - yl + 1, Byte)
        ' Example: rows 2 to 4 with GlAnl_Abstand 32.5 give 400 + 2 * 3250 = 6900, stored as -6900
        ' on the next line.
        Rahmen_Hoehe = CType(400 + (AnzBahnstGleise_Temp - 1) * (GlAnl_Abstand * 100), Integer)  'Abstand bereits in Benutzer Einheit 32.5 (Original mit Abstand 0.325)
        Rahmen_Hoehe = Rahmen_Hoehe * (-1)

        'Gleisanlage => Gleiszähler
        Anzahl_Gleise = 0
        ' Every non-empty cell, platform symbols included, adds the number of parts its symbol and
        ' alignment produce.
        For sr = xl To xh
            For qs = yl To yh
                If GlAnl_GleisSymbol(sr, qs) <> 255 Then
                    Sym = GlAnl_GleisSymbol(sr, qs)
                    ls = GlAnl_Ausrichtung(sr, qs)
                    Anzahl_Gleise = Anzahl_Gleise + GlSym_AnzGlTyp(Sym, ls)
                End If
            Next qs
        Next sr

        'Rahmenbreite ermitteln
        Rahmen_Breite = 400 ' in Benutzer Einheit
        For sr = xl To xh
            ' The frame width is taken from row yl, but an empty cell counts as a platform when its
            ' column holds one. Other empty cells and track symbols (below 14) add one object
            ' length each. Platform symbols add all ten part lengths in hundredths.
            BahnSteigSymbol = False
            If GlAnl_GleisSymbol(sr, yl) = 255 Then Call P09_BahnsteigCheck(sr, yl, yh, BahnSteigSymbol)
            If GlAnl_GleisSymbol(sr, yl) < 14 Or (GlAnl_GleisSymbol(sr, yl) = 255 And Not BahnSteigSymbol) Then
                ' GlAnl_LaengeObj is added per column, and row placement below advances by the
                ' same amounts, so the frame covers every column.
                Rahmen_Breite = System.Convert.ToInt32(Rahmen_Breite + GlAnl_LaengeObj)
            Else
                For po = 0 To 9
                    Rahmen_Breite = System.Convert.ToInt32(Rahmen_Breite + (GlSym_BahnstGlTeile(po) * 100))
                Next
            End If
        Next sr

        ' A closing object length is added as a margin: with two track columns of length 1000 the
        ' width is 400 + 1000 + 1000 + 1000 = 3400.
        Rahmen_Breite = System.Convert.ToInt32(Rahmen_Breite + GlAnl_LaengeObj)

        ' für die beiden gängigen Affekte "Oberleitung Bahnhof" und "freier Spiegel".
        If BauAuspraegung < 1 Then
            ' Grows the frame by one row spacing and the count by one for the extra track that the
            ' end of this method writes below the last row.
            Rahmen_Hoehe = CInt(Rahmen_Hoehe - GlAnl_Abstand * 100)
            Anzahl_Gleise = Anzahl_Gleise + 1
        End If

        ' The header is five 32-bit integers written in this fixed order through the writer, ahead
        ' of every part record that P06 writes onto the same stream.
        BlockBinary.Write(Datei_Kennung)        'Kopfdaten
        BlockBinary.Write(Rahmen_Breite)
        BlockBinary.Write(Rahmen_Hoehe)
        BlockBinary.Write(Anzahl_Immos)
        BlockBinary.Write(Anzahl_Gleise)

        'Gleiseinzelheiten - Gleisstil
        If BauAuspraegung > 0 Then
            Gleisstil_ID_Temp = CInt(GlAnl_StilId)          'aktueller "Stil_ID"
            WendeStrId_Temp = CInt(WendeStrId)
            ' Overhead-line marking follows the plant setting only in this branch; the other
            ' branch always writes 0.
            If GlAnl_Oberleitung = True Then
                Kz_Oberleit = 1
            Else
                Kz_Oberleit = 0
            End If
        Else
            Gleisstil_ID_Temp = CInt(TempGleisId)           'Blirckfolge-Version
            WendeStrId_Temp = CInt(TempWendeStrId)
            Kz_Oberleit = 0
        End If

        For qs = yl To yh

            ' Advances once per row; ZProgBar must stay within the progress bar's Maximum, or
            ' setting Value throws ArgumentOutOfRangeException.
            ZProgBar += 1
            ProgressBar1.Value = ZProgBar
            ' Each row starts 200 in, half of the 400 frame allowance.
            Adr_Breite_imSymbol = 200
            ' Rows run top-down from the frame height: with -6900 and a spacing of 3250, three
            ' rows sit at 6700, 3450 and 200.
            Adr_Hoehe = CInt(Rahmen_Hoehe * (-1) - 200 - (qs - yl) * (GlAnl_Abstand * 100))
            For sr = xl To xh

                If GlAnl_GleisSymbol(sr, qs) <> 255 Then
                    If GlAnl_GleisSymbol(sr, qs) < 14 Then
                        'Gleis
                        Sym = GlAnl_GleisSymbol(sr, qs)
                        ls = GlAnl_Ausrichtung(sr, qs)

                        ' A copy is passed because P06 takes the address ByRef and must not move
                        ' this row's running column address.
                        Adr_Breite_Temp = Adr_Breite_imSymbol
                        P06_GleisParameter(fs, Adr_Breite_Temp, Adr_Hoehe, LfdIdNr, Sym, ls, sr, qs, xl, xh, yl, yh, Gleisstil_ID_Temp, WendeStrId_Temp)
                        Adr_Breite_imSymbol += CSng(GlAnl_LaengeObj)
                    Else
                        'Bahnsteig hintere kante
                        Sym = 0
                        ls = 0
                        Gleisstil_ID = Gleisstil_ID_Temp
                        Adr_Breite_Temp = Adr_Breite_imSymbol
                        ' Symbol 15 writes no back-edge record but still advances the address by
                        ' its part lengths below.
                        If GlAnl_GleisSymbol(sr, qs) <> 15 Then
                            P07_BahnstParameter(fs, Adr_Breite_Temp, Adr_Hoehe, LfdIdNr, Sym, ls, sr, qs, xl, xh)
                        End If

                        'Bahnsteig Zusatz Gleisteile => Prallpuffer, Überdachung und links wie rechst Bahnstg. Kanten
                        For es = 0 To 9
                            ' The first zero length ends the list of platform part lengths, each
                            ' of which is counted in hundredths.
                            If GlSym_BahnstGlTeile(es) = 0 Then Exit For
                            ' The row count is no longer needed here, so this variable is reused
                            ' as scratch for each part length.
                            AnzBahnstGleise_Temp = CType(GlSym_BahnstGlTeile(es), Integer)
                            Adr_Breite_imSymbol += AnzBahnstGleise_Temp * 100
                        Next es
                    End If
                Else
                    'Ist ein Symbol vom Typ Bahnsteig vorhanden
                    Call P09_BahnsteigCheck(sr, yl, yh, BahnSteigSymbol)
                    ' An empty cell in a column that holds a platform still advances by the
                    ' platform's part lengths, so later columns stay aligned with the frame width.
                    If BahnSteigSymbol = True Then
                        'Bahnsteig Zusatz Gleisteile => Prallpuffer, Überdachung und links wie rechst Bahnstg. Kanten
                        For es = 0 To 9
                            If GlSym_BahnstGlTeile(es) = 0 Then Exit For
                            AnzBahnstGleise_Temp = CType(GlSym_BahnstGlTeile(es), Integer)
                            Adr_Breite_imSymbol += AnzBahnstGleise_Temp * 100
                        Next es
                    Else
                        Adr_Breite_imSymbol += CSng(GlAnl_LaengeObj)
                    End If
                End If

            Next sr
        Next qs

        ' Für die beiden gängigen Affekte "Oberleitung Bahnhof" und "freier Spiegel" muss das korrigiert werden.
        If BauAuspraegung < 1 Then ' 0 => Oberleitung Bahnhof, 1 => freier Dahmen
            Sym = 0 ' Sym => Gleistyp
            sr = xl ' sr => X Pos.
            yh += 1
            qs = yh ' qs => Y Pos.
            ls = 9 ' ls => Ausrichtung
            ' Rahmen_Hoehe was lowered at the extra-row step, so with three rows (-10150) the rows
            ' sit at 9950, 6700 and 3450, and this extra row lands at 200.
            Adr_Hoehe = CInt(Rahmen_Hoehe * (-1) - 200 - (qs - yl) * (GlAnl_Abstand * 100))
            ' Alignment 9 makes P06 take its height from the version string rather than from the
            ' countdown.
            P06_GleisParameter(fs, 200, Adr_Hoehe, LfdIdNr, Sym, ls, sr, qs, xl, xh, yl, yh, Gleisstil_ID_Temp, WendeStrId_Temp)
        End If

        GroupBox1.Refresh()
        ' The Finally block closes the stream even when a write throws; the stream is opened
        ' before Try, so a failed open leaves nothing to close.
        fs.Flush()
        Finally
            fs.Close()
        End Try

    End Sub

    ''' <summary>
    ''' The stream parameter named BlockBinary is a FileStream and is only passed on to
    ''' P08_GleisSchreiben. LfdIdNr is the ID counter owned by P05.
    ''' </summary>
    Private Sub P06_GleisParameter(ByRef BlockBinary As FileStream,
                                   ByRef Adr_Breite_imSymbol As Single,
                                   ByRef Adr_Hoehe As Integer,
                                   ByRef LfdIdNr As Integer,
                                   ByRef s As Byte,
                                   ByRef r As Byte,
                                   ByRef x As Byte,
                                   ByRef y As Byte,
                                   ByRef xl As Byte,
                                   ByRef xh As Byte,
                                   ByRef yl As Byte,
                                   ByRef yh As Byte,
                                   ByVal OrgStilId As Integer,
                                   ByVal SigStilId As Integer) 'S.32

        Dim VerbQs As Byte
        Dim VerbRw As Byte
        Dim QsVerbGleis As Byte
        Dim RwVerbGleis As Byte
        Dim FolgeItem As Byte

        Dim BlockTempString As String
        Dim Wert As Single
        Dim NewLaenge As Boolean
        Dim FolgeAnf As Byte
        Dim FolgeEnd As Byte
        Dim Teil As Byte

        '******************************************************************
        'Gleiseinzelheiten
        '******************************************************************
        If r = 9 Then
            ' r is ByRef, so the caller's alignment is also reset to 0; from here on the tables
            ' are indexed as alignment 0.
            r = 0
            NewLaenge = True

            'alt => Datum aus "Anlage_Version" extrahieren
            Dim WinVersion As Single
            'Win_Versions Datum
            WinVersion = Convert.ToSingle(Mid(Anlage_Version, 31, 2))
            ' Example: WinVersion 15 and two-digit fields 12, 05 and 07 give 120 + 50 + 7 = 177,
            ' then 0.177, so Wert is 15.177 and Pos_Z is 1517.7. Text that is not numeric makes
            ' Convert.ToSingle throw FormatException.
            Dim DateWinVersion As Single
            DateWinVersion = Convert.ToSingle(Mid(Anlage_Version, 42, 2)) * 10
            DateWinVersion += Convert.ToSingle(Mid(Anlage_Version, 45, 2)) * 10
            DateWinVersion += Convert.ToSingle(Mid(Anlage_Version, 48, 2))
            BlockTempString = "0,   "
            ' The Mid statement overwrites at most three characters after "0,". Example: a date
            ' sum of 123 gives "0,123", which is parsed as 0.123 with a comma as decimal
            ' separator.
            Mid(BlockTempString, 3, 3) = DateWinVersion.ToString("000")
            ' The fixed de-DE culture makes the comma the decimal separator whatever the regional
            ' settings of the machine are.
            DateWinVersion = Convert.ToSingle(BlockTempString, System.Globalization.CultureInfo.GetCultureInfo("de-DE"))
            'Win_Versions Datum Ende
            Wert = WinVersion + DateWinVersion

        Else
            NewLaenge = False
        End If

        ' A symbol has at most eight parts; the first part whose running number is 0 ends the
        ' list, and each earlier part gives one record.
        For Teil = 0 To 7
            If GBlock_LfdGlNr(s, r, Teil) = 0 Then Exit For    'ein Gleis oder Bahnsteig Verbindungsteil

            GUID1_4 = GBlock_GUID1_4(GBlock_GleisTyp(s, r, Teil)) 'Typkennung der einzelnen Verbindungsteile
            GUID5_8 = GBlock_GUID5_8(GBlock_GleisTyp(s, r, Teil))
            GUID9_12 = GBlock_GUID9_12(GBlock_GleisTyp(s, r, Teil))
            GUID13_16 = GBlock_GUID13_16(GBlock_GleisTyp(s, r, Teil))

            'Nur für Lichtsigale in Kurvenorientierung - Ersatzstil eintragen
            Gleisstil_ID = OrgStilId
            ' Symbol 12, part 1 is also the only part whose end connection is always cleared
            ' below.
            If s = 12 Then
                If Teil = 1 Then
                    Gleisstil_ID = SigStilId
                End If
            End If

            'Gleise => Weichen speziell für Lichtsignalstilbehandeln
            Call P88_WeichenLaternenAnpassen(s, r, Teil, x, y)

            'Gleiseinzelheiten
            Kruemmung = BlockTab_Kruemmung(GBlock_Kruemmung(s, r, Teil))
            Torsion = 0
            Fuehrungsv = 0
            Laenge = GBlock_Laenge(s, r, Teil)  'alt-neu
            AnfClsId = GBlock_GUID1_4(GBlock_GleisTyp(s, r, Teil)) 'Klassenkennung aller Gleisteile

            'Gleisposition
            Pos_X = (Adr_Breite_imSymbol + GBlock_Adresse(s, r, Teil))
            Pos_Y = CSng(Adr_Hoehe + BlockTab_HoehenDiff(GBlock_KzHoehe(s, r, Teil)))
            If NewLaenge = True Then
                Pos_Z = CSng(Wert * 100)
            Else
                ' In this branch Pos_Z is the plant track height; otherwise each part takes the
                ' next value of the RefNr_Anl countdown.
                If BauAuspraegung > 0 Then
                    Pos_Z = GlAnl_GlHoehe
                Else
                    Pos_Z = CSng(RefNr_Anl / 10)
                    Dim ZPosInt As Short = CType(RefNr_Anl * (-1) - 1000, Int16) '1000 stellen n. Kom.
                    RefNr_Anl -= 1
                End If
            End If

            Dir_X = BlockTab_AbzwWinkel(GBlock_KzWinkel(s, r, Teil), 0)
            Dir_Y = BlockTab_AbzwWinkel(GBlock_KzWinkel(s, r, Teil), 1)
            Dir_Z = 0
            Nor_X = BlockTab_AbzwWinkel(GBlock_KzWinkel(s, r, Teil), 2)
            Nor_Y = BlockTab_AbzwWinkel(GBlock_KzWinkel(s, r, Teil), 3)
            Nor_Z = 0
            Bin_X = 0
            Bin_Y = 0
            Bin_Z = 1

            'Verbindungen
            LfdIdNr += 1 'Laufende ID-Nr. 
            ' IDs run 1, 2, 3 and so on in write order across the whole block, because LfdIdNr
            ' starts at 0 in P05 and is only increased here.
            Gleis_ID = LfdIdNr
            Signatur = LfdSigNr(LfdIdNr)
            ErstFolge1 = GBlock_Fol_Anf(s, r, Teil)
            ErstFolge2 = GBlock_Fol_End(s, r, Teil)
            ErstFolge3 = GBlock_Fol_Abz(s, r, Teil)
            ErstFolge4 = GBlock_Fol_Koa(s, r, Teil)

            '-----------------------------------------------------------------------------------------
            'Verbindungs-Typen für Anfang, Ende und Abzweig 0 = Internes Gleis im selben Symbol
            '                                               = Ext. ID abgle.: 	1 = Gleis x + 1, y + 1
            '                                                                   2 =   "    x + 1, y
            '                                                                   3 =   "    x + 1, y - 1
            '                                                                   4 =   "    x - 1, y + 1
            '                                                                   5 =   "    x - 1, y
            '                                                               sonst =   "    x - 1, y - 1
            'Interne Verbindung wenn <> 0
            '-----------------------------------------------------------------------------------------

            'Verbindungsliste Anfang
            If GBlock_Int_Anf(s, r, Teil) <> 0 Then    'interne Verbindungen
                ' Internal link: the part number inside the symbol, minus one, is added to the
                ' cell's block number, so part 3 in a cell numbered 10 gives 12.
                VerbAnf_ID = GBlock_Int_Anf(s, r, Teil) -
                    1 + GlAnl_GleisNrBlock(x, y) 'Interne Verbindungen berechnen
                VerbAnf_Sig = LfdSigNr(VerbAnf_ID)
            Else
                ' Column 0 never gets an external start link.
                If x = 0 Then
                    VerbAnf_ID = 0
                    VerbAnf_Sig = 0
                    ErstFolge1 = 0
                Else
                    'externe Verbindungen berechnen
                    Select Case GBlock_Ext_Anf(s, r, Teil)
                        Case 1 : VerbQs = CType(x + 1, Byte) : VerbRw = CType(y + 1, Byte) : FolgeItem = 0
                        Case 2 : VerbQs = CType(x + 1, Byte) : VerbRw = y : FolgeItem = 1
                        ' y - 1 is computed modulo 256, so y = 0 wraps to 255, which the check on
                        ' the next lines rejects as above 100; x is at least 1 here, so x - 1
                        ' stays within Byte.
                        Case 3 : VerbQs = CType(x + 1, Byte) : VerbRw = CType((y + 255) Mod 256, Byte) : FolgeItem = 2
                        Case 4 : VerbQs = CType(x - 1, Byte) : VerbRw = CType(y + 1, Byte) : FolgeItem = 3
                        Case 5 : VerbQs = CType(x - 1, Byte) : VerbRw = y : FolgeItem = 4
                        Case Else : VerbQs = CType(x - 1, Byte) : VerbRw = CType((y + 255) Mod 256, Byte) : FolgeItem = 5
                    End Select

                    If VerbQs > 100 Or VerbRw > 100 Then
                        VerbAnf_ID = 0
                        VerbAnf_Sig = 0
                        ErstFolge1 = 0
                    Else
                        ' A neighbour counts only when it is non-empty and lies inside the block
                        ' rectangle; otherwise the end is written unconnected.
                        If GlAnl_GleisSymbol(VerbQs, VerbRw) <> 255 And VerbQs <= xh And VerbQs >= xl And VerbRw <= yh And VerbRw >= yl Then
                            QsVerbGleis = GlAnl_GleisSymbol(VerbQs, VerbRw)
                            RwVerbGleis = CType(GlAnl_Ausrichtung(VerbQs, VerbRw), Byte)
                            ' Unless both cells are platforms, the offset comes from GlNrTab by
                            ' neighbour symbol, alignment and direction; for two platforms, a
                            ' block number of 20 with AnzBahnstGleise 3 gives 22.
                            If s < 14 Or QsVerbGleis < 14 Then
                                VerbAnf_ID = GlAnl_GleisNrBlock(VerbQs, VerbRw) + GlNrTab(QsVerbGleis, RwVerbGleis, FolgeItem)
                            Else
                                VerbAnf_ID = GlAnl_GleisNrBlock(VerbQs, VerbRw) + (AnzBahnstGleise - 1)
                            End If
                            VerbAnf_Sig = LfdSigNr(VerbAnf_ID)
                            Call P10_KorrFolgeAnf(s, r, Teil, QsVerbGleis, RwVerbGleis, FolgeItem, FolgeAnf)
                            ErstFolge1 = FolgeAnf
                        Else
                            VerbAnf_ID = 0
                            VerbAnf_Sig = 0
                            ErstFolge1 = 0
                        End If
                    End If
                End If
            End If

            'Verbindungsliste Ende
            If GBlock_Int_End(s, r, Teil) <> 0 Then    'interne Verbindungen
                VerbEnd_ID = GBlock_Int_End(s, r, Teil) -
                    1 + GlAnl_GleisNrBlock(x, y) 'Interne Verbindungen berechnen
                VerbEnd_Sig = LfdSigNr(VerbEnd_ID)
            Else
                If x = 0 Then
                    VerbEnd_ID = 0
                    VerbEnd_Sig = 0
                    ErstFolge2 = 0
                Else
                    'externe Verbindungen berechnen
                    Select Case GBlock_Ext_End(s, r, Teil)
                        Case 1 : VerbQs = CType(x + 1, Byte) : VerbRw = CType(y + 1, Byte) : FolgeItem = 0
                        Case 2 : VerbQs = CType(x + 1, Byte) : VerbRw = y : FolgeItem = 1
                        Case 3 : VerbQs = CType(x + 1, Byte) : VerbRw = CType((y + 255) Mod 256, Byte) : FolgeItem = 2
                        Case 4 : VerbQs = CType(x - 1, Byte) : VerbRw = CType(y + 1, Byte) : FolgeItem = 3
                        Case 5 : VerbQs = CType(x - 1, Byte) : VerbRw = y : FolgeItem = 4
                        Case Else : VerbQs = CType(x - 1, Byte) : VerbRw = CType((y + 255) Mod 256, Byte) : FolgeItem = 5

                    End Select

                    ' Unlike the start link, the end link is also dropped for the signal part of
                    ' symbol 12.
                    If VerbQs > 100 Or VerbRw > 100 Or (s = 12 And Teil = 1) Then
                        VerbEnd_ID = 0
                        VerbEnd_Sig = 0
                        ErstFolge2 = 0
                    Else
                        ' Symbol 15 neighbours are skipped here, and GlNrTab is chosen by the
                        ' neighbour's type alone.
                        If GlAnl_GleisSymbol(VerbQs, VerbRw) <> 255 And GlAnl_GleisSymbol(VerbQs, VerbRw) <> 15 And VerbQs <= xh And VerbQs >= xl And VerbRw <= yh And VerbRw >= yl Then
                            'Weichen-Laternen => Keine Folgen abgleichen -wenn außer MSG => In Gleis letztes else
                            QsVerbGleis = GlAnl_GleisSymbol(VerbQs, VerbRw)
                            RwVerbGleis = CType(GlAnl_Ausrichtung(VerbQs, VerbRw), Byte)
                            If QsVerbGleis < 14 Then
                                VerbEnd_ID = GlAnl_GleisNrBlock(VerbQs, VerbRw) + GlNrTab(QsVerbGleis, RwVerbGleis, FolgeItem)
                            Else
                                VerbEnd_ID = GlAnl_GleisNrBlock(VerbQs, VerbRw) + (AnzBahnstGleise - 1)
                            End If
                            VerbEnd_Sig = LfdSigNr(VerbEnd_ID)
                            Call P11_KorrFolgeEnd(s, r, Teil, QsVerbGleis, RwVerbGleis, FolgeItem, FolgeEnd) 'Folge abfragen
                            ErstFolge2 = FolgeEnd
                        Else
                            VerbEnd_ID = 0
                            VerbEnd_Sig = 0
                            ErstFolge2 = 0
                        End If
                    End If
                End If
            End If

            'Verbindungsliste Abzweig
            If GBlock_Int_Abz(s, r, Teil) <> 0 Then                    'interne Verbindungen
                ' Branch and coaxial ends link only within the same symbol; there is no neighbour
                ' lookup for them.
                VerbAbz_ID = GBlock_Int_Abz(s, r, Teil) - 1 + GlAnl_GleisNrBlock(x, y) 'Interne Verbindungen berechnen
                VerbAbz_Sig = LfdSigNr(VerbAbz_ID)
            Else
                VerbAbz_ID = 0
                VerbAbz_Sig = 0
                ErstFolge3 = 0
            End If

            'Verbindungsliste Koaxial- Verb.
            If GBlock_Int_Koa(s, r, Teil) <> 0 Then                    'interne Verbindungen
                VerbKoa_ID = GBlock_Int_Koa(s, r, Teil) - 1 + GlAnl_GleisNrBlock(x, y) 'Interne Verbindungen berechnen
                VerbKoa_Sig = LfdSigNr(VerbKoa_ID)
            Else
                VerbKoa_ID = 0
                VerbKoa_Sig = 0
                ErstFolge4 = 0
            End If

            '------------------------------------------------------------------
            'Blockdatei Endezeile schreiben - BIN-Datei
            '------------------------------------------------------------------
            If KzPlanExOrdner = True Then
                BlockPfadName = Pfad_EEP & "Blocks\Track_objects_Track\PlanEx_Anlagen\" & GlAnl_Name & LfdBlockNr & ".bl6"
            Else
                BlockPfadName = Pfad_EEP & "Blocks\Track_objects_Track\" & GlAnl_Name & LfdBlockNr & ".bl6"
            End If

            ' All fields above must be set before this call, because it is made once per part and
            ' the fields are overwritten for the next part.
            Call P08_GleisSchreiben(BlockBinary)
        Next

    End Sub

#End Region

End Class
