' Fills the shared SteuStreck_* grids (Typ, BedArt, BedValue1, BedValue2, BedRicht, BedGrust,
' Symbol, Ausrichtung) with a layout of condition and switch entries, addressed through the shared
' cursor StX/StY. P25_SteuerStreckeDefinieren lays out an entry block, then one column group per
' DiPla target, then an optional Prio column, the output signal rows, the node and switch rows
' and, when GBS is wanted, a loop section. Along the way it records the Aus_/Ein_ coordinate
' pairs, which are handed to P46_SprungTabelleVerwalten at the end. A P4xxx helper is called
' first, then the fields of the entry that follows it are written at the cursor cell. Many calls
' to P95_SteuStreckXErhoehen are followed by a KzFehler check that returns at once. The largest X
' and Y reached are collected in AdrHoechsteX_InSteu/AdrHoechsteY_InSteu and copied into the
' published size fields at the end.
Partial Public Class Form33
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs in fixed stages that share the cursor StX/StY: P29_PrioKonfliktFeststellen, the cursor
    ''' reset, the entry block, the per-target loop, the Prio column, the output rows and the
    ''' optional GBS section. The labels SprungNaechsteZiel, SprungLblTeilWege, SprungTeilWeie,
    ''' FehlerAuflistung and SprungLblGroEnd tie these stages together, so moving code across a
    ''' label changes which paths run it. If KzFehler is already set after the first X step, nothing
    ''' is laid out and SteuStr_X_High/SteuStr_Y_High stay at 1.
    ''' </summary>
    Private Sub P25_SteuerStreckeDefinieren()

        ' Most counters are Byte, so they hold 0 to 255 only. Sums such as AnzHoriZwiSchri, Dy or
        ' WierSteuAbs_X must stay in that range, and a difference that falls below zero cannot be
        ' stored in them.
        Dim AnzHoriZwiSchri, VorReiZiel, StX_Start, DiPla_AkZiNr, k, x, z, Dy, Wie, WierSteuAbs_X, _
            MaxAnzVertZwiSchri, LetStart, LetZie, ZaehlerLaengeSteuleisZwikreisStart, _
            ZaehlerLaengeSteuleisGAnfang As Byte

        ' i is the index over the conflict tables, and in the GBS section it is also the count of
        ' true Dare cells and a column number. KnoWei_Ind walks nodes and switches, and WeiStr_Ind
        ' walks the GBS_WeiStra routes.
        Dim i, Zaehler, KnoWei_Ind, WeiStr_Ind As Short

        ' KzSchreiben marks the first start written for a GBS target. NeuerLauf is true only while
        ' the first GBS target row is written. ZeitabstandFahrtstreifenAnfang turns true on the
        ' row of LetZie. KzNeuZielNr is set once and passed to P4511_Signal for every route.
        Dim KzSchreiben, KzNeuZielNr, NeuerLauf, ZeitabstandFahrtstreifenAnfang As Boolean

        ' These local arrays get indices 0 to 51 by ReDim only in the GBS section, so they are
        ' Nothing before that point and must not be touched earlier.
        Dim BoKno_Stra_VorFehlt(), KzNachAuto() As Boolean

        Dim Dare(,) As Boolean

        Dim GrZaehler(), AltReRef() As Byte

        'Vorbesetzung
        Call P29_PrioKonfliktFeststellen()

        'Koordinatennummerierung X/Y
        SteuStr_X_High = 1
        SteuStr_Y_High = 1
        ' The cursor and SprArbInd start at 0 on every run, so each call lays the grid out from
        ' the same origin. DiPla_AkZiNr is still at its default of 0 when passed to the first X
        ' step.
        StX = 0
        StY = 0
        SprArbInd = 0
        ' If this first X step sets KzFehler, the whole layout below is skipped, including the
        ' final update of the size fields.
        Call P95_SteuStreckXErhoehen(1, DiPla_AkZiNr)

        If Not KzFehler Then

            '-----------------------------------------------------------------------------------------------
            '----------Bereich zw.Streckenanfang/Ende für alle AnzGes-Diagrammzeile bis hinter mJüP--------
            '-----------------------------------------------------------------------------------------------

            'Festlegen Eingangsweichen und schalten

            Call P96_SteuStreckYErhoehen(10)
            ' The entry block takes 10 rows, so 10 is the starting height mark that every later
            ' row is compared against.
            AdrHoechsteY_InSteu = 10
            If PlanEx_Main.GBS_Gewuenscht Then

                Call P4000B_SteuerkreisEingang_MitGBS()

                'Deklaration der globalen Symbolschaltvariablen G/G-Schaltung
                Aus_Auto_GSMS_X = 13
                Aus_Auto_GSMS_Y = 5
                Ein_Auto_GSMS_X = 5
                Ein_Auto_GSMS_Y = 9
                ' These GBS cells are taken relative to the cursor before the X step of 14 further
                ' down, so they point into the block drawn by P4000B_SteuerkreisEingang_MitGBS.
                ' The fixed Aus_Auto_GSMS and Ein_Auto_GSMS cells set just before them are
                ' absolute; P46_SprungTabelleVerwalten pairs them at the end of the GBS section.
                GBSSchaEinGleis_X = StX + 11
                GBSSchaEinGleis_Y = StY
                GBSWeicheEin_X = StX + 12
                GBSWeicheEin_Y = StY
                GBSSchaSynEinGleis_X = StX + 12
                GBSSchaSynEinGleis_Y = StY + 1
                GBSWeicheSynEin_X = StX + 12
                GBSWeicheSynEin_Y = StY + 3
                GBSSchaSynAusGleis_X = StX + 4
                GBSSchaSynAusGleis_Y = StY + 8
                GBSWeicheSynAus_X = StX + 2
                GBSWeicheSynAus_Y = StY + 8
                GBSSchaStaAusGleis_X = StX + 1
                GBSSchaStaAusGleis_Y = StY + 8

                ' This G entry sits at column StX + 11, the same cell recorded as GBSSchaEinGleis,
                ' so the entry and that coordinate must be moved together.
                SteuStreck_Typ(StX + 11, StY) = "G"c
                SteuStreck_BedArt(StX + 11, StY) = "E"c  'Rücksetzbedingung
                SteuStreck_BedValue1(StX + 11, StY) = 0
                SteuStreck_BedValue2(StX + 11, StY) = 0
                SteuStreck_BedRicht(StX + 11, StY) = "N"c
                SteuStreck_BedGrust(StX + 11, StY) = "N"c
                SteuStreck_OhneNaba(StX + 11, StY) = "N"c

            Else

                ' Without GBS none of the GBS cells are recorded here. The loop section that reads
                ' them runs only when GBS is wanted.
                Call P4000A_SteuerkreisEingang_OhneGBS()

            End If

            ' A KzFehler raised by this step returns before any target column is written. The
            ' first target column group begins right after the entry block.
            Call P95_SteuStreckXErhoehen(14, DiPla_AkZiNr)     'StX = 14
            If KzFehler Then Exit Sub

            'Festlegen Startsignale
            StartSig_X = 1
            ' The start signal, automatic input and Reset cells are fixed coordinates inside the
            ' entry block and do not depend on the cursor.
            StartSig_Y = 7
            Ein_Auto_Auto_X = 1
            Ein_Auto_Auto_Y = 10

            'Firstzielermittlungsschritte
            Reset_X = 2
            Reset_Y = 2

            'Festlegen Bedingungen und Konfliktzielsignale (GSMS und GSRE/GSER)

            DiPla_AkZiNr = 0
            ' One pass per DiPla target: DiPla_AkZiNr counts up from 0, and the pass ends at
            ' SprungNaechsteZiel once it reaches DiPla_Index. Because the test sits at the bottom,
            ' target 0 is processed even when DiPla_Index is 0. A pass follows one of three paths:
            ' alternative targets (AnzZieleInDerDA > 0), a relevant Zweitweg, or the plain path
            ' starting with P4001_Anmeldung. The first two jump to SprungNaechsteZiel and skip the
            ' plain path.
            Do 'Zielnummernermittlung über Gesamtanzahl
                ' Both step counts are reset for each target. AnzHoriZwiSchri stays 0 on the plain
                ' path, so the advance at SprungNaechsteZiel adds nothing there beyond the step of
                ' 2 the plain path makes itself.
                AnzHoriZwiSchri = 0
                AnzHoriZwiSchritte = 0

                Call P61_ErmittelnAnzahlZiele(DiPla_AkZiNr)

                ' For a target without alternative targets the three shared-conflict flags are
                ' cleared. With alternatives, P26_GemeinsameZielKonflikteFeststellen is called to
                ' set them. In this method they are read only inside the alternative branch.
                If AnzZieleInDerDA = 0 Then
                    KzGemKnotenKonflikt = False
                    KzGemWeichenKonflikt = False
                    KzGemPassZieKonflikt = False
                Else
                    ' Width of the alternative column group: 3 columns for the first alternative
                    ' and 4 for each further one. With AnzZieleInDerDA = 3 it is 2 * 4 + 3 = 11,
                    ' which equals the steps of 3, 4 and 4 made by the k loop below.
                    AnzHoriZwiSchritte = (AnzZieleInDerDA - 1) * 4 + 3
                    'Der Ablauf der Weichenschaltung bei mehreren FZ ist problematisch:
                    'Da jetzt beim ersten FZ nur eine den Bedingungen erfüllende Weiche dem Signal zugeordnet wird und die anderen erst beim
                    '                   nächsten FZ erscheinen, kann es passieren, daß die erste Weiche schon wieder weggeschaltet wird, bevor das 
                    '                   Folgesignal sie wieder verriegelt hat. -> ALLE ZUR ZUGSTRASSE GEHÖRIGEN WEICHEN VON DER ANMELDUNG AN ÜBERWACHEN!

                    Call P26_GemeinsameZielKonflikteFeststellen(DiPla_AkZiNr)

                    '-----------------------------------------------------------------------------------------------
                    '--------------------------------Bereich unmittelbar hinter Einfahrweiche-----------------------
                    '------------------------------------------------------Anmeldebedingung------------------------
                    '-----------------------------------------------------------------------------------------------

                    Call P4201_AltZiele_Anmeldung(AnzHoriZwiSchritte)
                    ' An entry is a fixed set of fields at one cell: kind in BedArt, referenced
                    ' number in BedValue1, an index or 0 in BedValue2, then BedRicht and BedGrust.
                    ' The A entry carries the target number itself, and the row step after it is 1
                    ' while condition entries take 2.
                    SteuStreck_BedArt(StX, StY) = "A"c
                    SteuStreck_BedValue1(StX, StY) = DiPla_AkZiNr
                    SteuStreck_BedValue2(StX, StY) = 0
                    SteuStreck_BedRicht(StX, StY) = "N"c
                    SteuStreck_BedGrust(StX, StY) = "F"c
                    Call P96_SteuStreckYErhoehen(1)

                    If KzPrio Then

                        ' The P entry is written only when prioritisation is active (KzPrio) and
                        ' this target is not itself prioritised. Prioritised targets get their Q
                        ' entry in the Prio column instead.
                        If DiPla_Prioritaet(DiPla_AkZiNr) = False Then
                            Call P4203_AltZiele_Gemeinsame_Bedingung(AnzHoriZwiSchritte)
                            SteuStreck_BedArt(StX, StY) = "P"c
                            SteuStreck_BedValue1(StX, StY) = 0
                            SteuStreck_BedValue2(StX, StY) = 0
                            SteuStreck_BedRicht(StX, StY) = "N"c
                            SteuStreck_BedGrust(StX, StY) = "F"c
                            Call P96_SteuStreckYErhoehen(2)
                        End If
                    End If

                    ' A target with alternative targets must not also have a Zweitweg. This
                    ' combination goes to FehlerAuflistung, which sets KzFehler and skips the rest
                    ' of the layout.
                    If DiPla_ZweitWeg(DiPla_AkZiNr) = True Then
                        GoTo FehlerAuflistung
                    End If

                    'Gemeinsamen Knotenkonflikt prüfen 
                    If KzGemKnotenKonflikt Then
                        ' Shared conflicts are indexed by target and slot, and a slot holding 0 is
                        ' empty. Each non-zero slot gets its own two-row K entry. The switch table
                        ' (W) and the passive-target table (V) are handled the same way.
                        For i = 0 To DiPla_DimGemKnoten Step 1
                            If DiPla_GemKnotenKonflikte(DiPla_AkZiNr, i) <> 0 Then
                                Call P4203_AltZiele_Gemeinsame_Bedingung(AnzHoriZwiSchritte)
                                SteuStreck_BedArt(StX, StY) = "K"c
                                SteuStreck_BedValue1(StX, StY) = DiPla_GemKnotenKonflikte(DiPla_AkZiNr, i)
                                SteuStreck_BedValue2(StX, StY) = 0
                                SteuStreck_BedRicht(StX, StY) = "Y"c
                                SteuStreck_BedGrust(StX, StY) = "A"c
                                Call P96_SteuStreckYErhoehen(2)
                            End If
                        Next i
                    End If

                    'Gemeinsamen Weichenkonflikt prüfen 
                    If KzGemWeichenKonflikt Then
                        For i = 0 To DiPla_DimGemWeichen Step 1
                            If DiPla_GemWeichenKonflikte(DiPla_AkZiNr, i) <> 0 Then
                                Call P4203_AltZiele_Gemeinsame_Bedingung(AnzHoriZwiSchritte)
                                SteuStreck_BedArt(StX, StY) = "W"c
                                SteuStreck_BedValue1(StX, StY) = DiPla_GemWeichenKonflikte(DiPla_AkZiNr, i)
                                SteuStreck_BedValue2(StX, StY) = 0
                                SteuStreck_BedRicht(StX, StY) = "Y"c
                                SteuStreck_BedGrust(StX, StY) = "A"c
                                Call P96_SteuStreckYErhoehen(2)
                            End If
                        Next i
                    End If

                    'Gemeinsamen Passiver-Zielkonflikt prüfen 
                    If KzGemPassZieKonflikt Then
                        For i = 0 To DiPla_DimGemPassZie Step 1
                            If DiPla_GemPassZieKonflikte(DiPla_AkZiNr, i) <> 0 Then
                                Call P4203_AltZiele_Gemeinsame_Bedingung(AnzHoriZwiSchritte)
                                SteuStreck_BedArt(StX, StY) = "V"c
                                SteuStreck_BedValue1(StX, StY) = DiPla_GemPassZieKonflikte(DiPla_AkZiNr, i)
                                SteuStreck_BedValue2(StX, StY) = 0
                                SteuStreck_BedRicht(StX, StY) = "Y"c
                                SteuStreck_BedGrust(StX, StY) = "A"c
                                Call P96_SteuStreckYErhoehen(2)
                            End If
                        Next i
                    End If

                    ' VorReiZiel keeps the row below the shared block. Each alternative column in
                    ' the k loop restarts at this row, so all alternatives line up beside one
                    ' another. The start helper gets 'O' when the first target has no conflicts
                    ' and 'M' otherwise.
                    VorReiZiel = StY + 1

                    'AltZielStart
                    'AltZielBedingungErstesZiel
                    If AnzKonflikteProZiel(0) = 0 Then
                        '"O" Einfach und keine weiteren AltZiele, Ausgangssituation DA "O"
                        Call P4204_AltZiele_ErstwegBedingung_Start_Und_UebergangZumZAltZiel(AnzHoriZwiSchritte, "O"c)
                    Else
                        Call P4204_AltZiele_ErstwegBedingung_Start_Und_UebergangZumZAltZiel(AnzHoriZwiSchritte, "M"c)
                    End If

                    ' The first target's Z entry uses ZielGleise index 0. Its BedGrust goes into
                    ' the row below the entry, while K, W and V entries keep BedGrust in their own
                    ' row.
                    SteuStreck_BedArt(StX, StY) = "Z"c
                    SteuStreck_BedValue1(StX, StY) = DiPla_ZielGleise(DiPla_AkZiNr, 0)
                    SteuStreck_BedValue2(StX, StY) = 0
                    SteuStreck_BedRicht(StX, StY) = "Y"c
                    SteuStreck_BedGrust(StX, StY + 1) = "A"c
                    Call P96_SteuStreckYErhoehen(2)

                    If AnzKonflikteProZiel(0) <> 0 Then

                        ' Zaehler counts across node, switch and passive-target conflicts
                        ' together. The Mitte helper is used until Zaehler reaches
                        ' AnzKonflikteProZiel(0), and that conflict gets the Ende helper. Example:
                        ' a count of 3 with one node and two switch conflicts gives Mitte, Mitte,
                        ' Ende.
                        Zaehler = 1

                        For i = 0 To DiPla_DimKnoten Step 1
                            'Knotenkonflikt prüfen
                            If DiPla_KonfliktKnoten(DiPla_AkZiNr, 0, i) <> 0 Then
                                If Zaehler < AnzKonflikteProZiel(0) Then
                                    Call P4209_AltZiele_ErstZielBedingung_Mitte()
                                Else
                                    Call P4210_AltZiele_ErstZielBedingung_Ende()
                                End If
                                SteuStreck_BedArt(StX, StY) = "K"c
                                SteuStreck_BedValue1(StX, StY) = DiPla_KonfliktKnoten(DiPla_AkZiNr, 0, i)
                                SteuStreck_BedValue2(StX, StY) = 0
                                SteuStreck_BedRicht(StX, StY) = "Y"c
                                SteuStreck_BedGrust(StX, StY) = "A"c
                                Call P96_SteuStreckYErhoehen(2)
                                Zaehler = Zaehler + 1
                            End If
                        Next i

                        For i = 0 To DiPla_DimWeichen Step 1
                            'Weichenkonflikt prüfen
                            If DiPla_KonfliktWeichen(DiPla_AkZiNr, 0, i) <> 0 Then
                                If Zaehler < AnzKonflikteProZiel(0) Then
                                    Call P4209_AltZiele_ErstZielBedingung_Mitte()
                                Else
                                    Call P4210_AltZiele_ErstZielBedingung_Ende()
                                End If
                                SteuStreck_BedArt(StX, StY) = "W"c
                                SteuStreck_BedValue1(StX, StY) = DiPla_KonfliktWeichen(DiPla_AkZiNr, 0, i)
                                SteuStreck_BedValue2(StX, StY) = 0
                                SteuStreck_BedRicht(StX, StY) = "Y"c
                                SteuStreck_BedGrust(StX, StY) = "A"c
                                Call P96_SteuStreckYErhoehen(2)
                                Zaehler = Zaehler + 1
                            End If
                        Next i

                        For i = 0 To DiPla_DimPassZie Step 1
                            'Konfliktpassierzielüberfahrt prüfen
                            If DiPla_KonfliktPassZie(DiPla_AkZiNr, 0, i) <> 0 Then
                                If Zaehler < AnzKonflikteProZiel(0) Then
                                    Call P4209_AltZiele_ErstZielBedingung_Mitte()
                                Else
                                    Call P4210_AltZiele_ErstZielBedingung_Ende()
                                End If
                                SteuStreck_BedArt(StX, StY) = "V"c
                                SteuStreck_BedValue1(StX, StY) = DiPla_KonfliktPassZie(DiPla_AkZiNr, 0, i)
                                SteuStreck_BedValue2(StX, StY) = 0
                                SteuStreck_BedRicht(StX, StY) = "Y"c
                                SteuStreck_BedGrust(StX, StY) = "A"c
                                Call P96_SteuStreckYErhoehen(2)
                                Zaehler = Zaehler + 1
                            End If
                        Next i

                    End If

                    ' The G entry closes the first target's column and stores the target number
                    ' with BedValue2 = 0, which sets it apart from the alternatives' G entries.
                    Call P4211_AltZiele_ErstZiel_Schalt()
                    SteuStreck_BedArt(StX, StY) = "G"c
                    SteuStreck_BedValue1(StX, StY) = DiPla_AkZiNr
                    SteuStreck_BedValue2(StX, StY) = 0
                    SteuStreck_BedRicht(StX, StY) = "N"c
                    SteuStreck_BedGrust(StX, StY) = "N"c
                    Call P96_SteuStreckYErhoehen(2)

                    ' The 3 is the extra advance made at SprungNaechsteZiel. It comes on top of
                    ' the AnzHoriZwiSchritte columns the k loop itself moves across.
                    AnzHoriZwiSchri = AnzHoriZwiSchri + 3
                    StX_Start = StX
                    If StY > AdrHoechsteY_InSteu Then AdrHoechsteY_InSteu = StY
                    ' k runs from 1 to AnzZieleInDerDA. It selects the alternative in
                    ' DiPla_ZielGleise(target, k) and in the per-target conflict tables, whose
                    ' index 0 belongs to the first target.
                    k = 1 'Zielnummer im Diagramm

                    Do 'Hier beginnt die Behandlung des Zweigs

                        Zaehler = 1

                        ' The first alternative sits 3 columns right of the first target's column,
                        ' and each further one 4 columns right of the previous one.
                        If k = 1 Then
                            Call P95_SteuStreckXErhoehen(3, DiPla_AkZiNr)
                        Else
                            Call P95_SteuStreckXErhoehen(4, DiPla_AkZiNr)
                        End If
                        If KzFehler Then Exit Sub

                        ' Each alternative starts on the row VorReiZiel instead of continuing
                        ' below the previous column, so the columns stand side by side.
                        StY = VorReiZiel

                        ' The last alternative (k = AnzZieleInDerDA) gets the Ende helper, middle
                        ' ones the Mitte helper. The same test later chooses P4207 for every
                        ' condition of the last alternative, while a middle alternative uses P4213
                        ' until its last conflict and then P4214.
                        If AnzZieleInDerDA = k Then
                            Call P4206_AltZiele_AlternativZiel_Ende()
                        Else
                            Call P4205_AltZiele_AlternativZiel_Mitte()
                        End If
                        ' The Z entry is in the alternative's own column StX, but its BedGrust,
                        ' conditions and switch go one column right, at StX + 1. BedValue2 = k
                        ' records which alternative it is, and BedRicht is X rather than Y.
                        SteuStreck_BedArt(StX, StY) = "Z"c
                        SteuStreck_BedValue1(StX, StY) = DiPla_ZielGleise(DiPla_AkZiNr, k)
                        SteuStreck_BedValue2(StX, StY) = k
                        SteuStreck_BedRicht(StX, StY) = "X"c
                        SteuStreck_BedGrust(StX + 1, StY) = "F"c
                        Call P96_SteuStreckYErhoehen(1)

                        'Knotenkonflikt prüfen
                        For i = 0 To DiPla_DimKnoten Step 1
                            If DiPla_KonfliktKnoten(DiPla_AkZiNr, k, i) <> 0 Then
                                If AnzZieleInDerDA = k Then
                                    Call P4207_AltZiele_AltZiel_Bedingung()
                                Else
                                    ' Zaehler was reset to 1 at the top of this k pass and counts
                                    ' this alternative's conflicts across all three kinds,
                                    ' compared with AnzKonflikteProZiel(k).
                                    If Zaehler < AnzKonflikteProZiel(k) Then
                                        Call P4213_AltZiele_Mittlere_BedMitte()
                                    Else
                                        Call P4214_AltZiele_Mittlere_BedEnde()
                                    End If
                                End If
                                SteuStreck_BedArt(StX + 1, StY) = "K"c
                                SteuStreck_BedValue1(StX + 1, StY) = DiPla_KonfliktKnoten(DiPla_AkZiNr, k, i)
                                SteuStreck_BedValue2(StX + 1, StY) = 0
                                SteuStreck_BedRicht(StX + 1, StY) = "Y"c
                                SteuStreck_BedGrust(StX + 1, StY) = "A"c
                                Call P96_SteuStreckYErhoehen(2)
                                Zaehler = Zaehler + 1
                            End If
                        Next i

                        'Weichenkonflikt prüfen, AltZielBedingung MiddMitte Maximal
                        For i = 0 To DiPla_DimWeichen Step 1
                            If DiPla_KonfliktWeichen(DiPla_AkZiNr, k, i) <> 0 Then
                                If AnzZieleInDerDA = k Then
                                    Call P4207_AltZiele_AltZiel_Bedingung()
                                Else
                                    If Zaehler < AnzKonflikteProZiel(k) Then
                                        Call P4213_AltZiele_Mittlere_BedMitte()
                                    Else
                                        Call P4214_AltZiele_Mittlere_BedEnde()
                                    End If
                                End If
                                SteuStreck_BedArt(StX + 1, StY) = "W"c
                                SteuStreck_BedValue1(StX + 1, StY) = DiPla_KonfliktWeichen(DiPla_AkZiNr, k, i)
                                SteuStreck_BedValue2(StX + 1, StY) = 0
                                SteuStreck_BedRicht(StX + 1, StY) = "Y"c
                                SteuStreck_BedGrust(StX + 1, StY) = "A"c
                                Call P96_SteuStreckYErhoehen(2)
                                Zaehler = Zaehler + 1
                            End If
                        Next i

                        'Konfliktpassierzielüberfahrt prüfen, AltZielBedingung MiddMitte Maximal
                        For i = 0 To DiPla_DimPassZie Step 1
                            If DiPla_KonfliktPassZie(DiPla_AkZiNr, k, i) <> 0 Then
                                If AnzZieleInDerDA = k Then
                                    Call P4207_AltZiele_AltZiel_Bedingung()
                                Else
                                    If Zaehler < AnzKonflikteProZiel(k) Then
                                        Call P4213_AltZiele_Mittlere_BedMitte()
                                    Else
                                        Call P4214_AltZiele_Mittlere_BedEnde()
                                    End If
                                End If
                                SteuStreck_BedArt(StX + 1, StY) = "V"c
                                SteuStreck_BedValue1(StX + 1, StY) = DiPla_KonfliktPassZie(DiPla_AkZiNr, k, i)
                                SteuStreck_BedValue2(StX + 1, StY) = 0
                                SteuStreck_BedRicht(StX + 1, StY) = "Y"c
                                SteuStreck_BedGrust(StX + 1, StY) = "A"c
                                Call P96_SteuStreckYErhoehen(2)
                                Zaehler = Zaehler + 1
                            End If
                        Next i

                        ' An alternative's G entry carries both the target number and k, so the
                        ' switch entries of one target differ in BedValue2.
                        Call P4212_AltZiele_AbZweiteZiel_Schalt()
                        SteuStreck_BedArt(StX + 1, StY) = "G"c
                        SteuStreck_BedValue1(StX + 1, StY) = DiPla_AkZiNr
                        SteuStreck_BedValue2(StX + 1, StY) = k
                        SteuStreck_BedRicht(StX + 1, StY) = "N"c
                        SteuStreck_BedGrust(StX + 1, StY) = "N"c
                        Call P96_SteuStreckYErhoehen(2)

                        ' The height mark is updated after every alternative, because each column
                        ' restarts at VorReiZiel and any of them may reach furthest down.
                        If StY > AdrHoechsteY_InSteu Then AdrHoechsteY_InSteu = StY

                        k = k + 1

                        ' The loop ends after the last alternative. With AnzZieleInDerDA = 2 it
                        ' runs for k = 1 and k = 2.
                        If k > AnzZieleInDerDA Then Exit Do 'k-Schleife

                    Loop

                    ' Skips both the Zweitweg path and the plain path for this target.
                    GoTo SprungNaechsteZiel 'Schleifensprung

                End If

                ' Reached only when AnzZieleInDerDA is 0. A relevant Zweitweg ends in a GoTo to
                ' SprungNaechsteZiel. An irrelevant one is switched off and reported, then laid
                ' out by the plain path further down.
                If DiPla_ZweitWeg(DiPla_AkZiNr) Then

                    'Zweitweg-Behandlung

                    Call P28_ErmObZweitwegRelevant(DiPla_AkZiNr)
                    'Anmeldebedingung gilt für Zweitweg, in Ausgang ist alter Weg im Zweitwegfall noch unterhalb schon festgelegt

                    If KzZweitwegRelevant = False Then
                        ' The Zweitweg mark is cleared for this target. In row 0 of DiPla_Weg_X,
                        ' the slot after the first entry equal to 128 is set to 255.
                        DiPla_ZweitWeg(DiPla_AkZiNr) = False
                        For i = 0 To DiPla_DimWeg Step 1
                            If DiPla_Weg_X(DiPla_AkZiNr, 0, i) = 128 Then
                                DiPla_Weg_X(DiPla_AkZiNr, 0, i + 1) = 255
                                Exit For
                            End If
                        Next i
                        ' Reported with kind H. The insert is the one-based target number, so
                        ' index 4 appears as 5. This method does not set KzFehler here, unlike at
                        ' FehlerAuflistung, and layout continues.
                        Call P98_FehlerBehandlungGrundstellen()
                        Fehl_Art = "H"c
                        Fehl_Code = "H-F33-P2508"
                        Fehl_Inserts(0) = (DiPla_AkZiNr + 1).ToString
                        Fehl_Detail = True
                        Call P99_FehlerBehandlung()

                        Me.Refresh()

                    Else

                        Call P62_ErmittelnAnzahlZielkonflikte(DiPla_AkZiNr, 0)

                        Call P63_ErmAnzahlHorizontZwiSchriBeiZweitweg()
                        ' AnzHoriZwiSchritte is read right after
                        ' P63_ErmAnzahlHorizontZwiSchriBeiZweitweg. The advance at
                        ' SprungNaechsteZiel is 3 more than it, because the Zweitweg branch writes
                        ' at StX, StX + 3 and StX + 4 without moving the cursor itself. Example: a
                        ' value of 4 puts the next target 7 columns right.
                        AnzHoriZwiSchri = AnzHoriZwiSchri + 3 + AnzHoriZwiSchritte

                        Call P4101_Zweitweg_Anmeldung(AnzHoriZwiSchritte)
                        SteuStreck_BedArt(StX, StY) = "A"c
                        SteuStreck_BedValue1(StX, StY) = DiPla_AkZiNr
                        SteuStreck_BedValue2(StX, StY) = 0
                        SteuStreck_BedRicht(StX, StY) = "N"c
                        SteuStreck_BedGrust(StX, StY) = "F"c
                        Call P96_SteuStreckYErhoehen(1)

                        If KzPrio Then

                            If DiPla_Prioritaet(DiPla_AkZiNr) = False Then
                                Call P4103_Zweitweg_Gemeinsame_Bedingung(AnzHoriZwiSchritte)
                                SteuStreck_BedArt(StX, StY) = "P"c
                                SteuStreck_BedValue1(StX, StY) = 0
                                SteuStreck_BedValue2(StX, StY) = 0
                                SteuStreck_BedRicht(StX, StY) = "N"c
                                SteuStreck_BedGrust(StX, StY) = "F"c
                                Call P96_SteuStreckYErhoehen(2)
                            End If
                        End If


                        ' Unlike the P entry, this helper call and the Z entry are written in
                        ' every relevant Zweitweg, with ZielGleise index 0.
                        Call P4103_Zweitweg_Gemeinsame_Bedingung(AnzHoriZwiSchritte)

                        SteuStreck_BedArt(StX, StY) = "Z"c
                        SteuStreck_BedValue1(StX, StY) = DiPla_ZielGleise(DiPla_AkZiNr, 0)
                        SteuStreck_BedValue2(StX, StY) = 0
                        SteuStreck_BedRicht(StX, StY) = "Y"c
                        SteuStreck_BedGrust(StX, StY + 1) = "A"c
                        Call P96_SteuStreckYErhoehen(2)


                        'Gemeinsamen Knotenkonflikt prüfen 
                        If AnzBedGem <> 0 Then

                            ' When AnzBedGem is non-zero, the first-target conflicts (table index
                            ' 0) are written as conditions shared by both ways, each taking two
                            ' rows.
                            For i = 0 To DiPla_DimKnoten Step 1
                                If DiPla_KonfliktKnoten(DiPla_AkZiNr, 0, i) <> 0 Then
                                    Call P4103_Zweitweg_Gemeinsame_Bedingung(AnzHoriZwiSchritte)
                                    SteuStreck_BedArt(StX, StY) = "K"c
                                    SteuStreck_BedValue1(StX, StY) = DiPla_KonfliktKnoten(DiPla_AkZiNr, 0, i)
                                    SteuStreck_BedValue2(StX, StY) = 0
                                    SteuStreck_BedRicht(StX, StY) = "Y"c
                                    SteuStreck_BedGrust(StX, StY) = "A"c
                                    Call P96_SteuStreckYErhoehen(2)
                                End If
                            Next i

                            'Gemeinsamen Weichenkonflikt prüfen 
                            For i = 0 To DiPla_DimWeichen Step 1
                                If DiPla_KonfliktWeichen(DiPla_AkZiNr, 0, i) <> 0 Then
                                    Call P4103_Zweitweg_Gemeinsame_Bedingung(AnzHoriZwiSchritte)
                                    SteuStreck_BedArt(StX, StY) = "W"c
                                    SteuStreck_BedValue1(StX, StY) = DiPla_KonfliktWeichen(DiPla_AkZiNr, 0, i)
                                    SteuStreck_BedValue2(StX, StY) = 0
                                    SteuStreck_BedRicht(StX, StY) = "Y"c
                                    SteuStreck_BedGrust(StX, StY) = "A"c
                                    Call P96_SteuStreckYErhoehen(2)
                                End If
                            Next i

                            'Gemeinsamen Passiver-Zielkonflikt prüfen 
                            For i = 0 To DiPla_DimPassZie Step 1
                                If DiPla_KonfliktPassZie(DiPla_AkZiNr, 0, i) <> 0 Then
                                    Call P4103_Zweitweg_Gemeinsame_Bedingung(AnzHoriZwiSchritte)
                                    SteuStreck_BedArt(StX, StY) = "V"c
                                    SteuStreck_BedValue1(StX, StY) = DiPla_KonfliktPassZie(DiPla_AkZiNr, 0, i)
                                    SteuStreck_BedValue2(StX, StY) = 0
                                    SteuStreck_BedRicht(StX, StY) = "Y"c
                                    SteuStreck_BedGrust(StX, StY) = "A"c
                                    Call P96_SteuStreckYErhoehen(2)
                                End If
                            Next i

                        End If


                        ' Here VorReiZiel = StY, not StY + 1 as in the alternative branch. The
                        ' second way starts one row below it.
                        VorReiZiel = StY

                        Zaehler = 1 'Nummer des FZ = 1
                        ' With AnzBedWeg1 = 1, every first-way conflict gets the start helper with
                        ' 'O'. Otherwise Zaehler picks the helper: 1 gives the start with 'M',
                        ' Zaehler = AnzBedWeg1 gives Ende, and any other value gives Mitte. Case 1
                        ' is tested first. Example with AnzBedWeg1 = 3: start 'M', Mitte, Ende.
                        Select Case AnzBedWeg1
                            Case 1

                                For i = 0 To DiPla_DimKnoWeg1 Step 1
                                    'Knotenkonflikt prüfen
                                    If DiPla_KonfliktKnoWeg1(DiPla_AkZiNr, 0, i) <> 0 Then
                                        Call P4105_Zweitweg_ErstwegBedingung_Start_Und_UebergangZumZweitweg("O"c) 'Nur ersten weg, Start und weitere ZW Ziele
                                        SteuStreck_BedArt(StX, StY) = "K"c
                                        SteuStreck_BedValue1(StX, StY) = DiPla_KonfliktKnoWeg1(DiPla_AkZiNr, 0, i)
                                        SteuStreck_BedValue2(StX, StY) = 0
                                        SteuStreck_BedRicht(StX, StY) = "Y"c
                                        SteuStreck_BedGrust(StX, StY) = "A"c
                                        Call P96_SteuStreckYErhoehen(2)
                                    End If
                                Next i

                                For i = 0 To DiPla_DimWeichWeg1 Step 1
                                    'Weichenkonflikt prüfen
                                    If DiPla_KonfliktWeichWeg1(DiPla_AkZiNr, 0, i) <> 0 Then
                                        Call P4105_Zweitweg_ErstwegBedingung_Start_Und_UebergangZumZweitweg("O"c)
                                        SteuStreck_BedArt(StX, StY) = "W"c
                                        SteuStreck_BedValue1(StX, StY) = DiPla_KonfliktWeichWeg1(DiPla_AkZiNr, 0, i)
                                        SteuStreck_BedValue2(StX, StY) = 0
                                        SteuStreck_BedRicht(StX, StY) = "Y"c
                                        SteuStreck_BedGrust(StX, StY) = "A"c
                                        Call P96_SteuStreckYErhoehen(2)
                                    End If
                                Next i

                                For i = 0 To DiPla_DimPassZieWeg1 Step 1
                                    'Konfliktpassierzielüberfahrt prüfen
                                    If DiPla_KonfliktPassZieWeg1(DiPla_AkZiNr, 0, i) <> 0 Then
                                        Call P4105_Zweitweg_ErstwegBedingung_Start_Und_UebergangZumZweitweg("O"c)
                                        SteuStreck_BedArt(StX, StY) = "V"c
                                        SteuStreck_BedValue1(StX, StY) = DiPla_KonfliktPassZieWeg1(DiPla_AkZiNr, 0, i)
                                        SteuStreck_BedValue2(StX, StY) = 0
                                        SteuStreck_BedRicht(StX, StY) = "Y"c
                                        SteuStreck_BedGrust(StX, StY) = "A"c
                                        Call P96_SteuStreckYErhoehen(2)
                                    End If
                                Next i

                            Case Else

                                For i = 0 To DiPla_DimKnoWeg1 Step 1
                                    'Knotenkonflikt prüfen
                                    If DiPla_KonfliktKnoWeg1(DiPla_AkZiNr, 0, i) <> 0 Then
                                        Select Case Zaehler
                                            Case 1
                                                Call P4105_Zweitweg_ErstwegBedingung_Start_Und_UebergangZumZweitweg("M"c) 'zw. Start u.Letztem ZW
                                            Case AnzBedWeg1
                                                Call P4110_Zweitweg_ErstwegBedingung_Ende()
                                            Case Else
                                                Call P4109_Zweitweg_ErstwegBedingung_Mitte()
                                        End Select
                                        SteuStreck_BedArt(StX, StY) = "K"c
                                        SteuStreck_BedValue1(StX, StY) = DiPla_KonfliktKnoWeg1(DiPla_AkZiNr, 0, i)
                                        SteuStreck_BedValue2(StX, StY) = 0
                                        SteuStreck_BedRicht(StX, StY) = "Y"c
                                        SteuStreck_BedGrust(StX, StY) = "A"c
                                        Call P96_SteuStreckYErhoehen(2)
                                        Zaehler = Zaehler + 1
                                    End If
                                Next i

                                For i = 0 To DiPla_DimWeichWeg1 Step 1
                                    'Weichenkonflikt prüfen
                                    If DiPla_KonfliktWeichWeg1(DiPla_AkZiNr, 0, i) <> 0 Then
                                        Select Case Zaehler
                                            Case 1
                                                Call P4105_Zweitweg_ErstwegBedingung_Start_Und_UebergangZumZweitweg("M"c)
                                            Case AnzBedWeg1
                                                Call P4110_Zweitweg_ErstwegBedingung_Ende()
                                            Case Else
                                                Call P4109_Zweitweg_ErstwegBedingung_Mitte()
                                        End Select
                                        SteuStreck_BedArt(StX, StY) = "W"c
                                        SteuStreck_BedValue1(StX, StY) = DiPla_KonfliktWeichWeg1(DiPla_AkZiNr, 0, i)
                                        SteuStreck_BedValue2(StX, StY) = 0
                                        SteuStreck_BedRicht(StX, StY) = "Y"c
                                        SteuStreck_BedGrust(StX, StY) = "A"c
                                        Call P96_SteuStreckYErhoehen(2)
                                        Zaehler = Zaehler + 1
                                    End If
                                Next i

                                For i = 0 To DiPla_DimPassZieWeg1 Step 1
                                    'Konfliktpassierzielüberfahrt prüfen
                                    If DiPla_KonfliktPassZieWeg1(DiPla_AkZiNr, 0, i) <> 0 Then
                                        Select Case Zaehler
                                            Case 1
                                                Call P4105_Zweitweg_ErstwegBedingung_Start_Und_UebergangZumZweitweg("M"c)
                                            Case AnzBedWeg1
                                                Call P4110_Zweitweg_ErstwegBedingung_Ende()
                                            Case Else
                                                Call P4109_Zweitweg_ErstwegBedingung_Mitte()
                                        End Select
                                        SteuStreck_BedArt(StX, StY) = "V"c
                                        SteuStreck_BedValue1(StX, StY) = DiPla_KonfliktPassZieWeg1(DiPla_AkZiNr, 0, i)
                                        SteuStreck_BedValue2(StX, StY) = 0
                                        SteuStreck_BedRicht(StX, StY) = "Y"c
                                        SteuStreck_BedGrust(StX, StY) = "A"c
                                        Call P96_SteuStreckYErhoehen(2)
                                        Zaehler = Zaehler + 1
                                    End If
                                Next i

                        End Select

                        ' The first way closes with a G entry in column StX. The second way is
                        ' drawn to its right, at StX + 3 and StX + 4.
                        Call P4111_Zweitweg_Erstweg_Schalt()
                        SteuStreck_BedArt(StX, StY) = "G"c
                        SteuStreck_BedValue1(StX, StY) = DiPla_AkZiNr
                        SteuStreck_BedValue2(StX, StY) = 0
                        SteuStreck_BedRicht(StX, StY) = "N"c
                        SteuStreck_BedGrust(StX, StY) = "N"c
                        Call P96_SteuStreckYErhoehen(2)
                        If StY > AdrHoechsteY_InSteu Then AdrHoechsteY_InSteu = StY

                        ' The second way begins one row below VorReiZiel, which is the row where
                        ' the first way's conditions began.
                        StY = VorReiZiel + 1

                        ' Without second-way conditions, only a G entry at StX + 3 is written, and
                        ' the pass jumps to the next target.
                        If AnzBedWeg2 = 0 Then

                            Call P4104_Zweitweg_SchaltOhneZweitwegBedingung()

                            SteuStreck_BedArt(StX + 3, StY) = "G"c
                            SteuStreck_BedValue1(StX + 3, StY) = DiPla_AkZiNr
                            SteuStreck_BedValue2(StX + 3, StY) = 0
                            SteuStreck_BedRicht(StX + 3, StY) = "N"c
                            SteuStreck_BedGrust(StX + 3, StY) = "N"c
                            Call P96_SteuStreckYErhoehen(2)
                            GoTo SprungNaechsteZiel

                        Else

                            ' Zaehler again counts across node, switch and passive-target tables.
                            ' The first condition goes to column StX + 3 with BedRicht X, BedGrust
                            ' F and a one-row step. Each later one goes to StX + 4 with Y, A and
                            ' two rows. Example: three conditions give one entry at StX + 3 and
                            ' two at StX + 4.
                            Zaehler = 1

                            For i = 0 To DiPla_DimKnoWeg2 Step 1
                                'Knotenkonflikt prüfen
                                If DiPla_KonfliktKnoWeg2(DiPla_AkZiNr, 0, i) <> 0 Then
                                    Select Case Zaehler
                                        Case 1
                                            Call P4106_Zweitweg_Erste_ZweitwegBedingung()
                                            SteuStreck_BedRicht(StX + 3, StY) = "X"c
                                            SteuStreck_BedGrust(StX + 3, StY) = "F"c
                                            SteuStreck_BedArt(StX + 3, StY) = "K"c
                                            SteuStreck_BedValue1(StX + 3, StY) = DiPla_KonfliktKnoWeg2(DiPla_AkZiNr, 0, i)
                                            SteuStreck_BedValue2(StX + 3, StY) = 0
                                            Call P96_SteuStreckYErhoehen(1)
                                        Case Else
                                            Call P4107_Zweitweg_AbZweite_ZweitwegBedingung()
                                            SteuStreck_BedRicht(StX + 4, StY) = "Y"c
                                            SteuStreck_BedGrust(StX + 4, StY) = "A"c
                                            SteuStreck_BedArt(StX + 4, StY) = "K"c
                                            SteuStreck_BedValue1(StX + 4, StY) = DiPla_KonfliktKnoWeg2(DiPla_AkZiNr, 0, i)
                                            SteuStreck_BedValue2(StX + 4, StY) = 0
                                            Call P96_SteuStreckYErhoehen(2)
                                    End Select
                                    Zaehler = Zaehler + 1
                                End If
                            Next i

                            For i = 0 To DiPla_DimWeichWeg2 Step 1
                                'Weichenkonflikt prüfen
                                If DiPla_KonfliktWeichWeg2(DiPla_AkZiNr, 0, i) <> 0 Then
                                    Select Case Zaehler
                                        Case 1
                                            Call P4106_Zweitweg_Erste_ZweitwegBedingung()
                                            SteuStreck_BedRicht(StX + 3, StY) = "X"c
                                            SteuStreck_BedGrust(StX + 3, StY) = "F"c
                                            SteuStreck_BedArt(StX + 3, StY) = "W"c
                                            SteuStreck_BedValue1(StX + 3, StY) = DiPla_KonfliktWeichWeg2(DiPla_AkZiNr, 0, i)
                                            SteuStreck_BedValue2(StX + 3, StY) = 0
                                            Call P96_SteuStreckYErhoehen(1)
                                        Case Else
                                            Call P4107_Zweitweg_AbZweite_ZweitwegBedingung()
                                            SteuStreck_BedRicht(StX + 4, StY) = "Y"c
                                            SteuStreck_BedGrust(StX + 4, StY) = "A"c
                                            SteuStreck_BedArt(StX + 4, StY) = "W"c
                                            SteuStreck_BedValue1(StX + 4, StY) = DiPla_KonfliktWeichWeg2(DiPla_AkZiNr, 0, i)
                                            SteuStreck_BedValue2(StX + 4, StY) = 0
                                            Call P96_SteuStreckYErhoehen(2)
                                    End Select
                                    Zaehler = Zaehler + 1
                                End If
                            Next i

                            For i = 0 To DiPla_DimPassZieWeg2 Step 1
                                'Konfliktpassierzielüberfahrt prüfen
                                If DiPla_KonfliktPassZieWeg2(DiPla_AkZiNr, 0, i) <> 0 Then
                                    Select Case Zaehler
                                        Case 1
                                            Call P4106_Zweitweg_Erste_ZweitwegBedingung()
                                            SteuStreck_BedRicht(StX + 3, StY) = "X"c
                                            SteuStreck_BedGrust(StX + 3, StY) = "F"c
                                            SteuStreck_BedArt(StX + 3, StY) = "V"c
                                            SteuStreck_BedValue1(StX + 3, StY) = DiPla_KonfliktPassZieWeg2(DiPla_AkZiNr, 0, i)
                                            SteuStreck_BedValue2(StX + 3, StY) = 0
                                            Call P96_SteuStreckYErhoehen(1)
                                        Case Else
                                            Call P4107_Zweitweg_AbZweite_ZweitwegBedingung()
                                            SteuStreck_BedRicht(StX + 4, StY) = "Y"c
                                            SteuStreck_BedGrust(StX + 4, StY) = "A"c
                                            SteuStreck_BedArt(StX + 4, StY) = "V"c
                                            SteuStreck_BedValue1(StX + 4, StY) = DiPla_KonfliktPassZieWeg2(DiPla_AkZiNr, 0, i)
                                            SteuStreck_BedValue2(StX + 4, StY) = 0
                                            Call P96_SteuStreckYErhoehen(2)

                                    End Select
                                    Zaehler = Zaehler + 1
                                End If
                            Next i

                            Call P4108_Zweitweg_Zweitweg_Schalt()
                            SteuStreck_BedArt(StX + 4, StY) = "G"c
                            SteuStreck_BedValue1(StX + 4, StY) = DiPla_AkZiNr
                            ' The second way's G entry stores 9 in BedValue2 where the first way's
                            ' stores 0, so the two switch entries of one target differ in that
                            ' field.
                            SteuStreck_BedValue2(StX + 4, StY) = 9
                            SteuStreck_BedRicht(StX + 4, StY) = "N"c
                            SteuStreck_BedGrust(StX + 4, StY) = "N"c
                            Call P96_SteuStreckYErhoehen(2)

                            If StY > AdrHoechsteY_InSteu Then AdrHoechsteY_InSteu = StY
                            GoTo SprungNaechsteZiel

                        End If

                    End If

                End If

                ' Plain path: the target has no alternatives and either no Zweitweg or one that
                ' P28_ErmObZweitwegRelevant did not mark relevant. All entries stay in column StX.
                ' The A entry is preceded by P4001_Anmeldung, the G entry by P4004_Schalt, and
                ' every condition by P4003_Bedingung.
                Call P4001_Anmeldung()
                SteuStreck_BedArt(StX, StY) = "A"c
                SteuStreck_BedValue1(StX, StY) = DiPla_AkZiNr
                SteuStreck_BedValue2(StX, StY) = 0
                SteuStreck_BedRicht(StX, StY) = "N"c
                SteuStreck_BedGrust(StX, StY) = "F"c
                Call P96_SteuStreckYErhoehen(1)

                If KzPrio Then

                    If DiPla_Prioritaet(DiPla_AkZiNr) = False Then
                        Call P4003_Bedingung()
                        SteuStreck_BedArt(StX, StY) = "P"c
                        SteuStreck_BedValue1(StX, StY) = 0
                        SteuStreck_BedValue2(StX, StY) = 0
                        SteuStreck_BedRicht(StX, StY) = "N"c
                        SteuStreck_BedGrust(StX, StY) = "F"c
                        Call P96_SteuStreckYErhoehen(2)
                    End If
                End If

                '-----------------------------------------------------------------------------------------------
                '-------------------------------------------------------------Bedingung-------------------------
                '-----------------------------------------------------------------------------------------------

                'Schaltung der Weiche Gleis/Straßennummer = DiPrZielnummer (konstante des Fahrweges) durch jedes Ziel des
                'Diagrammes

                Call P4003_Bedingung()
                SteuStreck_BedArt(StX, StY) = "Z"c
                SteuStreck_BedValue1(StX, StY) = DiPla_ZielGleise(DiPla_AkZiNr, 0)
                SteuStreck_BedValue2(StX, StY) = 0
                SteuStreck_BedRicht(StX, StY) = "Y"c
                SteuStreck_BedGrust(StX, StY + 1) = "A"c
                Call P96_SteuStreckYErhoehen(2)

                'Zusatzbedingung Start+1 Ziel
                If DiPla_ZielGleisPlus(DiPla_AkZiNr) = True Then
                    ' With DiPla_ZielGleisPlus set, an extra F entry for ZielGleise index 1
                    ' follows the Z entry, with its BedGrust kept in its own row.
                    Call P4003_Bedingung()
                    SteuStreck_BedArt(StX, StY) = "F"c
                    SteuStreck_BedValue1(StX, StY) = DiPla_ZielGleise(DiPla_AkZiNr, 1)
                    SteuStreck_BedValue2(StX, StY) = 0
                    SteuStreck_BedRicht(StX, StY) = "Y"c
                    SteuStreck_BedGrust(StX, StY) = "A"c
                    Call P96_SteuStreckYErhoehen(2)
                End If

                'Knotenkonflikt prüfen
                For i = 0 To DiPla_DimKnoten Step 1
                    ' Unlike the alternative branch, every non-zero conflict here uses the same
                    ' helper, so no counter decides between middle and end.
                    If DiPla_KonfliktKnoten(DiPla_AkZiNr, 0, i) <> 0 Then
                        Call P4003_Bedingung()
                        SteuStreck_BedArt(StX, StY) = "K"c
                        SteuStreck_BedValue1(StX, StY) = DiPla_KonfliktKnoten(DiPla_AkZiNr, 0, i)
                        SteuStreck_BedValue2(StX, StY) = 0
                        SteuStreck_BedRicht(StX, StY) = "Y"c
                        SteuStreck_BedGrust(StX, StY) = "A"c
                        Call P96_SteuStreckYErhoehen(2)
                    End If
                Next i

                'Weichenkonflikt prüfen
                For i = 0 To DiPla_DimWeichen Step 1
                    If DiPla_KonfliktWeichen(DiPla_AkZiNr, 0, i) <> 0 Then
                        Call P4003_Bedingung()
                        SteuStreck_BedArt(StX, StY) = "W"c
                        SteuStreck_BedValue1(StX, StY) = DiPla_KonfliktWeichen(DiPla_AkZiNr, 0, i)
                        SteuStreck_BedValue2(StX, StY) = 0
                        SteuStreck_BedRicht(StX, StY) = "Y"c
                        SteuStreck_BedGrust(StX, StY) = "A"c
                        Call P96_SteuStreckYErhoehen(2)
                    End If
                Next i

                'Konfliktpassierzielüberfahrt prüfen
                For i = 0 To DiPla_DimPassZie Step 1
                    If DiPla_KonfliktPassZie(DiPla_AkZiNr, 0, i) <> 0 Then
                        Call P4003_Bedingung()
                        SteuStreck_BedArt(StX, StY) = "V"c
                        SteuStreck_BedValue1(StX, StY) = DiPla_KonfliktPassZie(DiPla_AkZiNr, 0, i)
                        SteuStreck_BedValue2(StX, StY) = 0
                        SteuStreck_BedRicht(StX, StY) = "Y"c
                        SteuStreck_BedGrust(StX, StY) = "A"c
                        Call P96_SteuStreckYErhoehen(2)
                    End If
                Next i

                Call P4004_Schalt()

                SteuStreck_BedArt(StX, StY) = "G"c
                SteuStreck_BedValue1(StX, StY) = DiPla_AkZiNr
                SteuStreck_BedValue2(StX, StY) = 0
                SteuStreck_BedRicht(StX, StY) = "N"c
                SteuStreck_BedGrust(StX, StY) = "N"c
                Call P96_SteuStreckYErhoehen(2)
                If StY > AdrHoechsteY_InSteu Then AdrHoechsteY_InSteu = StY

                ' The plain path advances 2 columns itself. The advance at SprungNaechsteZiel adds
                ' AnzHoriZwiSchri, which is still 0 here.
                Call P95_SteuStreckXErhoehen(2, DiPla_AkZiNr)
                If KzFehler Then Exit Sub

SprungNaechsteZiel: 'nächste Ziel-Schlaufe

                DiPla_AkZiNr = DiPla_AkZiNr + 1
                ' The advance by AnzHoriZwiSchri is made only when another target follows. Every
                ' target after the first starts at row 1, while the first one starts on the row
                ' left by the entry block.
                If DiPla_AkZiNr < DiPla_Index Then
                    Call P95_SteuStreckXErhoehen(AnzHoriZwiSchri, DiPla_AkZiNr)
                    If KzFehler Then Exit Sub
                    StY = 1
                Else
                    Exit Do
                End If

            Loop

            StY = 1
            ' Makes up the advance skipped by the Exit Do, using the last target's
            ' AnzHoriZwiSchri, so the cursor ends right of the last column group.
            Call P95_SteuStreckXErhoehen(AnzHoriZwiSchri, DiPla_AkZiNr)
            If KzFehler Then Exit Sub

            'Eintrag einer hinter der letzten Signalspalte befindlichen PrioWeiche. Koordinaten und Zuweisung von Zielnummer
            'sind der 1. Schaltvoraussetzungsweiche zugeordnet
            SteuStreck_Symbol(StX, StY) = 0
            SteuStreck_Ausrichtung(StX, StY) = 0
            ' These cells mark the point after the last target group. With KzPrio, Aus_Auto_Auto
            ' is overwritten at the end of the Prio column, while AdrSchaltAuto keeps this cell.
            Aus_Auto_Auto_X = StX
            Aus_Auto_Auto_Y = StY
            AdrSchaltAuto_X = StX
            AdrSchaltAuto_Y = StY

            '-----------------------------------------------------------------------------------------------
            '--------------------------------------- Diagrammbereich  PrioSchalt -------------------------------------
            '-----------------------------------------------------------------------------------------------

            If KzPrio Then

                Call P95_SteuStreckXErhoehen(1, DiPla_AkZiNr)
                If KzFehler Then Exit Sub

                Zaehler = 1

                ' DiPla_AkZiNr serves again as the loop variable, so after the loop it equals
                ' DiPla_Index, and the following P95 calls receive that value.
                For DiPla_AkZiNr = 0 To DiPla_Index - 1 Step 1

                    If DiPla_Prioritaet(DiPla_AkZiNr) Then

                        ' The first prioritised target opens the column with P4301 and BedGrust A,
                        ' and later ones use P4302 and F. Each Q entry's cell is stored per target
                        ' in PrioWeiche_X/Y after P3206_PrioWeicheEinstellen is called.
                        If Zaehler = 1 Then
                            Call P4301_Prio_Anfang()
                            SteuStreck_BedGrust(StX, StY) = "A"c
                        Else
                            Call P4302_Prio_Mitte()
                            SteuStreck_BedGrust(StX, StY) = "F"c
                        End If
                        SteuStreck_BedArt(StX, StY) = "Q"c
                        SteuStreck_BedValue1(StX, StY) = DiPla_AkZiNr
                        SteuStreck_BedValue2(StX, StY) = 0
                        SteuStreck_BedRicht(StX, StY) = "N"c

                        'Koordinatenmerkung um später den Zielnummerneintrag zu erleichtern
                        Call P3206_PrioWeicheEinstellen(DiPla_AkZiNr)
                        PrioWeiche_X(DiPla_AkZiNr) = StX
                        PrioWeiche_Y(DiPla_AkZiNr) = StY

                        Zaehler = Zaehler + 1

                        Call P96_SteuStreckYErhoehen(1)

                    End If

                Next DiPla_AkZiNr

                'Eintrag einer hinter der letzten Signalspalte befindlichen PrioWeiche. Koordinaten und Zuweisung von Zielnummer
                'sind der 1. Schaltvoraussetzungsweiche zugeordnet
                Call P4304_Prio_Ende()
                ' The closing cell of P4304_Prio_Ende is recorded as PriSchaltGleis, two rows
                ' above the cell that becomes the new Aus_Auto_Auto.
                PriSchaltGleis_X = StX
                PriSchaltGleis_Y = StY

                Call P96_SteuStreckYErhoehen(2)

                SteuStreck_Symbol(StX, StY) = 1
                SteuStreck_Ausrichtung(StX, StY) = 1
                Aus_Auto_Auto_X = StX
                Aus_Auto_Auto_Y = StY

                Call P95_SteuStreckXErhoehen(1, DiPla_AkZiNr)
                If KzFehler Then Exit Sub

            End If

            ' The maxima are updated here because the output rows that follow restart at column 1.
            If StY > AdrHoechsteY_InSteu Then AdrHoechsteY_InSteu = StY
            If StX > AdrHoechsteX_InSteu Then AdrHoechsteX_InSteu = StX

            '-----------------------------------------------------------------------------------------------
            'Bereich hinter Prio für Zielsignale (GBS-Ausgang)
            '-----------------------------------------------------------------------------------------------

            StY = AdrHoechsteY_InSteu
            ' The output area starts two rows below the highest row recorded so far.
            Call P96_SteuStreckYErhoehen(2)

            StX = 1

            If KzPrio Then

                'Vordefinition linke Begrenzung
                Call P4401_LinkeBegrenzung()

                'Basisteile
                Call P4403_BasisTeile(1)

                'Festlegung Zielnummer
                SigSchaltPrio_X = StX + 1
                ' The Prio output signal takes the current SteuerGleisZielNr before
                ' P98_InterneZielNummernVergabe is called with 'S'. The S entry then references
                ' that stored number.
                SigSchaltPrio_Y = StY
                SigSchaltPrio_Nr = SteuerGleisZielNr
                Call P98_InterneZielNummernVergabe("S"c)
                If KzFehler Then Exit Sub
                'Zuordnung Zielnummer
                SteuStreck_BedArt(StX + 1, StY) = "S"c
                SteuStreck_BedValue1(StX + 1, StY) = SigSchaltPrio_Nr
                SteuStreck_BedValue2(StX + 1, StY) = 0
                SteuStreck_BedRicht(StX + 1, StY) = "N"c
                SteuStreck_BedGrust(StX + 1, StY) = "N"c
                Call P95_SteuStreckXErhoehen(1, DiPla_AkZiNr)
                If KzFehler Then Exit Sub

                'Rechte Begrenzung
                Call P4402_RechteBegrenzung(1)

                ' Leaves a gap of 3 columns between the Prio signal block and the target signal
                ' block.
                Call P95_SteuStreckXErhoehen(3, DiPla_AkZiNr)
                If KzFehler Then Exit Sub

            End If

            'Zielsignale definieren und für Optionstrassenzielsignale Ausgang aus Logik- in die Steuerstrecke
            Call P64_ErmittelnAnzZieleUndZuteilungZielNummer()
            ' P64_ErmittelnAnzZieleUndZuteilungZielNummer runs before the loop that reads ZielRef,
            ' and a KzFehler from it ends the method.
            If KzFehler Then Exit Sub

            '-----------------------------------------------------------------------------------------------
            '------------------------------------Diagrammbereich  PrioAusgang---------------------------------------
            '-----------------------------------------------------------------------------------------------

            StX_Start = StX
            ' StX_Start keeps the left edge of the target signal row, so the node and switch rows
            ' below begin in the same column.
            SigSchaltZiele_X = StX + 1
            SigSchaltZiele_Y = StY
            StopSigKontakt_X = StX
            StopSigKontakt_Y = StY

            'Vordefinition linke Begrenzung
            Call P4401_LinkeBegrenzung()

            'Auch neue Ziele der alten fest definierten Ziele aufnehmen
            'Siehe Routine P64_ErmittelnAnzZieleUndZuteilungZielNummer()

            For i = 0 To 51 Step 1
                ' ZielRef has 52 slots (0 to 51). Each non-zero slot gets a signal in its own
                ' column, and the cell is stored in StaZi_SchaSi_X/Y under the same slot index.
                If ZielRef(i) <> 0 Then

                    '-----------------------------------------------------------------------------------------------
                    'Festlegung Ausgangssignale definieren auch für formerly fixed targets (REF) without targetNumber
                    '-----------------------------------------------------------------------------------------------
                    'Basisteile
                    Call P4403_BasisTeile(1)
                    Call P95_SteuStreckXErhoehen(1, DiPla_AkZiNr)
                    If KzFehler Then Exit Sub
                    SteuStreck_BedArt(StX, StY) = "S"c
                    SteuStreck_BedValue1(StX, StY) = ZielRef(i)
                    SteuStreck_BedValue2(StX, StY) = 0
                    SteuStreck_BedRicht(StX, StY) = "N"c
                    SteuStreck_BedGrust(StX, StY) = "N"c

                    StaZi_SchaSi_X(i) = StX
                    StaZi_SchaSi_Y(i) = StY

                End If
            Next i
            'Rechte Begrenzung
            Call P4402_RechteBegrenzung(1)
            ' One row down, so the node row begins under the signal row.
            Call P96_SteuStreckYErhoehen(1)

            '-----------------------------------------------------------------------------------------------
            'Kollisionsvermeidungsschalter (Knoten mit nur einer STA oder nur 1 Ausfahrt)

            If Kno_Dim <> 0 Then

                'Zuordnung der Knotenreferenz- korrekt Schalt- und Schaltgleisnummer
                ReDim KnoRef_SchaZiNr(KnotenAnzGes)
                ' ReDim without Preserve replaces these arrays with zeroed ones, so KnoRef values
                ' from earlier are dropped. They are sized by KnotenAnzGes while the loops run up
                ' to Kno_Dim.
                ReDim KnoRef_SchaZiGl_X(KnotenAnzGes)
                ReDim KnoRef_SchaZiGl_Y(KnotenAnzGes)

                'KollVermSchalter hier nur in UEST-Knoten
                For KnoWei_Ind = 0 To Kno_Dim Step 1
                    ' A node qualifies when Kno_AnzProKnoten is above 0, or when GBS is wanted and
                    ' GlAnl_GBS_DiPlaAnalogie is false. Numbers are handed out in this first pass,
                    ' before any cell is drawn.
                    If Kno_AnzProKnoten(KnoWei_Ind) > 0 Or (GlAnl_GBS_DiPlaAnalogie = False And PlanEx_Main.GBS_Gewuenscht = True) Then
                        KnoRef_SchaZiNr(KnoWei_Ind) = SteuerGleisZielNr
                        Call P98_InterneZielNummernVergabe("S"c)
                    End If
                Next

                'Ist ein Knoten mit Schaltziel vorhanden?
                For KnoWei_Ind = 0 To Kno_Dim Step 1
                    ' Checks only whether at least one node qualifies. If none does, the row and
                    ' its borders are skipped.
                    If Kno_AnzProKnoten(KnoWei_Ind) > 0 Or (GlAnl_GBS_DiPlaAnalogie = False And PlanEx_Main.GBS_Gewuenscht = True) Then
                        GoTo SprungKnotenSchaltziele
                    End If
                Next KnoWei_Ind
                GoTo SprungLblTeilWege

SprungKnotenSchaltziele:

                'Zielsignal schaltbar gestalten und festlegen StX 1, StY
                StX = StX_Start
                'Vordefinition linke Begrenzung
                Call P4401_LinkeBegrenzung()
                ' Uses the same condition as the numbering pass, so each drawn node cell finds the
                ' number assigned to it there.
                For KnoWei_Ind = 0 To Kno_Dim Step 1
                    If Kno_AnzProKnoten(KnoWei_Ind) > 0 Or (GlAnl_GBS_DiPlaAnalogie = False And PlanEx_Main.GBS_Gewuenscht = True) Then

                        'Basisteile
                        Call P4403_BasisTeile(1)
                        Call P95_SteuStreckXErhoehen(1, DiPla_AkZiNr)
                        If KzFehler Then Exit Sub
                        ' The cell of each node's S entry is stored by node index in
                        ' KnoRef_SchaZiGl_X/Y.
                        KnoRef_SchaZiGl_X(KnoWei_Ind) = StX
                        KnoRef_SchaZiGl_Y(KnoWei_Ind) = StY

                        If KzFehler Then GoTo FehlerAuflistung

                        SteuStreck_BedArt(StX, StY) = "S"c
                        SteuStreck_BedValue1(StX, StY) = KnoRef_SchaZiNr(KnoWei_Ind)
                        SteuStreck_BedValue2(StX, StY) = 0
                        SteuStreck_BedRicht(StX, StY) = "N"c
                        SteuStreck_BedGrust(StX, StY) = "N"c

                    End If
                Next KnoWei_Ind
                'Rechte Begrenzung
                Call P4402_RechteBegrenzung(1)
                Call P96_SteuStreckYErhoehen(1)

            End If

SprungLblTeilWege:

            '-----------------------------------------------------------------------------------------------
            'Kollisionsvermeidungsschalter (Weichen)

            If Wei_Dim <> 0 Then

                'Zuordnung der Weichenreferenz- korrekt Schalt- und Schaltgleisnummer
                ReDim WeiRef_SchaZiNr(Wei_Dim)
                ' Switches use the threshold Wei_AnzProWeiche > 1, while nodes used > 0; the GBS
                ' alternative applies to both. These arrays are sized by Wei_Dim.
                ReDim WeiRef_SchaZiGl_X(Wei_Dim)
                ReDim WeiRef_SchaZiGl_Y(Wei_Dim)

                'Koll-Schalter hier nur in dynamischen Weichen (inkl. EBÜSTRA), nicht in EBÜSTRAN, die togelten
                For KnoWei_Ind = 0 To Wei_Dim Step 1
                    If Wei_AnzProWeiche(KnoWei_Ind) > 1 Or (GlAnl_GBS_DiPlaAnalogie = False And PlanEx_Main.GBS_Gewuenscht = True) Then
                        WeiRef_SchaZiNr(KnoWei_Ind) = SteuerGleisZielNr
                        Call P98_InterneZielNummernVergabe("S"c)
                    End If
                Next

                'Ist eine Weiche mit Schaltziel vorhanden?
                For KnoWei_Ind = 0 To Wei_Dim Step 1
                    If Wei_AnzProWeiche(KnoWei_Ind) > 1 Or (GlAnl_GBS_DiPlaAnalogie = False And PlanEx_Main.GBS_Gewuenscht = True) Then
                        GoTo SprungWeichenSchaltziele
                    End If
                Next KnoWei_Ind
                GoTo SprungTeilWeie

SprungWeichenSchaltziele:

                'Zielsignal schaltbar gestalten und festlegen StX 1, StY
                StX = StX_Start
                'Vordefinition linke Begrenzung
                Call P4401_LinkeBegrenzung()
                ' Drawn from StX_Start like the node row, with the same condition as the numbering
                ' pass, so every drawn cell has its WeiRef_SchaZiNr.
                For KnoWei_Ind = 0 To Wei_Dim Step 1
                    If Wei_AnzProWeiche(KnoWei_Ind) > 1 Or (GlAnl_GBS_DiPlaAnalogie = False And PlanEx_Main.GBS_Gewuenscht = True) Then

                        'Basisteile
                        Call P4403_BasisTeile(1)
                        Call P95_SteuStreckXErhoehen(1, DiPla_AkZiNr)
                        If KzFehler Then Exit Sub
                        WeiRef_SchaZiGl_X(KnoWei_Ind) = StX
                        WeiRef_SchaZiGl_Y(KnoWei_Ind) = StY
                        If KzFehler Then Exit Sub

                        SteuStreck_BedArt(StX, StY) = "S"c
                        SteuStreck_BedValue1(StX, StY) = WeiRef_SchaZiNr(KnoWei_Ind)
                        SteuStreck_BedValue2(StX, StY) = 0
                        SteuStreck_BedRicht(StX, StY) = "N"c
                        SteuStreck_BedGrust(StX, StY) = "N"c

                    End If
                Next KnoWei_Ind
                'Rechte Begrenzung
                Call P4402_RechteBegrenzung(1)
                Call P96_SteuStreckYErhoehen(1)

            End If

SprungTeilWeie:

            ' The maxima are taken before the GBS section, which restarts near column 0.
            If StY > AdrHoechsteY_InSteu Then AdrHoechsteY_InSteu = StY
            If StX > AdrHoechsteX_InSteu Then AdrHoechsteX_InSteu = StX

            ' Without GBS the loop section is skipped and the method only stores the maxima.
            If GBS_Gewuenscht = False Then GoTo SprungLblGroEnd

            '-----------------------------------------------------------------------------------------------
            '-------------------------------------GBS-Schleifenbehandlung-----------------------------------
            '-----------------------------------------------------------------------------------------------

            'Schleifenterminierung (Erkennungszielnummer,Schleifenweg)
            ReDim BoKno_Stra_VorFehlt(51)
            ' All five arrays get indices 0 to 51, matching the 0 to 51 ranges of the x and z
            ' loops. Dare is a 52 by 52 table with target z as row and start x as column.
            ReDim KzNachAuto(51)
            ReDim Dare(51, 51)
            ReDim AltReRef(51)
            ReDim GrZaehler(51)

            StX = 0
            ' The GBS section starts again at the left edge, on rows below the node and switch
            ' rows.
            Call P95_SteuStreckXErhoehen(1, 0)

            'Eintrag der Gegenzugstraße ohne vorangehenden BS2 (obere Sig. Ges)
            Call P96_SteuStreckYErhoehen(6)
            ' Fixed block of connector cells six rows down. The Ein_GSMS_* and Ein_GSRS_GAMS cells
            ' recorded here are later paired with Aus_ cells by P46_SprungTabelleVerwalten.
            SteuStreck_Symbol(StX + 1, StY) = 1
            SteuStreck_Ausrichtung(StX + 1, StY) = 1
            Ein_GSMS_Auto_X = StX + 1
            Ein_GSMS_Auto_Y = StY
            SteuStreck_Symbol(StX, StY + 1) = 0
            SteuStreck_Ausrichtung(StX, StY + 1) = 0
            Ein_GSMS_GSRE_X = StX
            Ein_GSMS_GSRE_Y = StY + 1
            SteuStreck_Symbol(StX + 1, StY + 1) = 10
            SteuStreck_Ausrichtung(StX + 1, StY + 1) = 1
            SteuStreck_Symbol(StX, StY + 2) = 0
            SteuStreck_Ausrichtung(StX, StY + 2) = 0
            Ein_GSMS_GSER_X = StX
            Ein_GSMS_GSER_Y = StY + 2
            SteuStreck_Symbol(StX + 1, StY + 2) = 10
            SteuStreck_Ausrichtung(StX + 1, StY + 2) = 1

            'Eintrag des Gegenzugstraßenweichenteils von GSMS
            SteuStreck_Symbol(StX, StY + 3) = 0
            SteuStreck_Ausrichtung(StX, StY + 3) = 0
            Ein_GSRS_GAMS_X = StX
            Ein_GSRS_GAMS_Y = StY + 3
            SteuStreck_Symbol(StX + 1, StY + 3) = 10
            SteuStreck_Ausrichtung(StX + 1, StY + 3) = 1

            'Eintrag des Fahrstraßenweichenteils von GSMS
            Aus_GSMS_GZMS_X = StX + 3
            ' Aus_GSMS_GZMS and GBSSchaAusGleis are recorded four rows down, the row the following
            ' step of 4 reaches.
            Aus_GSMS_GZMS_Y = StY + 4
            'Verbindungsgleis vom GBS-Ausgangsadressmelder zum StopSignal
            GBSSchaAusGleis_X = StX + 1
            GBSSchaAusGleis_Y = StY + 4

            Call P96_SteuStreckYErhoehen(4)

            For x = 0 To 51 Step 1
                ' Cleared again explicitly, although the ReDim already leaves every entry False.
                BoKno_Stra_VorFehlt(x) = False 'voreingestellt
            Next x

            'Erste Schleife, Markierung Knoten, von denen aus eine Schleifenstrasse beginnt
            For x = 0 To 51 Step 1
                ' x is marked when some route has GBS_WeiStra_Start = x. Since x runs upward,
                ' LetStart ends as the highest marked start. Example: routes starting at 2, 5 and
                ' 9 give LetStart = 9.
                For WeiStr_Ind = 0 To GBS_WeiStra_Ind - 1 Step 1
                    If GBS_WeiStra_Start(WeiStr_Ind) = x Then
                        BoKno_Stra_VorFehlt(x) = True 'Knoten, von dem aus eine Schleifenstrasse beginnt 
                        LetStart = x
                        Exit For
                    End If
                Next WeiStr_Ind
            Next x

            'Zweite Schleife, Eintrag der Startelemente der Schleifenstrassen
            For x = 0 To 51 Step 1
                If BoKno_Stra_VorFehlt(x) = True Then
                    ' Only the start equal to LetStart gets the Ende element; in the example, 2
                    ' and 5 get P4501 and 9 gets P4502. Each start entry takes two rows, with its
                    ' BedGrust on the second.
                    If x = LetStart Then
                        Call P4502_StartSchleifenElement_Ende()
                    Else
                        Call P4501_StartSchleifenElement()
                    End If
                    SteuStreck_Typ(StX + 1, StY) = "G"c
                    SteuStreck_BedArt(StX + 1, StY) = "S"c
                    SteuStreck_BedValue1(StX + 1, StY) = x
                    SteuStreck_BedValue2(StX + 1, StY) = 0
                    SteuStreck_BedRicht(StX + 1, StY) = "Y"c
                    SteuStreck_BedGrust(StX + 1, StY + 1) = "F"c
                    Call P96_SteuStreckYErhoehen(2)
                End If
            Next x

            'Eintrag des Fahrstraßenweichenteils von GSMS
            Call P4503_StartSchleifenElement_Ausgang()

            ' These cells are taken relative to the row after the start entries and feed the jump
            ' table at the end of the section.
            Aus_GSMS_Auto_X = StX + 3
            Aus_GSMS_Auto_Y = StY
            Aus_GSMS_GSRE_X = StX
            Aus_GSMS_GSRE_Y = StY + 2

            Ein_GSRZ_GZRZ_X = StX + 2
            Ein_GSRZ_GZRZ_Y = StY + 3

            Ein_GSRA_GARA_X = StX + 2
            Ein_GSRA_GARA_Y = StY + 4
            Aus_GSMS_GSER_X = StX + 1
            Aus_GSMS_GSER_Y = StY + 5

            GBSWeicheAus_X = StX + 1
            GBSWeicheAus_Y = StY
            GBSSchaResStaGleis_X = StX + 1
            GBSSchaResStaGleis_Y = StY + 1
            GBSWeicheResSta_X = StX + 1
            GBSWeicheResSta_Y = StY + 2


            ' After the start elements the cursor moves 6 rows and 6 columns. The maxima are
            ' updated first, because the next block jumps back up to the row of Ein_GSMS_Auto.
            Call P96_SteuStreckYErhoehen(6)
            Call P95_SteuStreckXErhoehen(6, 0)
            If KzFehler Then Exit Sub
            If StY > AdrHoechsteY_InSteu Then AdrHoechsteY_InSteu = StY
            If StX > AdrHoechsteX_InSteu Then AdrHoechsteX_InSteu = StX

            'Eintrag des Fahrstraßenweichenteils von GSRZ
            StY = Ein_GSMS_Auto_Y
            ' Back on the row of Ein_GSMS_Auto, a column of three connector cells records
            ' Ein_GZMS_GSMS, Ein_GZMS_GZRE and Ein_GZFE_GZFE.
            SteuStreck_Symbol(StX, StY) = 1
            SteuStreck_Ausrichtung(StX, StY) = 1
            Ein_GZMS_GSMS_X = StX
            Ein_GZMS_GSMS_Y = StY
            Call P96_SteuStreckYErhoehen(1)

            SteuStreck_Symbol(StX, StY) = 10
            SteuStreck_Ausrichtung(StX, StY) = 0
            SteuStreck_Symbol(StX + 1, StY) = 0
            SteuStreck_Ausrichtung(StX + 1, StY) = 1
            Ein_GZMS_GZRE_X = StX + 1
            Ein_GZMS_GZRE_Y = StY

            Call P96_SteuStreckYErhoehen(1)

            SteuStreck_Symbol(StX, StY) = 10
            SteuStreck_Ausrichtung(StX, StY) = 0
            SteuStreck_Symbol(StX + 1, StY) = 0
            SteuStreck_Ausrichtung(StX + 1, StY) = 1
            Ein_GZFE_GZFE_X = StX + 1
            Ein_GZFE_GZFE_Y = StY

            Call P96_SteuStreckYErhoehen(1)

            'Eintrag des Gegenzugstraßenweichenteils von GSRZ
            GBSSchaStaEinZiSch_X = StX
            ' The cell below this column becomes GBSSchaStaEinZiSch, and the target rows start
            ' there.
            GBSSchaStaEinZiSch_Y = StY

            'GBS-Matrix initialisieren
            For z = 0 To 51 Step 1
                KzNachAuto(z) = False
                For x = 0 To 51 Step 1
                    Dare(z, x) = False
                Next x
            Next z

            For z = 0 To 51 Step 1
                For WeiStr_Ind = 0 To GBS_WeiStra_Ind - 1 Step 1
                    ' z counts as a target of the loop section when some route ends at z and its
                    ' start is not 255. Routes with start 255 are left out here and in every later
                    ' GBS loop. LetZie ends as the highest such z.
                    If GBS_WeiStra_Ziel(WeiStr_Ind) = z And GBS_WeiStra_Start(WeiStr_Ind) <> 255 Then
                        KzNachAuto(z) = True
                        LetZie = z
                        Exit For
                    End If
                Next WeiStr_Ind
            Next z

            'Dreieck-Knoten-Matrix laden
            For z = 0 To 51 Step 1
                If KzNachAuto(z) = True Then
                    For WeiStr_Ind = 0 To GBS_WeiStra_Ind - 1 Step 1
                        If GBS_WeiStra_Ziel(WeiStr_Ind) = z And GBS_WeiStra_Start(WeiStr_Ind) <> 255 Then
                            ' Dare(z, start) is set for each such route. AltReRef(z) keeps the
                            ' start of the last matching route in GBS_WeiStra order, which is not
                            ' necessarily the largest start.
                            Dare(z, GBS_WeiStra_Start(WeiStr_Ind)) = True
                            AltReRef(z) = GBS_WeiStra_Start(WeiStr_Ind)
                        End If
                    Next WeiStr_Ind
                End If
            Next z

            'Ermittlung der mind. 1 bis max(b-a) breiten vertikalen Zwischenbereiche GBS-Bedingung - Klammern (Fahrstrassennummerierung max(GBS_WeiStra_Ziel + 1))
            'Ermittlung der mind.0 bis max (b-a-(Anzahl der AUTO-Ausgänge) -1 breiten vertikalen Zwischenbereiche horizontale Schleifendefinition (Fahrstrassennummerierung max(GBS_WeiStra_Ziel + 1))

            For z = 0 To 51 Step 1

                ' GrZaehler(z) is the number of distinct starts feeding target z, and
                ' MaxAnzVertZwiSchri is the largest such number. Example: targets with 1, 3 and 2
                ' starts give 3.
                i = 0

                For x = 0 To 51 Step 1
                    If Dare(z, x) = True Then
                        i = i + 1
                    End If
                Next x
                GrZaehler(z) = i
                If i > MaxAnzVertZwiSchri Then MaxAnzVertZwiSchri = i

            Next z

            'Schleife definiert Knotenstr. bis GBS-Ausgang
            ZaehlerLaengeSteuleisZwikreisStart = StX
            ' All target rows begin at the same column. NeuerLauf marks the first row, and
            ' ZeitabstandFahrtstreifenAnfang the row of LetZie.
            NeuerLauf = True
            ZeitabstandFahrtstreifenAnfang = False

            For z = 0 To 51 Step 1
                If KzNachAuto(z) = True Then

                    ' Since LetZie is the highest qualifying z, this flag turns true only on the
                    ' final row.
                    If z = LetZie Then ZeitabstandFahrtstreifenAnfang = True

                    StX = ZaehlerLaengeSteuleisZwikreisStart

                    KzSchreiben = True

                    ' The Z entry for the target sits at the row start, with BedGrust on the row
                    ' below, followed by one column per start.
                    Call P4504_ZielSchleifenStart(MaxAnzVertZwiSchri, NeuerLauf)

                    SteuStreck_Typ(StX, StY) = "G"c
                    SteuStreck_BedArt(StX, StY) = "Z"c
                    SteuStreck_BedValue1(StX, StY) = z
                    SteuStreck_BedValue2(StX, StY) = 0
                    SteuStreck_BedRicht(StX, StY) = "Y"c
                    SteuStreck_BedGrust(StX, StY + 1) = "F"c
                    Call P95_SteuStreckXErhoehen(1, 0)

                    'Eintrag Gegenzugauto horizontaler Träger Gegenzugstraße mit Anfangssignal GAMS
                    i = ZaehlerLaengeSteuleisZwikreisStart + 1 + MaxAnzVertZwiSchri
                    ' The F entry for z goes two rows down, in a fixed column one past the widest
                    ' start group. Example: a start column of 20 and MaxAnzVertZwiSchri = 3 place
                    ' it at column 24 for every target.
                    SteuStreck_Typ(i, StY + 2) = "G"c
                    SteuStreck_BedArt(i, StY + 2) = "F"c
                    SteuStreck_BedValue1(i, StY + 2) = z
                    SteuStreck_BedValue2(i, StY + 2) = 0
                    SteuStreck_BedRicht(i, StY + 2) = "N"c
                    SteuStreck_BedGrust(i, StY + 2) = "N"c

                    For x = 0 To 51 Step 1
                        If Dare(z, x) = True Then
                            ' WierSteuAbs_X is this target's shortfall against the widest group:
                            ' MaxAnzVertZwiSchri - (GrZaehler(z) - 1). With a maximum of 3 and two
                            ' starts it is 2, and a target with the most starts gets 1.
                            WierSteuAbs_X = MaxAnzVertZwiSchri - (GrZaehler(z) - 1)
                            ' The helper depends on the start's place in the group. The first
                            ' start and the start equal to AltReRef(z) get their own helpers, and
                            ' a single start that is both gets P4505_ErsteUndLetzteStartImZiel.
                            ' Example: starts 4, 7, 9 with AltReRef 9 give Erste, StartImZiel,
                            ' Letzte.
                            If KzSchreiben = True Then
                                KzSchreiben = False
                                If x = AltReRef(z) Then
                                    Call P4505_ErsteUndLetzteStartImZiel(WierSteuAbs_X, NeuerLauf, ZeitabstandFahrtstreifenAnfang)
                                Else
                                    Call P4506_ErsteStartImZiel()
                                End If
                            Else
                                If x = AltReRef(z) Then
                                    Call P4507_LetzteStartImZiel(WierSteuAbs_X, ZaehlerLaengeSteuleisZwikreisStart, NeuerLauf, ZeitabstandFahrtstreifenAnfang)
                                Else
                                    Call P4508_StartImZiel()
                                End If
                            End If

                            ' Each start column holds a W entry one row down and an A entry two
                            ' rows down. The A entry carries the start in BedValue1 and the target
                            ' in BedValue2.
                            SteuStreck_Typ(StX, StY + 1) = "G"c
                            SteuStreck_BedArt(StX, StY + 1) = "W"c
                            SteuStreck_BedValue1(StX, StY + 1) = x
                            SteuStreck_BedValue2(StX, StY + 1) = 0
                            SteuStreck_BedRicht(StX, StY + 1) = "N"c
                            SteuStreck_BedGrust(StX, StY + 1) = "F"c

                            SteuStreck_Typ(StX, StY + 2) = "G"c
                            SteuStreck_BedArt(StX, StY + 2) = "A"c
                            SteuStreck_BedValue1(StX, StY + 2) = x
                            SteuStreck_BedValue2(StX, StY + 2) = z
                            SteuStreck_BedRicht(StX, StY + 2) = "N"c
                            SteuStreck_BedGrust(StX, StY + 2) = "F"c

                            'Annotationsgleis zu den Zugstraßen und GBS-Schaltkontakten
                            If ZeitabstandFahrtstreifenAnfang = True Then
                                ' Set only on the LetZie row. It is written for each start there,
                                ' so the values of that row's last start remain.
                                Aus_GZMS_GZRE_X = ZaehlerLaengeSteuleisZwikreisStart
                                Aus_GZMS_GZRE_Y = StY + 4
                                Aus_GZFE_GZFE_X = StX + WierSteuAbs_X
                                Aus_GZFE_GZFE_Y = StY + 4
                                Aus_GZRZ_GSRZ_X = ZaehlerLaengeSteuleisZwikreisStart - 1
                                Aus_GZRZ_GSRZ_Y = StY + 3

                                GBSSchaResZieGleis_X = ZaehlerLaengeSteuleisZwikreisStart
                                GBSSchaResZieGleis_Y = StY + 2
                                GBSWeicheResZie_X = ZaehlerLaengeSteuleisZwikreisStart
                                GBSWeicheResZie_Y = StY + 3
                            End If

                            'Annotationsgleis zu den Zugstraßen und zeitl. vorweggreifend richtigen Signalen 
                            If NeuerLauf = True Then
                                ' Likewise set only on the first row, where the last start of that
                                ' row determines Aus_GZMS_GAMS.
                                Aus_GZMS_GAMS_X = StX + WierSteuAbs_X + 1
                                Aus_GZMS_GAMS_Y = StY + 1
                            End If

                            Call P95_SteuStreckXErhoehen(1, 0)
                        End If
                    Next x

                    ' Target rows are 4 apart, and from the second row on NeuerLauf is false.
                    Call P96_SteuStreckYErhoehen(4)
                    NeuerLauf = False
                End If
            Next z

            If StY > AdrHoechsteY_InSteu Then AdrHoechsteY_InSteu = StY
            If StX > AdrHoechsteX_InSteu Then AdrHoechsteX_InSteu = StX

            ' Moves past the gap of the last start written, using the WierSteuAbs_X computed for
            ' it.
            Call P95_SteuStreckXErhoehen(WierSteuAbs_X, 0)

            'Eintrag des Gegenzugstraßenweichenteils von GARE-StY
            StY = Ein_GSMS_Auto_Y
            ' Back on the row of Ein_GSMS_Auto, a connector piece records Ein_GAMS_GZMS and
            ' Ein_GAMS_GARE.
            SteuStreck_Symbol(StX, StY) = 0
            SteuStreck_Ausrichtung(StX, StY) = 0
            Ein_GAMS_GZMS_X = StX
            Ein_GAMS_GZMS_Y = StY
            SteuStreck_Symbol(StX + 1, StY) = 7
            SteuStreck_Ausrichtung(StX + 1, StY) = 1
            SteuStreck_Symbol(StX + 2, StY) = 0
            SteuStreck_Ausrichtung(StX + 2, StY) = 0
            SteuStreck_Symbol(StX + 1, StY + 1) = 1
            SteuStreck_Ausrichtung(StX + 1 + 2, StY + 1) = 0
            Ein_GAMS_GARE_X = StX + 1
            Ein_GAMS_GARE_Y = StY + 1

            Call P95_SteuStreckXErhoehen(3, 0)

            'Eintrag der Zwischenzuggleise
            ZaehlerLaengeSteuleisGAnfang = StY
            ' Dy reserves two rows for each slot of the node, switch and passive-target route
            ' tables, matching the two-row step of each condition entry. Example: dims of 2, 1 and
            ' 1 give Dy = 8.
            Dy = ((GBS_WeiStra_Knoten_Dim + GBS_WeiStra_Weichen_Dim) + GBS_WeiStra_PassZie_Dim) * 2
            Call P96_SteuStreckYErhoehen(Dy)

            ' The rows are reserved by moving down Dy. StY is then set back, so every route column
            ' starts at ZaehlerLaengeSteuleisGAnfang.
            StY = ZaehlerLaengeSteuleisGAnfang

            'Festlegung der restlichen Begrenzung der Basisteile ab StX, StY =+ 1
            'Nur im Diagramm befindliche Knoten und Weichen zählen
            'Terminierung der Knotenzielnummer

            KzNeuZielNr = True 'Neuzielnummervergabe

            ' The KnoRef and WeiRef tables from the collision rows are enlarged with Preserve, so
            ' the numbers and cells assigned there remain.
            If GBS_WeiStra_Knoten_Dim > Kno_Dim Then
                ReDim Preserve KnoRef_SchaZiNr(KnotenAnzGes)
                ReDim Preserve KnoRef_SchaZiGl_X(KnotenAnzGes)
                ReDim Preserve KnoRef_SchaZiGl_Y(KnotenAnzGes)
            End If

            If GBS_WeiStra_Knoten_Dim <> 0 Then
                For KnoWei_Ind = 0 To GBS_WeiStra_Knoten_Dim Step 1
                    ' Only indices below Kno_Dim - 1 are examined. Only slots still at 0 get a new
                    ' number, so numbers given in the node row are kept. The switch pass below
                    ' follows the same pattern with Wei_Dim.
                    If KnoWei_Ind < Kno_Dim - 1 Then
                        If Kno_AnzProKnoten(KnoWei_Ind) > 1 Or (GlAnl_GBS_DiPlaAnalogie = False And PlanEx_Main.GBS_Gewuenscht = True) Then
                            If KnoRef_SchaZiNr(KnoWei_Ind) = 0 Then
                                KnoRef_SchaZiNr(KnoWei_Ind) = SteuerGleisZielNr
                                Call P98_InterneZielNummernVergabe("S"c)
                            End If
                        End If
                    End If
                Next
            End If

            'Terminierung der Weichenzielnummer
            'GBSSchalter hier nur in dynamischen Weichen (incl. EBÜSTRA), nicht in EBÜSTRAN, die togelten

            If GBS_WeiStra_Dim > Wei_Dim Then
                ReDim Preserve WeiRef_SchaZiNr(GBS_WeiStra_Dim)
                ReDim Preserve WeiRef_SchaZiGl_X(GBS_WeiStra_Dim)
                ReDim Preserve WeiRef_SchaZiGl_Y(GBS_WeiStra_Dim)
            End If

            If GBS_WeiStra_Dim <> 0 Then
                For KnoWei_Ind = 0 To GBS_WeiStra_Dim Step 1
                    If KnoWei_Ind < Wei_Dim - 1 Then
                        If Wei_AnzProWeiche(KnoWei_Ind) > 1 Or (GlAnl_GBS_DiPlaAnalogie = False And PlanEx_Main.GBS_Gewuenscht = True) Then
                            If WeiRef_SchaZiNr(KnoWei_Ind) = 0 Then
                                WeiRef_SchaZiNr(KnoWei_Ind) = SteuerGleisZielNr
                                Call P98_InterneZielNummernVergabe("S"c)
                            End If
                        End If
                    End If
                Next
            End If

            ' One column per route whose start is not 255. WeiStr_Ind is the route number written
            ' into the A, G, X, R and S entries, and Wie counts the rows its conditions use.
            For WeiStr_Ind = 0 To GBS_WeiStra_Ind - 1 Step 1
                If GBS_WeiStra_Start(WeiStr_Ind) <> 255 Then
                    StY = ZaehlerLaengeSteuleisGAnfang
                    Wie = 0 'Anzahl der Bedingungen
                    Call P4001_Anmeldung()
                    SteuStreck_Typ(StX, StY) = "W"c
                    SteuStreck_BedArt(StX, StY) = "A"c 'Es erfolgt kein Zugeinfahrtsel.Verschluss
                    SteuStreck_BedValue1(StX, StY) = WeiStr_Ind
                    SteuStreck_BedValue2(StX, StY) = 0
                    SteuStreck_BedRicht(StX, StY) = "N"c
                    SteuStreck_BedGrust(StX, StY) = "F"c

                    ' The cell of the A entry is stored per route in GBS_WeiStra_AnmWeich_X/Y.
                    GBS_WeiStra_AnmWeich_X(WeiStr_Ind) = StX
                    GBS_WeiStra_AnmWeich_Y(WeiStr_Ind) = StY

                    Call P96_SteuStreckYErhoehen(1)

                    'Zugtrassierungskonflikt hier KnotenElementRückfallkonfliktbedingung
                    For i = 0 To GBS_WeiStra_Knoten_Dim Step 1
                        If GBS_WeiStra_Knoten(WeiStr_Ind, i) <> 0 Then
                            ' Node and switch conditions are written only for elements with a
                            ' count above 1, or when GBS is wanted without
                            ' GlAnl_GBS_DiPlaAnalogie. The passive targets further down have no
                            ' such filter.
                            If Kno_AnzProKnoten(GBS_WeiStra_Knoten(WeiStr_Ind, i)) > 1 Or (GlAnl_GBS_DiPlaAnalogie = False And PlanEx_Main.GBS_Gewuenscht = True) Then
                                Call P4003_Bedingung()
                                SteuStreck_Typ(StX, StY) = "W"c
                                SteuStreck_BedArt(StX, StY) = "K"c
                                SteuStreck_BedValue1(StX, StY) = GBS_WeiStra_Knoten(WeiStr_Ind, i)
                                SteuStreck_BedValue2(StX, StY) = 0
                                SteuStreck_BedRicht(StX, StY) = "Y"c
                                SteuStreck_BedGrust(StX, StY) = "A"c
                                Call P96_SteuStreckYErhoehen(2)
                                Wie = Wie + 2
                            End If
                        End If
                    Next i

                    For i = 0 To GBS_WeiStra_Weichen_Dim Step 1
                        If GBS_WeiStra_Weichen(WeiStr_Ind, i) <> 0 Then
                            If Wei_AnzProWeiche(GBS_WeiStra_Weichen(WeiStr_Ind, i)) > 1 Or (GlAnl_GBS_DiPlaAnalogie = False And PlanEx_Main.GBS_Gewuenscht = True) Then
                                Call P4003_Bedingung()
                                SteuStreck_Typ(StX, StY) = "W"c
                                SteuStreck_BedArt(StX, StY) = "W"c
                                SteuStreck_BedValue1(StX, StY) = GBS_WeiStra_Weichen(WeiStr_Ind, i)
                                SteuStreck_BedValue2(StX, StY) = 0
                                SteuStreck_BedRicht(StX, StY) = "Y"c
                                SteuStreck_BedGrust(StX, StY) = "A"c
                                Call P96_SteuStreckYErhoehen(2)
                                Wie = Wie + 2
                            End If
                        End If
                    Next i

                    For i = 0 To GBS_WeiStra_PassZie_Dim Step 1
                        If GBS_WeiStra_PassZie(WeiStr_Ind, i) <> 0 Then
                            Call P4003_Bedingung()
                            SteuStreck_Typ(StX, StY) = "W"c
                            SteuStreck_BedArt(StX, StY) = "P"c
                            SteuStreck_BedValue1(StX, StY) = GBS_WeiStra_PassZie(WeiStr_Ind, i)
                            SteuStreck_BedValue2(StX, StY) = 0
                            SteuStreck_BedRicht(StX, StY) = "Y"c
                            SteuStreck_BedGrust(StX, StY) = "A"c
                            Call P96_SteuStreckYErhoehen(2)
                            Wie = Wie + 2
                        End If
                    Next i

                    ' After the conditions come a Z entry for the route's target and a G entry
                    ' with the route number. Then X and R entries stand side by side one row below
                    ' the cell of P4510_WaitAufSignal, followed by a step of four rows.
                    Call P4509_GBSZiel()
                    SteuStreck_Typ(StX, StY) = "W"c
                    SteuStreck_BedArt(StX, StY) = "Z"c
                    SteuStreck_BedValue1(StX, StY) = GBS_WeiStra_Ziel(WeiStr_Ind)
                    SteuStreck_BedValue2(StX, StY) = 0
                    SteuStreck_BedRicht(StX, StY) = "Y"c
                    SteuStreck_BedGrust(StX, StY + 1) = "A"c
                    Call P96_SteuStreckYErhoehen(2)
                    Call P4512_GBS_Schalt()
                    SteuStreck_Typ(StX, StY) = "W"c
                    SteuStreck_BedArt(StX, StY) = "G"c
                    SteuStreck_BedValue1(StX, StY) = WeiStr_Ind 'Schaltweichenreferenz
                    SteuStreck_BedValue2(StX, StY) = 0
                    SteuStreck_BedRicht(StX, StY) = "N"c
                    SteuStreck_BedGrust(StX, StY) = "N"c
                    Call P96_SteuStreckYErhoehen(2)
                    Call P4510_WaitAufSignal()
                    SteuStreck_Typ(StX, StY + 1) = "W"c
                    SteuStreck_BedArt(StX, StY + 1) = "X"c 'SchaltReservierung
                    SteuStreck_BedValue1(StX, StY + 1) = WeiStr_Ind
                    SteuStreck_BedValue2(StX, StY + 1) = 0
                    SteuStreck_BedRicht(StX, StY + 1) = "N"c
                    SteuStreck_BedGrust(StX, StY + 1) = "N"c
                    SteuStreck_Typ(StX + 1, StY + 1) = "W"c
                    SteuStreck_BedArt(StX + 1, StY + 1) = "R"c
                    SteuStreck_BedValue1(StX + 1, StY + 1) = WeiStr_Ind
                    SteuStreck_BedValue2(StX + 1, StY + 1) = 0
                    SteuStreck_BedRicht(StX + 1, StY + 1) = "N"c
                    SteuStreck_BedGrust(StX + 1, StY + 1) = "N"c
                    Call P96_SteuStreckYErhoehen(4)

                    ' The reserved rows this route left unused are Dy - Wie. Example: Dy = 8 and
                    ' three written conditions (Wie = 6) give 2, which P4511_Signal receives
                    ' together with KzNeuZielNr.
                    WierSteuAbs_X = Dy - Wie

                    Call P4511_Signal(KzNeuZielNr, WierSteuAbs_X)
                    SteuStreck_Typ(StX, StY - 1) = "W"c
                    SteuStreck_BedArt(StX, StY - 1) = "S"c
                    SteuStreck_BedValue1(StX, StY - 1) = WeiStr_Ind
                    SteuStreck_BedValue2(StX, StY - 1) = 0
                    SteuStreck_BedRicht(StX, StY - 1) = "N"c
                    SteuStreck_BedGrust(StX, StY - 1) = "N"c

                    ' The height mark counts the route's unused rows plus 3, the row where the
                    ' closing cell is placed.
                    If StY + WierSteuAbs_X + 3 > AdrHoechsteY_InSteu Then AdrHoechsteY_InSteu = StY + WierSteuAbs_X + 3
                    ' The next route is two columns right, and the route number is passed in place
                    ' of a target number.
                    Call P95_SteuStreckXErhoehen(2, WeiStr_Ind)
                    If KzFehler Then Exit Sub
                    If StX > AdrHoechsteX_InSteu Then AdrHoechsteX_InSteu = StX
                End If
            Next WeiStr_Ind

            'Eintrag Abschluss an das Ende
            SteuStreck_Symbol(StX, StY + WierSteuAbs_X + 3) = 0
            SteuStreck_Ausrichtung(StX, StY + WierSteuAbs_X + 3) = 0
            ' The closing cell uses the StY and WierSteuAbs_X left by the last route column
            ' written.
            Aus_GAMS_GSRS_X = StX
            Aus_GAMS_GSRS_Y = StY + WierSteuAbs_X + 3

            'Eintrag des Gegenzugstraßenweichenteils von GAMS
            StY = ZaehlerLaengeSteuleisGAnfang

            If KzFehler Then Exit Sub

            ' Back at the top of the route columns, the closing connector piece records
            ' Aus_GAMS_GARE and Aus_GARA_GSRA.
            SteuStreck_Symbol(StX, StY) = 0
            SteuStreck_Ausrichtung(StX, StY) = 0
            SteuStreck_Symbol(StX + 1, StY) = 7
            SteuStreck_Ausrichtung(StX + 1, StY) = 0
            SteuStreck_Symbol(StX + 2, StY) = 0
            SteuStreck_Ausrichtung(StX + 2, StY) = 0

            SteuStreck_Symbol(StX + 1, StY + 1) = 1
            SteuStreck_Ausrichtung(StX + 1, StY + 1) = 1
            Aus_GAMS_GARE_X = StX + 2
            Aus_GAMS_GARE_Y = StY
            Aus_GARA_GSRA_X = StX + 1
            Aus_GARA_GSRA_Y = StY + 1


            GBSSchaResArbGleis_X = StX
            GBSSchaResArbGleis_Y = StY
            GBSWeicheResArb_X = StX + 1
            GBSWeicheResArb_Y = StY

            Call P95_SteuStreckXErhoehen(2, WeiStr_Ind)
            If KzFehler Then Exit Sub

            'Verbindungsgleise zwischen den Aus- und Eingängen eintragen

            Call P46_SprungTabelleVerwalten(Aus_Auto_GSMS_X, Aus_Auto_GSMS_Y, Ein_GSMS_Auto_X, Ein_GSMS_Auto_Y)
            ' Each call pairs an Aus_ cell with the Ein_ cell of the same connection, all recorded
            ' earlier in this method, so every one must be set before this point. The Auto/GSMS
            ' pairs use the fixed cells from the GBS entry block.
            Call P46_SprungTabelleVerwalten(Aus_GSMS_Auto_X, Aus_GSMS_Auto_Y, Ein_Auto_GSMS_X, Ein_Auto_GSMS_Y)

            Call P46_SprungTabelleVerwalten(Aus_GSMS_GSRE_X, Aus_GSMS_GSRE_Y, Ein_GSMS_GSRE_X, Ein_GSMS_GSRE_Y)

            Call P46_SprungTabelleVerwalten(Aus_GSMS_GZMS_X, Aus_GSMS_GZMS_Y, Ein_GZMS_GSMS_X, Ein_GZMS_GSMS_Y)

            Call P46_SprungTabelleVerwalten(Aus_GSMS_GSER_X, Aus_GSMS_GSER_Y, Ein_GSMS_GSER_X, Ein_GSMS_GSER_Y)


            Call P46_SprungTabelleVerwalten(Aus_GZRZ_GSRZ_X, Aus_GZRZ_GSRZ_Y, Ein_GSRZ_GZRZ_X, Ein_GSRZ_GZRZ_Y)
            Call P46_SprungTabelleVerwalten(Aus_GARA_GSRA_X, Aus_GARA_GSRA_Y, Ein_GSRA_GARA_X, Ein_GSRA_GARA_Y)
            Call P46_SprungTabelleVerwalten(Aus_GAMS_GSRS_X, Aus_GAMS_GSRS_Y, Ein_GSRS_GAMS_X, Ein_GSRS_GAMS_Y)
            Call P46_SprungTabelleVerwalten(Aus_GZMS_GZRE_X, Aus_GZMS_GZRE_Y, Ein_GZMS_GZRE_X, Ein_GZMS_GZRE_Y)
            Call P46_SprungTabelleVerwalten(Aus_GZFE_GZFE_X, Aus_GZFE_GZFE_Y, Ein_GZFE_GZFE_X, Ein_GZFE_GZFE_Y)

            Call P46_SprungTabelleVerwalten(Aus_GZMS_GAMS_X, Aus_GZMS_GAMS_Y, Ein_GAMS_GZMS_X, Ein_GAMS_GZMS_Y)
            Call P46_SprungTabelleVerwalten(Aus_GAMS_GARE_X, Aus_GAMS_GARE_Y, Ein_GAMS_GARE_X, Ein_GAMS_GARE_Y)

            If StY > AdrHoechsteY_InSteu Then AdrHoechsteY_InSteu = StY
            If StX > AdrHoechsteX_InSteu Then AdrHoechsteX_InSteu = StX

            ' The normal end of the GBS section jumps over the error block.
            GoTo SprungLblGroEnd

            'Rückfall Fehlermeldung
FehlerAuflistung:

            ' Reached by GoTo when a target with alternative targets also has a Zweitweg. It
            ' reports kind A with the one-based target number and sets KzFehler, then falls
            ' through, so the maxima are still stored.
            Call P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"c
            Fehl_Code = "A-F33-P2520"

            Fehl_Inserts(0) = (DiPla_AkZiNr + 1).ToString

            Fehl_Detail = True
            Call P99_FehlerBehandlung()

            Me.Refresh()
            KzFehler = True

SprungLblGroEnd:

            ' Every completed path arrives here, and the maxima become the grid size published in
            ' both pairs of fields.
            SteuStr_X_High = AdrHoechsteX_InSteu
            SteuStr_Y_High = AdrHoechsteY_InSteu

            AnzSX_Aktuell = AdrHoechsteX_InSteu
            AnzSY_Aktuell = AdrHoechsteY_InSteu

        End If

    End Sub

End Class
