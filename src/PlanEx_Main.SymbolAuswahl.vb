Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class PlanEx_Main

    '******************************************************************************
    '* Titel        : PlanEx_Main (Modul)
    '* Beschreibung : Wird für allgemeine Variablen verwendet, die sowohl vom Editor
    '*                als auch von der Animation gebraucht werden
    '* Datum        : 19.09.2007
    '******************************************************************************


    '*************************************************************************************
    '* Funktionsname: P02_SymbolAuswahl_Drehen
    '* Beschreibung : Vor Durchführung des Gleisbildeditors(Form1) erfolgt hier das
    '*                Drehen der Gleissymbole, die als Drehbuttons angezeigt
    '*                werden.
    '*
    '* Version 1.0
    '*************************************************************************************
    Public Shared Sub P02_SymbolAuswahl_Drehen(ByRef MyForm As PLX271.Form1_EditMain)

        Dim P02_SymAusrAlt As Byte
        Dim P02_SymAusrNeu As Byte
        Dim P02_Graphics1 As System.Drawing.Graphics
        Dim P02_ZoomStufe As Byte
        Dim P02_Symbol As Byte

        '******************************************************************************************************************
        'P02_SymAusrAlt := Ausrichtung des Bahnsteigs für die Auswahl
        'P02_SymAusrNeu := Soll-Ausrichtung des Bahnsteigs für die Auswahl
        'P02_Graphics1  := Grafik auf die das lokale Symbol[temp] kopiert wird
        '******************************************************************************************************************

        P02_SymAusrAlt = Symbol_Ausrichtung

        ' Only "W" and "L" are tested, and any other character falls to the other branch. W+L
        ' gives 0, W+other gives 1, other+L gives 3, and all else gives 2.
        If GlSym_OstWest = "W" Then
            If GlSym_LinksRechts = "L" Then
                P02_SymAusrNeu = 0 'NordOst
            Else
                P02_SymAusrNeu = 1 'SüdOst
            End If
        Else
            If GlSym_LinksRechts = "L" Then
                P02_SymAusrNeu = 3 'NordWest
            Else
                P02_SymAusrNeu = 2 'SüdWest
            End If
        End If

        ' P05, P08 and P12 pass Symbol_Ausrichtung to P03 as the orientation the GlSym_Bild images
        ' currently have, so it must change together with them. The loop itself uses the old value
        ' kept in P02_SymAusrAlt.
        Symbol_Ausrichtung = P02_SymAusrNeu

        '8x16 Symbole zur Auswahl rechts drehen
        '--------------------------------------
        For P02_ZoomStufe = 0 To 3
            ' Covers zoom levels 0 to 3, symbols 0 to 16 and image states 0 to 3 (third index): 4
            ' x 17 x 4 = 272 images.
            For P02_Symbol = 0 To 16
                ' P03 only turns GlSym_Temp, so each image is copied into the temp of its zoom
                ' level, turned there and drawn back. Only 180° turns and mirrors are used, so the
                ' temp and the image keep matching sizes.
                P02_Graphics1 = System.Drawing.Graphics.FromImage(GlSym_Temp(P02_ZoomStufe))
                P02_Graphics1.DrawImage(GlSym_Bild(P02_ZoomStufe, P02_Symbol, 0), 0, 0)
                P02_Graphics1.Dispose()
                P03_SymbolDrehen(P02_Symbol, P02_SymAusrAlt, P02_SymAusrNeu, P02_ZoomStufe)
                P02_Graphics1 = System.Drawing.Graphics.FromImage(GlSym_Bild(P02_ZoomStufe, P02_Symbol, 0))
                P02_Graphics1.DrawImage(GlSym_Temp(P02_ZoomStufe), 0, 0)
                P02_Graphics1.Dispose()

                P02_Graphics1 = System.Drawing.Graphics.FromImage(GlSym_Temp(P02_ZoomStufe))
                P02_Graphics1.DrawImage(GlSym_Bild(P02_ZoomStufe, P02_Symbol, 1), 0, 0)
                P02_Graphics1.Dispose()
                P03_SymbolDrehen(P02_Symbol, P02_SymAusrAlt, P02_SymAusrNeu, P02_ZoomStufe)
                P02_Graphics1 = System.Drawing.Graphics.FromImage(GlSym_Bild(P02_ZoomStufe, P02_Symbol, 1))
                P02_Graphics1.DrawImage(GlSym_Temp(P02_ZoomStufe), 0, 0)
                P02_Graphics1.Dispose()

                P02_Graphics1 = System.Drawing.Graphics.FromImage(GlSym_Temp(P02_ZoomStufe))
                P02_Graphics1.DrawImage(GlSym_Bild(P02_ZoomStufe, P02_Symbol, 2), 0, 0)
                P02_Graphics1.Dispose()
                P03_SymbolDrehen(P02_Symbol, P02_SymAusrAlt, P02_SymAusrNeu, P02_ZoomStufe)
                P02_Graphics1 = System.Drawing.Graphics.FromImage(GlSym_Bild(P02_ZoomStufe, P02_Symbol, 2))
                P02_Graphics1.DrawImage(GlSym_Temp(P02_ZoomStufe), 0, 0)
                P02_Graphics1.Dispose()

                P02_Graphics1 = System.Drawing.Graphics.FromImage(GlSym_Temp(P02_ZoomStufe))
                P02_Graphics1.DrawImage(GlSym_Bild(P02_ZoomStufe, P02_Symbol, 3), 0, 0)
                P02_Graphics1.Dispose()
                P03_SymbolDrehen(P02_Symbol, P02_SymAusrAlt, P02_SymAusrNeu, P02_ZoomStufe)
                P02_Graphics1 = System.Drawing.Graphics.FromImage(GlSym_Bild(P02_ZoomStufe, P02_Symbol, 3))
                P02_Graphics1.DrawImage(GlSym_Temp(P02_ZoomStufe), 0, 0)
                P02_Graphics1.Dispose()

            Next P02_Symbol
        Next P02_ZoomStufe

        '4x1 Grundstük
        '-------------
        P04_SymboleAuswahlGrundst(MyForm)
    End Sub

    '*************************************************************************************
    '* Funktionsname: P03_SymbolDrehen
    '* Beschreibung : Hier erfolgt die Drehung des jeweiligen Gleissymbols, wie es
    '*                auch in der Anlage angezeigt oder als Layoutbutton gestaltet ist.
    '*
    '* Version 1.0
    '*************************************************************************************
    Public Shared Sub P03_SymbolDrehen(ByVal P03_Symbol As Byte, _
                                       ByVal P03_IstAusr As Byte, _
                                       ByVal P03_SollAusr As Byte, _
                                       ByVal P03_ZoomStufe As Byte)

        '*-----------------------------------------------------------------------
        '* P03_Symbol : 0 - 16 entspricht Gleissymbol
        '*
        '* P03_IstAusr: 0-> NordOst
        '*              1-> SüdOst
        '*              2-> SüdWest
        '*              3-> NordWest
        '*
        '* P03_SollAusr: 0-> NordOst
        '*               1-> SüdOst
        '*               2-> SüdWest
        '*               3-> NordWest
        '*
        '* P03_ZoomStufe : ZoomStufe 0,1,...
        '*-----------------------------------------------------------------------

        If P03_Symbol = 12 Or P03_Symbol = 16 Then
            'D-Weiche und S-Kurvenweiche werden nur um 180° gedreht
            '-------------------------------------------------------
            If P03_IstAusr = 1 Then 'SüdOst
                ' Symbols 12 and 16 only ever turn by 180°. Orientations 0 and 1 form one pair and
                ' 2 and 3 the other, and the image turns only when the move crosses between the
                ' pairs: 1 to 3 turns it, 1 to 0 leaves it unchanged.
                If P03_SollAusr = 0 Or P03_SollAusr = 1 Then Exit Sub
                GlSym_Temp(P03_ZoomStufe).RotateFlip(RotateFlipType.Rotate180FlipNone)

            ElseIf P03_IstAusr = 2 Then 'SüdWest
                If P03_SollAusr = 2 Or P03_SollAusr = 3 Then Exit Sub
                GlSym_Temp(P03_ZoomStufe).RotateFlip(RotateFlipType.Rotate180FlipNone)

            ElseIf P03_IstAusr = 3 Then 'NordWest
                If P03_SollAusr = 2 Or P03_SollAusr = 3 Then Exit Sub
                GlSym_Temp(P03_ZoomStufe).RotateFlip(RotateFlipType.Rotate180FlipNone)

            Else 'NordOst
                If P03_SollAusr = 0 Or P03_SollAusr = 1 Then Exit Sub
                GlSym_Temp(P03_ZoomStufe).RotateFlip(RotateFlipType.Rotate180FlipNone)
            End If

        Else
            'hier erfolgt eine Drehung des Symbols nach rechts
            '-------------------------------------------------
            If P03_IstAusr = 1 Then 'SüdOst
                ' Each transform is its own inverse, so both directions of a pair use the same
                ' one. 0-1 and 2-3 use Rotate180FlipX, 0-2 and 1-3 use RotateNoneFlipX, 0-3 and
                ' 1-2 use Rotate180FlipNone. Turning A to B and then B to A restores the image.
                ' Equal orientations match no case and leave the image as it is.
                Select Case P03_SollAusr
                    Case 0 'NordOst
                        GlSym_Temp(P03_ZoomStufe).RotateFlip(RotateFlipType.Rotate180FlipX)
                    Case 2 'SüdWest
                        GlSym_Temp(P03_ZoomStufe).RotateFlip(RotateFlipType.Rotate180FlipNone)
                    Case 3 'NordWest
                        GlSym_Temp(P03_ZoomStufe).RotateFlip(RotateFlipType.RotateNoneFlipX)
                End Select

            ElseIf P03_IstAusr = 2 Then 'SüdWest
                Select Case P03_SollAusr
                    Case 0 'NordOst
                        GlSym_Temp(P03_ZoomStufe).RotateFlip(RotateFlipType.RotateNoneFlipX)
                    Case 1 'SüdOst
                        GlSym_Temp(P03_ZoomStufe).RotateFlip(RotateFlipType.Rotate180FlipNone)
                    Case 3 'NordWest
                        GlSym_Temp(P03_ZoomStufe).RotateFlip(RotateFlipType.Rotate180FlipX)
                End Select

            ElseIf P03_IstAusr = 3 Then 'NordWest
                Select Case P03_SollAusr
                    Case 0 'NordOst
                        GlSym_Temp(P03_ZoomStufe).RotateFlip(RotateFlipType.Rotate180FlipNone)
                    Case 1 'SüdOst
                        GlSym_Temp(P03_ZoomStufe).RotateFlip(RotateFlipType.RotateNoneFlipX)
                    Case 2 'SüdWest
                        GlSym_Temp(P03_ZoomStufe).RotateFlip(RotateFlipType.Rotate180FlipX)
                End Select

            Else 'NordOst
                ' Any IstAusr other than 1, 2 or 3 is handled as NordOst.
                Select Case P03_SollAusr
                    Case 1 'SüdOst
                        GlSym_Temp(P03_ZoomStufe).RotateFlip(RotateFlipType.Rotate180FlipX)
                    Case 2 'SüdWest
                        GlSym_Temp(P03_ZoomStufe).RotateFlip(RotateFlipType.RotateNoneFlipX)
                    Case 3 'NordWest
                        GlSym_Temp(P03_ZoomStufe).RotateFlip(RotateFlipType.Rotate180FlipNone)
                End Select
            End If
        End If

    End Sub

    '*************************************************************************************
    '* Funktionsname: P04_SymboleAuswahlGrundst
    '* Beschreibung : Hier erfolgt die Festlegung der Gleissymbol-Buttons in der Toolbox.
    '*
    '* Version 1.0
    '*************************************************************************************
    Public Shared Sub P04_SymboleAuswahlGrundst(ByRef MyForm As PLX271.Form1_EditMain)

        ' Toolbox buttons always use zoom level 3 and image state 0. Symbols 0 to 11 go to Button1
        ' to Button12, and 12 to 15 go to Button25 to Button28.
        MyForm.Button1.Image = GlSym_Bild(3, 0, 0)
        MyForm.Button2.Image = GlSym_Bild(3, 1, 0)
        MyForm.Button3.Image = GlSym_Bild(3, 2, 0)
        MyForm.Button4.Image = GlSym_Bild(3, 3, 0)
        MyForm.Button5.Image = GlSym_Bild(3, 4, 0)
        MyForm.Button6.Image = GlSym_Bild(3, 5, 0)
        MyForm.Button7.Image = GlSym_Bild(3, 6, 0)
        MyForm.Button8.Image = GlSym_Bild(3, 7, 0)
        MyForm.Button9.Image = GlSym_Bild(3, 8, 0)
        MyForm.Button10.Image = GlSym_Bild(3, 9, 0)
        MyForm.Button11.Image = GlSym_Bild(3, 10, 0)
        MyForm.Button12.Image = GlSym_Bild(3, 11, 0)

        ' And binds tighter than Or: (RB1 And RB4) Or (RB2 And RB3). When true, Button25 shows
        ' image 16 instead of 12. P06 and P07 apply the same test.
        If RB1 And RB4 Or RB2 And RB3 Then
            MyForm.Button25.Image = GlSym_Bild(3, 16, 0)
        Else
            MyForm.Button25.Image = GlSym_Bild(3, 12, 0)
        End If

        MyForm.Button26.Image = GlSym_Bild(3, 13, 0)
        MyForm.Button27.Image = GlSym_Bild(3, 14, 0)
        MyForm.Button28.Image = GlSym_Bild(3, 15, 0)

        MyForm.Refresh()
    End Sub

    '*************************************************************************************
    '* Funktionsname: P05_SymbolKopieren
    '* Beschreibung : Hier erfolgt das Kopieren der Gleissymbole von einer Symbolposition 
    '*                zur nächsten.
    '*
    '* Version 1.0
    '*************************************************************************************
    Public Shared Sub P05_SymbolKopieren(ByRef MyForm As PLX271.Form1_EditMain, _
                                         ByVal P05_x As Short, _
                                         ByVal P05_y As Short)

        Dim P05_AusrSymbol As Byte
        Dim P05_PosxPic1 As Short
        Dim P05_PosyPic1 As Short
        Dim P05_SymQuell As Byte
        Dim P05_SymPic As Byte
        Dim P05_Graphics1 As System.Drawing.Graphics
        Dim P05_Symbol As Byte
        Dim P05_Ausr As Byte

        '******************************************************************************************************************
        'P05_x          := quadratische Gleisplanmarkierung auf x-Achse steht auf Position P05_x
        'P05_y          := quadratische Gleisplanmarkierung auf y-Achse steht auf Position P05_y
        'P05_PosxPic1   := Pixel (PictureBox) auf x-Achse steht auf Position P05_PosxPic1
        'P05_PosyPic1   := Pixel (PictureBox) auf y-Achse steht auf Position P05_PosyPic1
        'P05_AusrSymbol := Symbol-Ausrichtung des zu kopierenden Symbols
        'P05_SymQuell   := Symbol-Typ des zu kopierenden Symbols
        'P05_SymPic     := Symbol-Bild für Kopie des Symbols
        '******************************************************************************************************************

        P21_BahnstGleiseVertraeglichkeit(P05_x)

        If KzBauStop = False Then
            ' P08 uses GlSym_Temp as scratch, so it must run before the copied symbol is loaded
            ' into the temp. With function 0 it redraws the current cell with image state 0 and
            ' sets its mark to 0.
            P08_QuadMarkAendern(MyForm, Posx, Posy, 0)

            'Feststellung des Symboltyps und Ausrichtung an Position der gesetzten Markierung
            '-----------------------------------------

            'Symbol am Quad wo sich bereits die Markierung befindet
            P05_SymQuell = GlAnl_GleisSymbol(Posx, Posy)
            P05_AusrSymbol = GlAnl_Ausrichtung(Posx, Posy)

            ' A stored 12 is drawn with image 16 when its orientation is 1 or 3, but the grid
            ' still stores 12.
            If P05_SymQuell = 12 Then 'D-Weiche
                If P05_AusrSymbol = 1 Or P05_AusrSymbol = 3 Then
                    'SüdOst
                    'NordWest
                    P05_SymPic = 16
                Else
                    'NordOst
                    'SüdWest
                    P05_SymPic = 12
                End If
            Else
                P05_SymPic = P05_SymQuell
            End If

            'Symbol dem Temp übergeben
            P05_Graphics1 = System.Drawing.Graphics.FromImage(GlSym_Temp(ZoomStufe))
            ' Image state 1 makes the copy appear marked. The loaded images lie in
            ' Symbol_Ausrichtung and are turned to the source cell's orientation.
            P05_Graphics1.DrawImage(GlSym_Bild(ZoomStufe, P05_SymPic, 1), 0, 0)
            P05_Graphics1.Dispose()

            'Symbol drehen
            If P05_AusrSymbol <> Symbol_Ausrichtung Then
                P03_SymbolDrehen(P05_SymPic, _
                                 Symbol_Ausrichtung, _
                                 P05_AusrSymbol, _
                                 ZoomStufe)
            End If

            'Position des Quads auf der Birne um x, y erhöhen bzw. erniedrigen
            Posx = CShort(Posx + P05_x)
            Posy = CShort(Posy + P05_y)

            'Gleisanzahl reduzieren
            If Not GlAnl_GleisSymbol(Posx, Posy) = 255 Then 'Kein undefinierter Bereich
                P05_Symbol = GlAnl_GleisSymbol(Posx, Posy)
                P05_Ausr = GlAnl_Ausrichtung(Posx, Posy)
                GlAnl_AnzGleiseAkt = GlAnl_AnzGleiseAkt - _
                                     GlSym_AnzGlTyp(P05_Symbol, _
                                                   P05_Ausr)
            End If

            'Pixel vom Quad bestimmen
            P05_PosxPic1 = CShort(Posx * GrPlanQua)
            P05_PosyPic1 = CShort(Posy * GrPlanQua)

            'Anzeige des Symbols im Pic1
            P05_Graphics1 = System.Drawing.Graphics.FromImage(MyForm.PictureBox8.Image)
            P05_Graphics1.DrawImage(GlSym_Temp(ZoomStufe), P05_PosxPic1, P05_PosyPic1)
            P05_Graphics1.Dispose()

            'Symbol für Rückgängig-Fkt. speichern -neu- (30.10.2006)
            '------------------------------------
            Symbol_Alt = GlAnl_GleisSymbol(Posx, Posy)
            Ausrichtung_Alt = GlAnl_Ausrichtung(Posx, Posy)

            'Symboltyp und Ausrichtung in Anlagenarray schreiben
            GlAnl_GleisSymbol(Posx, Posy) = P05_SymQuell
            GlAnl_Ausrichtung(Posx, Posy) = P05_AusrSymbol

            'Dienstplan prüfen (Vergleich vorhandene Gleise mit gefahrenen)
            If DiPla_Index <> 0 Then
                P83_DienstplanKonfliktePruefen()
            End If

            'Gleisanzahl erhöhen
            GlAnl_AnzGleiseAkt = GlAnl_AnzGleiseAkt + _
                                 GlSym_AnzGlTyp(P05_SymQuell, _
                                                P05_AusrSymbol)

            ' Runs after Posx/Posy have moved, so the copy and rotate buttons are set for the new
            ' cell.
            P18_EckpunkteErmitteln(1)
            P13_AktivierungKopierButtons(MyForm)
            P15_AktivierungDrehButtons(MyForm)

            KzVeraendert = True
        End If

    End Sub

    '*************************************************************************************
    '* Funktionsname: P06_GrundstMark
    '* Beschreibung : Farbliche Markierung des vorhandenen Gleissymbol-Buttons
    '*
    '* Version 1.0
    '*************************************************************************************
    Public Shared Sub P06_GrundstMark(ByRef MyForm As PLX271.Form1_EditMain)
        Dim P06_index As Byte

        '******************************************************************************************************************
        'P06_Demark   := Im Grundzustand (Form-Load) werden alle Symbolgrundstücke angezeigt (04_SymboleAuswahlGrundst)
        'P06_Index    := Wenn gleich 255, dann wird Button nicht angezeigt
        '******************************************************************************************************************

        P04_SymboleAuswahlGrundst(MyForm)

        ' P04 has just reset every button to state 0, so only the selected one shows state 1.
        P06_index = Symbol_Auswahl

        'P06_Mark
        '--------
        Select Case P06_index

            Case 0
                MyForm.Button1.Image = GlSym_Bild(3, 0, 1)
            Case 1
                MyForm.Button2.Image = GlSym_Bild(3, 1, 1)
            Case 2
                MyForm.Button3.Image = GlSym_Bild(3, 2, 1)
            Case 3
                MyForm.Button4.Image = GlSym_Bild(3, 3, 1)
            Case 4
                MyForm.Button5.Image = GlSym_Bild(3, 4, 1)
            Case 5
                MyForm.Button6.Image = GlSym_Bild(3, 5, 1)
            Case 6
                MyForm.Button7.Image = GlSym_Bild(3, 6, 1)
            Case 7
                MyForm.Button8.Image = GlSym_Bild(3, 7, 1)
            Case 8
                MyForm.Button9.Image = GlSym_Bild(3, 8, 1)
            Case 9
                MyForm.Button10.Image = GlSym_Bild(3, 9, 1)
            Case 10
                MyForm.Button11.Image = GlSym_Bild(3, 10, 1)
            Case 11
                MyForm.Button12.Image = GlSym_Bild(3, 11, 1)
            Case 12
                If RB1 And RB4 Or RB2 And RB3 Then
                    MyForm.Button25.Image = GlSym_Bild(3, 16, 1)
                Else
                    MyForm.Button25.Image = GlSym_Bild(3, 12, 1)
                End If
            Case 13
                MyForm.Button26.Image = GlSym_Bild(3, 13, 1)
            Case 14
                MyForm.Button27.Image = GlSym_Bild(3, 14, 1)
            ' Case Else also catches 255 and any other value above 14, so such a Symbol_Auswahl
            ' highlights Button28.
            Case Else
                MyForm.Button28.Image = GlSym_Bild(3, 15, 1)
        End Select

    End Sub

    '*************************************************************************************
    '* Funktionsname: P07_SymbolEinfügen
    '* Beschreibung : Einfügen eines neuen Gleissymbols auf der Anlage
    '*
    '* Version 1.0
    '*************************************************************************************
    Public Shared Sub P07_SymbolEinfügen(ByRef MyForm As PLX271.Form1_EditMain)

        Dim P07_PosxPic1 As Short
        Dim P07_PosyPic1 As Short
        Dim P07_Graphics1 As System.Drawing.Graphics
        Dim P07_SymPic As Byte
        Dim P07_Symbol As Byte
        Dim P07_Ausr As Byte

        ' P21 gets offset 0 here, whereas P05 passes the x offset of the copy.
        P21_BahnstGleiseVertraeglichkeit(0)

        If KzBauStop = False Then

            'Gleisanzahl reduzieren
            If Not GlAnl_GleisSymbol(Posx, Posy) = 255 Then
                P07_Symbol = GlAnl_GleisSymbol(Posx, Posy)
                P07_Ausr = GlAnl_Ausrichtung(Posx, Posy)
                GlAnl_AnzGleiseAkt = GlAnl_AnzGleiseAkt - _
                                     GlSym_AnzGlTyp(P07_Symbol, _
                                                    P07_Ausr)
            End If

            'Pixel vom Quad bestimmen
            P07_PosxPic1 = CShort(Posx * GrPlanQua)
            P07_PosyPic1 = CShort(Posy * GrPlanQua)

            'Feststellung des Symboltyps und Ausrichtung an Position der gesetzten Markierung
            If Symbol_Auswahl = 12 Then 'D-Weiche
                ' When this holds, the D-Weiche is drawn with image 16 while the grid stores 12.
                If RB1 And RB4 Or _
                   RB2 And RB3 Then   'SüdOst oder NordWest
                    P07_SymPic = 16   'S-Kurvenweiche
                Else                   'NordOst oder SüdWest
                    P07_SymPic = 12   'D-Weiche
                End If
            Else
                P07_SymPic = Symbol_Auswahl
            End If

            'Anzeige des Symbols im Pic1
            P07_Graphics1 = System.Drawing.Graphics.FromImage(MyForm.PictureBox8.Image)
            ' No turn is needed, because P02 has already brought the images to Symbol_Ausrichtung,
            ' which is also stored for the cell (symbol 14 aside).
            P07_Graphics1.DrawImage(GlSym_Bild(ZoomStufe, P07_SymPic, 1), P07_PosxPic1, P07_PosyPic1)
            P07_Graphics1.Dispose()

            'Symbol für Rückgängig-Fkt. speichern -neu- (30.10.2006)
            '------------------------------------
            Symbol_Alt = GlAnl_GleisSymbol(Posx, Posy)
            Ausrichtung_Alt = GlAnl_Ausrichtung(Posx, Posy)

            'Symboltyp und Ausrichtung in Anlagenarray schreiben
            GlAnl_GleisSymbol(Posx, Posy) = Symbol_Auswahl
            ' Symbol 14 is stored with orientation 0. P08 and P12 turn only symbols below 14 on
            ' redraw.
            If Symbol_Auswahl = 14 Then    'Grundstück
                GlAnl_Ausrichtung(Posx, Posy) = 0    'NordOst
            Else
                GlAnl_Ausrichtung(Posx, Posy) = Symbol_Ausrichtung
            End If

            ' A new cell starts marked, with its error number, lantern and DKW data reset to
            ' defaults, replacing whatever the old symbol had.
            GlAnl_Markiert(Posx, Posy) = 1
            GlAnl_FehlerNr(Posx, Posy) = 0
            GlAnl_Laterne(Posx, Posy) = "AAAA----"
            GlAnl_DKWLat(Posx, Posy) = "A"
            GlAnl_DKWLatNr(Posx, Posy) = 0

            'Dienstplan prüfen (Vergleich vorhandene Gleise mit gefahrenen)
            If DiPla_Index <> 0 Then P83_DienstplanKonfliktePruefen()

            'Gleisanzahl erhöhen
            GlAnl_AnzGleiseAkt = GlAnl_AnzGleiseAkt + _
                                 GlSym_AnzGlTyp(Symbol_Auswahl, _
                                                Symbol_Ausrichtung)

            P18_EckpunkteErmitteln(1)

            'Benutzeroberfläche
            '------------------
            P13_AktivierungKopierButtons(MyForm)
            P15_AktivierungDrehButtons(MyForm)

            MyForm.PictureBox8.Refresh()
            KzVeraendert = True
        End If
    End Sub

    '**************************************************************************************************
    '* Funktionsname: P08_QuadMarkAendern
    '* Beschreibung : Wenn die Maus über das Bild PIC1 bewegt wird, wird das aktuelle Quadrat
    '*                farblich markiert um zu zeigen, wohin das Objekt gesetzt werden kann.
    '* Version 1.1
    '*
    '* 1.1 - das vorhandene Gleisbild soll nicht von P08_QuadMarkAendern verändert werden.
    '*       Nur das Symbol, welches sich unter der Maus befindet, soll entsprechend markiert
    '*       werden. Demzufolge schreibt P08_QuadMarkAendern in das Array GlSym_Temp.
    '*
    '**************************************************************************************************
    Public Shared Sub P08_QuadMarkAendern(ByRef MyForm As PLX271.Form1_EditMain, _
                                          ByVal P08_Posx As Byte, _
                                          ByVal P08_Posy As Byte, _
                                          ByVal P08_Funkt As Byte)

        ' P08_Funkt is stored as the cell's mark and is also the third index into GlSym_Bild, so
        ' it chooses the image state drawn. Cells holding 255 keep their mark and get the ground
        ' image.
        Dim P08_Graphics1 As System.Drawing.Graphics
        Dim P08_PosxPic1 As Short
        Dim P08_PosyPic1 As Short
        Dim P08_Symbol As Byte
        Dim P08_Ausr As Byte
        Dim P08_SymPic As Byte
        Dim P08_Graphics2 As System.Drawing.Graphics

        '******************************************************************************************************************
        'P08_Posx       := quadratische Gleisplanmarkierung auf x-Achse steht auf Position P08_Posx
        'P08_Posy       := quadratische Gleisplanmarkierung auf y-Achse steht auf Position P08_Posy
        'P08_PosxPic1   := Pixel (PictureBoxen) auf x-Achse für das Einfügen des Symbols
        'P08_PosyPic1   := Pixel (PictureBoxen) auf y-Achse für das Einfügen des Symbols
        'P08_Funkt      := 0=Mausbewegung an anderer Position
        '                 1=Mausbewegung an gleicher Position
        '                 2=Click auf aktuelle Position, die anderen beiden Markierungen aufheben
        '                 3=Click auf aktuelle Position, einschalten rot
        '                 4=doppelClick auf aktuelle Position deaktivieren
        '******************************************************************************************************************

        'Objekt einfügen aktivieren, aber nicht bei grauen Flächen
        If Not GlAnl_GleisSymbol(P08_Posx, P08_Posy) = 255 Then  'Kein undefinierter Bereich

            'P08_Markiert entsprechend Funktionswahl laden
            GlAnl_Markiert(P08_Posx, P08_Posy) = P08_Funkt

            'Feststellung der Symbolausrichtung an Position der gesetzten Markierung
            If P08_Funkt = 4 Then   'Nicht drehen bei Löschfunktion
                ' Function 4 treats the state image as lying in orientation 0, and all
                ' others as lying in Symbol_Ausrichtung. In both cases it is then turned to the
                ' cell's stored orientation.
                P08_Ausr = 0
            Else
                P08_Ausr = Symbol_Ausrichtung
            End If

            'Feststellung des Symboltyps für diese Position
            '1.Version
            P08_Symbol = GlAnl_GleisSymbol(P08_Posx, P08_Posy)

            If P08_Symbol = 12 Then 'D-Weiche
                If GlAnl_Ausrichtung(P08_Posx, P08_Posy) = 1 Or _
                   GlAnl_Ausrichtung(P08_Posx, P08_Posy) = 3 Then   'PlaEin SüdOst oder NordWest
                    P08_SymPic = 16   'S-Kurvenweiche
                Else                   'PlaEin NordOst oder SüdWest
                    P08_SymPic = 12   'D-Weiche
                End If
            Else
                P08_SymPic = P08_Symbol
            End If

            '(08.11.2006 Sym_Lösch_Aktiv und Deakt geht nicht und geht jetzt )
            'Die beiden Symbole können zwar behandelt werden, werden aber nur als Sym240 auf
            'der Form zur Verfügung gestellt.

            'PlaEin P08_Funkt := 4 Symbol von Ausrichtung 0 (ist bereits erfolgt) ausgehend
            '      rotwerden.
            'PlaEin P08_Funkt := Restlichen P08_Funkt von gesetzter Ausrichtung (Symbol_Ausrichtung) ausgehend
            '                   rotwerden. Alte Ausrichtung berücksichtigen.
            '                   Feststellung der Ausrichtung des Pläneintrags.


            'Zu markierendes Symbol dem Temp übergeben
            P08_Graphics2 = System.Drawing.Graphics.FromImage(GlSym_Temp(ZoomStufe))
            ' Overwrites GlSym_Temp, so a caller that uses the temp must load it after calling
            ' P08.
            P08_Graphics2.DrawImage(GlSym_Bild(ZoomStufe, _
                                               P08_SymPic, _
                                               P08_Funkt), _
                                               0, 0)
            P08_Graphics2.Dispose()

            'Alte Ausrichtung berücksichtigen
            '--------------------------------
            If GlAnl_GleisSymbol(P08_Posx, P08_Posy) < 14 _
            And GlAnl_Ausrichtung(P08_Posx, P08_Posy) <> P08_Ausr Then

                ' Only symbols below 14 are turned to match the cell.
                P03_SymbolDrehen(P08_SymPic, P08_Ausr, _
                                 GlAnl_Ausrichtung(P08_Posx, P08_Posy), _
                                 ZoomStufe)

            End If
        End If

        'Pixel vom Quad bestimmen
        P08_PosxPic1 = CShort(P08_Posx * GrPlanQua)
        P08_PosyPic1 = CShort(P08_Posy * GrPlanQua)

        'Symbol rausschreiben
        '--------------------
        P08_Graphics1 = System.Drawing.Graphics.FromImage(MyForm.PictureBox8.Image)

        If GlAnl_GleisSymbol(P08_Posx, P08_Posy) = 255 Then  'Undefinierter Bereich
            P08_Graphics1.DrawImage(GlSym_Grund(ZoomStufe), P08_PosxPic1, P08_PosyPic1)

        Else
            P08_Graphics1.DrawImage(GlSym_Temp(ZoomStufe), _
                                    P08_PosxPic1, P08_PosyPic1)
        End If
        P08_Graphics1.Dispose()

        KzVeraendert = True
    End Sub

    '*************************************************************************************
    '* Funktionsname: P09_KopierSymboleGrundst
    '* Beschreibung : Kopiersymbolarray
    '*                 Die Symbole werden auch belegt bei Form-Load
    '*                 Auch für die "Animation" kün-tig zu nutzen
    '' Version 1.0
    '*************************************************************************************
    Public Shared Sub P09_KopierSymboleGrundst(ByRef MyForm As PLX271.Form1_EditMain)
        Dim P09_Index As Byte

        'Nicht aktiviert
        MyForm.Button37.Image = KoSym_Bild(0, 0)
        MyForm.Button38.Image = KoSym_Bild(1, 0)
        MyForm.Button39.Image = KoSym_Bild(2, 0)
        MyForm.Button40.Image = KoSym_Bild(3, 0)
        MyForm.Button33.Image = KoSym_Bild(4, 0)
        MyForm.Button34.Image = KoSym_Bild(5, 0)
        MyForm.Button35.Image = KoSym_Bild(6, 0)
        MyForm.Button36.Image = KoSym_Bild(7, 0)
        MyForm.Button16.Image = Sym_Loesch_Deakt

        ' Index 0 to 3 belongs to Button37 to Button40 and 4 to 7 to Button33 to Button36. All
        ' eight flags and the delete flag start cleared.
        For P09_Index = 0 To 7
            KoSym_KzAktiviert(P09_Index) = False
        Next P09_Index
        KzLoeschen = False

    End Sub

    '*************************************************************************************
    '* Funktionsname: P10_ZoomStufenEinst
    '* Beschreibung : Zoomeinstellungen für den Editor
    '*
    '* Version 1.0
    '*************************************************************************************
    Public Shared Sub P10_ZoomStufenEinst(ByRef MyForm As PLX271.Form1_EditMain)

        ' Each level sets cell size GrPlanQua and GrPlanTab = 100 x GrPlanQua, the pixel origin of
        ' the last cell. The PictureBox holds 101 cells, e.g. 12 x 101 = 1212. Cells therefore run
        ' 0 to 100, the edges P13 tests.
        Select Case ZoomStufe

            Case 0

                GrPlanTab = 1200
                GrPlanQua = 12
                MyForm.PictureBox8.Width = 1212
                MyForm.PictureBox8.Height = 1212

            Case 1

                GrPlanTab = 1700
                GrPlanQua = 17
                MyForm.PictureBox8.Width = 1717
                MyForm.PictureBox8.Height = 1717

            Case 2

                GrPlanTab = 3500
                GrPlanQua = 35
                MyForm.PictureBox8.Width = 3535
                MyForm.PictureBox8.Height = 3535

            ' Also covers any value above 3.
            Case Else

                GrPlanTab = 5100
                GrPlanQua = 51
                MyForm.PictureBox8.Width = 5151
                MyForm.PictureBox8.Height = 5151

        End Select
    End Sub

    '***********************************************************************************
    '* Funktionsname: P11_EditBereichGrundst
    '* Beschreibung : Editbereich unsichtbar
    '* Version 1.0
    '*************************************************************************************
    Public Shared Sub P11_EditBereichGrundst(ByRef MyForm As PLX271.Form1_EditMain)

        Dim P11_Graphics1 As System.Drawing.Graphics
        Dim P11_Posx As Short
        Dim P11_Posy As Short

        P11_Graphics1 = System.Drawing.Graphics.FromImage(MyForm.PictureBox8.Image)

        ' Steps from 0 to GrPlanTab inclusive, giving 101 positions per axis (zoom 0: 0, 12, ...,
        ' 1200). All 101 x 101 cells get the ground image.
        For P11_Posx = 0 To GrPlanTab Step GrPlanQua
            For P11_Posy = 0 To GrPlanTab Step GrPlanQua
                P11_Graphics1.DrawImage(GlSym_Grund(ZoomStufe), P11_Posx, P11_Posy)
            Next P11_Posy
        Next P11_Posx
        P11_Graphics1.Dispose()

        MyForm.PictureBox8.Refresh()
    End Sub

    '*************************************************************************************
    '* Funktionsname: P12_EditBereichFuellen
    '* Beschreibung : Füllt den Bereich, in dem editiert wird mit den Gleissymbolen, die
    '*                den Editierbereich kennzeichnen.
    '*
    '* Version 1.1
    '*                -markierte Quads werden nicht angezeigt
    '*                -Ausrichtungsbearbeitung von D-Weichen
    '*************************************************************************************
    Public Shared Sub P12_EditBereichFuellen(ByRef MyForm As PLX271.Form1_EditMain)

        Dim P12_Graphics1 As System.Drawing.Graphics
        Dim P12_Graphics2 As System.Drawing.Graphics
        Dim P12_PosxPic1 As Short
        Dim P12_PosyPic1 As Short
        Dim P12_SymPic As Byte
        Dim P12_Symbol As Byte
        Dim P12_AusrAlt As Byte
        Dim P12_AusrNeu As Byte
        Dim P12_Posx As Byte
        Dim P12_Posy As Byte

        P12_Graphics1 = System.Drawing.Graphics.FromImage(MyForm.PictureBox8.Image)

        'Bildgraphic fürs Drehen
        P12_Graphics2 = System.Drawing.Graphics.FromImage(GlSym_Temp(ZoomStufe))

        'Zeichenbereich durchsuchen und ggf. auch mit Temp füllen
        '-------------------------------------------------------
        For P12_Posx = Glx_Low To Glx_High
            For P12_Posy = Gly_Low To Gly_High

                If Not GlAnl_GleisSymbol(P12_Posx, P12_Posy) = 255 Then

                    'Feststellung des Symboltyps und Ausrichtung des aktuellen Symbols am Bildschirm (linker Bereich)
                    P12_Symbol = GlAnl_GleisSymbol(P12_Posx, P12_Posy)

                    If P12_Symbol = 12 Then 'D-Weiche
                        If GlAnl_Ausrichtung(P12_Posx, P12_Posy) = 1 Or _
                           GlAnl_Ausrichtung(P12_Posx, P12_Posy) = 3 Then   'Bildschirm SüdOst oder NordWest
                            P12_SymPic = 16   'S-Kurvenweiche
                        Else                   'Bildschirm NordOst oder SüdWest
                            P12_SymPic = 12   'D-Weiche
                        End If
                    Else
                        P12_SymPic = P12_Symbol    'alle anderen als D-Weiche
                    End If

                    'Symbol aus dem Temp zeichnen solange keine Änderung der Ausrichtung vorgen. wurde
                    'Symbole, die nach der letzten Ausgabe geändert wurden, müssen jetzt gedreht werden.
                    '----------------------------------------------------------------------------------
                    '*****************************************************************

                    If Not GlAnl_FehlerNr(P12_Posx, P12_Posy) = 0 Then
                        ' A non-zero error number selects image state 3, otherwise state 0. Either
                        ' way the cell is drawn unmarked, matching the mark reset below.
                        P12_Graphics2.DrawImage(GlSym_Bild(ZoomStufe, P12_SymPic, 3), 0, 0)
                    Else
                        P12_Graphics2.DrawImage(GlSym_Bild(ZoomStufe, P12_SymPic, 0), 0, 0)
                    End If

                    '****************************************************
                    If P12_Symbol < 14 Then    'PlaEin
                        ' The loaded images lie in Symbol_Ausrichtung and are turned to the stored
                        ' orientation only for symbols below 14.
                        If Not Symbol_Ausrichtung = GlAnl_Ausrichtung(P12_Posx, P12_Posy) Then
                            P12_AusrAlt = Symbol_Ausrichtung
                            P12_AusrNeu = GlAnl_Ausrichtung(P12_Posx, P12_Posy)
                            P03_SymbolDrehen(P12_SymPic, P12_AusrAlt, P12_AusrNeu, ZoomStufe)
                        End If
                    End If
                    '****************************************************
                    'Pixel vom Quad bestimmen
                    P12_PosxPic1 = CShort(P12_Posx * GrPlanQua)
                    P12_PosyPic1 = CShort(P12_Posy * GrPlanQua)

                    P12_Graphics1.DrawImage(GlSym_Temp(ZoomStufe), P12_PosxPic1, P12_PosyPic1) 'ZoomStufen

                    GlAnl_Markiert(P12_Posx, P12_Posy) = 0    'Quad demarkieren, neu (30.10.2006)

                End If

            Next P12_Posy
        Next P12_Posx
        P12_Graphics1.Dispose()
        P12_Graphics2.Dispose()

        ' Block marks and addresses are cleared after every redraw of the area.
        P32_BlockMarkLoeschen(MyForm)
        P33_BlockAdressenLoeschen()

        MyForm.PictureBox8.Refresh()

    End Sub

    '*************************************************************************************
    '* Funktionsname: P13_AktivierungKopierButtons
    '* Beschreibung : Aktivieren der Kopierbuttons
    '*
    '* Version 1.0
    '*************************************************************************************
    Public Shared Sub P13_AktivierungKopierButtons(ByRef MyForm As PLX271.Form1_EditMain)

        Dim P13_Index As Byte

        'Aktiviert
        '---------
        For P13_Index = 0 To 7
            KoSym_KzAktiviert(P13_Index) = True
        Next P13_Index

        MyForm.Button37.Image = KoSym_Bild(0, 1)
        MyForm.Button38.Image = KoSym_Bild(1, 1)
        MyForm.Button39.Image = KoSym_Bild(2, 1)
        MyForm.Button40.Image = KoSym_Bild(3, 1)
        MyForm.Button33.Image = KoSym_Bild(4, 1)
        MyForm.Button34.Image = KoSym_Bild(5, 1)
        MyForm.Button35.Image = KoSym_Bild(6, 1)
        MyForm.Button36.Image = KoSym_Bild(7, 1)

        ' The edge tests give each index its direction: 0 x-1,y-1; 1 x+1,y-1; 2 x-1,y+1; 3
        ' x+1,y+1; 4 x-1; 5 y-1; 6 x+1; 7 y+1. At corner 0,0 only 3, 6 and 7 stay active.
        If Posx = 0 Then
            MyForm.Button33.Image = KoSym_Bild(4, 0)
            KoSym_KzAktiviert(4) = False
            MyForm.Button37.Image = KoSym_Bild(0, 0)
            KoSym_KzAktiviert(0) = False
            MyForm.Button39.Image = KoSym_Bild(2, 0)
            KoSym_KzAktiviert(2) = False
        End If

        If Posx = 100 Then
            MyForm.Button35.Image = KoSym_Bild(6, 0)
            KoSym_KzAktiviert(6) = False
            MyForm.Button38.Image = KoSym_Bild(1, 0)
            KoSym_KzAktiviert(1) = False
            MyForm.Button40.Image = KoSym_Bild(3, 0)
            KoSym_KzAktiviert(3) = False
        End If

        If Posy = 0 Then
            MyForm.Button34.Image = KoSym_Bild(5, 0)
            KoSym_KzAktiviert(5) = False
            MyForm.Button37.Image = KoSym_Bild(0, 0)
            KoSym_KzAktiviert(0) = False
            MyForm.Button38.Image = KoSym_Bild(1, 0)
            KoSym_KzAktiviert(1) = False
        End If

        If Posy = 100 Then
            MyForm.Button36.Image = KoSym_Bild(7, 0)
            KoSym_KzAktiviert(7) = False
            MyForm.Button39.Image = KoSym_Bild(2, 0)
            KoSym_KzAktiviert(2) = False
            MyForm.Button40.Image = KoSym_Bild(3, 0)
            KoSym_KzAktiviert(3) = False
        End If

        ' The delete button is enabled each time the copy buttons are refreshed.
        MyForm.Button16.Image = Sym_Loesch_Aktiv
        KzLoeschen = True
    End Sub

    '*************************************************************************************
    '* Funktionsname: P14_DrehSymboleGrundst
    '* Beschreibung : Drehsymbolarray deaktivieren
    '*
    '* Version 1.0
    '*************************************************************************************
    Public Shared Sub P14_DrehSymboleGrundst(ByRef Form1 As PLX271.Form1_EditMain)
        Dim Index As Byte

        'Grundzustand
        '------------
        Form1.Button17.Image = DrSym_Grund
        Form1.Button18.Image = DrSym_Grund
        Form1.Button19.Image = DrSym_Grund
        Form1.Button20.Image = DrSym_Grund

        For Index = 0 To 3
            DrSym_KzAktiviert(Index) = False
        Next Index

    End Sub

End Class
