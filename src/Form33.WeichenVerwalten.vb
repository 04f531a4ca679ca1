Imports PLX271.PlanEx_Main

Partial Public Class Form33
    Inherits Form

    Dim P As PlanEx_Main

#Region "Global/Wichtige Variablen"

    ''' <summary>
    ''' The GBS_WeiStra_* arrays are parallel, indexed by (route, slot). Slot 0 of
    ''' GBS_WeiStra_Weichen means empty.
    ''' </summary>
    Private GBS_WeiStra_Weichen(255, 0) As Short
    Private GBS_WeiStra_WeiStat(255, 0) As Char
    Private GBS_WeiStra_WeiRich(255, 0) As Char
    Private GBS_WeiStra_WeiVerz(255, 0) As Char
    Private GBS_WeiStra_WeiSymb(255, 0) As Byte
    Private GBS_WeiStra_WeiAusr(255, 0) As Byte

    Private GBS_WeiStra_Weichen_Dim As Short
    Private GBS_WeiStra_Weichen_Ind As Short

    ''' <summary>
    ''' Indexed by turnout id. The count is compared against 2 when pruning shunting route turnouts.
    ''' </summary>
    Private GBS_Weichen_AnzVerwend(0) As Byte

#End Region

#Region "P23_WeichenVerwalten"

    Private Sub P23_WeichenVerwalten()

        Dim KzWeicheInGBSbenutzt As Boolean
        Dim Paar As Short
        Dim XAntGleis, YAntGleis As Byte
        Dim AntGleis, AusrGleis, SymbGleis, RichWeiStra, KzWeicheBis2 As Byte
        Dim i, j, x, z, ZziStep, IndBis2 As Byte
        Dim RichtungWeiStra, RichWeiStraWeg, Verzoegerung As Char
        Dim LfdWeicheId, LfdWeicheId2 As Short

        ' Without shunting routes only the timetable paths are processed. The cleanup of shunting
        ' route turnouts at the end is skipped as well.
        If GBS_Gewuenscht = False Then
            GoTo Beginn
        End If

        'Weichen im Rangierfahrstrassenspeicher abarbeiten und ermitteln
        '   welche Weichen benötigt werden und in welcher Ausrichtung

        For z = 0 To GBS_AnzWeiStra
            ' A start of 255 marks an unused route slot. It is skipped, but the loop still
            ' continues to later slots.
            If GBS_WeiStra_Start(z) = 255 Then
                Continue For
            End If

            If z > GBS_WeiStra_Dim Or GBS_WeiStep_X(Paar + 1) = 255 Then
                Exit For
            End If

            Paar = GBS_WeiStra_ErstStep(z)
            GBS_WeiStra_Weichen_Ind = 0

            ' A route's steps run consecutively from GBS_WeiStra_ErstStep(z). An X value of 128
            ' ends them, so each route's list needs that terminator.
            Do While GBS_WeiStep_X(Paar) <> 128

                ' Steps marked "X" are walked past but not recorded, and they do not advance the
                ' slot index.
                If GBS_WeiStep_V(Paar) <> "X" Then

                    XAntGleis = GBS_WeiStep_X(Paar)
                    YAntGleis = GBS_WeiStep_Y(Paar)

                    'Suchargument
                    SymbGleis = GlAnl_GleisSymbol(XAntGleis, YAntGleis)
                    AusrGleis = GlAnl_Ausrichtung(XAntGleis, YAntGleis)
                    RichWeiStraWeg = GBS_WeiStep_R(Paar)
                    Verzoegerung = GBS_WeiStep_W(Paar)
                    LfdWeicheId = GlAnl_LfdWeicheId(XAntGleis, YAntGleis)

                    'RichtungWeiStra bezieht sich auf den jeweiligen Char aus der Fahrstrasse
                    '   vorerst nur mit "N" ansetzen

                    If GBS_WeiStep_V(Paar) = "A" Or GBS_WeiStep_V(Paar) = "V" Then
                        RichtungWeiStra = "R"  ' ist das eine Weichenstarstrasse, dann werden die weichen die nicht in Ausrichtung stehen als Rangierweichen verwendet
                        Call P3210_Index_Wei_IndEinstellen(LfdWeicheId)
                        Wei_Status(LfdWeicheId) = "A"
                    ElseIf SymbGleis = 8 Or SymbGleis = 9 Or SymbGleis = 11 Then
                        RichtungWeiStra = "R"  ' auch '9' im GleisSymbol ist eine Weiche, nicht in Ausrichtung -> Routenweiche
                        Call P3210_Index_Wei_IndEinstellen(LfdWeicheId)
                        Wei_Status(LfdWeicheId) = "A"
                    Else
                        RichtungWeiStra = "N"  ' in Ausrichtung, nur darstellen, aber nicht als Gleisbesetztmelder auswerten
                        Call P3210_Index_Wei_IndEinstellen(LfdWeicheId)
                        ' Status "A" is sticky: once any route or path needs the turnout out of
                        ' alignment, a later in-alignment use never downgrades it to "P".
                        If Wei_Status(LfdWeicheId) <> "A" Then
                            Wei_Status(LfdWeicheId) = "P"
                        End If
                    End If

                    ' All six arrays below share GBS_WeiStra_Weichen_Ind. They must all be written
                    ' before P3221 is called, so that one turnout's id, role, direction, delay,
                    ' symbol and alignment stay in the same slot.
                    GBS_WeiStra_Weichen(z, GBS_WeiStra_Weichen_Ind) = LfdWeicheId

                    GBS_WeiStra_WeiStat(z, GBS_WeiStra_Weichen_Ind) = RichtungWeiStra
                    GBS_WeiStra_WeiRich(z, GBS_WeiStra_Weichen_Ind) = RichWeiStraWeg
                    GBS_WeiStra_WeiVerz(z, GBS_WeiStra_Weichen_Ind) = Verzoegerung
                    GBS_WeiStra_WeiSymb(z, GBS_WeiStra_Weichen_Ind) = SymbGleis
                    GBS_WeiStra_WeiAusr(z, GBS_WeiStra_Weichen_Ind) = AusrGleis

                    Call P3221_GBSWeiStraWeichenInd_Einstellen()
                    Call P3223_GBS_Weichen_AnzVerwendEinstellen(LfdWeicheId)

                End If

                Paar = Paar + 1
            Loop

        Next z

        'Weichen auf den Dienstplanwegen abarbeiten, und aktuelle Ausrichtung speichern.
        'für jeden Haltepunktgleis Start Gleis->Ziel Gleis eine andere Route vorhanden,
        'jeder Weg mit Anfangs- u. Endgleis zusammensuchen, dann Weg zurück zu Anfangsgleis
        'verfolgen und Streckenverlauf mit Richtungsanzeigen und Weicheneinstellungen
        'entsprechend darstellen.
        'Sobald eine Weiche in Ausrichtung steht, wird kein Weichenbefehl gesendet (Ausnahme
        'bei roten Ausfädelungen, wo jeweils die einzelnen Anfangs- und Zielgleise als Fahrstrassen-
        'start angenommen werden und somit die Weichenbefehle gesendet werden

        'Konfliktweichen 1 und 2 an Hand der Dienstplanwege einstellen.
        '(die Konfliktweichen und Konflikteinstellung sind zu dem Zeitpunkt noch nicht bekannt)

Beginn:

        For i = 0 To DiPla_Index - 1

            DiPla_IndWeichen = 0
            DiPla_IndWeichWeg1 = 0
            DiPla_IndWeichWeg2 = 0

            For IndBis2 = 0 To 7 '2

                ' Normally each target track starts its own turnout lists at index 0. With
                ' DiPla_ZielGleisPlus the indices are not reset, so the turnouts of all targets
                ' accumulate one after another in slot 0.
                If DiPla_ZielGleisPlus(i) = False Then

                    DiPla_IndWeichen = 0
                    DiPla_IndWeichWeg1 = 0
                    DiPla_IndWeichWeg2 = 0

                End If

                ' Every target path starts in way 1. A 128 in the path switches the rest of that
                ' path to way 2.
                KzWeicheBis2 = 1

                ' Up to 8 target tracks per entry. 255 ends the list, so the filled targets must
                ' be contiguous from index 0.
                If DiPla_ZielGleise(i, IndBis2) = 255 Then
                    Exit For
                End If

                For z = 0 To DiPla_DimWeg - 1

                    ' 255 ends this target's path. Remaining z positions are not read.
                    If DiPla_Weg_X(i, IndBis2, z) = 255 Then
                        GoTo NaechsterGleisPlusEintrag
                    End If

                    'Weichen im Weg2 bis zur ersten Abzweigung prüfen und einstellen
                    If DiPla_Weg_X(i, IndBis2, z) = 128 Then
                        KzWeicheBis2 = 2
                    End If

                    If DiPla_Weg_V(i, IndBis2, z) <> "X" Then

                        XAntGleis = DiPla_Weg_X(i, IndBis2, z)
                        YAntGleis = DiPla_Weg_Y(i, IndBis2, z)

                        'Suchargument
                        SymbGleis = GlAnl_GleisSymbol(XAntGleis, YAntGleis)
                        AusrGleis = GlAnl_Ausrichtung(XAntGleis, YAntGleis)
                        RichWeiStraWeg = DiPla_Weg_R(i, IndBis2, z) 'Richtung aus dem Weg, nicht aus Fahrstrasse 
                        Verzoegerung = DiPla_Weg_W(i, IndBis2, z)
                        LfdWeicheId = GlAnl_LfdWeicheId(XAntGleis, YAntGleis)

                        'RichtungWeiStra bezieht sich auf den jeweiligen Char aus der Fahrstrasse
                        '   vorerst nur mit "N" ansetzen

                        If DiPla_Weg_V(i, IndBis2, z) = "A" Or DiPla_Weg_V(i, IndBis2, z) = "V" Then
                            RichtungWeiStra = "R" 'die Weiche ist nicht in Ausrichtung
                            Call P3210_Index_Wei_IndEinstellen(LfdWeicheId)
                            Wei_Status(LfdWeicheId) = "A"
                        ElseIf SymbGleis = 8 Or SymbGleis = 9 Or SymbGleis = 11 Then  'auch 9 im GleisSymbol ist eine Weiche, aber nicht in Ausrichtung
                            RichtungWeiStra = "R" 'die Weiche ist nicht in Ausrichtung
                            Call P3210_Index_Wei_IndEinstellen(LfdWeicheId)
                            Wei_Status(LfdWeicheId) = "A"
                        Else
                            RichtungWeiStra = "N" 'die Weiche ist in Ausrichtung
                            Call P3210_Index_Wei_IndEinstellen(LfdWeicheId)
                            If Wei_Status(LfdWeicheId) <> "A" Then
                                Wei_Status(LfdWeicheId) = "P"
                            End If
                        End If

                        If DiPla_ZielGleisPlus(i) = False Then
                            ZziStep = IndBis2
                        Else
                            ZziStep = 0 'wenn DiPla_ZielGleisPlus == True, kann nur bis IndBis2 = 0 gelesen werden weil ende erreicht ist
                        End If

                        If KzWeicheBis2 = 1 Then

                            DiPla_KonfliktWeichWeg1(i, ZziStep, DiPla_IndWeichWeg1) = LfdWeicheId
                            DiPla_KonfliktWeiStatWeg1(i, ZziStep, DiPla_IndWeichWeg1) = RichtungWeiStra

                            DiPla_KonfliktWeiRichWeg1(i, ZziStep, DiPla_IndWeichWeg1) = RichWeiStraWeg
                            DiPla_KonfliktWeiVerzWeg1(i, ZziStep, DiPla_IndWeichWeg1) = Verzoegerung
                            DiPla_KonfliktWeiSymbWeg1(i, ZziStep, DiPla_IndWeichWeg1) = SymbGleis
                            DiPla_KonfliktWeiAusrWeg1(i, ZziStep, DiPla_IndWeichWeg1) = AusrGleis

                            Call P3208_DiPla_NaechstenIndWeichWeg1Einstellen()

                        Else

                            DiPla_KonfliktWeichWeg2(i, ZziStep, DiPla_IndWeichWeg2) = LfdWeicheId
                            DiPla_KonfliktWeiStatWeg2(i, ZziStep, DiPla_IndWeichWeg2) = RichtungWeiStra

                            DiPla_KonfliktWeiRichWeg2(i, ZziStep, DiPla_IndWeichWeg2) = RichWeiStraWeg
                            DiPla_KonfliktWeiVerzWeg2(i, ZziStep, DiPla_IndWeichWeg2) = Verzoegerung
                            DiPla_KonfliktWeiSymbWeg2(i, ZziStep, DiPla_IndWeichWeg2) = SymbGleis
                            DiPla_KonfliktWeiAusrWeg2(i, ZziStep, DiPla_IndWeichWeg2) = AusrGleis

                            Call P3209_DiPla_NaechstenIndWeichWeg2Einstellen()

                        End If

                    End If

                Next z

NaechsterGleisPlusEintrag:

            Next IndBis2

        Next i

        'im ersten Durchlauf alle nicht beim 2-ten Weg benötigte Weichen übernehmen,
        'dann den 2-ten Weg checken

        For i = 0 To DiPla_Index - 1

            For IndBis2 = 0 To 7 '2

                DiPla_IndWeichen = 0

                ' Without a second way, every way-1 turnout becomes a conflict turnout and is
                ' cleared from way 1. With a second way, only turnouts found in both ways are
                ' taken over. Those are cleared from both, and the rest stay in their way lists.
                If DiPla_ZweitWeg(i) = False Then

                    For z = 0 To DiPla_DimWeichWeg1

                        If DiPla_KonfliktWeichWeg1(i, IndBis2, z) <> 0 Then

                            DiPla_KonfliktWeichen(i, IndBis2, DiPla_IndWeichen) = DiPla_KonfliktWeichWeg1(i, IndBis2, z)
                            DiPla_KonfliktWeiStat(i, IndBis2, DiPla_IndWeichen) = DiPla_KonfliktWeiStatWeg1(i, IndBis2, z)

                            DiPla_KonfliktWeiRich(i, IndBis2, DiPla_IndWeichen) = DiPla_KonfliktWeiRichWeg1(i, IndBis2, z)
                            DiPla_KonfliktWeiVerz(i, IndBis2, DiPla_IndWeichen) = DiPla_KonfliktWeiVerzWeg1(i, IndBis2, z)
                            DiPla_KonfliktWeiSymb(i, IndBis2, DiPla_IndWeichen) = DiPla_KonfliktWeiSymbWeg1(i, IndBis2, z)
                            DiPla_KonfliktWeiAusr(i, IndBis2, DiPla_IndWeichen) = DiPla_KonfliktWeiAusrWeg1(i, IndBis2, z)

                            Call P3207_DiPla_NaechstenIndWeichenEinstellen()

                            DiPla_KonfliktWeichWeg1(i, IndBis2, z) = 0

                        End If

                    Next z

                Else

                    For z = 0 To DiPla_DimWeichWeg1

                        If DiPla_KonfliktWeichWeg1(i, IndBis2, z) = 0 Then
                            Continue For
                        End If

                        For j = 0 To DiPla_DimWeichWeg2

                            If DiPla_KonfliktWeichWeg2(i, IndBis2, j) = DiPla_KonfliktWeichWeg1(i, IndBis2, z) Then

                                DiPla_KonfliktWeichen(i, IndBis2, DiPla_IndWeichen) = DiPla_KonfliktWeichWeg1(i, IndBis2, z)
                                DiPla_KonfliktWeiStat(i, IndBis2, DiPla_IndWeichen) = DiPla_KonfliktWeiStatWeg1(i, IndBis2, z)

                                DiPla_KonfliktWeiRich(i, IndBis2, DiPla_IndWeichen) = DiPla_KonfliktWeiRichWeg1(i, IndBis2, z)
                                DiPla_KonfliktWeiVerz(i, IndBis2, DiPla_IndWeichen) = DiPla_KonfliktWeiVerzWeg1(i, IndBis2, z)
                                DiPla_KonfliktWeiSymb(i, IndBis2, DiPla_IndWeichen) = DiPla_KonfliktWeiSymbWeg1(i, IndBis2, z)
                                DiPla_KonfliktWeiAusr(i, IndBis2, DiPla_IndWeichen) = DiPla_KonfliktWeiAusrWeg1(i, IndBis2, z)

                                Call P3207_DiPla_NaechstenIndWeichenEinstellen()

                                DiPla_KonfliktWeichWeg1(i, IndBis2, z) = 0 'in Weg 1 löschen
                                DiPla_KonfliktWeichWeg2(i, IndBis2, j) = 0 'in Weg 2 löschen

                                ' Only the first matching way-2 slot is cleared for each way-1
                                ' turnout. A duplicate in way 2 stays behind as a leftover.
                                Exit For

                            End If

                        Next

                    Next

                End If

                ' Each target track adds 1 per listed turnout to Wei_AnzProWeiche. For example, a
                ' turnout that is common to two target tracks and also left over in one way gets a
                ' count of 3. P3210 sets Wei_Ind, so it must be called before each increment.
                For z = 0 To DiPla_DimWeichen

                    If DiPla_KonfliktWeichen(i, IndBis2, z) <> 0 Then

                        Call P3210_Index_Wei_IndEinstellen(DiPla_KonfliktWeichen(i, IndBis2, z))
                        Wei_AnzProWeiche(Wei_Ind) += 1

                    End If

                Next

                If DiPla_ZweitWeg(i) = True Then

                    For z = 0 To DiPla_DimWeichWeg1

                        If DiPla_KonfliktWeichWeg1(i, IndBis2, z) <> 0 Then

                            Call P3210_Index_Wei_IndEinstellen(DiPla_KonfliktWeichWeg1(i, IndBis2, z))
                            Wei_AnzProWeiche(Wei_Ind) += 1

                        End If

                    Next z

                    For z = 0 To DiPla_DimWeichWeg2

                        If DiPla_KonfliktWeichWeg2(i, IndBis2, z) <> 0 Then

                            Call P3210_Index_Wei_IndEinstellen(DiPla_KonfliktWeichWeg2(i, IndBis2, z))
                            Wei_AnzProWeiche(Wei_Ind) += 1

                        End If

                    Next z

                End If

                ' The IndBis2 < 7 guard keeps the lookahead inside the 8 target slots. The loop
                ' stops after the last filled target.
                If IndBis2 < 7 AndAlso DiPla_ZielGleise(i, IndBis2 + 1) = 255 Then
                    Exit For
                End If

            Next IndBis2 'bisher Zweig 1 und Zweig 2 einstellen

        Next i


        'Wenn noch keine Konfliktweichen im Dienstplan enthalten sind,
        'dann ist die Dienstplanbearbeitung abgeschlossen und es kann mit der
        'Grenzsignalbearbeitung fortgesetzt werden:

        If DiPla_DimWeichen = 0 Then
            Exit Sub
        End If

        'Konfliktweichen auf Bedingungen überprüfen und übergebliebene löschen:

        For i = 0 To DiPla_Index - 1

            For IndBis2 = 0 To 7 '2

                If DiPla_ZielGleise(i, IndBis2) = 255 Then
                    Exit For
                End If

                'Konfliktweichenspeicher durchlaufen und festellen ob
                'Bedingungen für deren stellen nicht mehr gegeben sind.

                'wenn die Weiche mit weniger als 2 anderen Weichen in Konflikt ist,
                '   und nicht im Zweitweg oder im 3. Child-Gleis vorkommt (oder im Flankenschutzweg des Signals),
                '   und auf einen Abzweigweg liegt,
                '
                '   dann kein Flankenschutzweg (Wei_AnzProWeiche < 2)
                '   und der Status ist 'N', muss die weiche erhalten bleiben,
                '   um die kürzeste freie Strecke überprüfen zu können

                For z = 0 To DiPla_DimWeichen

                    If DiPla_KonfliktWeichen(i, IndBis2, z) <> 0 Then

                        Call P23A_PruefenObWeicheInGBSbenutzt(DiPla_KonfliktWeichen(i, IndBis2, z), KzWeicheInGBSbenutzt)

                        If KzWeicheInGBSbenutzt = False Then
                            ' A turnout is removed only if no shunting route uses it, and only if
                            ' this entry has ZielGleisPlus, has a single target, or the turnout's
                            ' count is below 2. A "P" turnout's count is zeroed first, so under
                            ' these conditions it is always removed. That zeroing is global, so
                            ' later entries see the turnout as unused.
                            If DiPla_ZielGleisPlus(i) = True Or DiPla_ZielGleise(i, 1) = 255 Or Wei_AnzProWeiche(DiPla_KonfliktWeichen(i, IndBis2, z)) < 2 Then
                                If Wei_Status(DiPla_KonfliktWeichen(i, IndBis2, z)) = "P" Then Wei_AnzProWeiche(DiPla_KonfliktWeichen(i, IndBis2, z)) = 0
                                If Wei_AnzProWeiche(DiPla_KonfliktWeichen(i, IndBis2, z)) < 2 Then
                                    LfdWeicheId = DiPla_KonfliktWeichen(i, IndBis2, z)
                                    DiPla_KonfliktWeichen(i, IndBis2, z) = 0
                                    ' Removal takes one use off the count, which can make the same
                                    ' turnout removable in later entries.
                                    If Wei_AnzProWeiche(LfdWeicheId) > 0 Then Wei_AnzProWeiche(LfdWeicheId) -= 1 'Neuartig eingefügt
                                End If
                            End If
                        End If

                    End If

                Next z

                ' Unlike the loop above, empty slots (0) are not skipped here. P23A reports 0 as
                ' not used.
                For z = 0 To DiPla_DimWeichWeg1

                    LfdWeicheId = DiPla_KonfliktWeichWeg1(i, IndBis2, z)

                    Call P23A_PruefenObWeicheInGBSbenutzt(LfdWeicheId, KzWeicheInGBSbenutzt)

                    If KzWeicheInGBSbenutzt = False Then
                        If DiPla_ZielGleisPlus(i) = True Or DiPla_ZielGleise(i, 1) = 255 Or Wei_AnzProWeiche(LfdWeicheId) < 2 Then
                            If Wei_Status(DiPla_KonfliktWeichWeg1(i, IndBis2, z)) = "P" Then Wei_AnzProWeiche(DiPla_KonfliktWeichWeg1(i, IndBis2, z)) = 0
                            If Wei_AnzProWeiche(DiPla_KonfliktWeichWeg1(i, IndBis2, z)) < 2 Then
                                LfdWeicheId = DiPla_KonfliktWeichWeg1(i, IndBis2, z)
                                DiPla_KonfliktWeichWeg1(i, IndBis2, z) = 0
                                If Wei_AnzProWeiche(LfdWeicheId) > 0 Then Wei_AnzProWeiche(LfdWeicheId) -= 1
                            End If
                        End If
                    End If

                Next z

                For z = 0 To DiPla_DimWeichWeg2

                    LfdWeicheId = DiPla_KonfliktWeichWeg2(i, IndBis2, z)

                    Call P23A_PruefenObWeicheInGBSbenutzt(LfdWeicheId, KzWeicheInGBSbenutzt)

                    If KzWeicheInGBSbenutzt = False Then
                        If DiPla_ZielGleisPlus(i) = True Or DiPla_ZielGleise(i, 1) = 255 Or Wei_AnzProWeiche(LfdWeicheId) < 2 Then
                            If Wei_Status(DiPla_KonfliktWeichWeg2(i, IndBis2, z)) = "P" Then Wei_AnzProWeiche(DiPla_KonfliktWeichWeg2(i, IndBis2, z)) = 0
                            If Wei_AnzProWeiche(DiPla_KonfliktWeichWeg2(i, IndBis2, z)) < 2 Then
                                LfdWeicheId = DiPla_KonfliktWeichWeg2(i, IndBis2, z)
                                DiPla_KonfliktWeichWeg2(i, IndBis2, z) = 0
                                If Wei_AnzProWeiche(LfdWeicheId) > 0 Then Wei_AnzProWeiche(LfdWeicheId) -= 1
                            End If
                        End If
                    End If

                Next z

            Next IndBis2 'bedingte Konfliktweichen löschen

        Next i

        If GBS_Gewuenscht = False Then
            Exit Sub
        End If

        'Weichen der Rangierfahrstrassen löschen, die nur einmal verwendet werden
        '   und im Dienstplan nicht mehr benutzt werden

        For z = 0 To GBS_AnzWeiStra

            For x = 0 To GBS_WeiStra_Weichen_Dim

                If GBS_WeiStra_Weichen(z, x) <> 0 Then

                    LfdWeicheId = GBS_WeiStra_Weichen(z, x)

                    ' Only turnouts used by fewer than 2 shunting routes are candidates. A turnout
                    ' also still listed in any timetable list is kept.
                    If GBS_Weichen_AnzVerwend(LfdWeicheId) < 2 Then

                        Call P23B_PruefenObWeicheInDienstplanBenutzt(LfdWeicheId, KzWeicheInGBSbenutzt)

                        If KzWeicheInGBSbenutzt = False Then
                            GBS_WeiStra_Weichen(z, x) = 0
                        End If

                    End If

                End If

            Next x

        Next z


        'was ist mit einer Weichenstartstrasse im zweiten Weg ???
        '--> ??? Eine Weichenstartstrasse kommt als ZielGleis nicht vor
        '--> außer in Services mit Ausfädelung und Grenzzeichen am schwarzen Gleis.
        '--> dann aber auch nicht als Konfliktweiche, denn der Service kann nicht gleichzeitig
        '--> von den beiden Grenzfahrstrassen verfahren werden.


    End Sub

#End Region

#Region "P23A_PruefenObWeicheInGBSbenutzt"

    ''' <summary>
    ''' Reports whether turnout w appears in any shunting route slot. Slots whose start is 255 are
    ''' scanned too.
    ''' </summary>
    Private Sub P23A_PruefenObWeicheInGBSbenutzt(ByVal w As Short, ByRef KzWeicheBenutzt As Boolean)

        Dim i As Short
        Dim j As Byte

        KzWeicheBenutzt = False

        ' Id 0 marks an empty slot and is never reported as used.
        If w = 0 Then
            Exit Sub
        End If

        For i = 0 To GBS_AnzWeiStra
            For j = 0 To GBS_WeiStra_Weichen_Dim
                If GBS_WeiStra_Weichen(i, j) = w Then
                    KzWeicheBenutzt = True
                    Exit Sub
                End If
            Next
        Next


    End Sub

#End Region

#Region "P23B_PruefenObWeicheInDienstplanBenutzt"


    ''' <summary>
    ''' Reports whether turnout w is still in any conflict, way-1 or way-2 list of the timetable.
    ''' There is no guard for 0, so a 0 would match the first empty slot. The only caller passes
    ''' nonzero ids.
    ''' </summary>
    Private Sub P23B_PruefenObWeicheInDienstplanBenutzt(ByVal w As Short, ByRef KzWeicheBenutzt As Boolean)

        Dim j, x, y As Byte

        KzWeicheBenutzt = False

        For j = 0 To DiPla_Index - 1
            For y = 0 To 7 '2
                ' As in the main method, targets after the first 255 are not searched.
                If DiPla_ZielGleise(j, y) = 255 Then
                    Exit For
                End If
                For x = 0 To DiPla_DimWeichen
                    If DiPla_KonfliktWeichen(j, y, x) = w Then
                        KzWeicheBenutzt = True
                        Exit Sub
                    End If
                Next
                For x = 0 To DiPla_DimWeichWeg1
                    If DiPla_KonfliktWeichWeg1(j, y, x) = w Then
                        KzWeicheBenutzt = True
                        Exit Sub
                    End If
                Next
                For x = 0 To DiPla_DimWeichWeg2
                    If DiPla_KonfliktWeichWeg2(j, y, x) = w Then
                        KzWeicheBenutzt = True
                        Exit Sub
                    End If
                Next
            Next
        Next

    End Sub

#End Region

End Class
