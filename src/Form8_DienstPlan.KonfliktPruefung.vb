Partial Public Class Form8_DienstPlan
    Inherits System.Windows.Forms.Form

    '######################################################################################################################
    Private Sub P26_ZielKonfliktPruefen(ByRef KzZielKonflikt As Boolean, ByRef QDA As Byte, ByRef ZDA As Byte)
        '######################################################################################################################
        'Checks, whether Target1 of Train1 is the start of Train2
        'The check is only required for "Rangieren", because this is only option, where trains
        ': are allowed to use the same route one after the other
        'KzZielKonflikt = true, if there is a conflict
        'QDA  identifies the Dienstauftrag, which is the source of the conflict
        'ZDA identifies the dienstauftrag, that obstacles the source-dienstauftrag
        'Example Error Source QDA	ObstacleZDA
        '1	  5	                15
        '######################################################################################################################
        KzZielKonflikt = False

        Dim x As Byte = 0
        Dim z As Byte = 0
        Dim X1 As Short = 0
        Dim Y1 As Byte = 0
        '------------------------------------------------------------------------------------------------------------------
        'The loop compares Target1 of one order with start of the next orders
        '------------------------------------------------------------------------------------------------------------------
20:     z = 0
30:     'Der erste und nachfolgende Ziele werden mit den Start und Zielen der nachfolgenden Aufträge verglichen
        'Der Auftrag mit X1 hat einen ersten Zielkonflikt
        Dim StartGleis As Byte = 0
        ' Example: order 5 (x = 4) starts on track A and goes to B, and order 15 (X1 = 14) starts
        ' on B and has A among its targets. The two orders block each other, so QDA = 5 and ZDA =
        ' 15, both 1-based.
        StartGleis = PlanEx_Main.DiPla_StartGleis(x)

        Dim ZielGleis1 As Byte = 0
        ' The start is compared again for each target slot z, so every target of order x is tested
        ' against the later orders.
        ZielGleis1 = PlanEx_Main.DiPla_ZielGleise(x, z)
        '------------------------------------------------------------------------
40:     For X1 = x + 1 To PlanEx_Main.DiPla_Index - 1
50:         For Y1 = 0 To 7
                ' 255 ends the target list of an order. Slots after it are never read.
                If PlanEx_Main.DiPla_ZielGleise(X1, Y1) = 255 Then Exit For

60:             If StartGleis = PlanEx_Main.DiPla_ZielGleise(X1, Y1) Then
70:                 If PlanEx_Main.DiPla_StartGleis(X1) = ZielGleis1 Then
80:                     KzZielKonflikt = True
90:                     QDA = x + 1
100:                    ZDA = X1 + 1
110:                    Exit Sub
120:                End If
130:            End If
140:        Next Y1
150:    Next X1
        '-----------------------------------------------------------------

        z = z + 1
160:    If z < 8 Then GoTo 30
170:    x = x + 1
        ' The search stops at the first conflict. If none is found, KzZielKonflikt stays False and
        ' QDA and ZDA keep the caller's values.
        If x < PlanEx_Main.DiPla_Index Then GoTo 20

    End Sub
    '#########################################################################################################################################
    Private Sub P27_AktiveZielKonflikteAnzeigen(ByVal P27_Funktion As Char)
        '#########################################################################################################################################
        'Der StandartGleisPlan PlanEx_Main.GlSym_Bild wird in die Arbeitszelle  PlanEx_Main.GlSym_Temp kopiert und dort um die Nummern ergänzt
        'Anschließend wird die Arbeitszelle PlanEx_Main.GlSym_Temp ins  bestehende Bild BWAnlage kopiert

        Dim KNr As Short = 0   'Kombinations-Nummer
        Dim Pixel As Byte = 0   'Ausgabeformat
        '----------------------------------------------
        Dim BWAnlage As Graphics   'Graphic-Control-Element
        Dim GleisArt As Byte = 0
        Dim Symbol_Ausrichtung As Byte
        Dim Ausrichtung As Byte
        Dim ZiffernRot As Bitmap   'Ziffern für Zielkonflikte
        Dim ZiffernBlau As Bitmap  'Ziffern für Knoten
        Dim ZiffernGruen As Bitmap 'Ziffern für Weichen
        Dim GlAnl_Symbol As Bitmap  'Icon = Ziel -> wird zurückgeschrieben 
        Dim GlX As Byte
        Dim GlY As Byte
        Dim X As Byte

        ' Pixel is the last pixel index of one cell at this zoom level, not its size. For example,
        ' zoom 0 gives 11, so P28 copies pixels 0 to 11, which is 12 per side. Any ZoomStufe other
        ' than 0, 1 or 2 uses the level 3 files.
        Select Case ZoomStufe
            Case 0
                ZiffernRot = P48_BildLaden(Pfad_PlanEx & "Symbole\Ziffern12_Rot.bmp")
                ZiffernBlau = P48_BildLaden(Pfad_PlanEx & "Symbole\Ziffern12_Blau.bmp")
                ZiffernGruen = P48_BildLaden(Pfad_PlanEx & "Symbole\Ziffern12_Gruen.bmp")
                Pixel = 11
            Case 1
                ZiffernRot = P48_BildLaden(Pfad_PlanEx & "Symbole\Ziffern17_Rot.bmp")
                ZiffernBlau = P48_BildLaden(Pfad_PlanEx & "Symbole\Ziffern17_Blau.bmp")
                ZiffernGruen = P48_BildLaden(Pfad_PlanEx & "Symbole\Ziffern17_Gruen.bmp")
                Pixel = 16
            Case 2
                ZiffernRot = P48_BildLaden(Pfad_PlanEx & "Symbole\Ziffern35_Rot.bmp")
                ZiffernBlau = P48_BildLaden(Pfad_PlanEx & "Symbole\Ziffern35_Blau.bmp")
                ZiffernGruen = P48_BildLaden(Pfad_PlanEx & "Symbole\Ziffern35_Gruen.bmp")
                Pixel = 34
            Case Else '=3
                ZiffernRot = P48_BildLaden(Pfad_PlanEx & "Symbole\Ziffern51_Rot.bmp")
                ZiffernBlau = P48_BildLaden(Pfad_PlanEx & "Symbole\Ziffern51_Blau.bmp")
                ZiffernGruen = P48_BildLaden(Pfad_PlanEx & "Symbole\Ziffern51_Gruen.bmp")
                Pixel = 50
        End Select

        'Erstelle GDI-Objekt
        BWAnlage = Graphics.FromImage(PictureBox8.Image)

        Dim myGraph As Graphics
        ' The work image is reused for every cell. The cell's track symbol is drawn into it first,
        ' and that cell's digits are added afterwards.
        myGraph = Graphics.FromImage(PlanEx_Main.GlSym_Temp(ZoomStufe))
        Dim Zoom As Byte = ZoomStufe

        ' Short holds pixel positions above 255. For example, cell 40 at 17 pixels per cell lands
        ' at 680.
        Dim CopyX As Short
        Dim CopyY As Short

50:     For GlX = Glx_Low To Glx_High
60:         For GlY = Gly_Low To Gly_High
70:             Select Case P27_Funktion
                    ' KNr 999 means nothing is drawn for this cell. A target conflict is shown as
                    ' the single red digit 0.
                    Case Is = "K"
80:                     If GlAnl_ZielKonflikt(GlX, GlY) = True Then KNr = 0 Else KNr = 999
                        GlAnl_Symbol = ZiffernRot

                    ' GlAnl_Knoten holds four 3-character fields, and "---" marks an empty field.
                    ' When several fields are filled, the last one wins. CByte requires each
                    ' filled field to be a number from 0 to 255.
                    Case Is = "X"
100:                    If GlAnl_Knoten(GlX, GlY) = "------------" Then
110:                        KNr = 999
                        Else
120:                        For X = 0 To 3
130:                            If Mid(GlAnl_Knoten(GlX, GlY), 1 + X * 3, 3) <> "---" Then KNr = CByte(Mid(GlAnl_Knoten(GlX, GlY), 1 + X * 3, 3))
125:                        Next X
                        End If
                        GlAnl_Symbol = ZiffernBlau


                    ' Every function other than "K" and "X" shows switch numbers, and switch
                    ' number 0 means the cell has no switch.
                    Case Else
                        If GlAnl_LfdWeicheId(GlX, GlY) = 0 Then
                            KNr = 999
                        Else
                            KNr = GlAnl_LfdWeicheId(GlX, GlY)
                        End If
                        GlAnl_Symbol = ZiffernGruen

                End Select

                'Zeichen nur anzeigen, wenn es tatsächlich Echte Konfliktnummern gab
140:            If KNr <> 999 Then  'Laufende Weichen-Nr. als Konfliktkennung

                    'Gleisart feststellen
180:                GleisArt = PlanEx_Main.GlAnl_GleisSymbol(GlX, GlY)

181:                myGraph.DrawImage(PlanEx_Main.GlSym_Bild(Zoom, GleisArt, 0), 0, 0)

                    'Gleisausrichtung feststellen
190:                If PlanEx_Main.Symbol_Ausrichtung <> PlanEx_Main.GlAnl_Ausrichtung(GlX, GlY) Then
                        ' The symbol is turned only when the cell's orientation differs from the
                        ' symbol's stored orientation. The numbers are added after this step.
                        Symbol_Ausrichtung = PlanEx_Main.Symbol_Ausrichtung
200:                    Ausrichtung = PlanEx_Main.GlAnl_Ausrichtung(GlX, GlY)

210:                    P03_SymbolDrehen(GleisArt, Symbol_Ausrichtung, Ausrichtung, ZoomStufe)
                    End If

220:                Call P28_ZielKonfliktNummernEinfügen(P27_Funktion, KNr, GlAnl_Symbol, Pixel)

230:                CopyX = GlX * GrPlanQua
240:                CopyY = GlY * GrPlanQua

250:                BWAnlage.DrawImage(PlanEx_Main.GlSym_Temp(ZoomStufe), CopyX, CopyY)
260:                PlanEx_Main.GlAnl_Markiert(GlX, GlY) = 0
                End If
270:        Next GlY
280:    Next GlX
        ' One refresh after all cells are drawn, instead of one per cell.
        PictureBox8.Refresh()
    End Sub

    '#######################################################################################################################################################
    Private Sub P28_ZielKonfliktNummernEinfügen(ByRef Funktion As Char, ByRef AnzeigeNr As Short, ByRef ZiffernBlock As Bitmap, ByRef AnzPixel As Byte)
        '#######################################################################################################################################################
        'P28 wird von P27 aufgerufen
        'Hier werden nun die Zahlen in das Gleisbrett eingefügt
        'AnzeigeNr = Zahl als Nummer, die angezeigt werden soll  Bsp.: 123
        'Funktion = "K" = Anzeige von Zielkonflikten in Rot
        'Funktion = "X" oder "P" = Anzeige von L1-Knoten in Blau
        'Sonst = Anzeige von Nachbardisponierten Weichen in Grün

        Dim Ergebnis As String = CStr(AnzeigeNr)  'Gibt  3 stellige Ziffer als String
        Dim Zi1 As Byte
        Dim Zi2 As Byte
        Dim Zi3 As Byte

        ' The size of the number decides how many digits are taken from Ergebnis. Only the first
        ' three digits of a larger number are drawn. Digits that are not set keep 0, but they are
        ' not drawn.
        Select Case AnzeigeNr
            Case < 10
                Zi1 = Mid(Ergebnis, 1, 1)
            Case < 100
                Zi1 = Mid(Ergebnis, 1, 1)
                Zi2 = Mid(Ergebnis, 2, 1)
            Case Else
                Zi1 = Mid(Ergebnis, 1, 1)
                Zi2 = Mid(Ergebnis, 2, 1)
                Zi3 = Mid(Ergebnis, 3, 1)
        End Select

        ' The digit strip holds the glyphs 0 to 9 side by side, each LogX + 1 pixels wide. Digit d
        ' starts at d * (LogX + 1); at zoom 1, digit 7 starts at pixel 42.
        Dim LogX1 As Byte 'Breite des Symbols
        Dim BandHoehe As Byte
        Dim GrundbildQuelle As Bitmap
        Dim GrundbildZiel As Bitmap
        Dim Offset As Byte  'Offset zum Ziel X1-Richtung
        Dim LogX As Byte  'Breite des Symbols
        Dim Pos1X1 As Byte
        Dim X2 As Byte
        Dim Y As Byte

        ' Pos1X1 is where the first digit goes, and each further digit moves right by LogX +
        ' Offset. At zoom 3, three digits start at 2, 19 and 36, and the last glyph ends at pixel
        ' 50, the final pixel of a 51-pixel cell.
        Select Case ZoomStufe
            Case 0
                GrundbildZiel = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm12_Grund.bmp")
                LogX1 = 12 '0-11
                BandHoehe = 12
                LogX = 3
                Select Case AnzeigeNr
                    Case < 10
                        Pos1X1 = 5
                        Offset = 0
                    Case < 100
                        Pos1X1 = 2
                        Offset = 2
                    Case Else
                        Pos1X1 = 1
                        Offset = 1
                End Select

            Case 1
                GrundbildZiel = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm17_Grund.bmp")
                LogX1 = 17
                BandHoehe = 17
                LogX = 5
                Select Case AnzeigeNr
                    Case < 10
                        Pos1X1 = 6
                        Offset = 0
                    Case < 100
                        Pos1X1 = 2
                        Offset = 3
                    Case Else
                        Pos1X1 = 0
                        Offset = 1
                End Select

            Case 2
                GrundbildZiel = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm35_Grund.bmp")
                LogX1 = 35
                BandHoehe = 35
                LogX = 9
                Select Case AnzeigeNr
                    Case < 10
                        Pos1X1 = 13
                        Offset = 0
                    Case < 100
                        Pos1X1 = 7
                        Offset = 3
                    Case Else
                        Pos1X1 = 1
                        Offset = 2
                End Select

            Case Else '3
                GrundbildZiel = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm51_Grund.bmp")
                LogX1 = 51
                BandHoehe = 51
                LogX = 14
                Select Case AnzeigeNr
                    Case < 10
                        Pos1X1 = 18
                        Offset = 0
                    Case < 100
                        Pos1X1 = 11
                        Offset = 3
                    Case Else
                        Pos1X1 = 2
                        Offset = 3
                End Select
        End Select

        GrundbildZiel = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm51_Grund.bmp")
        Dim TempGraphic As Graphics
        TempGraphic = Graphics.FromImage(GrundbildZiel)
70:     TempGraphic.DrawImage(ZiffernBlock, Pos1X1, 0, New Rectangle(Zi1 * (LogX + 1), 0, LogX + 1, BandHoehe), GraphicsUnit.Pixel)

        ' The second digit is drawn only from 10 upward, the third only from 100 upward.
        If AnzeigeNr < 10 Then
        Else
200:        TempGraphic.DrawImage(ZiffernBlock, Pos1X1 + LogX + Offset, 0, New Rectangle(Zi2 * (LogX + 1), 0, LogX + 1, BandHoehe), GraphicsUnit.Pixel)

            If AnzeigeNr < 100 Then
            Else
230:            TempGraphic.DrawImage(ZiffernBlock, Pos1X1 + LogX * 2 + Offset * 2, 0, New Rectangle(Zi3 * (LogX + 1), 0, LogX + 1, BandHoehe), GraphicsUnit.Pixel)
            End If
        End If

        'Übertrage ZwischenBild nach PlanEx_Main.GlSym_Temp
        'Wurde gemacht, weil Pixel im Bild überschrieben werden mussten
        GrundbildQuelle = PlanEx_Main.GlSym_Temp(ZoomStufe)
        Dim TempFarbe As Color
        ' Only pixels whose ARGB equals exactly Color.Red, Color.Blue or Color.Green are moved
        ' into GlSym_Temp. Every other pixel keeps the track symbol. Color.Green is 0,128,0, so
        ' the green digit files must use that exact value, and the base picture must not contain
        ' these three colours.
        For X2 = 0 To AnzPixel
            For Y = 0 To AnzPixel
                Select Case Funktion
                    Case Is = "K" 'Konflikte
                        TempFarbe = GrundbildZiel.GetPixel(X2, Y)
                        If TempFarbe.ToArgb = Color.Red.ToArgb Then GrundbildQuelle.SetPixel(X2, Y, Color.Red)

                    ' "P" and "X" are drawn in blue here. P27 itself sends only "X" with the blue
                    ' digits.
                    Case Is = "P", "X" 'Knoten im Rangierbetrieb in Koppelschleife
                        TempFarbe = GrundbildZiel.GetPixel(X2, Y)
                        If TempFarbe.ToArgb = Color.Blue.ToArgb Then GrundbildQuelle.SetPixel(X2, Y, Color.Blue)

                    Case Else
                        TempFarbe = GrundbildZiel.GetPixel(X2, Y)
                        If TempFarbe.ToArgb = Color.Green.ToArgb Then GrundbildQuelle.SetPixel(X2, Y, Color.Green)
                End Select
            Next Y
        Next X2
        PlanEx_Main.GlSym_Temp(ZoomStufe) = GrundbildQuelle
    End Sub
    '#############################################################################################################################################
    Private Sub P29_WendeKonflikteFeststellen(ByRef KzWendeKonflikt As Boolean, ByRef Fehlerzeile As Byte)
        '#############################################################################################################################################
        'Rangieren I:  Prüft Wendevorgänge
        'Sofern der Auftrag eine Wende um 180 Grad beinhaltet, wird das Ziel bei einem anderen Auftrag geprüft, ob die Ausfahrt 
        ': in die Richtung der Gleisanlage erfolgt (d.h.: nicht in Diesel-Wende-Richtung
        'Konflikte sind ausgeschlossen, bei: Wende auf normalem Gleis und Ausfahrt auf Wendegleis
        'Konflikte sind gegeben, bei: Wende auf Wendegleis und Ausfahrt auf normalem Weichen-Abzweig
        'Rückgabeparameter:
        '   KzWendeKonflikt = true: Konflikt der Art siehe oben

        Dim x As Byte
        Dim z As Byte
        Dim GleisTemp As Byte
        Dim Gleis_Symbol1 As Byte

        ' The first target of an order sets the rule for all its further targets. If it is a
        ' turning track (symbol 3), every other target must be one too. If it is not, none of the
        ' others may be. An order with a single target never conflicts.
        KzWendeKonflikt = False
        If PlanEx_Main.DiPla_Index = 0 Then Exit Sub

        For x = 0 To (PlanEx_Main.DiPla_Index - 1)
            Dim Gleis_Symbol As Byte = 255
            For z = 0 To 7
                If PlanEx_Main.DiPla_ZielGleise(x, z) = 255 Then Exit For

                GleisTemp = PlanEx_Main.DiPla_ZielGleise(x, z)
                If z = 0 Then 'Das erste Ziel dient als Vergleich
                    ' Target numbers are turned into grid positions through StaZi_Gleis_X and
                    ' StaZi_Gleis_Y, and the track kind is read from that cell.
                    Gleis_Symbol1 = PlanEx_Main.GlAnl_GleisSymbol(PlanEx_Main.StaZi_Gleis_X(GleisTemp), PlanEx_Main.StaZi_Gleis_Y(GleisTemp))
                Else
                    Gleis_Symbol = PlanEx_Main.GlAnl_GleisSymbol(PlanEx_Main.StaZi_Gleis_X(GleisTemp), PlanEx_Main.StaZi_Gleis_Y(GleisTemp))
                    Select Case Gleis_Symbol1    'Wenn WendeGleis 3
                        Case 3
                            If Gleis_Symbol <> 3 Then
                                KzWendeKonflikt = True
                                ' Only the first offending order is reported, as a 1-based line.
                                ' Fehlerzeile is left unchanged when there is no conflict.
                                Fehlerzeile = x + 1
                                Exit Sub
                            End If
                        Case Else
                            If Gleis_Symbol = 3 Then
                                KzWendeKonflikt = True
                                Fehlerzeile = x + 1
                                Exit Sub
                            End If
                    End Select
                End If
            Next z
        Next x
    End Sub

    Private Sub P30_DetailsAnzeigen()
        Dim DienstplanInfo As New Form13
        DienstplanInfo.ShowDialog()
        DienstplanInfo.Dispose()
    End Sub
    '#######################################################################################################################################################
    Private Sub P31_FehlendeZieleFeststellen(ByRef KzZielFehltKonflikt As Boolean, ByRef FehlerDA As Byte)
        '#######################################################################################################################################################
        'Dienstauftrag=1 fährt zum Ziel X
        'Dienstauftrag=2 startet in X
        'KzZielFehltKonflikt = True, wenn L1-Ziel nicht Start eines anderen Auftrages ist
        'FehlerDA = Zeile der Dienstauftragsliste
        'FehlerDA =1 betrifft den einzusetzenden Dienstauftrag

        Dim x As Byte    'Dienstplan-Auftrag
        Dim z As Byte    'Dienstplan-Auftrag
        Dim ZielNr As Byte    'Zielgleis-Zähler: 0-7
        Dim StartGleis As Byte    'Start-Gleis des aktuellen Auftrages
        Dim Xa As Byte   'X-Position des Startgleises
        Dim Ya As Byte   'Y-Position des Startgleises
        Dim St As Byte   'Symbolart des Startgleises
        ' Only orders that start on a turning track (symbol 3) are checked. Such a start must
        ' appear as a target of some order, which can be the order itself. The first order without
        ' one is reported, 1-based.
        KzZielFehltKonflikt = False

        If PlanEx_Main.DiPla_Index = 0 Then Exit Sub

        '---------------------------------------------------------------------------------------------------------
        For x = 0 To (PlanEx_Main.DiPla_Index - 1)

            StartGleis = PlanEx_Main.DiPla_StartGleis(x)
            '==========================================================
            Xa = PlanEx_Main.StaZi_Gleis_X(StartGleis)
            Ya = PlanEx_Main.StaZi_Gleis_Y(StartGleis)
            St = PlanEx_Main.GlAnl_GleisSymbol(Xa, Ya)
            If St = 3 Then
                For z = 0 To (PlanEx_Main.DiPla_Index - 1)  'Vergleich mit allen Zielen, Grund: im Verschiebebetrieb darf das Anschlussgleis als Zielgleis verwendet werden
                    For ZielNr = 0 To 7
                        If PlanEx_Main.DiPla_ZielGleise(z, ZielNr) = 255 Then Exit For
                        ' The start is covered, so the jump continues with the next order.
                        If PlanEx_Main.DiPla_ZielGleise(z, ZielNr) = StartGleis Then GoTo 60
                    Next ZielNr
                    '=========================================================================================
                Next z
                KzZielFehltKonflikt = True
                FehlerDA = x + 1   '1=Dienstauftrag-Nr, keine Dienstplanauftrag
                Exit Sub
            End If
60:     Next x
    End Sub
    '##############################################################################################################################################################################
    Private Sub P32_WiderspruechlichenRichtungswechselPruefen(ByRef KzWendeKonflikt As Boolean, ByRef FehlZeile1 As Byte, ByRef FehlZeile2 As Byte)
        '##############################################################################################################################################################################
        'Vergleich, ob ein aus- und weitergefahrener Zug durch einen Richtungswechselauftrag auf dem Origingleiss zurückgezogen wird

        Dim x As Byte 'Dienstauftrag
        Dim X1 As Byte 'Vergleichsauftrag
        Dim Zielheit As Short
        Dim Ziel As Byte
        Dim Z3 As Short

        ' An order with a reversal is compared with every order without one that has the same
        ' first target. A conflict exists when any of their filter entries are equal.
        KzWendeKonflikt = False
        If PlanEx_Main.DiPla_Index = 0 Then Exit Sub

        '---------------------------------------------------------------------------
        For x = 0 To (PlanEx_Main.DiPla_Index - 1)

            If PlanEx_Main.DiPla_RichtUmkehr(x) = True Then
                Ziel = PlanEx_Main.DiPla_ZielGleise(x, 0)
                '-----------------------------------------------------------------------
                For X1 = 0 To (PlanEx_Main.DiPla_Index - 1)

                    If PlanEx_Main.DiPla_RichtUmkehr(X1) = False Then   'Nur aufsuchen, wenn das Ziel kein wende-Abzweig ist, Symbol 3 (wende)
                        If PlanEx_Main.DiPla_ZielGleise(X1, 0) = Ziel Then
                            For Zielheit = 0 To PlanEx_Main.DiPla_DimFilter
                                ' A filter entry of exactly eight spaces ends the filter list. A
                                ' blank entry of any other length is compared like a real entry.
                                If PlanEx_Main.DiPla_Filter(x, Zielheit) = "        " Then GoTo 70
                                For Z3 = 0 To PlanEx_Main.DiPla_DimFilter     'Mit allen Zielen vergleichen 
                                    If PlanEx_Main.DiPla_Filter(X1, Z3) = "        " Then GoTo 60

                                    If PlanEx_Main.DiPla_Filter(x, Zielheit) = PlanEx_Main.DiPla_Filter(X1, Z3) Then
                                        ' The search does not stop here, so FehlZeile1 and
                                        ' FehlZeile2 end up with the last matching pair in loop
                                        ' order. Example: order 2 with a reversal and order 4
                                        ' without one both go first to track 7 and both have the
                                        ' filter "ABC     ", which gives 2 and 4.
                                        KzWendeKonflikt = True
                                        FehlZeile1 = x + 1
                                        FehlZeile2 = X1 + 1
                                    End If
                                Next Z3
60:                         Next Zielheit
                        End If
                    End If
70:             Next X1
            End If
        Next x
    End Sub
    '###############################################################################################################################################################
    Private Sub P33_EinfahrtenOhneAusfahrten(ByRef KzAusfahrtFehlt As Boolean, ByRef FehlText As String)
        '###############################################################################################################################################################
        'Rangieren I:  In diesem Dienstplan sind bei folgenden Gleisarten Ein- un Ausfahrten vorzusehen
        '       Gleisart            Richtungsänderung       Richtungsgleich
        'Diesel 0,4                   1 mal              2 mal
        'Wendegleis 3                 2 mal              keins
        'Gleisbrett: 12               1,2,3              keins <<<< !!

        '2. Suche den Dienstauftrag, bei dem das Ziel = Start erfolgt
        '3. Vergleiche FilterBedingungen => es kann mehrere treffer geben, die  auf die Zielkriterien passen

        Dim Flag As Boolean = True   'Erster Eintrag im Fehlertext
        KzAusfahrtFehlt = False
        ' FehlText stays Nothing when no exit is missing, so callers check KzAusfahrtFehlt before
        ' using it.
        FehlText = Nothing
        Dim X1 As Byte 'Zählt die Zeilen der Dienstplanung
        Dim Y1 As Byte 'Zählt die Zielgleise einer Zeile
        Dim DescFrom As Byte
        ' These locals share names with the PlanEx_Main arrays. The arrays are always reached
        ' through PlanEx_Main.
        Dim DiPla_ZielGleise As Byte
        Dim Symbol As Byte
        Dim StaZi_Gleis_X As Byte
        Dim StaZi_Gleis_Y As Byte
        Dim DescTo As Byte
        Dim X2 As Byte

        '##### Start ############################################################################################################'
        If PlanEx_Main.DiPla_Index = 0 Then Exit Sub
        '----------------------------------------------------------------------------------------------------------------------------'
        For X1 = 0 To (PlanEx_Main.DiPla_Index - 1)
            For Y1 = 0 To 7
                '##### Ziel-global aktiv #####################################################################################################'
                If PlanEx_Main.DiPla_ZielGleise(X1, Y1) = 255 Then Exit For  'Letztes Ziel erreicht
                '##### Ziel-global aktiv (Plus-System) #######################################################################################'
                If PlanEx_Main.DiPla_ZielGleisPlus(X1) = True Then   'Wenn im Dienstplan aktiv = Plus-System
                    ' In the Plus system only the second target slot is checked. A Plus order with
                    ' a single target is never checked, because the 255 test ends its list first.
                    If Y1 <> 1 Then GoTo 99              'Nur den 2. Eintrag liefert Zufahrt
                End If
                '#############################################################################################################################
                DiPla_ZielGleise = PlanEx_Main.DiPla_ZielGleise(X1, Y1)
                StaZi_Gleis_X = PlanEx_Main.StaZi_Gleis_X(DiPla_ZielGleise)
                StaZi_Gleis_Y = PlanEx_Main.StaZi_Gleis_Y(DiPla_ZielGleise)
                Symbol = PlanEx_Main.GlAnl_GleisSymbol(StaZi_Gleis_X, StaZi_Gleis_Y)

                '#############################################################################################################################
                If Symbol <> 12 And Symbol <> 3 Then GoTo 99           'Test auf Ausfahrt im Plus_System

                'Vergleich Symbol und Richtungsumkehr => "Bei Richtungsumkehr muss in jedem Fall ein Richtungswechsel stattfinden!
                If Symbol = 12 And PlanEx_Main.DiPla_RichtUmkehr(X1) = True Then GoTo 99

                For DescFrom = 0 To PlanEx_Main.DiPla_DimFilter

                    'Nur bei deckungsgleichem Start und Ziel und der Notwendigkeit einer Ausfahrt => Vergleich der FilterInhalte
                    For DescTo = 0 To (PlanEx_Main.DiPla_Index - 1)
                        ' An exit exists when an order starts on this target and one of its filter
                        ' entries either equals a filter entry of this order or is blank. A blank
                        ' entry here is any entry that trims to "", and it accepts every filter.
                        If PlanEx_Main.DiPla_StartGleis(DescTo) = DiPla_ZielGleise Then
                            For X2 = 0 To PlanEx_Main.DiPla_DimFilter
                                If PlanEx_Main.DiPla_Filter(X1, DescFrom) = PlanEx_Main.DiPla_Filter(DescTo, X2) Or Trim(PlanEx_Main.DiPla_Filter(DescTo, X2)) = "" Then GoTo 99
                            Next X2
                        End If
                    Next DescTo
                Next DescFrom

                ' Every missing exit is collected instead of stopping, so FehlText can read
                ' "Zeile=2, Zeile=5". An order appears once for each target that lacks an exit.
                KzAusfahrtFehlt = True

                If Flag = True Then
                    FehlText = FehlText & "Zeile=" & (X1 + 1).ToString
                    Flag = False
                Else
                    FehlText = FehlText & ", Zeile=" & (X1 + 1).ToString
                End If

99:         Next Y1
55:     Next X1
    End Sub
    '######################################################################################################################
    Private Sub P34_NeueinstZiele()
        '######################################################################################################################
        Dim GleisX As Byte
        Dim GleisY As Byte
        Dim X As Byte
        Dim Y As Byte

        ' The flags are cleared before they are set, so starts and targets of deleted orders do
        ' not stay marked. Only cells inside the Glx/Gly range are cleared.
        For GleisX = Glx_Low To Glx_High
            For GleisY = Gly_Low To Gly_High
                GlAnl_Ziel(GleisX, GleisY) = False
                GlAnl_Start(GleisX, GleisY) = 0
                GlAnl_WendeGleis(GleisX, GleisY) = False
            Next GleisY
        Next GleisX

        If PlanEx_Main.DiPla_Index <> 0 Then
            For X = 0 To (PlanEx_Main.DiPla_Index - 1)
                For Y = 0 To 7  'Jedes Ziel wird gesetzt
                    If PlanEx_Main.DiPla_ZielGleise(X, Y) = 255 Then Exit For
                    GlAnl_Ziel(PlanEx_Main.StaZi_Gleis_X(PlanEx_Main.DiPla_ZielGleise(X, Y)), PlanEx_Main.StaZi_Gleis_Y(PlanEx_Main.DiPla_ZielGleise(X, Y))) = True
                Next Y
            Next X
        End If
        ' A cell can be both start and target. Targets are set first, and setting starts does not
        ' clear them.
        If Not PlanEx_Main.DiPla_Index = 0 Then
            For X = 0 To (PlanEx_Main.DiPla_Index - 1)
                GleisX = PlanEx_Main.StaZi_Gleis_X(PlanEx_Main.DiPla_StartGleis(X))
                GleisY = PlanEx_Main.StaZi_Gleis_Y(PlanEx_Main.DiPla_StartGleis(X))

                GlAnl_Start(GleisX, GleisY) = 1
            Next X
        End If
    End Sub
    '#########################################################################################################################################################################################
End Class
