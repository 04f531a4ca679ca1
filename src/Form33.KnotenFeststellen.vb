Partial Public Class Form33
    Inherits System.Windows.Forms.Form

    Private GBS_AnzWeiStra As Int16
    ''' <summary>
    ''' One row per GBS route j, with columns filled from GBS_WeiStra_Knoten_Ind. 0 marks an empty
    ''' or removed cell.
    ''' </summary>
    Private GBS_WeiStra_Knoten(255, 0) As Int16
    Private GBS_WeiStra_Knoten_Dim As Int16
    Private GBS_WeiStra_Knoten_Ind As Int16
    ''' <summary>
    ''' Use count per node, indexed by GBS_Index. A value below 2 allows the node to be removed.
    ''' </summary>
    Private GBS_Knoten_AnzVerwend() As Byte
    Private GBS_Knoten_AnzVerwend_Dim As Byte
    Private Funktion As Char

    '******************************************************************************************
    '*     Name:     P11_KorrFolgeEnd                                                         *
    '*     Function: Korrektur des Beginns (= Endes) der Folgeabhängigkeiten bei KoppelhauptOst*
    '*                ABER hier sind die ANS's im Gegensatz zu der Sub P105_Dipla_KorrUmfahrEnd *
    '*                schon entsperrt ABER gebunden sind durch die vorhergehende Rangierstraße *
    '*                und deshalb sind Rangierstraßenende mit der Rangierstraße KEINE          *
    '*                Dienstplanwechsel sondern werden in die Dienstplanwechselliste aufgenommen*
    '******************************************************************************************

    Private Sub P11_KorrFolgeEnd(ByRef s As Byte, ByRef r As Byte, ByRef l As Byte, _
                                 ByRef ans_s As Byte, ByRef ans_r As Byte, ByRef ap As Byte, ByRef KorrFolgeEnd As Byte)

        ' 1 is kept unless entry and exit use opposite flanks. An ans_s above 14 returns 1 at
        ' once.
        KorrFolgeEnd = 1
        Dim l_ans As Byte
        Dim Weg1 As Char
        Dim Ausfahrt_ANS As Char

        'Die Folgeabhängigkeit gem. Einfahrt (s/r/l) auf die Ausfahrt (ans_s/ans_r/ap)
        'wird für die ANS-Weiche aufgrund der Weichenlage ermittelt. Wird diese  angefahren,
        'dann (und nur dann) gilt die Folge-RE

        If ans_s > 14 Then
            Exit Sub
        End If

        'Erst prüfen, ob die Weiche am Ende nicht die in Richtung ANS liegende Flanke verwendet
        If s > 13 Then
            ' An s above 13 counts as the beginning flank without reading KzWinkel.
            Ausfahrt_ANS = "O"                                                       'Anfang verwendet
        Else
            'ANS-Weiche Flanke in Richtung Einfahrt (s/r/l)
            If PlanEx_Main.GBlock_KzWinkel(s, r, l) = 0 Or PlanEx_Main.GBlock_KzWinkel(s, r, l) = 2 Or (PlanEx_Main.GBlock_KzWinkel(s, r, l) = 3) Then
                ' KzWinkel 0, 2 and 3 count as the beginning flank; any other value counts as the
                ' end.
                Ausfahrt_ANS = "O"                                                   'Anfang verwendet
            Else
                Ausfahrt_ANS = "W"                                                   'Ende verwendet
            End If
        End If

        ' Values above 14 have already returned, so this branch is reached only for ans_s = 14.
        ' Its way mark is taken as "O".
        If ans_s > 13 Then
            'nur Gleisenden verfügen über die Wegmerkmale "WO" oder "OW"
            'und da die ANS-Weiche Gleisende 4 nutzt, ist dort das Wegmerkmal frei
            'Ausgangsknoten, da ANS-Weiche, momentane Flanke vom Fahrweg verwendet
            Weg1 = "O"
        Else
            'Ausfahrt (ans_s/ans_r/ap) ist ANS-Ausfahrt,
            'daher wird zunächst die Weichenlage für die ANS-Knoten-
            'signalerkennung ermittelt
            l_ans = PlanEx_Main.GlNrTab(ans_s, ans_r, ap)
            'ANS-Gleisende muss betrachtet werde:
            'entweder WO oder OW oder NN
            If PlanEx_Main.GBlock_KzWinkel(ans_s, ans_r, l_ans) = 0 Or PlanEx_Main.GBlock_KzWinkel(ans_s, ans_r, l_ans) = 2 Or (PlanEx_Main.GBlock_KzWinkel(ans_s, ans_r, l_ans) = 3) Then
                Weg1 = "O"                                                   'Anfang verwendet
            Else
                Weg1 = "W"                                                   'Ende verwendet
            End If
        End If

        ' Example: KzWinkel 1 at the entry gives "W" and KzWinkel 0 at the exit gives "O", so the
        ' result is 2. Equal flanks leave 1.
        Select Case Ausfahrt_ANS
            Case "O"c
                If Weg1 = "W" Then
                    KorrFolgeEnd = 2
                End If
            Case "W"c
                If Weg1 = "O" Then
                    KorrFolgeEnd = 2
                End If
        End Select

    End Sub

    ''' <summary>
    ''' P27 always runs first, and P68 runs only when GBS is wanted. KzFehler ends the run only
    ''' after P68, P22 and P25.
    ''' </summary>
    Private Sub P20_SteuerStrecken()

        'Sämtliche Knoten( inkl Kreuzungen und Übergängen) müssen in allen in
        'Rangierstraßen vorkommenden  Grundbausteinen feststellen.
        'Von Interesse sind aber nur die Grundbausteine, die für die zu steuernden
        'Rangierstraßen (Typen, GBS, Startgleise) relevant sind.
        'Grundbausteine, die z.B. in Rangiertätigkeiten ebenfalls vorkommen,
        'aber nicht für die Rangierstraßensteuerung relevant sind, werden hier nicht
        'berücksichtigt.
        'Mit der Bestimmung der relevanten Grundbausteine können auch die Knoten
        'bestimmt werden, die bei Fahrten über Weichen entweder ANS-Abgänge, PZ-Abgänge
        'oder Übergänge darstellen
        'Achtung: ANS-Abgänge und PZ-Abgänge werden nur berücksichtigt, sofern sie
        'im Zusammenhang mit aktiven Rangierstraßen betrachtet werden.
        'ANS-Abgänge, die nicht bei Fahrten nach 5311, 6303 verwendet werden,
        'müssen nicht bei festen Fahrten berücksichtigt werden.
        'In diesem Zusammenhang werden auch die Folgeabhängigkeit berücksichtigt:
        'Mit wann und bei welchem Fahrweg wird welcher Folgeabhängigkeit aktiv?

        'Hier wird bestimmt:
        'Gibt es einen gemeinsamen Grundbaustein ? Wenn ja, welcher ?
        'Welchen Konflikten (ANS/PZO/Folge) unterliegen Startknoten sowie Übergänge von Rangierstraßen?
        'Wann sind diese Konflikte aktiv und wo müssen sie abgeprüft werden (Folge am ANS)?

        'Prio-Vorkommen als Steuerstrecken der Knotenweicheninfo (Knotensymbol, Tiefe) zuordnen
        P27_PrioVorkommenErmitteln()

        ' This is the same switch that makes P22 skip its GBS route pass.
        If PlanEx_Main.GBS_Gewuenscht Then
            P68_GBS_MoeglicheVerbindungenErmitteln()
            If KzFehler Then
                Exit Sub
            End If
        End If

        'Weichen, Start- und Zielknoten als Übergänge- bzw. Endknoten kennzeichnen
        P21_KnotenImGleisfeldFeststellen()

        'Relevanz der Knoten für Rangierbetrieb feststellen
        'eventuell fehlende Knoten für Rangierstraßensteuerung ergänzen.
        P22_KnotenRelevanzFeststellen()

        ' P22 sets KzFehler when a field key has no Kno_Sarea entry. Stopping here keeps P23 to
        ' P25 from working on a partial node table.
        If KzFehler Then
            Exit Sub
        End If

        'Relevante Weichen kennzeichnen (StrWechsel oder Kreuzungsknoten) feststellen
        P23_WeichenVerwalten()

        'Knoteninfos von Gegengleisen, die vom Normalweg eines aktuellen Gleises gekreuzt werden,
        'als passive Ziele sammeln
        P24_PassivZieleVerwalten()

        'Steuerstrecken für alle Steuergruppen auf gemeinsamen Grundbausteinen definieren
        P25_SteuerStreckeDefinieren()

        If KzFehler Then
            Exit Sub
        End If

    End Sub

    Private Sub P21_KnotenImGleisfeldFeststellen()

        '******************************************************************************************
        '*     Name:     P21_KnotenImGleisfeldFeststellen                                         *
        '*     Function: Weichen, Start- und Zielknoten als Übergangs- bzw. Endknoten im          *
        '*               Gleisfeld kennzeichnen und numerieren.                                   *
        '*               Jede Gleiszelle hat vier Knotenplätze an ihren Ecken (wie die Ausgänge   *
        '*               in P22C): A = links oben, B = rechts oben, C = links unten,              *
        '*               D = rechts unten. Ein Knotenplatz wird belegt, wenn die Tabelle          *
        '*               KnotenDef2 (Kno_Sarea) für Symbol und Ausrichtung der Zelle an diesem    *
        '*               Platz eine Weichenfunktion führt (Kno_QAFu..Kno_QDFu), denn nur dort     *
        '*               liest P22B eine Knotennummer.                                            *
        '*               Eine Ecke gehört bis zu vier Zellen und erhält genau eine Nummer, damit  *
        '*               Fahrwege benachbarter Zellen, die sich an dieser Ecke kreuzen, denselben *
        '*               Knoten melden.                                                           *
        '*     Ergebnis: GlAnl_Knoten(x, y) = vier dreistellige Knotennummern, "---" = kein Knoten*
        '*               KnotenAnzGes       = Anzahl der vergebenen Knoten (Nummern 1 bis n)      *
        '*     Aufruf:   P20_SteuerStrecken, vor P22_KnotenRelevanzFeststellen                    *
        '******************************************************************************************

        Dim KzKnotenPlatz(99, 9, 3) As Boolean  'Knotenplatz A..D je Symbol (00..99) und Ausrichtung (0..9) belegt
        Dim EckKnoten(101, 101) As Short        'Knotennummer je Zellecke des Gleisfeldes (0 = noch keine)
        Dim QFu(3) As Char                      'Weichenfunktionen der Knotenplätze A..D einer KnotenDef2-Zeile
        Dim Symbol_Knoten As String
        Dim KnoNr As Short = 0
        Dim Sym, Aus As Byte
        Dim k, q As Short
        Dim x, y As Short
        Dim Ex, Ey As Short

        'Belegte Knotenplätze je Symbol und Ausrichtung aus KnotenDef2 ermitteln
        For k = 0 To 200
            If Kno_Sarea(k) <> "" AndAlso Mid(Kno_Sarea(k), 1, 3) Like "###" Then
                QFu(0) = Kno_QAFu(k)
                QFu(1) = Kno_QBFu(k)
                QFu(2) = Kno_QCFu(k)
                QFu(3) = Kno_QDFu(k)
                For q = 0 To 3
                    'leerer Knotenplatz: Blank, "-" oder kein Eintrag
                    If QFu(q) <> " "c And QFu(q) <> "-"c And QFu(q) <> ChrW(0) Then
                        KzKnotenPlatz(CInt(Mid(Kno_Sarea(k), 1, 2)), CInt(Mid(Kno_Sarea(k), 3, 1)), q) = True
                    End If
                Next q
            End If
        Next k

        'Knotenkennzeichnung eines früheren Exports löschen
        For x = 0 To 100
            For y = 0 To 100
                GlAnl_Knoten(x, y) = "------------"
            Next y
        Next x

        'Gleisfeld zeilenweise von oben nach unten und je Zeile von links nach rechts durchlaufen
        For y = Gly_Low To Gly_High
            For x = Glx_Low To Glx_High
                Sym = GlAnl_GleisSymbol(x, y)
                Aus = GlAnl_Ausrichtung(x, y)
                If Sym < 100 And Aus < 10 Then          'freie Zellen (Symbol 255) haben keine Knoten
                    Symbol_Knoten = "------------"
                    For q = 0 To 3
                        If KzKnotenPlatz(Sym, Aus, q) = True Then
                            'Ecke des Knotenplatzes: B und D liegen rechts, C und D unten
                            Ex = x + (q Mod 2)
                            Ey = y + (q \ 2)
                            If EckKnoten(Ex, Ey) = 0 Then
                                KnoNr = KnoNr + 1
                                EckKnoten(Ex, Ey) = KnoNr
                            End If
                            Mid(Symbol_Knoten, 1 + q * 3, 3) = EckKnoten(Ex, Ey).ToString("000")
                        End If
                    Next q
                    GlAnl_Knoten(x, y) = Symbol_Knoten
                End If
            Next x
        Next y

        KnotenAnzGes = KnoNr                            'Gesamtanzahl der Knoten im Gleisfeld

    End Sub

    Private Sub P22_KnotenRelevanzFeststellen()

        '** Relevanz der Knoten für Rangierstraßensteuerung feststellen

        'Dienstplanknoteninfos durchsuchen (Kno_Sarea) nach Knoteninfos, die Rangierstraßen
        'als Übergang oder Ziel verwenden können. Für jedes Gleisfeld muss geprüft werden,
        'ob ein in einer Rangierstraße vorkommender Grundbaustein den Knoten beinhaltet, der
        'einzutragen ist, denn das Gleisfeld muss nicht unbedingt relevant für die Rangierstraßen
        'sein.
        ' Variablen:
        ' Kz_Symbol    = Symbol der Spur an der Stelle, an der Knoten festzustellen sind
        ' In           = Knoteninfo
        Dim KzFunktion As Char
        Dim In_s As Char
        Dim Kz_Relevant As Boolean
        Dim KzKnoten_Benutzt As Boolean
        Dim GBS_Index As Int16
        Dim i As Byte
        Dim j As Byte
        Dim x As Byte
        Dim Richtung As Byte
        Dim Kz_Symbol As Byte
        Dim Kz_Richtung As Byte
        Dim Symbol_Knoten As String
        Dim Step_X As Int16
        Dim Step_W As Int16
        Dim Kz_Wg As Byte
        Dim Blank6 As String = "      "
        Dim m As Byte
        Dim s, r, Kz_Start_Symbol, Kz_Start_Richtung As Byte
        Dim s_aw As Int16
        Dim WegEingang As Char
        Dim Kz_WegEingang As Char

        ' Without GBS, the route pass is skipped, and GBS_WeiStra_Knoten and the use counts are
        ' not touched here.
        If PlanEx_Main.GBS_Gewuenscht = False Then
            GoTo DienstplaeneDurchlaufen
        End If

        'Rangierstrassen-Steuerstrecke (GBS) als Grundbausteinen vorkommend
        ReDim GBS_Knoten_AnzVerwend(0)
        GBS_Knoten_AnzVerwend_Dim = 0
        For j = 0 To PlanEx_Main.GBS_WeiStra_Dim
            ' Step_W still holds the terminator position of the previous route here, or 0 before
            ' the first one. A 255 right after that position ends the route list.
            If PlanEx_Main.GBS_WeiStep_X(Step_W + 1) = 255 Then
                Exit For
            End If
            Step_W = PlanEx_Main.GBS_WeiStra_ErstStep(j)
            ' Each route j fills its row of GBS_WeiStra_Knoten from column 0.
            GBS_WeiStra_Knoten_Ind = 0
            'Alle GBS's durchlaufen des aktuellen GBS's, der in einer Rangierstraße verkommt
            Do
                ' 128 closes a route's steps. A route whose start is 255 is skipped entirely.
                If PlanEx_Main.GBS_WeiStep_X(Step_W) = 128 Or PlanEx_Main.GBS_WeiStra_Start(j) = 255 Then
                    Exit Do
                End If
                s = PlanEx_Main.GBS_WeiStep_X(Step_W)
                r = PlanEx_Main.GBS_WeiStep_Y(Step_W)
                Kz_Symbol = PlanEx_Main.GlAnl_GleisSymbol(s, r)
                Kz_Richtung = PlanEx_Main.GlAnl_Ausrichtung(s, r)
                Symbol_Knoten = PlanEx_Main.GlAnl_Knoten(s, r)
                ' Twelve dashes means all four three-character node slots are empty, so this field
                ' holds no node.
                If Symbol_Knoten = "------------" Then
                    GoTo WeiterMitDemnaechstenGleisfeld
                End If
                If Step_W = PlanEx_Main.GBS_WeiStra_ErstStep(j) Then
                    Kz_WegEingang = "M"
                Else
                    Kz_WegEingang = PlanEx_Main.GBS_WeiStep_W(Step_W - 1)
                End If
                'Rangierstraßenstart ist nicht unbedingt auch GBS-Start
                Kz_Start_Symbol = PlanEx_Main.GlAnl_GleisSymbol(PlanEx_Main.StaZi_Gleis_X(PlanEx_Main.GBS_WeiStra_Start(j)), PlanEx_Main.StaZi_Gleis_Y(PlanEx_Main.GBS_WeiStra_Start(j)))
                Kz_Start_Richtung = PlanEx_Main.GlAnl_Ausrichtung(PlanEx_Main.StaZi_Gleis_X(PlanEx_Main.GBS_WeiStra_Start(j)), PlanEx_Main.StaZi_Gleis_Y(PlanEx_Main.GBS_WeiStra_Start(j)))
                ' On the first step of a route, the entry is read from the step itself and P31
                ' gets 0 as position. Later steps take the entry from the previous step and pass
                ' their own index.
                If Step_W <> PlanEx_Main.GBS_WeiStra_ErstStep(j) Then
                    Step_X = Step_W - 1
                    s_aw = Step_W
                Else
                    Step_X = Step_W : s_aw = 0
                End If
                Kz_WegEingang = PlanEx_Main.GBS_WeiStep_W(Step_X)
                P31_WegEingangErmitteln(s_aw, Kz_Start_Symbol, Kz_Start_Richtung, PlanEx_Main.GBS_WeiStep_R(Step_W), Kz_WegEingang, WegEingang)
                ' The six-character key is the symbol as two digits, the orientation as one digit,
                ' then the step's R, the entry side and the step's W. Symbol 7 with orientation 2
                ' starts "072". Mid$ writes at most the given length, so keys are only distinct
                ' for symbols up to 99 and orientations up to 9.
                Mid$(Blank6, 1, 2) = Kz_Symbol.ToString("00")
                Mid$(Blank6, 3, 1) = Kz_Richtung.ToString("0")
                Mid$(Blank6, 4, 1) = PlanEx_Main.GBS_WeiStep_R(Step_W)
                Mid$(Blank6, 5, 1) = WegEingang
                Mid$(Blank6, 6, 1) = PlanEx_Main.GBS_WeiStep_W(Step_W)
                ' i stays at the matching Kno_Sarea position and is passed to P22B below, so i
                ' must not be reused in between. i = 201 means no entry matched.
                For i = 0 To 200
                    If PlanEx_Main.Kno_Sarea(i) = Blank6 Then
                        Exit For
                    End If
                Next
                ' A missing key aborts the whole procedure with both error flags set, so P20 stops
                ' before P23.
                If i = 201 Then
                    PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                    PlanEx_Main.Fehl_Art = "A"
                    PlanEx_Main.Fehl_Code = "A-F33-P2203"
                    PlanEx_Main.Fehl_Inserts(0) = Blank6
                    PlanEx_Main.Fehl_Detail = True
                    PlanEx_Main.P99_FehlerBehandlung()
                    Me.Refresh()
                    KzFehler = True
                    PlanEx_Main.KzFehler = True
                    Exit Sub
                End If
                'Weichenfunktion (L,R,S,B) bestimmen
                P30_WeichenFunktionErmitteln(Kz_Symbol, Kz_Richtung, PlanEx_Main.GBS_WeiStep_R(Step_W), WegEingang, PlanEx_Main.GBS_WeiStep_W(Step_W), KzFunktion)
                If KzFehler = True Then
                    Exit Sub
                End If
                P22A_KnotenRelevanzFeststellen(KzFunktion, Kz_Symbol, Kz_Richtung, Symbol_Knoten, WegEingang, Kz_Relevant)
                If Kz_Relevant = True Then
                    For x = 0 To 3
                        ' Zero marks "no node". The reset keeps the previous slot's number from
                        ' being stored again if P22B leaves GBS_Index unchanged.
                        GBS_Index = 0
                        If Mid(Symbol_Knoten, 1 + x * 3, 3) <> "---" Then
                            'Knotenwert ermitteln
                            P22B_KnotenNummerFeststellen(x, KzFunktion, Symbol_Knoten, In_s, i, GBS_Index)
                            If GBS_Index <> 0 Then
                                'Reale Knoten in Sarea für Pseudo-Knoten platzieren
                                GBS_WeiStra_Knoten(j, GBS_WeiStra_Knoten_Ind) = GBS_Index
                                P3220_GBSWeiStraKnotenInd_Einstellen()
                                'Ausgangsinfo feststellen
                                P22C_KnotenAusgaengeVerwalten(GBS_Index, s, r, In_s)
                                P3222_GBS_Knoten_AnzVerwendEinstellen(GBS_Index)
                            End If
                        End If
                    Next x
                End If
WeiterMitDemnaechstenGleisfeld:
                Step_W = Step_W + 1                                         'Laufschritt des GBS
            Loop
        Next

DienstplaeneDurchlaufen:
        'Die Steuerstrecken der einzelnen Dienstpläne durchlaufen
        i = 0
        Do
            If i > PlanEx_Main.DiPla_Index - 1 Then   'Zeiger des aktuellen Dienstplanes
                Exit Do
            End If
            ' Node indices restart for every duty plan.
            PlanEx_Main.DiPla_IndKnoten = 0 : PlanEx_Main.DiPla_IndKnoWeg1 = 0 : PlanEx_Main.DiPla_IndKnoWeg2 = 0
            For Richtung = 0 To 7                  'Kennzeichen bestimmen, ob das Gleis vorhanden (Steuerstrecke definiert:254) oder
                If PlanEx_Main.DiPla_ZielGleise(i, Richtung) = 255 Then
                    Exit For
                End If
                ' Steps before a 128 separator belong to Weg1, and steps after it to Weg2.
                j = 1                                                   '(Steuerstraßenanfang:255)
                Step_W = 0
                ' With ZielGleisPlus the indices keep running across directions and Kz_Wg is 0, so
                ' every direction of the plan collects into column 0. Without it, each direction
                ' restarts and writes its own column.
                If PlanEx_Main.DiPla_ZielGleisPlus(i) = False Then
                    PlanEx_Main.DiPla_IndKnoten = 0 : PlanEx_Main.DiPla_IndKnoWeg1 = 0 : PlanEx_Main.DiPla_IndKnoWeg2 = 0             'Bei den ANS-Ausfahrten müssen die Tabellen für alle Dienstpläne aktualisiert werden
                End If
                Do
                    If Step_W > PlanEx_Main.DiPla_DimWeg OrElse PlanEx_Main.DiPla_Weg_X(i, Richtung, Step_W) = 255 Then
                        Exit Do
                    End If
                    If PlanEx_Main.DiPla_Weg_X(i, Richtung, Step_W) = 128 Then
                        j = 2
                        GoTo WeiterMitDemNaechstenWegpunkt                    'nur wichtige Bausteine während des Durchlaufes aufbereiten
                    End If
                    s = PlanEx_Main.DiPla_Weg_X(i, Richtung, Step_W)
                    r = PlanEx_Main.DiPla_Weg_Y(i, Richtung, Step_W)
                    Kz_Symbol = PlanEx_Main.GlAnl_GleisSymbol(s, r)
                    Kz_Richtung = PlanEx_Main.GlAnl_Ausrichtung(s, r)
                    Symbol_Knoten = PlanEx_Main.GlAnl_Knoten(s, r)
                    If Symbol_Knoten = "------------" Then
                        GoTo WeiterMitDemNaechstenWegpunkt                 'freie Gleise ignorieren
                    End If
                    If Step_W <> 0 Then
                        If PlanEx_Main.DiPla_Weg_W(i, Richtung, Step_W - 1) = "X" Then
                            Kz_WegEingang = PlanEx_Main.DiPla_Weg_W(i, Richtung, Step_W)
                        Else
                            Kz_WegEingang = PlanEx_Main.DiPla_Weg_W(i, Richtung, Step_W - 1)
                        End If
                    Else
                        Kz_WegEingang = "M"
                    End If
                    Kz_Start_Symbol = PlanEx_Main.GlAnl_GleisSymbol(PlanEx_Main.StaZi_Gleis_X(PlanEx_Main.DiPla_StartGleis(i)), PlanEx_Main.StaZi_Gleis_Y(PlanEx_Main.DiPla_StartGleis(i)))
                    Kz_Start_Richtung = PlanEx_Main.GlAnl_Ausrichtung(PlanEx_Main.StaZi_Gleis_X(PlanEx_Main.DiPla_StartGleis(i)), PlanEx_Main.StaZi_Gleis_Y(PlanEx_Main.DiPla_StartGleis(i)))
                    ' The entry comes from the previous step, unless that step is marked "X" or
                    ' this is step 0. In those cases the current step's own W is used.
                    If Step_W <> 0 Then
                        If PlanEx_Main.DiPla_Weg_W(i, Richtung, Step_W - 1) = "X" Then
                            Step_X = Step_W
                        Else
                            Step_X = Step_W - 1
                        End If
                    Else
                        Step_X = Step_W
                    End If
                    Kz_WegEingang = PlanEx_Main.DiPla_Weg_W(i, Richtung, Step_X)
                    ' In Weg2, a step that follows an "X" step is passed to P31 with position 0,
                    ' the same as a route start.
                    If j = 2 Then
                        If PlanEx_Main.DiPla_Weg_W(i, Richtung, Step_W - 1) = "X" Then
                            P31_WegEingangErmitteln(0, Kz_Start_Symbol, Kz_Start_Richtung, PlanEx_Main.DiPla_Weg_R(i, Richtung, Step_W), Kz_WegEingang, WegEingang)
                        Else
                            P31_WegEingangErmitteln(Step_W, Kz_Start_Symbol, Kz_Start_Richtung, PlanEx_Main.DiPla_Weg_R(i, Richtung, Step_W), Kz_WegEingang, WegEingang)
                        End If
                    Else
                        P31_WegEingangErmitteln(Step_W, Kz_Start_Symbol, Kz_Start_Richtung, PlanEx_Main.DiPla_Weg_R(i, Richtung, Step_W), Kz_WegEingang, WegEingang)
                    End If

                    Mid$(Blank6, 1, 2) = Kz_Symbol.ToString("00")
                    Mid$(Blank6, 3, 1) = Kz_Richtung.ToString("0")
                    Mid$(Blank6, 4, 1) = PlanEx_Main.DiPla_Weg_R(i, Richtung, Step_W)
                    Mid$(Blank6, 5, 1) = WegEingang
                    Mid$(Blank6, 6, 1) = PlanEx_Main.DiPla_Weg_W(i, Richtung, Step_W)
                    ' This is the same search as in the GBS part, but it uses m, because i holds
                    ' the current duty plan here. m is what P22B receives.
                    For m = 0 To 200
                        If PlanEx_Main.Kno_Sarea(m) = Blank6 Then
                            Exit For
                        End If
                    Next
                    ' A missing key in a duty plan ends the procedure the same way as in the GBS
                    ' part.
                    If m = 201 Then
                        PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                        PlanEx_Main.Fehl_Art = "A"
                        PlanEx_Main.Fehl_Code = "A-F33-P2203"
                        PlanEx_Main.Fehl_Inserts(0) = Blank6
                        PlanEx_Main.Fehl_Detail = True
                        PlanEx_Main.P99_FehlerBehandlung()
                        Me.Refresh()
                        KzFehler = True
                        PlanEx_Main.KzFehler = True
                        Exit Sub
                    End If
                    'Weichenfunktion (L,R,S,B) bestimmen
                    P30_WeichenFunktionErmitteln(Kz_Symbol, Kz_Richtung, PlanEx_Main.DiPla_Weg_R(i, Richtung, Step_W), WegEingang, PlanEx_Main.DiPla_Weg_W(i, Richtung, Step_W), KzFunktion)
                    If KzFehler = True Then
                        Exit Sub
                    End If
                    P22A_KnotenRelevanzFeststellen(KzFunktion, Kz_Symbol, Kz_Richtung, Symbol_Knoten, WegEingang, Kz_Relevant)
                    If Kz_Relevant = False Then
                        GoTo WeiterMitDemNaechstenWegpunkt
                    End If
                    For x = 0 To 3
                        GBS_Index = 0
                        If Mid(Symbol_Knoten, 1 + x * 3, 3) <> "---" Then
                            'Knotenwert ermitteln
                            P22B_KnotenNummerFeststellen(x, KzFunktion, Symbol_Knoten, In_s, m, GBS_Index)
                            If GBS_Index <> 0 Then
                                'Verweis auf die Position des Knotens in Abhängigkeit vom aktuellen Dienstplan sowie
                                'Ziel- und Weggruppe erstellen
                                If PlanEx_Main.DiPla_ZielGleisPlus(i) Then
                                    Kz_Wg = 0
                                Else
                                    Kz_Wg = Richtung
                                End If
                                If j = 1 Then             'Ziel-Richtung Weg1
                                    PlanEx_Main.DiPla_KonfliktKnoWeg1(i, Kz_Wg, PlanEx_Main.DiPla_IndKnoWeg1) = GBS_Index
                                    P3202_DiPla_NaechstenIndKnoWeg1Einstellen()
                                Else                              'Ziel-Richtung Weg2
                                    PlanEx_Main.DiPla_KonfliktKnoWeg2(i, Kz_Wg, PlanEx_Main.DiPla_IndKnoWeg2) = GBS_Index
                                    P3203_DiPla_NaechstenIndKnoWeg2Einstellen()
                                End If
                                'Ausgangsinfo feststellen
                                P22C_KnotenAusgaengeVerwalten(GBS_Index, s, r, In_s)
                            End If
                        End If
                    Next x
WeiterMitDemNaechstenWegpunkt:
                    Step_W = Step_W + 1                                         'Laufschritt des Weges
                Loop
            Next Richtung
            i = i + 1
        Loop                                      'Nächste Ziel-Richtung prüfen

        'Anhand der gesammelten Knoteninfos ist festzustellen, ob Knoten
        '1) fälschlicherweise also Zielknoten und/oder AnsKno gekennzeichnet wurden
        '2) nur eine Konfliktkennzeichnung aufweisen aber als echter Übergangsknoten keine Konfliktkennzeichnung besitzen darf
        '2) Ein Knoten, der sowohl als Weg1- oder Weg2-Knoten als Konfliktknoten eingetragen ist, muss zum reinen Konfliktknoten
        'korrigiert werden

        'Zielknoten prüfen
        i = 0
        Do
            Richtung = 0
            Do
                ' The conflict list index restarts for every plan and direction.
                PlanEx_Main.DiPla_IndKnoten = 0
                ' For plans without ZweitWeg, every Weg1 node becomes a conflict node and Weg1 is
                ' emptied.
                If PlanEx_Main.DiPla_ZweitWeg(i) = True Then            'Steuerstrecke der Ziel- und Gerade kann nicht als gemeinsame Grundstrecke zählen
                    GoTo PruefeRestKnoten
                End If
                'Alle Weg1-Knoten
                For x = 0 To PlanEx_Main.DiPla_DimKnoWeg1
                    If PlanEx_Main.DiPla_KonfliktKnoWeg1(i, Richtung, x) <> 0 Then
                        PlanEx_Main.DiPla_KonfliktKnoten(i, Richtung, PlanEx_Main.DiPla_IndKnoten) = PlanEx_Main.DiPla_KonfliktKnoWeg1(i, Richtung, x)
                        PlanEx_Main.DiPla_KonfliktKnoWeg1(i, Richtung, x) = 0
                        P3201_DiPla_NaechstenIndKnotenEinstellen()
                    End If
                Next x
PruefeRestKnoten:
                x = 0
                ' A node found in both Weg1 and Weg2 is moved into the conflict list and cleared
                ' from both paths. Exit Do pairs each Weg1 node with its first match only. Weg1 is
                ' already empty for plans without ZweitWeg, so this step only changes ZweitWeg
                ' plans.
                Do                                                      'Weg1-Knoten
                    If PlanEx_Main.DiPla_KonfliktKnoWeg1(i, Richtung, x) <> 0 Then
                        j = 0
                        Do                                              'Weg2-Knoten
                            If PlanEx_Main.DiPla_KonfliktKnoWeg2(i, Richtung, j) = PlanEx_Main.DiPla_KonfliktKnoWeg1(i, Richtung, x) Then        'Konfliktkennzeichnung korrigieren
                                PlanEx_Main.DiPla_KonfliktKnoten(i, Richtung, PlanEx_Main.DiPla_IndKnoten) = PlanEx_Main.DiPla_KonfliktKnoWeg1(i, Richtung, x)
                                P3201_DiPla_NaechstenIndKnotenEinstellen()
                                PlanEx_Main.DiPla_KonfliktKnoWeg1(i, Richtung, x) = 0
                                PlanEx_Main.DiPla_KonfliktKnoWeg2(i, Richtung, j) = 0
                                Exit Do
                            End If
                            j = j + 1
                        Loop While j <= PlanEx_Main.DiPla_DimKnoWeg2
                    End If
                    x = x + 1
                Loop While x <= PlanEx_Main.DiPla_DimKnoWeg1
                ' Each conflict node is counted once per plan and direction. These counts drive
                ' the removal below.
                For x = 0 To PlanEx_Main.DiPla_DimKnoten
                    If PlanEx_Main.DiPla_KonfliktKnoten(i, Richtung, x) <> 0 Then
                        P3204_Index_Kno_IndEinstellen(PlanEx_Main.DiPla_KonfliktKnoten(i, Richtung, x))  ' Index_Kno_Ind:=DiPla_KonfliktKnoten
                        PlanEx_Main.Kno_AnzProKnoten(PlanEx_Main.Kno_Ind) = PlanEx_Main.Kno_AnzProKnoten(PlanEx_Main.Kno_Ind) + 1      'AnzProknoten-Zähler erhöhen
                    End If
                Next x
                ' ZweitWeg plans also count the nodes left in only one of the two paths.
                If PlanEx_Main.DiPla_ZweitWeg(i) = True Then            'Steuerstrecke der Ziel- und Gerade kann nicht als gemeinsame Grundstrecke zählen
                    'Gibt es aktuelle Zielknoten
                    For x = 0 To PlanEx_Main.DiPla_DimKnoWeg1
                        If PlanEx_Main.DiPla_KonfliktKnoWeg1(i, Richtung, x) <> 0 Then          'Index_Kno_Ind:=DiPla_KonfliktKnoWeg1
                            P3204_Index_Kno_IndEinstellen(PlanEx_Main.DiPla_KonfliktKnoWeg1(i, Richtung, x))
                            PlanEx_Main.Kno_AnzProKnoten(PlanEx_Main.Kno_Ind) = PlanEx_Main.Kno_AnzProKnoten(PlanEx_Main.Kno_Ind) + 1      'AnzProknoten-Zähler erhöhen
                        End If
                    Next x
                    For x = 0 To PlanEx_Main.DiPla_DimKnoWeg2
                        If PlanEx_Main.DiPla_KonfliktKnoWeg2(i, Richtung, x) <> 0 Then        'Index_Kno_Ind:=DiPla_KonfliktKnoWeg2
                            P3204_Index_Kno_IndEinstellen(PlanEx_Main.DiPla_KonfliktKnoWeg2(i, Richtung, x))
                            PlanEx_Main.Kno_AnzProKnoten(PlanEx_Main.Kno_Ind) = PlanEx_Main.Kno_AnzProKnoten(PlanEx_Main.Kno_Ind) + 1      'AnzProknoten-Zähler erhöhen
                        End If
                    Next x
                End If
                Richtung = Richtung + 1
                ' The loop stops after direction 7 without reading ZielGleise(i, 8).
                If Richtung > 7 Then
                    Exit Do
                End If
            Loop While PlanEx_Main.DiPla_ZielGleise(i, Richtung) <> 255
            i = i + 1
        Loop While i < PlanEx_Main.DiPla_Index

        'Knoten, die nur als Konfliktknoten eingetragen sind, aber in keiner Rangierstraße als Konflikt erkennbar sind, aus der Tabelle entfernen!
        If PlanEx_Main.DiPla_DimKnoten <> 0 Then
            For i = 0 To PlanEx_Main.DiPla_Index - 1                                            'Zeiger des aktuellen Dienstplanes
                ' Only plans with a single direction or with ZielGleisPlus are pruned. In both
                ' cases all their nodes sit in column 0.
                If PlanEx_Main.DiPla_ZielGleise(i, 1) = 255 Or PlanEx_Main.DiPla_ZielGleisPlus(i) = True Then                                   'Kennzeichen bestimmen, ob das Gleis vorhanden (Steuerstrecke definiert:254) oder
                    ' A node is cleared when no GBS route uses it and it was counted fewer than
                    ' twice.
                    For j = 0 To PlanEx_Main.DiPla_DimKnoten                                    '(Steuerstraßenanfang:255)
                        P22D_PruefenObKnotenInGBSbenutzt(PlanEx_Main.DiPla_KonfliktKnoten(i, 0, j), KzKnoten_Benutzt)
                        If KzKnoten_Benutzt = False Then
                            If PlanEx_Main.Kno_AnzProKnoten(PlanEx_Main.DiPla_KonfliktKnoten(i, 0, j)) < 2 Then               'als Zieknoten enttragen
                                PlanEx_Main.DiPla_KonfliktKnoten(i, 0, j) = 0
                            End If
                        End If
                    Next
                    For j = 0 To PlanEx_Main.DiPla_DimKnoWeg1
                        P22D_PruefenObKnotenInGBSbenutzt(PlanEx_Main.DiPla_KonfliktKnoWeg1(i, 0, j), KzKnoten_Benutzt)
                        If KzKnoten_Benutzt = False Then
                            If PlanEx_Main.Kno_AnzProKnoten(PlanEx_Main.DiPla_KonfliktKnoWeg1(i, 0, j)) < 2 Then                'als Zieknoten enttragen
                                PlanEx_Main.DiPla_KonfliktKnoWeg1(i, 0, j) = 0
                            End If
                        End If
                    Next
                    For j = 0 To PlanEx_Main.DiPla_DimKnoWeg2
                        P22D_PruefenObKnotenInGBSbenutzt(PlanEx_Main.DiPla_KonfliktKnoWeg2(i, 0, j), KzKnoten_Benutzt)
                        If KzKnoten_Benutzt = False Then
                            If PlanEx_Main.Kno_AnzProKnoten(PlanEx_Main.DiPla_KonfliktKnoWeg2(i, 0, j)) < 2 Then              'als Zieknoten enttragen
                                PlanEx_Main.DiPla_KonfliktKnoWeg2(i, 0, j) = 0
                            End If
                        End If
                    Next
                End If
            Next
        End If

        'GBS-Knoten, die nur als Konfliktknoten eingetragen sind, aber in keiner Rangierstraße als Konflikt erkennbar sind, aus der Tabelle entfernen!
        If PlanEx_Main.GBS_Gewuenscht = False Then
            GoTo Aussprung
        End If
        ' A GBS node used fewer than twice among the routes and absent from every duty plan is
        ' cleared. 0 then marks the freed cell.
        For i = 0 To GBS_AnzWeiStra
            For j = 0 To GBS_WeiStra_Knoten_Dim
                If GBS_WeiStra_Knoten(i, j) <> 0 Then
                    GBS_Index = GBS_WeiStra_Knoten(i, j)
                    If GBS_Knoten_AnzVerwend(GBS_Index) < 2 Then
                        P22E_PruefenObKnotenInDienstplanBenutzt(GBS_Index, KzKnoten_Benutzt)
                        If KzKnoten_Benutzt = False Then            'ist der Knoten im Dienstplan nicht vorhanden, dann Knoten aus Tabelle löschen
                            GBS_WeiStra_Knoten(i, j) = 0
                        End If
                    End If
                End If
            Next
        Next
Aussprung:

    End Sub

    ''' <summary>
    ''' Only crossings ("X") can be judged irrelevant; every other function returns True. s is the
    ''' track symbol and a its orientation.
    ''' </summary>
    Private Sub P22A_KnotenRelevanzFeststellen(ByVal Funktion As Char, ByVal s As Byte, ByVal a As Byte, ByVal Symbol_Knoten As String, ByVal WegEingang As Char, ByRef KzRelevant As Boolean)

        'Variablen
        'Funktion       = Weichenfunktion (Links, Rechts, Block, Kreuzung -L-,-R-,-B-,-X-)
        'Symbol         = Gleissybol
        'Symbol_Knoten  = Knotenwert der Spur an der Stelle, an der Knoten festzustellen sind
        'WegEingang     = Zufahrt auf das aktuelle Gleis (der Richtung)

        'Prüfen ob Knoten festzustellen ist. Wenn Knoten an der feststebenden Position
        'nicht relevant sei sollten wird Kz_Relevant auf FALSE gesetzt.
        KzRelevant = False
        Dim i As Byte

        If Funktion = "X" Then
            '3. Knoten aus den Kreuzungskombinationen 6303, 7303, 8203, 9103 nur bei Übergangs-
            '   fahrwegen beachten, einfache Durchfahrt bei Einfahrt 0, 1
            If s = 4 Or s = 5 Or s = 6 Or s = 7 Or s = 10 Then
                ' Crossing symbols 4, 5, 6, 7 and 10 never make a node relevant.
                Exit Sub
            End If
            If s = 9 Then
                ' For symbol 9, every occupied slot must match. North needs entry "N" and
                ' orientation 2, east "N" and 0, south "S" and 3, west "S" and 1. One mismatch
                ' makes the whole field irrelevant.
                For i = 0 To 3
                    If Mid(Symbol_Knoten, 1 + i * 3, 3) <> "---" Then
                        Select Case i
                            Case 0                    'Nord-Knoten
                                If WegEingang <> "N" Or a <> 2 Then
                                    Exit Sub
                                End If
                            Case 1                    'Ost-Knoten
                                If WegEingang <> "N" Or a <> 0 Then
                                    Exit Sub
                                End If
                            Case 2                   'Süd-Knoten
                                If WegEingang <> "S" Or a <> 3 Then
                                    Exit Sub
                                End If
                            Case Else               'West-Knoten
                                If WegEingang <> "S" Or a <> 1 Then
                                    Exit Sub
                                End If
                        End Select
                    End If
                Next i
            End If
        End If
        'Knoten ist relevant, also Kz_Relevant auf TRUE setzen.
        KzRelevant = True

    End Sub
End Class
