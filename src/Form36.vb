''' <summary>
''' Lists the switch routes held in PlanEx_Main's shared arrays, leaving out those whose start and
''' target pair is already in the shared exclusion list (AllgWeiAusStart/AllgWeiAusZiel). The user
''' picks a row and writes that one route, or every shown route with the same start or the same
''' target, into that list; the grid is then rebuilt, so the picked routes drop out. Each rebuild
''' runs in a fixed order: reset Z_Ind, clear the columns, then refill. Row i of ListView1 always
''' matches index i of ZLfdNr, ZStart and ZZiel, and the buttons rely on this.
''' </summary>
Public Class Form36

    Private P As New PlanEx_Main

    Private ZLfdNr(0) As String                 ' Lfd.Nr. Weichenstraße, z.B. 001, 002, usw.
    Private ZStart(0), ZZiel(0) As Char         ' Start- und Zielkennung, z.B. 'A, 'B, usw.
    Private ZWeg As String                      ' Wegkoo. der Weichenstraße, z.B. 01-03;01-04;...
    ''' <summary>
    ''' Count of shown rows; it also marks the slot that P03 fills for the route being checked.
    ''' </summary>
    Private Z_Ind As Byte = 0                   ' Index für ZLfdNr, ZStart, ZZiel, ZWeg
    ''' <summary>
    ''' Upper bound of ZLfdNr, ZStart and ZZiel. It starts at 0, so each array begins with one slot
    ''' and grows in steps of five.
    ''' </summary>
    Private Z_Dim As Byte = 0                   ' Dimensionswert für ZLfdNr, ZStart, ZZiel, ZWeg
    Private s, z As Byte                        ' Index Start-/Ziel-Gleis
    Private Zx, Zy As String                    ' Hilfsfeld für x-/y-Koordinate weiterer Weichenstraße
    Private Ind_Stra As Short = 0               ' Index für Weichenstraße
    Private Ind_Step As Short = 0               ' Index für Weichenmodul
    ''' <summary>
    ''' Row index of the selection, used as an index into ZStart and ZZiel.
    ''' </summary>
    Private zMark As Byte                       ' selektierter Eintrag von LV1

    Private Sub Form36_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Button2.Enabled = False
        Button3.Enabled = False
        Button4.Enabled = False

        P01_Anzeigen()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim Z As Byte
        Dim X As Byte

        ' Turns a track letter back into a track number. Uppercase letters count from 'A' = 0, so
        ' 'C' gives 2. Lowercase letters start at 97 - 71 = 26 (P94's mapping), so 'a' gives 26.
        Z = Asc(ZStart(zMark))
        If Z < 97 Then
            X = Z - 65
        Else
            X = Z - 71
        End If
        ' Stores the track number, not the letter, because P07 compares against the raw numbers
        ' from GBS_WeiStra_Start and GBS_WeiStra_Ziel.
        PlanEx_Main.AllgWeiAusStart(PlanEx_Main.AllgWeiAus_Ind) = X

        Z = Asc(ZZiel(zMark))
        If Z < 97 Then
            X = Z - 65
        Else
            X = Z - 71
        End If
        PlanEx_Main.AllgWeiAusZiel(PlanEx_Main.AllgWeiAus_Ind) = X

        ' Moves to the next free exclusion slot before the list is rebuilt, so the new pair is
        ' already counted when P07 runs.
        P06_Naechsten_AllgWeiAus_Ind()

        ' The rebuild clears the selection, so the buttons are disabled until a new row is picked.
        Button2.Enabled = False
        Button3.Enabled = False
        Button4.Enabled = False

        P01_Anzeigen()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim Z, X As Byte
        Dim AAA As Char
        Dim I As Short

        AAA = ZStart(zMark)
        ' Every shown row with the same start letter is written to the exclusion list, including
        ' the selected row itself.
        For I = 0 To Z_Ind - 1
            If ZStart(I) = AAA Then

                Z = Asc(ZStart(I))
                If Z < 97 Then
                    X = Z - 65
                Else
                    X = Z - 71
                End If
                PlanEx_Main.AllgWeiAusStart(PlanEx_Main.AllgWeiAus_Ind) = X

                Z = Asc(ZZiel(I))
                If Z < 97 Then
                    X = Z - 65
                Else
                    X = Z - 71
                End If
                PlanEx_Main.AllgWeiAusZiel(PlanEx_Main.AllgWeiAus_Ind) = X

                P06_Naechsten_AllgWeiAus_Ind()

            End If
        Next

        Button2.Enabled = False
        Button3.Enabled = False
        Button4.Enabled = False

        P01_Anzeigen()

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        Dim Z, X As Byte
        Dim I As Short
        Dim BBB As Char

        BBB = ZZiel(zMark)
        For I = 0 To Z_Ind - 1
            ' Like Button3, but it matches on the target letter, so every shown route ending at
            ' that track is excluded.
            If ZZiel(I) = BBB Then

                Z = Asc(ZStart(I))
                If Z < 97 Then
                    X = Z - 65
                Else
                    X = Z - 71
                End If
                PlanEx_Main.AllgWeiAusStart(PlanEx_Main.AllgWeiAus_Ind) = X

                Z = Asc(ZZiel(I))
                If Z < 97 Then
                    X = Z - 65
                Else
                    X = Z - 71
                End If
                PlanEx_Main.AllgWeiAusZiel(PlanEx_Main.AllgWeiAus_Ind) = X

                P06_Naechsten_AllgWeiAus_Ind()

            End If
        Next

        Button2.Enabled = False
        Button3.Enabled = False
        Button4.Enabled = False

        P01_Anzeigen()

    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

        If ListView1.SelectedItems.Count > 0 Then
            ' FocusedItem gives the row that the row-to-array mapping in P03 and P04 relies on.
            zMark = ListView1.FocusedItem.Index
            Button2.Enabled = True
            Button3.Enabled = True
            Button4.Enabled = True
        Else
            ' With no selection, zMark falls back to 0, but the disabled buttons keep it from
            ' being used.
            zMark = 0
            Button2.Enabled = False
            Button3.Enabled = False
            Button4.Enabled = False

        End If

    End Sub

    Private Sub P01_Anzeigen()

        ' Variablen für verfügbare Weichenstraßen vorbereiten
        Z_Ind = 0

        ' ListView1 für verfügbare Weichenstraßen vorbereiten
        P02_AnzeigenVorbereitenLV1()

        ' ListView1 mit verfügbaren Weichenstraßen füllen
        P03_AnzeigeDurchfuehren()

    End Sub

    Private Sub P02_AnzeigenVorbereitenLV1()

        With ListView1
            .Clear()
            ' The zero-width first column holds the item text, which P04 sets to the running
            ' number. The visible "Lfd.Nr." column gets a second copy as a subitem.
            .Columns.Add("", 0, HorizontalAlignment.Center)
            .Columns.Add("Lfd.Nr.", 55, HorizontalAlignment.Center)
            .Columns.Add("Start", 45, HorizontalAlignment.Center)
            .Columns.Add("Ziel", 45, HorizontalAlignment.Center)
            .Columns.Add("Weg (x-y)", 630, HorizontalAlignment.Left)
        End With

    End Sub

    Private Sub P03_AnzeigeDurchfuehren()

        Dim Häk As Boolean

        ' Numbering counts only the shown routes, so rows read 1, 2, 3 with no gaps for excluded
        ' ones. The "##0" format gives "1", not "001".
        Dim iCount As Short = 1                            ' Zählvariable für WeiStraLfdNr-Index

        For Ind_Stra = 0 To PlanEx_Main.GBS_WeiStra_Ind - 1

            ' A start value of &HFF skips the route entirely; it gets no row and no number.
            If PlanEx_Main.GBS_WeiStra_Start(Ind_Stra) <> &HFF Then

                ' Start-/Ziel-Kennung ermitteln
                s = PlanEx_Main.GBS_WeiStra_Start(Ind_Stra)
                ' The letters are written into slot Z_Ind before the exclusion check. If the route
                ' is excluded, the next route overwrites the same slot, so the arrays stay aligned
                ' with the rows.
                PlanEx_Main.P94_BuchstabenKennungErmitteln(s, ZStart(Z_Ind))
                z = PlanEx_Main.GBS_WeiStra_Ziel(Ind_Stra)
                PlanEx_Main.P94_BuchstabenKennungErmitteln(z, ZZiel(Z_Ind))

                ' prüfen, ob Weichenstraße als entfernt gekennzeichnet werden soll
                P07_AusschlussPruefen(Häk)

                If Not Häk Then

                    ' Lfd.Nr. Weichenstraße aufbauen
                    ZLfdNr(Z_Ind) = iCount.ToString("##0")
                    iCount = iCount + 1

                    ' Wegkoord. der Weichenstraße aufbauen / erster Step
                    Zx = PlanEx_Main.GBS_WeiStep_X(PlanEx_Main.GBS_WeiStra_ErstStep(Ind_Stra)).ToString("##0")
                    Zy = PlanEx_Main.GBS_WeiStep_Y(PlanEx_Main.GBS_WeiStra_ErstStep(Ind_Stra)).ToString("##0")
                    ' Example: a first step at x=1, y=3 followed by a step at 1, 4 builds
                    ' "1-3;1-4".
                    ZWeg = Zx + "-" + Zy

                    ' Wegkoord. der Weichenstraße aufbauen / alle weiteren Steps
                    For Ind_Step = PlanEx_Main.GBS_WeiStra_ErstStep(Ind_Stra) + 1 To PlanEx_Main.GBS_WeiStep_Dim

                        ' An X of &HFF ends the whole listing at once: the current route gets no
                        ' row, and no later route is read.
                        If PlanEx_Main.GBS_WeiStep_X(Ind_Step) = &HFF Then
                            Return
                        End If

                        ' An X of &H80 ends only this route's path; the loop then moves on to the
                        ' next route.
                        If PlanEx_Main.GBS_WeiStep_X(Ind_Step) = &H80 Then
                            Exit For
                        End If

                        Zx = PlanEx_Main.GBS_WeiStep_X(Ind_Step).ToString("##0")
                        Zy = PlanEx_Main.GBS_WeiStep_Y(Ind_Step).ToString("##0")
                        ZWeg = ZWeg + ";" + Zx + "-" + Zy

                    Next

                    ' Zeile in LV1 einfügen
                    P04_ZeileEinfuegen()

                    ' Variablen für nächste Weichenstraße bereitstellen
                    P05_Naechsten_Z_Ind()

                End If

            End If

        Next

    End Sub

    Private Sub P04_ZeileEinfuegen()

        Dim Itm As System.Windows.Forms.ListViewItem

        With ListView1

            ' Z_Ind has not been advanced yet, so this reads the slot P03 just filled.
            Itm = New ListViewItem(ZLfdNr(Z_Ind))
            .Columns(1).TextAlign = HorizontalAlignment.Center
            .Columns(2).TextAlign = HorizontalAlignment.Center
            .Columns(3).TextAlign = HorizontalAlignment.Center
            .Columns(4).TextAlign = HorizontalAlignment.Left

            Itm.SubItems.Add(ZLfdNr(Z_Ind))
            Itm.SubItems.Add(ZStart(Z_Ind))
            Itm.SubItems.Add(ZZiel(Z_Ind))
            Itm.SubItems.Add(ZWeg)

            .Items.Add(Itm)

        End With

    End Sub

    Private Sub P05_Naechsten_Z_Ind()

        Z_Ind = Z_Ind + 1
        ' Growth happens once the index passes the bound: with Z_Dim = 0, the second row makes
        ' Z_Ind 1, so all three arrays are resized to six slots. The existing entries are kept.
        If Z_Ind > Z_Dim Then
            Z_Dim = Z_Dim + 5
            ReDim Preserve ZLfdNr(Z_Dim)
            ReDim Preserve ZStart(Z_Dim)
            ReDim Preserve ZZiel(Z_Dim)
        End If

    End Sub

    Private Sub P06_Naechsten_AllgWeiAus_Ind()

        ' Same growth pattern as P05, but applied to the exclusion arrays shared through
        ' PlanEx_Main, so the change outlives this form.
        PlanEx_Main.AllgWeiAus_Ind = PlanEx_Main.AllgWeiAus_Ind + 1
        If PlanEx_Main.AllgWeiAus_Ind > PlanEx_Main.AllgWeiAus_Dim Then
            PlanEx_Main.AllgWeiAus_Dim = PlanEx_Main.AllgWeiAus_Dim + 5
            ReDim Preserve PlanEx_Main.AllgWeiAusStart(PlanEx_Main.AllgWeiAus_Dim)
            ReDim Preserve PlanEx_Main.AllgWeiAusZiel(PlanEx_Main.AllgWeiAus_Dim)
        End If

    End Sub

    ''' <summary>
    ''' Searches the first AllgWeiAus_Ind exclusion entries for the current s and z pair. For
    ''' example, a route with start 2 and target 28 is hidden only if one entry holds both 2 and 28;
    ''' a match on just one of the two does not count. The result goes back through the ByRef
    ''' parameter.
    ''' </summary>
    Private Sub P07_AusschlussPruefen(ByRef Ausgeschlossen As Boolean)

        Dim Ind As Short

        Ausgeschlossen = False

        For Ind = 0 To PlanEx_Main.AllgWeiAus_Ind - 1

            If PlanEx_Main.AllgWeiAusStart(Ind) = s And
                PlanEx_Main.AllgWeiAusZiel(Ind) = z Then
                Ausgeschlossen = True
                ' Stops at the first match, since one matching entry is enough to hide the route.
                Return
            End If

        Next

    End Sub

End Class
