' Plans a track route cell by cell across the grid of the track layout held in P, from the start
' track of the current duty entry towards Posx/Posy, and stores each visited cell in the per-entry
' route arrays DiPla_Weg_X/Y/V/W/R/N/M/S. P11_RoutenPlanung first checks the column distance and
' the row offset and fixes the east/west and north/south direction. It then walks one column at a
' time, chooses a row shift at each cell, and backtracks to the last branching cell when no move
' is left. The three P11Weg helpers each apply one shift and record that it was tried; they share
' xWeg, StrY and the Weg_ flags with the planner. P12_PixelEinstellung turns the grid position
' into pixel coordinates for the zoom level.
Partial Public Class Form8_DienstPlan
    Inherits Form

#Region "Wege-Bildung"

    ''' <summary>
    ''' KzFehler comes back True on every error exit and stays False when the target track is
    ''' reached. KzWegZwei True keeps the current xWeg instead of resetting it to 0 and swaps the
    ''' preferred branch order, so a second call can find a different route. Control moves only by
    ''' GoTo between labels: Anfang extends the route, Schleife steps to the next column, Verlassen
    ''' backtracks and ZielErreicht finishes.
    ''' </summary>
    Private Sub P11_RoutenPlanung(ByRef KzWegZwei As Boolean, ByRef KzFehler As Boolean)

        ' Ermittelt und prüft alle Routen, die von der AnfangsPos. zur ZielPos. führen
        Dim xLänge As Short
        Dim xBereich As Short

        Dim xDiff As Short
        Dim xIndex As Byte
        Dim KzOK As Boolean
        Dim xIndexMotW As Byte                        ' Lfd.Nr von StartGleis zu StartZiel
        Dim xIndexMotE As Byte                        ' Lfd.Nr von StartZiel zu StartGleis
        Dim xIndexWestE As Byte                       ' Lfd.Nr von StartZiel zu geplantem ZielGleis

        KzFehler = False
        ' xBereich is the column of the start track, and every distance and direction test below
        ' compares it with Posx.
        xBereich = P.StaZi_Gleis_X(P.DiPla_StartGleis(P.DiPla_Index)) ' Referenzwert
        ' Feststellen der Marschrichtung von Waggons bzw. Lok 
        ' Ermitteln der Entfernung zwischen Start und Ziel des Waggons / der Lok

        If P.GlAnl_GleisSymbol(xBereich, P.StaZi_Gleis_Y(P.DiPla_StartGleis(P.DiPla_Index))) = 3 _
        Then
            ' Waggonpos. befindet sich auf Prellbock (Anfang / Ende einer Strecke)
            If P.GlAnl_Ausrichtung(xBereich, P.StaZi_Gleis_Y(P.DiPla_StartGleis(P.DiPla_Index))) _
            = 0 Or P.GlAnl_Ausrichtung(xBereich, P.StaZi_Gleis_Y(P.DiPla_StartGleis(P.DiPla_Index))) _
            = 1 Then
                ' On a buffer stop with orientation 0 or 1, the length is positive only when the
                ' target lies west of the start; e.g. xBereich 20 and Posx 14 give 6. Other
                ' orientations use the opposite sign, so a target on the wrong side gives a
                ' negative length that Analyse rejects.
                xLänge = xBereich - P.Posx
            Else
                xLänge = P.Posx - xBereich
            End If
        ElseIf P.GlAnl_GleisSymbol(xBereich, P.StaZi_Gleis_Y(P.DiPla_StartGleis(P.DiPla_Index))) = 12 _
        Then
            ' aktueller Waggon befindet sich auf einem Zugzielpunkt 
            If xBereich < P.Posx Then
                ' A target point allows either direction, so the absolute column distance is used.
                xLänge = P.Posx - xBereich
            Else
                xLänge = xBereich - P.Posx
            End If
        Else
            ' Otherwise the start column is looked up first in the west end-track list and then in
            ' the east list, and a match fixes the sign of xLänge. A column found in neither list
            ' leaves xLänge at its initial 0, which Analyse rejects.
            For xIndexMotW = 0 To 100
                If xBereich = P.GlAnl_EndGleiseWest(xIndexMotW) Then
                    ' Waggon soll sich in MOTW parken
                    xLänge = P.Posx - xBereich
                    ' A west match skips the east search.
                    GoTo Analyse
                End If
            Next xIndexMotW

            For xIndexMotE = 0 To 100
                If xBereich = P.GlAnl_EndGleiseOst(xIndexMotE) Then
                    ' Waggon soll sich in MOTE parken
                    xLänge = xBereich - P.Posx
                    Exit For
                End If
            Next xIndexMotE

        End If

' A length below 2 means the target is on the start column, right next to it or on the wrong side.
' Before error F0 is raised, the target-track slot of the entry is set to 255.
Analyse:

        ' **************** Analyse geplante Route' **************************
        ' Erster Fahrauftrag - LängeZug = Null (Test auf Korrektheit der Zuglänge)

        If xLänge < 2 Then
            ' soll sich auf dem Gleis parken, auf dem er bereits steht, irreale Vorgabe
            P.DiPla_ZielGleise(P.DiPla_Index, P.DiPla_IndexZielGl) = 255
            GoTo Fehler_F0
        End If

        ' xDiff is the absolute row distance between the start track and Posy.
        If P.Posy < P.StaZi_Gleis_Y(P.DiPla_StartGleis(P.DiPla_Index)) _
        Then
            xDiff = P.StaZi_Gleis_Y(P.DiPla_StartGleis(P.DiPla_Index)) - P.Posy
        Else
            xDiff = P.Posy - P.StaZi_Gleis_Y(P.DiPla_StartGleis(P.DiPla_Index))
        End If

        ' Each column step can shift the route by at most one row, so the row distance must fit
        ' into the column distance. On a diagonal start piece (symbol 2) the first step already
        ' changes the row, so xDiff may equal xLänge. Elsewhere it may not exceed xLänge - 1; e.g.
        ' xLänge 5 with xDiff 5 passes only on a diagonal.
        If P.GlAnl_GleisSymbol(xBereich, P.StaZi_Gleis_Y(P.DiPla_StartGleis(P.DiPla_Index))) = 2 _
        Then
            ' Strecke ist ein Schrägstück
            If xDiff > xLänge Then
                P.DiPla_ZielGleise(P.DiPla_Index, P.DiPla_IndexZielGl) = 255
                GoTo Fehler_F0
            End If
        Else
            If xDiff > xLänge - 1 Then
                P.DiPla_ZielGleise(P.DiPla_Index, P.DiPla_IndexZielGl) = 255
                GoTo Fehler_F0
            End If
        End If

        ' **************** Bereich StrStep Listen_X/-Y ermitteln ************

        If xBereich < P.Posx Then
            ' KzZielRicht_WO is a class field that keeps its value between calls, so a move
            ' opposite to the direction it already holds raises error F2. Equal columns cannot
            ' reach this point because their xLänge is 0.
            If KzZielRicht_WO = "W" Then
                GoTo Fehler_F2
            Else
                KzZielRicht_WO = "O"
                ' East means rising column numbers. On a diagonal start piece, orientation 0 or 3
                ' moves one row up (StrStepY -1) per column, and any other orientation moves one
                ' row down.
                StrStepX = 1
                If P.GlAnl_GleisSymbol(xBereich, P.StaZi_Gleis_Y(P.DiPla_StartGleis(P.DiPla_Index))) _
                = 2 Then ' aktuelle Strecke ist ein Schrägstück
                    If P.GlAnl_Ausrichtung(xBereich, P.StaZi_Gleis_Y(P.DiPla_StartGleis(P.DiPla_Index))) _
                    = 0 Or P.GlAnl_Ausrichtung(xBereich, P.StaZi_Gleis_Y(P.DiPla_StartGleis(P.DiPla_Index))) _
                    = 3 Then
                        StrStepY = -1
                    Else
                        StrStepY = 1
                    End If
                Else
                    StrStepY = 0
                End If
            End If
        Else
            If KzZielRicht_WO = "O" Then
                GoTo Fehler_F2
            Else
                KzZielRicht_WO = "W"
                ' Westward the column step is -1 and the diagonal row step mirrors the eastbound
                ' case, so the same piece is followed in reverse.
                StrStepX = -1
                If P.GlAnl_GleisSymbol(xBereich, P.StaZi_Gleis_Y(P.DiPla_StartGleis(P.DiPla_Index))) _
                = 2 Then ' aktuelle Strecke ist ein Schrägstück
                    If P.GlAnl_Ausrichtung(xBereich, P.StaZi_Gleis_Y(P.DiPla_StartGleis(P.DiPla_Index))) _
                    = 0 Or P.GlAnl_Ausrichtung(xBereich, P.StaZi_Gleis_Y(P.DiPla_StartGleis(P.DiPla_Index))) _
                    = 3 Then
                        StrStepY = 1
                    Else
                        StrStepY = -1
                    End If
                Else
                    StrStepY = 0
                End If
            End If
        End If

        ' ********* Nord-Süd-Richtung ermitteln *************

        If P.Posy = P.StaZi_Gleis_Y(P.DiPla_StartGleis(P.DiPla_Index)) Then
            ' "S" means the target row number is larger than the start row, matching the +1 row
            ' shift used for south below.
            KzZielRicht_NS = "X" ' Start und Zielgleis sind identisch
        Else
            If P.Posy > P.StaZi_Gleis_Y(P.DiPla_StartGleis(P.DiPla_Index)) Then
                KzZielRicht_NS = "S" ' Süd
            Else
                KzZielRicht_NS = "N" 'Nord
            End If
        End If

        ' ********* Beginn der Haupt-Schleife zur Prüfung der einzelnen Fahrwege und Fahrstraßen *******

        If KzWegZwei = False Then
            ' A first search fills the route list from index 0, while a second search continues at
            ' the index left by the previous call.
            xWeg = 0
        End If

        ' With WegVorschrift the walk resumes at index xWeg_Aufsatz from the cell already stored
        ' there.
        If WegVorschrift = True Then
            xWeg = xWeg_Aufsatz
            StrX = P.DiPla_Weg_X(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg)
            StrY = P.DiPla_Weg_Y(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg)
            StrY_Alt = StrY
        Else
            ' Without a preset, the walk begins one step (StrStepX, StrStepY) past the start
            ' track, so the start cell itself is not entry 0.
            StrX = P.StaZi_Gleis_X(P.DiPla_StartGleis(P.DiPla_Index)) ' Referenzwert
            StrY = P.StaZi_Gleis_Y(P.DiPla_StartGleis(P.DiPla_Index))
            StrY_Alt = StrY
            StrX = StrX + StrStepX
            StrY = StrY + StrStepY
        End If

' Each pass handles the cell at StrX/StrY for route index xWeg. The walk ends when the StartZiel
' value of that cell equals the planned target track of the entry.
Anfang:

        ' Wurde das Ende des Streckenabschnittes erreicht ??
        If P.GlAnl_StartZiel(StrX, StrY) _
        = P.DiPla_ZielGleise(P.DiPla_Index, P.DiPla_IndexZielGl) _
        Then                                                           ' Ausstiegsbedingung für Schleife
            GoTo ZielErreicht
        Else

            ' Routenpunkt noch nicht erreicht
            If P.DiPla_Weg_V(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) <> "V" Then

                ' Wird Ziel in nächsten Weg noch erreicht
                P.DiPla_Weg_X(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = StrX
                P.DiPla_Weg_Y(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = StrY

                If P.GlAnl_GleisSymbol(StrX, StrY) > 3 And _
                P.GlAnl_GleisSymbol(StrX, StrY) < 12 Then
                    ' kann auch Weichenstrasse sein
                    P.DiPla_Weg_V(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = "P"
                Else
                    P.DiPla_Weg_V(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = "X"
                End If

            Else
                ' kann aktueller Weg verwendet werden ??
                ' ja, aber gelöschte als unverwendet ausweisen

                For xIndex = xWeg + 1 To P.DiPla_DimWeg - 1
                    ' When a preset cell is reached, every later index is cleared, so status and
                    ' tried flags left from an earlier search cannot steer the rest of this walk.
                    P.DiPla_Weg_V(P.DiPla_Index, P.DiPla_IndexZielGl, xIndex) = "X"
                    P.DiPla_Weg_N(P.DiPla_Index, P.DiPla_IndexZielGl, xIndex) = False
                    P.DiPla_Weg_M(P.DiPla_Index, P.DiPla_IndexZielGl, xIndex) = False
                    P.DiPla_Weg_S(P.DiPla_Index, P.DiPla_IndexZielGl, xIndex) = False
                Next xIndex

            End If

            ' Richtung ergänzen bzw. überprüfen
            P.DiPla_Weg_R(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = KzZielRicht_WO

            ' At a preset cell the stored branch letter is replayed: "M" keeps the row, "S" adds 1
            ' and "N" subtracts 1.
            If P.DiPla_Weg_V(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = "V" Then
                StrY_Alt = StrY
                ' Routenpunkt X schon besetzt, Parallelroute zu anderem Gleis
                Select Case P.DiPla_Weg_W(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg)
                    Case "M" ' bereits vorher liegendes Gleis verwenden alles O.K.
                    Case "S" ' gehe zu einem Gleis Richtung Süde
                        StrY = StrY + 1
                    Case "N" ' gehe zu einem Gleis Richtung Nord
                        StrY = StrY - 1
                End Select

            Else

                ' alternative Fahrwege ermitteln
                P.P87_FolgeWegAlternativen(Weg_Nord, Weg_Mitte, Weg_Süd, StrX, StrY, _
                StrY_Alt, StrStepX, StrStepY, KzZielRicht_WO)
                ' StrY_Alt keeps the row before any shift below and is passed to
                ' P87_FolgeWegAlternativen at the next cell.
                StrY_Alt = StrY
                ' Three cases are handled here. If no flag is set, the cell is a dead end and
                ' Verlassen backtracks. If exactly one move exists, it is applied directly without
                ' setting a tried flag, so backtracking passes over such cells. Only when two or
                ' more moves exist does V become "A", marking a branching cell that Verlassen can
                ' return to.
                If Weg_Nord = False And Weg_Mitte = False And _
                Weg_Süd = False Then
                    GoTo Verlassen
                ElseIf Weg_Nord = False And Weg_Süd = False Then
                    ' Only the middle move exists here, since the all-false case was handled
                    ' above; the row stays the same.
                    P.DiPla_Weg_W(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = "M"
                ElseIf Weg_Nord = False And Weg_Mitte = False Then
                    ' Exactly one shifted move exists, so the row changes at once and the matching
                    ' letter is stored.
                    StrY = StrY + 1                               ' gehe zu einem Gleis Richtung Süde
                    P.DiPla_Weg_W(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = "S"
                ElseIf Weg_Süd = False And Weg_Mitte = False Then
                    StrY = StrY - 1
                    P.DiPla_Weg_W(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = "N"
                Else

                    ' Fahrwege vorhanden, --> nach Fahrstr. suchen
                    P.DiPla_Weg_V(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = "A" ' A = Anlage neuen Weges

                    ' At a branching cell with KzFahrStr_L, an eastbound first search tries north,
                    ' middle and south in that order, and a westbound one starts south. KzWegZwei
                    ' swaps these two orders.
                    If KzFahrStr_L = True Then    ' Üblicher Zugverkehr
                        If KzZielRicht_WO = "O" Then
                            ' Zugbewegung erfolgt von Ost nach West
                            If KzWegZwei = True Then
                                ' Wege bilden
                                GoTo Weg_Sued
                            Else
                                GoTo Weg_Nord
                            End If

                        Else
                            ' Zugbewegung erfolgt von West nach Ost
                            If KzWegZwei = True Then
                                ' Wege bilden
                                GoTo Weg_Nord
                            Else
                                GoTo Weg_Sued
                            End If
                        End If
                    Else
                        ' KzFahrStr_R uses the exact reverse of the KzFahrStr_L order in every
                        ' case. When none of L, R or M is set, the shunting branch below uses the
                        ' same order as KzFahrStr_R.
                        If KzFahrStr_R = True Then
                            If KzZielRicht_WO = "O" Then
                                ' Zugbewegung erfolgt von Ost nach West
                                If KzWegZwei = True Then
                                    ' Wege bilden
                                    GoTo Weg_Nord
                                Else
                                    GoTo Weg_Sued
                                End If

                            Else
                                ' Zugbewegung erfolgt von West nach Ost
                                If KzWegZwei = True Then
                                    ' Wege bilden
                                    GoTo Weg_Sued
                                Else
                                    GoTo Weg_Nord
                                End If
                            End If

                        ElseIf KzFahrStr_M = True Then
                            ' With KzFahrStr_M the order depends on Posy relative to the current
                            ' row. For example, an eastbound first search with Posy 8 and StrY 5
                            ' tries south, middle and north. A target at or above the current row
                            ' is tried middle first, then south, then north. An eastbound second
                            ' search tries north, south and middle.
                            If KzZielRicht_WO = "O" Then
                                If KzWegZwei = True Then
                                    P11WegNord(KzOK)
                                    If KzOK = True Then GoTo Schleife
                                    P11WegSued(KzOK)
                                    If KzOK = True Then GoTo Schleife
                                    P11WegMitte(KzOK)
                                    If KzOK = True Then GoTo Schleife
                                ElseIf P.Posy > StrY Then
                                    P11WegSued(KzOK)
                                    If KzOK = True Then GoTo Schleife
                                    P11WegMitte(KzOK)
                                    If KzOK = True Then GoTo Schleife
                                    P11WegNord(KzOK)
                                    If KzOK = True Then GoTo Schleife
                                Else
                                    P11WegMitte(KzOK)
                                    If KzOK = True Then GoTo Schleife
                                    P11WegSued(KzOK)
                                    If KzOK = True Then GoTo Schleife
                                    P11WegNord(KzOK)
                                    If KzOK = True Then GoTo Schleife
                                End If
                            Else
                                ' Westbound mirrors this pattern. A second search tries south,
                                ' north and middle. A first search tries north first when Posy is
                                ' smaller than StrY, and otherwise middle, north and south.
                                If KzWegZwei = True Then
                                    P11WegSued(KzOK)
                                    If KzOK = True Then GoTo Schleife
                                    P11WegNord(KzOK)
                                    If KzOK = True Then GoTo Schleife
                                    P11WegMitte(KzOK)
                                    If KzOK = True Then GoTo Schleife
                                ElseIf P.Posy < StrY Then
                                    P11WegNord(KzOK)
                                    If KzOK = True Then GoTo Schleife
                                    P11WegMitte(KzOK)
                                    If KzOK = True Then GoTo Schleife
                                    P11WegSued(KzOK)
                                    If KzOK = True Then GoTo Schleife
                                Else
                                    P11WegMitte(KzOK)
                                    If KzOK = True Then GoTo Schleife
                                    P11WegNord(KzOK)
                                    If KzOK = True Then GoTo Schleife
                                    P11WegSued(KzOK)
                                    If KzOK = True Then GoTo Schleife
                                End If
                            End If
                            ' None of the three helpers accepted a move, so this branching cell is
                            ' exhausted and the search backtracks.
                            GoTo Verlassen

                        Else
                            ' Rangierfahrt, weil KzFahrStr_R = False

                            If (KzZielRicht_WO = "O" _
                            And KzWegZwei = False) Or _
                            (KzZielRicht_WO = "W" _
                            And KzWegZwei = True) _
                            Then
                                ' Wege bilden
                                GoTo Weg_Sued

                            Else
                                ' Wege bilden
                                GoTo Weg_Nord

                            End If
                        End If
                    End If

                End If

            End If

            ' Cells without a branching choice, including preset cells, go straight on to the next
            ' column.
            GoTo Schleife

Weg_Nord:

            ' The first helper that accepts continues the walk. Each helper accepts only a move
            ' that is available and not yet tried at this index, and when all refuse, Verlassen
            ' backtracks.
            P11WegNord(KzOK)
            If KzOK = True Then GoTo Schleife
            P11WegMitte(KzOK)
            If KzOK = True Then GoTo Schleife
            P11WegSued(KzOK)
            If KzOK = True Then GoTo Schleife
            GoTo Verlassen

Weg_Sued:

            ' Same cascade as above, but starting with the south move.
            P11WegSued(KzOK)
            If KzOK = True Then GoTo Schleife
            P11WegMitte(KzOK)
            If KzOK = True Then GoTo Schleife
            P11WegNord(KzOK)
            If KzOK = True Then GoTo Schleife
            GoTo Verlassen
        End If

        ' Ende Haupt-Schleife
        ' Prüfen , ob Schleife unendlich läuft ??

Schleife:

        ' Advances one column in the travel direction; StrY already carries the chosen row shift.
        StrX = StrX + StrStepX

        ' A column beyond 100 leaves this If without action and falls through into Verlassen, so
        ' the layout edge is treated like a dead end.
        If StrX > 100 Then
        ElseIf xWeg = 254 Then      ' "FE"   'WegeListen_Verfügbar  verhindert das MBg sich selbst überschreibt, obwohl max. Dim. erreicht
            ' At index 254 the search stops with fatal error A-F08-P1106 and sets KzGeneralStop in
            ' addition to KzFehler.
            P.P98_FehlerBehandlungGrundstellen()
            P.Fehl_Art = "A"
            P.Fehl_Code = "A-F08-P1106"
            P.Fehl_Detail = True
            P.P99_FehlerBehandlung()
            P.KzGeneralStop = True
            KzFehler = True
            Exit Sub
        Else
            xWeg = xWeg + 1                    ' Zählt Index von Routen

            ' The arrays are enlarged once xWeg exceeds DiPla_DimWeg - 2, which keeps room for
            ' index xWeg + 1, where ZielErreicht writes the end marker.
            If xWeg > P.DiPla_DimWeg - 2 Then
                P.P60_DimDiAnpassenWege()    '             Erzeugt eine Ausweitung der Dimension nach oben
            End If

            GoTo Anfang

        End If

        ' Grenze erreicht
Verlassen:
        ' Backtracking down to index 0 means no route exists from the start. The tried flags are
        ' reset up to the first X entry equal to 255, and error F3 is raised in every case.
        If xWeg = 0 Then
            ' Ziel schon in Anfangsposition, auch 1 Weg = 0 wird erobert !
            For xIndex = 0 To P.DiPla_DimWeg - 1
                If P.DiPla_Weg_X(P.DiPla_Index, P.DiPla_IndexZielGl, xIndex) = 255 Then
                    GoTo Fehler
                Else
                    P.DiPla_Weg_N(P.DiPla_Index, P.DiPla_IndexZielGl, xIndex) = False
                    P.DiPla_Weg_M(P.DiPla_Index, P.DiPla_IndexZielGl, xIndex) = False
                    P.DiPla_Weg_S(P.DiPla_Index, P.DiPla_IndexZielGl, xIndex) = False
                End If
            Next xIndex
Fehler:
            ' Startzielposition ist bereits richtig ???
            GoTo Fehler_F3
        Else
            ' xIndexWestE remembers the index just above the cell now examined. Stepping back one
            ' index at a time, a preset cell ("V") cannot be revised and leads to F4. A cell
            ' without a choice is passed over by entering Verlassen again, and reaching index 0
            ' that way ends in F3.
            xIndexWestE = xWeg
            '**** für Anfahrt in die Bedingung berücksichtigen, bei Fahrt nach West letzten Weg,(0) nicht prüfen
            xWeg = xWeg - 1
            If P.DiPla_Weg_V(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = "V" Then
                GoTo Fehler_F4
            ElseIf P.DiPla_Weg_V(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) <> "A" Then
                GoTo Verlassen
            Else
                ' At a branching cell the walk resumes from its stored position. Tried flags are
                ' cleared from xIndexWestE up to the 255 end marker, so deeper branching cells get
                ' all choices back. This cell's own flags stay set, so the helpers skip moves
                ' already tried here.
                StrX = P.DiPla_Weg_X(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg)
                StrY = P.DiPla_Weg_Y(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg)
                P.DiPla_Weg_W(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = "X"
                For xIndex = xIndexWestE To P.DiPla_DimWeg - 1
                    If P.DiPla_Weg_X(P.DiPla_Index, P.DiPla_IndexZielGl, xIndex) = 255 Then
                        GoTo Abbruch
                    Else
                        P.DiPla_Weg_N(P.DiPla_Index, P.DiPla_IndexZielGl, xIndex) = False
                        P.DiPla_Weg_M(P.DiPla_Index, P.DiPla_IndexZielGl, xIndex) = False
                        P.DiPla_Weg_S(P.DiPla_Index, P.DiPla_IndexZielGl, xIndex) = False
                    End If
                Next xIndex
Abbruch:
                ' StrY_Alt is restored from the previous cell's row, or from the current row at
                ' index 0, before Anfang recomputes the alternatives for this cell.
                If xWeg <> 0 Then
                    StrY_Alt = P.DiPla_Weg_Y(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg - 1)
                Else
                    StrY_Alt = StrY
                End If
                GoTo Anfang
            End If
        End If

' The cell at xWeg is the target itself, so its status, branch and direction are reset and its X
' is set to 128. Index xWeg + 1 gets X = 255, the end marker at which the loops in Verlassen stop.
ZielErreicht:
        ' Schleife nach unten geführt, muss letzten Weg löschen
        P.DiPla_Weg_X(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = 128
        ' The status, branch and direction letters of both cells are set to "X".
        P.DiPla_Weg_V(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = "X"
        P.DiPla_Weg_W(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = "X"
        P.DiPla_Weg_R(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = "X"
        P.DiPla_Weg_X(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg + 1) = 255
        P.DiPla_Weg_V(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg + 1) = "X"
        P.DiPla_Weg_W(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg + 1) = "X"
        P.DiPla_Weg_R(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg + 1) = "X"

        ' The switch route is marked over the whole index range 0 to DiPla_DimWeg - 1, and
        ' KzWeicheSchaltErl is set.
        P14_WeichenStrasseMarkieren(0, P.DiPla_DimWeg - 1, Nothing, Nothing)

        KzWeicheSchaltErl = True
        Exit Sub

' Each error exit resets the error fields via P98, sets kind and code, reports through P99 and
' returns KzFehler True. F0, raised for an invalid distance or row offset, is kind "E" without
' detail.
Fehler_F0:
        P.P98_FehlerBehandlungGrundstellen()
        P.Fehl_Art = "E"
        P.Fehl_Code = "E-F08-P11F0"
        P.P99_FehlerBehandlung()
        KzFehler = True
        Exit Sub

' F2, a direction conflict with the stored KzZielRicht_WO, is kind "A" with detail.
Fehler_F2:
        P.P98_FehlerBehandlungGrundstellen()
        P.Fehl_Art = "A"
        P.Fehl_Code = "A-F08-P11F2"
        P.Fehl_Detail = True
        P.P99_FehlerBehandlung()
        KzFehler = True
        Exit Sub

' F3, no route from the start cell, is kind "A" with detail.
Fehler_F3:
        P.P98_FehlerBehandlungGrundstellen()
        P.Fehl_Art = "A"
        P.Fehl_Code = "A-F08-P11F3"
        P.Fehl_Detail = True
        P.P99_FehlerBehandlung()
        KzFehler = True
        Exit Sub

' F4, backtracking blocked by a preset cell, is kind "A" with detail.
Fehler_F4:
        P.P98_FehlerBehandlungGrundstellen()
        P.Fehl_Art = "A"
        P.Fehl_Code = "A-F08-P11F4"
        P.Fehl_Detail = True
        P.P99_FehlerBehandlung()
        KzFehler = True

    End Sub

#End Region

#Region "Wege-Alternativen bereitstellen"

    ''' <summary>
    ''' Takes the north move only if the alternatives allow it and it has not been tried at the
    ''' current index. The try is then recorded in DiPla_Weg_N, branch "N" is stored and the row
    ''' drops by one. The flag stays set until Verlassen clears it, so a return to the same
    ''' branching cell does not repeat this move.
    ''' </summary>
    Private Sub P11WegNord(ByRef KzOK As Boolean)

        KzOK = False
        If Weg_Nord = True Then
            ' A flag already True means the move was tried at this cell, and KzOK stays False.
            If P.DiPla_Weg_N(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = False Then
                P.DiPla_Weg_N(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = True
                P.DiPla_Weg_W(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = "N"
                StrY = StrY - 1
                KzOK = True
            End If
        End If

    End Sub ' P11WegNord()

    ''' <summary>
    ''' Applies the same check to the middle move; the row is unchanged.
    ''' </summary>
    Private Sub P11WegMitte(ByRef KzOK As Boolean)

        KzOK = False
        If Weg_Mitte = True Then
            If P.DiPla_Weg_M(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = False Then
                P.DiPla_Weg_M(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = True
                P.DiPla_Weg_W(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = "M"
                KzOK = True
            End If
        End If

    End Sub ' P11WegMitte()

    ''' <summary>
    ''' Applies the same check to the south move, shifting one row down (StrY + 1).
    ''' </summary>
    Private Sub P11WegSued(ByRef KzOK As Boolean)

        KzOK = False

        If Weg_Süd = True Then
            If P.DiPla_Weg_S(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = False Then
                P.DiPla_Weg_S(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = True
                P.DiPla_Weg_W(P.DiPla_Index, P.DiPla_IndexZielGl, xWeg) = "S"
                StrY = StrY + 1
                KzOK = True
            End If
        End If

    End Sub ' P11WegSued()

#End Region

#Region "Pixel-Einstellungen"

    ''' <summary>
    ''' Sets the cell size in pixels for the zoom level, and the pixel position as grid position
    ''' times that size; e.g. ZoomStufe 1 with Posx 4 gives Pixx 68.
    ''' </summary>
    Private Sub P12_PixelEinstellung()

        Select Case P.ZoomStufe

            Case 0  ' ganz klein
                Breite = 12
                Höhe = 12
                Pixx = P.Posx * 12
                Pixy = P.Posy * 12

            Case 1  ' mittelgroß
                Breite = 17
                Höhe = 17
                Pixx = P.Posx * 17
                Pixy = P.Posy * 17

            Case 2  ' ganz groß
                Breite = 35
                Höhe = 35
                Pixx = P.Posx * 35
                Pixy = P.Posy * 35

            ' Any ZoomStufe other than 0, 1 or 2 uses size 51.
            Case Else  ' extrem groß
                Breite = 51
                Höhe = 51
                Pixx = P.Posx * 51
                Pixy = P.Posy * 51

        End Select

    End Sub

#End Region

End Class
