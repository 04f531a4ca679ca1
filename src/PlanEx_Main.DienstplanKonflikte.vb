' Copies, resets and queries the shared plan and track-grid arrays of PlanEx_Main. P86 empties
' every conflict table and sets its Dim and Ind counters to 0, and P84 copies one plan row into
' another by looping up to those same counters, so the two must stay in step. P85 and P89 test
' cells of the GlAnl_GleisSymbol grid: P85 at the shared position Posx, Posy, P89 over the Glx/Gly
' range. P87 works out which onward directions a route may take from one cell, and P88 rewrites
' the lantern string of a cell.
Option Strict Off
Option Explicit On
Partial Public Class PlanEx_Main
    ''' <summary>
    ''' Copies every per-row plan setting from row xq into row xz, overwriting xz and leaving xq as
    ''' it was. Both indexes must lie within the row bound of every DiPla_ array touched here; after
    ''' P86 the conflict tables take rows 0 to 100. Passing the same index twice only assigns each
    ''' element to itself.
    ''' </summary>
    Public Shared Sub P84_DienstplanZeileUbertragen(ByVal xq As Short, ByVal xz As Short)

        Dim Zeile As Short
        Dim Spalte As Byte

        DiPla_StartGleis(xz) = DiPla_StartGleis(xq)
        ' The fixed bound 7 covers eight slots per row, and the route and conflict tables below
        ' use the same eight columns.
        For Spalte = 0 To 7 Step 1
            DiPla_ZielGleise(xz, Spalte) = DiPla_ZielGleise(xq, Spalte)
        Next Spalte
        DiPla_AnzAltZielGleise(xz) = DiPla_AnzAltZielGleise(xq)

        For Spalte = 0 To 7 Step 1
            ' DiPla_DimWeg must not exceed the third bound of any route array; the eight route
            ' arrays are copied with the same indexes, so a row's X, Y, N, M, S, V, W and R
            ' entries stay aligned.
            For Zeile = 0 To DiPla_DimWeg
                DiPla_Weg_X(xz, Spalte, Zeile) = DiPla_Weg_X(xq, Spalte, Zeile)
                DiPla_Weg_Y(xz, Spalte, Zeile) = DiPla_Weg_Y(xq, Spalte, Zeile)
                DiPla_Weg_N(xz, Spalte, Zeile) = DiPla_Weg_N(xq, Spalte, Zeile)
                DiPla_Weg_M(xz, Spalte, Zeile) = DiPla_Weg_M(xq, Spalte, Zeile)
                DiPla_Weg_S(xz, Spalte, Zeile) = DiPla_Weg_S(xq, Spalte, Zeile)
                DiPla_Weg_V(xz, Spalte, Zeile) = DiPla_Weg_V(xq, Spalte, Zeile)
                DiPla_Weg_W(xz, Spalte, Zeile) = DiPla_Weg_W(xq, Spalte, Zeile)
                DiPla_Weg_R(xz, Spalte, Zeile) = DiPla_Weg_R(xq, Spalte, Zeile)
            Next Zeile
        Next Spalte

        DiPla_ZielGleisPlus(xz) = DiPla_ZielGleisPlus(xq)
        DiPla_ZweitWeg(xz) = DiPla_ZweitWeg(xq)

        For Spalte = 0 To DiPla_DimFilter Step 1
            DiPla_Filter(xz, Spalte) = DiPla_Filter(xq, Spalte)
        Next Spalte

        DiPla_RichtUmkehr(xz) = DiPla_RichtUmkehr(xq)
        DiPla_Verzoegerung(xz) = DiPla_Verzoegerung(xq)
        DiPla_Prioritaet(xz) = DiPla_Prioritaet(xq)
        DiPla_StandFilter(xz) = DiPla_StandFilter(xq)
        DiPla_RoutenFilter(xz) = DiPla_RoutenFilter(xq)
        DiPla_SigStHalt(xz) = DiPla_SigStHalt(xq)
        DiPla_SigStFahrt(xz) = DiPla_SigStFahrt(xq)
        DiPla_Sigkmh(xz) = DiPla_Sigkmh(xq)
        DiPla_SigStFoZiHalt(xz) = DiPla_SigStFoZiHalt(xq)
        DiPla_SigStFoZiFahrt(xz) = DiPla_SigStFoZiFahrt(xq)
        DiPla_SigFokmh(xz) = DiPla_SigFokmh(xq)
        DiPla_KzSoundH(xz) = DiPla_KzSoundH(xq)
        DiPla_SoundNameH(xz) = DiPla_SoundNameH(xq)
        DiPla_KzSoundF(xz) = DiPla_KzSoundF(xq)
        DiPla_SoundNameF(xz) = DiPla_SoundNameF(xq)
        DiPla_StreGesch(xz) = DiPla_StreGesch(xq)

        ' Conflict data comes in three groups (Knoten, Weichen, PassZie). Each group has a count,
        ' a shared list bounded by its DimGem counter, and per-slot lists for the main route, Weg1
        ' and Weg2, each bounded by its own Dim counter.
        DiPla_AnzGemAltKnotenKonflikte(xz) = DiPla_AnzGemAltKnotenKonflikte(xq)

        For Zeile = 0 To DiPla_DimGemKnoten Step 1
            DiPla_GemKnotenKonflikte(xz, Zeile) = DiPla_GemKnotenKonflikte(xq, Zeile)
        Next Zeile

        For Spalte = 0 To 7 Step 1
            ' After P86 these Dim counters are 0, which matches the ReDim upper bound 0, so
            ' exactly one entry per slot is copied.
            For Zeile = 0 To DiPla_DimKnoten
                DiPla_KonfliktKnoten(xz, Spalte, Zeile) = DiPla_KonfliktKnoten(xq, Spalte, Zeile)
            Next Zeile
            For Zeile = 0 To DiPla_DimKnoWeg1
                DiPla_KonfliktKnoWeg1(xz, Spalte, Zeile) = DiPla_KonfliktKnoWeg1(xq, Spalte, Zeile)
            Next Zeile
            For Zeile = 0 To DiPla_DimKnoWeg2
                DiPla_KonfliktKnoWeg2(xz, Spalte, Zeile) = DiPla_KonfliktKnoWeg2(xq, Spalte, Zeile)
            Next Zeile
        Next Spalte

        'Weichenkonflikte
        DiPla_AnzGemAltWeiKonflikte(xz) = DiPla_AnzGemAltWeiKonflikte(xq)

        ' The six switch arrays share one index, so a shared conflict keeps its Stat, Rich, Verz,
        ' Symb and Ausr entries together.
        For Zeile = 0 To DiPla_DimGemWeichen Step 1
            DiPla_GemWeichenKonflikte(xz, Zeile) = DiPla_GemWeichenKonflikte(xq, Zeile)
            DiPla_GemWeiKonStat(xz, Zeile) = DiPla_GemWeiKonStat(xq, Zeile)
            DiPla_GemWeiKonRich(xz, Zeile) = DiPla_GemWeiKonRich(xq, Zeile)
            DiPla_GemWeiKonVerz(xz, Zeile) = DiPla_GemWeiKonVerz(xq, Zeile)
            DiPla_GemWeiKonSymb(xz, Zeile) = DiPla_GemWeiKonSymb(xq, Zeile)
            DiPla_GemWeiKonAusr(xz, Zeile) = DiPla_GemWeiKonAusr(xq, Zeile)
        Next Zeile

        ' The per-slot switch lists keep the same six-array alignment for the main route and for
        ' Weg1 and Weg2.
        For Spalte = 0 To 7 Step 1
            For Zeile = 0 To DiPla_DimWeichen
                DiPla_KonfliktWeichen(xz, Spalte, Zeile) = DiPla_KonfliktWeichen(xq, Spalte, Zeile)
                DiPla_KonfliktWeiStat(xz, Spalte, Zeile) = DiPla_KonfliktWeiStat(xq, Spalte, Zeile)
                DiPla_KonfliktWeiRich(xz, Spalte, Zeile) = DiPla_KonfliktWeiRich(xq, Spalte, Zeile)
                DiPla_KonfliktWeiVerz(xz, Spalte, Zeile) = DiPla_KonfliktWeiVerz(xq, Spalte, Zeile)
                DiPla_KonfliktWeiSymb(xz, Spalte, Zeile) = DiPla_KonfliktWeiSymb(xq, Spalte, Zeile)
                DiPla_KonfliktWeiAusr(xz, Spalte, Zeile) = DiPla_KonfliktWeiAusr(xq, Spalte, Zeile)
            Next Zeile
            For Zeile = 0 To DiPla_DimWeichWeg1
                DiPla_KonfliktWeichWeg1(xz, Spalte, Zeile) = DiPla_KonfliktWeichWeg1(xq, Spalte, Zeile)
                DiPla_KonfliktWeiStatWeg1(xz, Spalte, Zeile) = DiPla_KonfliktWeiStatWeg1(xq, Spalte, Zeile)
                DiPla_KonfliktWeiRichWeg1(xz, Spalte, Zeile) = DiPla_KonfliktWeiRichWeg1(xq, Spalte, Zeile)
                DiPla_KonfliktWeiVerzWeg1(xz, Spalte, Zeile) = DiPla_KonfliktWeiVerzWeg1(xq, Spalte, Zeile)
                DiPla_KonfliktWeiSymbWeg1(xz, Spalte, Zeile) = DiPla_KonfliktWeiSymbWeg1(xq, Spalte, Zeile)
                DiPla_KonfliktWeiAusrWeg1(xz, Spalte, Zeile) = DiPla_KonfliktWeiAusrWeg1(xq, Spalte, Zeile)
            Next Zeile
            For Zeile = 0 To DiPla_DimWeichWeg2
                DiPla_KonfliktWeichWeg2(xz, Spalte, Zeile) = DiPla_KonfliktWeichWeg2(xq, Spalte, Zeile)
                DiPla_KonfliktWeiStatWeg2(xz, Spalte, Zeile) = DiPla_KonfliktWeiStatWeg2(xq, Spalte, Zeile)
                DiPla_KonfliktWeiRichWeg2(xz, Spalte, Zeile) = DiPla_KonfliktWeiRichWeg2(xq, Spalte, Zeile)
                DiPla_KonfliktWeiVerzWeg2(xz, Spalte, Zeile) = DiPla_KonfliktWeiVerzWeg2(xq, Spalte, Zeile)
                DiPla_KonfliktWeiSymbWeg2(xz, Spalte, Zeile) = DiPla_KonfliktWeiSymbWeg2(xq, Spalte, Zeile)
                DiPla_KonfliktWeiAusrWeg2(xz, Spalte, Zeile) = DiPla_KonfliktWeiAusrWeg2(xq, Spalte, Zeile)
            Next Zeile
        Next Spalte

        DiPla_AnzGemAltPassZieKonflikte(xz) = DiPla_AnzGemAltPassZieKonflikte(xq)


        For Zeile = 0 To DiPla_DimGemPassZie Step 1
            DiPla_GemPassZieKonflikte(xz, Zeile) = DiPla_GemPassZieKonflikte(xq, Zeile)
        Next Zeile

        For Spalte = 0 To 7 Step 1
            For Zeile = 0 To DiPla_DimPassZie
                DiPla_KonfliktPassZie(xz, Spalte, Zeile) = DiPla_KonfliktPassZie(xq, Spalte, Zeile)
            Next Zeile
            For Zeile = 0 To DiPla_DimPassZieWeg1
                DiPla_KonfliktPassZieWeg1(xz, Spalte, Zeile) = DiPla_KonfliktPassZieWeg1(xq, Spalte, Zeile)
            Next Zeile
            For Zeile = 0 To DiPla_DimPassZieWeg2
                DiPla_KonfliktPassZieWeg2(xz, Spalte, Zeile) = DiPla_KonfliktPassZieWeg2(xq, Spalte, Zeile)
            Next Zeile
        Next Spalte

    End Sub

    ''' <summary>
    ''' Reports through KzKonflikt the result of a neighbourhood test on the cell at Posx, Posy. It
    ''' starts True and becomes False only when a row scan finds a cell other than 255 beyond a
    ''' neighbouring 255 cell.
    ''' </summary>
    Public Shared Sub P85_EinfuegungPruefen(ByRef KzKonflikt As Boolean)

        Dim Zeile As Short

        KzKonflikt = True

        ' Cells in rows or columns 1 and 100 are rejected at once, which also keeps the Posx ± 1
        ' and Posy ± 1 lookups below inside the grid.
        If (Posx = 1) Or (Posx = 100) Or (Posy = 1) Or (Posy = 100) Then Return

        ' For any symbol other than 2 only the cell's own row is examined.
        If GlAnl_GleisSymbol(Posx, Posy) <> 2 Then

            ' When both horizontal neighbours are 255 the result stays True.
            If (GlAnl_GleisSymbol(Posx + 1, Posy) = 255) And (GlAnl_GleisSymbol(Posx - 1, Posy) = 255) Then Exit Sub

            ' The scan starts on the 255 neighbour itself, so the first cell never ends it.
            ' Example: Posx = 10, cells 11 to 13 hold 255 and cell 14 does not, so the result is
            ' False.
            If GlAnl_GleisSymbol(Posx + 1, Posy) = 255 Then
                For Zeile = Posx + 1 To 100 Step 1
                    If GlAnl_GleisSymbol(Zeile, Posy) <> 255 Then
                        KzKonflikt = False
                        Exit Sub
                    End If
                Next Zeile
            End If

            ' The left scan is reached when the right neighbour is not 255, or when the right scan
            ' ran to column 100 without a hit; it runs down to column 0.
            If GlAnl_GleisSymbol(Posx - 1, Posy) = 255 Then
                For Zeile = Posx - 1 To 0 Step -1
                    If GlAnl_GleisSymbol(Zeile, Posy) <> 255 Then
                        KzKonflikt = False
                        Exit Sub
                    End If
                Next Zeile
            End If

            ' Reaching this line means no scan found a cell other than 255, so KzKonflikt stays
            ' True.
            Exit Sub
        End If

        ' Symbol 2 is examined diagonally. Orientations 0 and 3 use the neighbours at (x+1, y-1)
        ' and (x-1, y+1); all others use (x+1, y+1) and (x-1, y-1). Each then scans the row of
        ' that neighbour.
        If GlAnl_Ausrichtung(Posx, Posy) = 0 Or GlAnl_Ausrichtung(Posx, Posy) = 3 Then
            If GlAnl_GleisSymbol(Posx + 1, Posy - 1) = 255 Then
                For Zeile = Posx + 1 To 99 Step 1
                    If GlAnl_GleisSymbol(Zeile, Posy - 1) <> 255 Then
                        KzKonflikt = False
                        Exit Sub
                    End If
                Next Zeile
            ElseIf GlAnl_GleisSymbol(Posx - 1, Posy + 1) = 255 Then
                For Zeile = Posx - 1 To 1 Step -1
                    If GlAnl_GleisSymbol(Zeile, Posy + 1) <> 255 Then
                        KzKonflikt = False
                        Exit Sub
                    End If
                Next Zeile
            End If
        Else
            If GlAnl_GleisSymbol(Posx + 1, Posy + 1) = 255 Then
                For Zeile = Posx + 1 To 99 Step 1
                    If GlAnl_GleisSymbol(Zeile, Posy + 1) <> 255 Then
                        KzKonflikt = False
                        Exit Sub
                    End If
                Next Zeile
            ElseIf GlAnl_GleisSymbol(Posx - 1, Posy - 1) = 255 Then
                For Zeile = Posx - 1 To 1 Step -1
                    If GlAnl_GleisSymbol(Zeile, Posy - 1) <> 255 Then
                        KzKonflikt = False
                        Exit Sub
                    End If
                Next Zeile
            End If
        End If

    End Sub

    ''' <summary>
    ''' Empties every conflict table, leaving 101 rows, eight slots and one entry each, and sets all
    ''' their counters to 0. ReDim without Preserve discards any existing contents.
    ''' </summary>
    Public Shared Sub P86_KonfliktTabellenGrundstellen()

        ReDim DiPla_KonfliktKnoten(100, 7, 0)
        ReDim DiPla_GemKnotenKonflikte(100, 0)
        ReDim DiPla_KonfliktKnoWeg1(100, 7, 0)
        ReDim DiPla_KonfliktKnoWeg2(100, 7, 0)
        ReDim DiPla_KonfliktWeichen(100, 7, 0)
        ReDim DiPla_KonfliktWeiStat(100, 7, 0)
        ReDim DiPla_KonfliktWeiRich(100, 7, 0)
        ReDim DiPla_KonfliktWeiVerz(100, 7, 0)
        ReDim DiPla_KonfliktWeiSymb(100, 7, 0)
        ReDim DiPla_KonfliktWeiAusr(100, 7, 0)
        ReDim DiPla_GemWeichenKonflikte(100, 0)
        ReDim DiPla_GemWeiKonStat(100, 0)
        ReDim DiPla_GemWeiKonRich(100, 0)
        ReDim DiPla_GemWeiKonVerz(100, 0)
        ReDim DiPla_GemWeiKonSymb(100, 0)
        ReDim DiPla_GemWeiKonAusr(100, 0)
        ReDim DiPla_KonfliktWeichWeg1(100, 7, 0)
        ReDim DiPla_KonfliktWeiStatWeg1(100, 7, 0)
        ReDim DiPla_KonfliktWeiRichWeg1(100, 7, 0)
        ReDim DiPla_KonfliktWeiVerzWeg1(100, 7, 0)
        ReDim DiPla_KonfliktWeiSymbWeg1(100, 7, 0)
        ReDim DiPla_KonfliktWeiAusrWeg1(100, 7, 0)
        ReDim DiPla_KonfliktWeichWeg2(100, 7, 0)
        ReDim DiPla_KonfliktWeiStatWeg2(100, 7, 0)
        ReDim DiPla_KonfliktWeiRichWeg2(100, 7, 0)
        ReDim DiPla_KonfliktWeiVerzWeg2(100, 7, 0)
        ReDim DiPla_KonfliktWeiSymbWeg2(100, 7, 0)
        ReDim DiPla_KonfliktWeiAusrWeg2(100, 7, 0)
        ReDim DiPla_KonfliktPassZie(100, 7, 0)
        ReDim DiPla_GemPassZieKonflikte(100, 0)
        ReDim DiPla_KonfliktPassZieWeg1(100, 7, 0)
        ReDim DiPla_KonfliktPassZieWeg2(100, 7, 0)

        ' Every Dim counter must equal the matching table's third upper bound, here 0, because P84
        ' loops up to these counters.
        DiPla_DimKnoten = 0
        DiPla_DimKnoWeg1 = 0
        DiPla_DimKnoWeg2 = 0
        DiPla_DimGemKnoten = 0
        DiPla_IndKnoten = 0
        DiPla_IndKnoWeg1 = 0
        DiPla_IndKnoWeg2 = 0
        DiPla_IndWeichen = 0
        DiPla_IndWeichWeg1 = 0
        DiPla_IndWeichWeg2 = 0
        DiPla_DimWeichen = 0
        DiPla_DimWeichWeg1 = 0
        DiPla_DimWeichWeg2 = 0
        DiPla_DimGemWeichen = 0
        DiPla_IndPassZie = 0
        DiPla_IndPassZieWeg1 = 0
        DiPla_IndPassZieWeg2 = 0
        DiPla_DimPassZie = 0
        DiPla_DimPassZieWeg1 = 0
        DiPla_DimPassZieWeg2 = 0
        DiPla_DimGemPassZie = 0

        ' The per-Weiche and per-Knoten count arrays shrink to a single zero element, and their
        ' index and size counters restart at 0.
        ReDim Wei_AnzProWeiche(0)
        Wei_AnzProWeiche(0) = 0
        Wei_Ind = 0
        Wei_Dim = 0
        ReDim Kno_AnzProKnoten(0)
        Kno_AnzProKnoten(0) = 0
        Kno_Ind = 0
        Kno_Dim = 0

    End Sub

    ''' <summary>
    ''' Decides which of the onward directions Weg_Nord, Weg_Mitte and Weg_Süd a route may take from
    ''' cell StrX, StrY. It uses the previous row StrY_Alt, the step StrStepY and the target
    ''' direction KzZielRicht_WO. All three outputs start False and stay False when a guard exits
    ''' early.
    ''' </summary>
    Public Shared Sub P87_FolgeWegAlternativen(ByRef Weg_Nord As Boolean, ByRef Weg_Mitte As Boolean, ByRef Weg_Süd As Boolean, ByVal StrX As Short, ByVal StrY As Short, ByVal StrY_Alt As Short, ByVal StrStepX As Short, ByVal StrStepY As Short, ByVal KzZielRicht_WO As Char)

        Weg_Nord = False
        Weg_Mitte = False
        Weg_Süd = False

        ' Symbol 12 with orientation 0 or 1 heading W, or with any other orientation heading O,
        ' skips both guards. The empty branches exist only to bypass the Else.
        If (GlAnl_GleisSymbol(StrX, StrY) = 12) AndAlso (GlAnl_Ausrichtung(StrX, StrY) = 0 Or GlAnl_Ausrichtung(StrX, StrY) = 1) AndAlso KzZielRicht_WO = "W" Then
        ElseIf (GlAnl_GleisSymbol(StrX, StrY) = 12) AndAlso Not (GlAnl_Ausrichtung(StrX, StrY) = 0 Or GlAnl_Ausrichtung(StrX, StrY) = 1) AndAlso KzZielRicht_WO = "O" Then
        Else
            ' StrX = 0 ends the search with no direction allowed.
            If StrX = 0 Then Exit Sub
            ' A cell whose StartZiel is not 255 blocks the route unless row DiPla_Index has
            ' DiPla_ZielGleisPlus set and a first target equal to that value. Example: StartZiel 4
            ' with ZielGleisPlus True and ZielGleise(DiPla_Index, 0) = 4 lets the route go on.
            If GlAnl_StartZiel(StrX, StrY) <> 255 And (DiPla_ZielGleisPlus(DiPla_Index) = False Or DiPla_ZielGleise(DiPla_Index, 0) <> GlAnl_StartZiel(StrX, StrY)) Then Exit Sub
        End If

        ' Any value other than O takes this branch. The O branch mirrors it: Nord and Süd trade
        ' places on a row change, and it uses ValiTab columns 3 to 5 instead of 0 to 2.
        If KzZielRicht_WO <> "O" Then
            If GlAnl_GleisSymbol(StrX, StrY) = 8 Then
                ' Symbol 8 continues straight when the row is unchanged or StrY_Alt is 0.
                ' Otherwise orientation 0 or 3 gives Süd and any other gives Nord.
                If StrY = StrY_Alt Or StrY_Alt = 0 Then
                    Weg_Mitte = True
                Else
                    If GlAnl_Ausrichtung(StrX, StrY) = 0 Or GlAnl_Ausrichtung(StrX, StrY) = 3 Then
                        Weg_Süd = True
                    Else
                        Weg_Nord = True
                    End If
                End If
                Exit Sub

            ElseIf GlAnl_GleisSymbol(StrX, StrY) = 9 Then

                ' On a straight arrival, symbol 9 gives Mitte plus one branch chosen by
                ' orientation. Example: orientation 0 with StrY = StrY_Alt = 5 gives Mitte and
                ' Süd, while orientation 2 gives only Mitte.
                If StrY = StrY_Alt Or (StrY_Alt = 0 And StrStepY = 0) Then
                    Weg_Mitte = True
                    If GlAnl_Ausrichtung(StrX, StrY) = 0 Then
                        Weg_Süd = True
                    End If
                    If GlAnl_Ausrichtung(StrX, StrY) = 1 Then
                        Weg_Nord = True
                    End If
                Else
                    ' On a row change, the side is chosen by orientation, and orientations 2 and 3
                    ' also keep Mitte.
                    If GlAnl_Ausrichtung(StrX, StrY) = 0 Or GlAnl_Ausrichtung(StrX, StrY) = 3 Then
                        Weg_Süd = True
                    Else
                        Weg_Nord = True
                    End If
                    If GlAnl_Ausrichtung(StrX, StrY) = 2 Or GlAnl_Ausrichtung(StrX, StrY) = 3 Then
                        Weg_Mitte = True
                    End If
                End If
                Exit Sub

            ElseIf GlAnl_GleisSymbol(StrX, StrY) = 11 Then
                ' Symbol 11 follows the row change: StrY 6 after StrY_Alt 5 gives Süd, and 4 after
                ' 5 gives Nord. Equal rows also give Nord.
                If StrY > StrY_Alt Then
                    Weg_Süd = True
                Else
                    Weg_Nord = True
                End If
                Exit Sub

            ElseIf GlAnl_GleisSymbol(StrX, StrY) = 255 Then
                Weg_Nord = False
                Weg_Mitte = False
                Weg_Süd = False
                Exit Sub

            Else
                ' All other symbols read their three permissions from ValiTab by symbol and
                ' orientation, where 1 means allowed. Columns 0, 1 and 2 hold Nord, Mitte and Süd
                ' for this direction.
                If ValiTab(GlAnl_GleisSymbol(StrX, StrY), GlAnl_Ausrichtung(StrX, StrY), 0) = 1 Then
                    Weg_Nord = True
                Else
                    Weg_Nord = False
                End If
                If ValiTab(GlAnl_GleisSymbol(StrX, StrY), GlAnl_Ausrichtung(StrX, StrY), 1) = 1 Then
                    Weg_Mitte = True
                Else
                    Weg_Mitte = False
                End If
                If ValiTab(GlAnl_GleisSymbol(StrX, StrY), GlAnl_Ausrichtung(StrX, StrY), 2) = 1 Then
                    Weg_Süd = True
                Else
                    Weg_Süd = False
                End If
                Exit Sub
            End If
        Else
            If GlAnl_GleisSymbol(StrX, StrY) = 8 Then
                ' Unlike the W branch, StrY_Alt = 0 does not count as a straight arrival for
                ' symbol 8 here.
                If StrY = StrY_Alt Then
                    Weg_Mitte = True
                Else
                    If GlAnl_Ausrichtung(StrX, StrY) = 0 Or GlAnl_Ausrichtung(StrX, StrY) = 3 Then
                        Weg_Nord = True
                    Else
                        Weg_Süd = True
                    End If
                End If
            ElseIf GlAnl_GleisSymbol(StrX, StrY) = 9 Then
                If StrY = StrY_Alt Or (StrY_Alt = 0 And StrStepY = 0) Then
                    Weg_Mitte = True
                    ' Straight arrival heading O adds Süd for orientation 2 and Nord for
                    ' orientation 3.
                    If GlAnl_Ausrichtung(StrX, StrY) = 2 Then
                        Weg_Süd = True
                    End If
                    If GlAnl_Ausrichtung(StrX, StrY) = 3 Then
                        Weg_Nord = True
                    End If
                Else
                    If GlAnl_Ausrichtung(StrX, StrY) = 0 Or GlAnl_Ausrichtung(StrX, StrY) = 3 Then
                        Weg_Nord = True
                    Else
                        Weg_Süd = True
                    End If
                    ' On a row change heading O, orientations 0 and 1 also keep Mitte.
                    If GlAnl_Ausrichtung(StrX, StrY) = 0 Or GlAnl_Ausrichtung(StrX, StrY) = 1 Then
                        Weg_Mitte = True
                    End If
                End If
            ElseIf GlAnl_GleisSymbol(StrX, StrY) = 11 Then
                If StrY > StrY_Alt Then
                    Weg_Süd = True
                Else
                    Weg_Nord = True
                End If
            Else
                If GlAnl_GleisSymbol(StrX, StrY) = 255 Then
                    Weg_Nord = False
                    Weg_Mitte = False
                    Weg_Süd = False
                Else
                    ' ValiTab columns 3, 4 and 5 hold Nord, Mitte and Süd for direction O.
                    If ValiTab(GlAnl_GleisSymbol(StrX, StrY), GlAnl_Ausrichtung(StrX, StrY), 3) = 1 Then
                        Weg_Nord = True
                    Else
                        Weg_Nord = False
                    End If
                    If ValiTab(GlAnl_GleisSymbol(StrX, StrY), GlAnl_Ausrichtung(StrX, StrY), 4) = 1 Then
                        Weg_Mitte = True
                    Else
                        Weg_Mitte = False
                    End If
                    If ValiTab(GlAnl_GleisSymbol(StrX, StrY), GlAnl_Ausrichtung(StrX, StrY), 5) = 1 Then
                        Weg_Süd = True
                    Else
                        Weg_Süd = False
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Updates the lantern string in GlAnl_Laterne for cell x, y according to s. r is only passed
    ''' on to P74, and l is read only when s is 12.
    ''' </summary>
    Public Shared Sub P88_WeichenLaternenAnpassen(ByVal s As Byte, ByVal r As Byte, ByVal l As Byte, ByVal x As Byte, ByVal y As Byte)

        Dim KSX As String

        KSX = GlAnl_Laterne(x, y)

        ' When KzLaternenVerstecken is set, or s is 10 with BS1_DKW_Laterne set, the string is
        ' passed to P74 with the character V. KSX is then stored back, so any change P74 makes
        ' through that argument takes effect. This branch wins even when s is 12.
        If KzLaternenVerstecken Or (s = 10 And BS1_DKW_Laterne = True) Then
            P74_LaternenDarstellungen(s, r, "V"c, KSX)
            GlAnl_Laterne(x, y) = KSX
        ElseIf s = 12 Then
            ' For s = 12 with l = 1 a fixed string replaces the stored one; any other l leaves the
            ' cell unchanged.
            If l = 1 Then GlAnl_Laterne(x, y) = "VAAA1---"
        End If

    End Sub

    ''' <summary>
    ''' Searches the Glx_Low..Glx_High by Gly_Low..Gly_High range, column by column, for a cell with
    ''' symbol 3 whose horizontal neighbour holds 13. The first hit is returned in x, y with KzF
    ''' True.
    ''' </summary>
    Public Shared Sub P89_InkompatibilitätKopfgleisZuTrenngleisFeststellen(ByRef KzF As Boolean, ByRef x As Byte, ByRef y As Byte)

        Dim Val As Byte
        Dim Ausr As Byte
        Dim Val2 As Byte

        KzF = False
        ' x and y are ByRef loop counters, so the caller's variables change during the scan. When
        ' KzF comes back False they hold the values the loops ended with, not a found cell.
        For x = Glx_Low To Glx_High
            For y = Gly_Low To Gly_High
                Val = GlAnl_GleisSymbol(x, y)
                Ausr = GlAnl_Ausrichtung(x, y)
                If Val = 3 Then
                    ' Orientation 0 or 1 checks the neighbour at x - 1; any other orientation
                    ' checks x + 1.
                    If (Ausr = 0 Or Ausr = 1) Then
                        Val2 = GlAnl_GleisSymbol(x - 1, y)
                    Else
                        Val2 = GlAnl_GleisSymbol(x + 1, y)
                    End If
                    If Val2 = 13 Then
                        KzF = True
                        Exit Sub
                    End If
                End If

            Next

        Next

    End Sub

End Class
