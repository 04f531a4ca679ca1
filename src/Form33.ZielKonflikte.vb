Partial Public Class Form33
    Inherits System.Windows.Forms.Form



    Private AnzKnoVerw(0) As Byte           'Jeweils Anzahl Verwendung eines Knotens innerhalb der Fahrwege eines Zielgleises
    Private AnzKnoVerw_Dim As Byte         'Dimensionierung AnzKnoVerw

    Private AnzWeiVerw() As Byte           'Jeweils Anzahl Verwendung einer Weiche innerhalb der Fahrwege eines Zielgleises
    Private AnzWeiVerwDim As Short         'Dimensionierung AnzWeiVerw

    Private KzGemKnotenKonflikt As Boolean  'Kennzeichen gemeinsamer Knotenkonflikt
    Private AnzGemKnotenKonflikt As Byte   'Anzahl gemeinsamer Knotenkonflikte
    Private KzGemWeichenKonflikt As Boolean 'Kennzeichen gemeinsamer Weichenkonflikt

    Private KzGemPassZieKonflikt As Boolean 'Kennzeichen gemeinsamer PassZieKonflikt
    Private AnzGemPassZieKonflikt As Byte   'Anzahl gemeinsamer PassZieKonflikte


    Private KzZweitwegRelevant As Boolean   '2-Weg Fahrweg von Weichenstraße ausgehend Kennzeichen

    Private AnzKonflikteProZiel(7) As Byte  'Anzahl Konflikte je Fahrweg des Zieles
    Private WeichenTab(0) As String             'wächst in P73 mit WeichenTab_Dim (Start 0)
    Private WeichenTab_Ind As Short

    Private Symbol As Byte
    Private Ausrichtung As Byte



    Private Sub P26_GemeinsameZielKonflikteFeststellen(ByRef d As Byte)
        Dim PassZieKonVerw() As Byte  '15.03.06 Passage ZielKonflikte (Raum Verweildauer)
        ' The counts are indexed by passage value (a start/target index), so passage values must
        ' stay within 0 to 51.
        ReDim PassZieKonVerw(51)
        ' Switch counts start again from a single entry on each call, so counts from the previous
        ' target never carry over.
        ReDim AnzWeiVerw(0)  '24.12.18
        AnzWeiVerwDim = 0   '25.04.12 

        Dim u As Byte           'Untermenge der Relationen
        Dim c As Byte           '01.11.06
        Dim k As Short          'Laufindex bzw. Index der ersten freien Spalte
        Dim s As Short          'Index der gemeinsamen Konflikte

        ' Node counts are only zeroed, not resized, so counts from the previous target are cleared
        ' here.
        For k = 0 To AnzKnoVerw_Dim Step 1
            AnzKnoVerw(k) = 0
        Next k

        For u = 0 To 7
            AnzKonflikteProZiel(u) = 0
        Next u

        '1. Vorkommen der Knoten in den Fahrwegen des Zieles zählen
        For u = 0 To 7 'Untermenge der Relationen
            ' 255 marks the first unused route slot. Every route loop in this method stops there,
            ' so any route after a gap is ignored.
            If DiPla_ZielGleise(d, u) = 255 Then Exit For   '08.08.19 statt: -1
            For c = 0 To DiPla_DimKnoten Step 1    '23.05.12
                ' 0 means an empty slot, so node number 0 is never counted.
                If DiPla_KonfliktKnoten(d, u, c) <> 0 Then
                    P3219_AnzKnoVerwIndEinstellen(DiPla_KonfliktKnoten(d, u, c))
                    AnzKnoVerw(CShort(DiPla_KonfliktKnoten(d, u, c))) = AnzKnoVerw(CShort(DiPla_KonfliktKnoten(d, u, c))) + 1
                End If
            Next c
        Next u

        s = 0  '09.11.18    fängt der Index jeweils bei 0 an
        KzGemKnotenKonflikt = False
        For k = 0 To AnzKnoVerw_Dim Step 1  '23.05.12
            ' u is read after its loop has ended. It now holds the number of routes in use: the
            ' index of the first 255 slot, or 8 if all eight slots are used. So a count equal to u
            ' means the node appears in every route of the target. For example, with routes 0 to 2
            ' used and slot 3 at 255, u is 3, and only nodes counted three times are kept as
            ' common.
            If AnzKnoVerw(k) = u Then   '08.05.19
                'Gemeinsame Konflikte festhalten
                KzGemKnotenKonflikt = True
                DiPla_GemKnotenKonflikte(d, s) = k
                ' Not reset in this method, so it adds up over every target processed.
                AnzGemKnotenKonflikt = AnzGemKnotenKonflikt + 1
                P3205_GemKnotenIndErhoehen(s)
            Else
                'Nicht markierte Platzhalter auf 0 setzen 
                AnzKnoVerw(k) = 0
            End If
        Next k

        '09.06.16 optim RBF
        'Gemeinsame Knotenkonflikte aus den einzelnen Fahrwegen entfernen
        For k = 0 To s - 1 Step 1  '23.05.12
            For u = 0 To 7     'Untermenge der Relationen
                If DiPla_ZielGleise(d, u) = 255 Then Exit For   '08.08.19 statt -1
                For c = 0 To DiPla_DimKnoten Step 1  '23.05.12
                    If DiPla_KonfliktKnoten(d, u, c) <> 0 Then
                        If DiPla_KonfliktKnoten(d, u, c) = DiPla_GemKnotenKonflikte(d, k) Then
                            DiPla_KonfliktKnoten(d, u, c) = 0
                        End If
                    End If
                Next c
            Next u
        Next k

        'Knotenkonflikte je Fahrweg ab Spalte 0 lückenlos zusammenschieben
        For u = 0 To 7 'Untermenge der Relationen
            If DiPla_ZielGleise(d, u) = 255 Then Exit For   '08.08.19 statt -1
            ' k is the write position and c the read position, with k never greater than c. A
            ' moved entry is zeroed at its old place so it is not counted twice. For example,
            ' 0,5,0,7 becomes 5,7,0,0 and adds 2 to the route's count.
            k = 0 'Index für ersten freien Spalte in Konflikte ab Spalte 0
            For c = 0 To DiPla_DimKnoten Step 1  '23.05.12
                If DiPla_KonfliktKnoten(d, u, c) <> 0 Then
                    If c <> k Then
                        DiPla_KonfliktKnoten(d, u, k) = DiPla_KonfliktKnoten(d, u, c)
                        DiPla_KonfliktKnoten(d, u, c) = 0
                    End If
                    k = k + 1
                    ' AnzKonflikteProZiel(u) adds up the nodes, switches and passages left in the
                    ' route, summed over all three compaction passes.
                    AnzKonflikteProZiel(u) = AnzKonflikteProZiel(u) + 1
                End If
            Next c
        Next u

        '2. ermitteln Weichenkonflikte
        '  Vorkommen der Weichen auf jeden Fall notieren, ob alle Fahrwege abgearbeitet werden oder nicht.
        For u = 0 To 7     'Untermenge der Relationen
            If DiPla_ZielGleise(d, u) = 255 Then Exit For   '08.08.19 statt -1
            For c = 0 To DiPla_DimWeichen Step 1  '23.05.12
                If DiPla_KonfliktWeichen(d, u, c) <> 0 Then
                    P3217_AnzWeiVerwEinstellen(DiPla_KonfliktWeichen(d, u, c))
                    AnzWeiVerw(CShort(DiPla_KonfliktWeichen(d, u, c))) = AnzWeiVerw(CShort(DiPla_KonfliktWeichen(d, u, c))) + 1
                End If
            Next c
        Next u

        s = 0     '09.11. fängt der Index jeweils bei 0 an, nicht bei 1
        KzGemWeichenKonflikt = False
        For k = 0 To AnzWeiVerwDim Step 1   '23.05.12
            '09.06.16 
            P3217_AnzWeiVerwEinstellen(k)
            ' u again holds the route count, taken from the switch counting loop above. Loops that
            ' run between these points stop at the same 255 slot, so they leave the same value.
            If AnzWeiVerw(k) = u Then
                'Gemeinsame Konflikte festhalten
                KzGemWeichenKonflikt = True
                DiPla_GemWeichenKonflikte(d, s) = k
                ' Not reset in this method, so it adds up over repeated calls for the same target.
                DiPla_AnzGemAltWeiKonflikte(d) = DiPla_AnzGemAltWeiKonflikte(d) + 1
                P3215_GemWeichenIndErhoehen(s)
            Else
                'Nicht markierte Platzhalter auf 0 setzen 
                AnzWeiVerw(k) = 0
            End If
        Next k

        'Gemeinsame Weichenkonflikte mit ihren Weichendaten übernehmen und aus den einzelnen Fahrwegen entfernen
        For k = 0 To s - 1 Step 1  '23.05.12
            For u = 0 To 7     'Untermenge der Relationen
                If DiPla_ZielGleise(d, u) = 255 Then Exit For   '08.08.19 statt -1
                For c = 0 To DiPla_DimWeichen Step 1  '23.05.12
                    If DiPla_KonfliktWeichen(d, u, c) <> 0 Then
                        If DiPla_KonfliktWeichen(d, u, c) = DiPla_GemWeichenKonflikte(d, k) Then
                            ' The data of a common switch is copied from every matching route, so
                            ' the last route holding it wins. This must happen before the entry is
                            ' zeroed below, or the data is lost.
                            DiPla_GemWeiKonStat(d, k) = DiPla_KonfliktWeiStat(d, u, c)
                            DiPla_GemWeiKonRich(d, k) = DiPla_KonfliktWeiRich(d, u, c)
                            DiPla_GemWeiKonVerz(d, k) = DiPla_KonfliktWeiVerz(d, u, c)
                            DiPla_GemWeiKonSymb(d, k) = DiPla_KonfliktWeiSymb(d, u, c)
                            DiPla_GemWeiKonAusr(d, k) = DiPla_KonfliktWeiAusr(d, u, c)
                            DiPla_KonfliktWeichen(d, u, c) = 0
                        End If
                    End If
                Next c
            Next u
        Next k

        'Weichenkonflikte je Fahrweg ab Spalte 0 lückenlos zusammenschieben
        For u = 0 To 7 'Untermenge der Relationen
            If DiPla_ZielGleise(d, u) = 255 Then Exit For   '08.08.19 statt -1
            k = 0 'Index für ersten freien Spalte in Konflikte ab Spalte 0
            For c = 0 To DiPla_DimWeichen Step 1  '23.05.12
                If DiPla_KonfliktWeichen(d, u, c) <> 0 Then
                    If c <> k Then
                        ' All six switch arrays must move together so that status, direction and
                        ' symbol stay aligned with their switch.
                        DiPla_KonfliktWeichen(d, u, k) = DiPla_KonfliktWeichen(d, u, c)
                        DiPla_KonfliktWeiStat(d, u, k) = DiPla_KonfliktWeiStat(d, u, c)
                        DiPla_KonfliktWeiRich(d, u, k) = DiPla_KonfliktWeiRich(d, u, c)
                        DiPla_KonfliktWeiVerz(d, u, k) = DiPla_KonfliktWeiVerz(d, u, c)
                        DiPla_KonfliktWeiSymb(d, u, k) = DiPla_KonfliktWeiSymb(d, u, c)
                        DiPla_KonfliktWeiAusr(d, u, k) = DiPla_KonfliktWeiAusr(d, u, c)
                        DiPla_KonfliktWeichen(d, u, c) = 0
                    End If
                    k = k + 1
                    AnzKonflikteProZiel(u) = AnzKonflikteProZiel(u) + 1
                End If
            Next c
        Next u


        '3. Vorkommen der PassZie-Konflikte in den Fahrwegen feststellen
        For u = 0 To 7 'Untermenge der Relationen
            If DiPla_ZielGleise(d, u) = 255 Then Exit For   '08.08.19 statt -1
            For c = 0 To DiPla_DimPassZie Step 1  '23.05.12
                If DiPla_KonfliktPassZie(d, u, c) <> 0 Then
                    PassZieKonVerw(CShort(DiPla_KonfliktPassZie(d, u, c))) = PassZieKonVerw(CShort(DiPla_KonfliktPassZie(d, u, c))) + 1
                End If
            Next c
        Next u

        '4. Konflikte erkennen
        '15.03.06 nachfolgende Sequenz aktiviert
        s = 0
        KzGemPassZieKonflikt = False
        For k = 0 To UBound(PassZieKonVerw) Step 1  '23.05.12
            ' u holds the route count from the passage counting loop, as in the node and switch
            ' steps.
            If PassZieKonVerw(k) = u Then
                'Gemeinsame Konflikte festhalten
                KzGemPassZieKonflikt = True
                DiPla_GemPassZieKonflikte(d, s) = k
                AnzGemPassZieKonflikt = AnzGemPassZieKonflikt + 1
                P3216_GemPassZieIndErhoehen(s)
            Else
                'Nicht markierte Platzhalter auf 0 setzen 
                PassZieKonVerw(k) = 0
            End If
        Next k

        'Gemeinsame PassZie-Konflikte aus den einzelnen Fahrwegen entfernen
        For k = 0 To s - 1 Step 1  '23.05.12
            For u = 0 To 7     'Untermenge der Relationen
                If DiPla_ZielGleise(d, u) = 255 Then Exit For   '08.08.19 statt -1
                For c = 0 To DiPla_DimPassZie Step 1  '23.05.12
                    If DiPla_KonfliktPassZie(d, u, c) <> 0 Then
                        If DiPla_KonfliktPassZie(d, u, c) = DiPla_GemPassZieKonflikte(d, k) Then
                            DiPla_KonfliktPassZie(d, u, c) = 0
                        End If
                    End If
                Next c
            Next u
        Next k

        'PassZie-Konflikte je Fahrweg ab Spalte 0 lückenlos zusammenschieben
        For u = 0 To 7     'Untermenge der Relationen
            If DiPla_ZielGleise(d, u) = 255 Then Exit For   '08.08.19 statt -1
            k = 0 'Index für ersten freien Spalte in Konflikte ab Spalte 0
            For c = 0 To DiPla_DimPassZie Step 1  '23.05.12
                If DiPla_KonfliktPassZie(d, u, c) <> 0 Then
                    If c <> k Then
                        DiPla_KonfliktPassZie(d, u, k) = DiPla_KonfliktPassZie(d, u, c)
                        DiPla_KonfliktPassZie(d, u, c) = 0
                    End If
                    k = k + 1
                    AnzKonflikteProZiel(u) = AnzKonflikteProZiel(u) + 1
                End If
            Next c
        Next u


    End Sub

    ''' <summary>
    ''' Only ever sets KzPrio to True and stops at the first plan with priority. A False found
    ''' earlier is never written back.
    ''' </summary>
    Private Sub P27_PrioVorkommenErmitteln()
        'In DiPla_Prioritaet stehen alle Prioritäten.
        'Wenn auch nur 1x vorhanden KzPrio setzen
        For s1 As Byte = 0 To DiPla_Index - 1 Step 1
            If DiPla_Prioritaet(s1) = True Then
                KzPrio = True
                Return
            End If
        Next s1
    End Sub


    ''' <summary>
    ''' Only the first route slot (index 0) of the Weg1 arrays is checked. The result is False only
    ''' when all three lists are empty there.
    ''' </summary>
    Private Sub P28_ErmObZweitwegRelevant(ByRef d As Byte)

        Dim KzKno As Boolean     'True, wenn 2-Weg Knoten in Konfliktprüfung vorkommt.
        Dim KzWei As Boolean     'True, wenn 2-Weg Weiche in Konfliktprüfung vorkommt.
        Dim KzPas As Boolean     'True, wenn 2-Weg PassZie in Konfliktprüfung vorkommt.

        KzKno = False
        KzWei = False
        KzPas = False

        KzZweitwegRelevant = True

        For Such_Ind As Short = 0 To DiPla_DimKnoWeg1 Step 1
            If DiPla_KonfliktKnoWeg1(d, 0, Such_Ind) <> 0 Then
                KzKno = True
            End If
        Next Such_Ind

        For Such_Ind As Short = 0 To DiPla_DimWeichWeg1 Step 1
            If DiPla_KonfliktWeichWeg1(d, 0, Such_Ind) <> 0 Then
                KzWei = True
            End If
        Next Such_Ind

        For Such_Ind As Short = 0 To DiPla_DimPassZieWeg1 Step 1
            If DiPla_KonfliktPassZieWeg1(d, 0, Such_Ind) <> 0 Then
                KzPas = True
            End If
        Next Such_Ind


        'TRUE = Verriegelung erforderlich  False = Keine Verriegelung erforderlich
        If KzKno = False And KzWei = False And KzPas = False Then
            KzZweitwegRelevant = False
        Else
        End If

    End Sub


    ''' <summary>
    ''' Any plan whose start track is a target of a priority plan is itself given priority. A
    ''' message is raised for each plan changed this way.
    ''' </summary>
    Private Sub P29_PrioKonfliktFeststellen()
        Dim KzPriofrei() As Boolean         'Markiert Zielgleise zu denen TRUE Datensätze mit Prio existieren
        ReDim KzPriofrei(51)
        Dim c, d, e, f As Byte

        For c = 0 To 51 Step 1
            KzPriofrei(c) = False
        Next c

        For c = 0 To DiPla_Index - 1 Step 1
            If DiPla_Prioritaet(c) = True Then
                'Schleife um Fahrstraßen eines ZielGleises herauszufinden
                For e = 0 To 7 Step 1
                    If DiPla_ZielGleise(c, e) = 255 Then Exit For
                    d = DiPla_ZielGleise(c, e)
                    f = GlAnl_GleisSymbol(StaZi_Gleis_X(d), StaZi_Gleis_Y(d))

                    ' Only target tracks whose symbol is 12 are marked.
                    If f = 12 Then  '14.03.18
                        KzPriofrei(d) = True
                    End If
                Next e
            End If
        Next c

        For c = 0 To DiPla_Index - 1 Step 1
            If DiPla_Prioritaet(c) = False Then
                If KzPriofrei(DiPla_StartGleis(c)) = True Then
                    DiPla_Prioritaet(c) = True
                    'meldung Plan auf Prio frei gesetzt 
                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "H"
                    Fehl_Code = "H-F33-P2901"
                    ' The plan number is shown counted from 1.
                    Fehl_Inserts(0) = (c + 1).ToString
                    Fehl_Detail = True
                    P99_FehlerBehandlung()
                    Me.Refresh()
                End If
            End If
        Next c
    End Sub
    ''' <summary>
    ''' The lookup key is six characters: a two-digit symbol, then orientation, direction, entry and
    ''' exit. For example, symbol 2 gives "02" at the start. Table entries hold the key in
    ''' characters 1 to 6 and the function in character 9.
    ''' </summary>
    Private Sub P30_WeichenFunktionErmitteln(ByVal Symbol As Byte, ByVal Ausrichtung As Byte, ByVal WegRichtung As Char, ByVal WegEingang As Char, ByVal WegAusgang As Char, ByRef Funktion As Char)
        Dim Primary_Key As String
        Dim Weichen_Ind As Byte

        Primary_Key = "      "


        Mid(Primary_Key, 1, 2) = Symbol.ToString("00")
        ' The Mid statement writes only one character here, so an orientation of 10 or more is cut
        ' to its first digit.
        Mid(Primary_Key, 3, 1) = Ausrichtung
        Mid(Primary_Key, 4, 1) = WegRichtung
        Mid(Primary_Key, 5, 1) = WegEingang
        Mid(Primary_Key, 6, 1) = WegAusgang

        For Weichen_Ind = 0 To WeichenTab_Ind - 1 Step 1
            If Primary_Key = Mid(WeichenTab(Weichen_Ind), 1, 6) Then
                Funktion = Mid(WeichenTab(Weichen_Ind), 9, 1)
                Exit Sub
            End If
        Next Weichen_Ind

        'Weichenkombination ungültig
        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "A"
        Fehl_Code = "A-F10-P7801"
        Fehl_Inserts(0) = Primary_Key
        Fehl_Detail = True
        P99_FehlerBehandlung()
        Me.Refresh()
        KzFehler = True
    End Sub

    Private Sub P31_WegEingangErmitteln(ByRef w As Short, ByRef StartGleisSym As Byte, ByRef StartGleisAus As Byte, ByRef WegR As Char, ByRef WegW As Char, ByRef WegEingang As Char)

        ' The first element takes its entry from the start track symbol and orientation. Symbols
        ' not listed here leave WegEingang unchanged.
        If w = 0 Then
            'Eingang ist u.a. von der Grundrichtung der Weiche abhängig 
            Select Case StartGleisSym
                Case 0, 3, 12, 13, 14
                    WegEingang = "M"
                Case 2     '  1.03.00
                    Select Case StartGleisAus
                        Case 0, 3
                            If WegR = "O" Then
                                WegEingang = "S"
                            Else
                                WegEingang = "N"  '5.12.07 
                            End If
                        Case 1, 2
                            If WegR = "O" Then
                                WegEingang = "N"
                            Else
                                WegEingang = "S"
                            End If
                    End Select
            End Select
        Else
            ' Later elements are entered from the side opposite the previous exit: N and S swap,
            ' and any other side carries over unchanged.
            WegEingang = WegW

            Select Case WegEingang
                Case "N"      '1.03.00
                    WegEingang = "S"
                Case "S"      '1.03.00
                    WegEingang = "N"
            End Select
        End If

    End Sub


    Private Sub P3201_DiPla_NaechstenIndKnotenEinstellen()
        'Sprung auf nächsten Index, bei Überschreiten der Dimension wird um 5 Positionen erweitert
        DiPla_IndKnoten = DiPla_IndKnoten + 1


        ' Grows by 5 once the index passes the dimension; for example, Dim 9 with the index now at
        ' 10 becomes 14. ReDim Preserve can only change the last dimension, so the first two must
        ' stay at 100 and 7.
        If DiPla_IndKnoten > DiPla_DimKnoten Then

            DiPla_DimKnoten = DiPla_DimKnoten + 5
            'anpassen Konfliktfelder 
            ReDim Preserve DiPla_KonfliktKnoten(100, 7, DiPla_DimKnoten)
        End If

    End Sub
    Private Sub P3202_DiPla_NaechstenIndKnoWeg1Einstellen()
        'Sprung auf nächsten Index, bei Überschreiten der Dimension wird um 5 Positionen erweitert
        DiPla_IndKnoWeg1 = DiPla_IndKnoWeg1 + 1


        If DiPla_IndKnoWeg1 > DiPla_DimKnoWeg1 Then

            DiPla_DimKnoWeg1 = DiPla_DimKnoWeg1 + 5
            'anpassen Konfliktfelder 
            ReDim Preserve DiPla_KonfliktKnoWeg1(100, 7, DiPla_DimKnoWeg1)
        End If

    End Sub
    Private Sub P3203_DiPla_NaechstenIndKnoWeg2Einstellen()
        'Sprung auf nächsten Index, bei Überschreiten der Dimension wird um 5 Positionen erweitert
        DiPla_IndKnoWeg2 = DiPla_IndKnoWeg2 + 1


        If DiPla_IndKnoWeg2 > DiPla_DimKnoWeg2 Then

            DiPla_DimKnoWeg2 = DiPla_DimKnoWeg2 + 5
            'anpassen Konfliktfelder 
            ReDim Preserve DiPla_KonfliktKnoWeg2(100, 7, DiPla_DimKnoWeg2)
        End If

    End Sub

    ''' <summary>
    ''' Arrays are grown to exactly i and never shrunk. Kno_Ind is set whether or not they grow.
    ''' </summary>
    Private Sub P3204_Index_Kno_IndEinstellen(ByVal i As Short)
        'Ermittelt den Index für den nächsten gr Knoten 
        'und setzt ihn 

        If i > Kno_Dim Then
            Kno_Dim = i
            ' anpassen aller Anwenderfelder 
            'Stammdaten
            ReDim Preserve Kno_AnzProKnoten(Kno_Dim)
            ReDim Preserve Kno_LoeQA_PosX(Kno_Dim)
            ReDim Preserve Kno_LoeQA_PosY(Kno_Dim)
            ReDim Preserve Kno_LoeQB_PosX(Kno_Dim)
            ReDim Preserve Kno_LoeQB_PosY(Kno_Dim)
            ReDim Preserve Kno_LoeQC_PosX(Kno_Dim)
            ReDim Preserve Kno_LoeQC_PosY(Kno_Dim)
            ReDim Preserve Kno_LoeQD_PosX(Kno_Dim)
            ReDim Preserve Kno_LoeQD_PosY(Kno_Dim)
            ReDim Preserve Kno_KzFrei(Kno_Dim)    'Kennzeichen Knotenelement frei für Belegung
        End If

        Kno_Ind = i
    End Sub

End Class
