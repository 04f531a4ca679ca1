' Edits single squares of a track plan grid and keeps the plan's extent, length, width and limit
' warnings current. The shared cursor Posx/Posy picks the square, GlAnl_GleisSymbol and
' GlAnl_Ausrichtung hold each square's symbol class and orientation, and 255 marks an empty
' square. Deleting runs P17, which rebuilds the bounding box through P18, and then P19, which
' recomputes length and width and checks limits through P20; P20 and P21 report problems through
' P98/P99 and set KzBauStop. The new-plan dialog is filled by P22 and read back by P23, which ends
' with P24 so the platform segment table matches the new platform length.
Partial Public Class PlanEx_Main

    '-- Public Variablen --------------------------------    

    '-- GLEISKONTEXT (global) --------------------------------

    '-- Variable zum Expeiment von Feldinhalten --------------------------------

    '-- IMPORT-Variablen --------------------------------

    '-- PLANGRUND Laden/Speichern --------------------------------

    '-- PLANSYMBOLE --------------------------------

    '-- Matrix PLANUNGS- (Initialisierung/Anzeige) UND EDITIER-Array --------------------------------

    '-- Gleisstatistik-Zählfelder (optimierte Aufdatierung) ----------------------------

    '-- Selektierte Planquadrate BLOCKADRESSEN --------------------------------

    '-- FEHLERHANDLING --------------------------------

    '++ Setzen/Rücksetzen Drehschalter-Button Status ++
    Public Shared Sub P15_AktivierungDrehButtons(ByRef Form1 As Form1_EditMain)

        ' Sets the images and enabled flags of the four rotate buttons 17 to 20, which stand for
        ' target orientations 0 to 3, for the symbol under the cursor. The button of the current
        ' orientation is always switched off. Example: a plain track (symbol 0) at orientation 0
        ' loses button 17 and button 18 in the orientation block, then buttons 18 and 20 in the
        ' symbol override, so only button 19 (orientation 2) stays active.
        Dim w_Symbol As Byte                        'DreherSymbol

        '-- Sondersymbol Bahnsteig-Drehung? --------------------------------

        If GlAnl_GleisSymbol(Posx, Posy) > 12 Then

            'Bahnsteigoptionen aktivieren
            P14_DrehSymboleGrundst(Form1)
        Else

            'Drehbutton-Typ holen
            If GlAnl_GleisSymbol(Posx, Posy) = 12 Then
                ' A curve (symbol 12) takes rotate image set 13 when it lies vertically
                ' (orientation 1 or 3) and set 12 otherwise; every other symbol uses its own class
                ' as the image index.
                If GlAnl_Ausrichtung(Posx, Posy) = 1 Or GlAnl_Ausrichtung(Posx, Posy) = 3 Then
                    w_Symbol = 13
                Else
                    w_Symbol = 12
                End If
            Else
                w_Symbol = GlAnl_GleisSymbol(Posx, Posy)
            End If

            'Drehschalter aktivieren
            Form1.Button17.Image = DrSym_Bild(w_Symbol, 0)
            Form1.Button18.Image = DrSym_Bild(w_Symbol, 1)
            Form1.Button19.Image = DrSym_Bild(w_Symbol, 2)
            Form1.Button20.Image = DrSym_Bild(w_Symbol, 3)
            ' All four buttons start enabled here; the blocks below only ever switch buttons off,
            ' so their order does not matter and a button switched off twice stays off.
            For x As Byte = 0 To 3
                DrSym_KzAktiviert(x) = True
            Next

            'Drehschalter Drehrichtung ausschalten
            If GlAnl_Ausrichtung(Posx, Posy) = 0 Then         'horizontal
                ' Each orientation block first disables the button of the current orientation,
                ' then a second button that depends on which side the platform or buffer stop lies
                ' on.
                Form1.Button17.Image = DrSym_Grund
                DrSym_KzAktiviert(0) = False
                Select Case GlAnl_GleisSymbol(Posx, Posy)
                    Case 2, 8, 10                         'Bahnsteigkante, Prellbock mit Bahnsteig rechts/unten
                        Form1.Button20.Image = DrSym_Grund
                        DrSym_KzAktiviert(3) = False
                    Case 0, 3, 6, 7, 11                   'Gleis, Prellbock mit Bahnsteig oben
                        Form1.Button18.Image = DrSym_Grund
                        DrSym_KzAktiviert(1) = False
                End Select
            End If

            If GlAnl_Ausrichtung(Posx, Posy) = 1 Then         'vertikal
                Form1.Button18.Image = DrSym_Grund
                DrSym_KzAktiviert(1) = False
                Select Case GlAnl_GleisSymbol(Posx, Posy)
                    Case 0, 3, 6, 7, 11, 12                 'Gleis, Prellbock, Kurve mit Bahnsteig links 
                        Form1.Button17.Image = DrSym_Grund
                        DrSym_KzAktiviert(0) = False
                    Case 2, 8, 10                       'Bahnsteigkante, Prellbock mit Bahnsteig rechts/unten
                        Form1.Button19.Image = DrSym_Grund
                        DrSym_KzAktiviert(2) = False
                End Select
            End If

            If GlAnl_Ausrichtung(Posx, Posy) = 2 Then         'horizontal
                Form1.Button19.Image = DrSym_Grund
                DrSym_KzAktiviert(2) = False
                Select Case GlAnl_GleisSymbol(Posx, Posy)
                    Case 2, 8, 10                       'Bahnsteigkante, Prellbock mit Bahnsteig rechts/unten
                        Form1.Button18.Image = DrSym_Grund
                        DrSym_KzAktiviert(1) = False
                    Case 0, 3, 6, 7, 11, 12             'Gleis, Prellbock mit Bahnsteig oben, Kurve nicht drehbar
                        Form1.Button20.Image = DrSym_Grund
                        DrSym_KzAktiviert(3) = False
                End Select
            End If

            If GlAnl_Ausrichtung(Posx, Posy) = 3 Then         'vertikal
                Form1.Button20.Image = DrSym_Grund
                DrSym_KzAktiviert(3) = False
                Select Case GlAnl_GleisSymbol(Posx, Posy)
                    Case 2, 8, 10                       'Bahnsteigkante, Prellbock mit Bahnsteig rechts/unten
                        Form1.Button17.Image = DrSym_Grund
                        DrSym_KzAktiviert(0) = False
                    Case 0, 3, 6, 7, 11                 'Gleis, Prellbock mit Bahnsteig oben
                        Form1.Button19.Image = DrSym_Grund
                        DrSym_KzAktiviert(2) = False
                End Select
            End If

            'Drehrichtungssymbol übersteuern
            Select Case GlAnl_GleisSymbol(Posx, Posy)
                ' The override works per symbol class, whatever the orientation, and removes
                ' directions the class may never take; classes 1, 4, 5 and 9 keep what the
                ' orientation blocks left.
                Case 0                              'Gleis, unverrücktbar
                    Form1.Button18.Image = DrSym_Grund
                    DrSym_KzAktiviert(1) = False
                    Form1.Button20.Image = DrSym_Grund
                    DrSym_KzAktiviert(3) = False
                Case 1                              'Bahnsteig-Antrittkante, immer rechts
                Case 2, 8, 10                               'Bahnsteiglinke immer links/oben
                    Form1.Button19.Image = DrSym_Grund
                    DrSym_KzAktiviert(2) = False
                    Form1.Button20.Image = DrSym_Grund
                    DrSym_KzAktiviert(3) = False
                Case 3, 7, 11                               'Prellbock mit Bahnsteig oben, immer links
                    Form1.Button18.Image = DrSym_Grund
                    DrSym_KzAktiviert(1) = False
                    Form1.Button20.Image = DrSym_Grund
                    DrSym_KzAktiviert(3) = False
                Case 4                                  'Prellbock mit Bahnsteig rechts, immer links
                Case 5
                Case 6                                  'Prellbock mit Bahnsteig oben, immer links
                    Form1.Button18.Image = DrSym_Grund
                    DrSym_KzAktiviert(1) = False
                    Form1.Button20.Image = DrSym_Grund
                    DrSym_KzAktiviert(3) = False
                Case 9
                Case 12                             'Kurve nur horizontal/vertikal drehbar
                    ' A curve may only flip within its axis. Example: a curve at orientation 1
                    ' loses button 18 in the orientation block and button 17 from its case there,
                    ' then buttons 17 and 19 here, leaving only button 20 (orientation 3).
                    If GlAnl_Ausrichtung(Posx, Posy) = 0 Or _
                       GlAnl_Ausrichtung(Posx, Posy) = 2 Then
                        Form1.Button18.Image = DrSym_Grund
                        DrSym_KzAktiviert(1) = False
                        Form1.Button20.Image = DrSym_Grund
                        DrSym_KzAktiviert(3) = False
                    Else
                        Form1.Button17.Image = DrSym_Grund
                        DrSym_KzAktiviert(0) = False
                        Form1.Button19.Image = DrSym_Grund
                        DrSym_KzAktiviert(2) = False
                    End If
            End Select

        End If

    End Sub

    '++ Symbolübertragung PlanQuadrat, Ausrichtung und Drehen ++
    Public Shared Sub P16_DrehenPlanQuadrat(ByRef MyForm As Form1_EditMain, _
                                             ByVal P16_SollAusr As Byte)

        ' Renders the symbol under the cursor in the target orientation into the shared scratch
        ' image GlSym_Temp(ZoomStufe), records the orientation and paints the square onto
        ' PictureBox8. The scratch image is overwritten on every call.
        Dim g As Graphics
        Dim w_SymIndex As Byte

        '-- Ausgangs-Ausrichtung drehen --------------------------------

        If GlAnl_GleisSymbol(Posx, Posy) = 12 Then
            ' Vertical curves use symbol image 16 and horizontal ones image 12, so the curve's
            ' image changes with the axis.
            If P16_SollAusr = 1 Or P16_SollAusr = 3 Then
                w_SymIndex = 16
            Else
                w_SymIndex = 12
            End If
        Else
            w_SymIndex = GlAnl_GleisSymbol(Posx, Posy)
        End If
        ' The base image is always taken from slot 1 of GlSym_Bild; rotation starts from
        ' Symbol_Ausrichtung, not from the square's stored orientation.
        g = Graphics.FromImage(GlSym_Temp(ZoomStufe))
        g.DrawImage(GlSym_Bild(ZoomStufe, w_SymIndex, 1), 0, 0)
        g.Dispose()
        ' When the target equals Symbol_Ausrichtung, the copied image is used as it stands and
        ' P03_SymbolDrehen is not called.
        If P16_SollAusr <> Symbol_Ausrichtung Then
            P03_SymbolDrehen(w_SymIndex, Symbol_Ausrichtung, P16_SollAusr, ZoomStufe)
        End If
        ' The orientation is stored only after the image has been built, so the rendering step
        ' sees no half-changed state.
        GlAnl_Ausrichtung(Posx, Posy) = P16_SollAusr

        '-- Bild darstellen --------------------------------

        Dim w_x As Int16 = (Posx * GrPlanQua)                   'X-Pixel-Position Gleisquadrat
        Dim w_y As Int16 = (Posy * GrPlanQua)                   'y-Pixel-Position Gleisquadrat
        ' Pixel position is grid index times square size, e.g. Posx 5 with GrPlanQua 20 gives x =
        ' 100.
        g = Graphics.FromImage(MyForm.PictureBox8.Image)
        g.DrawImage(GlSym_Temp(ZoomStufe), w_x, w_y)
        g.Dispose()

    End Sub

    '++ Planquadrat löschen ++
    Public Shared Sub P17_LoeschenPlanQuadrat(ByRef MyForm As Form1_EditMain)

        ' Empties the square under the cursor, lowers the track count, repaints it blank and then
        ' recomputes the plan's bounding box from scratch.
        Dim g As Graphics

        '-- Planquadrat löschen --------------------------------

        If GlAnl_GleisSymbol(Posx, Posy) <> 255 Then
            ' The track count falls by the weight of the symbol and orientation in GlSym_AnzGlTyp;
            ' an already empty square (255) is skipped, so deleting it twice does not lower the
            ' count twice.
            GlAnl_AnzGleiseAkt = GlAnl_AnzGleiseAkt - _
            GlSym_AnzGlTyp(GlAnl_GleisSymbol(Posx, Posy), _
                           GlAnl_Ausrichtung(Posx, Posy))
        End If
        ' The old symbol and orientation are kept in Symbol_Alt/Ausrichtung_Alt before the square
        ' is cleared.
        Symbol_Alt = GlAnl_GleisSymbol(Posx, Posy)
        Ausrichtung_Alt = GlAnl_Ausrichtung(Posx, Posy)
        ' 255 is the empty marker tested by every scan in this class; orientation goes back to 0.
        GlAnl_GleisSymbol(Posx, Posy) = 255
        GlAnl_Ausrichtung(Posx, Posy) = 0
        ' The duty-plan conflict check runs only while DiPla_Index is nonzero, and it runs after
        ' the square has already been cleared.
        If DiPla_Index <> 0 Then
            P83_DienstplanKonfliktePruefen()
        End If

        '-- Bild darstellen --------------------------------

        Dim w_x As Int16 = (Posx * GrPlanQua)                   'X-Pixel-Position Gleisquadrat
        Dim w_y As Int16 = (Posy * GrPlanQua)                   'y-Pixel-Position Gleisquadrat
        g = Graphics.FromImage(MyForm.PictureBox8.Image)
        ' Pixel position uses the same formula as in P16, here to paint the blank ground image
        ' GlSym_Grund.
        g.DrawImage(GlSym_Grund(ZoomStufe), w_x, w_y)
        g.Dispose()

        '-- Gegenseitige Anlagen- und Dreh-Kurvensymbole angliedern --------------------------------

        P09_KopierSymboleGrundst(MyForm)
        ' P18 is called with 0, forcing a full rescan, since the deleted square may have been on
        ' the edge of the box.
        P14_DrehSymboleGrundst(MyForm)

        '-- EckPunkte auschliessen --------------------------------

        P18_EckpunkteErmitteln(0)

    End Sub

    '++ Eckpunkte auschliessen ++
    Public Shared Sub P18_EckpunkteErmitteln(ByVal P18_Funkt As Byte)

        ' Keeps the bounding box Glx_Low..Glx_High / Gly_Low..Gly_High of occupied squares and
        ' counts platform squares along the X axis. P18_Funkt = 1 only widens the box to include
        ' Posx/Posy; any other value rescans the whole grid.
        Dim w_vgx, w_hgx, w_vgy, w_hgy As Int16             'Loopvariablen
        Dim w_Cnt As Byte = 0                               'Anzahl Bahnsteige horizontal

        '-- Erst-Eckpunkte initialisieren --------------------------------

        If Not KzEckpunkte Then
            ' On the very first call the box is just the cursor square, whatever P18_Funkt is, and
            ' KzEckpunkte stops this branch from running again.
            Glx_Low = Posx
            Glx_High = Posx
            Gly_Low = Posy
            Gly_High = Posy
            KzEckpunkte = True
        Else

            '-- Eckpunkte hinzufügen --------------------------------

            If P18_Funkt = 1 Then
                ' Widening only grows the box, which is enough when a square was added but not
                ' when one was removed.
                If Posx < Glx_Low Then
                    Glx_Low = Posx
                End If
                If Posx > Glx_High Then
                    Glx_High = Posx
                End If
                If Posy < Gly_Low Then
                    Gly_Low = Posy
                End If
                If Posy > Gly_High Then
                    Gly_High = Posy
                End If
            Else

                '-- Eckpunkte neu ermitteln --------------------------------
                '   bei Löschen und Blockdread&drop

                Glx_Low = 100 : Gly_Low = 100
                ' The rescan starts with low bounds at 100 and high bounds at 0. If the grid is
                ' empty these values remain, so Low is greater than High; P19 avoids using them by
                ' checking for a zero track count first.
                Glx_High = 0 : Gly_High = 0
                ' The scan covers indices 0 to 100 on both axes, so the symbol array must be at
                ' least 101 by 101. The forward pass only lowers the low bounds.
                For w_vgx = 0 To 100
                    For w_vgy = 0 To 100
                        If GlAnl_GleisSymbol(w_vgx, w_vgy) <> 255 Then
                            If w_vgx < Glx_Low Then
                                Glx_Low = w_vgx
                            End If
                            If w_vgy < Gly_Low Then
                                Gly_Low = w_vgy
                            End If
                        End If
                    Next
                Next
                ' The backward pass only raises the high bounds; each occupied square is compared
                ' on both axes, so the box ends up tight around all occupied squares.
                For w_hgx = 100 To 0 Step -1
                    For w_hgy = 100 To 0 Step -1
                        If GlAnl_GleisSymbol(w_hgx, w_hgy) <> 255 Then
                            If w_hgx > Glx_High Then
                                Glx_High = w_hgx
                            End If
                            If w_hgy > Gly_High Then
                                Gly_High = w_hgy
                            End If
                        End If
                    Next
                Next
            End If
        End If

        '-- Anzahl Bahnsteiggleise X-Richtung --------------------------------

        GlAnl_AnzBahnst_XAchse = 0
        ' The inner loop runs from Gly_Low to Gly_Low, so only the box's top row is counted.
        For w_hgx = Glx_Low To Glx_High
            For w_hgy = Gly_Low To Gly_Low
                ' Because 255 is also greater than 13, the first test keeps empty squares out;
                ' only classes 14 and up count. Example: a row of 14, 14, 0 gives w_Cnt = 2.
                If GlAnl_GleisSymbol(w_hgx, w_hgy) <> 255 And _
                   GlAnl_GleisSymbol(w_hgx, w_hgy) > 13 Then
                    w_Cnt = w_Cnt + 1
                End If
            Next w_hgy
        Next w_hgx
        If w_Cnt > GlAnl_AnzBahnst_XAchse Then
            GlAnl_AnzBahnst_XAchse = w_Cnt
        End If

    End Sub

    '++ Statistik Editierung Planquadrat ++
    Public Shared Sub P19_EditStatistik(ByRef MyForm As Form1_EditMain, _
                                        ByVal P19_Symbol As Byte, _
                                        ByVal P19_Ausricht As Byte)

        ' Recomputes the plan's length and width from the bounding box and shows them with the
        ' track count, unless P20 reports an exceeded limit.
        Dim w_Anz_hg_x, w_Anz_vg_y As Int16                 'Anzahl Quadrate max. y- und x-Richtung

        '-- Selektierung löschen --------------------------------

        KzBauStop = False

        '-- Gleislänge und Breite berechnen --------------------------------

        If GlAnl_AnzGleiseAkt = 0 Then
            ' With no tracks left, both sizes are set to zero, so the bounds left behind by an
            ' empty rescan are never used.
            GlAnl_LaengeAkt = 0
            GlAnl_BreiteAkt = 0
        Else
            ' Squares are counted inclusively, e.g. Glx_Low 2 to Glx_High 11 gives 10 squares.
            w_Anz_hg_x = Glx_High - Glx_Low + 1         'Neues Planquadrat-Intervall
            w_Anz_vg_y = Gly_High - Gly_Low + 1
            ' Platform squares take the platform length and the others take LaengeObj/100 each.
            ' Example: 10 squares with 2 platforms, LaengeObj 2500 and LaengeBahnst 150 give 8 ×
            ' 25 + 2 × 150 = 500.
            GlAnl_LaengeAkt = (w_Anz_hg_x - GlAnl_AnzBahnst_XAchse) * (GlAnl_LaengeObj / 100)
            GlAnl_LaengeAkt = GlAnl_LaengeAkt + GlAnl_LaengeBahnst * GlAnl_AnzBahnst_XAchse
            GlAnl_BreiteAkt = w_Anz_vg_y * GlAnl_Abstand
        End If
        ' P20 is what sets KzBauStop for the branch below.
        P20_GrenzenValidieren()

        '-- Gleisanzahl ueberschritten --------------------------------

        If KzBauStop Then
            ' When a limit is exceeded, the displayed totals stay unchanged. The caller takes the
            ' square out again with P17, which also lowers the track count.
        Else

            '-- Neue Werte anzeigen --------------------------------

            MyForm.TextBox3.Text = GlAnl_LaengeAkt.ToString("###0.000")
            MyForm.TextBox4.Text = GlAnl_BreiteAkt.ToString("###0.000")
            MyForm.TextBox6.Text = GlAnl_AnzGleiseAkt.ToString("###0")
        End If

    End Sub

    '++ Globale Grenzen-Werte validieren ++
    Public Shared Sub P20_GrenzenValidieren()

        ' Checks the current length and then the width against the dialog limits. Each check runs
        ' only when its warn flag is set, and the maximum is tested before the warning level.
        KzBauStop = False

        '-- Grenzen-Überschreitung GleisLänge --------------------------------

        If GlAnl_LaengeWarnKz Then
            ' Exceeding a maximum raises an error, sets KzBauStop and returns at once, so neither
            ' the warning nor the width check runs afterwards.
            If GlAnl_LaengeAkt > GlAnl_LaengeMax Then
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"
                Fehl_Code = "E-C01-P2000"
                P99_FehlerBehandlung()
                KzBauStop = True
                ' Example: with a maximum of 1000 and a warning level of 800, a length of 900
                ' passes here and only the warning W-C01-P2001 below is raised.
                Exit Sub
            End If
        End If

        If GlAnl_LaengeWarnKz Then
            ' Warnings do not set KzBauStop, so editing goes on.
            If GlAnl_LaengeAkt > GlAnl_LaengeWarnung Then
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "W"
                Fehl_Code = "W-C01-P2001"
                P99_FehlerBehandlung()
            End If
        End If

        '-- Grenzen-Überschreitung GleisBreite --------------------------------

        If GlAnl_BreiteWarnKz Then
            If GlAnl_BreiteAkt > GlAnl_BreiteMax Then
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"
                Fehl_Code = "E-C01-P2002"
                P99_FehlerBehandlung()
                KzBauStop = True
                Exit Sub
            End If
        End If

        If GlAnl_BreiteWarnKz Then
            If GlAnl_BreiteAkt > GlAnl_BreiteWarnung Then
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "W"
                Fehl_Code = "W-C01-P2003"
                P99_FehlerBehandlung()
            End If
        End If

    End Sub

    '++ Validierung Gleissymbol-Klasse horizontal vertikal ++
    '   vor- oder rückwärts 2 Quadrate addieren
    Public Shared Sub P21_BahnstGleiseVertraeglichkeit(ByVal P21_x As Int16)

        ' Checks the column P21_x squares away from the cursor, across all rows of the box,
        ' against the symbol class being placed, which is either the selected symbol or, when none
        ' is selected, the square's own symbol. Any conflict reports the column and row, sets
        ' KzBauStop and stops at the first hit.
        Dim w_newx As Int16 = Posx + P21_x
        Dim w_newy As Int16

        '-- Selektierung löschen --------------------------------

        KzBauStop = False

        ' A copy (P05) has no selected symbol: the marked square's symbol is checked.
        Select Case If(Symbol_Auswahl = 255, GlAnl_GleisSymbol(Posx, Posy), Symbol_Auswahl)
            ' A selection meaning removal needs no check.
            Case 255                                    'Gleis entfernen -> nicht bestücken!
            ' Classes 0 to 12 may not sit next to any class above 12.
            Case Is < 13
                For w_newy = Gly_Low To Gly_High         'Bahnsteig nicht mehr überstreichbar
                    If GlAnl_GleisSymbol(w_newx, w_newy) <> 255 And _
                       GlAnl_GleisSymbol(w_newx, w_newy) > 12 Then
                        P98_FehlerBehandlungGrundstellen()
                        Fehl_Art = "E"
                        Fehl_Code = "E-C01-P2100"
                        Fehl_Detail = True
                        Fehl_Inserts(0) = w_newx.ToString
                        Fehl_Inserts(1) = w_newy.ToString
                        P99_FehlerBehandlung()
                        KzBauStop = True
                        Exit Sub
                    End If
                Next
                Exit Sub
            ' Class 13 tolerates only empty squares or other class 13 squares in the column.
            Case 13
                For w_newy = Gly_Low To Gly_High         'Bahnsteig nicht mehr überstreichbar
                    If Not GlAnl_GleisSymbol(w_newx, w_newy) = 255 And _
                       Not GlAnl_GleisSymbol(w_newx, w_newy) = 13 Then  'Ausnahme Prellbock erlaubt
                        P98_FehlerBehandlungGrundstellen()
                        Fehl_Art = "E"
                        Fehl_Code = "E-C01-P2101"
                        Fehl_Detail = True
                        Fehl_Inserts(0) = w_newx.ToString
                        Fehl_Inserts(1) = w_newy.ToString
                        P99_FehlerBehandlung()
                        KzBauStop = True
                        Exit Sub
                    End If
                Next
                Exit Sub
            ' Classes 14 and up may not sit next to any occupied square below class 14.
            Case Else
                For w_newy = Gly_Low To Gly_High
                    If GlAnl_GleisSymbol(w_newx, w_newy) <> 255 And _
                       GlAnl_GleisSymbol(w_newx, w_newy) < 14 Then
                        P98_FehlerBehandlungGrundstellen()
                        Fehl_Art = "E"
                        Fehl_Code = "E-C01-P2102"
                        Fehl_Detail = True
                        Fehl_Inserts(0) = w_newx.ToString
                        Fehl_Inserts(1) = w_newy.ToString
                        P99_FehlerBehandlung()
                        KzBauStop = True
                        Exit Sub
                    End If
                Next
        End Select

    End Sub

    '++ Grundstellen laden vom Formular2-NeueGleisAnlage editieren (Funkt. 4) ++
    Public Shared Sub P22_Form2Grundstellen(ByRef Form2 As Form2_EditNeu)

        ' Fills the new-plan dialog with defaults derived from the Vor_ values. Lengths are stored
        ' internally in hundredths and divided by 100 for display.
        Dim w_LaengeMax, w_LaengeWarnung, w_BreiteWarnung As Decimal
        Dim w_StilBez As String

        '++ Variablen beschicken ++

        w_LaengeWarnung = GlAnl_LaengeObj

        '++ Formular beschicken ++

        Form2.TextBox1.Text = "[Neu]"                                   'FeldGleisName (Default[Neu])

        P68_GleisStilBezErmitteln(Vor_GleisId.ToString("0000"), w_StilBez, Vor_GleisId_X)
        Form2.ComboBox1.Text = w_StilBez                                'FeldGleisStil
        Form2.TextBox3.Text = (Vor_GlHoehe / 100).ToString("#0.00")     'FeldGleisnormHoehe
        ' Example: LaengeObj 2500 and Vor_MaxLaenge 40 give Int(2500 × 0.4) = 1000 as the maximum
        ' length; Int drops any fraction.
        w_LaengeMax = Int(w_LaengeWarnung * (Vor_MaxLaenge / 100))      '1.Verw. Objekt/Analogie
        ' The maximum width is track spacing times Vor_MaxBreite, also truncated.
        w_BreiteWarnung = Int(Vor_Abstand * Vor_MaxBreite)              '1.Verw. Objekt/Analogie

        Form2.TextBox4.Text = Format(Vor_LgBahnst, "###0.000")          'FeldBahnsteigbelegung
        Form2.TextBox5.Text = (w_LaengeWarnung / 100).ToString("00.000")  'FeldGleislängeObj
        Form2.TextBox2.Text = w_LaengeMax.ToString("###0.000")         'FeldGleislängeMax
        Form2.CheckBox2.Checked = False                         'KzGleislängeWarnung
        ' Each warning level defaults to four fifths of its maximum, e.g. 1000 gives 800.
        Form2.TextBox6.Text = ((w_LaengeMax / 5) * 4).ToString("###0.000")'FeldGleislängeWarnung
        Form2.TextBox7.Text = (w_BreiteWarnung).ToString("##0.000")      'FeldGleisbreiteMax
        Form2.CheckBox3.Checked = False                             'KzGleisbreiteWarnung
        Form2.TextBox8.Text = ((w_BreiteWarnung / 5) * 4).ToString("##0.000")'FeldGleisbreiteWarnung
        Form2.TextBox10.Text = Vor_Abstand.ToString("##0.00")            'FeldAbstand
        Form2.TextBox11.Text = Vor_Winkel.ToString("#0.0")               'FeldWinkel
        Form2.TextBox12.Text = Vor_Radius.ToString("###0")                   'FeldRadius
        Form2.CheckBox1.Checked = Vor_Oberleitg                          'KzOberleitung
        Form2.RadioButton1.Checked = False                          'Radiobutton Bahnsteig links
        Form2.RadioButton2.Checked = False                          'Radiobutton Bahnsteig rechts
        ' The defaults select no platform side and leave both warn boxes unchecked, so P20 checks
        ' nothing until the user enables them.
        Form2.RadioButton4.Checked = True                          'Radiobutton Bahnsteig keiner
        Form2.RadioButton5.Checked = False                          'Radiobutton Bahnsteig vorne
        Form2.RadioButton6.Checked = False                          'Radiobutton Bahnsteig hinten
        Form2.TextBox13.Text = (w_LaengeWarnung / 100).ToString("#00.0000") 'FeldGleislängeObj1/Sollw.
        Form2.TextBox14.Text = Vor_Abstand.ToString("##0.0000")         'FeldGleisbreitenwinkelRest
        Form2.TextBox15.Text = Vor_Winkel.ToString("#0.0000")           'FeldWinkelRest

    End Sub

    '++ Grundstellen übernehmen im Programmtyp "NeueGleisAnlage" (4) ++
    Public Shared Sub P23_GrundstellungÜbernehmen(ByRef Form2 As Form2_EditNeu)
        ' Copies the confirmed dialog values into the GlAnl_ plan settings and then recomputes the
        ' platform segments.
        GlAnl_Name = Form2.TextBox1.Text                              'Gleisplanname
        GlAnl_Stil = Form2.ComboBox1.Text                             'GleisstilBez
        ' The style id is taken from the first style whose name matches; if no name matches,
        ' GlAnl_StilId keeps its previous value.
        For x As Int16 = 0 To GleisStileAnz 'GleisstilId
            If GlAnl_Stil = GleisStile(x) Then
                GlAnl_StilId = GleisStileId(x)
                Exit For
            End If
        Next
        ' Convert.ToDecimal throws on text it cannot parse; the factor 100 reverses the division
        ' done for display in P22.
        GlAnl_GlHoehe = Convert.ToDecimal(Form2.TextBox3.Text) * 100 '0 Gleis-Norm-Normalhöhe 
        ' When several of these radio buttons are checked the last test wins, and with none
        ' checked BauAuspraegung keeps its old value.
        If Form2.RadioButton4.Checked = True Then ' 0 keine
            BauAuspraegung = 0
        End If
        If Form2.RadioButton5.Checked = True Then ' 1 vorne
            BauAuspraegung = 1
        End If
        If Form2.RadioButton6.Checked = True Then ' 2 hinten
            BauAuspraegung = 2
        End If
        ' Angle, spacing and radius come from shared fields of Form2_EditNeu, not from its text
        ' boxes.
        GlAnl_Winkel = Form2_EditNeu.Gleis_Winkel                     'Gleisnorm Winkel Bahnsteiggleis
        GlAnl_Abstand = Form2_EditNeu.Gleis_Abstand                   'Gleisnorm Abstand Bahnsteiggleis
        GlAnl_Radius = Form2_EditNeu.Gleis_Radius                     'Gleisnorm Radius Bahnsteiggleis
        GlAnl_LaengeBahnst = Convert.ToDecimal(Form2.TextBox4.Text)   'Anzahl Segmente Bahnsteiggleis
        GlAnl_LaengeMax = Convert.ToDecimal(Form2.TextBox2.Text)      'MaxLänge Gleise
        GlAnl_LaengeWarnKz = Form2.CheckBox2.Checked                  'KzGleislängeWarnen
        GlAnl_LaengeWarnung = Convert.ToDecimal(Form2.TextBox6.Text)  'WARN-Länge Gleise
        GlAnl_BreiteMax = Convert.ToDecimal(Form2.TextBox7.Text)      'MAX-Breite Gleisgruppe
        GlAnl_BreiteWarnKz = Form2.CheckBox3.Checked                  'KzBreitengrupWarnen
        GlAnl_BreiteWarnung = Convert.ToDecimal(Form2.TextBox8.Text)  'WARN-Breite Gleisgruppe
        GlAnl_Oberleitung = Form2.CheckBox1.Checked                   'Gleis mit Oberleitung
        GlAnl_GBS_DiPlaAnalogie = Form2_EditNeu.KzDiAnalogie          'Kreuzungsverhaltedn Bahnsteit analog Perron
        ' Must run last, since it reads the GlAnl_LaengeBahnst value set above.
        P24_BahnstBerechnen()                                         '-Verteilung
    End Sub

    '++ Bahnstg.-Segmente auf Gleisituationen verteilen ++
    Public Shared Sub P24_BahnstBerechnen()

        ' Splits the platform length into up to five segment lengths in GlSym_BahnstGlTeile and
        ' sets the track weight of symbol 14 in every orientation, which is the amount P17
        ' subtracts when such a square is deleted.
        Dim w_MaxGleislaenge As Byte, w_Reminder As Int16    'Anzahl und Rest 
        Dim w_BahnstLg As Int16

        '-- Reset Variablen (Feldrückstellung) --------------------------------

        For x As Byte = 0 To 9                                      'Pointer Reset!!
            ' All ten entries are cleared first so that a shorter split leaves no stale values
            ' from an earlier, longer one.
            GlSym_BahnstGlTeile(x) = 0
        Next

        '-- Untergrenze 2 Quadrate = 200 --------------------------------

        w_BahnstLg = GlAnl_LaengeBahnst
        ' The tier is chosen from the length in steps of 100, giving 2, 3, 4 or 5 segments.
        If w_BahnstLg < 200 Then                                    'Bahnsteiglänge < 200
            For x As Byte = 0 To 3
                GlSym_AnzGlTyp(14, x) = 2                           'max. Gleiswert
            Next
            ' Under 200, the length is halved. Example: 150 gives 75 and a remainder of 150 − 75 =
            ' 75.
            w_MaxGleislaenge = Int(GlAnl_LaengeBahnst / 2)
            w_Reminder = GlAnl_LaengeBahnst - w_MaxGleislaenge
            GlSym_BahnstGlTeile(0) = w_MaxGleislaenge
            GlSym_BahnstGlTeile(1) = w_Reminder

        ElseIf w_BahnstLg < 300 Then                                'Bahnsteiglänge < 300
            For x As Byte = 0 To 3
                GlSym_AnzGlTyp(14, x) = 3                           'max. Gleiswert
            Next
            ' Equal parts are rounded up and the last segment takes what remains. Example: 250
            ' gives Int(83.3) + 1 = 84, so the parts are 84, 84 and 250 − 168 = 82.
            w_MaxGleislaenge = (Int(GlAnl_LaengeBahnst / 3) + 1)
            w_Reminder = GlAnl_LaengeBahnst - (w_MaxGleislaenge * 2)
            GlSym_BahnstGlTeile(0) = w_MaxGleislaenge
            GlSym_BahnstGlTeile(1) = w_MaxGleislaenge               '(x) punktgespiegelt
            GlSym_BahnstGlTeile(2) = w_Reminder

        ElseIf w_BahnstLg < 400 Then                                'Bahnsteiglänge < 400
            For x As Byte = 0 To 3
                GlSym_AnzGlTyp(14, x) = 4                           'max. Gleiswert
            Next
            ' Example: 350 gives Int(87.5) + 1 = 88, so the parts are 88, 88, 88 and 350 − 264 =
            ' 86.
            w_MaxGleislaenge = (Int(GlAnl_LaengeBahnst / 4) + 1)
            w_Reminder = GlAnl_LaengeBahnst - (w_MaxGleislaenge * 3)
            GlSym_BahnstGlTeile(0) = w_MaxGleislaenge
            GlSym_BahnstGlTeile(1) = w_MaxGleislaenge               '(x) punktgespiegelt
            GlSym_BahnstGlTeile(2) = w_MaxGleislaenge
            GlSym_BahnstGlTeile(3) = w_Reminder

        ElseIf w_BahnstLg < 500 Then                                'Bahnsteiglänge < 500
            For x As Byte = 0 To 3
                GlSym_AnzGlTyp(14, x) = 5                           'max. Gleiswert
            Next
            ' Example: 450 gives Int(90) + 1 = 91, so the parts are 91 four times and 450 − 364 =
            ' 86.
            w_MaxGleislaenge = (Int(GlAnl_LaengeBahnst / 5) + 1)
            w_Reminder = GlAnl_LaengeBahnst - (w_MaxGleislaenge * 4)
            GlSym_BahnstGlTeile(0) = w_MaxGleislaenge
            GlSym_BahnstGlTeile(1) = w_MaxGleislaenge               '(x) punktgespiegelt
            GlSym_BahnstGlTeile(2) = w_MaxGleislaenge
            GlSym_BahnstGlTeile(3) = w_MaxGleislaenge               '(x) punktgespiegelt
            GlSym_BahnstGlTeile(4) = w_Reminder

        Else
            ' From 500 upward the weight stays 5 and each of the five segments is fixed at 100,
            ' whatever the actual length.
            For x As Byte = 0 To 3
                GlSym_AnzGlTyp(14, x) = 5                           'max. Gleiswert
            Next
            GlSym_BahnstGlTeile(0) = 100
            GlSym_BahnstGlTeile(1) = 100
            GlSym_BahnstGlTeile(2) = 100
            GlSym_BahnstGlTeile(3) = 100
            GlSym_BahnstGlTeile(4) = 100
        End If

    End Sub

    '++ Lösche markierte Objekte vom Bildschirm ++
    Public Shared Sub P25_ObjekteLoeschen(ByRef MyForm As Form1_EditMain)

        ' Deletes either the marked block or the single square under the cursor, updating the
        ' statistics after each square, and then redraws the form. It only works while delete mode
        ' (KzLoeschen) is on.
        Dim w_Symbol As Byte
        Dim w_Ausricht As Byte

        '-- Aktivierungs-Knopfdruck --------------------------------

        If KzLoeschen = False Then                                              'Objektscheren Aktivierung OFF
            ' Outside delete mode the call only beeps.
            Beep()                                                      'Alramsignal bei Bedienfehler
            Exit Sub                                                    'Funktion beenden
        End If

        '-- Blockmarkierung? --------------------------------

        If Blockx_Low <> 255 Then
            ' Blockx_Low = 255 means no block is marked. The loops drive the shared Posx/Posy that
            ' P17 and P19 read, so after them both are left one past the block's high bounds.
            For Posx = Blockx_Low To Blockx_High                        'X-Loop
                For Posy = Blocky_Low To Blocky_High                    'Y-Loop
                    ' Symbol and orientation must be read before P17, since P17 sets the square to
                    ' 255/0.
                    w_Symbol = GlAnl_GleisSymbol(Posx, Posy)
                    w_Ausricht = GlAnl_Ausrichtung(Posx, Posy)
                    P17_LoeschenPlanQuadrat(MyForm)
                    P19_EditStatistik(MyForm, w_Symbol, w_Ausricht)
                Next
            Next
            ' The block marks are cleared once all of its squares have been deleted, and the jump
            ' skips the single-square path.
            P33_BlockAdressenLoeschen()
            GoTo Schlaufe
        End If

        '-- EinplanquadratCursor --------------------------------

        w_Symbol = GlAnl_GleisSymbol(Posx, Posy)                        'Lese Symbolklasse
        w_Ausricht = GlAnl_Ausrichtung(Posx, Posy)                      'Lese Ausrichtung
        P17_LoeschenPlanQuadrat(MyForm)
        P19_EditStatistik(MyForm, w_Symbol, w_Ausricht)

' Both paths end with a single form refresh so the repainted squares appear on screen.
Schlaufe:
        MyForm.Refresh()                                                'Bild nachführen

    End Sub

End Class
