Option Strict Off
Option Explicit On
Partial Public Class Form33
#Region "Deklarationen"
    Inherits System.Windows.Forms.Form
    Dim cBuchst As Char
    Dim Weg_Nord As Boolean
    Dim Weg_Mitte As Boolean
    Dim Weg_Süd As Boolean
#End Region
#Region "GBS_StatusPruefen"
    ''' <summary>
    ''' Sets KzGBSStart or KzGBSZiel when the track at X/Y is the start or target of any route not
    ''' marked with 255. Both stay False when the track is not in the list.
    ''' </summary>
    Private Sub P67E_GBS_StatusPruefen(ByVal X As Byte, ByVal Y As Byte, ByRef KzGBSStart As Boolean, ByRef KzGBSZiel As Boolean)
        KzGBSStart = False : KzGBSZiel = False
        Dim z As Short = 0 : Dim i As Short

        ' Status-Gleis im Stellwerk suchen
        Do
            ' The track list ends at the first X of 255 or after 52 entries.
            If P.StaZi_Gleis_X(z) = 255 Then Exit Do
            If P.StaZi_Gleis_X(z) = X And P.StaZi_Gleis_Y(z) = Y Then
                i = z : GoTo GleisGefunden
            End If
            z = z + 1
        Loop Until z > 51
        ' Gleis nicht gefunden
        Exit Sub

GleisGefunden:
        ' GBS_WeiStra_Dim is an inclusive upper bound.
        With P
            ' Weichenstraßen auf das gefundene Gleis zugreifen
            For z = 0 To .GBS_WeiStra_Dim

                ' Nur belegte Weichenstraßen prüfen
                If Not .GBS_WeiStra_Start(z) = 255 Then

                    ' '' Prüfung des Start-/Zielgleis auf Übereinstimmung
                    If .GBS_WeiStra_Start(z) = i Then KzGBSStart = True
                    If .GBS_WeiStra_Ziel(z) = i Then KzGBSZiel = True
                End If

            Next z
        End With
    End Sub
#End Region
#Region "GBS_MoeglicheVerbindungErmitteln"
    ''' <summary>
    ''' Works in two phases. First, every ordered pair of tracks is filtered by exclusion, symbol
    ''' and direction, and recorded through P68A_MoeglicheVerbindung. Then each recorded pair is
    ''' traced cell by cell into the step table, and pairs that cannot be traced are dropped.
    ''' </summary>
    Private Sub P68_GBS_MoeglicheVerbindungenErmitteln()

        Dim RichtigeLeerGleisnr As Boolean
        ' These locals hide the form fields of the same names, so the form fields are not touched
        ' here.
        Dim Weg_Nord, Weg_Mitte, Weg_Süd As Boolean

        ' Ermittlungen aller möglichen Verbindungen zweier Gleise zur Ermittlung der
        ' Weichenstraßen im Zuge des Routing-Algorithmus.
        '
        ' Für alle Start- und Zielgleise werden die folgenden möglichen Verbindungen
        ' nach den folgenden Kriterien geprüft, Tabellen-definiert:
        '
        ' ' Keine Weichenstraße aufgrund vorhandenem Start- bzw. Zielsignal in der
        '   Laufrichtung: Start < Ziel bzw. Start > Ziel
        '
        ' ' Keine Weichenstraße aufgrund von Start- bzw. Zielgleis auf
        '   Endweiche, die oberstes Gleis (ODD) in Laufrichtung von oben nach unten bzw.
        '   nicht oberstes Gleis (EVEN) in Laufrichtung von unten nach oben
        '
        ' ' Keine Weichenstraße aufgrund Ausschluss von Start- bzw. Zielgleis in
        '   Weichenstraße auf -> Veranlasst durch Neueingabe/Rekonstruktion
        '
        ' ' Keine Weichenstraße aufgrund Start- bzw. Zielgleis nicht für Zug beginnend
        '   bzw. beendend
        '
        ' ' Keine Weichenstraße nach Analogie zum Dienstplan
        '
        ' Ermittlung erfolgt unabhängig in beiden Richtungen, d.h, als Start- bzw.
        ' Zielgleis

        Dim KzAusschluss As Boolean
        Dim RichtigeSymbolik As Boolean
        Dim i As Byte
        Dim j As Byte
        Dim z As Short
        Dim Y As Short
        Dim YS As Byte, YZ As Byte
        Dim RichtS As Char, RichtZ As Char
        Dim x1 As Short
        Dim x11, y11 As Short
        Dim x12, y12 As Short
        Dim z1, z2, y2, y3 As Short

        ' Filterdaten löschen
        KzFehler = False : P.GBS_WeiStra_Ind = 0

        With P
            For i = 0 To 51

                ' '' Ende der Gleisliste erreicht
                If .StaZi_Gleis_X(i) = 255 Then Exit For
                YS = .GlAnl_GleisSymbol(.StaZi_Gleis_X(i), .StaZi_Gleis_Y(i))
                RichtS = .StaZi_GleisRicht(i)

                ' bei Ausschluss von Start- bzw. Ziel-Gleis von
                ' Weichenstrassen-Routing Gleis nicht zulassen
                If .StaZi_GBS_Ausschluss(i) Then GoTo WeiterMitOuterLoop

                ' '' Fallweise das Gegenteil als Leergleis zulassen, da Verbindung beim ZugLauf
                '  auch auf Haltpunkte oder Bahnsteigen prüfen.
                If .GlAnl_Ziel(.StaZi_Gleis_X(i), .StaZi_Gleis_Y(i)) And (YS = 0 Or YS = 2) Then GoTo weiterMitOuterLoop
                ' Alle Interlocking-Gleise
                If Not YS = 3 Then : Else
                    ' Umkehrung Richtung > Prüfung auf Leerstand
                    If RichtS = "O" Then : Richts = "W" : Else : RichtS = "O"
                    End If
                End If
                If YS = 0 Or YS = 2 Then
                    If .GlAnl_Ziel(.StaZi_Gleis_X(i), .StaZi_Gleis_Y(i)) Then
                        RichtS = "X"
                        GoTo WeiterMitOuterLoop
                    End If
                End If

                ' Alle anderen Gleise im Stellwerk suchen
                For j = 0 To 51
                    If .StaZi_Gleis_X(j) = 255 Then Exit For ' Ende der Gleisliste erreicht

                    ' Wenn Ziel-Gleis von Weichenstrasse ausgeschlossen nächstes Zielgleis
                    If (.StaZi_GBS_Ausschluss(j)) Then : Else

                        ' Prüfe, ob Verbindung Start- bzw. Zielgleis nicht schon Istgeleisnr angelegt ist
                        P68C_WeichenstrassenAusschlussPruefen(i, j, KzAusschluss)
                        If KzAusschluss = False Then

                            ' Prüfe, ob Start- / Ziel-Verbindung schon geprüft wurde
                            If Not i = j Then
                                ' i = j is skipped so a track is never paired with itself. Every
                                ' other pair is tried in both orders, once from each loop.
                                YZ = .GlAnl_GleisSymbol(.StaZi_Gleis_X(j), .StaZi_Gleis_Y(j))
                                'Zusätzliche Prüfung erforderlich, wenn Start- bzw. Zielgleis nicht für Zugbeginn 
                                'bzw. Zugende geeignet
                                If Not (.GlAnl_Start(.StaZi_Gleis_X(j), .StaZi_Gleis_Y(j)) = 0) And (YZ = 0 Or YZ = 2) Then GoTo WeiterMitNaechstemGleis

                                ' The target direction is inverted for symbols 0 and 2, just as
                                ' the start direction was for symbol 3, before the two are
                                ' compared.
                                RichtZ = .StaZi_GleisRicht(j)
                                If YZ = 0 Or YZ = 2 Then
                                    If RichtZ = "O" Then : RichtZ = "W" : Else : RichtZ = "O"
                                    End If
                                End If

                                ' Wenn Start- bzw. Zielgleis in Weichenstraße ausgeschlossen, dann kein
                                ' Routing möglich

                                ' Routing-Algorithmus für Weichenstraßen für jedes Gleis-Symbol
                                ' gesondert. Für jede Klasse festgestellt, ob Verbindung möglich.
                                ' Im Anschluss wird Analogie zum Dienstplan festgestellt, bei
                                ' Abweichung zum Dienstplan keine Verbindung trotz möglicher Weichenstraße
                                ' ohne Analogie zum Dienstplan
                                Select Case YS
                                    ' Symbole für Endweichen
                                Case 3
                                    ' '' Keine Weichenstraße von Endweiche
                                    Select Case YZ
                                        Case 3, 12 : RichtigeSymbolik = True
                                        Case Else : RichtigeSymbolik = False
                                    End Select
                                    ' Targets with symbol 3 or 12 must share the start direction.
                                    ' Any other target qualifies only when its GlAnl_Start value
                                    ' is 0, and then only the column order is checked.
                                    If RichtigeSymbolik Then
                                        ' Richtung muss gleich sein
                                        If Not RichtS = RichtZ Then Exit Select
                                        ' d.h. Punkt liegt links vom Zielpunkt
                                        If RichtS = "W" Then
                                            ' Nur von rechts nach links
                                            If .StaZi_Gleis_X(i) > .StaZi_Gleis_X(j) Then P68A_MoeglicheVerbindung(i, j, RichtS)
                                        Else
                                            ' Nur von links nach rechts
                                            If .StaZi_Gleis_X(i) < .StaZi_Gleis_X(j) Then P68A_MoeglicheVerbindung(i, j, RichtS)
                                        End If
                                    Else
                                        ' Start- bzw. Ziel-Gleis muss Haltpunkt bzw. Bahnsteig sein
                                        If .GlAnl_Start(.StaZi_Gleis_X(j), .StaZi_Gleis_Y(j)) = 0 Then
                                            ' IST-Situation von links nach rechts zulässig, wenn Punkt links vom Ziel
                                            If RichtS = "W" Then
                                                ' Nur von rechts nach links
                                                If .StaZi_Gleis_X(i) > .StaZi_Gleis_X(j) Then P68A_MoeglicheVerbindung(i, j, RichtS)
                                            Else
                                                ' Nur von links nach rechts
                                                If .StaZi_Gleis_X(i) < .StaZi_Gleis_X(j) Then P68A_MoeglicheVerbindung(i, j, RichtS)
                                            End If
                                        End If
                                    End If
                                    ' Symbole für Weichen
                                Case 12
                                    ' '' Keine Weichenstraße von Endweiche
                                    Select Case YZ
                                        Case 3, 12 : RichtigeSymbolik = True
                                        Case Else : RichtigeSymbolik = False
                                    End Select
                                    ' Direction "W" needs the start column to be greater than the
                                    ' target column; any other direction needs it smaller. For
                                    ' example, "W" from column 10 to 4 is recorded, but 4 to 10 is
                                    ' not. Equal columns never connect.
                                    If RichtigeSymbolik Then
                                        ' Richtung muss gleich sein
                                        If Not RichtS = RichtZ Then Exit Select
                                        ' d.h. Punkt liegt links vom Zielpunkt
                                        If RichtS = "W" Then
                                            ' Nur von rechts nach links
                                            If .StaZi_Gleis_X(i) > .StaZi_Gleis_X(j) Then P68A_MoeglicheVerbindung(i, j, RichtS)
                                        Else
                                            ' Nur von links nach rechts
                                            If .StaZi_Gleis_X(i) < .StaZi_Gleis_X(j) Then P68A_MoeglicheVerbindung(i, j, RichtS)
                                        End If
                                    Else
                                        ' Start- bzw. Ziel-Gleis muss Haltpunkt bzw. Bahnsteig sein
                                        If Not .GlAnl_Start(.StaZi_Gleis_X(j), .StaZi_Gleis_Y(j)) = 0 Then Exit Select
                                        ' IST-Situation von links nach rechts zulässig, wenn Punkt links vom Ziel
                                        If RichtS = "W" Then
                                            ' Nur von rechts nach links
                                            If .StaZi_Gleis_X(i) > .StaZi_Gleis_X(j) Then P68A_MoeglicheVerbindung(i, j, RichtS)
                                        Else
                                            ' Nur von links nach rechts
                                            If .StaZi_Gleis_X(i) < .StaZi_Gleis_X(j) Then P68A_MoeglicheVerbindung(i, j, RichtS)
                                        End If
                                    End If
                                ' All three symbol classes apply the same rules, so a change to
                                ' one branch alone makes them differ.
                                Case Else
                                    ' alle übrigen Gleisstrecken
                                    ' '' Keine Weichenstraße von Endweiche
                                    Select Case YZ
                                        Case 3, 12 : RichtigeSymbolik = True
                                        Case Else : RichtigeSymbolik = False
                                    End Select
                                    If RichtigeSymbolik Then
                                        ' Richtung muss gleich sein
                                        If Not RichtS = RichtZ Then Exit Select
                                        ' d.h. Punkt liegt links vom Zielpunkt
                                        If RichtS = "W" Then
                                            ' Nur von rechts nach links
                                            If .StaZi_Gleis_X(i) > .StaZi_Gleis_X(j) Then P68A_MoeglicheVerbindung(i, j, RichtS)
                                        Else
                                            ' Nur von links nach rechts
                                            If .StaZi_Gleis_X(i) < .StaZi_Gleis_X(j) Then P68A_MoeglicheVerbindung(i, j, RichtS)
                                        End If
                                    Else
                                        ' Start- bzw. Ziel-Gleis muss Haltpunkt bzw. Bahnsteig sein
                                        If Not .GlAnl_Start(.StaZi_Gleis_X(j), .StaZi_Gleis_Y(j)) = 0 Then Exit Select
                                        ' IST-Situation von links nach rechts zulässig, wenn Punkt links vom Ziel
                                        If RichtS = "W" Then
                                            ' Nur von rechts nach links
                                            If .StaZi_Gleis_X(i) > .StaZi_Gleis_X(j) Then P68A_MoeglicheVerbindung(i, j, RichtS)
                                        Else
                                            ' Nur von links nach rechts
                                            If .StaZi_Gleis_X(i) < .StaZi_Gleis_X(j) Then P68A_MoeglicheVerbindung(i, j, RichtS)
                                        End If
                                    End If
                                End Select
                            End If
                        End If
WeiterMitNaechstemGleis:
                    End If
                Next j
WeiterMitOuterLoop:
            Next i

            ' Für alle Weichenstraßensignale den ersten Anfahrsignal-Standort ermitteln
            ' Anfahrsignal ist das auf der Weichenstraße in Laufrichtung erste Signal.
            z1 = 0
            z2 = 0
            y2 = 0
            ' Routes are traced in the order P68A_MoeglicheVerbindung recorded them. Each one
            ' appends its steps to the shared step table.
            Do
                If z1 = .GBS_WeiStra_Ind Then Exit Do

                ' Erstsignal ermitteln
                .GBS_WeiStra_ErstStep(z1) = .GBS_WeiStep_Ind
                ' GBS_WeiStra_ErstStep, set just above, holds the first step slot of this route.
                x11 = .StaZi_Gleis_X(.GBS_WeiStra_Start(z1))
                y11 = .StaZi_Gleis_Y(.GBS_WeiStra_Start(z1))
                x12 = .StaZi_Gleis_X(.GBS_WeiStra_Ziel(z1))
                y12 = .StaZi_Gleis_Y(.GBS_WeiStra_Ziel(z1))

                ' Analyse, ob Erstsignal auf Start- bzw. Ziel-Gleis
                If .GlAnl_GleisSymbol(x11, y11) = 3 Then
                    ' A start on symbol 3 takes its direction from its orientation instead of the
                    ' stored route direction: 0 or 1 heads west (x1 = -1). It starts on the same
                    ' row.
                    If .GlAnl_Ausrichtung(x11, y11) = 0 Or .GlAnl_Ausrichtung(x11, y11) = 1 Then
                        RichtS = "W" : x1 = -1 : z = x11 - x12 : y = 0
                    Else
                        RichtS = "O" : x1 = 1 : z = x12 - x11 : y = 0
                    End If
                ElseIf .GBS_WeiStra_Richt(z1) = "O" Then
                    RichtS = "O" : x1 = 1 : z = x11 - x12
                    ' A start on symbol 2 begins one row off. Eastbound, orientation 0 or 3 goes
                    ' north (y = -1), otherwise south; the westbound branch below uses the
                    ' opposite signs.
                    If .GlAnl_GleisSymbol(x11, y11) = 2 Then
                        If .GlAnl_Ausrichtung(x11, y11) = 0 Or .GlAnl_Ausrichtung(x11, y11) = 3 Then : y = -1 : Else : y = 1
                        End If
                    Else : y = 0
                    End If
                Else
                    RichtS = "W" : x1 = -1 : z = x12 - x11
                    If .GlAnl_GleisSymbol(x11, y11) = 2 Then
                        If .GlAnl_Ausrichtung(x11, y11) = 0 Or .GlAnl_Ausrichtung(x11, y11) = 3 Then : y = 1 : Else : y = -1
                        End If
                    Else : y = 0
                    End If
                End If

                '  DiPla-Analogie
                If y11 = y12 Then
                    ' Rows grow southwards, matching the N and S ways, which move y by -1 and +1.
                    RichtZ = "X"
                ElseIf y11 < y12 Then
                    RichtZ = "S"
                Else
                    RichtZ = "N"
                End If

                ' Laufende Zeile
                y3 = y2
                ' Signal-Koordinaten übernehmen
                z2 = .StaZi_Gleis_X(.GBS_WeiStra_Start(z1))
                y2 = .StaZi_Gleis_Y(.GBS_WeiStra_Start(z1))

                ' '' Entsprechend der Laufrictung X/Y-Koordinate erhöhen oder erniedrigen
                ' d.h. in Laufrichtung
                '   ~ Laufrichtung als X- oder Y-Achsen aktualisieren
                z2 = z2 + x1
                ' The first recorded step is the cell next to the start track, never the start
                ' track itself.
                y2 = y2 + y

                ' Start- und Zielsignal nicht gefunden, weitersuchen
                Do

                    ' Start- / Zielgleis der Weichenstraße ist erreicht
                    If .GlAnl_StartZiel(z2, y2) = .GBS_WeiStra_Ziel(z1) Then Exit Do

                    ' Speichern der Koordinaten um Laufpunkt aus Routing-Tabelle
                    ' der besseren Möglichkeit der Gleisart zur Verfügung zu haben.
                    .GBS_WeiStep_X(.GBS_WeiStep_Ind) = z2
                    ' The target cell is detected before it is stored, so a route's steps end one
                    ' cell short of the target track.
                    .GBS_WeiStep_Y(.GBS_WeiStep_Ind) = y2

                    ' Ermittlung der Gleisart des Gleises
                    If .GlAnl_GleisSymbol(z2, y2) > 3 And .GlAnl_GleisSymbol(z2, y2) < 12 Then
                        ' Symbols 4 to 11 are classed "P" and all others "X". A branch point
                        ' overwrites this with "A" below.
                        .GBS_WeiStep_V(.GBS_WeiStep_Ind) = "P"
                    Else
                        .GBS_WeiStep_V(.GBS_WeiStep_Ind) = "X"
                    End If

                    ' Richtung Laufpunkt feststellen
                    .GBS_WeiStep_R(.GBS_WeiStep_Ind) = RichtS

                    ' Mögliche Folgewege ermitteln
                    .P87_FolgeWegAlternativen(Weg_Nord, Weg_Mitte, Weg_Süd, z2, y2, y3, x1, y, RichtS)

                    ' Neue Y-Koordinatenposition für Folgeweg
                    y3 = y2

                    ' Kein Folgeweg gefunden, zurückgehen
                    If Not Weg_Nord And Not Weg_Mitte And Not Weg_Süd Then : Else

                        ' When exactly one way exists, it is taken directly without setting a
                        ' tried flag. S moves one row down (y + 1) and N one row up (y - 1), so
                        ' backtracking never stops at such a step.
                        If Not Weg_Nord And Not Weg_Süd Then
                            .GBS_WeiStep_W(.GBS_WeiStep_Ind) = "M"
                        ElseIf Not Weg_Nord And Not Weg_Mitte Then
                            y2 = y2 + 1
                            .GBS_WeiStep_W(.GBS_WeiStep_Ind) = "S"
                        ElseIf Not Weg_Süd And Not Weg_Mitte Then
                            y2 = y2 - 1
                            .GBS_WeiStep_W(.GBS_WeiStep_Ind) = "N"
                        Else
                            ' '' Signal ist als Erstsignal auf Steigen durch Weichenlage
                            .GBS_WeiStep_V(.GBS_WeiStep_Ind) = "A"

                            ' Zur Bereinigung des Problems des frühzeitigen Anfahrsignals wird zusätzlich die
                            ' Zielkoordinate als weitere Verbindlichkeit herangezogen. Dadurch wird im konkreten
                            ' Fall Punkt (9/7) bei senkrechter Lage der Weichen 3kB/3kA verhindert.

                            If RichtS = "O" Then
                                ' Richtung Ost-West
                                If y12 > y2 Then
                                    ' At an eastbound branch point, the southern way is tried
                                    ' first when the target row lies further south; otherwise
                                    ' straight on comes first. Each helper marks its way as tried
                                    ' on this slot, so after backtracking the next call falls
                                    ' through to the next way in this order.
                                    P68WegSued(Weg_Süd, z2, y2, RichtigeLeerGleisnr)
                                    If RichtigeLeerGleisnr Then GoTo NaechsterSchritt
                                    P68WegMitte(Weg_Mitte, z2, y2, RichtigeLeerGleisnr)
                                    If RichtigeLeerGleisnr Then GoTo NaechsterSchritt
                                    P68WegNord(Weg_Nord, z2, y2, RichtigeLeerGleisnr)
                                    If RichtigeLeerGleisnr Then GoTo NaechsterSchritt

                                Else
                                    P68WegMitte(Weg_Mitte, z2, y2, RichtigeLeerGleisnr)
                                    If RichtigeLeerGleisnr Then GoTo NaechsterSchritt
                                    P68WegSued(Weg_Süd, z2, y2, RichtigeLeerGleisnr)
                                    If RichtigeLeerGleisnr Then GoTo NaechsterSchritt
                                    P68WegNord(Weg_Nord, z2, y2, RichtigeLeerGleisnr)
                                    If RichtigeLeerGleisnr Then GoTo NaechsterSchritt
                                End If

                            Else

                                ' Westbound mirrors the eastbound case. North is tried first when
                                ' the target row lies further north; otherwise the order is
                                ' straight on, north, south.
                                If y12 < y2 Then
                                    P68WegNord(Weg_Nord, z2, y2, RichtigeLeerGleisnr)
                                    If RichtigeLeerGleisnr Then GoTo NaechsterSchritt
                                    P68WegMitte(Weg_Mitte, z2, y2, RichtigeLeerGleisnr)
                                    If RichtigeLeerGleisnr Then GoTo NaechsterSchritt
                                    P68WegSued(Weg_Süd, z2, y2, RichtigeLeerGleisnr)
                                    If RichtigeLeerGleisnr Then GoTo NaechsterSchritt
                                Else
                                    P68WegMitte(Weg_Mitte, z2, y2, RichtigeLeerGleisnr)
                                    If RichtigeLeerGleisnr Then GoTo NaechsterSchritt
                                    P68WegNord(Weg_Nord, z2, y2, RichtigeLeerGleisnr)
                                    If RichtigeLeerGleisnr Then GoTo NaechsterSchritt
                                    P68WegSued(Weg_Süd, z2, y2, RichtigeLeerGleisnr)
                                    If RichtigeLeerGleisnr Then GoTo NaechsterSchritt
                                End If
                            End If
                            ' All ways at this branch point have been tried, so the walk
                            ' backtracks further.
                            GoTo SchrittZurueck
                        End If

' This is reached only with y2 already moved to the chosen row. The column then advances by x1,
' which is +1 eastbound and -1 westbound.
NaechsterSchritt:
                        ' Neue X-Koordinate ermitteln
                        z2 = z2 + x1

                        ' Running past column 100 is treated like a dead end. The end markers 128
                        ' and 255 lie above this limit.
                        If z2 > 100 Then GoTo SchrittZurueck

                        ' Routingtabelle ist voll > keine Weichenstraße mehr definierbar
                        If .GBS_WeiStep_Ind = 10000 Then
                            ' The step table is full at 10000 entries. The route is reported with
                            ' the letter codes of its start and target tracks, and the search
                            ' moves on to the next route.
                            .P98_FehlerBehandlungGrundstellen()
                            .Fehl_Art = "H" : .Fehl_Code = "H-F33-P6806" : .P94_BuchstabenKennungErmitteln(.GBS_WeiStra_Start(z1), cBuchst) ' Buchstaben Kennung erforderlich...
                            .Fehl_Inserts(0) = CStr(cBuchst)
                            .P94_BuchstabenKennungErmitteln(.GBS_WeiStra_Ziel(z1), cBuchst) ' Buchstaben Kennung erforderlich...
                            .Fehl_Inserts(1) = CStr(cBuchst) : .Fehl_Detail = True : .P99_FehlerBehandlung()
                            GoTo WeiterMitNaechstemElement
                        End If

                        ' Neuen Index der Routingtabelle ermitteln
                        P68B_GBS_WeiStep_IndErhoehen()
                        ' The walk restarts from the new cell. The backtracking code below runs
                        ' only by falling through when no way was found, or by a jump.
                        Continue Do
                    End If

' Backtracking walks the step table downwards from the current slot. It stops only at a step
' marked "A", a branch point with more than one way. Single-way steps carry no tried flags and are
' dropped on the way down.
SchrittZurueck:
                    ' A slot holding 128 is the end marker of the previous route, so the walk has
                    ' gone below the first step of this route. Reaching slot 0 means the same for
                    ' the first route. Either way every option has been used up, and the route is
                    ' flagged with Start = 255.
                    If .GBS_WeiStep_X(.GBS_WeiStep_Ind) = 128 Or .GBS_WeiStep_Ind = 0 Then
                        ' Kennung löschen > Keine weiteren Verbindungen mehr vorhanden
                        For j1 As Short = 0 To .GBS_WeiStep_Dim
                            If .GBS_WeiStep_X(j1) = 255 Then Exit For
                            .GBS_WeiStep_N(j1) = False : .GBS_WeiStep_M(j1) = False : .GBS_WeiStep_S(j1) = False
                        Next j1

                        ' This moves back over the 128 marker, so the next route writes its steps
                        ' where this one began. For example, a marker at 40 leaves the index at
                        ' 41.
                        If Not .GBS_WeiStep_Ind = 0 Then .GBS_WeiStep_Ind = .GBS_WeiStep_Ind + 1
                        ' Index der Routingtabelle wurde nicht erhöht, weil Weichenstraße ungültig
                        .GBS_WeiStra_Start(z1) = 255 : GoTo WeiterMitNaechstemElement
                    End If
                    ' Letzte Tabellenfeld löschen, da Weg bereits erkannt
                    z = .GBS_WeiStep_Ind : .GBS_WeiStep_Ind = .GBS_WeiStep_Ind - 1

                    ' Listenfinde > nur löschen wenn letzte Position auf Steigen/Absteigen
                    If Not .GBS_WeiStep_V(.GBS_WeiStep_Ind) = "A" Then GoTo SchrittZurueck
                    ' The walk resumes at the branch cell itself. The loop top rewrites this slot
                    ' and calls P87_FolgeWegAlternativen again. The N/M/S flags kept on this slot
                    ' make the Weg helpers pick the next untried way.
                    z2 = .GBS_WeiStep_X(.GBS_WeiStep_Ind) : y2 = .GBS_WeiStep_Y(.GBS_WeiStep_Ind)
                    ' Variablen der Weastra-Richtung löschen
                    .GBS_WeiStep_W(.GBS_WeiStep_Ind) = "X"
                    ' Flags from z upward belong to steps beyond the branch point. Clearing them
                    ' lets those cells offer all their ways again when they are reached along a
                    ' different path.
                    For j1 As Short = z To .GBS_WeiStep_Dim
                        If .GBS_WeiStep_X(j1) = 255 Then Exit For
                        .GBS_WeiStep_N(j1) = False : .GBS_WeiStep_M(j1) = False : .GBS_WeiStep_S(j1) = False
                    Next j1
                    ' Neue Ausgangsposition ermitteln
                    If Not .GBS_WeiStep_Ind = 0 Then : y3 = .GBS_WeiStep_Y(.GBS_WeiStep_Ind - 1) : Else : y3 = y2
                    End If
                Loop

                ' Ende der Weichenstraße in der Routing-Tabelle kennzeichnen
                .GBS_WeiStep_X(.GBS_WeiStep_Ind) = 128 : .GBS_WeiStep_V(.GBS_WeiStep_Ind) = "X" : .GBS_WeiStep_W(.GBS_WeiStep_Ind) = "X" : .GBS_WeiStep_R(.GBS_WeiStep_Ind) = "X"
                ' Index der Routing-Tabelle erhöhen
                P68B_GBS_WeiStep_IndErhoehen()

WeiterMitNaechstemElement:
                z1 = z1 + 1
            Loop

            ' Routing-Tabelle schließen > Technische Limitierung
            .GBS_WeiStep_X(.GBS_WeiStep_Ind) = 255 : .GBS_WeiStep_V(.GBS_WeiStep_Ind) = "X" : .GBS_WeiStep_W(.GBS_WeiStep_Ind) = "X" : .GBS_WeiStep_R(.GBS_WeiStep_Ind) = "X"

            ' Gesamtanzahl der Weichenstraßen ermitteln
            GBS_AnzWeiStra = 0
            ' GBS_WeiStra_Ind counts every recorded pair, including those dropped during tracing.
            If .GBS_WeiStra_Ind > 255 Then
                .P98_FehlerBehandlungGrundstellen()
                .Fehl_Art = "E" : .Fehl_Code = "E-F33-P6808" : .Fehl_Inserts(0) = .GBS_WeiStra_Ind.ToString : ' GBS-Sub
                .Fehl_Detail = True : .P99_FehlerBehandlung()

                KzFehler = True
            End If
            For z1 = 0 To .GBS_WeiStra_Ind
                ' Start = 255 marks a route dropped during tracing.
                If .GBS_WeiStra_Start(z1) = 255 Then : Else : GBS_AnzWeiStra = GBS_AnzWeiStra + 1
                End If
            Next z1
            ' (n - 1) * 2 + 2 equals 2n, so this fails from 128 live routes on: 127 give 254 and
            ' pass, 128 give 256.
            If (GBS_AnzWeiStra - 1) * 2 + 2 > 255 Then
                .P98_FehlerBehandlungGrundstellen()
                .Fehl_Art = "E" : .Fehl_Code = "E-F33-P6807" : .Fehl_Inserts(0) = GBS_AnzWeiStra.ToString : ' GBS-Sub
                .Fehl_Detail = True : .P99_FehlerBehandlung()

                KzFehler = True
            End If
        End With
    End Sub
    ''' <summary>
    ''' A way is taken only if it is available and not yet marked as tried on the current step slot.
    ''' Taking it marks it, writes its letter to W and moves the row. KzOK reports whether the way
    ''' was taken.
    ''' </summary>
    Private Sub P68WegNord(ByVal Weg_Nord As Boolean, ByRef StrX As Short, ByRef StrY As Short, ByRef KzOK As Boolean)

        KzOK = False
        If Weg_Nord Then
            If Not P.GBS_WeiStep_N(P.GBS_WeiStep_Ind) Then
                P.GBS_WeiStep_N(P.GBS_WeiStep_Ind) = True : P.GBS_WeiStep_W(P.GBS_WeiStep_Ind) = "N" : StrY = StrY - 1
                KzOK = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Like P68WegNord, but the row stays the same.
    ''' </summary>
    Private Sub P68WegMitte(ByVal Weg_Mitte As Boolean, ByRef StrX As Short, ByRef StrY As Short, ByRef KzOK As Boolean)
        KzOK = False
        If Weg_Mitte Then
            If Not P.GBS_WeiStep_M(P.GBS_WeiStep_Ind) Then
                P.GBS_WeiStep_M(P.GBS_WeiStep_Ind) = True : P.GBS_WeiStep_W(P.GBS_WeiStep_Ind) = "M" : KzOK = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Like P68WegNord, but the row moves one down.
    ''' </summary>
    Private Sub P68WegSued(ByVal Weg_Süd As Boolean, ByRef StrX As Short, ByRef StrY As Short, ByRef KzOK As Boolean)
        KzOK = False
        If Weg_Süd Then
            If Not P.GBS_WeiStep_S(P.GBS_WeiStep_Ind) Then
                P.GBS_WeiStep_S(P.GBS_WeiStep_Ind) = True : P.GBS_WeiStep_W(P.GBS_WeiStep_Ind) = "S" : StrY = StrY + 1
                KzOK = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records one start/target pair. With GlAnl_GBS_DiPlaAnalogie set, a True result from
    ''' P68D_WeichenstrassenDienstplanAnalogie suppresses the pair. With it cleared, every pair
    ''' passed in is recorded.
    ''' </summary>
    Private Sub P68A_MoeglicheVerbindung(ByVal vs As Byte, ByVal vz As Byte, ByVal rs As Char)
        Dim RichtigeSymbolik As Boolean = False

        If P.GlAnl_GBS_DiPlaAnalogie Then P68D_WeichenstrassenDienstplanAnalogie(vs, vz, RichtigeSymbolik)
        If RichtigeSymbolik Then : Else
            With P
                ' ErstStep is only a placeholder here; the tracing phase sets it.
                .GBS_WeiStra_Start(.GBS_WeiStra_Ind) = vs : .GBS_WeiStra_Ziel(.GBS_WeiStra_Ind) = vz : .GBS_WeiStra_Richt(.GBS_WeiStra_Ind) = rs : .GBS_WeiStra_ErstStep(.GBS_WeiStra_Ind) = 0
                .GBS_WeiStra_AnmWeich_X(.GBS_WeiStra_Ind) = 0 : .GBS_WeiStra_AnmWeich_Y(.GBS_WeiStra_Ind) = 0 : .GBS_WeiStra_Ind = .GBS_WeiStra_Ind + 1
                ' Erhöhung der Routing-Tabelle
                If .GBS_WeiStra_Ind > .GBS_WeiStra_Dim Then
                    ' All six route arrays grow together, in steps of five, once the next free
                    ' index passes the bound. For example, with bound 9, filling slot 9 makes the
                    ' index 10 and the bound 14. ReDim Preserve keeps the stored routes.
                    .GBS_WeiStra_Dim = .GBS_WeiStra_Dim + 5
                    ReDim Preserve .GBS_WeiStra_Start(.GBS_WeiStra_Dim), .GBS_WeiStra_Ziel(.GBS_WeiStra_Dim)
                    ReDim Preserve .GBS_WeiStra_Richt(.GBS_WeiStra_Dim), .GBS_WeiStra_ErstStep(.GBS_WeiStra_Dim)
                    ReDim Preserve .GBS_WeiStra_AnmWeich_X(.GBS_WeiStra_Dim), .GBS_WeiStra_AnmWeich_Y(.GBS_WeiStra_Dim)
                End If
            End With
        End If
    End Sub
#End Region
End Class
