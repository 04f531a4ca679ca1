' Draws marked and plain track symbols onto the plan image in PictureBox8, using bitmaps and grid
' arrays kept in PlanEx_Main. P08 takes a coloured symbol bitmap chosen by a colour letter and an
' index. For symbol codes 3 and 12 it paints a direction-specific overlay into that bitmap in
' yellow or lime, then draws it at Pixx, Pixy. P09 redraws the plain symbol at cell
' StaZi_VerlVon_X, StaZi_VerlVon_Y. P10 moves the start/target value from that cell to Posx, Posy,
' saving the screen area in GlSym_Temp, calling P07 and copying the buffer back. All three draw
' through a Graphics made from PictureBox8.Image, use Breite by Höhe areas and the current
' ZoomStufe, and finish with Refresh.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class Form8_DienstPlan
    Inherits System.Windows.Forms.Form

#Region " Symbol markieren "
    ''' <summary>
    ''' Colours the symbol for cell Posx, Posy: Farbe picks the bitmap set and AdrBu the entry in it
    ''' for the current zoom. The result is drawn at Pixx, Pixy with size Breite by Höhe.
    ''' </summary>
    Private Sub P08_SymbolMarkieren(ByVal Farbe As Char, ByVal AdrBu As Byte)
        'Aufruf aus:    Befehlsfolge P12 (Mouseklick rechts)
        '               Befehlsfolge P15: Strecken

        If AdrBu = 255 Then
            VB.Beep()
            Exit Sub
        End If

        Dim BockOderSignalBild As System.Drawing.Bitmap
        Dim Rotationsstufen As Short

        Dim gra As System.Drawing.Bitmap
        ' G, L, R and W select BuGrund, BuStart, BuZiel and BuAusschl. Any other character,
        ' lowercase letters included, selects BuBlau.
        Select Case Farbe
            Case "G"
                gra = PlanEx_Main.BuGrund(PlanEx_Main.ZoomStufe, AdrBu)
            Case "L"
                gra = PlanEx_Main.BuStart(PlanEx_Main.ZoomStufe, AdrBu)
            Case "R"
                gra = PlanEx_Main.BuZiel(PlanEx_Main.ZoomStufe, AdrBu)
            Case "W"
                gra = PlanEx_Main.BuAusschl(PlanEx_Main.ZoomStufe, AdrBu)
            Case Else
                gra = PlanEx_Main.BuBlau(PlanEx_Main.ZoomStufe, AdrBu)
        End Select


        ' Only symbol codes 3 and 12 get the overlay; every other symbol is drawn straight from
        ' gra without changes.
        If PlanEx_Main.GlAnl_GleisSymbol(PlanEx_Main.Posx, PlanEx_Main.Posy) <> 3 And _
           PlanEx_Main.GlAnl_GleisSymbol(PlanEx_Main.Posx, PlanEx_Main.Posy) <> 12 Then
            'NUR, wenn es sich um einen Bockstreifen oder ein ….

            ' E I N Z E L S I G N A L handelt, wird die Ausrichtung
            'eingestellt und mit Farbe überzeichnet, falls es eine markierte Weiche ist.
        Else
            Dim U As Byte, V As Byte
            ' Code 3 uses the Bock overlays and code 12 the Sig overlays. In each, orientation 0
            ' or 1 selects WestOst and any other value selects OstWest.
            If PlanEx_Main.GlAnl_GleisSymbol(PlanEx_Main.Posx, PlanEx_Main.Posy) = 3 Then
                'bei Stellbock
                If PlanEx_Main.GlAnl_Ausrichtung(PlanEx_Main.Posx, PlanEx_Main.Posy) = 0 Or _
                PlanEx_Main.GlAnl_Ausrichtung(PlanEx_Main.Posx, PlanEx_Main.Posy) = 1 Then
                    ' Rotationsstufen is one less than the zoom's cell size (12, 17, 35 or 51, the
                    ' factors used in P09 and P10), so the inclusive loops below cover one cell.
                    ' At zoom 1 they visit 17 by 17 = 289 pixels.
                    Select Case PlanEx_Main.ZoomStufe
                        Case 0
                            BockOderSignalBild = PlanEx_Main.BockRicht12_WestOst
                            Rotationsstufen = 11
                        Case 1
                            BockOderSignalBild = PlanEx_Main.BockRicht17_WestOst
                            Rotationsstufen = 16
                        Case 2
                            BockOderSignalBild = PlanEx_Main.BockRicht35_WestOst
                            Rotationsstufen = 34
                        Case 3
                            BockOderSignalBild = PlanEx_Main.BockRicht51_WestOst
                            Rotationsstufen = 50
                    End Select
                Else
                    Select Case PlanEx_Main.ZoomStufe
                        Case 0
                            BockOderSignalBild = PlanEx_Main.BockRicht12_OstWest
                            Rotationsstufen = 11
                        Case 1
                            BockOderSignalBild = PlanEx_Main.BockRicht17_OstWest
                            Rotationsstufen = 16
                        Case 2
                            BockOderSignalBild = PlanEx_Main.BockRicht35_OstWest
                            Rotationsstufen = 34
                        Case 3
                            BockOderSignalBild = PlanEx_Main.BockRicht51_OstWest
                            Rotationsstufen = 50
                    End Select
                End If
            Else 'bei Einzelsignal
                If PlanEx_Main.GlAnl_Ausrichtung(PlanEx_Main.Posx, PlanEx_Main.Posy) = 0 Or _
                PlanEx_Main.GlAnl_Ausrichtung(PlanEx_Main.Posx, PlanEx_Main.Posy) = 1 Then
                    Select Case PlanEx_Main.ZoomStufe
                        Case 0
                            BockOderSignalBild = PlanEx_Main.SigRicht12_WestOst
                            Rotationsstufen = 11
                        Case 1
                            BockOderSignalBild = PlanEx_Main.SigRicht17_WestOst
                            Rotationsstufen = 16
                        Case 2
                            BockOderSignalBild = PlanEx_Main.SigRicht35_WestOst
                            Rotationsstufen = 34
                        Case 3
                            BockOderSignalBild = PlanEx_Main.SigRicht51_WestOst
                            Rotationsstufen = 50
                    End Select
                Else
                    Select Case PlanEx_Main.ZoomStufe
                        Case 0
                            BockOderSignalBild = PlanEx_Main.SigRicht12_OstWest
                            Rotationsstufen = 11
                        Case 1
                            BockOderSignalBild = PlanEx_Main.SigRicht17_OstWest
                            Rotationsstufen = 16
                        Case 2
                            BockOderSignalBild = PlanEx_Main.SigRicht35_OstWest
                            Rotationsstufen = 34
                        Case 3
                            BockOderSignalBild = PlanEx_Main.SigRicht51_OstWest
                            Rotationsstufen = 50
                    End Select
                End If
            End If
            ' Each non-white overlay pixel recolours the same pixel of gra unless that pixel is
            ' pure red, so red parts stay visible. The changes are written into the bitmap gra
            ' refers to before it is drawn.
            For U = 0 To CByte(Rotationsstufen)
                For V = 0 To CByte(Rotationsstufen)
                    If BockOderSignalBild.GetPixel(U, V).ToArgb <> System.Drawing.Color.White.ToArgb Then
                        ' Colour letter R marks in yellow; every other letter marks in lime.
                        Select Case Farbe
                            Case "R"
                                If gra.GetPixel(U, V).ToArgb <> System.Drawing.Color.Red.ToArgb Then
                                    gra.SetPixel(U, V, System.Drawing.Color.Yellow)
                                End If
                            Case Else
                                If gra.GetPixel(U, V).ToArgb <> System.Drawing.Color.Red.ToArgb Then
                                    gra.SetPixel(U, V, System.Drawing.Color.Lime)
                                End If
                        End Select
                    End If
                Next
            Next
        End If
        Dim PicGraf As System.Drawing.Graphics
        ' The Graphics is disposed right after drawing, and Refresh repaints the box from its
        ' modified Image.
        PicGraf = System.Drawing.Graphics.FromImage(PictureBox8.Image)
        PicGraf.DrawImage(gra, Pixx, Pixy, New System.Drawing.Rectangle(0, 0, Breite, Höhe), Drawing.GraphicsUnit.Pixel)
        PicGraf.Dispose()
        PictureBox8.Refresh()
    End Sub
#End Region

#Region " Symbol normalisieren "
    ''' <summary>
    ''' Redraws cell StaZi_VerlVon_X, StaZi_VerlVon_Y with the plain GlSym_Bild entry for its symbol
    ''' code (third index 0), drawing over whatever marking was there.
    ''' </summary>
    Private Sub P09_SymbolNormalisieren()
        'Aufruf aus:    Befehlsfolge P02 (MouseDown)
        '               Befehlsfolge P02 (MouseMove)
        '               Befehlsfolge P02 (MouseUp)
        '     wird aufgerufen auch in Form2-Konstrukt

        'ZoomFaktor berechnen
        Dim PointX As Short, PointY As Short
        ' The pixel origin is the cell index times the cell size; for example, zoom 2 and column 3
        ' give PointX = 105. Every zoom above 2 uses 51.
        Select Case PlanEx_Main.ZoomStufe
            Case 0
                PointX = PlanEx_Main.StaZi_VerlVon_X * 12S
                PointY = PlanEx_Main.StaZi_VerlVon_Y * 12S
            Case 1
                PointX = PlanEx_Main.StaZi_VerlVon_X * 17S
                PointY = PlanEx_Main.StaZi_VerlVon_Y * 17S
            Case 2
                PointX = PlanEx_Main.StaZi_VerlVon_X * 35S
                PointY = PlanEx_Main.StaZi_VerlVon_Y * 35S
            Case Else
                PointX = PlanEx_Main.StaZi_VerlVon_X * 51S
                PointY = PlanEx_Main.StaZi_VerlVon_Y * 51S
        End Select

        'Bild des Symbols aus dem Array kopieren. Klassifiziert nach Typ
        Dim Bild As System.Drawing.Bitmap
        Bild = PlanEx_Main.GlSym_Bild(PlanEx_Main.ZoomStufe, PlanEx_Main.GlAnl_GleisSymbol(PlanEx_Main.StaZi_VerlVon_X, PlanEx_Main.StaZi_VerlVon_Y), 0)
        'NUR bei Stellbock!
        If PlanEx_Main.GlAnl_GleisSymbol(PlanEx_Main.StaZi_VerlVon_X, PlanEx_Main.StaZi_VerlVon_Y) = 3 Then
            ' A Stellbock whose stored orientation differs from Symbol_Ausrichtung is mirrored
            ' horizontally before drawing.
            If PlanEx_Main.GlAnl_Ausrichtung(PlanEx_Main.StaZi_VerlVon_X, PlanEx_Main.StaZi_VerlVon_Y) <> PlanEx_Main.Symbol_Ausrichtung Then
                Bild.RotateFlip(Drawing.RotateFlipType.RotateNoneFlipX)
            End If
        End If
        Dim PicGraf As System.Drawing.Graphics
        PicGraf = System.Drawing.Graphics.FromImage(PictureBox8.Image)
        PicGraf.DrawImage(Bild, PointX, PointY, New System.Drawing.Rectangle(0, 0, Breite, Höhe), Drawing.GraphicsUnit.Pixel)
        PicGraf.Dispose()

        ' The same test flips Bild a second time, which undoes the first FlipX. Without this, the
        ' bitmap Bild refers to would stay mirrored for later draws.
        If PlanEx_Main.GlAnl_GleisSymbol(PlanEx_Main.StaZi_VerlVon_X, PlanEx_Main.StaZi_VerlVon_Y) = 3 Then
            If PlanEx_Main.GlAnl_Ausrichtung(PlanEx_Main.StaZi_VerlVon_X, PlanEx_Main.StaZi_VerlVon_Y) <> PlanEx_Main.Symbol_Ausrichtung Then
                Bild.RotateFlip(Drawing.RotateFlipType.RotateNoneFlipX)
            End If
        End If
        PictureBox8.Refresh()
    End Sub
#End Region

#Region " Start-/Zielgleis verlegen:" 'Verlegung des Startgleises
    ''' <summary>
    ''' Moves the start/target value from cell StaZi_VerlVon_X, StaZi_VerlVon_Y to cell Posx, Posy,
    ''' drawing through the GlSym_Temp buffer of the current zoom.
    ''' </summary>
    Private Sub P10_StartZielGleisVerlegen()
        Dim TesGraphics As System.Drawing.Graphics
        'Zoomfaktor berechnen
        Dim PointX As Short, PointY As Short
        Select Case PlanEx_Main.ZoomStufe
            Case 0
                PointX = PlanEx_Main.StaZi_VerlVon_X * 12S
                PointY = PlanEx_Main.StaZi_VerlVon_Y * 12S
            Case 1
                PointX = PlanEx_Main.StaZi_VerlVon_X * 17S
                PointY = PlanEx_Main.StaZi_VerlVon_Y * 17S
            Case 2
                PointX = PlanEx_Main.StaZi_VerlVon_X * 35S
                PointY = PlanEx_Main.StaZi_VerlVon_Y * 35S
            Case Else
                PointX = PlanEx_Main.StaZi_VerlVon_X * 51S
                PointY = PlanEx_Main.StaZi_VerlVon_Y * 51S
        End Select

        'bestehende Symbole sichern
        TesGraphics = Drawing.Graphics.FromImage(PlanEx_Main.GlSym_Temp(PlanEx_Main.ZoomStufe))
        ' Copies the Breite by Höhe area at Pixx, Pixy from the screen image into the buffer's
        ' top-left corner before anything is changed.
        TesGraphics.DrawImage(PictureBox8.Image, 0, 0, New System.Drawing.Rectangle(Pixx, Pixy, Breite, Höhe), Drawing.GraphicsUnit.Pixel)
        TesGraphics.Dispose()

        'Neuen Wert im Array eintragen
        PlanEx_Main.GlAnl_StartZiel(PlanEx_Main.Posx, PlanEx_Main.Posy) = PlanEx_Main.GlAnl_StartZiel(PlanEx_Main.StaZi_VerlVon_X, PlanEx_Main.StaZi_VerlVon_Y)
        ' The old value is copied to the new cell before the source is set to 255; swapping these
        ' two lines would copy 255 instead. If both cells are the same, the cell ends up as 255.
        PlanEx_Main.GlAnl_StartZiel(PlanEx_Main.StaZi_VerlVon_X, PlanEx_Main.StaZi_VerlVon_Y) = 255

        'Farbe entfernen (alt)
        'Farbe zuweisen (neu)
        P07_StartZielGleiseKennzeichnen(PlanEx_Main.GlAnl_StartZiel(PlanEx_Main.Posx, PlanEx_Main.Posy), PlanEx_Main.GlAnl_GleisSymbol(PlanEx_Main.Posx, PlanEx_Main.Posy), PlanEx_Main.GlAnl_Ausrichtung(PlanEx_Main.Posx, PlanEx_Main.Posy))

        'Symbol auf den Formbereich kopieren
        TesGraphics = Drawing.Graphics.FromImage(PictureBox8.Image)
        ' The buffer is drawn back at Pixx, Pixy, the same spot it was copied from, and the box is
        ' then repainted.
        TesGraphics.DrawImage(PlanEx_Main.GlSym_Temp(PlanEx_Main.ZoomStufe), Pixx, Pixy, New System.Drawing.Rectangle(0, 0, Breite, Höhe), Drawing.GraphicsUnit.Pixel)
        TesGraphics.Dispose()
        PictureBox8.Refresh()
    End Sub
#End Region

End Class
