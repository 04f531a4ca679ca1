' Marks and unmarks the routes of the current DiPla_Index entry on the track plan shown in
' PictureBox8, checks for a duplicate second path, and sets up the detail list columns. P14 walks
' the stored path cells of the target tracks and works out entry and exit directions for each
' cell. It then lets P15 choose a route image and flip code and paints the result over the plan.
' P16 walks all target tracks again and repaints the plain track symbols, which removes that
' marking. Both share the temp bitmap for the current zoom level, which every cell overwrites
' before it is copied. P15 also reads KzZielRicht_WO, which P14 sets just before each call.
Partial Public Class Form8_DienstPlan
    Inherits System.Windows.Forms.Form

#Region "Weichenstrassen Markieren"
    ''' <summary>
    ''' Paints route symbols over steps Von to Bis of the target track at DiPla_IndexZielGl and of
    ''' each following target track, until slot 8 or an unused slot (255) is reached. WegEingang and
    ''' WegAusgang are passed by reference, so the caller is left with the directions of the last
    ''' cell processed.
    ''' </summary>
    Private Sub P14_WeichenStrasseMarkieren(ByRef Von As Byte, ByRef Bis As Byte,
                                            ByRef WegEingang As Char, ByRef WegAusgang As Char)
        '--------------------------------------------------------------------------
        ' INPUT/OUTPUT:
        '
        ' Von                Anfang der zu markierenden Weichen/Gleisstraße
        ' Bis                Ende der zu markierenden Weichen/Gleisstraße
        ' WegEingang         Gleiseingang W=Westen     N=Norden     O=Osten       S=Süden
        '                                        M=Innerhalb des Gleises
        ' WegAusgang         Gleiseingang W=Westen     N=Norden     O=Osten       S=Süden
        '                                        M=Innerhalb des Gleises
        '--------------------------------------------------------------------------
        '
        Dim IndexZiel As Byte = PlanEx_Main.DiPla_IndexZielGl
        Dim SymbolLoGl, Ausrichtung, FahrStrassenSymbol As Byte
        Dim FahrtWegSymDreh As Char
        Dim PosX, PosY As Short

        ' The shared index itself serves as the loop counter, which is why its start value is
        ' saved in IndexZiel and written back after the loop.
        Do While PlanEx_Main.DiPla_IndexZielGl <> 8
            If PlanEx_Main.DiPla_ZielGleise(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl) = 255 Then Exit Do
            For xWeg = Von To Bis
                ' A step whose X is 128 is skipped and the walk continues; P17 treats the same
                ' value as the boundary between a first and a second path.
                If PlanEx_Main.DiPla_Weg_X(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg) = 128 Then Continue For         'Sonderfall Ohne Darstellung + Drehung
                If PlanEx_Main.DiPla_Weg_X(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg) = 255 Then Exit For             'kein weiterer Eintrag
                '
                SymbolLoGl = PlanEx_Main.GlAnl_GleisSymbol(CInt(PlanEx_Main.DiPla_Weg_X(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg)),
                                                  CInt(PlanEx_Main.DiPla_Weg_Y(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg)))
                Ausrichtung = PlanEx_Main.GlAnl_Ausrichtung(CInt(PlanEx_Main.DiPla_Weg_X(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg)),
                                                  CInt(PlanEx_Main.DiPla_Weg_Y(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg)))
                'Eingang
                WegAusgang = CChar(PlanEx_Main.DiPla_Weg_W(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg))
                ' Entry is derived only from the vertical change: a larger Y than the previous
                ' step gives N, a smaller Y gives S, and an equal Y keeps M. Example: previous Y
                ' 4, current Y 5 gives N.
                WegEingang = "M"                                    'Gleismitte
                If xWeg > 0 Then
                    If PlanEx_Main.DiPla_Weg_Y(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg) > PlanEx_Main.DiPla_Weg_Y(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg - 1) Then WegEingang = "N"
                    If PlanEx_Main.DiPla_Weg_Y(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg) < PlanEx_Main.DiPla_Weg_Y(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg - 1) Then WegEingang = "S"
                Else
                    ' For the first step the comparison is with the Y of this entry's start track
                    ' instead; for example, start track at Y 3 and step 0 at Y 2 gives S.
                    If PlanEx_Main.DiPla_Weg_Y(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg) > PlanEx_Main.StaZi_Gleis_Y(PlanEx_Main.DiPla_StartGleis(PlanEx_Main.DiPla_Index)) Then WegEingang = "N"
                    If PlanEx_Main.DiPla_Weg_Y(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg) < PlanEx_Main.StaZi_Gleis_Y(PlanEx_Main.DiPla_StartGleis(PlanEx_Main.DiPla_Index)) Then WegEingang = "S"
                End If
                ' KzZielRicht_WO is a form-level field, not a parameter, and it must be set before
                ' P15 runs because P15 reads it for triple switches (symbol 11).
                KzZielRicht_WO = CChar(PlanEx_Main.DiPla_Weg_R(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg))          ' 255=Kreuzungsweiche
                ' P15 returns an index into GlSym_WeiStra and a flip code; the flip code is reset
                ' to X on every call, so mirroring from the previous cell never carries over.
                Call P15_FahrStrassenSymbolAuswahl(SymbolLoGl, Ausrichtung, WegEingang, WegAusgang, FahrtWegSymDreh, FahrStrassenSymbol)
                'Alten Hintergrund wieder auf das Temp-Bild übertragen
                Dim GrafikObjekt As Graphics = Graphics.FromImage(PlanEx_Main.GlSym_Temp(PlanEx_Main.ZoomStufe))
                ' The chosen route image overwrites the shared temp bitmap of the current zoom
                ' level, so nothing from the previous cell survives in it.
                GrafikObjekt.DrawImage(PlanEx_Main.GlSym_WeiStra(PlanEx_Main.ZoomStufe, FahrStrassenSymbol), 0, 0)
                GrafikObjekt.Dispose()
                ' Cells whose background symbol is 14 or higher are not copied to the plan,
                ' although the temp bitmap has already been overwritten for them.
                If SymbolLoGl < 14 Then
                    ' Unlike in P16, the second argument passed here is 0 rather than
                    ' Symbol_Ausrichtung.
                    Call PlanEx_Main.P03_SymbolDrehen(SymbolLoGl, 0, Ausrichtung, PlanEx_Main.ZoomStufe)
                    ' Flips after rotation: H mirrors left to right, V (Rotate180FlipX) amounts to
                    ' a top-to-bottom mirror, Z turns the image by 180 degrees, and X leaves it
                    ' unchanged.
                    If FahrtWegSymDreh = "H" Then PlanEx_Main.GlSym_Temp(PlanEx_Main.ZoomStufe).RotateFlip(RotateFlipType.RotateNoneFlipX)
                    If FahrtWegSymDreh = "V" Then PlanEx_Main.GlSym_Temp(PlanEx_Main.ZoomStufe).RotateFlip(RotateFlipType.Rotate180FlipX)
                    If FahrtWegSymDreh = "Z" Then PlanEx_Main.GlSym_Temp(PlanEx_Main.ZoomStufe).RotateFlip(RotateFlipType.Rotate180FlipNone)
                    ' --- Kopie auf MDI Fenster
                    PosX = CShort((PlanEx_Main.DiPla_Weg_X(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg) * PlanEx_Main.GrPlanQua))
                    ' Grid coordinates are scaled to pixels by GrPlanQua; for example, X 7 with
                    ' GrPlanQua 16 gives PosX 112. CShort throws on results above 32767.
                    PosY = CShort((PlanEx_Main.DiPla_Weg_Y(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg) * PlanEx_Main.GrPlanQua))
                    ' Drawing goes directly into the Image of PictureBox8, and the control shows
                    ' the result only after the Refresh at the end.
                    GrafikObjekt = Graphics.FromImage(PictureBox8.Image)
                    GrafikObjekt.DrawImage(PlanEx_Main.GlSym_Temp(PlanEx_Main.ZoomStufe), PosX, PosY)
                    GrafikObjekt.Dispose()
                End If        ' Kein Hintergrund bei schaltbaren Sonderweichen
            Next xWeg
            ' The next target track is processed with the same step range Von to Bis.
            PlanEx_Main.DiPla_IndexZielGl += 1I
        Loop
        PlanEx_Main.DiPla_IndexZielGl = IndexZiel
        PictureBox8.Refresh()
    End Sub

    ''' <summary>
    ''' Maps a background symbol, its orientation and the entry and exit directions to a route image
    ''' index from 0 to 23 and a flip code X, H, V or Z, both used by P14. GleisSymbol and
    ''' Ausrichtung are only read, although they are passed by reference.
    ''' </summary>
    Private Sub P15_FahrStrassenSymbolAuswahl(ByRef GleisSymbol As Byte, ByRef Ausrichtung As Byte, ByRef WegEingang As Char,
                                              ByRef WegAusgang As Char, ByRef FahrtWegSymDreh As Char,
                                              ByRef FahrStrassenSymbol As Byte)
        '---------------------------------------------------------------------------------
        ' INPUT:
        '
        ' GleisSymbol        Hintergrund-GleisSymbol
        ' Ausrichtung        Symbol-Ausrichtung
        ' WegEingang         Zugverkehrsrichtung
        ' WegAusgang         Zugverkehrsrichtung
        '
        ' OUTPUT:
        '
        ' FahrStrassenSymbol Symbol mit beschreibung der Fahrstraße
        '---------------------------------------------------------------------------------
        '
        FahrtWegSymDreh = "X"                          ' Initialisierung
        Select Case GleisSymbol
            '
            Case 0 To 3                                                                     'Gleis ohne Weiche
                ' Plain track symbols 0 to 3 map to the route image with the same number.
                FahrStrassenSymbol = GleisSymbol                                            ' 0-3 Gleis
                '
            Case 4                                                                          'Prellbock
                If WegEingang = WegAusgang Then  '                                          ' Prellbock-Ziel (Stumpfes Gleis)
                    FahrStrassenSymbol = 4                                                  ' 4 Prellbock-Ziel
                Else
                    FahrStrassenSymbol = 5
                End If                                                                      ' 5 Prellbock-Start
                '
            Case 5
                ' A route that enters or leaves at the track middle (M) selects 7; any other pair,
                ' for example N to S, selects 6.
                If WegAusgang = "M" Or WegEingang = "M" Then  ' Abzweigdurchgang
                    FahrStrassenSymbol = 7                                                  '  7 Abzweigdurchgang
                Else
                    FahrStrassenSymbol = 6                                                  '  6 Kreuzungsweiche
                End If
                '
            Case 6
                If WegEingang = WegAusgang Then
                    FahrStrassenSymbol = 8                                                  '  8 Abzweigzielteil Start/Ziel
                Else
                    FahrStrassenSymbol = 9                                                  '  9 Abzweigdurchgang

                    ' Orientations 0 and 2 count as horizontal and 1 and 3 as vertical. The V flip
                    ' is requested when the route touches S on a horizontal cell or N on a
                    ' vertical cell. Example: orientation 2, entry S, exit W gives 9 with V.
                    If Ausrichtung = 0 Or Ausrichtung = 2 Then                              ' Horizontale Gleise
                        If WegEingang = "S" Or WegAusgang = "S" Then
                            FahrtWegSymDreh = "V"
                        End If
                    Else                                                                    ' Vertikale Gleise
                        If WegEingang = "N" Or WegAusgang = "N" Then
                            FahrtWegSymDreh = "V"
                        End If
                    End If
                End If
                '
            Case 7                                                  ' DKW
                FahrStrassenSymbol = 10                             ' 10 DKW
                ' The flip rule is the same as for symbol 6, but image 10 is chosen whatever the
                ' directions are.
                If Ausrichtung = 0 Or Ausrichtung = 2 Then          ' Horizontale Gleise
                    If WegEingang = "S" Or WegAusgang = "S" Then
                        FahrtWegSymDreh = "V"
                    End If
                Else                                                ' Vertikale Gleise
                    If WegEingang = "N" Or WegAusgang = "N" Then
                        FahrtWegSymDreh = "V"
                    End If
                End If
                '
            Case 8                                                  ' DKW Gegenbogen
                ' Only the exit matters here: M gives 11, and any compass exit gives 12.
                If WegAusgang = "M" Then
                    FahrStrassenSymbol = 11                         ' 11 Abzweigzielteil Ziel
                Else
                    FahrStrassenSymbol = 12                         ' 12 Abzweigbogenteil Start
                End If
                '
            Case 9                                                  ' EKW
                If WegEingang = WegAusgang Then
                    FahrStrassenSymbol = 13                         ' 13 EKW Start/Ziel
                Else
                    ' Example: N to S or S to N gives 14, while W to O gives 15.
                    If (WegEingang = "N" And WegAusgang = "S") Or (WegEingang = "S" And WegAusgang = "N") Then
                        FahrStrassenSymbol = 14                     ' 14 EKW Durchgang Tangential
                    Else
                        FahrStrassenSymbol = 15                     ' 15 EKW Durchgang Diagonal
                    End If
                End If
                '
            Case 10                                                 ' Doppelweiche
                If WegEingang = WegAusgang Then
                    FahrStrassenSymbol = 16                         ' 16 Doppelweiche Start/Ziel
                Else
                    If (WegEingang = "N" And WegAusgang = "S") Or (WegEingang = "S" And WegAusgang = "N") Then
                        FahrStrassenSymbol = 17                     ' 17 Doppelweiche Parallel
                    Else
                        FahrStrassenSymbol = 18                     ' 18 Doppelweiche UNGLEICH
                        ' Example: orientation 0 with entry M and exit N gives 18 with Z;
                        ' orientations 1 and 3 need the M/S pair for Z instead.
                        If Ausrichtung = 0 Or Ausrichtung = 2 Then
                            If (WegEingang = "M" And WegAusgang = "N") Or (WegEingang = "N" And WegAusgang = "M") Then
                                FahrtWegSymDreh = "Z"
                            End If
                        End If
                        If Ausrichtung = 1 Or Ausrichtung = 3 Then
                            If (WegEingang = "M" And WegAusgang = "S") Or (WegEingang = "S" And WegAusgang = "M") Then
                                FahrtWegSymDreh = "Z"
                            End If
                        End If
                    End If
                End If
                '
            Case 11                                             ' 3-fach Weiche
                FahrStrassenSymbol = 19                         ' 19 3-fach Weiche 1 Zugeinf.
                ' The flip depends on KzZielRicht_WO from P14 and pairs orientations 0/3 and 1/2.
                ' With O and orientation 0, entry N mirrors; with any other value the required
                ' entry is swapped, so orientation 0 then needs S.
                If KzZielRicht_WO = "O" Then
                    If Ausrichtung = 0 Or Ausrichtung = 3 Then
                        If "N" = WegEingang Then FahrtWegSymDreh = "H"
                    End If
                    If Ausrichtung = 1 Or Ausrichtung = 2 Then
                        If "S" = WegEingang Then FahrtWegSymDreh = "H"
                    End If
                Else
                    If Ausrichtung = 0 Or Ausrichtung = 3 Then
                        If "S" = WegEingang Then FahrtWegSymDreh = "H"
                    End If
                    If Ausrichtung = 1 Or Ausrichtung = 2 Then
                        If "N" = WegEingang Then FahrtWegSymDreh = "H"
                    End If
                End If
                '
            Case 12                                                 ' Gamma Weiche
                FahrStrassenSymbol = 21                             ' 21 Gamma-Weiche (fest eingebaut)
                '
            Case 13                                                 ' Crossing Weiche
                FahrStrassenSymbol = 22                             ' 22 Crossing-Weiche (fest eingebaut)
                '
            Case Else
                ' Every other value, including 14 and above and 255, selects 23.
                FahrStrassenSymbol = 23                             ' 23 nicht definiert
                '
        End Select
        '
    End Sub
    ''' <summary>
    ''' Repaints the plain track symbols over every path step of every target track of the current
    ''' entry, which removes the route images painted by P14. It then clears KzWeicheSchaltErl and
    ''' refreshes the plan.
    ''' </summary>
    Private Sub P16_WeichenStrMarkEntfernen()
        '------------------------------------------------------------------------------
        ' markierungen lösen, sofern vorhanden
        '------------------------------------------------------------------------------
        If PlanEx_Main.DiPla_IndexZielGl < 1 And IndexStrMark = 255 Then Exit Sub
        '
        Dim SymbolLoGl, Ausrichtung, Kz_StartZiel, SymbolNeu As Byte
        Dim PosX, PosY As Short
        '
        For IndexZiel As Byte = 0 To 7
            ' Walks at most 8 target-track slots, starting at 0 regardless of DiPla_IndexZielGl,
            ' and stops at the first unused slot (255).
            If PlanEx_Main.DiPla_ZielGleise(PlanEx_Main.DiPla_Index, IndexZiel) = 255 Then Exit For
            ' Unlike P14, every step from 0 to DiPla_DimWeg - 1 is visited, up to the first 255
            ' end marker.
            For xWeg = 0 To PlanEx_Main.DiPla_DimWeg - 1
                If PlanEx_Main.DiPla_Weg_X(PlanEx_Main.DiPla_Index, IndexZiel, xWeg) = 128 Then Continue For        'Sonderfall Ohne Darstellung + Drehung
                If PlanEx_Main.DiPla_Weg_X(PlanEx_Main.DiPla_Index, IndexZiel, xWeg) = 255 Then Exit For            'kein weiterer Eintrag
                '
                SymbolLoGl = PlanEx_Main.GlAnl_GleisSymbol(CInt(PlanEx_Main.DiPla_Weg_X(PlanEx_Main.DiPla_Index, IndexZiel, xWeg)),
                                                  CInt(PlanEx_Main.DiPla_Weg_Y(PlanEx_Main.DiPla_Index, IndexZiel, xWeg)))
                Ausrichtung = PlanEx_Main.GlAnl_Ausrichtung(CInt(PlanEx_Main.DiPla_Weg_X(PlanEx_Main.DiPla_Index, IndexZiel, xWeg)),
                                                  CInt(PlanEx_Main.DiPla_Weg_Y(PlanEx_Main.DiPla_Index, IndexZiel, xWeg)))
                ' A start/target marker other than 255 decides whether a cell other than a gamma
                ' switch is repainted here.
                Kz_StartZiel = PlanEx_Main.GlAnl_StartZiel(CInt(PlanEx_Main.DiPla_Weg_X(PlanEx_Main.DiPla_Index, IndexZiel, xWeg)),
                                                  CInt(PlanEx_Main.DiPla_Weg_Y(PlanEx_Main.DiPla_Index, IndexZiel, xWeg)))
                ' Gamma switches (12) are repainted even when they carry a start/target marker; in
                ' that case P07 runs after the rotation and before the temp bitmap is copied to
                ' the plan.
                If SymbolLoGl = 12 Then
                    ' Gamma-Weiche
                    If Ausrichtung = 1 Or Ausrichtung = 3 Then SymbolNeu = 16 Else SymbolNeu = 12
                    ' Vertical gamma switches (orientation 1 or 3) use base image 16 and
                    ' horizontal ones use 12, both taken from GlSym_Bild with 0 as the last index.
                    Dim GrafikObjekt As Graphics = Graphics.FromImage(PlanEx_Main.GlSym_Temp(PlanEx_Main.ZoomStufe))
                    GrafikObjekt.DrawImage(PlanEx_Main.GlSym_Bild(PlanEx_Main.ZoomStufe, SymbolNeu, 0), 0, 0)
                    GrafikObjekt.Dispose()
                    ' This rotation uses Symbol_Ausrichtung as the second argument, where P14
                    ' passes 0.
                    Call PlanEx_Main.P03_SymbolDrehen(SymbolNeu, PlanEx_Main.Symbol_Ausrichtung, Ausrichtung, PlanEx_Main.ZoomStufe)
                    PosX = CShort((PlanEx_Main.DiPla_Weg_X(PlanEx_Main.DiPla_Index, IndexZiel, xWeg) * PlanEx_Main.GrPlanQua))
                    PosY = CShort((PlanEx_Main.DiPla_Weg_Y(PlanEx_Main.DiPla_Index, IndexZiel, xWeg) * PlanEx_Main.GrPlanQua))
                    If Kz_StartZiel <> 255 Then
                        Call P07_StartZielGleiseKennzeichnen(Kz_StartZiel, SymbolLoGl, Ausrichtung)
                    End If
                    GrafikObjekt = Graphics.FromImage(PictureBox8.Image)
                    GrafikObjekt.DrawImage(PlanEx_Main.GlSym_Temp(PlanEx_Main.ZoomStufe), PosX, PosY)
                    GrafikObjekt.Dispose()
                Else
                    ' Other cells are repainted only when they hold a symbol and carry no
                    ' start/target marker; marked cells keep whatever is currently drawn there.
                    If SymbolLoGl <> 255 And Kz_StartZiel = 255 Then
                        If SymbolLoGl = 12 Then          ' Gamma-Weiche
                            If Ausrichtung = 1 Or Ausrichtung = 3 Then SymbolNeu = 16 Else SymbolNeu = 12
                        Else
                            SymbolNeu = SymbolLoGl
                        End If
                        Dim GrafikObjekt As Graphics = Graphics.FromImage(PlanEx_Main.GlSym_Temp(PlanEx_Main.ZoomStufe))
                        GrafikObjekt.DrawImage(PlanEx_Main.GlSym_Bild(PlanEx_Main.ZoomStufe, SymbolNeu, 0), 0, 0)
                        GrafikObjekt.Dispose()
                        ' Symbols 14 and above are loaded into the temp bitmap but are not copied
                        ' onto the plan.
                        If SymbolLoGl < 14 Then        ' kein Hintergrund bei physische Ziele
                            Call PlanEx_Main.P03_SymbolDrehen(SymbolNeu, PlanEx_Main.Symbol_Ausrichtung, Ausrichtung, PlanEx_Main.ZoomStufe)
                            PosX = CShort((PlanEx_Main.DiPla_Weg_X(PlanEx_Main.DiPla_Index, IndexZiel, xWeg) * PlanEx_Main.GrPlanQua))
                            PosY = CShort((PlanEx_Main.DiPla_Weg_Y(PlanEx_Main.DiPla_Index, IndexZiel, xWeg) * PlanEx_Main.GrPlanQua))
                            ' --- Kopie auf MDI Fenster
                            GrafikObjekt = Graphics.FromImage(Me.PictureBox8.Image)
                            GrafikObjekt.DrawImage(PlanEx_Main.GlSym_Temp(PlanEx_Main.ZoomStufe), PosX, PosY)
                            GrafikObjekt.Dispose()
                        End If
                    End If
                End If
            Next
        Next
        ' Reached only when the early exit above was not taken.
        KzWeicheSchaltErl = False
        Me.PictureBox8.Refresh()
    End Sub

#End Region

    ''' <summary>
    ''' Checks whether the second path, stored after the first 128 separator, repeats the first path
    ''' cell for cell. If it does, the method reports an internal error, cuts the list at the
    ''' separator and clears DiPla_ZweitWeg for this entry.
    ''' </summary>
    Private Sub P17_ZweitwegPruefen()
        '
        '-------------------------------------------------------------------------------------
        ' Laufweg mit verschiedenen Richtung in der anlage prüfen
        '     "Zecken mit mehreren Lösungen!"
        '-------------------------------------------------------------------------------------
        '
        Dim xWegNextMind As Byte
        '
        ' -- xWegNextMinimumPrüfen --
        '
        For xWeg = 0 To PlanEx_Main.DiPla_DimWeg - 1
            ' xWegNextMind becomes the step offset from a first-path step to its counterpart in
            ' the second path; for example, a separator at step 4 gives 5.
            If PlanEx_Main.DiPla_Weg_X(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg) = 128 Then
                xWegNextMind = xWeg + 1
                Exit For
            End If
        Next xWeg
        '
        ' --  Wegvergleich zum nächsten Symbol der zu prüfenden Wegstrecke --
        '
        For xWeg = 0 To PlanEx_Main.DiPla_DimWeg - 1
            ' Only first-path steps are compared, so with the separator at step 4, steps 0 to 3
            ' are checked against steps 5 to 8.
            If PlanEx_Main.DiPla_Weg_X(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg) = 128 Then Exit For
            ' A single differing X or Y means the second path is a real alternative, and the
            ' method leaves without changing anything.
            If PlanEx_Main.DiPla_Weg_X(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg) <> PlanEx_Main.DiPla_Weg_X(PlanEx_Main.DiPla_Index,
                PlanEx_Main.DiPla_IndexZielGl, xWeg + xWegNextMind) Or
                PlanEx_Main.DiPla_Weg_Y(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWeg) <> PlanEx_Main.DiPla_Weg_Y(PlanEx_Main.DiPla_Index,
                PlanEx_Main.DiPla_IndexZielGl, xWeg + xWegNextMind) Then Exit Sub
        Next xWeg
        ' Reached only when no difference was found; the error fields are set between the reset
        ' call and the reporting call.
        Call PlanEx_Main.P98_FehlerBehandlungGrundstellen()
        PlanEx_Main.Fehl_Art = "E"
        PlanEx_Main.Fehl_Code = "E-F08-P1700"                                                                      'Interner Programm Fehler
        Call PlanEx_Main.P99_FehlerBehandlung()
        ' Writing 255 over the separator turns it into the end marker, so P14 and P16 stop there
        ' and never visit the duplicate.
        PlanEx_Main.DiPla_Weg_X(PlanEx_Main.DiPla_Index, PlanEx_Main.DiPla_IndexZielGl, xWegNextMind - 1) = 255
        PlanEx_Main.DiPla_ZweitWeg(PlanEx_Main.DiPla_Index) = False
    End Sub

    ''' <summary>
    ''' Rebuilds the eight list columns and spreads the extra window width DiffBreite over the train
    ''' column and the signal column.
    ''' </summary>
    Private Sub P18_DetailAnzeigeVorbereiten()
        '----------------------------------------------------------------------
        ' erzeugt die Spalten für die Liste mit den Detailanzeigen der Wege
        '----------------------------------------------------------------------
        Dim LinkFiller As Short
        Dim ReWahl As Short
        '
        If PlanEx_Main.DiPla_Index > 5 Then
            ' The train column gets three quarters of DiffBreite on top of a base of 124 when
            ' DiPla_Index is above 5, and 140 otherwise.
            ReWahl = CShort(124 + (PlanEx_Main.DiffBreite / 4 * 3))
        Else
            ReWahl = CShort(140 + (PlanEx_Main.DiffBreite / 4 * 3))
        End If
        ' The signal column gets the remaining quarter. '/' divides as Double and CShort rounds
        ' halves to even. Example: DiffBreite 10 gives ReWahl 140 + 7.5 = 147.5, which becomes
        ' 148, and LinkFiller 125 + 2.5 = 127.5, which becomes 128.
        LinkFiller = CShort(125 + (PlanEx_Main.DiffBreite - PlanEx_Main.DiffBreite / 4 * 3))
        '
        With ListView1
            ' Clear removes the existing columns as well as the items, so repeated calls rebuild
            ' the columns without duplicates.
            .Clear()                                                                            ' löschen
            .Columns.Add("Lfd.Nr.", 50, HorizontalAlignment.Center)
            .Columns.Add("Von Gleis", 55, HorizontalAlignment.Center)
            .Columns.Add("Ziel-Gleis(e)", 100, HorizontalAlignment.Center)
            ' Only this column and the last one change width with DiffBreite; all the others have
            ' fixed widths.
            .Columns.Add("Züge (Auswahl über S=Filter, I=Filter, R=Route)", CInt(ReWahl), HorizontalAlignment.Center)
            .Columns.Add("Umk.", 50, HorizontalAlignment.Center)
            .Columns.Add("Verz.", 50, HorizontalAlignment.Center)
            .Columns.Add("Prio.", 50, HorizontalAlignment.Center)
            .Columns.Add("Signal", CInt(LinkFiller), HorizontalAlignment.Left)
        End With
    End Sub

End Class
