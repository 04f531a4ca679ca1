''' <summary>
''' Shows, for the DiPla row held in PlanEx_Main.KonfliktZeile, each nonzero conflict entry of that
''' row and each other row that shares one of those entries. Loading resets the local table
''' KonfTab_Art/KonfTab_Nr and runs P01. P01 first builds both list headers and fills the header
''' text boxes. P05 then lists the row's knots, switches and pass/target tracks in ListView1 and
''' records each one through P07. Finally P08 scans every other row against that table and fills
''' ListView2. P08 reads only the table that P05 built, so P05 must run first. All plan data comes
''' from shared members of PlanEx_Main.
''' </summary>
Public Class Form35

    Private P As New PlanEx_Main
    ' ***
    ' *** Allgemeine Variablen:
    ' ***
    Private cBuchst As Char
    ' ***
    ' *** Lokale Liste zur Zwischenspeicherung der Konflikte (an ihrem Ort inkl. Konkurrenzzeilen
    ' *** nach dem Auffinden):
    ' ***
    Private KonfTab_Art() As Char
    ''' <summary>
    ''' Parallel to KonfTab_Art, which holds the kind letter (K knot, W switch, P pass/target
    ''' track). This array holds the point number recorded at the same index. P08 uses the pair to
    ''' match the same point in other rows.
    ''' </summary>
    Private KonfTab_Nr() As Short
    ''' <summary>
    ''' KonfTab_Ind is the next free slot and so the count of recorded entries. KonfTab_Dim is the
    ''' arrays' upper bound. P07 keeps KonfTab_Ind at or below KonfTab_Dim, so slot KonfTab_Ind
    ''' always exists when P08 loops up to it inclusively. Both are Byte, which bounds how many
    ''' points can be recorded.
    ''' </summary>
    Private KonfTab_Dim, KonfTab_Ind As Byte

    ''' <summary>
    ''' The table is reset to a single empty slot before anything is listed. P07 writes straight to
    ''' index KonfTab_Ind and grows the arrays only afterwards, so slot 0 must exist before the
    ''' first call. Leftover entries would also make P08 report rows that match no listed point.
    ''' </summary>
    Private Sub Form35_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' ***
        ' *** DiPla-Anzeigen ausgeben:
        ' ***

        ' *****
        ' ***** Initialisierungen:
        ' *****
        ReDim KonfTab_Art(0) : ReDim KonfTab_Nr(0)
        ' Dim 0 matches the one slot created by ReDim (0). The first P07 call fills slot 0 and
        ' grows both arrays to indexes 0..5.
        KonfTab_Dim = 0 : KonfTab_Ind = 0

        ' *****
        ' ***** Anzeigen durchführen:
        ' *****
        Call P01_Anzeigen()

    End Sub ' Ende->>> Form35_Load

    ' ##########
    ' ##########
    ' ####################
    ' ####################
    ' ############################################################
    ' ############################################################

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Only closes the form; the form writes nothing back to PlanEx_Main, so closing discards
        ' just its own lists and table.
        Me.Close()         ' Schließen
    End Sub

    ' ##########
    ' ##########
    ' ####################
    ' ####################
    ' ############################################################
    ' ############################################################

    Private Sub P01_Anzeigen()
        ' ***
        ' *** DiPla-Anzeigen ausgeben:
        ' ***

        ' *****
        ' ***** Anzeigen vorbereiten (Spaltenrubriken, Farben, ...):
        ' *****
        Call P02_AnzeigenVorbereitenLV1()

        ' *****
        ' ***** Kopf In Dienstplantypgruppe auffüllen:
        ' *****
        Call P03_KopfFuellen()

        ' *****
        ' ***** Jetzt (ZEILENBEZOGEN) entsprechend aufbereiten:
        ' *****
        Call P05_KonfliktZeilenAufbereiten()

        ' *****
        ' ***** Zusatz-Ermittlung der Konkurrenzzeilen und Eintrag in LV2:
        ' *****
        Call P08_KonkurrenzenErmitteln()

    End Sub ' Ende->>> P01_Anzeigen()

    ' ##########
    ' ##########
    ' ####################
    ' ####################
    ' ############################################################
    ' ############################################################

    Private Sub P02_AnzeigenVorbereitenLV1()
        ' ***
        ' *** Listviews, Konfliktpunkte und Konkurrenzzeilen aufbereiten; Ausrichtungen:
        ' ***

        With ListView1

            ' ***
            ' *** Leeren:
            ' ***
            .Clear()
            ' ***
            ' *** Kopf definieren (Spaltenrubriken + Spaltenbreiten):
            ' ***
            .Columns.Add("", 0, HorizontalAlignment.Center)
            ' The zero-width column 0 added above holds each item's text. The running number is
            ' therefore repeated as the first subitem so that it shows in this visible, centered
            ' column. P09 adds subitems in exactly this column order.
            .Columns.Add("Lfd.Nr.", 55, HorizontalAlignment.Center)
            ' Shows the point number zero-padded to three digits; pass/target entries from the
            ' shared list are followed by a slash and ZielRef.
            .Columns.Add("Konflikt", 65, HorizontalAlignment.Center)
            ' Two-letter code from P05. The first letter is K, W or P. The second is G for the
            ' shared lists, 1 or 2 for the route lists, or A for the per-target lists.
            .Columns.Add("Art", 40, HorizontalAlignment.Center)
            ' PosX and PosY are three-digit coordinates. Switches and pass/target tracks take them
            ' from their own position tables, knots through P06.
            .Columns.Add("PosX", 62, HorizontalAlignment.Center)
            .Columns.Add("PosY", 62, HorizontalAlignment.Center)

        End With

        ' ListView2 receives the other rows found by P08. Clear removes columns as well as items,
        ' so both headers are rebuilt every time this method runs.
        With ListView2

            ' ***
            ' *** Leeren:
            ' ***
            .Clear()
            ' ***
            ' *** Kopf definieren (Spaltenrubriken + Spaltenbreiten):
            ' ***
            .Columns.Add("", 0, HorizontalAlignment.Center)
            ' Uses the same hidden-first-column scheme as ListView1. P11 adds four subitems that
            ' match the four visible columns defined here.
            .Columns.Add("Lfd.Nr.", 55, HorizontalAlignment.Center)
            ' Row number shown 1-based, as built by P10 (row index 3 gives "4").
            .Columns.Add("Zeile", 45, HorizontalAlignment.Center)
            ' Start letter of the other row, from P94 via P10.
            .Columns.Add("Start", 45, HorizontalAlignment.Center)
            ' Target letters as P04 builds them, joined by "+" or ",".
            .Columns.Add("Ziel(e)", 76, HorizontalAlignment.Center)

        End With
    End Sub ' Ende->>> P02_AnzeigenVorbereitenLV1()

    ' ##########
    ' ##########
    ' ####################
    ' ####################
    ' ############################################################
    ' ############################################################

    Private Sub P03_KopfFuellen()
        ' ***
        ' *** Kopf für Konflikt-Darstellung aufbereiten/füllen:
        ' ***
        Dim iZiel As String

        ' *****
        ' ***** Ziel(e), Konflikt-ERMITTLUNG:
        ' *****
        Call P04_ZieleAufbereiten(PlanEx_Main.KonfliktZeile, iZiel)

        ' *****
        ' ***** Lfd. Nummer/Art/Bezeichnung:
        ' *****
        TextBox1.Text = (PlanEx_Main.KonfliktZeile + 1).ToString
        ' TextBox1 above shows the conflict row 1-based: KonfliktZeile 4 gives "5". cBuchst is a
        ' shared scratch letter filled by P94 and read right after the call. P04 above also writes
        ' cBuchst and leaves the last target letter in it. This P94 call must therefore come after
        ' P04 for TextBox2 to show the start letter.
        PlanEx_Main.P94_BuchstabenKennungErmitteln(PlanEx_Main.DiPla_StartGleis(PlanEx_Main.KonfliktZeile), cBuchst)
        ' TextBox4 receives the target string that P04 returned through iZiel.
        TextBox2.Text = cBuchst : TextBox4.Text = iZiel

        ' Shows "2" when the row uses a second route, otherwise "1". The same flag decides whether
        ' P05 lists the route-1/route-2 tables or the per-target tables.
        If PlanEx_Main.DiPla_ZweitWeg(PlanEx_Main.KonfliktZeile) Then TextBox3.Text = "2" Else TextBox3.Text = "1"

    End Sub ' Ende->>> P03_KopfFuellen()

    ' ##########
    ' ##########
    ' ####################
    ' ####################
    ' ############################################################
    ' ############################################################

    Private Sub P04_ZieleAufbereiten(ByVal AktZeile As Byte, ByRef Ziele As String)
        ' ***
        ' ***  Relevante Ziel-Bezeichnung ermitteln/aufbereiten:
        ' ***
        Dim iAufz As Byte

        ' *****
        ' ***** Ziel(e) ermitteln (1. Ziel und z.B. MEHRERE als BUCHSTABENKENNUNG, z.B. A / A+B):
        ' *****
        PlanEx_Main.P94_BuchstabenKennungErmitteln(PlanEx_Main.DiPla_ZielGleise(AktZeile, 0), cBuchst) : Ziele = cBuchst

        ' *****
        ' ***** 2., 3., 4., ... Ziel ermitteln:
        ' *****
        For iAufz = 1 To 7
            ' Target slots hold track numbers, and 255 marks the end of the used slots, so the
            ' loop stops at the first 255. With eight slots (0..7), a row can contribute at most
            ' seven further targets after the first.
            If PlanEx_Main.DiPla_ZielGleise(AktZeile, iAufz) = 255 Then Exit For
            ' Each extra target is turned into its letter through cBuchst, which is overwritten on
            ' every pass.
            PlanEx_Main.P94_BuchstabenKennungErmitteln(PlanEx_Main.DiPla_ZielGleise(AktZeile, iAufz), cBuchst)
            ' One flag per row decides the separator, so all targets of a row share it. Targets
            ' with letters A, B and C give "A+B+C" when DiPla_ZielGleisPlus is set and "A,B,C"
            ' otherwise. With only one target, no separator is added.
            If PlanEx_Main.DiPla_ZielGleisPlus(AktZeile) Then Ziele = Ziele & "+" & cBuchst Else Ziele = Ziele & "," & cBuchst
        Next iAufz

    End Sub ' Ende->>> P04_ZieleAufbereiten()

    ' ##########
    ' ##########
    ' ####################
    ' ####################
    ' ############################################################
    ' ############################################################

    Private Sub P05_KonfliktZeilenAufbereiten()
        ' ***
        ' *** Konflikt-Zeilen in LISTVIEW1/2 übernehmen:
        ' ***
        Dim rStr, pStr, xStr, qStr As String, iKonfNr As Short
        ' Lists the conflict row's entries in ListView1 in a fixed order: shared knots, shared
        ' switches and shared pass/target tracks, then either the route-1/route-2 tables or the
        ' per-target tables, as chosen by DiPla_ZweitWeg. A zero entry marks an empty slot and is
        ' skipped. Each listed point also goes to P07, and that table is the only input P08 uses
        ' later, so a section that listed without recording would never find competing rows.
        Dim rArt As String
        ' rLfdNr is one running number across all sections. ListView1 is therefore numbered 1, 2,
        ' 3... without gaps, even where slots are skipped.
        Dim rLfdNr, pLfdNr, qLfdNr, uLfdNr, vLfdNr, wLfdNr As Byte
        ' Separate counters per section. In the per-target branch, pAufz walks the targets and
        ' uAufz walks the slots of one target.
        Dim rAufz, pAufz, qAufz, uAufz, vAufz, wAufz As Byte

        ' *****
        ' ***** FÜR ALLE ZEILEN/FARBZUEISUNG GEMEINSAME KNOTEN-KONFLIKTE:
        ' *****
        rLfdNr = 0
        ' The bounds are the upper indexes of the shared PlanEx_Main tables, and VB For loops
        ' include them, so the last slot is checked too.
        For rAufz = 0 To PlanEx_Main.DiPla_DimGemKnoten
            ' The shared lists are indexed by row only, with no target index, so each point here
            ' is listed once for the whole row.
            If PlanEx_Main.DiPla_GemKnotenKonflikte(PlanEx_Main.KonfliktZeile, rAufz) <> 0 Then

                ' ***
                ' *** Anzeigen: KONFLIKT-ARTEN UND NUMMERN: Konflikt NUMMERN:
                ' ***
                rLfdNr = rLfdNr + 1 : rStr = rLfdNr.ToString
                ' The number is zero-padded to three digits: 7 gives "007", and 123 stays "123".
                iKonfNr = PlanEx_Main.DiPla_GemKnotenKonflikte(PlanEx_Main.KonfliktZeile, rAufz) : pStr = iKonfNr.ToString("000")
                ' KG means knot kind from the shared list. The kind letter K passed to P07 below
                ' is what P08 uses to choose the knot tables.
                rArt = "KG"

                ' ***
                ' *** KOORDINATEN ermitteln:
                ' ***
                Call P06_KnotenKoordinatenErmitteln(iKonfNr, xStr, qStr)

                ' ***
                ' *** In KONFLIKTE-MITBENUTZT-Zeilen KONFLIKT-EINTRAG vornehmen:
                ' ***
                Call P07_KonflikteVerwalten("K"c, iKonfNr) ' Konflikt-Suche etc. NIEMALS performen !!!

                ' ***
                ' *** In ListView eintragen:
                ' ***
                Call P09_ZeileEinfuegen_LV1(rStr, pStr, rArt, xStr, qStr)

            End If
        Next rAufz

        ' *****
        ' ***** FÜR ALLE ZEILEN/FARBZUEISUNG GEMEINSAME WEICHEN-KONFLIKTE:
        ' *****
        For rAufz = 0 To PlanEx_Main.DiPla_DimGemWeichen
            ' Shared switches take their coordinates directly from Wei_PosX/Wei_PosY, without the
            ' quadrant choice that knots go through in P06.
            If PlanEx_Main.DiPla_GemWeichenKonflikte(PlanEx_Main.KonfliktZeile, rAufz) <> 0 Then

                ' ***
                ' *** Anzeigen: KONFLIKT-ARTEN UND NUMMERN: Konflikt NUMMERN:
                ' ***
                rLfdNr = rLfdNr + 1 : rStr = rLfdNr.ToString
                ' Same numbering as above, continuing rLfdNr from the knot section.
                iKonfNr = PlanEx_Main.DiPla_GemWeichenKonflikte(PlanEx_Main.KonfliktZeile, rAufz) : pStr = iKonfNr.ToString("000")
                rArt = "WG"

                ' ***
                ' *** KOORDINATEN ermitteln:
                ' ***
                xStr = PlanEx_Main.Wei_PosX(iKonfNr).ToString("000") : qStr = PlanEx_Main.Wei_PosY(iKonfNr).ToString("000")

                ' ***
                ' *** In KONFLIKTE-MITBENUTZT-Zeilen KONFLIKT-EINTRAG vornehmen:
                ' ***
                Call P07_KonflikteVerwalten("W"c, iKonfNr) ' Konflikt-Suche etc. NIEMALS performen !!!

                ' ***
                ' *** In ListView eintragen:
                ' ***
                Call P09_ZeileEinfuegen_LV1(rStr, pStr, rArt, xStr, qStr)

            End If
        Next rAufz

        ' *****
        ' ***** FÜR ALLE ZEILEN/FARBZUEISUNG GEMEINSAME PASSIER-/ZIEL-GLEIS-KONFLIKTE:
        ' *****
        For rAufz = 0 To PlanEx_Main.DiPla_DimGemPassZie
            ' Shared pass/target tracks take their coordinates from StaZi_Gleis_X/StaZi_Gleis_Y.
            If PlanEx_Main.DiPla_GemPassZieKonflikte(PlanEx_Main.KonfliktZeile, rAufz) <> 0 Then

                ' ***
                ' *** Anzeigen: KONFLIKT-ARTEN UND NUMMERN: Konflikt NUMMERN:
                ' ***
                rLfdNr = rLfdNr + 1 : rStr = rLfdNr.ToString
                ' pStr is padded here and then extended on the next line.
                iKonfNr = PlanEx_Main.DiPla_GemPassZieKonflikte(PlanEx_Main.KonfliktZeile, rAufz) : pStr = iKonfNr.ToString("000")
                ' Only this shared section appends ZielRef: number 12 shows as "012/" followed by
                ' ZielRef(12). The route and per-target pass/target rows further down show the
                ' number alone.
                pStr = pStr & "/" & PlanEx_Main.ZielRef(iKonfNr)
                rArt = "PG"

                ' ***
                ' *** KOORDINATEN ermitteln:
                ' ***
                xStr = PlanEx_Main.StaZi_Gleis_X(iKonfNr).ToString("000") : qStr = PlanEx_Main.StaZi_Gleis_Y(iKonfNr).ToString("000")

                ' ***
                ' *** In KONFLIKTE-MITBENUTZT-Zeilen KONFLIKT-EINTRAG vornehmen:
                ' ***
                Call P07_KonflikteVerwalten("P"c, iKonfNr) ' Konflikt-Suche etc. NIEMALS performen !!!

                ' ***
                ' *** In ListView eintragen:
                ' ***
                Call P09_ZeileEinfuegen_LV1(rStr, pStr, rArt, xStr, qStr)

            End If
        Next rAufz

        ' *****
        ' ***** Ist ZWEITWEG/ROUTE benutzt worden (für die ROUTE selbst -sofern vorhanden- werden
        ' ***** WEICHEN bzw. KNOTEN AUSSCHLIEßLICH als "ROUTEN-ABHÄNGIG"- bzw. NULL bzw. AUS DEMARKIERUNGS-WEGEN
        ' ***** aufgefüllt (für BEIDEN WEG zu einem ZIEL)) ?
        ' *****
        If PlanEx_Main.DiPla_ZweitWeg(PlanEx_Main.KonfliktZeile) Then
            ' ***
            ' *** JA, BEHANDELN ALS WEG 1 / WEG 2 BEHANDELT:
            ' ***

            ' ***** KNOTEN:

            For rAufz = 0 To PlanEx_Main.DiPla_DimKnoWeg1
                ' The two-route branch reads only target slice 0 of each route table for the
                ' conflict row. The per-target tables are not read at all in this branch.
                If PlanEx_Main.DiPla_KonfliktKnoWeg1(PlanEx_Main.KonfliktZeile, 0, rAufz) <> 0 Then

                    ' ***
                    ' *** Anzeigen: KONFLIKT-ARTEN UND NUMMERN: Konflikt NUMMERN:
                    ' ***
                    rLfdNr = rLfdNr + 1 : rStr = rLfdNr.ToString
                    ' Same numbering and padding as the shared sections; rLfdNr keeps counting
                    ' across the branch.
                    iKonfNr = PlanEx_Main.DiPla_KonfliktKnoWeg1(PlanEx_Main.KonfliktZeile, 0, rAufz) : pStr = iKonfNr.ToString("000")
                    ' K1 and K2 tell route 1 and route 2 knots apart in the list. Both record the
                    ' kind K, so P08 matches them like any other knot.
                    rArt = "K1"

                    ' ***
                    ' *** KOORDINATEN ermitteln:
                    ' ***
                    Call P06_KnotenKoordinatenErmitteln(iKonfNr, xStr, qStr)

                    ' ***
                    ' *** In KONFLIKTE-MITBENUTZT-Zeilen KONFLIKT-EINTRAG vornehmen:
                    ' ***
                    Call P07_KonflikteVerwalten("K"c, iKonfNr) ' Konflikt-Suche etc. NIEMALS performen !!!

                    ' ***
                    ' *** In ListView eintragen:
                    ' ***
                    Call P09_ZeileEinfuegen_LV1(rStr, pStr, rArt, xStr, qStr)

                End If
            Next rAufz

            ' ***
            For pAufz = 0 To PlanEx_Main.DiPla_DimKnoWeg2
                ' Route-2 knots use their own counter pAufz, but rLfdNr continues from the route-1
                ' knots.
                If PlanEx_Main.DiPla_KonfliktKnoWeg2(PlanEx_Main.KonfliktZeile, 0, pAufz) <> 0 Then

                    ' ***
                    ' *** Anzeigen: KONFLIKT-ARTEN UND NUMMERN: Konflikt NUMMERN:
                    ' ***
                    rLfdNr = rLfdNr + 1 : rStr = rLfdNr.ToString
                    iKonfNr = PlanEx_Main.DiPla_KonfliktKnoWeg2(PlanEx_Main.KonfliktZeile, 0, pAufz) : pStr = iKonfNr.ToString("000")
                    rArt = "K2"

                    ' ***
                    ' *** KOORDINATEN ermitteln:
                    ' ***
                    Call P06_KnotenKoordinatenErmitteln(iKonfNr, xStr, qStr)

                    ' ***
                    ' *** In KONFLIKTE-MITBENUTZT-Zeilen KONFLIKT-EINTRAG vornehmen:
                    ' ***
                    Call P07_KonflikteVerwalten("K"c, iKonfNr) ' Konflikt-Suche etc. NIEMALS performen !!!

                    ' ***
                    ' *** In ListView eintragen:
                    ' ***
                    Call P09_ZeileEinfuegen_LV1(rStr, pStr, rArt, xStr, qStr)

                End If
            Next pAufz

            ' ***** WEICHEN:

            For qAufz = 0 To PlanEx_Main.DiPla_DimWeichWeg1
                ' Route-1 switches, with coordinates from the switch tables as in the shared
                ' section.
                If PlanEx_Main.DiPla_KonfliktWeichWeg1(PlanEx_Main.KonfliktZeile, 0, qAufz) <> 0 Then

                    ' ***
                    ' *** Anzeigen: KONFLIKT-ARTEN UND NUMMERN: Konflikt NUMMERN:
                    ' ***
                    rLfdNr = rLfdNr + 1 : rStr = rLfdNr.ToString
                    ' Slice 0 again, as for the route knots.
                    iKonfNr = PlanEx_Main.DiPla_KonfliktWeichWeg1(PlanEx_Main.KonfliktZeile, 0, qAufz) : pStr = iKonfNr.ToString("000")
                    rArt = "W1"

                    ' ***
                    ' *** KOORDINATEN ermitteln:
                    ' ***
                    xStr = PlanEx_Main.Wei_PosX(iKonfNr).ToString("000") : qStr = PlanEx_Main.Wei_PosY(iKonfNr).ToString("000")

                    ' ***
                    ' *** In KONFLIKTE-MITBENUTZT-Zeilen KONFLIKT-EINTRAG vornehmen:
                    ' ***
                    Call P07_KonflikteVerwalten("W"c, iKonfNr) ' Konflikt-Suche etc. NIEMALS performen !!!

                    ' ***
                    ' *** In ListView eintragen:
                    ' ***
                    Call P09_ZeileEinfuegen_LV1(rStr, pStr, rArt, xStr, qStr)

                End If
            Next qAufz

            ' ***
            For vAufz = 0 To PlanEx_Main.DiPla_DimWeichWeg2
                ' Route-2 switches. Both routes record the kind W, so P08 does not distinguish
                ' them.
                If PlanEx_Main.DiPla_KonfliktWeichWeg2(PlanEx_Main.KonfliktZeile, 0, vAufz) <> 0 Then

                    ' ***
                    ' *** Anzeigen: KONFLIKT-ARTEN UND NUMMERN: Konflikt NUMMERN:
                    ' ***
                    rLfdNr = rLfdNr + 1 : rStr = rLfdNr.ToString
                    iKonfNr = PlanEx_Main.DiPla_KonfliktWeichWeg2(PlanEx_Main.KonfliktZeile, 0, vAufz) : pStr = iKonfNr.ToString("000")
                    rArt = "W2"

                    ' ***
                    ' *** KOORDINATEN ermitteln:
                    ' ***
                    xStr = PlanEx_Main.Wei_PosX(iKonfNr).ToString("000") : qStr = PlanEx_Main.Wei_PosY(iKonfNr).ToString("000")

                    ' ***
                    ' *** In KONFLIKTE-MITBENUTZT-Zeilen KONFLIKT-EINTRAG vornehmen:
                    ' ***
                    Call P07_KonflikteVerwalten("W"c, iKonfNr) ' Konflikt-Suche etc. NIEMALS performen !!!

                    ' ***
                    ' *** In ListView eintragen:
                    ' ***
                    Call P09_ZeileEinfuegen_LV1(rStr, pStr, rArt, xStr, qStr)

                End If
            Next vAufz

            ' ***** PASSIE-/ZIELGLEIS:

            For uAufz = 0 To PlanEx_Main.DiPla_DimPassZieWeg1
                ' Route-1 pass/target tracks; no ZielRef is appended here.
                If PlanEx_Main.DiPla_KonfliktPassZieWeg1(PlanEx_Main.KonfliktZeile, 0, uAufz) <> 0 Then

                    ' ***
                    ' *** Anzeigen: KONFLIKT-ARTEN UND NUMMERN: Konflikt NUMMERN:
                    ' ***
                    rLfdNr = rLfdNr + 1 : rStr = rLfdNr.ToString
                    iKonfNr = PlanEx_Main.DiPla_KonfliktPassZieWeg1(PlanEx_Main.KonfliktZeile, 0, uAufz) : pStr = iKonfNr.ToString("000")
                    rArt = "P1"

                    ' ***
                    ' *** KOORDINATEN ermitteln:
                    ' ***
                    xStr = PlanEx_Main.StaZi_Gleis_X(iKonfNr).ToString("000") : qStr = PlanEx_Main.StaZi_Gleis_Y(iKonfNr).ToString("000")

                    ' ***
                    ' *** In KONFLIKTE-MITBENUTZT-Zeilen KONFLIKT-EINTRAG vornehmen:
                    ' ***
                    Call P07_KonflikteVerwalten("P"c, iKonfNr) ' Konflikt-Suche etc. NIEMALS performen !!!

                    ' ***
                    ' *** In ListView eintragen:
                    ' ***
                    Call P09_ZeileEinfuegen_LV1(rStr, pStr, rArt, xStr, qStr)

                End If
            Next uAufz

            ' ***
            For wAufz = 0 To PlanEx_Main.DiPla_DimPassZieWeg2
                ' Route-2 pass/target tracks, the last section of the two-route branch.
                If PlanEx_Main.DiPla_KonfliktPassZieWeg2(PlanEx_Main.KonfliktZeile, 0, wAufz) <> 0 Then

                    ' ***
                    ' *** Anzeigen: KONFLIKT-ARTEN UND NUMMERN: Konflikt NUMMERN:
                    ' ***
                    rLfdNr = rLfdNr + 1 : rStr = rLfdNr.ToString
                    iKonfNr = PlanEx_Main.DiPla_KonfliktPassZieWeg2(PlanEx_Main.KonfliktZeile, 0, wAufz) : pStr = iKonfNr.ToString("000")
                    rArt = "P2"

                    ' ***
                    ' *** KOORDINATEN ermitteln:
                    ' ***
                    xStr = PlanEx_Main.StaZi_Gleis_X(iKonfNr).ToString("000") : qStr = PlanEx_Main.StaZi_Gleis_Y(iKonfNr).ToString("000")

                    ' ***
                    ' *** In KONFLIKTE-MITBENUTZT-Zeilen KONFLIKT-EINTRAG vornehmen:
                    ' ***
                    Call P07_KonflikteVerwalten("P"c, iKonfNr) ' Konflikt-Suche etc. NIEMALS performen !!!

                    ' ***
                    ' *** In ListView eintragen:
                    ' ***
                    Call P09_ZeileEinfuegen_LV1(rStr, pStr, rArt, xStr, qStr)

                End If
            Next wAufz

        Else

            ' ***
            ' *** Einweg: ZIELE: KNOTEN:
            ' ***
            For pAufz = 0 To 7
                ' Per-target branch. It walks target slots 0..7 and stops at the first &HFF (255),
                ' the same end mark P04 uses, so only the row's real targets are scanned.
                If PlanEx_Main.DiPla_ZielGleise(PlanEx_Main.KonfliktZeile, pAufz) = &HFF Then Exit For
                ' ***
                For uAufz = 0 To PlanEx_Main.DiPla_DimKnoten
                    ' The second index is the target slot. A point used on two targets is
                    ' therefore listed and recorded once for each target.
                    If PlanEx_Main.DiPla_KonfliktKnoten(PlanEx_Main.KonfliktZeile, pAufz, uAufz) <> 0 Then

                        ' ***
                        ' *** Anzeigen: KONFLIKT-ARTEN UND NUMMERN: Konflikt NUMMERN:
                        ' ***
                        rLfdNr = rLfdNr + 1 : rStr = rLfdNr.ToString
                        ' The point number again comes from the slot at [row, target, slot].
                        iKonfNr = PlanEx_Main.DiPla_KonfliktKnoten(PlanEx_Main.KonfliktZeile, pAufz, uAufz) : pStr = iKonfNr.ToString("000")
                        ' KA, WA and PA mark the per-target entries, as opposed to the shared (G)
                        ' and route (1/2) entries.
                        rArt = "KA"

                        ' ***
                        ' *** KOORDINATEN ermitteln:
                        ' ***
                        Call P06_KnotenKoordinatenErmitteln(iKonfNr, xStr, qStr)

                        ' ***
                        ' *** In KONFLIKTE-MITBENUTZT-Zeilen KONFLIKT-EINTRAG vornehmen:
                        ' ***
                        Call P07_KonflikteVerwalten("K"c, iKonfNr) ' Konflikt-Suche etc. NIEMALS performen !!!

                        ' ***
                        ' *** In ListView eintragen:
                        ' ***
                        Call P09_ZeileEinfuegen_LV1(rStr, pStr, rArt, xStr, qStr)

                    End If
                Next uAufz
            Next pAufz

            ' ***
            ' *** Einweg: ZIELE: WEICHEN:
            ' ***
            For pAufz = 0 To 7
                ' Switches are handled per target with the same end-mark test as the knots.
                If PlanEx_Main.DiPla_ZielGleise(PlanEx_Main.KonfliktZeile, pAufz) = &HFF Then Exit For
                ' ***
                For uAufz = 0 To PlanEx_Main.DiPla_DimWeichen
                    ' A zero slot means no switch at this position for this target.
                    If PlanEx_Main.DiPla_KonfliktWeichen(PlanEx_Main.KonfliktZeile, pAufz, uAufz) <> 0 Then

                        ' ***
                        ' *** Anzeigen: KONFLIKT-ARTEN UND NUMMERN: Konflikt NUMMERN:
                        ' ***
                        rLfdNr = rLfdNr + 1 : rStr = rLfdNr.ToString
                        iKonfNr = PlanEx_Main.DiPla_KonfliktWeichen(PlanEx_Main.KonfliktZeile, pAufz, uAufz) : pStr = iKonfNr.ToString("000")
                        rArt = "WA"

                        ' ***
                        ' *** KOORDINATEN ermitteln:
                        ' ***
                        xStr = PlanEx_Main.Wei_PosX(iKonfNr).ToString("000") : qStr = PlanEx_Main.Wei_PosY(iKonfNr).ToString("000")

                        ' ***
                        ' *** In KONFLIKTE-MITBENUTZT-Zeilen KONFLIKT-EINTRAG vornehmen:
                        ' ***
                        Call P07_KonflikteVerwalten("W"c, iKonfNr) ' Konflikt-Suche etc. NIEMALS performen !!!

                        ' ***
                        ' *** In ListView eintragen:
                        ' ***
                        Call P09_ZeileEinfuegen_LV1(rStr, pStr, rArt, xStr, qStr)

                    End If
                Next uAufz
            Next pAufz

            ' ***
            ' *** Einweg: ZIELE: PASSIER-/ZIELGLEISE:
            ' ***
            For pAufz = 0 To 7
                ' Pass/target tracks per target, again stopping at the first &HFF.
                If PlanEx_Main.DiPla_ZielGleise(PlanEx_Main.KonfliktZeile, pAufz) = &HFF Then Exit For
                ' ***
                For uAufz = 0 To PlanEx_Main.DiPla_DimPassZie
                    ' As with the knots, a track shared by two targets yields two rows and two
                    ' table entries.
                    If PlanEx_Main.DiPla_KonfliktPassZie(PlanEx_Main.KonfliktZeile, pAufz, uAufz) <> 0 Then

                        ' ***
                        ' *** Anzeigen: KONFLIKT-ARTEN UND NUMMERN: Konflikt NUMMERN:
                        ' ***
                        rLfdNr = rLfdNr + 1 : rStr = rLfdNr.ToString
                        iKonfNr = PlanEx_Main.DiPla_KonfliktPassZie(PlanEx_Main.KonfliktZeile, pAufz, uAufz) : pStr = iKonfNr.ToString("000")
                        rArt = "PA"

                        ' ***
                        ' *** KOORDINATEN ermitteln:
                        ' ***
                        xStr = PlanEx_Main.StaZi_Gleis_X(iKonfNr).ToString("000") : qStr = PlanEx_Main.StaZi_Gleis_Y(iKonfNr).ToString("000")

                        ' ***
                        ' *** In KONFLIKTE-MITBENUTZT-Zeilen KONFLIKT-EINTRAG vornehmen:
                        ' ***
                        Call P07_KonflikteVerwalten("P"c, iKonfNr) ' Konflikt-Suche etc. NIEMALS performen !!!

                        ' ***
                        ' *** In ListView eintragen:
                        ' ***
                        Call P09_ZeileEinfuegen_LV1(rStr, pStr, rArt, xStr, qStr)

                    End If
                Next uAufz
            Next pAufz

        End If

    End Sub ' Ende->>> P05_KonfliktZeilenAufbereiten()

    ' ##########
    ' ##########
    ' ####################
    ' ####################
    ' ############################################################
    ' ############################################################

    Private Sub P06_KnotenKoordinatenErmitteln(ByVal KonfNr As Short, ByRef ZX As String, ByRef ZY As String)
        ' ***
        ' *** In Abhängigkeit der "LÖSCHE-WEG-FREI-ART" die Knoten-Koordinaten ermitteln
        ' *** (Löschquadranten A, B, C, D; der letzte belegte gilt):
        ' ***
        If PlanEx_Main.Kno_LoeQA_PosX(KonfNr) <> 0 Then ZX = PlanEx_Main.Kno_LoeQA_PosX(KonfNr).ToString("000") : ZY = PlanEx_Main.Kno_LoeQA_PosY(KonfNr).ToString("000")
        ' The knot coordinates come from the last quadrant whose X is nonzero. Quadrants are
        ' tested A, B, C, D in order, so a later one overwrites an earlier one: with A and C set,
        ' C's X and Y are returned. In each single-line If, both assignments after Then are
        ' conditional, so ZX and ZY always come from the same quadrant. Only X is tested. If all
        ' four X values are 0, ZX and ZY are left untouched and keep whatever the caller's
        ' variables already held.
        If PlanEx_Main.Kno_LoeQB_PosX(KonfNr) <> 0 Then ZX = PlanEx_Main.Kno_LoeQB_PosX(KonfNr).ToString("000") : ZY = PlanEx_Main.Kno_LoeQB_PosY(KonfNr).ToString("000")
        If PlanEx_Main.Kno_LoeQC_PosX(KonfNr) <> 0 Then ZX = PlanEx_Main.Kno_LoeQC_PosX(KonfNr).ToString("000") : ZY = PlanEx_Main.Kno_LoeQC_PosY(KonfNr).ToString("000")
        If PlanEx_Main.Kno_LoeQD_PosX(KonfNr) <> 0 Then ZX = PlanEx_Main.Kno_LoeQD_PosX(KonfNr).ToString("000") : ZY = PlanEx_Main.Kno_LoeQD_PosY(KonfNr).ToString("000")

    End Sub ' Ende->>> P06_KnotenKoordinatenErmitteln()

    ' ##########
    ' ##########
    ' ####################
    ' ####################
    ' ############################################################
    ' ############################################################

    Private Sub P07_KonflikteVerwalten(ByVal KonfArt As Char, ByVal KonfNr As Short)
        ' ***
        ' *** In der WEGBEZOGENEN Konflikt-Liste eintragen bzw. speziell Punkte rausfiltern (nur einmal),
        ' *** die an ihrem ORT in einer Konflikt-Zeile AUFGETAUCHT SIND:
        ' *** FIND-Funktionen dürfen aus Performance-Gründen hier NIE benutzt werden!!!
        ' ***
        KonfTab_Art(KonfTab_Ind) = KonfArt : KonfTab_Nr(KonfTab_Ind) = KonfNr
        ' Appends the pair without looking for an earlier equal entry. A point that appears in
        ' several lists, or on several targets, is therefore stored more than once. In P08,
        ' FertigMarke keeps such repeats from adding a row twice.
        KonfTab_Ind = KonfTab_Ind + 1
        ' The arrays grow by five only after the slot just written was the last one. Starting from
        ' Dim 0, the first call writes slot 0 and resizes to 0..5. Calls two to five fill slots 1
        ' to 4. The sixth call writes slot 5 and grows to 0..10. Preserve keeps the recorded
        ' entries. Both arrays are resized in one statement, so they stay the same length.
        If KonfTab_Ind > KonfTab_Dim Then KonfTab_Dim = KonfTab_Dim + 5 : ReDim Preserve KonfTab_Art(KonfTab_Dim), KonfTab_Nr(KonfTab_Dim)

    End Sub ' Ende->>> P07_KonflikteVerwalten()

    ' ##########
    ' ##########
    ' ####################
    ' ####################
    ' ############################################################
    ' ############################################################

    Private Sub P08_KonkurrenzenErmitteln()
        ' ***
        ' *** Konkurrenzzeilen nach dem Ankreuzen der genommenen Zeilen ermitteln:
        ' ***
        Dim iStr As String, iStart As Char, iZeile, iZiele As String
        ' For every row except KonfliktZeile, looks for any recorded point in that row's tables of
        ' the same kind and adds the row to ListView2 on the first hit. Matching goes by kind and
        ' number together: a K entry is searched only in knot tables, W only in switch tables, P
        ' only in pass/target tables. Equal numbers of different kinds therefore never match.
        Dim AktZeile As Byte, uAufz, pAufz As Byte
        ' FertigMarke is set by the first match for a row and cleared again at the top of the row
        ' loop. Every later check tests it first, so the remaining loops still run but add nothing
        ' for that row.
        Dim FertigMarke As Boolean
        ' LfdNr is passed ByRef to P10, which increments it. ListView2 rows are therefore numbered
        ' 1, 2, 3 in the order they were found.
        Dim Index, LfdNr As Byte

        ' *****
        ' ***** Initialisierungen:
        ' *****
        LfdNr = 0

        ' *****
        ' ***** ALLE überlagerten Zeilen in jedem Fall ermitteln:
        ' *****
        For AktZeile = 0 To (PlanEx_Main.DiPla_Index - 1)
            ' Cleared per row, so each other row can be added once.
            FertigMarke = False
            ' ***
            ' *** ALLE ANFAHRTS-ZIELE IN JEDEM FALL UNTERSUCHEN:
            ' ***
            If AktZeile <> PlanEx_Main.KonfliktZeile Then

                ' Up to eight target slots of the other row are scanned. Its per-target and route
                ' tables are all read at this same slot index pAufz.
                For pAufz = 0 To 7
                    ' Same &HFF end mark as in P04 and P05; a row with no valid first target is
                    ' skipped entirely.
                    If PlanEx_Main.DiPla_ZielGleise(AktZeile, pAufz) = &HFF Then Exit For
                    ' ***
                    For Index = 0 To KonfTab_Ind
                        ' The loop runs to KonfTab_Ind inclusive. That slot is always allocated by
                        ' P07 but never written, so it holds the default character and matches no
                        ' Case. FertigMarke is tested before each KonfTab entry and before each
                        ' list slot, so another row is inserted into ListView2 at most once.
                        If Not FertigMarke Then
                            Select Case KonfTab_Art(Index)
                                ' A knot entry is compared with the other row's per-target knots,
                                ' its shared knots and both route knot tables, whether or not that
                                ' row uses a second route.
                                Case "K"c
                                    ' ***
                                    ' *** Knoten:
                                    ' ***
                                    For uAufz = 0 To PlanEx_Main.DiPla_DimKnoten
                                        ' The FertigMarke test comes first, so once the row is
                                        ' added, the comparison is no longer evaluated.
                                        If Not FertigMarke AndAlso PlanEx_Main.DiPla_KonfliktKnoten(AktZeile, pAufz, uAufz) = KonfTab_Nr(Index) Then
                                            ' P10 builds the display fields. It advances LfdNr and
                                            ' turns the row index into a 1-based number (row 3
                                            ' gives "4"). It copies the start letter from cBuchst
                                            ' into iStart before P04 reuses cBuchst, then fills
                                            ' iZiele with P04's target string.
                                            Call P10_KonkurrenzzeileAufbereiten(AktZeile, LfdNr, iStr, iZeile, iStart, iZiele)
                                            ' P11 adds the row. Setting FertigMarke right after
                                            ' stops all further checks for this row, across all
                                            ' kinds and targets.
                                            Call P11_ZeileEinfuegen_LV2(iStr, iZeile, iStart, iZiele) : FertigMarke = True
                                        End If
                                    Next uAufz
                                    ' ***
                                    ' *** Gemeinsame Knoten separat ABFRAGEN (nur beim ersten Ziel, pAufz = 0):
                                    ' ***
                                    If pAufz = 0 Then
                                        ' The shared tables have no target index, so they are read
                                        ' only on the first target slot rather than repeated for
                                        ' every target.
                                        For uAufz = 0 To PlanEx_Main.DiPla_DimGemKnoten
                                            ' A match in the shared knots adds the row just as a
                                            ' per-target match does.
                                            If Not FertigMarke AndAlso PlanEx_Main.DiPla_GemKnotenKonflikte(AktZeile, uAufz) = KonfTab_Nr(Index) Then
                                                Call P10_KonkurrenzzeileAufbereiten(AktZeile, LfdNr, iStr, iZeile, iStart, iZiele)
                                                Call P11_ZeileEinfuegen_LV2(iStr, iZeile, iStart, iZiele) : FertigMarke = True
                                            End If
                                        Next uAufz
                                    End If
                                    ' ***
                                    ' *** Knoten/Weg-1:
                                    ' ***
                                    For uAufz = 0 To PlanEx_Main.DiPla_DimKnoWeg1
                                        ' Route tables are indexed by the other row's target slot
                                        ' pAufz here.
                                        If Not FertigMarke AndAlso PlanEx_Main.DiPla_KonfliktKnoWeg1(AktZeile, pAufz, uAufz) = KonfTab_Nr(Index) Then
                                            Call P10_KonkurrenzzeileAufbereiten(AktZeile, LfdNr, iStr, iZeile, iStart, iZiele)
                                            Call P11_ZeileEinfuegen_LV2(iStr, iZeile, iStart, iZiele) : FertigMarke = True
                                        End If
                                    Next uAufz
                                    ' ***
                                    ' *** Knoten/Weg-2:
                                    ' ***
                                    For uAufz = 0 To PlanEx_Main.DiPla_DimKnoWeg2
                                        If Not FertigMarke AndAlso PlanEx_Main.DiPla_KonfliktKnoWeg2(AktZeile, pAufz, uAufz) = KonfTab_Nr(Index) Then
                                            Call P10_KonkurrenzzeileAufbereiten(AktZeile, LfdNr, iStr, iZeile, iStart, iZiele)
                                            Call P11_ZeileEinfuegen_LV2(iStr, iZeile, iStart, iZiele) : FertigMarke = True
                                        End If
                                    Next uAufz
                                ' Switch entries are searched in the same four groups as knots:
                                ' per-target, shared, route 1 and route 2.
                                Case "W"c
                                    ' ***
                                    ' *** Weichen:
                                    ' ***
                                    For uAufz = 0 To PlanEx_Main.DiPla_DimWeichen
                                        ' Per-target switches of the other row at the current
                                        ' target slot.
                                        If Not FertigMarke AndAlso PlanEx_Main.DiPla_KonfliktWeichen(AktZeile, pAufz, uAufz) = KonfTab_Nr(Index) Then
                                            Call P10_KonkurrenzzeileAufbereiten(AktZeile, LfdNr, iStr, iZeile, iStart, iZiele)
                                            Call P11_ZeileEinfuegen_LV2(iStr, iZeile, iStart, iZiele) : FertigMarke = True
                                        End If
                                    Next uAufz
                                    ' ***
                                    ' *** Gemeinsame Weichen separat ABFRAGEN (nur beim ersten Ziel, pAufz = 0):
                                    ' ***
                                    If pAufz = 0 Then
                                        ' Shared switches are again checked only once, on target
                                        ' slot 0.
                                        For uAufz = 0 To PlanEx_Main.DiPla_DimGemWeichen
                                            If Not FertigMarke AndAlso PlanEx_Main.DiPla_GemWeichenKonflikte(AktZeile, uAufz) = KonfTab_Nr(Index) Then
                                                Call P10_KonkurrenzzeileAufbereiten(AktZeile, LfdNr, iStr, iZeile, iStart, iZiele)
                                                Call P11_ZeileEinfuegen_LV2(iStr, iZeile, iStart, iZiele) : FertigMarke = True
                                            End If
                                        Next uAufz
                                    End If
                                    ' ***
                                    ' *** Weichen separat ABFRAGEN (Weg-1/Weg-2):
                                    ' ***
                                    For uAufz = 0 To PlanEx_Main.DiPla_DimWeichWeg1
                                        ' Both route switch tables are checked for every target
                                        ' slot of the other row.
                                        If Not FertigMarke AndAlso PlanEx_Main.DiPla_KonfliktWeichWeg1(AktZeile, pAufz, uAufz) = KonfTab_Nr(Index) Then
                                            Call P10_KonkurrenzzeileAufbereiten(AktZeile, LfdNr, iStr, iZeile, iStart, iZiele)
                                            Call P11_ZeileEinfuegen_LV2(iStr, iZeile, iStart, iZiele) : FertigMarke = True
                                        End If
                                    Next uAufz
                                    For uAufz = 0 To PlanEx_Main.DiPla_DimWeichWeg2
                                        If Not FertigMarke AndAlso PlanEx_Main.DiPla_KonfliktWeichWeg2(AktZeile, pAufz, uAufz) = KonfTab_Nr(Index) Then
                                            Call P10_KonkurrenzzeileAufbereiten(AktZeile, LfdNr, iStr, iZeile, iStart, iZiele)
                                            Call P11_ZeileEinfuegen_LV2(iStr, iZeile, iStart, iZiele) : FertigMarke = True
                                        End If
                                    Next uAufz
                                ' Pass/target entries are searched in the per-target, shared and
                                ' both route tables.
                                Case "P"c
                                    ' ***
                                    ' *** Passier-/Zielgleise
                                    ' ***
                                    For uAufz = 0 To PlanEx_Main.DiPla_DimPassZie
                                        ' Compares the number only. The ZielRef shown in ListView1
                                        ' plays no part in matching.
                                        If Not FertigMarke AndAlso PlanEx_Main.DiPla_KonfliktPassZie(AktZeile, pAufz, uAufz) = KonfTab_Nr(Index) Then
                                            Call P10_KonkurrenzzeileAufbereiten(AktZeile, LfdNr, iStr, iZeile, iStart, iZiele)
                                            Call P11_ZeileEinfuegen_LV2(iStr, iZeile, iStart, iZiele) : FertigMarke = True
                                        End If
                                    Next uAufz
                                    ' ***
                                    ' *** Gemeinsame Passier-/Ziel-Konflikte aufbereiten (nur beim ersten Ziel, pAufz = 0):
                                    ' ***
                                    If pAufz = 0 Then
                                        ' Shared pass/target entries are checked only on target
                                        ' slot 0, like the shared knots and switches.
                                        For uAufz = 0 To PlanEx_Main.DiPla_DimGemPassZie
                                            If Not FertigMarke AndAlso PlanEx_Main.DiPla_GemPassZieKonflikte(AktZeile, uAufz) = KonfTab_Nr(Index) Then
                                                Call P10_KonkurrenzzeileAufbereiten(AktZeile, LfdNr, iStr, iZeile, iStart, iZiele)
                                                Call P11_ZeileEinfuegen_LV2(iStr, iZeile, iStart, iZiele) : FertigMarke = True
                                            End If
                                        Next uAufz
                                    End If
                                    ' ***
                                    ' *** Passier-/Zielgleise (auch für den Fall, dass ein ZWEITWEG über diese Zeile besteht):
                                    ' ***
                                    For uAufz = 0 To PlanEx_Main.DiPla_DimPassZieWeg1
                                        ' The route tables are checked even for rows without a
                                        ' second route. Their nonzero entries alone decide whether
                                        ' they can match.
                                        If Not FertigMarke AndAlso PlanEx_Main.DiPla_KonfliktPassZieWeg1(AktZeile, pAufz, uAufz) = KonfTab_Nr(Index) Then
                                            Call P10_KonkurrenzzeileAufbereiten(AktZeile, LfdNr, iStr, iZeile, iStart, iZiele)
                                            Call P11_ZeileEinfuegen_LV2(iStr, iZeile, iStart, iZiele) : FertigMarke = True
                                        End If
                                    Next uAufz
                                    For uAufz = 0 To PlanEx_Main.DiPla_DimPassZieWeg2
                                        If Not FertigMarke AndAlso PlanEx_Main.DiPla_KonfliktPassZieWeg2(AktZeile, pAufz, uAufz) = KonfTab_Nr(Index) Then
                                            Call P10_KonkurrenzzeileAufbereiten(AktZeile, LfdNr, iStr, iZeile, iStart, iZiele)
                                            Call P11_ZeileEinfuegen_LV2(iStr, iZeile, iStart, iZiele) : FertigMarke = True
                                        End If
                                    Next uAufz
                            End Select
                        End If
                    Next Index
                Next pAufz

            End If ' Falls NICHT die eigentliche Konfliktzeile => "AktZeile <> PlanEx_Main.KonfliktZeile"
        Next AktZeile

    End Sub ' Ende->>> P08_KonkurrenzenErmitteln()

    ' ##########
    ' ##########
    ' ####################
    ' ####################
    ' ############################################################
    ' ############################################################

    Private Sub P09_ZeileEinfuegen_LV1(ByVal ZLfdNr As Byte, ByVal ZKonfNr As String, ByVal ZArt As String, ByVal ZX As String, ByVal ZY As String)
        ' ***
        ' *** KonfliktPunkte-Zeile für Listview bereitstellen/einfügen:
        ' ***
        Dim LItem As ListViewItem

        ' Builds one ListView1 row. The item text goes into the hidden column 0, and five subitems
        ' fill Lfd.Nr., Konflikt, Art, PosX and PosY in the order P02 defined them. ZLfdNr is Byte
        ' while P05 passes its number as a string, so the string is converted on the call.
        With ListView1
            LItem = New ListViewItem(CStr(ZLfdNr))
            ' ***
            ' *** Zentriert ausrichten:
            ' ***
            Me.ListView1.Columns(1).TextAlign = HorizontalAlignment.Center
            ' Columns 1 to 5 exist only after P02 has run, which is why P01 calls P02 before any
            ' row is inserted.
            Me.ListView1.Columns(2).TextAlign = HorizontalAlignment.Center
            Me.ListView1.Columns(3).TextAlign = HorizontalAlignment.Center
            Me.ListView1.Columns(4).TextAlign = HorizontalAlignment.Center
            Me.ListView1.Columns(5).TextAlign = HorizontalAlignment.Center
            ' ***
            ' *** Datenfelder eintragen:
            ' ***
            LItem.SubItems.Add(CStr(ZLfdNr))
            ' The subitem order must match the header order from P02. Swapping two Adds would put
            ' values under the wrong headers.
            LItem.SubItems.Add(ZKonfNr)
            LItem.SubItems.Add(ZArt)
            LItem.SubItems.Add(ZX)
            LItem.SubItems.Add(ZY)
            ' ***
            ' *** Daten einfügen:
            ' ***
            ListView1.Items.Add(LItem)
        End With

    End Sub ' Ende->>> P09_ZeileEinfuegen_LV1()

    ' ##########
    ' ##########
    ' ####################
    ' ####################
    ' ############################################################
    ' ############################################################

    Private Sub P10_KonkurrenzzeileAufbereiten(ByVal AktZeile As Byte, ByRef LfdNr As Byte, ByRef ZLfdNr As String, ByRef ZZeile As String, ByRef ZStart As Char, ByRef ZZiele As String)
        ' ***
        ' *** Anzuzeigende Konkurrenz-Zeilen füllen:
        ' ***

        ' *****
        ' ***** Lfd. Nummer erhöhen:
        ' *****
        LfdNr = LfdNr + 1 : ZLfdNr = LfdNr.ToString

        ' *****
        ' ***** Zeile ermitteln:
        ' *****
        ZZeile = (AktZeile + 1).ToString

        ' *****
        ' ***** Erster Buchstabe der ersten Spalte bzw. Zeile ermitteln (Start): 
        ' *****
        PlanEx_Main.P94_BuchstabenKennungErmitteln(PlanEx_Main.DiPla_StartGleis(AktZeile), cBuchst) : ZStart = cBuchst

        ' *****
        ' ***** Anzuzeigendes Ziele-Array ermitteln:
        ' *****
        P04_ZieleAufbereiten(AktZeile, ZZiele)

    End Sub ' Ende->>> P10_KonkurrenzzeileAufbereiten()

    ' ##########
    ' ##########
    ' ####################
    ' ####################
    ' ############################################################
    ' ############################################################

    Private Sub P11_ZeileEinfuegen_LV2(ByVal ZLfdNr As Byte, ByVal ZZeile As String, ByVal ZStart As String, ByVal ZZiele As String)
        ' ***
        ' *** Konkurrenz-Zeile für Listview bereitstellen/einfügen:
        ' ***
        Dim LItem As ListViewItem

        ' Builds one ListView2 row with the same hidden-column scheme. ZLfdNr is Byte and receives
        ' P10's string, and ZStart is String and receives the Char iStart, so both are converted
        ' on the call.
        With ListView2
            LItem = New ListViewItem(CStr(ZLfdNr))
            ' ***
            ' *** Zentriert ausrichten:
            ' ***
            Me.ListView2.Columns(1).TextAlign = HorizontalAlignment.Center
            ' These column indexes rely on the four visible columns that P02 created for
            ' ListView2.
            Me.ListView2.Columns(2).TextAlign = HorizontalAlignment.Center
            Me.ListView2.Columns(3).TextAlign = HorizontalAlignment.Center
            Me.ListView2.Columns(4).TextAlign = HorizontalAlignment.Center
            ' ***
            ' *** Datenfelder eintragen:
            ' ***
            LItem.SubItems.Add(CStr(ZLfdNr))
            ' Row number, start letter and target string follow the header order Zeile, Start,
            ' Ziel(e).
            LItem.SubItems.Add(ZZeile)
            LItem.SubItems.Add(ZStart)
            LItem.SubItems.Add(ZZiele)
            ' ***
            ' *** Daten einfügen:
            ' ***
            ListView2.Items.Add(LItem)
        End With

    End Sub ' Ende->>> P11_ZeileEinfuegen_LV2()

    ' ##########
    ' ##########
    ' ####################
    ' ####################
    ' ############################################################
    ' ############################################################

End Class
