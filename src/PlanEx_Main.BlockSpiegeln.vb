' Mirrors a selected block of the track plan and sets up the screen size and background colours
' used to draw the plan. For a mirror, P37 sizes a scratch table to the block, P38 copies the
' block into it column by column and empties the grid cells, and P39 or P40 rewrites the stored
' coordinates in place. The mirror routine then draws each non-empty entry at its new cell, writes
' its symbol and turned orientation back into the grid, and finally recomputes the plan's corner
' points. P41 reads the width and height of the primary screen's working area. P42 picks the
' background colour from a preset number or a colour string and always ends in P43, which repaints
' the four background tiles and their grid marks.
Imports System.ComponentModel
Imports System.Net.Sockets
Imports System.Drawing
Imports System.Math

Partial Public Class PlanEx_Main

    '*** Grafikverwaltung ***
    '*** Plandarstellung ***

    'Globale Variablen der Anlage
    'Variablen der Anlage
    'Variablen des Dienstplans

    '--------------------------------------------------------------------------------------
    ' Globale Variablen für die Blockbearbeitung
    '--------------------------------------------------------------------------------------

    Public Shared Sub P35_BlockHorizontalSpiegeln(ByVal MyForm As Form1_EditMain)
        'Blockdaten auslagern wie kopieren
        'Alle oberen X-Achsen-Positionsein-
        'träge werden mit den unteren ver-
        'tauscht

        P37_AuslagerungsTabelleDimensionieren()
        ' The order matters: P37 must size the table before P38 fills it, and P38 empties every
        ' block cell before any is rewritten. P40 then replaces each stored y with its mirror
        ' inside the same block and leaves x unchanged.
        P38_BlockAuslagern()
        P40_YAchseKonvertieren()

        '__________________________ Symbole kopieren & einfügen __________________________

        For index As Short = 0 To GlTab_X.Length - 1
            'Alle Symbole außer leere Felder und Bahnhoftext
            If Not GlTab_Symbol(index) = 255 Then
                Dim SymbolnummerVar, SymbolnummerNue, SymbolnummerTemp As Byte
                'Leeres Gleisfeld doppeln / 12er- durch 16er-Symbol ersetzen
                SymbolnummerVar = GlTab_Symbol(index)
                ' Symbol 12 with orientation 1 or 3 is drawn from image 16, but the grid keeps the
                ' number 12 (see the write of SymbolnummerVar below).
                If SymbolnummerVar = 12 Then

                    If GlTab_Ausrichtung(index) = 1 Or GlTab_Ausrichtung(index) = 3 Then
                        SymbolnummerTemp = 16
                    Else
                        SymbolnummerTemp = 12
                    End If
                Else
                    SymbolnummerTemp = SymbolnummerVar
                End If

                'Temp-Symbol kopieren
                Dim SymGraf As Graphics = Graphics.FromImage(GlSym_Temp(ZoomStufe))
                ' GlSym_Temp for the current zoom is a shared buffer. It is overwritten for every
                ' cell before P03 turns it to the new orientation.
                SymGraf.DrawImage(GlSym_Bild(ZoomStufe, SymbolnummerTemp, 1), 0, 0)
                SymGraf.Dispose()

                'Die neue Ausrichtung
                Select Case GlTab_Ausrichtung(index)
                    ' The horizontal mirror swaps orientations 0↔1 and 2↔3. Any value other than
                    ' 0, 1 or 2 gives 2.
                    Case 0 : SymbolnummerNue = 1
                    Case 1 : SymbolnummerNue = 0
                    Case 2 : SymbolnummerNue = 3
                    Case Else : SymbolnummerNue = 2
                End Select
                'Temp-Symbol drehen
                P03_SymbolDrehen(SymbolnummerTemp, Symbol_Ausrichtung, SymbolnummerNue, ZoomStufe)

                'Graphik einfügen
                Posx = GlTab_X(index)
                Posy = GlTab_Y(index)
                Dim Boden_x, Boden_y As Short

                ' The pixel position is the cell index times GrPlanQua. For example, cell 5 with a
                ' GrPlanQua of 17 starts at pixel 85.
                Boden_x = Posx * GrPlanQua
                Boden_y = Posy * GrPlanQua

                ' The symbol is painted straight onto the plan image of PictureBox8, not into a
                ' separate buffer.
                Dim Bodengrafik As Graphics = Graphics.FromImage(MyForm.PictureBox8.Image)
                Bodengrafik.DrawImage(GlSym_Temp(ZoomStufe), Boden_x, Boden_y)
                Bodengrafik.Dispose()

                'Alter Gleiszustand
                Symbol_Alt = GlAnl_GleisSymbol(Posx, Posy)
                ' The previous grid values go into the shared fields Symbol_Alt and
                ' Ausrichtung_Alt before they are overwritten.
                Ausrichtung_Alt = GlAnl_Ausrichtung(Posx, Posy)

                'Neue Werte einsetzen
                GlAnl_GleisSymbol(Posx, Posy) = SymbolnummerVar
                ' Only the symbol and orientation are carried to the new cell. The marked, error,
                ' start-target and start fields keep the reset values P38 gave them.
                GlAnl_Ausrichtung(Posx, Posy) = SymbolnummerNue

                '___________ Konfliktprüfung bei Disposteinsatz oder Wochenplan _____________

                If DiPla_Index <> 0 Then
                    ' With a duty plan active (DiPla_Index not 0), the conflict check runs once
                    ' for every cell written, not once for the block.
                    P83_DienstplanKonfliktePruefen()
                End If ' Dienstplan

            End If ' Gleissymbole ohne Bahnhofstext
        Next index

        ' The mirrored squares may lie outside the former bounds (P12, P46 and the file use them).
        P18_EckpunkteErmitteln(0)

    End Sub ' P35_BlockHorizontalSpiegeln

    Public Shared Sub P36_BlockVertikalSpiegeln(ByRef MyForm As Form1_EditMain)

        P37_AuslagerungsTabelleDimensionieren()
        P38_BlockAuslagern()
        ' P39 mirrors x inside the block and leaves y unchanged. The loop below matches the
        ' horizontal mirror except for the orientation mapping.
        P39_XAchseKonvertieren()

        '________________________ Einfügen beginnt ________________________

        For index As Short = 0 To GlTab_X.Length - 1
            'Alle Symbole außer leere Felder und Bahnhoftext
            If Not GlTab_Symbol(index) = 255 Then
                Dim SymbolnummerVar, SymbolnummerNue, SymbolnummerTemp As Byte
                'Leeres Gleisfeld doppeln / 12er- durch 16er-Symbol ersetzen
                SymbolnummerVar = GlTab_Symbol(index)
                If SymbolnummerVar = 12 Then

                    If GlTab_Ausrichtung(index) = 1 Or GlTab_Ausrichtung(index) = 3 Then
                        SymbolnummerTemp = 16
                    Else
                        SymbolnummerTemp = 12
                    End If
                Else
                    SymbolnummerTemp = SymbolnummerVar
                End If

                'Temp-Symbol kopieren
                Dim SymGraf As Graphics = Graphics.FromImage(GlSym_Temp(ZoomStufe))
                SymGraf.DrawImage(GlSym_Bild(ZoomStufe, SymbolnummerTemp, 1), 0, 0)
                SymGraf.Dispose()

                'Die neue Ausrichtung
                Select Case GlTab_Ausrichtung(index)
                    ' The vertical mirror swaps orientations 0↔2 and 1↔3. Any value other than 0,
                    ' 1 or 2 gives 1.
                    Case 0 : SymbolnummerNue = 2
                    Case 2 : SymbolnummerNue = 0
                    Case 1 : SymbolnummerNue = 3
                    Case Else : SymbolnummerNue = 1
                End Select
                'Temp-Symbol drehen
                P03_SymbolDrehen(SymbolnummerTemp, Symbol_Ausrichtung, SymbolnummerNue, ZoomStufe)

                'Graphik einfügen
                Posx = GlTab_X(index)
                Posy = GlTab_Y(index)
                Dim Boden_x, Boden_y As Short

                Boden_x = Posx * GrPlanQua
                Boden_y = Posy * GrPlanQua

                Dim Bodengrafik As Graphics = Graphics.FromImage(MyForm.PictureBox8.Image)
                Bodengrafik.DrawImage(GlSym_Temp(ZoomStufe), Boden_x, Boden_y)
                Bodengrafik.Dispose()

                'Alter Gleiszustand
                Symbol_Alt = GlAnl_GleisSymbol(Posx, Posy)
                Ausrichtung_Alt = GlAnl_Ausrichtung(Posx, Posy)

                'Neue Werte einsetzen
                GlAnl_GleisSymbol(Posx, Posy) = SymbolnummerVar
                GlAnl_Ausrichtung(Posx, Posy) = SymbolnummerNue

                '___________ Konfliktprüfung bei Disposteinsatz oder Wochenplan _____________

                If DiPla_Index <> 0 Then
                    P83_DienstplanKonfliktePruefen()
                End If ' Dienstplan

            End If ' Gleissymbole ohne Bahnhofstext
        Next index

        ' The mirrored squares may lie outside the former bounds (P12, P46 and the file use them).
        P18_EckpunkteErmitteln(0)

    End Sub ' P36_BlockVertikalSpiegeln

    ''' <summary>
    ''' Sizes the four parallel scratch arrays to one entry per block cell. A block of 3 columns by
    ''' 4 rows gives 12 cells, so ReDim(11) yields Length 12. ReDim without Preserve drops the
    ''' previous contents, and the count is only positive when each High is at least its Low.
    ''' </summary>
    Public Shared Sub P37_AuslagerungsTabelleDimensionieren()

        Dim AnzahlX, AnzahlY As Short
        Dim GesamtZellen As Short
        Dim AnzahlZellen As Short

        AnzahlX = Blockx_High - Blockx_Low + 1
        AnzahlY = Blocky_High - Blocky_Low + 1

        GesamtZellen = AnzahlX * AnzahlY
        AnzahlZellen = GesamtZellen - 1

        ReDim GlTab_X(AnzahlZellen)
        ReDim GlTab_Y(AnzahlZellen)
        ReDim GlTab_Symbol(AnzahlZellen)
        ReDim GlTab_Ausrichtung(AnzahlZellen)

    End Sub ' P37_AuslagerungsTabelleDimensionieren

    ''' <summary>
    ''' Copies every block cell into the table with x in the outer loop, so entry index = (x −
    ''' Blockx_Low) × row count + (y − Blocky_Low). P39 and P40 depend on this column-by-column
    ''' order. Each source cell is then reset to symbol 255 with its flags cleared.
    ''' </summary>
    Public Shared Sub P38_BlockAuslagern()

        Dim Index As Short = 0

        'Alle Gleissymbole mit Parameter auslagern, alle anderen löschen
        For x As Byte = Blockx_Low To Blockx_High

            For y As Byte = Blocky_Low To Blocky_High
                GlTab_X(Index) = x
                GlTab_Y(Index) = y
                GlTab_Symbol(Index) = GlAnl_GleisSymbol(x, y)
                GlTab_Ausrichtung(Index) = GlAnl_Ausrichtung(x, y)

                'Quell-x-y-Werte mit Löschsymbol ersetzen
                GlAnl_GleisSymbol(x, y) = 255
                GlAnl_Ausrichtung(x, y) = 0
                GlAnl_Markiert(x, y) = 0
                GlAnl_FehlerNr(x, y) = 0
                GlAnl_StartZiel(x, y) = 255
                GlAnl_Start(x, y) = 0
                Index += 1
            Next y

        Next x

    End Sub ' P38_BlockAuslagern

    ''' <summary>
    ''' Mirrors x by adding an offset that starts at High − Low and drops by 2 at each new column.
    ''' With Low 2 and High 4, the offsets are 2, 0 and −2, so columns 2, 3 and 4 become 4, 3 and 2.
    ''' </summary>
    Public Shared Sub P39_XAchseKonvertieren()

        Dim Index As Short
        Dim AnzahlX As Short
        Dim falscheKoordinate As Byte

        AnzahlX = Blockx_High - Blockx_Low
        ' Starting with the first entry's x means the first column is not counted as a change and
        ' keeps the full offset.
        falscheKoordinate = GlTab_X(0)

        For Index = 0 To GlTab_X.Length - 1
            If Not GlTab_X(Index) = falscheKoordinate Then
                falscheKoordinate = GlTab_X(Index)
                AnzahlX -= 2
            End If
            GlTab_X(Index) = GlTab_X(Index) + AnzahlX
        Next Index

    End Sub ' P39_XAchseKonvertieren

    ''' <summary>
    ''' Mirrors y within each column. The offset starts at High − Low and drops by 2 per entry. With
    ''' Low 3 and High 6, the offsets 3, 1, −1 and −3 map rows 3, 4, 5 and 6 to 6, 5, 4 and 3.
    ''' </summary>
    Public Shared Sub P40_YAchseKonvertieren()

        Dim Index As Short
        Dim AnzahlY As Short
        ' The start value 255 makes the first entry open a column as long as its x is below 255.
        Dim falscheKoordinate As Byte = 255

        For Index = 0 To GlTab_X.Length - 1

            'Bei jedem Wechsel von GlTab_X(index) wird der Versatz für die GlTab_Y-Werte neu gesetzt
            If Not GlTab_X(Index) = falscheKoordinate Then
                AnzahlY = Blocky_High - Blocky_Low
                falscheKoordinate = GlTab_X(Index)
            End If
            GlTab_Y(Index) = GlTab_Y(Index) + AnzahlY
            AnzahlY -= 2
        Next Index

    End Sub ' P40_YAchseKonvertieren

    ''' <summary>
    ''' Reads the primary screen's working area as text and pulls the width and height numbers out
    ''' of it. If no screen is marked primary, the text stays Nothing, Len gives 0 and both strings
    ''' stay blank.
    ''' </summary>
    Public Shared Sub P41_BildschirmAufloesung()
        'Ermittlung der aktuellen Bildschirmauflösung für odie automatische Zoomstufe
        'Ausgabevariablen sind Bildbreite und Bildhöhe der primären Bildschirmebene

        'Variablen
        Dim BildBreVar, BildHoeVar As String
        BildBreVar = "      "
        BildHoeVar = "      "
        Dim Drieckzurechnung As String = Nothing
        For Each scrn As Screen In Screen.AllScreens
            If scrn.Primary = True Then
                'Drieckzurechnung holen
                Dim DrieckStr As String = scrn.WorkingArea.ToString
                Drieckzurechnung = DrieckStr

            End If
        Next
        'String nach Breiten- und Höhenwert absuchen
        Dim Anfangslaenge As Byte
        Anfangslaenge = Len(Drieckzurechnung)
        For a As Byte = 1 To Anfangslaenge
            If Mid(Drieckzurechnung, a, 6) = "Width=" Then
                ' Exactly four characters after "Width=" are taken, for example "1920" or "800,".
                ' A five-digit value would be cut to four digits.
                BildBreVar = Mid(Drieckzurechnung, a + 6, 4)

            End If
            If Mid(Drieckzurechnung, a, 7) = "Height=" Then
                BildHoeVar = Mid(Drieckzurechnung, a + 7, 4)

            End If
        Next
        'Nichtnummerische Zeichen löschen
        Dim Stringlaenge As Byte
        Stringlaenge = Len(BildBreVar)
        For a As Byte = 1 To Stringlaenge
            ' Characters outside "0" to "9" become blanks, so "800," turns into "800 ".
            If Mid(BildBreVar, a, 1) > "9" Or Mid(BildBreVar, a, 1) < "0" Then
                Mid(BildBreVar, a, 1) = " "
            End If
        Next
        Stringlaenge = Len(BildHoeVar)
        For a As Byte = 1 To Stringlaenge
            If Mid(BildHoeVar, a, 1) > "9" Or Mid(BildHoeVar, a, 1) < "0" Then
                Mid(BildHoeVar, a, 1) = " "
            End If
        Next
        'String in Integer umwandeln
        BildBreite = Convert.ToInt16(BildBreVar)
        BildHöhe = Convert.ToInt16(BildHoeVar)

    End Sub ' P41_BildschirmAufloesung

    ''' <summary>
    ''' Sets GrundFarbe, always opaque. A number from 1 to 8 picks a preset; otherwise EigColor is
    ''' read as a colour name or as "R;G;B" text.
    ''' </summary>
    Public Shared Sub P42_GrundfarbenEinstellen()

        Dim AlphaKom As Byte = 255 ' Transparenzwert von 0 bis 255
        Dim RotKom, GruenKom, BlauKom As Byte

        If GrundFarbeNr > 0 Then
            'Auswahl der über das Menü gesetzten Hintergrundfarben

            Select Case GrundFarbeNr
                Case 1 : GrundFarbe = Color.FromArgb(AlphaKom, 224, 224, 224)
                Case 2 : GrundFarbe = Color.FromArgb(AlphaKom, 192, 255, 255)
                Case 3 : GrundFarbe = Color.FromArgb(AlphaKom, 255, 255, 255)
                Case 4 : GrundFarbe = Color.FromArgb(AlphaKom, 255, 192, 255)
                Case 5 : GrundFarbe = Color.FromArgb(AlphaKom, 192, 192, 255)
                Case 6 : GrundFarbe = Color.FromArgb(AlphaKom, 192, 255, 192)
                Case 7 : GrundFarbe = Color.FromArgb(AlphaKom, 255, 255, 192)
                Case 8 : GrundFarbe = Color.FromArgb(AlphaKom, 0, 192, 0)
                ' Any other positive number uses RotKom, GruenKom and BlauKom, which are still 0
                ' here, so the colour is opaque black.
                Case Else : GrundFarbe = Color.FromArgb(AlphaKom, RotKom, GruenKom, BlauKom)
            End Select

        Else

            Select Case EigColor
                Case "Green" : RotKom = 0 : GruenKom = 255 : BlauKom = 0
                Case "Red" : RotKom = 255 : GruenKom = 0 : BlauKom = 0
                Case "Blue" : RotKom = 0 : GruenKom = 0 : BlauKom = 255
                Case "Aqua" : RotKom = 0 : GruenKom = 255 : BlauKom = 255
                Case "Yellow" : RotKom = 255 : GruenKom = 255 : BlauKom = 0
                Case "Black" : RotKom = 0 : GruenKom = 0 : BlauKom = 0
                Case "White" : RotKom = 255 : GruenKom = 255 : BlauKom = 255
                Case Else
                    'Neue eigene RGB-Farbe wählen

                    Dim Zwischenspeicher As String
                    Zwischenspeicher = "      "
                    Dim Vergleichsstring, Endzwischenstring As Byte

                    ' Only characters with codes 48–57, the digits, are copied, and only up to the
                    ' first ";". The first field keeps its source positions. With "200;100;50" the
                    ' buffer becomes "200   " and RotKom is 200.
                    For Vergleichsstring = 1 To Len(EigColor)
                        If Mid(EigColor, Vergleichsstring, 1) = ";" Then Exit For
                        If Not Asc(Mid(EigColor, Vergleichsstring, 1)) = 32 And Asc(Mid(EigColor, Vergleichsstring, 1)) > 47 And Asc(Mid(EigColor, Vergleichsstring, 1)) < 58 Then
                            Mid(Zwischenspeicher, Vergleichsstring, 1) = Mid(EigColor, Vergleichsstring, 1)
                        End If
                    Next
                    ' After Exit For, Vergleichsstring points at the ";", so adding 1 starts the
                    ' next field just after it. For "200;100;50" the next field starts at 5.
                    Endzwischenstring = Vergleichsstring + 1
                    RotKom = CType(Zwischenspeicher, Byte)

                    'Neue Vergleichswerte für String 2
                    Zwischenspeicher = "      "
                    Dim Vergleichsstring2 As Byte = 1

                    For Vergleichsstring = Endzwischenstring To Len(EigColor)
                        If Mid(EigColor, Vergleichsstring, 1) = ";" Then Exit For
                        If Not Asc(Mid(EigColor, Vergleichsstring, 1)) = 32 And Asc(Mid(EigColor, Vergleichsstring, 1)) > 47 And Asc(Mid(EigColor, Vergleichsstring, 1)) < 58 Then
                            ' The second and third fields are written into the buffer from
                            ' position 1 on, whatever their source position. With "200;100;50"
                            ' they give "100   " and "50    ".
                            Mid(Zwischenspeicher, Vergleichsstring2, 1) = Mid(EigColor, Vergleichsstring, 1)
                            Vergleichsstring2 += 1
                        End If
                    Next
                    Endzwischenstring = Vergleichsstring + 1
                    GruenKom = CType(Zwischenspeicher, Byte)

                    'Neue Vergleichswerte für String 3
                    Zwischenspeicher = "      "
                    Vergleichsstring2 = 1

                    For Vergleichsstring = Endzwischenstring To Len(EigColor)
                        If Mid(EigColor, Vergleichsstring, 1) = ";" Then Exit For
                        If Not Asc(Mid(EigColor, Vergleichsstring, 1)) = 32 And Asc(Mid(EigColor, Vergleichsstring, 1)) > 47 And Asc(Mid(EigColor, Vergleichsstring, 1)) < 58 Then
                            Mid(Zwischenspeicher, Vergleichsstring2, 1) = Mid(EigColor, Vergleichsstring, 1)
                            Vergleichsstring2 += 1
                        End If
                    Next
                    ' The third field usually ends at the end of the string, and this value is not
                    ' read again.
                    Endzwischenstring = Vergleichsstring + 1
                    BlauKom = CType(Zwischenspeicher, Byte)

            End Select

            GrundFarbe = Color.FromArgb(AlphaKom, RotKom, GruenKom, BlauKom)
        End If

        ' The tiles are repainted on every call, whichever branch set the colour.
        P43_GrundfarbenUebernehmen()

    End Sub ' P42_GrundfarbenEinstellen

    ''' <summary>
    ''' Fills the four background tiles (12, 17, 35 and 51 pixels square) with GrundFarbe, then
    ''' draws short grid marks on each in RasterFarbe.
    ''' </summary>
    Public Shared Sub P43_GrundfarbenUebernehmen()

        Dim GlSymGru As Graphics 'Hintergrundgrafik Grund übertragen
        Dim GrundPinsel As New SolidBrush(GrundFarbe)
        GlSymGru = Graphics.FromImage(GlSym_Grund(0))
        GlSymGru.FillRectangle(GrundPinsel, New Rectangle(0, 0, 12, 12))
        GlSymGru.Dispose()
        GlSymGru = Graphics.FromImage(GlSym_Grund(1))
        GlSymGru.FillRectangle(GrundPinsel, New Rectangle(0, 0, 17, 17))
        GlSymGru.Dispose()
        GlSymGru = Graphics.FromImage(GlSym_Grund(2))
        GlSymGru.FillRectangle(GrundPinsel, New Rectangle(0, 0, 35, 35))
        GlSymGru.Dispose()
        GlSymGru = Graphics.FromImage(GlSym_Grund(3))
        GlSymGru.FillRectangle(GrundPinsel, New Rectangle(0, 0, 51, 51))
        GlSymGru.Dispose()
        GrundPinsel.Dispose()

        'Hintergrundraster
        If KonstRaster = True Then

            ' Background numbers 1 and 5 get a darker grey grid than the others.
            If GrundFarbeNr = 5 Or GrundFarbeNr = 1 Then
                RasterFarbe = Color.FromArgb(255, 128, 128, 128)

            Else
                RasterFarbe = Color.FromArgb(255, 188, 188, 188)

            End If

        Else
            ' With the grid switched off, the marks are drawn in the background colour and so
            ' cannot be seen.
            RasterFarbe = GrundFarbe

        End If

        Dim RasterPinsel As New SolidBrush(RasterFarbe)
        GlSymGru = Graphics.FromImage(GlSym_Grund(0))
        ' The marks lie on the tile's last row and last column near its corners. When tiles sit
        ' edge to edge, the pieces join into a small cross at each grid corner.
        GlSymGru.FillRectangle(RasterPinsel, New Rectangle(0, 11, 2, 1))
        GlSymGru.FillRectangle(RasterPinsel, New Rectangle(10, 11, 2, 1))
        GlSymGru.FillRectangle(RasterPinsel, New Rectangle(11, 0, 1, 1))
        GlSymGru.FillRectangle(RasterPinsel, New Rectangle(11, 10, 1, 1))
        GlSymGru.Dispose()
        GlSymGru = Graphics.FromImage(GlSym_Grund(1))
        GlSymGru.FillRectangle(RasterPinsel, New Rectangle(0, 16, 2, 1))
        GlSymGru.FillRectangle(RasterPinsel, New Rectangle(15, 16, 2, 1))
        GlSymGru.FillRectangle(RasterPinsel, New Rectangle(16, 0, 1, 1))
        GlSymGru.FillRectangle(RasterPinsel, New Rectangle(16, 15, 1, 1))
        GlSymGru.Dispose()
        GlSymGru = Graphics.FromImage(GlSym_Grund(2))
        GlSymGru.FillRectangle(RasterPinsel, New Rectangle(0, 34, 4, 1))
        GlSymGru.FillRectangle(RasterPinsel, New Rectangle(31, 34, 4, 1))
        GlSymGru.FillRectangle(RasterPinsel, New Rectangle(34, 0, 1, 4))
        GlSymGru.FillRectangle(RasterPinsel, New Rectangle(34, 31, 1, 4))
        GlSymGru.Dispose()
        GlSymGru = Graphics.FromImage(GlSym_Grund(3))
        ' Larger tiles get longer marks: 4 pixels at size 35 and 8 at size 51.
        GlSymGru.FillRectangle(RasterPinsel, New Rectangle(0, 50, 8, 1))
        GlSymGru.FillRectangle(RasterPinsel, New Rectangle(43, 50, 8, 1))
        GlSymGru.FillRectangle(RasterPinsel, New Rectangle(50, 0, 1, 8))
        GlSymGru.FillRectangle(RasterPinsel, New Rectangle(50, 43, 1, 8))
        GlSymGru.Dispose()
        RasterPinsel.Dispose()

    End Sub ' P43_GrundfarbenUebernehmen

End Class
