' Builds and numbers the track layout grid held in shared fields of PlanEx_Main, and loads the
' settings tables the numbering depends on. P57 resets every cell of the 101 by 101 grid and
' copies defaults from the chosen style. P65 reads the block parameter files and derives
' GlSym_AnzGlTyp, the number of tracks per symbol and orientation. P59 (counting) and P61
' (numbering) add these counts up, so they only give meaningful totals after P65 has filled that
' table. P64 gives switch ids in row order, P58 loads the validation table, and P60 and P62
' enlarge shared arrays when their current size is used up.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class PlanEx_Main
	
    Public Shared Sub P57_GleisTabellenGrundstellen()

        '-------------------------------------------------------------------------------
        'Name:      P57_GleisTabellenGrundstellen
        '
        'Funktion:  Tabelle Anlagen.Gleise mit Initialisierungswerten belegen
        '           Daten aus dem jeweiligen Stil übernehmen
        '
        'Aufruf:    P21_GleisBauHauptflaeche_Click
        '           P56_GleisAnlageNeu
        '           
        'Parameter: 
        '-------------------------------------------------------------------------------

        Dim x As Byte
        ' Byte is wide enough for the loops below, which run only to 100.
        Dim y As Byte

        '####################################################################################################################
        '# Gleisanlage initialisieren                                                     
        '####################################################################################################################

        For x = 0 To 100
            ' Indexes 0 to 100 in both directions give the 101 by 101 cells that every later scan
            ' reads within Glx_Low..Glx_High and Gly_Low..Gly_High.
            For y = 0 To 100
                ' 255 marks an empty cell; P59, P61 and P64 skip cells holding 255, so every cell
                ' starts as empty.
                GlAnl_GleisSymbol(x, y) = 255
                GlAnl_Ausrichtung(x, y) = 0
                GlAnl_Markiert(x, y) = 0
                GlAnl_FehlerNr(x, y) = 0
                ' 255 also means no start or target symbol here, unlike the 0 used for the numeric
                ' fields around it.
                GlAnl_StartZiel(x, y) = 255
                GlAnl_GleisNummer(x, y) = 0
                GlAnl_GleisNrBlock(x, y) = 0
                GlAnl_LfdWeicheId(x, y) = 0
                GlAnl_Ziel(x, y) = False
                GlAnl_Start(x, y) = False
                GlAnl_WendeGleis(x, y) = False
                GlAnl_ZielKonflikt(x, y) = False

                'Weichenstellung
                GlAnl_Knoten(x, y) = "------------"
                ' Switch setting text starts as twelve dashes for the nodes and "AAAA----" for the
                ' lantern, and the double slip lantern starts at "A" with number 0, so a new
                ' layout has no stored settings.
                GlAnl_Laterne(x, y) = "AAAA----"
                GlAnl_DKWLat(x, y) = "A"
                GlAnl_DKWLatNr(x, y) = 0

                'Gleisbesetztmeldung und Reservierung
                GlAnl_GBS_FreiKo(x, y) = 0
                GlAnl_GBS_ResKon(x, y) = 0
            Next y
        Next x

        'alle Anlagengleiskoordinaten initialisieren
        For x = 0 To 100
            ' 255 in the west and east end track lists means no end track is recorded for that
            ' index.
            GlAnl_EndGleiseWest(x) = 255
            GlAnl_EndGleiseOst(x) = 255
        Next x

        '####################################################################################################################
        '# Verschiedene Variablen initialisieren                                                       
        '####################################################################################################################

        'Anlagendaten initialisieren
        GlAnl_AnzGleiseAkt = 0
        ' Size counters and the name "[Neu]" mark a fresh, unsaved layout.
        GlAnl_LaengeAkt = 0
        GlAnl_BreiteAkt = 0
        GlAnl_AnzBahnst_XAchse = 0
        GlAnl_Name = "[Neu]"

        '####################################################################################################################
        '# Gleisanlage aus dem Stil übernehmen                                                       
        '####################################################################################################################

        GlAnl_StilId = Vor_GleisId.ToString("#000")                                             'Id-Nr wird übernommen 3-stellig mit führenden Nullen
        ' The id is formatted twice: three digits with leading zeros for the stored style id, and
        ' four digits for the lookup that fills GlAnl_Stil and Vor_GleisId_X through ByRef
        ' arguments.
        P68_GleisStilBezErmitteln(Vor_GleisId.ToString("0000"), GlAnl_Stil, Vor_GleisId_X)
        GlAnl_GlHoehe = Vor_GlHoehe
        GlAnl_Winkel = Vor_Winkel
        GlAnl_Abstand = Vor_Abstand
        GlAnl_Radius = Vor_Radius
        GlAnl_LaengeBahnst = Vor_LgBahnst
        ' The maximum length is a percentage of GlAnl_LaengeObj, for example GlAnl_LaengeObj 500
        ' and Vor_MaxLaenge 80 give 400.
        GlAnl_LaengeMax = CDbl(GlAnl_LaengeObj) * (Vor_MaxLaenge / 100)
        GlAnl_LaengeWarnKz = False
        ' Dividing by 5 and multiplying by 4 gives the warning threshold, e.g. 400 becomes 320.
        GlAnl_LaengeWarnung = (GlAnl_LaengeMax / 5) * 4                                         '80% der Maximallänge
        ' The maximum width is the track spacing multiplied by Vor_MaxBreite, e.g. spacing 4.5 and
        ' 10 give 45.
        GlAnl_BreiteMax = Vor_Abstand * Vor_MaxBreite
        GlAnl_BreiteWarnKz = False

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ 
        'Bahnsteigausdehnung und Gleisnummer berechnen
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ 

        P24_BahnstBerechnen()

        '####################################################################################################################
        '# Eckpunkt-Koordinaten für kleinster rechteckigen Bauraum und Veränderungskennzeichen                                                      
        '####################################################################################################################

        KzEckpunkte = False
        ' Both flags are cleared so the fresh layout counts as unchanged and without a computed
        ' bounding rectangle.
        KzVeraendert = False

        '####################################################################################################################
        '# Auspraegung des Bauzustandes                                                    
        '####################################################################################################################

        'Schrittmodus
        BauAuspraegung = 0                                                                      'Baumodus ausgeschaltet
        ' ReDim without Preserve discards any switch track numbers from an earlier build step and
        ' leaves 11 empty slots, indexes 0 to 10.
        ReDim WeiGleisNr(10)                                                                    'Bauschrittmodus Gleisnummern
        ReDim WeiGleisGrust(10)
        ' WeiGleisNrDim holds the upper bound just set, so code that enlarges these two arrays can
        ' compare against it.
        WeiGleisNrDim = 10


    End Sub

    Public Shared Sub P58_ValidierungsTabEinlesen()

        '-------------------------------------------------------------------------------
        'Name:      P58_ValidierungsTabEinlesen
        '
        'Funktion:  Einstelltabelle fuer nummerischen Status zur Ein- und Ausfahrt ueberpruefung 
        '
        'Aufruf:    P20_Vorgaben_Uebernahme
        '           
        '           
        'Parameter: 
        '-------------------------------------------------------------------------------

        Dim DateiName As String
        ' Each data line of Validierung2.txt holds only single digit values at fixed columns, as
        ' laid out in the block comment below.
        Dim Datei As System.IO.StreamReader
        ' Sym is sized here but not read or written later in this method.
        Dim Zeile As String, Sym As Byte()
        Dim q As Byte, g As Byte
        Dim PruefNr As Byte

        '##################################################################################################################
        'allgemeine Veraibalen initialisieren
        '##################################################################################################################

        ReDim Sym(5)

        '##################################################################################################################
        'Aufbau einer Zeile der Steuerdatei Validierung2
        '##################################################################################################################
        '12 3456 789 123456 789 123456 789 123456 789 123456 789 123456 789 123456 789 
        '--  (12-char) = (78--- 90--- 12--- 34--- 56--- 78--- 90--- 12--- 34--- 56--- 78--- 
        '  
        '12 13 14 ... 21 00 00 00 00 00 00 00 00
        '--  -- --       -  -  -  -  -  -  -  -    
        '  
        '12 = SymNr
        '13 = Symb.Ausr.Pruefnummer(a)
        '  
        '14 00 00 00 00 00 00 00 00 = Symbol(a) 
        '-- -- -  -  -  -  -  -  -
        '14 = Gleissymbol a 
        ' 0 = Ziffer I = Zugeinfahrt
        ' 0 = Ziffer II = Zugausfahrt
        ' 0 = Ziffer III = Menschausfahrt
        ' 0 = Ziffer IV = frei
        ' 0 = Ziffer V = frei
        ' 0 = Ziffer VI = frei
        ' 0 = Ziffer VII = frei
        ' 0 = Ziffer VIII = frei
        ' 
        '##################################################################################################################   

        'Pfad für Validierungstab-Datei setzen

        DateiName = Pfad_PlanEx & "Einstellungen\Validierung2.txt"
        ' OpenText throws if the file is missing, and there is no handler here, so the exception
        ' reaches the caller before any table entry is set.
        Datei = System.IO.File.OpenText(DateiName)
        ' Peek returns -1 at end of stream, so the loop reads every line, including a last line
        ' without a line break.
        Do While Datei.Peek() > -1
            ' A line break is appended to each line read; the Mid calls below take fixed 1-based
            ' positions.
            Zeile = Datei.ReadLine() & Environment.NewLine

            ' Lines starting with "-" are header or separator lines and are skipped.
            If Mid(Zeile, 1, 1) <> "-" Then
                ' Characters 1 and 2 give the symbol number g and character 3 the check index q,
                ' which together select a row of the three tables.
                g = CByte(Mid(Zeile, 1, 2))
                q = CByte(Mid(Zeile, 3, 1))
                ' Eight digits are read per table row: ValiTab takes characters 5 to 10 and
                ' GlNrTab characters 12 to 17 (first six values only), while GlNrTab_SK takes
                ' characters 19 to 26 (all eight).
                For PruefNr = 0 To 7                                'Pruefummer 1,2,3 Gleis und Pruefnummer 4,5,6 Knoten
                    If PruefNr < 6 Then
                        ' CByte throws on a non-digit, so a malformed data line stops the read and
                        ' leaves the file open.
                        ValiTab(g, q, PruefNr) = CByte(Mid(Zeile, PruefNr + 5, 1))
                        GlNrTab(g, q, PruefNr) = CByte(Mid(Zeile, PruefNr + 12, 1))
                    End If
                    GlNrTab_SK(g, q, PruefNr) = CByte(Mid(Zeile, PruefNr + 19, 1))
                Next PruefNr
            End If

        Loop
        ' The reader is closed only when the loop finishes normally.
        Datei.Close()

    End Sub

    Public Shared Sub P59_AnzGleiseAktualisieren()

        '-------------------------------------------------------------------------------
        'Name:      P59_AnzGleiseAktualisieren
        '
        'Funktion:  Anzahl der Anlagengleise ermittteln
        '
        'Aufruf:    P65_BlockParameterLesen
        '           P70_MatrixBlock
        '           P73_Anlageninformationen
        '           P82_AnlagenGleisDatenLaden
        '
        'Parameter: 
        '-------------------------------------------------------------------------------

        Dim s As Byte   'Steuervariable
        ' Symb and Aus are the symbol and orientation used as indexes into the per symbol track
        ' count table.
        Dim Symb, Aus As Byte
        Dim x, y As Byte

        ' The total is rebuilt from zero on each call, so repeated calls do not add up.
        GlAnl_AnzGleiseAkt = 0
        ' Only the used part of the grid between the current low and high bounds is scanned,
        ' column by column.
        For x = Glx_Low To Glx_High
            For y = Gly_Low To Gly_High
                Symb = GlAnl_GleisSymbol(x, y)
                Aus = GlAnl_Ausrichtung(x, y)
                ' Empty cells (255) and symbol 15 add no tracks.
                If Symb <> 255 And Symb <> 15 Then
                    'Einzelsymbole
                    If Symb < 14 Then
                        ' Symbols 0 to 13 add the track count that P65 derived for this symbol and
                        ' orientation, e.g. a symbol with three defined block tracks adds 3.
                        GlAnl_AnzGleiseAkt = GlAnl_AnzGleiseAkt + GlSym_AnzGlTyp(Symb, Aus)
                    Else
                        'Bahnsteiggleis
                        s = 0
                        ' Any other symbol counts as a platform track: the count is the number of
                        ' leading nonzero entries in GlSym_BahnstGlTeile, at most 10. The array is
                        ' not indexed by cell, so each such cell adds the same amount.
                        Do
                            If GlSym_BahnstGlTeile(s) = 0 Then
                                Exit Do
                            End If
                            GlAnl_AnzGleiseAkt = GlAnl_AnzGleiseAkt + 1
                            s = s + 1
                        Loop Until s > 9
                    End If
                End If
            Next y
        Next x

    End Sub

    Public Shared Sub P60_DimDiAnpassenWege()

        '-------------------------------------------------------------------------------
        'Name:      P60_DimDiAnpassenWege
        '
        'Funktion:  Dim variabel anpassen, wenn KZDiversie-Dim bereits erreicht ist
        '
        'Aufruf:    P60_GleisNrDatenLesen
        '           
        'Parameter: 
        '-------------------------------------------------------------------------------

        Dim JNr As Byte, DimVorher As Byte
        ' x runs over the slots added by this call and i over the start tracks.
        Dim x, i As Byte

        'Bereich Wege
        DimVorher = DiPla_DimWeg
        ' Each call adds 10 route steps, e.g. DiPla_DimWeg 20 becomes 30.
        DiPla_DimWeg = DiPla_DimWeg + 10
        ' ReDim Preserve may change only the last dimension, which is why start track (100) and
        ' target index (7) stay fixed while only the step dimension grows; the existing steps are
        ' kept.
        ReDim Preserve DiPla_Weg_X(100, 7, DiPla_DimWeg)
        ReDim Preserve DiPla_Weg_Y(100, 7, DiPla_DimWeg)
        ReDim Preserve DiPla_Weg_N(100, 7, DiPla_DimWeg)
        ReDim Preserve DiPla_Weg_M(100, 7, DiPla_DimWeg)
        ReDim Preserve DiPla_Weg_S(100, 7, DiPla_DimWeg)
        ReDim Preserve DiPla_Weg_V(100, 7, DiPla_DimWeg)
        ReDim Preserve DiPla_Weg_W(100, 7, DiPla_DimWeg)
        ReDim Preserve DiPla_Weg_R(100, 7, DiPla_DimWeg)

        ' Start tracks are filled from index 0 and the first 255 ends the list, so only routes in
        ' use get their new steps set.
        For i = 0 To 100
            If DiPla_StartGleis(i) = 255 Then
                Exit For
            End If
            For JNr = 0 To 7
                ' In the same way the first target of 255 ends the target list of a start track.
                If DiPla_ZielGleise(i, JNr) = 255 Then Exit For
                ' The range runs from the old upper bound to the new one, e.g. 20 to 30, so it
                ' covers all 10 added slots. Slots outside used routes keep the default values
                ' that ReDim Preserve gives new elements.
                For x = DimVorher To DiPla_DimWeg
                    ' Coordinates of 255 mark a step with no grid cell, and "X" marks no command,
                    ' matching how unused route steps are filled.
                    DiPla_Weg_X(i, JNr, x) = 255
                    DiPla_Weg_Y(i, JNr, x) = 255
                    DiPla_Weg_N(i, JNr, x) = False 'Start-/Zielsymbol
                    DiPla_Weg_M(i, JNr, x) = False 'Weicheneffekte
                    DiPla_Weg_S(i, JNr, x) = False 'Sichtbefehle
                    DiPla_Weg_V(i, JNr, x) = "X" 'DiPla_Weg_V Befehle
                    DiPla_Weg_W(i, JNr, x) = "X" 'DiPla_Weg_W Befehle
                    DiPla_Weg_R(i, JNr, x) = "X" 'DiPla_Weg_R Befehle
                Next x
            Next JNr
        Next i


    End Sub

    Public Shared Sub P61_EinzelGleisNumerierung()

        '-------------------------------------------------------------------------------
        'Name:      P61_EinzelGleisNumerierung
        '
        'Funktion:  Einzelgleisnummerierung
        '
        'Aufruf:    P54_VorauswahlesteuerungVorgaben
        '
        'Parameter: 
        '
        '-------------------------------------------------------------------------------
        Dim yVon, xVon As Byte
        Dim z, n, GlNrAnf, Sym, Aus As Byte
        ' Layout numbers start at 1 on every call, so a renumbering replaces all earlier track
        ' numbers.
        GlNrAnlage = 1                                                              'nummerierung der Gleise in der Anlage = Laufvariable
        ' Index 0 is never used as a block: the call below moves the index to 1 before the first
        ' block is written.
        GleisTeil_Ind = 0                                                           'Ausgangswert setzen 
        P62_GleisTeilIndErhoehen()                                                  ''Start der Gleisnummerierung

        'Gleise anhand Gleisteildaten nummerie
        GlNrAnf = Glx_Low
        ' Columns are scanned left to right; the first symbol 13 found in a column ends the
        ' current block at that column, and the next block begins one column further right.
        For xVon = Glx_Low To Glx_High                                              'Block von links nach rechts einlesen
            For yVon = Gly_Low To Gly_High                                          'Block von oben nach unten einlesen
                If GlAnl_GleisSymbol(xVon, yVon) = 13 Then
                    ' Example: with columns 0 to 20 and a symbol 13 in column 7, block 1 covers
                    ' columns 0 to 7 and block 2 covers columns 8 to 20.
                    GleisTeilX_Low(GleisTeil_Ind) = GlNrAnf
                    GleisTeilX_High(GleisTeil_Ind) = xVon                           'Übergabe X-Wert von
                    GlNrAnf = xVon + 1                                              'nächste Gleisnummer zuweisen
                    P62_GleisTeilIndErhoehen()
                    ' Exit For leaves only the row loop, so the scan goes on with the next column
                    ' after closing the block.
                    Exit For
                End If
            Next yVon
        Next xVon
        ' After the column loop ends, xVon is one past Glx_High, so the last block ends at
        ' Glx_High.
        GleisTeilX_Low(GleisTeil_Ind) = GlNrAnf
        GleisTeilX_High(GleisTeil_Ind) = xVon - 1                                  'Übergabe von Wert X_Bis
        ' Blocks are numbered from 1, so the last index is also the number of blocks.
        AnzBl = GleisTeil_Ind                                                       'Übergabe letzter Index-Wert = Anzahl Gleise 
        For z = 1 To AnzBl
            ' High starts at 0 and low at 255 so that the scan below can take the first and last
            ' row holding a symbol.
            GleisTeilY_High(z) = 0                                                 'Arbeitsfeld für eine Spalte
            GleisTeilY_Low(z) = 255
        Next z

        ' Each block's rows are narrowed to the first and last row holding any symbol, so the
        ' numbering below skips empty rows above and below it. A low value of 255 counts as not yet
        ' found; a block without symbols gets rows 0 to 0.
        For z = 1 To AnzBl
            For yVon = Gly_Low To Gly_High                                                  'Block von oben nach unten einlesen
                For xVon = GleisTeilX_Low(z) To GleisTeilX_High(z)                          'Block von links nach rechts einlesen
                    If GlAnl_GleisSymbol(xVon, yVon) <> 255 Then
                        If GleisTeilY_Low(z) = 255 Then
                            GleisTeilY_Low(z) = yVon
                        End If
                        GleisTeilY_High(z) = yVon
                    End If
                Next
            Next yVon
            If GleisTeilY_Low(z) = 255 Then GleisTeilY_Low(z) = 0
        Next z

        'Nummerierung der Einzelgleissymbole
        For n = 1 To AnzBl
            ' The number inside a block restarts at 1 for each block, while GlNrAnlage keeps
            ' counting across blocks.
            GlNrBlock = 1                                                         'Laufvariable Gleisnummerblock = 1
            ' Within a block, cells are numbered row by row from top to bottom and left to right
            ' within each row.
            For yVon = GleisTeilY_Low(n) To GleisTeilY_High(n)
                For xVon = GleisTeilX_Low(n) To GleisTeilX_High(n)
                    Sym = GlAnl_GleisSymbol(xVon, yVon)                            'Abfrage Symbol aus Bildschirmmatrix
                    Aus = GlAnl_Ausrichtung(xVon, yVon)                            'Abfrage Ausrichtung aus Bildschirmmatrix
                    ' Empty cells and symbol 15 get no number and do not advance the counters; the
                    ' symbol 13 that closes a block is numbered as part of that block.
                    If Sym <> 255 And Sym <> 15 Then
                        ' A cell stores the first number of its tracks, and the counters then move
                        ' past all of them. Example: a cell with two tracks gets 1, and the next
                        ' cell gets 3.
                        GlAnl_GleisNummer(xVon, yVon) = GlNrAnlage
                        GlAnl_GleisNrBlock(xVon, yVon) = GlNrBlock

                        If Sym < 14 Then
                            'Einzelsymbole
                            GlNrAnlage = GlNrAnlage + GlSym_AnzGlTyp(Sym, Aus)
                            GlNrBlock = GlNrBlock + GlSym_AnzGlTyp(Sym, Aus)
                        Else
                            'Bahnsteiggleis
                            z = 0
                            Do
                                ' A platform cell reserves one number for each leading nonzero
                                ' entry of GlSym_BahnstGlTeile, at most 10, the same rule P59
                                ' uses.
                                If GlSym_BahnstGlTeile(z) = 0 Then
                                    Exit Do
                                End If
                                GlNrAnlage = GlNrAnlage + 1
                                GlNrBlock = GlNrBlock + 1
                                z = z + 1
                            Loop Until z > 9
                        End If
                    End If
                Next xVon
            Next yVon
        Next n

    End Sub

    Public Shared Sub P62_GleisTeilIndErhoehen()
        '-------------------------------------------------------------------------------
        'Name:      P62_GleisTeilIndErhoehen
        '
        'Funktion:  Definierte Gleisnummerierung 
        '
        'Aufruf:    P61_EinzelGleisNumerierung
        '
        'Parameter: 
        '
        '-------------------------------------------------------------------------------

        GleisTeil_Ind = GleisTeil_Ind + 1
        ' The four block bound arrays grow by one slot only when the new index passes the current
        ' bound; ReDim Preserve keeps the bounds already stored.
        If GleisTeil_Ind > GleisTeil_Dim Then
            GleisTeil_Dim = GleisTeil_Dim + 1
            ReDim Preserve GleisTeilX_Low(GleisTeil_Dim)
            ReDim Preserve GleisTeilX_High(GleisTeil_Dim)
            ReDim Preserve GleisTeilY_Low(GleisTeil_Dim)
            ReDim Preserve GleisTeilY_High(GleisTeil_Dim)
        End If
    End Sub

    Public Shared Sub P64_WeichenNumerierung()

        '-------------------------------------------------------------------------------
        'Name:      P64_WeichenNumerierung
        '
        'Funktion:  Weichennummerierung
        '
        'Aufruf:    TL02_Zuglauf_Click
        '           
        '
        'Parameter:
        '   SymbolNr
        '   Ausrichtungsnummer
        '-------------------------------------------------------------------------------

        Dim xVon, yVon, Sym, Aus As Byte

        ' Switch ids restart at 1 on each call and are given in row order (top to bottom, then
        ' left to right), not in the block order used for track numbers.
        WeichenNr = 1
        For yVon = Gly_Low To Gly_High
            For xVon = Glx_Low To Glx_High
                Sym = GlAnl_GleisSymbol(xVon, yVon)                            'Abfrage Symbol aus Bildschirmmatrix
                Aus = GlAnl_Ausrichtung(xVon, yVon)                            'Abfrage Ausrichtung aus Bildschirmmatrix
                'Nummerierung der Weichensymbole
                Select Case Sym
                    ' These symbols use one id each.
                    Case 4, 5, 6, 7, 8, 11                                     'Symbole mit einer Weichenstellmimik
                        GlAnl_LfdWeicheId(xVon, yVon) = WeichenNr
                        WeichenNr = WeichenNr + 1
                    ' Symbol 9 keeps the first of two consecutive ids, so the next switch skips
                    ' one, e.g. id 5 uses 5 and 6 and the next switch gets 7.
                    Case 9                                                      'Symbole mit zwei Weichenstellmimik
                        GlAnl_LfdWeicheId(xVon, yVon) = WeichenNr
                        WeichenNr = WeichenNr + 2
                    ' Symbol 10 reserves four consecutive ids in the same way.
                    Case 10                                                     'Symbole mit vier Weichenstellmimik
                        GlAnl_LfdWeicheId(xVon, yVon) = WeichenNr
                        WeichenNr = WeichenNr + 4
                        ' Lantern numbers continue from the current DKWLatNr, which this method
                        ' does not reset.
                        If BS1_DKW_Laterne = True Then
                            GlAnl_DKWLatNr(xVon, yVon) = DKWLatNr
                            DKWLatNr = DKWLatNr + 1
                            ' Past 9999 the counter wraps to 9902 and a warning is logged; the
                            ' order matters, because P98 first resets the error fields, then the
                            ' warning values are set, and only then does P99 write the entry.
                            If DKWLatNr > 9999 Then
                                DKWLatNr = 9902
                                '*** Fehlerprotokoll - Ausgabewerte ***
                                P98_FehlerBehandlungGrundstellen()
                                Fehl_Art = "W"                                                           'Warnung 
                                Fehl_Code = "W-C01-P6401"                                                'PlanEx zu viele Laternen besetzt
                                Fehl_Detail = True
                                '*** Fehlerprotokoll - Logausgabe ***
                                P99_FehlerBehandlung()
                            End If
                        End If
                    Case 12
                        'Weichensymbol DKW für BS1_DKW_Laterne
                        If Aus = 0 Or Aus = 2 Then
                            GlAnl_LfdWeicheId(xVon, yVon) = WeichenNr
                            WeichenNr = WeichenNr + 1
                        Else
                            GlAnl_LfdWeicheId(xVon, yVon) = 0
                        End If
                    Case Else
                        ' Every other cell is set to 0, so cells that are no longer switches lose
                        ' ids from an earlier run.
                        GlAnl_LfdWeicheId(xVon, yVon) = 0

                End Select
            Next xVon
        Next yVon

    End Sub

    ''' <summary>
    ''' The four ByRef values are passed on to P95, which may change them for the caller.
    ''' </summary>
    Public Shared Sub P65_BlockParameterLesen(ByRef Para_Winkel As Single, ByRef Para_Abstand As Single, ByRef Para_Radius As Single, ByRef KzMeldung As Byte)

        '-------------------------------------------------------------------------------
        'Name:      P65_BlockParameterLesen
        '
        'Funktion:  Dateien einlesen
        '
        'Aufruf:    TL02_Zuglauf_Click
        '           P77_Fehlerprotokoll
        '           P91_DIPlanRaster_zentriert
        '           P92_DIPlanZuweisung_Symbol
        '           P95_GleisParameterBerechnen
        '
        'Parameter:  Gleiswinkel
        '           Gleisabstand
        '           Gleisradius
        '           Meldungssteuerung
        '-------------------------------------------------------------------------------

        Dim wurzel2 As Single

        Dim Datei As System.IO.StreamReader
        Dim DateiName As String
        Dim Zeile As String
        Dim x, y, z As Byte
        Dim n, AusQuelle As Byte
        Dim zp As Byte
        Dim para1 As String
        Dim para2 As Single

        '####################################################################################################################
        'Gleisparameter berechnen
        '####################################################################################################################

        P95_GleisParameterBerechnen(Para_Winkel, Para_Abstand, Para_Radius, KzMeldung, zp, wurzel2)

        ' When the symbol check has set KzSymbolFehler, no file is read and GlSym_AnzGlTyp keeps
        ' its previous values.
        If KzSymbolFehler = True Then
            'bei Symbolfehler keine Blockparameter einlesen
        Else

            '####################################################################################################################
            'Blockparameter Adresse und Laenge einlesen
            '####################################################################################################################

            DateiName = Pfad_PlanEx & "Einstellungen\Blockparm_WI.txt"
            Datei = System.IO.File.OpenText(DateiName)
            Do While Datei.Peek() > -1
                Zeile = Datei.ReadLine()
                If Mid(Zeile, 1, 1) <> "-" Then
                    ' Characters 1 and 2 give the symbol number, character 4 the orientation, and
                    ' character 6 the one-based track, made zero-based for the array index.
                    x = CByte(Mid(Zeile, 1, 2))
                    y = CByte(Mid(Zeile, 4, 1))
                    z = CByte(Mid(Zeile, 6, 1)) - 1
                    ' Two 9 character fields at positions 8 and 18 are turned into numbers by P96
                    ' and stored multiplied by 100.
                    para1 = Mid(Zeile, 8, 9)
                    P96_ParamterVariablenEinsetzen(para1, para2)
                    GBlock_Adresse(x, y, z) = para2 * 100
                    para1 = Mid(Zeile, 18, 9)
                    P96_ParamterVariablenEinsetzen(para1, para2)
                    GBlock_Laenge(x, y, z) = para2 * 100
                End If
            Loop
            ParmWinkel = GlAnl_Winkel
            Datei.Close()

            BlockTab_HoehenDiff(0) = 0
            ' Offsets by index: 0 none, 1 and 3 the height difference down and up, 2 and 4 half
            ' the track spacing down and up, all multiplied by 100. Example: spacing 4.5 gives
            ' -225 and 225.
            BlockTab_HoehenDiff(1) = Hoehe_Diff * 100 * -1
            BlockTab_HoehenDiff(2) = GlAnl_Abstand * 100 / 2 * -1
            BlockTab_HoehenDiff(3) = Hoehe_Diff * 100
            BlockTab_HoehenDiff(4) = GlAnl_Abstand * 100 / 2

            '####################################################################################################################
            'Blockparameter der Gleise einlesen
            '####################################################################################################################

            DateiName = Pfad_PlanEx & "Einstellungen\Blockparm_WALL.txt"
            Datei = System.IO.File.OpenText(DateiName)
            Do While Datei.Peek() > -1
                Zeile = Datei.ReadLine()
                If Mid(Zeile, 1, 1) <> "-" Then
                    x = CByte(Mid(Zeile, 1, 2))
                    y = CByte(Mid(Zeile, 5, 1))
                    ' An "=" in column 6 copies all eight track entries from the orientation given
                    ' in column 7. The copy happens as the line is read, so the source orientation
                    ' must appear earlier in the file.
                    If Mid(Zeile, 6, 1) = "=" Then
                        'Daten einer anderen Ausrichtung übernehmen
                        AusQuelle = CByte(Mid(Zeile, 7, 1))
                        For n = 0 To 7
                            GBlock_LfdGlNr(x, y, n) = GBlock_LfdGlNr(x, AusQuelle, n)
                            GBlock_GleisTyp(x, y, n) = GBlock_GleisTyp(x, AusQuelle, n)
                            GBlock_KzHoehe(x, y, n) = GBlock_KzHoehe(x, AusQuelle, n)
                            GBlock_KzWinkel(x, y, n) = GBlock_KzWinkel(x, AusQuelle, n)
                            GBlock_Kruemmung(x, y, n) = GBlock_Kruemmung(x, AusQuelle, n)
                            GBlock_Ext_Anf(x, y, n) = GBlock_Ext_Anf(x, AusQuelle, n)
                            GBlock_Ext_End(x, y, n) = GBlock_Ext_End(x, AusQuelle, n)
                            GBlock_Int_Anf(x, y, n) = GBlock_Int_Anf(x, AusQuelle, n)
                            GBlock_Int_End(x, y, n) = GBlock_Int_End(x, AusQuelle, n)
                            GBlock_Int_Abz(x, y, n) = GBlock_Int_Abz(x, AusQuelle, n)
                            GBlock_Int_Koa(x, y, n) = GBlock_Int_Koa(x, AusQuelle, n)
                            GBlock_Fol_Anf(x, y, n) = GBlock_Fol_Anf(x, AusQuelle, n)
                            GBlock_Fol_End(x, y, n) = GBlock_Fol_End(x, AusQuelle, n)
                            GBlock_Fol_Abz(x, y, n) = GBlock_Fol_Abz(x, AusQuelle, n)
                            GBlock_Fol_Koa(x, y, n) = GBlock_Fol_Koa(x, AusQuelle, n)
                        Next n
                    Else
                        ' The track digit in column 10 is used both as the zero-based index and as
                        ' the stored GBlock_LfdGlNr, so every track defined here has a nonzero
                        ' GBlock_LfdGlNr.
                        z = CByte(Mid(Zeile, 10, 1)) - 1
                        GBlock_LfdGlNr(x, y, z) = CByte(Mid(Zeile, 10, 1))
                        ' The remaining fields are single digits at fixed columns from 15 to 70,
                        ' four or five characters apart.
                        GBlock_GleisTyp(x, y, z) = CByte(Mid(Zeile, 15, 1))
                        GBlock_KzHoehe(x, y, z) = CByte(Mid(Zeile, 19, 1))
                        GBlock_KzWinkel(x, y, z) = CByte(Mid(Zeile, 23, 1))
                        GBlock_Kruemmung(x, y, z) = CByte(Mid(Zeile, 27, 1))
                        GBlock_Ext_Anf(x, y, z) = CByte(Mid(Zeile, 32, 1))
                        GBlock_Ext_End(x, y, z) = CByte(Mid(Zeile, 36, 1))
                        GBlock_Int_Anf(x, y, z) = CByte(Mid(Zeile, 41, 1))
                        GBlock_Int_End(x, y, z) = CByte(Mid(Zeile, 45, 1))
                        GBlock_Int_Abz(x, y, z) = CByte(Mid(Zeile, 49, 1))
                        GBlock_Int_Koa(x, y, z) = CByte(Mid(Zeile, 53, 1))
                        GBlock_Fol_Anf(x, y, z) = CByte(Mid(Zeile, 58, 1))
                        GBlock_Fol_End(x, y, z) = CByte(Mid(Zeile, 62, 1))
                        GBlock_Fol_Abz(x, y, z) = CByte(Mid(Zeile, 66, 1))
                        GBlock_Fol_Koa(x, y, z) = CByte(Mid(Zeile, 70, 1))
                    End If
                End If
            Loop
            Datei.Close()

            '####################################################################################################################
            'Anzahl Gleise je Symbol und Ausrichtung ermitteln
            '####################################################################################################################

            For x = 0 To 13
                For y = 0 To 3
                    GlSym_AnzGlTyp(x, y) = 0
                Next y
            Next x

            For x = 0 To 13
                For y = 0 To 3
                    For z = 0 To 7
                        ' A track counts as present when its GBlock_LfdGlNr is nonzero, e.g.
                        ' symbol 9 in orientation 0 with tracks 1 to 3 defined gives 3. This table
                        ' is read by P59 and P61.
                        If GBlock_LfdGlNr(x, y, z) <> 0 Then GlSym_AnzGlTyp(x, y) = GlSym_AnzGlTyp(x, y) + 1
                    Next z
                Next y
            Next x

        End If

    End Sub

End Class
