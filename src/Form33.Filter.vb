' Turns the filter entries of a timetable entry (the DiPla arrays) into the FilterTab list, sets
' track capacity and signal position for track ends, looks for earlier reversing entries that lead
' back to the same track, shows block file paths in the form, and appends lantern records to the
' layout file. P93 chooses between copying filters directly and P81's joker expansion, and both
' rely on P82 to grow FilterTab before each new slot is written. The joker expansion keeps its
' working lists in the form-level jTab1/jTab2 arrays, which P83 grows together. GleisKap, cBuchst
' and the error fields are shared state written by these routines and read elsewhere. P90 must run
' before P91, because P91 fills rows of three fields into the columns that P90 creates.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports PLX271.PlanEx_Main
Partial Public Class Form33
	Inherits System.Windows.Forms.Form

    'Gleisendfestlegung

    'Filtertabelle

    'Tabelle für JokerFilter
    Dim jTab1(0) As String
    ''' <summary>
    ''' jTab1 and jTab2 act as a current/previous pair during joker expansion, each list ending with
    ''' "*END*"; both always share jTabDim as their upper bound.
    ''' </summary>
    Dim jTab2(0) As String
    ''' <summary>
    ''' Starts at 0, so the arrays begin with a single slot until P83 grows them.
    ''' </summary>
    Dim jTabDim As Short


    'Fahrtlaternen

    Private Sub P81_FilterAufbereiten(ByRef d As Byte)
        ' Writes each filter of timetable entry d to FilterTab as cBuchst & "S$" & filter,
        ' starting at slot 0, and expands joker positions 1-4 into every allowed letter
        ' combination; the table ends with "*END*".
        Dim FL As Short
        Dim ZF1 As String
        Dim Stellung(4) As Char
        Dim qx, qw As Short
        Dim jx, jw As Short
        qx = 0
        qw = 0
        ' qw reads source filters and qx writes target slots; the two diverge as soon as a joker
        ' entry produces several rows. The first blank source entry ends the loop.
        Do Until RTrim$(DiPla_Filter(d, qw)) = ""
            '
            'Filter roh kopieren
            If DiPla_Filter(d, qw) = "*****" Then
                FilterTab(qx) = ""
                P82_NaechsterFilterPlatz(qx)
                Exit Do
            End If
            '
            FL = 8
            ZF1 = "        "
            ' Pads the filter to 8 characters; the Mid$ statement replaces only as many characters
            ' as fit, so longer entries are cut to 8.
            Mid$(ZF1, 1, Len(RTrim$(DiPla_Filter(d, qw)))) = RTrim$(DiPla_Filter(d, qw))
            'Trimmen (auf 8 Stellung)
Trim_Weitersuchen: 
            ' Working back from position 8, trailing '*' and blanks turn into blanks. Trailing
            ' jokers are therefore dropped and never expanded: "**S*" becomes "**S", with jokers
            ' only at positions 1 and 2.
            If Mid$(ZF1, FL, 1) = "*" Or Mid$(ZF1, FL, 1) = " " Then
                Mid$(ZF1, FL, 1) = " "
                FL = FL - 1
                If FL > 0 Then GoTo Trim_Weitersuchen
            End If
            '
            '--- nur Stellung 1-4 interessieren ---
            Stellung(0) = "N"
            ' Stellung(0) becomes "J" if any of positions 1-4 still holds a joker after trimming.
            For FL = 1 To 4
                'Stellung auf 'nn**' untersuchen (parallele Filterposition)
                If Mid$(ZF1, FL, 1) = "*" Then
                    Stellung(FL) = "J"
                    Stellung(0) = "J"
                Else
                    Stellung(FL) = "N"
                End If
            Next FL
            'Wenn keine Joker, so Filtereintrag normal übernehmen
            If Stellung(0) = "N" Then
                P94_BuchstabenKennungErmitteln(DiPla_StartGleis(d), cBuchst)
                FilterTab(qx) = cBuchst & "S$" & RTrim$(ZF1)
                P82_NaechsterFilterPlatz(qx)
                qw += 1
                Continue Do
            End If
            'aufgelöste Jokerfilter liegen dann in jTab1
            FL = 4
            jx = 0
            jTab1(0) = ZF1
            jTab1(1) = "*END*"
            Do While FL > 0
                If Stellung(FL) <> "N" Then
                    ' Copies the current list, including its "*END*" terminator, into jTab2 so
                    ' that jTab1 can be rebuilt from it.
                    For jx = 0 To jTabDim
                        jTab2(jx) = RTrim$(jTab1(jx))
                        If jTab1(jx) = "*END*" Then Exit For
                        P83_NaechsterJokerPlatz(jx)
                    Next jx
                    jw = 0
                    ' The case value is FL-1, so Case 3 handles character position 4 and Case 0
                    ' handles position 1.
                    Select Case FL - 1
                        Case 3 'R-Filter
                            For jx = 0 To jTabDim
                                ' Called before each source row, so room exists for up to six
                                ' variants plus the terminator before any of them is written.
                                P83_NaechsterJokerPlatz(jw)
                                If jTab2(jx) = "*END*" Then
                                    jTab1(jw) = jTab2(jx)
                                    Exit For
                                Else
                                    jTab1(jw) = jTab2(jx)
                                    Mid$(jTab1(jw), 4, 1) = "J"
                                    jw += 1
                                    jTab1(jw) = jTab2(jx)
                                    Mid$(jTab1(jw), 4, 1) = "N"
                                    jw += 1
                                End If
                            Next jx
                        Case 2 'S/G-Filter
                            For jx = 0 To jTabDim
                                P83_NaechsterJokerPlatz(jw)
                                If jTab2(jx) = "*END*" Then
                                    jTab1(jw) = jTab2(jx)
                                    Exit For
                                Else
                                    jTab1(jw) = jTab2(jx)
                                    Mid$(jTab1(jw), 3, 1) = "E"
                                    jw += 1
                                    jTab1(jw) = jTab2(jx)
                                    Mid$(jTab1(jw), 3, 1) = "S"
                                    jw += 1
                                    jTab1(jw) = jTab2(jx)
                                    Mid$(jTab1(jw), 3, 1) = "T"
                                    jw += 1
                                    jTab1(jw) = jTab2(jx)
                                    Mid$(jTab1(jw), 3, 1) = "D"
                                    jw += 1
                                End If
                            Next jx
                        Case 1 'A-Filter
                            For jx = 0 To jTabDim
                                P83_NaechsterJokerPlatz(jw)
                                If jTab2(jx) = "*END*" Then
                                    jTab1(jw) = jTab2(jx)
                                    Exit For
                                Else
                                    jTab1(jw) = jTab2(jx)
                                    Mid$(jTab1(jw), 2, 1) = "A"
                                    jw += 1
                                    jTab1(jw) = jTab2(jx)
                                    Mid$(jTab1(jw), 2, 1) = "B"
                                    jw += 1
                                    jTab1(jw) = jTab2(jx)
                                    Mid$(jTab1(jw), 2, 1) = "C"
                                    jw += 1
                                    jTab1(jw) = jTab2(jx)
                                    Mid$(jTab1(jw), 2, 1) = "D"
                                    jw += 1
                                    jTab1(jw) = jTab2(jx)
                                    Mid$(jTab1(jw), 2, 1) = "E"
                                    jw += 1
                                    jTab1(jw) = jTab2(jx)
                                    Mid$(jTab1(jw), 2, 1) = "F"
                                    jw += 1
                                End If
                            Next jx
                        Case 0 'D-Filter
                            For jx = 0 To jTabDim
                                P83_NaechsterJokerPlatz(jw)
                                If jTab2(jx) = "*END*" Then
                                    jTab1(jw) = jTab2(jx)
                                    Exit For
                                Else
                                    jTab1(jw) = jTab2(jx)
                                    Mid$(jTab1(jw), 1, 1) = "X"
                                    jw += 1
                                    jTab1(jw) = jTab2(jx)
                                    Mid$(jTab1(jw), 1, 1) = "F"
                                    jw += 1
                                    jTab1(jw) = jTab2(jx)
                                    Mid$(jTab1(jw), 1, 1) = "S"
                                    jw += 1
                                    jTab1(jw) = jTab2(jx)
                                    Mid$(jTab1(jw), 1, 1) = "E"
                                    jw += 1
                                    jTab1(jw) = jTab2(jx)
                                    Mid$(jTab1(jw), 1, 1) = "P"
                                    jw += 1
                                    jTab1(jw) = jTab2(jx)
                                    Mid$(jTab1(jw), 1, 1) = "G"
                                    jw += 1
                                End If
                            Next jx
                    End Select
                End If
                FL = FL - 1
            Loop
            '
            While jTab1(FL) <> "*END*"
                P94_BuchstabenKennungErmitteln(DiPla_StartGleis(d), cBuchst)
                FilterTab(qx) = cBuchst & "S$" & jTab1(FL)
                P82_NaechsterFilterPlatz(qx)
                FL += 1
                If FL >= jTabDim Then Exit While
            End While

            qw += 1
        Loop
        ' Terminator read by consumers of FilterTab; P82 has already made sure slot qx exists.
        FilterTab(qx) = "*END*"

    End Sub
    ''' <summary>
    ''' Advances z and makes sure FilterTab(z) is a valid index by growing the table 10 slots at a
    ''' time. Example: with FilterTabDim 10, z going from 9 to 10 grows the table to 20.
    ''' </summary>
    Private Sub P82_NaechsterFilterPlatz(ByRef z As Short)
        z += 1
        If z > FilterTabDim - 1 Then
            FilterTabDim += 10
            ReDim Preserve FilterTab(FilterTabDim)
        End If
    End Sub
    ''' <summary>
    ''' Leaves j unchanged and grows both joker arrays by 10 once j comes within six of jTabDim,
    ''' keeping the two arrays the same size. Example: jTabDim 10 and j 5 gives 20.
    ''' </summary>
    Private Sub P83_NaechsterJokerPlatz(ByRef j As Short)
        If j > jTabDim - 6 Then
            jTabDim = jTabDim + 10
            ReDim Preserve jTab1(jTabDim)
            ReDim Preserve jTab2(jTabDim)
        End If
    End Sub

    ''' <summary>
    ''' Builds a 4-character key from the first three characters of s followed by q, then searches
    ''' entries 0-160 of Kno_SymAQ for an exact match. On the first match, the four characters of
    ''' Kno_GART are split into G (digit), A (letter), R (digit) and T (letter); CByte throws if a
    ''' digit position holds something else.
    ''' </summary>
    Private Sub P84_KonPosKnotenErmitteln(ByVal q As Char, ByVal s As String, ByRef G As Byte, ByRef A As Char, ByRef R As Byte, ByRef T As Char)
        Dim i As Byte
        Dim as1 As String
        'Suchbegriff erstellen
        as1 = "    "
        Mid$(as1, 1, 3) = s
        Mid$(as1, 4, 1) = q

        'alle Knotennetzeinträge durchsuchen
        For i = 0 To 160
            If Kno_SymAQ(i) = as1 Then
                G = CByte(Mid$(Kno_GART(i), 1, 1))
                A = CChar(Mid$(Kno_GART(i), 2, 1))
                R = CByte(Mid$(Kno_GART(i), 3, 1))
                T = CChar(Mid$(Kno_GART(i), 4, 1))
                Exit Sub
            End If
        Next i

        'nicht gefunden --> Fehlerbehandlung
        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "A"
        Fehl_Code = "A-F33-P8401"
        Fehl_Inserts(0) = as1
        Fehl_Detail = True
        P99_FehlerBehandlung()
        Me.Refresh()
        KzFehler = True
        PlanEx_Main.KzFehler = True


    End Sub

    ''' <summary>
    ''' Sets the shared GleisKap from the track symbol and the length type, and limits it for type
    ''' "X".
    ''' </summary>
    Private Sub P85_GleisendenFestlegen(ByRef GleisSymbol As Byte, ByRef GleisLaengenTyp As Char)
        Select Case GleisSymbol
            ' These symbols always get the full track capacity, whatever the length type.
            Case 0, 2, 3, 8, 11, 13, 14
                GleisKap = GleisKapGleis
            Case Else
                ' A length type not listed here leaves GleisKap at its previous value.
                Select Case GleisLaengenTyp
                    Case "A"
                        GleisKap = GleisKapWeicheA
                    Case "B"
                        GleisKap = GleisKapWeicheB
                    Case "C"
                        ' Example: GleisKapGleis 100 and Weichen_Lng_Gerade_Kurz 15 give 70 for
                        ' "C" and 85 for "S".
                        GleisKap = CSng(GleisKapGleis - CDbl(Weichen_Lng_Gerade_Kurz) * 2.0#)
                    Case "S"
                        GleisKap = GleisKapGleis - Weichen_Lng_Gerade_Kurz
                    Case "N"
                        GleisKap = GleisKapGleis
                End Select
        End Select
        ' Type "X" only caps the value, so it may keep a capacity set earlier and never raise it.
        If GleisLaengenTyp = "X" Then
            If GleisKap > GlSym_BahnstGlTeile(0) Then GleisKap = GlSym_BahnstGlTeile(0)
        End If
    End Sub
    ''' <summary>
    ''' Returns "O" when track x is the recorded west end track in slot y, and "W" otherwise,
    ''' including when x matches nothing.
    ''' </summary>
    Private Sub P86_EndGleisOstOderWest(ByRef x As Byte, ByRef y As Byte, ByRef KzFahrtRicht As Char)
        If GlAnl_EndGleiseWest(y) = x Then
            KzFahrtRicht = "O"
        Else
            KzFahrtRicht = "W"
        End If
    End Sub
    ''' <summary>
    ''' For "W", exits 0-1 give Richtung 1 with "E" and exits 2-3 give Richtung 0 with "A"; "O"
    ''' reverses this mapping. Any other exit or direction leaves both outputs unchanged.
    ''' </summary>
    Private Sub P87_SignalPosUndRichtung(ByRef StartGleisAus As Byte, ByRef KzFahrtRicht As Char, ByRef Richtung As Byte, ByRef KzAnfEnde As Char)
        Select Case KzFahrtRicht
            Case "W"
                Select Case StartGleisAus
                    Case 0 To 1
                        Richtung = 1
                        KzAnfEnde = "E"
                    Case 2 To 3
                        Richtung = 0
                        KzAnfEnde = "A"
                End Select
            Case "O"
                Select Case StartGleisAus
                    Case 0 To 1
                        Richtung = 0
                        KzAnfEnde = "A"
                    Case 2 To 3
                        Richtung = 1
                        KzAnfEnde = "E"
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Entry 0 has no predecessor, so it can never be a reversal sequence. Earlier entries are
    ''' checked from nearest to oldest, and only those marked as reversing count.
    ''' </summary>
    Private Sub P88_PruefungAufWendeFolge(ByVal DA As Byte, ByRef KzWendeFolge As Boolean)
        Dim GleisNr As Byte
        Dim FahrtAb As Short
        Dim u As Byte
        Dim FahrtUmkehr As Boolean
        Dim KzGleicheFilter As Boolean
        KzWendeFolge = False
        If DA = 0 Then Exit Sub
        'StartGleisNr Bezug
        GleisNr = StaZi_Gleis_P(DiPla_StartGleis(DA))
        'Alle FahrtZiele zurücksetzen
        For FahrtAb = DA - 1 To 0 Step -1
            'DA auf Umkehr prüfen
            FahrtUmkehr = DiPla_RichtUmkehr(FahrtAb)
            'Wenn Umkehr, Prüfung auf Wende 
            If FahrtUmkehr = True Then
                'FahrtZielGleis 1 bis 8 abarbeiten
                For u = 0 To 7
                    ' 255 ends the list of up to eight target tracks.
                    If DiPla_ZielGleise(FahrtAb, u) = 255 Then Exit For
                    'Prüfung, ob das betreffende Zielgleis mit Start vom aktuellen DA übereinstimmt
                    If DiPla_ZielGleise(FahrtAb, u) = GleisNr Then
                        'Prüfung auf gleiche Routenfilter
                        P89_PruefungAufGleicheFiltereinträge(DA, FahrtAb, KzGleicheFilter)
                        If KzGleicheFilter Then
                            'Wendefolge gefunden --> kann beendet werden
                            KzWendeFolge = True
                            Exit Sub
                        End If
                    End If
                Next u
            End If
        Next FahrtAb
    End Sub
    ''' <summary>
    ''' Two entries count as equal when both have a blank first filter, or when any filter of qd
    ''' exactly matches any filter of zd. Comparison is literal on the 8-character strings, so
    ''' jokers are not expanded, and an entry with filters never matches one without.
    ''' </summary>
    Private Sub P89_PruefungAufGleicheFiltereinträge(ByVal qd As Byte, ByVal zd As Byte, ByRef KzGleicheFilter As Boolean)
        Dim q, z As Short
        KzGleicheFilter = False
        If DiPla_Filter(qd, 0) = "        " And DiPla_Filter(zd, 0) = "        " Then
            KzGleicheFilter = True
        Else
            For q = 0 To DiPla_DimFilter
                If DiPla_Filter(qd, q) = "        " Then Exit Sub
                For z = 0 To DiPla_DimFilter
                    If DiPla_Filter(zd, z) = "        " Then Exit For
                    If DiPla_Filter(qd, q) = DiPla_Filter(zd, z) Then
                        KzGleicheFilter = True
                        Exit Sub
                    End If
                Next z
            Next q
        End If
    End Sub

    ''' <summary>
    ''' Clear removes both columns and items; the widths are in pixels.
    ''' </summary>
    Private Sub P90_AnzeigenVorbereiten()
        ' --------------------------------------------------------------------
        ' Programmnummer: P90
        ' Aufgabe:        Anzeigefelder für Bahndaten vorbereiten
        ' --------------------------------------------------------------------
        With ListView1
            'Initialisierungen
            .Clear()
            .Columns.Add("Nr.", 28, HorizontalAlignment.Center)
            .Columns.Add("Pfad", 476, HorizontalAlignment.Center)
            .Columns.Add("Name", 160, HorizontalAlignment.Center)
        End With

    End Sub
    ''' <summary>
    ''' Lists one row per block, numbered from 1, and then shows the station-circuit and GBS paths
    ''' in the text boxes.
    ''' </summary>
    Private Sub P91_DetailsAnzeigen()
        ' --------------------------------------------------------------------
        ' Programmnummer: P91
        ' Aufgabe:        Bahnhofsdetails anzeigen
        ' --------------------------------------------------------------------
        Dim BlName As String
        Dim BlPfad As String
        Dim i As Byte
        Dim oneListViewItem As ListViewItem

        'Anzeigen Blöcke
        With ListView1
            For i = 1 To AnzBl
                ' KzPlanExOrdner selects whether the files sit in a dedicated PlanEx subfolder or
                ' directly under the track-object folder.
                If KzPlanExOrdner Then
                    BlPfad = Pfad_EEP & "Blocks\Track_objects_Track\PlanEx_Anlagen\" & GlAnl_Name & "\"
                Else
                    BlPfad = Pfad_EEP & "Blocks\Track_objects_Track\" & GlAnl_Name & "\"
                End If
                ' Example: block 3 of layout "Abc" gives row text "003" and file name
                ' "Abc_03.bl6".
                BlName = GlAnl_Name & "_" & i.ToString("00") & ".bl6"

                oneListViewItem = New ListViewItem(i.ToString("000"))
                oneListViewItem.SubItems.Add(BlPfad)
                oneListViewItem.SubItems.Add(BlName)
                ListView1.Items.Add(oneListViewItem)
            Next i
        End With
        'Anzeigen Stk-Kreis
        If BauAuspraegung = 2 Then Exit Sub
        If KzPlanExOrdner Then
            BlPfad = Pfad_EEP & "Blocks\Track_objects_waterway\PlanEx_StKreise\" & GlAnl_Name & "\"
        Else
            BlPfad = Pfad_EEP & "Blocks\Track_objects_waterway\" & GlAnl_Name & "\"
        End If
        BlName = GlAnl_Name & "_STA.bl9"
        TextBox1.Text = BlPfad & " " & BlName
        'Anzeigen GBS
        If GBS_Gewuenscht Then
            If KzPlanExOrdner Then
                BlPfad = Pfad_EEP & "Blocks\Track_objects_waterway\PlanEx_GBS\" & GlAnl_Name & "\"
            Else
                BlPfad = Pfad_EEP & "Blocks\Track_objects_waterway\" & GlAnl_Name & "\"
            End If
            BlName = GlAnl_Name & "_GBS.bl9"
            TextBox2.Text = BlPfad & " " & BlName
        End If
    End Sub
    ''' <summary>
    ''' Appends one fixed-width line per lantern to the file GlAnl_PfadName. Cells are scanned over
    ''' the grid range, and characters 5-8 of each cell's lantern string mark up to four lanterns,
    ''' with "-" meaning none.
    ''' </summary>
    Private Sub P92_WeichenLaternenStellungen()
        ' --------------------------------------------------------------------
        ' Programmnummer: P92
        ' Aufgabe:        Bl2-Datei (Weichen- und Lichtsignalstellung) erstellen
        ' --------------------------------------------------------------------
        Dim LaNr As Short
        Dim Fs As FileStream
        Dim Sw As Object
        Dim ZS As String
        Dim g As Short, gx As Byte, gy As Short
        Dim LaFunkPos(3) As Byte
        Dim GleNr As Short
        Dim LaterneLage As Byte
        LaNr = 0
        ' FileMode.Append creates the file if it is missing and otherwise writes after the
        ' existing content.
        Fs = New FileStream(GlAnl_PfadName, FileMode.Append)
        Sw = New StreamWriter(Fs)
        ' Record template: positions 11-14 take the lantern number, 24-28 the track number and 40
        ' the parameter; all three fields are overwritten for every line.
        ZS = "LaterneNr=nnnn,GleisNr=nnnnn,Parameter=x                                            "

        For g = Glx_Low To Glx_High
            For gy = Gly_Low To Gly_High
                If Mid$(GlAnl_Laterne(g, gy), 5, 4) <> "----" Then
                    'Laternenfunktionspositionen ermitteln
                    For gx = 0 To 3
                        LaFunkPos(gx) = 0
                    Next gx
                    ' Symbol 9 shifts the second lantern's track number by 2; symbol 10 shifts the
                    ' four lanterns by 0, 2, 3 and 5. All other symbols use no offset.
                    Select Case GlAnl_GleisSymbol(g, gy)
                        Case 9
                            LaFunkPos(0) = 0
                            LaFunkPos(1) = 2
                        Case 10
                            LaFunkPos(0) = 0
                            LaFunkPos(1) = 2
                            LaFunkPos(2) = 3
                            LaFunkPos(3) = 5
                        Case Else
                            LaFunkPos(0) = 0
                    End Select
                    For gx = 5 To 8
                        If Mid$(GlAnl_Laterne(g, gy), gx, 1) <> "-" Then
                            ' Lantern numbers run across the whole grid and start at 1.
                            LaNr = LaNr + 1
                            Mid$(ZS, 11, 4) = LaNr.ToString("0000")
                            ' GleisNummer
                            GleNr = GlAnl_GleisNummer(g, gy)
                            GleNr = CShort(GleNr + LaFunkPos(gx - 5))
                            Mid$(ZS, 24, 5) = CStr(GleNr.ToString("00000"))
                            'Signaluntertyp (LaterneLage)
                            LaterneLage = CByte(Mid$(GlAnl_Laterne(g, gy), gx, 1))
                            Mid$(ZS, 40, 1) = Mid$(GlAnl_Laterne(g, gy), LaterneLage, 1)
                            ' ***** Datei erweitern *****
                            Sw.WriteLine(ZS)
                        End If
                    Next gx
                End If
            Next gy
        Next g
        ' Sw is late-bound; closing the StreamWriter also closes the underlying FileStream.
        Sw.Close()
    End Sub
    ''' <summary>
    ''' Standard-filter entries go through P81's joker expansion. All other entries have each filter
    ''' copied with surrounding blanks removed and a prefix of cBuchst plus "R$" for route filters
    ''' or "I$" otherwise.
    ''' </summary>
    Private Sub P93_FilterTabAufbereiten(ByVal DA As Byte, ByRef z As Short)
        Dim i As Byte
        'Test auf Filter
        If DiPla_StandFilter(DA) = True Then
            P81_FilterAufbereiten(DA)
        Else
            'Zielpositionen übernehmen
            z = 0
            For i = 0 To 150
                ' When it stops at the first blank filter, z points to the "*END*" slot.
                If RTrim$(DiPla_Filter(DA, i)) = "" Then
                    FilterTab(z) = "*END*"
                    Exit For
                End If
                P94_BuchstabenKennungErmitteln(DiPla_StartGleis(DA), cBuchst)
                If DiPla_RoutenFilter(DA) Then
                    FilterTab(z) = cBuchst & "R$" & Trim$(DiPla_Filter(DA, i))
                Else
                    FilterTab(z) = cBuchst & "I$" & Trim$(DiPla_Filter(DA, i))
                End If
                Call P82_NaechsterFilterPlatz(z)
            Next i
        End If


    End Sub
End Class
