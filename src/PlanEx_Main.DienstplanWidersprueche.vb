' Checks a service plan for contradicting train filters and keeps some supporting tables, all as
' shared members working on shared arrays of the class. P71_DienstplanWiderspruechePruefen walks
' the plan entries up to DiPla_Index and hands each pair of filter strings to
' P72_WiderspruchFeststellen. An overlap inside the current entry, or any hit in mode "E", ends
' the run with a message built in the Fehl_ fields and P99_FehlerBehandlung. Otherwise each hit is
' appended to the DiWid_ tables through P73_WiderspruecheVerwalten. Mode "G" resets DiWid_Index
' first, so it starts a fresh collection. The other routines reset a plan entry's route table,
' look up a track style by ID, grow the contact arrays and set lantern characters for a signal.
Partial Public Class PlanEx_Main


    ''' <summary>
    ''' Resets the route table of plan entry d. For each of the 8 second indices and each third
    ''' index 0 to DiPla_DimWeg, the coordinates become 255, the three flags False and the three
    ''' character fields "X". The second stage of P71 reads DiPla_Weg_R(x, 0, 0), so a freshly reset
    ''' entry carries "X" there.
    ''' </summary>
    Public Shared Sub P67_WegeTabelleGrundstellen(ByRef d As Byte)

        ' Weg-Tabelle löschen

        '------------------------------------------------------------------------------------

        Dim j, dim1 As Byte

        Dim k As Byte

        For j = 0 To 7
            dim1 = DiPla_DimWeg
            For k = 0 To dim1
                ' 255 is the Byte maximum and serves as the reset value for both coordinates.
                DiPla_Weg_X(d, j, k) = 255
                DiPla_Weg_Y(d, j, k) = 255
                DiPla_Weg_N(d, j, k) = False
                DiPla_Weg_M(d, j, k) = False
                DiPla_Weg_S(d, j, k) = False
                DiPla_Weg_V(d, j, k) = "X"
                DiPla_Weg_W(d, j, k) = "X"
                DiPla_Weg_R(d, j, k) = "X"
            Next k
        Next j

    End Sub
    ''' <summary>
    ''' Finds the track style whose ID, formatted as four digits with leading zeros, equals s, and
    ''' returns its name in b and its index in i. Example: an ID of 7 becomes "0007", so s must be
    ''' "0007", not "7". The search runs from 0 up to GleisStileAnz inclusive and stops at the first
    ''' match, so with duplicate IDs the lowest index wins.
    ''' </summary>
    Public Shared Sub P68_GleisStilBezErmitteln(ByRef s As String, ByRef b As String, ByRef i As Short)

        ' Gleisstil-Bezeichnung zur ID ermitteln

        '=================================================================

        Dim j As Short

        Dim dummy As Short

        Dim ID As String

        For j = 0 To GleisStileAnz
            dummy = CShort(GleisStileId(j))
            ' The "0000" format pads to at least four digits; larger IDs keep all their digits.
            ID = dummy.ToString("0000")
            If ID = s Then
                b = GleisStile(j)
                i = j
                Exit Sub
            End If
        Next j

        ' wenn nicht gefunden dann Default Gleisstil am weitesten Links oben

        b = GleisStile(0)
        ' With no match, including an empty or mistyped s, the result falls back to index 0 and
        ' its name.
        i = 0

    End Sub
    ''' <summary>
    ''' Raises the shared upper bound Tak_Dimension by 10 and resizes all 21 contact arrays to it
    ''' with ReDim Preserve, keeping the existing entries and adding ten empty slots at the end. The
    ''' arrays are parallel, one slot per contact, so any further array of this kind must be resized
    ''' here too, or its indices would fall behind the others.
    ''' </summary>
    Public Shared Sub P69_KontaktTabelleDimensionieren()

        ' Kontakt-Tabelle um 10 Elemente erweitern 

        '------------------------------------------------------------------------

        Tak_Dimension = CShort(Tak_Dimension + 10)
        ReDim Preserve Tak_ZielTyp(Tak_Dimension)
        ReDim Preserve Tak_Typ(Tak_Dimension)
        ReDim Preserve Tak_ZielNr(Tak_Dimension)
        ReDim Preserve Tak_ZielAdresse(Tak_Dimension)
        ReDim Preserve Tak_EEPKontaktZiel(Tak_Dimension)
        ReDim Preserve Tak_EEPKeyId(Tak_Dimension)
        ReDim Preserve Tak_KontaktAdresseTyp(Tak_Dimension)
        ReDim Preserve Tak_KontaktAdresse(Tak_Dimension)
        ReDim Preserve Tak_AdrInGleis(Tak_Dimension)
        ReDim Preserve Tak_Richtung(Tak_Dimension)
        ReDim Preserve Tak_Funktion(Tak_Dimension)
        ReDim Preserve Tak_AnfangOderEnde(Tak_Dimension)
        ReDim Preserve Tak_Verzoegerung(Tak_Dimension)
        ReDim Preserve Tak_Umkehr(Tak_Dimension)
        ReDim Preserve Tak_Filter(Tak_Dimension)
        ReDim Preserve Tak_Route(Tak_Dimension)
        ReDim Preserve Tak_Signal(Tak_Dimension)
        ReDim Preserve Tak_SigHalt(Tak_Dimension)
        ReDim Preserve Tak_SigFahrt(Tak_Dimension)
        ReDim Preserve Tak_BedSchaltNr(Tak_Dimension)
        ReDim Preserve Tak_BedValue(Tak_Dimension)

    End Sub
    ''' <summary>
    ''' Checks the service plan for contradicting filters in three stages. KzFunktion "G" resets
    ''' DiWid_Index; any other value first checks the filters of the current entry DiPla_Index
    ''' against each other and stops with an error on the first overlap. Next, each entry below
    ''' DiPla_Index is checked against its own filters and against later entries with the same start
    ''' track and route marker. Last, entries with direction reversal are checked against entries
    ''' starting on their target tracks. With "E" the first hit ends the run; otherwise hits go
    ''' through P73 and KzFehl becomes True.
    ''' </summary>
    Public Shared Sub P71_DienstplanWiderspruechePruefen(ByRef KzFunktion As Char, ByRef KzFehl As Boolean)

        ' Masterschleife zum Aufruf des Prüfprogrammes für 1. Grundstellung, 2. Start Ziel Gleise,
        ' 3. Ziel Gleise Ziel Gleise und dann an Hand der gefundenen Widersprüche als "Continue in Easy Way" 
        ' die Verwaltungsfunktion.

        '-----------------------------------------------------------------------------------------------------------

        KzFehl = False

        ' j and m hold the entry numbers the message labels print, so they must still point at the
        ' failing entries when a GoTo is taken.
        Dim j, k, l, m As Byte

        Dim Fil_Q, Fil_Z As String

        Dim FiQ, FiZ As Char

        Dim KzWiderspruch As Boolean

        ' In mode "G" the own-filter check of the current entry is skipped, but the later stages
        ' still run and record into the freshly emptied table.
        If KzFunktion = "G" Then

            ' Startzustand, erforderliches Initialisieren

            DiWid_Index = 0

        Else

            ' Grundstellungen abprüfen

            k = 0

            ' An entry's filters sit in slots 0 to DiPla_DimFilter; the first slot that is eight
            ' blanks or Nothing ends the list, and later slots are not read.
            Do

                If k > DiPla_DimFilter Then Exit Do

                If DiPla_Filter(DiPla_Index, k) = "        " _
                Or DiPla_Filter(DiPla_Index, k) = Nothing Then Exit Do

                Fil_Q = RTrim(DiPla_Filter(DiPla_Index, k))

                ' Filter kind is "R" for route filters and "F" otherwise; both sides belong to the
                ' same entry here, so FiQ and FiZ always agree.
                If DiPla_RoutenFilter(DiPla_Index) Then
                    FiQ = "R"
                    FiZ = "R"
                Else
                    FiQ = "F"
                    FiZ = "F"
                End If

                ' ab Index die Vergleiche bilden ohne Identische

                For l = k + 1 To DiPla_DimFilter

                    If l > DiPla_DimFilter Then Exit For

                    If DiPla_Filter(DiPla_Index, l) = "        " _
                    Or DiPla_Filter(DiPla_Index, l) = Nothing Then Exit For

                    Fil_Z = RTrim(DiPla_Filter(DiPla_Index, l))

                    ' Only pairs with l greater than k are tested, so each pair of the entry's
                    ' filters is compared once and no filter with itself. Example: three filters
                    ' give the pairs (0,1), (0,2) and (1,2).
                    P72_WiderspruchFeststellen(Fil_Q, Fil_Z, FiQ, FiZ, KzWiderspruch)

                    If KzWiderspruch Then
                        ' j is set so that the message shows the current entry as DiPla_Index + 1.
                        j = DiPla_Index
                        GoTo Fehlermeldung
                    End If
                Next l

                k = CByte(k + 1)

            Loop

        End If

        ' startend von Grundstellung unter Index + 1

        ' es wird das Kriterium des Startgleises zuerst verglichen

        Dim max As Char

        Dim QGleis As Char

        ' With only entry 0 there is nothing earlier to compare, so the remaining stages are
        ' skipped.
        If DiPla_Index = 0 Then Exit Sub

        j = 0

        Do

            If j > DiPla_Index - 1 Then Exit Do

            ' max holds the route marker DiPla_Weg_R(j, 0, 0) of entry j; a later entry is
            ' compared with j only when its marker is the same.
            max = DiPla_Weg_R(j, 0, 0)

            k = 0

            Do

                If k > DiPla_DimFilter Then Exit Do

                If DiPla_Filter(j, k) = "        " _
                Or DiPla_Filter(j, k) = Nothing Then Exit Do

                Fil_Q = RTrim(DiPla_Filter(j, k))
                If DiPla_RoutenFilter(j) Then
                    FiQ = "R"
                    FiZ = "R"
                Else
                    FiQ = "F"
                    FiZ = "F"
                End If

                For l = k + 1 To DiPla_DimFilter

                    If l > DiPla_DimFilter Then Exit For

                    If DiPla_Filter(j, l) = "        " _
                    Or DiPla_Filter(j, l) = Nothing Then Exit For

                    Fil_Z = RTrim(DiPla_Filter(j, l))

                    P72_WiderspruchFeststellen(Fil_Q, Fil_Z, FiQ, FiZ, KzWiderspruch)

                    If KzWiderspruch Then

                        ' Contradicting filters inside an earlier entry give the same error as for
                        ' the current entry in mode "E"; otherwise the hit is recorded with j as
                        ' both source and target.
                        If KzFunktion = "E" Then
                            GoTo Fehlermeldung
                        Else
                            KzFehl = True
                            P73_WiderspruecheVerwalten(j, Fil_Q, FiQ, j, Fil_Z, FiZ)
                        End If
                    End If
                Next l

                k = CByte(k + 1)

            Loop

            ' m runs over the entries after j up to and including DiPla_Index, so each pair of
            ' entries is compared once, with the earlier one as source.
            m = CByte(j + 1)

            Do

                If m > DiPla_Index Then Exit Do

                QGleis = DiPla_Weg_R(m, 0, 0)

                ' Only pairs with the same start track and the same route marker are compared; all
                ' other pairs fall into the empty branch.
                If Not (DiPla_StartGleis(j) = DiPla_StartGleis(m)) Or Not (max = QGleis) Then
                Else
                    k = 0

                    Do

                        If k > DiPla_DimFilter Then Exit Do

                        If DiPla_Filter(j, k) = "        " _
                        Or DiPla_Filter(j, k) = Nothing Then
                            ' An empty first filter of j, which P73 records as "Alle Züge",
                            ' overlaps m without a comparison: in mode "E" it is error f3,
                            ' otherwise it is recorded with an empty Fil_Q and m's first filter.
                            ' An empty slot further down only ends the list.
                            If k = 0 Then
                                If KzFunktion = "E" Then
                                    GoTo Widerspruch
                                Else
                                    KzFehl = True
                                    Fil_Q = ""
                                    Fil_Z = RTrim(DiPla_Filter(m, 0))
                                    If DiPla_RoutenFilter(m) Then FiZ = "R" Else FiZ = "F"
                                    P73_WiderspruecheVerwalten(j, Fil_Q, FiQ, m, Fil_Z, FiZ)
                                End If
                                Exit Do
                            Else
                                Exit Do
                            End If
                        End If

                        Fil_Q = RTrim(DiPla_Filter(j, k))
                        If DiPla_RoutenFilter(j) Then
                            FiQ = "R"
                        Else
                            FiQ = "F"
                        End If

                        ' Unlike the own-filter check, l starts at 0, because every filter of j is
                        ' compared with every filter of m.
                        For l = 0 To DiPla_DimFilter

                            If l > DiPla_DimFilter Then Exit For

                            If DiPla_Filter(m, l) = "        " _
                            Or DiPla_Filter(m, l) = Nothing Then Exit For

                            Fil_Z = RTrim(DiPla_Filter(m, l))
                            If DiPla_RoutenFilter(m) Then
                                FiZ = "R"
                            Else
                                FiZ = "F"
                            End If

                            P72_WiderspruchFeststellen(Fil_Q, Fil_Z, FiQ, FiZ, KzWiderspruch)

                            If KzWiderspruch Then
                                If KzFunktion = "E" Then
                                    ' An overlap between two different entries is reported as a
                                    ' warning with both entry numbers and both filters.
                                    GoTo Warnung
                                Else
                                    KzFehl = True
                                    P73_WiderspruecheVerwalten(j, Fil_Q, FiQ, m, Fil_Z, FiZ)
                                End If
                            End If
                        Next l

                        k = CByte(k + 1)

                    Loop
                End If

                m = CByte(m + 1)

            Loop

            j = CByte(j + 1)

        Loop

        ' 1. Endzustand gewählt, dann nur Start von links zu rechts gültig: Vergleich eines Startgleises
        ' auf einen Weg aller Ziele, wenn identisch KzUmkehr dann Fehler, sonst Warnung
        ' deswegen kleiner und größer Zielgleise vergleichen, kann selbst davon betroffen einsein, dann
        ' Abhängigkeit zu Zielgruppe, also nicht mit Pferdefuss umdrehen, das geht in die Hose.
        '-------------------------------------------------------------------------------------------------
        ' 2. nur Ziel-Gleise, keinerlei Anfangsbedingungen

        '------------------------------------------------------------------------

        Dim l1 As Byte

        Dim QGleis1 As Byte

        ' Stage three: for each earlier entry with direction reversal, each of its up to 8 target
        ' tracks (255 ends the list) whose symbol at StaZi_Gleis_X/Y is 12 is matched against
        ' every entry starting on that track.
        j = 0

        Do

            If j > DiPla_Index - 1 Then Exit Do

            If DiPla_RichtUmkehr(j) = False Then
            Else
                l1 = 0

                Do

                    If l1 > 7 Or DiPla_ZielGleise(j, l1) = 255 Then Exit Do

                    QGleis1 = DiPla_ZielGleise(j, l1)

                    If Not (GlAnl_GleisSymbol(StaZi_Gleis_X(QGleis1), StaZi_Gleis_Y(QGleis1)) = 12) Then
                    Else
                        m = 0

                        Do

                            If m > DiPla_Index Then Exit Do

                            ' m runs from 0 here, so entries before j, and j itself, are included
                            ' when their start track equals the target track.
                            If Not (DiPla_StartGleis(m) = QGleis1) Then
                            Else

                                ' mit unbestimmtem Ziel ist Vergleich uninteressant

                                If DiPla_Filter(j, 0) = "        " Or DiPla_Filter(m, 0) = "        " _
                                Or DiPla_Filter(j, 0) = Nothing Or DiPla_Filter(m, 0) = Nothing Then
                                    ' If either entry has no first filter, the pair counts as a
                                    ' hit without any comparison, and both first filters are
                                    ' passed on for the message or the table.
                                    Fil_Q = RTrim(DiPla_Filter(j, 0))
                                    Fil_Z = RTrim(DiPla_Filter(m, 0))
                                    If DiPla_RoutenFilter(j) Then FiQ = "R" Else FiQ = "F"
                                    If DiPla_RoutenFilter(m) Then FiZ = "R" Else FiZ = "F"
                                Else

                                    ' Ziel-Gleise müssen identisch sein, da sonst anderer Durchlauf
                                    ' es kann aber Konflikte mit der Zielgruppe geben, ob Filterwerte identisch sind
                                    ' Alle Filter der Start-Gruppe Vergleich mit allen Filtern der Ziel-Gruppe

                                    k = 0

                                    ' Filter pairs are compared until the first hit, which leaves
                                    ' the Do with Fil_Q and Fil_Z of that pair; when j's filters
                                    ' run out without a hit, GoTo NaechsterEintrag skips the
                                    ' report.
                                    Do

                                        If k > DiPla_DimFilter Then GoTo NaechsterEintrag

                                        If DiPla_Filter(j, k) = "        " _
                                        Or DiPla_Filter(j, k) = Nothing Then GoTo NaechsterEintrag

                                        Fil_Q = RTrim(DiPla_Filter(j, k))
                                        If DiPla_RoutenFilter(j) Then
                                            FiQ = "R"
                                        Else
                                            FiQ = "F"
                                        End If

                                        For l = 0 To DiPla_DimFilter

                                            If l > DiPla_DimFilter Then Exit For

                                            If DiPla_Filter(m, l) = "        " _
                                            Or DiPla_Filter(m, l) = Nothing Then Exit For

                                            Fil_Z = RTrim(DiPla_Filter(m, l))
                                            If DiPla_RoutenFilter(m) Then
                                                FiZ = "R"
                                            Else
                                                FiZ = "F"
                                            End If

                                            P72_WiderspruchFeststellen(Fil_Q, Fil_Z, FiQ, FiZ, KzWiderspruch)

                                            If KzWiderspruch Then Exit Do
                                        Next l

                                        k = CByte(k + 1)

                                    Loop
                                End If

                                ' Reached only after an empty first filter or a found overlap;
                                ' mode "E" ends with warning f2, any other mode records the pair
                                ' j, m.
                                If KzFunktion = "E" Then
                                    GoTo Warnung
                                Else
                                    KzFehl = True
                                    P73_WiderspruecheVerwalten(j, Fil_Q, FiQ, m, Fil_Z, FiZ)
                                End If
                            End If

NaechsterEintrag:
                            ' Jumping here skips the report for this m and moves on to the next
                            ' entry.
                            m = CByte(m + 1)

                        Loop
                    End If

                    l1 = CByte(l1 + 1)

                Loop
            End If

            j = CByte(j + 1)

        Loop

        ' Normal end of the check; the labels below are reached only by GoTo.
        Exit Sub

        '-------------------------------------------------------------------------------------------------------------
        '                                         F e h l e r m e l d u n g
        '-------------------------------------------------------------------------------------------------------------

Fehlermeldung:

        '---------
        ' Fehler
        '---------

        Call P98_FehlerBehandlungGrundstellen()

        Fehl_Art = "E"
        ' Error f1 for contradicting filters inside one entry takes the 1-based entry number j +
        ' 1, both filter strings and both kinds. The Fehl_ fields are filled after
        ' P98_FehlerBehandlungGrundstellen and before P99_FehlerBehandlung.
        Fehl_Code = "E-C01-P71f1"
        Fehl_Detail = True
        Fehl_Inserts(0) = (j + 1).ToString
        Fehl_Inserts(1) = Fil_Q
        Fehl_Inserts(2) = Fil_Z
        Fehl_Inserts(3) = FiQ
        Fehl_Inserts(4) = FiZ
        Call P99_FehlerBehandlung()

        ' KzFehl is also True on every label exit, just as after each recorded hit.
        KzFehl = True

        Exit Sub

Warnung:

        ' Ausgabe Widerspruch als Warnung
        ' Anfangsbedingung Start nach Ziel

        Dim FiQ1, FiZ1 As String

        ' Kind "F" appears as "S/I" in the message text; "R" is passed through unchanged.
        If FiQ = "F" Then
            FiQ1 = "S/I"
        Else
            FiQ1 = FiQ
        End If

        If FiZ = "F" Then
            FiZ1 = "S/I"
        Else
            FiZ1 = FiZ
        End If

        Call P98_FehlerBehandlungGrundstellen()

        Fehl_Art = "E"
        ' Warning f2 takes six inserts: for each side the 1-based entry number, the kind text and
        ' the filter.
        Fehl_Code = "E-C01-P71f2"
        Fehl_Detail = True
        Fehl_Inserts(0) = (j + 1).ToString
        Fehl_Inserts(1) = FiQ1
        Fehl_Inserts(2) = Fil_Q
        Fehl_Inserts(3) = (m + 1).ToString
        Fehl_Inserts(4) = FiZ1
        Fehl_Inserts(5) = Fil_Z
        Call P99_FehlerBehandlung()

        KzFehl = True

        Exit Sub

Widerspruch:

        '--------------------------------------------------------------------------
        ' Widerspruch zum eigenen Fahrweg, also Fehler und nicht als Warnung
        '--------------------------------------------------------------------------

        Call P98_FehlerBehandlungGrundstellen()

        Fehl_Art = "E"
        ' Error f3 takes only the two 1-based entry numbers j + 1 and m + 1.
        Fehl_Code = "E-C01-P71f3"
        Fehl_Detail = True
        Fehl_Inserts(0) = (j + 1).ToString
        Fehl_Inserts(1) = (m + 1).ToString
        Call P99_FehlerBehandlung()

        KzFehl = True

    End Sub
    ''' <summary>
    ''' Decides whether two filters can match the same train and sets KzWiderspruch True if so.
    ''' Different kinds always count as a contradiction; for kind "R" only identical strings do. For
    ''' kind "F", trailing "*" characters are dropped, the first n characters are compared, n being
    ''' the shorter remaining length, and a "*" on either side matches any character. The first
    ''' mismatch leaves KzWiderspruch False.
    ''' </summary>
    Public Shared Sub P72_WiderspruchFeststellen(ByVal Feld1 As String, ByVal Feld2 As String, _
                        ByVal FiQ As Char, ByVal FiZ As Char, ByRef KzWiderspruch As Boolean)

        ' Dienstplan Widerspruch feststellen
        ' Die Endzustände dürfen beliebig sein
        ' analog zu Regelung P19

        '-----------------------------------------------------------------------------------

        ' xyz*    xyz*     Zuerst die Widersprüche als Warnung feststellen und dann selber verwalten.
        ' xyza    xyzb     Es bleibt der Überschreibeeffekt des jeweils Späteren Dienstplaneintrages
        ' 123     123      bei Warnung und Beendigung des DP, bei akzeptierter Warnung, Datenübernahme.
        ' 12345   12       (das 1. Feld hat Vorrang auch bei abweichender Länge der Filterstrings)
        ' 123     547345   Sind die Filterketten identisch in der Zeichenzahl, dann Vergleich "MID"
        ' 123     1        unterschiedliche Längen von der kleinsten zur längsten Zeichenlänge bis "*"

        KzWiderspruch = False

        ' A kind mismatch goes straight to the True result without looking at the strings.
        If Not FiQ = FiZ Then GoTo Widerspruch

        ' Filter strings must be at most 255 characters long to fit these Byte lengths.
        Dim l1 As Byte = Len(Feld1)
        Dim l2 As Byte = Len(Feld2)

        Dim l3 As Byte

        ' Any kind other than "F" (from P71 that is "R") needs an exact string match to count as a
        ' contradiction.
        If Not FiQ = "F" Then
            If Feld1 = Feld2 Then GoTo Widerspruch
            Exit Sub
        End If

        Dim i As Short

        Dim e As Short

        ' Feld1 is passed ByVal, so blanking its trailing "*" with the Mid statement changes only
        ' the local variable; RTrim then drops the blanks from the length. Example: "xyz*" becomes
        ' "xyz" with length 3.
        For i = l1 To 1 Step -1

            If Not Mid(Feld1, i, 1) = "*" Then
                Exit For
            Else
                Mid(Feld1, i, 1) = " "
            End If

        Next

        ' Only trailing asterisks are removed; an inner one, as in "1*3", stays and acts as a
        ' wildcard in the comparison below.
        l1 = Len(RTrim(Feld1))

        For i = l2 To 1 Step -1

            If Not Mid(Feld2, i, 1) = "*" Then
                Exit For
            Else
                Mid(Feld2, i, 1) = " "
            End If

        Next

        l2 = Len(RTrim(Feld2))

        ' Only the shorter filter's length is compared, so a filter that is a prefix of the other
        ' overlaps it. Example: "12345" and "12" give n = 2, both start with "12", so the result
        ' is True; "123" and "124" differ at position 3, so it is False.
        If l2 < l1 Then
            l3 = l2
        Else
            l3 = l1
        End If

        ' When n is 0, for example when one filter is only "*" or empty, no character is compared
        ' and the result is True.
        For e = 1 To l3

            If Not (Mid(Feld1, e, 1) = "*" Or _
                    Mid(Feld2, e, 1) = "*") Then
                If Not (Mid(Feld1, e, 1) = Mid(Feld2, e, 1)) Then Exit Sub
            End If

        Next

Widerspruch:

        ' Reached by GoTo and by finishing the character loop without a mismatch.
        KzWiderspruch = True

    End Sub
    ''' <summary>
    ''' Appends one contradiction to the DiWid_ tables at DiWid_Index and then advances the index,
    ''' which P71 resets to 0 in mode "G". Entry numbers are stored 1-based as qd + 1 and zd + 1,
    ''' and each filter as display text such as "S / I = 12*" or "R = " followed by the filter; an
    ''' empty filter is stored as "Alle Züge".
    ''' </summary>
    Public Shared Sub P73_WiderspruecheVerwalten(ByRef qd As Byte, ByRef qf As String, ByRef FiQ As Char, _
                                                    ByRef zd As Byte, ByRef zf As String, ByRef FiZ As Char)

        ' in DienstplanWiderspRuchstabelle eintragen und später Überschreiben zulassen

        '-------------------------------------------------------------------------------------''


        Dim FilQ, FilZ As String

        If FiQ = "F" Then
            FilQ = "S / I"
        Else
            FilQ = FiQ
        End If

        If FiZ = "F" Then
            FilZ = "S / I"
        Else
            FilZ = FiZ
        End If

        ' Tabelle aufbauen

        If DiWid_Index > DiWid_Dimen - 1 Then

            ' Tabelle um 10 Plätze erweitern

            DiWid_Dimen = CShort(DiWid_Dimen + 10)

            ' DiWid_Dimen is an upper bound, and growth starts once the index reaches it. Example:
            ' with bound 10 and index 10, all four arrays get bound 20 and keep their contents.
            ' The four arrays are parallel and must be resized together.
            ReDim Preserve DiWid_DiPlaZeiQ(DiWid_Dimen)
            ReDim Preserve DiWid_DiPlaFilQ(DiWid_Dimen)
            ReDim Preserve DiWid_DiPlaZeiZ(DiWid_Dimen)
            ReDim Preserve DiWid_DiPlaFilZ(DiWid_Dimen)

        End If

        DiWid_DiPlaZeiQ(DiWid_Index) = CByte(qd + 1)

        If qf = "" Then
            DiWid_DiPlaFilQ(DiWid_Index) = "Alle Züge"
        Else
            DiWid_DiPlaFilQ(DiWid_Index) = FilQ & " = " & qf
        End If

        DiWid_DiPlaZeiZ(DiWid_Index) = CByte(zd + 1)

        If zf = "" Then
            DiWid_DiPlaFilZ(DiWid_Index) = "Alle Züge"
        Else
            DiWid_DiPlaFilZ(DiWid_Index) = FilZ & " = " & zf
        End If

        DiWid_Index = CShort(DiWid_Index + 1)

    End Sub
    ''' <summary>
    ''' Writes lantern characters into LatParm in place, depending on the symbol kind s and the
    ''' state a. Positions 1 to 4 take LatKz unless it is "-", in which case they keep their old
    ''' value: one position for s = 4 to 7, two for s = 9, four for s = 10. Positions 5 to 8 get
    ''' lamp digits from the state; any other s leaves LatParm unchanged. LatParm must already be
    ''' long enough, because the Mid statement only replaces characters and never appends.
    ''' </summary>
    Public Shared Sub P74_LaternenDarstellungen(ByVal s As Byte, a As Byte, ByVal LatKz As Char, ByRef LatParm As String)

        ' Laternendarstellungen
        '-----------------------------------------------------------------------

        '------------------------------------------------------------------------------------------------------
        ' Parameter LatParm an die Verwendung des Eingangs anpassen
        ' es gibt 8 Positionen, von denen 1-4 durch LatKz beeinflußbar sind
        ' die Positionen 5-8 ergeben sich aus dem Signalzustand
        '----------------------------------------------------------------------------------------------------


        Select Case s
            Case 4 To 7
                If Not LatKz = "-" Then
                    Mid(LatParm, 1, 1) = LatKz
                End If
                ' For s = 4 to 7 position 5 is always "1", whatever a is.
                Mid(LatParm, 5, 1) = "1"
            Case 9
                If Not LatKz = "-" Then
                    Mid(LatParm, 1, 1) = LatKz
                    Mid(LatParm, 2, 1) = LatKz
                End If
                ' Example for s = 9: a = 2 gives "24" in positions 5 and 6, a = 1 gives "13".
                Select Case a
                    Case 0, 2
                        ' Signalzustand oben
                        Mid(LatParm, 5, 1) = "2" ' Lampe 2
                        Mid(LatParm, 6, 1) = "4"
                    Case Else
                        ' Signalzustand unten
                        Mid(LatParm, 5, 1) = "1" ' Lampe 1
                        Mid(LatParm, 6, 1) = "3"
                End Select
            Case 10
                If Not LatKz = "-" Then
                    Mid(LatParm, 1, 1) = LatKz
                    Mid(LatParm, 2, 1) = LatKz
                    Mid(LatParm, 3, 1) = LatKz
                    Mid(LatParm, 4, 1) = LatKz
                End If
                ' For s = 10, a = 0 or 3 gives "1423" in positions 5 to 8, any other a gives
                ' "2314"; each lamp digit 1 to 4 appears once.
                Select Case a
                    Case 0, 3
                        ' Signalzustand oben links/unten rechts
                        Mid(LatParm, 5, 1) = "1"
                        Mid(LatParm, 6, 1) = "4"
                        Mid(LatParm, 7, 1) = "2"
                        Mid(LatParm, 8, 1) = "3"
                    Case Else
                        ' Signalzustand oben rechts/unten links
                        Mid(LatParm, 5, 1) = "2"
                        Mid(LatParm, 6, 1) = "3"
                        Mid(LatParm, 7, 1) = "1"
                        Mid(LatParm, 8, 1) = "4"
                End Select
        End Select

    End Sub
End Class
