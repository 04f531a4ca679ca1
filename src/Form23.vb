''' <summary>
''' Lets the user pick one of nine track symbols, enter track spacing, branch angle, radius and an
''' orientation from 0 to 3, and then lists the resulting track pieces with their length, relative
''' address and relative height. Clicking a symbol picture does several things: it stores the
''' symbol's number in GleisSymbol, greys all nine pictures, shows the clicked one as active, loads
''' the matching construction plan and clears the result list. Button1 then runs
''' P01_EingabeValidierung, which fills the numeric fields and FehlNr, clears the list, and runs
''' P04_Berechnen only while FehlNr is 0. P04_Berechnen passes angle, spacing and radius to
''' PlanEx_Main.P95_GleisParameterBerechnen, copies lengths and height offsets from PlanEx_Main
''' members into ParmTab according to symbol and orientation, and P06_BerechnungAnzeigen turns each
''' ParmTab row into one ListView line.
''' </summary>
Public Class Form23


    '************************************************************************************************************
    '*                                                                                                          *
    '*  Form23_Gleis_Parameter_Berechnung                                                                       *
    '*                                                                                                          *
    '*     Dieses Gleis-Symbol kann bis ca Gleis-Abstand 100 m und ca Winkel 35 Grad konstruiert werden.       *
    '*                                                                                                          *
    '************************************************************************************************************

    Private P As New PlanEx_Main                    'Beinhaltet die Grund-Funktionen 

    'Gleis-Symbol-Parameter:
    Private GleisSymbol As Byte = 0                     'Typ of Symbol (1-10)
    ''' <summary>
    ''' Selects one of four layout variants, 0 to 3. P02_BauplanAnzeige uses it to pick the plan
    ''' bitmap. In P04_Berechnen it decides whether an address counts from 0 or from the straight
    ''' length, and which sign a height offset gets. TextBox4_TextChanged and P01_EingabeValidierung
    ''' both set it.
    ''' </summary>
    Private Ausrichtung As Byte = 0                     'Richtung des Abzweig-Gleises     (0-3)
    ''' <summary>
    ''' Read from TextBox1 by P01_EingabeValidierung and kept within 3 to 100. P04_Berechnen passes
    ''' it on and also shows half of it as a height offset, e.g. 4.5 gives -2.25 or 2.25.
    ''' </summary>
    Private Abstand As Single            'Abstand zwischen geraden Gleisen (nach Einrücken)
    ''' <summary>
    ''' Read from TextBox2 by P01_EingabeValidierung and kept within 3 to 45; here it is only passed
    ''' on to PlanEx_Main.P95_GleisParameterBerechnen.
    ''' </summary>
    Private Winkel_A As Single           'Winkel des Abzweiges     (Grad)  
    ''' <summary>
    ''' Read from TextBox3 by P01_EingabeValidierung and kept within 9 to 1000; here it is only
    ''' passed on to PlanEx_Main.P95_GleisParameterBerechnen.
    ''' </summary>
    Private Radius As Single             'Radius des Bogens      ( Meter )

    Private a As Double                  'Horizontal-abstand zwischen 2 Gleis-Systemen ( Ausgangspunkt ist der Anfangs-Punkt [ P(x/y) = P(0,0) ]
    Private b As Double                  'Tangens-Strecke ( Puffer vor + nach dem Bogen )
    Private c As Double                  'Bogen-Länge
    ''' <summary>
    ''' Column 0 holds the row letter a to h, column 1 the length, column 2 the relative address and
    ''' column 3 the relative height, all as formatted text. P04_Berechnen writes only the rows its
    ''' symbol needs. Rows past the current AnzZeilen may keep text from an earlier symbol, but they
    ''' are never displayed.
    ''' </summary>
    Private ParmTab(7, 3) As String      ' Parameter-Tabelle für die Anzeige (8 Zeilen, 4 Spalten)
    ''' <summary>
    ''' Scratch path for the symbol pictures; after a symbol click its last value is the path of the
    ''' active picture.
    ''' </summary>
    Private SymbolName As String
    ''' <summary>
    ''' 0 means the inputs passed. P90_FeldPruefung sets 1 for a character other than a digit, comma
    ''' or dot, or for text that is no number. P01_EingabeValidierung sets 2 to 5 for spacing,
    ''' angle, radius or orientation out of range. Button1_Click runs the calculation only while it
    ''' is 0.
    ''' </summary>
    Private FehlNr As Byte

    ''' <summary>
    ''' Puts default values into the four input fields and shows every symbol picture as inactive,
    ''' so no symbol counts as chosen until one is clicked.
    ''' </summary>
    Private Sub Form23_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Assigning the number 0 stores the text "0" and, when the text changes, raises
        ' TextBox4_TextChanged. With GleisSymbol still 0 that handler loads no plan and only
        ' rebuilds the empty list.
        TextBox4.Text = 0
        ' The defaults write the decimal separator as a comma, the same separator P90_FeldPruefung
        ' writes when it replaces a dot.
        TextBox1.Text = "4,5"
        TextBox2.Text = "6,4"
        TextBox3.Text = "190"
        Call P91_SymboleInaktivSetzen()

    End Sub

    ''' <summary>
    ''' Runs validation and calculation for the chosen symbol; with no symbol chosen it reports an
    ''' error through the PlanEx_Main error routines instead.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If GleisSymbol = 0 Then
            ' The error fields are filled after P98_FehlerBehandlungGrundstellen and before
            ' P99_FehlerBehandlung, so P99 gets this kind, code and detail flag.
            Call PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "H"c
            PlanEx_Main.Fehl_Code = "H-F23-BU100"
            PlanEx_Main.Fehl_Detail = False
            Call PlanEx_Main.P99_FehlerBehandlung()
        Else
            ' P01_EingabeValidierung leaves FehlNr at 0 only when all four fields pass. The list
            ' is cleared either way, so results of an earlier run never stand next to changed
            ' inputs.
            Call P01_EingabeValidierung()
            Call P03_AnzeigeVorbereiten()
            ' A rejected value has been reported and reset, so nothing is calculated for it.
            If FehlNr = 0 Then Call P04_Berechnen()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ' ***********************
    ' *   B a u p l ä n e   *
    ' ***********************

    Private Sub PictureBox2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseDown
        ' Every symbol picture works the same way: set GleisSymbol, reset all pictures to
        ' inactive, show this one as active, load the plan for the current orientation and clear
        ' the result list. New results need another click on Button1.
        GleisSymbol = 1
        ' This must come before the active image is loaded; in the other order the clicked picture
        ' would be overwritten with its inactive image.
        Call P91_SymboleInaktivSetzen()
        SymbolName = PlanEx_Main.Pfad_PlanEx & "Symbole\SymDreh_Bogen.bmp"
        PictureBox2.Image = P48_BildLaden(SymbolName)
        ' Uses the orientation already stored in Ausrichtung, so the plan matches the value in
        ' TextBox4.
        Call P02_BauplanAnzeige()
        ' Clearing here keeps results computed for a different symbol from being shown under the
        ' new one.
        Call P03_AnzeigeVorbereiten()
    End Sub

    Private Sub PictureBox3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseDown
        ' P04_Berechnen turns symbol 2 into a single row.
        GleisSymbol = 2
        Call P91_SymboleInaktivSetzen()
        SymbolName = PlanEx_Main.Pfad_PlanEx & "Symbole\SymDreh_Diag_Diagonal.bmp"
        PictureBox3.Image = P48_BildLaden(SymbolName)
        Call P02_BauplanAnzeige()
        Call P03_AnzeigeVorbereiten()
    End Sub

    Private Sub PictureBox4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox4.MouseDown
        ' This picture stores 4, not 3. No handler in this form stores 3, so the symbol numbers in
        ' use are 1, 2 and 4 to 10.
        GleisSymbol = 4
        Call P91_SymboleInaktivSetzen()
        SymbolName = PlanEx_Main.Pfad_PlanEx & "Symbole\SymDreh_Abzw_Gerade.bmp"
        PictureBox4.Image = P48_BildLaden(SymbolName)
        Call P02_BauplanAnzeige()
        Call P03_AnzeigeVorbereiten()
    End Sub

    Private Sub PictureBox5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox5.MouseDown
        ' P04_Berechnen turns symbol 5 into four rows.
        GleisSymbol = 5
        Call P91_SymboleInaktivSetzen()
        SymbolName = PlanEx_Main.Pfad_PlanEx & "Symbole\SymDreh_Abzw_Diagonal.bmp"
        PictureBox5.Image = P48_BildLaden(SymbolName)
        Call P02_BauplanAnzeige()
        Call P03_AnzeigeVorbereiten()
    End Sub

    Private Sub PictureBox6_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox6.MouseDown
        ' P04_Berechnen turns symbol 6 into six rows.
        GleisSymbol = 6
        Call P91_SymboleInaktivSetzen()
        SymbolName = PlanEx_Main.Pfad_PlanEx & "Symbole\SymDreh_Dreiweg.bmp"
        PictureBox6.Image = P48_BildLaden(SymbolName)
        Call P02_BauplanAnzeige()
        Call P03_AnzeigeVorbereiten()
    End Sub

    Private Sub PictureBox7_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox7.MouseDown
        ' P04_Berechnen turns symbol 7 into five rows.
        GleisSymbol = 7
        Call P91_SymboleInaktivSetzen()
        SymbolName = PlanEx_Main.Pfad_PlanEx & "Symbole\SymDreh_Verzweig.bmp"
        PictureBox7.Image = P48_BildLaden(SymbolName)
        Call P02_BauplanAnzeige()
        Call P03_AnzeigeVorbereiten()
    End Sub

    Private Sub PictureBox8_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox8.MouseDown
        ' P04_Berechnen turns symbol 8 into two rows, both chosen per orientation.
        GleisSymbol = 8
        Call P91_SymboleInaktivSetzen()
        SymbolName = PlanEx_Main.Pfad_PlanEx & "Symbole\SymDreh_Kreuz.bmp"
        PictureBox8.Image = P48_BildLaden(SymbolName)
        Call P02_BauplanAnzeige()
        Call P03_AnzeigeVorbereiten()
    End Sub

    Private Sub PictureBox9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox9.MouseDown
        ' P04_Berechnen turns symbol 9 into five rows.
        GleisSymbol = 9
        Call P91_SymboleInaktivSetzen()
        SymbolName = PlanEx_Main.Pfad_PlanEx & "Symbole\SymDreh_EKW.bmp"
        PictureBox9.Image = P48_BildLaden(SymbolName)
        Call P02_BauplanAnzeige()
        Call P03_AnzeigeVorbereiten()
    End Sub

    Private Sub PictureBox10_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox10.MouseDown
        ' P04_Berechnen turns symbol 10 into eight rows, the full size of ParmTab.
        GleisSymbol = 10
        Call P91_SymboleInaktivSetzen()
        SymbolName = PlanEx_Main.Pfad_PlanEx & "Symbole\SymDreh_DKW.bmp"
        PictureBox10.Image = P48_BildLaden(SymbolName)
        Call P02_BauplanAnzeige()
        Call P03_AnzeigeVorbereiten()

    End Sub

    ' *********************************
    ' *   E i n g a b e f e l d e r   *
    ' *********************************

    Private Sub TextBox4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox4.MouseDown
        ' Clicking into the orientation field reloads the plan and clears the list, even when the
        ' value has not changed.
        Call P02_BauplanAnzeige()
        Call P03_AnzeigeVorbereiten()
    End Sub

    ''' <summary>
    ''' Applies a new orientation as soon as it is typed: the value is checked, stored in
    ''' Ausrichtung, and the plan is reloaded.
    ''' </summary>
    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

        ' While the field is empty nothing is checked or stored, so Ausrichtung keeps its previous
        ' value.
        If Len(TextBox4.Text) < 1 Then
            Exit Sub
        End If

        ' Both sides are strings, so this is a text comparison. A single character from 0 to 3
        ' passes, while e.g. "4" or "-" is rejected.
        If TextBox4.Text > "3" Or TextBox4.Text < "0" Then
            MessageBox.Show("Als Ausrichtung kann nur zwischen 0 und 3 gewählt werden!", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            ' Writing 0 back raises this handler again with "0". That text passes, so Ausrichtung
            ' becomes 0 and the plan is reloaded before this call exits.
            TextBox4.Text = 0
            Exit Sub
        End If
        ' The text is converted to Byte implicitly, e.g. "2" stores 2.
        Ausrichtung = TextBox4.Text

        Call P02_BauplanAnzeige()
        Call P03_AnzeigeVorbereiten()
    End Sub

    ' *********************************************************
    ' * E i n g a b e v a l i d i e r u n g   & c h e c k s  *
    ' *********************************************************

    Private Sub P01_EingabeValidierung()

        ' Starts from 0 so that a code from an earlier click does not survive; each
        ' P90_FeldPruefung call also resets it before checking.
        FehlNr = 0
        ' TextBox1.Text is a property passed by reference, so the text P90_FeldPruefung rewrites
        ' (a dot turned into a comma) is written back to the field.
        Call P90_FeldPruefung(TextBox1.Text)

        ' The Then branch is empty: a failure in TextBox1 skips the remaining checks and falls
        ' through to Fehler with FehlNr 1.
        If FehlNr <> 0 Then
        Else
            ' Each later field is checked only if the ones before it passed; the first failure
            ' jumps to Fehler with FehlNr 1.
            Call P90_FeldPruefung(TextBox2.Text)
            If FehlNr <> 0 Then GoTo Fehler
            Call P90_FeldPruefung(TextBox3.Text)
            If FehlNr <> 0 Then GoTo Fehler
            Call P90_FeldPruefung(TextBox4.Text)
            If FehlNr <> 0 Then GoTo Fehler

            Abstand = Convert.ToDouble(TextBox1.Text)
            Winkel_A = Convert.ToDouble(TextBox2.Text)
            Radius = Convert.ToDouble(TextBox3.Text)
            Ausrichtung = TextBox4.Text

            ' Only the first failing range is reported, in the order spacing, angle, radius,
            ' orientation. E.g. spacing 2.5 sets FehlNr 2 even if the angle is out of range as
            ' well.
            If Abstand < 3 Or Abstand > 100 Then
                FehlNr = 2
            ElseIf Winkel_A < 3 Or Winkel_A > 45 Then
                FehlNr = 3
            ElseIf Radius < 9 Or Radius > 1000 Then
                FehlNr = 4
            ElseIf Ausrichtung > 3 Then
                FehlNr = 5
            Else
                ' All ranges hold, so the sub leaves before Fehler: no message is shown and FehlNr
                ' stays 0.
                Exit Sub
            End If

        End If

' Three paths lead here: a GoTo after a failed field check, a fall-through after a failed TextBox1
' check, or a range failure. FehlNr selects the message and which fields get their default values
' back.
Fehler:
        Select Case FehlNr
            ' A bad character or non-number resets all four fields, because FehlNr 1 does not
            ' record which field failed.
            Case 1
                MessageBox.Show("Ungültige Eingabe!", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                TextBox4.Text = 0
                TextBox1.Text = "4,5"
                TextBox2.Text = "6,4"
                TextBox3.Text = "190"
            ' A range error resets only the field that failed, so the other entries stay for the
            ' next click.
            Case 2
                MessageBox.Show("Gleis-Abstand < 3 oder > 100 wird nicht unterstützt!", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                TextBox1.Text = "4,5"
            Case 3
                MessageBox.Show("Winkel < 3 oder > 15 wird nicht unterstützt!", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                TextBox2.Text = "6,4"
            Case 4
                MessageBox.Show("Radius < 100 oder > 1000 wird nicht unterstützt!", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                TextBox3.Text = "190"
            ' Covers FehlNr 5, the only code left once 1 to 4 are handled above.
            Case Else
                MessageBox.Show("Als Ausrichtung kann nur zwischen 0 und 3 gewählt werden!", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                TextBox4.Text = 0
        End Select
        ' Repaints GroupBox4 after the message box has closed and the fields have been reset.
        GroupBox4.Refresh()
    End Sub

    ' *******************************
    ' *  B a u p l a n  A n z e i g e *
    ' *******************************

    Private Sub P02_BauplanAnzeige()

        Dim Pfad As String

        ' Without a chosen symbol there is no plan to show; this covers Form23_Load and
        ' orientation changes made before any symbol click.
        If GleisSymbol = 0 Then Exit Sub
        ' The file name joins symbol and orientation, so each symbol has one bitmap per
        ' orientation. E.g. symbol 4 with orientation 2 gives Symbole\BauSym4_2.bmp under
        ' PlanEx_Main.Pfad_PlanEx.
        Pfad = PlanEx_Main.Pfad_PlanEx & "Symbole\" & "BauSym" & GleisSymbol.ToString & "_" & Ausrichtung.ToString & ".bmp"
        PictureBox1.Image = P48_BildLaden(Pfad)

    End Sub
    '************************************
    '*  A N Z E I G E   V O R B E R E I T E N *
    '************************************

    Private Sub P03_AnzeigeVorbereiten()

        ' ListView.Clear removes columns as well as items, so the five columns are added again
        ' each time; every caller empties the result list this way.
        With ListView1
            .Clear()
            ' The first column has width 0 and hides the item text that P06_BerechnungAnzeigen
            ' sets; the visible data sits in the subitems.
            .Columns.Add("", 0, HorizontalAlignment.Center)
            .Columns.Add("Gleis", 40, HorizontalAlignment.Center)
            .Columns.Add("Länge m", 72, HorizontalAlignment.Center)
            .Columns.Add("Rel.Adr.", 72, HorizontalAlignment.Center)
            .Columns.Add("Rel.Höhe", 72, HorizontalAlignment.Center)
        End With

    End Sub

    ''' <summary>
    ''' Fills ParmTab for the chosen symbol and orientation from PlanEx_Main members read after
    ''' P95_GleisParameterBerechnen, then redraws the list with rows 0 to AnzZeilen. Button1_Click
    ''' calls it only after P01_EingabeValidierung has set Abstand, Winkel_A, Radius and
    ''' Ausrichtung.
    ''' </summary>
    Private Sub P04_Berechnen()

        Dim i As Byte

        ' Row letters come from character codes: i = 0 gives Chr(97) = "a", and i = 7 gives "h".
        For i = 0 To 7
            ParmTab(i, 0) = Chr(i + 97)
        Next
        FehlNr = 0
        Dim AnzZeilen As Byte
        Dim W_Gl_S As Byte
        Dim W_Lng_Geg_Dia As Single

        ' Angle, spacing and radius go in, with a fixed 0 as fourth argument; the lengths and
        ' heights used below are read from PlanEx_Main members after this call.
        Call PlanEx_Main.P95_GleisParameterBerechnen(Winkel_A, Abstand, Radius, 0, W_Gl_S, W_Lng_Geg_Dia)

        ' When PlanEx_Main.KzSymbolFehler is set, the list stays as Button1_Click left it, empty,
        ' and only the letter column of ParmTab has been written.
        If PlanEx_Main.KzSymbolFehler = True Then
            MessageBox.Show("Mit diesen Vorgaben kann kein Gleis-Symbol konstruiert werden!", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ' Each case writes the rows of one symbol and sets AnzZeilen to the index of its last row,
        ' not to the row count.
        Select Case GleisSymbol
            ' One row holds the whole diagonal. It starts at address 0 for orientations 0 and 1
            ' and at Ges_Laenge_Gerade for 2 and 3, with half the spacing as height, e.g. spacing
            ' 4.5 gives -2.25 or 2.25.
            Case 2

                ParmTab(0, 1) = PlanEx_Main.Ges_Laenge_Diagol.ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0
                        ParmTab(0, 2) = "0,0000"
                        ParmTab(0, 3) = (Abstand / 2 * -1).ToString("#0.0000")
                    Case 1
                        ParmTab(0, 2) = "0,0000"
                        ParmTab(0, 3) = (Abstand / 2).ToString("#0.0000")
                    Case 2
                        ParmTab(0, 2) = PlanEx_Main.Ges_Laenge_Gerade.ToString("#0.0000")
                        ParmTab(0, 3) = (Abstand / 2 * -1).ToString("#0.0000")
                    Case 3
                        ParmTab(0, 2) = PlanEx_Main.Ges_Laenge_Gerade.ToString("#0.0000")
                        ParmTab(0, 3) = (Abstand / 2).ToString("#0.0000")
                End Select
                ' 0 means the loop at the end shows exactly one row.
                AnzZeilen = 0

            ' Four rows: Weichen_Lng_Gerade_Kurz, the rest of Ges_Laenge_Gerade, Bogen_Laenge and
            ' Weichen_Laenge_Diag. Orientations 0 and 1 count addresses from 0, while 2 and 3
            ' count from the other end of the straight length.
            Case 4

                ParmTab(0, 1) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0
                        ParmTab(0, 2) = "0,0000"
                    Case 1
                        ParmTab(0, 2) = "0,0000"
                    Case 2
                        ParmTab(0, 2) = PlanEx_Main.Ges_Laenge_Gerade.ToString("#0.0000")
                    Case 3
                        ParmTab(0, 2) = PlanEx_Main.Ges_Laenge_Gerade.ToString("#0.0000")
                End Select
                ParmTab(0, 3) = "0,0000"
                ' Worked example with Ges_Laenge_Gerade 30 and Weichen_Lng_Gerade_Kurz 10: length
                ' 20, with address 10 for orientations 0 and 1 and address 20 for 2 and 3.
                ParmTab(1, 1) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0
                        ParmTab(1, 2) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                    Case 1
                        ParmTab(1, 2) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                    Case 2
                        ParmTab(1, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                    Case 3
                        ParmTab(1, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                End Select
                ParmTab(1, 3) = "0,0000"
                ParmTab(2, 1) = PlanEx_Main.Bogen_Laenge.ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0
                        ParmTab(2, 2) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                    Case 1
                        ParmTab(2, 2) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                    Case 2
                        ParmTab(2, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                    Case 3
                        ParmTab(2, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                End Select
                ParmTab(2, 3) = "0,0000"
                ' Here orientations 0 and 2 take Hoehe_Diff unchanged, while 1 and 3 negate it.
                ParmTab(3, 1) = PlanEx_Main.Weichen_Laenge_Diag.ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0
                        ParmTab(3, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Lang).ToString("#0.0000")
                        ParmTab(3, 3) = (PlanEx_Main.Hoehe_Diff).ToString("#0.0000")
                    Case 1
                        ParmTab(3, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Lang).ToString("#0.0000")
                        ParmTab(3, 3) = (PlanEx_Main.Hoehe_Diff * -1).ToString("#0.0000")
                    Case 2
                        ParmTab(3, 2) = PlanEx_Main.Weichen_Lng_Gerade_Lang.ToString("#0.0000")
                        ParmTab(3, 3) = (PlanEx_Main.Hoehe_Diff).ToString("#0.0000")
                    Case 3
                        ParmTab(3, 2) = PlanEx_Main.Weichen_Lng_Gerade_Lang.ToString("#0.0000")
                        ParmTab(3, 3) = (PlanEx_Main.Hoehe_Diff * -1).ToString("#0.0000")
                End Select
                AnzZeilen = 3

            ' Four rows: Weichen_Laenge_Diag, the rest of Ges_Laenge_Diagol, Bogen_Laenge and
            ' Weichen_Lng_Gerade_Lang. Heights are negative for orientations 0 and 2 and positive
            ' for 1 and 3.
            Case 5

                ParmTab(0, 1) = PlanEx_Main.Weichen_Laenge_Diag.ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0
                        ParmTab(0, 2) = "0,0000"
                        ParmTab(0, 3) = (Abstand / 2 * -1).ToString("#0.0000")
                    Case 1
                        ParmTab(0, 2) = "0,0000"
                        ParmTab(0, 3) = (Abstand / 2).ToString("#0.0000")
                    Case 2
                        ParmTab(0, 2) = PlanEx_Main.Ges_Laenge_Gerade.ToString("#0.0000")
                        ParmTab(0, 3) = (Abstand / 2 * -1).ToString("#0.0000")
                    Case 3
                        ParmTab(0, 2) = PlanEx_Main.Ges_Laenge_Gerade.ToString("#0.0000")
                        ParmTab(0, 3) = (Abstand / 2).ToString("#0.0000")
                End Select
                ' The second length is the whole diagonal minus its first piece, e.g. 25 - 8 = 17.
                ParmTab(1, 1) = (PlanEx_Main.Ges_Laenge_Diagol - PlanEx_Main.Weichen_Laenge_Diag).ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0
                        ParmTab(1, 2) = PlanEx_Main.Weichen_Lng_Gerade_Lang.ToString("#0.0000")
                        ParmTab(1, 3) = (PlanEx_Main.Hoehe_Diff * -1).ToString("#0.0000")
                    Case 1
                        ParmTab(1, 2) = PlanEx_Main.Weichen_Lng_Gerade_Lang.ToString("#0.0000")
                        ParmTab(1, 3) = PlanEx_Main.Hoehe_Diff.ToString("#0.0000")
                    Case 2
                        ParmTab(1, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Lang).ToString("#0.0000")
                        ParmTab(1, 3) = (PlanEx_Main.Hoehe_Diff * -1).ToString("#0.0000")
                    Case 3
                        ParmTab(1, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Lang).ToString("#0.0000")
                        ParmTab(1, 3) = PlanEx_Main.Hoehe_Diff.ToString("#0.0000")
                End Select
                ParmTab(2, 1) = PlanEx_Main.Bogen_Laenge.ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0
                        ParmTab(2, 2) = PlanEx_Main.Weichen_Lng_Gerade_Lang.ToString("#0.0000")
                        ParmTab(2, 3) = (PlanEx_Main.Hoehe_Diff * -1).ToString("#0.0000")
                    Case 1
                        ParmTab(2, 2) = PlanEx_Main.Weichen_Lng_Gerade_Lang.ToString("#0.0000")
                        ParmTab(2, 3) = PlanEx_Main.Hoehe_Diff.ToString("#0.0000")
                    Case 2
                        ParmTab(2, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Lang).ToString("#0.0000")
                        ParmTab(2, 3) = (PlanEx_Main.Hoehe_Diff * -1).ToString("#0.0000")
                    Case 3
                        ParmTab(2, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Lang).ToString("#0.0000")
                        ParmTab(2, 3) = PlanEx_Main.Hoehe_Diff.ToString("#0.0000")
                End Select
                ParmTab(3, 1) = (PlanEx_Main.Weichen_Lng_Gerade_Lang).ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0
                        ParmTab(3, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Lang).ToString("#0.0000")
                    Case 1
                        ParmTab(3, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Lang).ToString("#0.0000")
                    Case 2
                        ParmTab(3, 2) = PlanEx_Main.Weichen_Lng_Gerade_Lang.ToString("#0.0000")
                    Case 3
                        ParmTab(3, 2) = PlanEx_Main.Weichen_Lng_Gerade_Lang.ToString("#0.0000")
                End Select
                ParmTab(3, 3) = "0,0000"
                AnzZeilen = 3

            ' Six rows: two straight pieces, two arcs and two diagonal pieces. Orientations only
            ' differ in pairs, 0 with 1 and 2 with 3, and the two diagonal rows take opposite
            ' signs of Hoehe_Diff.
            Case 6

                ParmTab(0, 1) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0, 1
                        ParmTab(0, 2) = "0,0000"
                        ParmTab(0, 3) = "0,0000"
                    Case 2, 3
                        ParmTab(0, 2) = PlanEx_Main.Ges_Laenge_Gerade.ToString("#0.0000")
                        ParmTab(0, 3) = "0,0000"
                End Select
                ParmTab(1, 1) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0, 1
                        ParmTab(1, 2) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                        ParmTab(1, 3) = "0,0000"
                    Case 2, 3
                        ParmTab(1, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                        ParmTab(1, 3) = "0,0000"
                End Select
                ParmTab(2, 1) = PlanEx_Main.Bogen_Laenge.ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0, 1
                        ParmTab(2, 2) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                        ParmTab(2, 3) = "0,0000"
                    Case 2, 3
                        ParmTab(2, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                        ParmTab(2, 3) = "0,0000"
                End Select
                ParmTab(3, 1) = PlanEx_Main.Bogen_Laenge.ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0, 1
                        ParmTab(3, 2) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                        ParmTab(3, 3) = "0,0000"
                    Case 2, 3
                        ParmTab(3, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                        ParmTab(3, 3) = "0,0000"
                End Select
                ParmTab(4, 1) = PlanEx_Main.Weichen_Laenge_Diag.ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0, 1
                        ParmTab(4, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Lang).ToString("#0.0000")
                        ParmTab(4, 3) = (PlanEx_Main.Hoehe_Diff * -1).ToString("#0.0000")
                    Case 2, 3
                        ParmTab(4, 2) = PlanEx_Main.Weichen_Lng_Gerade_Lang.ToString("#0.0000")
                        ParmTab(4, 3) = PlanEx_Main.Hoehe_Diff.ToString("#0.0000")
                End Select
                ParmTab(5, 1) = PlanEx_Main.Weichen_Laenge_Diag.ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0, 1
                        ParmTab(5, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Lang).ToString("#0.0000")
                        ParmTab(5, 3) = PlanEx_Main.Hoehe_Diff.ToString("#0.0000")
                    Case 2, 3
                        ParmTab(5, 2) = PlanEx_Main.Weichen_Lng_Gerade_Lang.ToString("#0.0000")
                        ParmTab(5, 3) = (PlanEx_Main.Hoehe_Diff * -1).ToString("#0.0000")
                End Select
                ' Index 5 means six rows are shown.
                AnzZeilen = 5

            ' Five rows: one short straight piece, two arcs and two diagonal pieces with opposite
            ' height signs. As with symbol 6, orientations only differ in the pairs 0/1 and 2/3.
            Case 7

                ParmTab(0, 1) = (PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0, 1
                        ParmTab(0, 2) = "0,0000"
                    Case 2, 3
                        ParmTab(0, 2) = (PlanEx_Main.Ges_Laenge_Gerade).ToString("#0.0000")
                End Select
                ParmTab(0, 3) = "0,0000"
                ParmTab(1, 1) = PlanEx_Main.Bogen_Laenge.ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0, 1
                        ParmTab(1, 2) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                    Case 2, 3
                        ParmTab(1, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                End Select
                ParmTab(1, 3) = "0,0000"
                ParmTab(2, 1) = PlanEx_Main.Bogen_Laenge.ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0, 1
                        ParmTab(2, 2) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                    Case 2, 3
                        ParmTab(2, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                End Select
                ParmTab(2, 3) = "0,0000"
                ParmTab(3, 1) = PlanEx_Main.Weichen_Laenge_Diag.ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0, 1
                        ParmTab(3, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Lang).ToString("#0.0000")
                        ParmTab(3, 3) = (PlanEx_Main.Hoehe_Diff * -1).ToString("#0.0000")
                    Case 2, 3
                        ParmTab(3, 2) = PlanEx_Main.Weichen_Lng_Gerade_Lang.ToString("#0.0000")
                        ParmTab(3, 3) = PlanEx_Main.Hoehe_Diff.ToString("#0.0000")
                End Select
                ParmTab(4, 1) = PlanEx_Main.Weichen_Laenge_Diag.ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0, 1
                        ParmTab(4, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Lang).ToString("#0.0000")
                        ParmTab(4, 3) = PlanEx_Main.Hoehe_Diff.ToString("#0.0000")
                    Case 2, 3
                        ParmTab(4, 2) = PlanEx_Main.Weichen_Lng_Gerade_Lang.ToString("#0.0000")
                        ParmTab(4, 3) = (PlanEx_Main.Hoehe_Diff * -1).ToString("#0.0000")
                End Select
                AnzZeilen = 4

            ' Two rows whose contents swap with orientation. For 0 to 2 the first row is the
            ' straight track at height 0 and the second the diagonal; for orientation 3 the order
            ' is reversed.
            Case 8

                Select Case Ausrichtung
                    Case 0
                        ParmTab(0, 1) = PlanEx_Main.Ges_Laenge_Gerade.ToString("#0.0000")
                        ParmTab(0, 2) = "0,0000"
                        ParmTab(0, 3) = "0,0000"
                    Case 1
                        ParmTab(0, 1) = PlanEx_Main.Ges_Laenge_Gerade.ToString("#0.0000")
                        ParmTab(0, 2) = "0,0000"
                        ParmTab(0, 3) = "0,0000"
                    Case 2

                        ParmTab(0, 1) = PlanEx_Main.Ges_Laenge_Gerade.ToString("#0.0000")
                        ParmTab(0, 2) = PlanEx_Main.Ges_Laenge_Gerade.ToString("#0.0000")
                        ParmTab(0, 3) = "0,0000"
                    ' This is orientation 3, since P04_Berechnen runs only after
                    ' P01_EingabeValidierung has accepted an Ausrichtung of at most 3.
                    Case Else
                        ParmTab(0, 1) = PlanEx_Main.Ges_Laenge_Diagol.ToString("#0.0000")
                        ParmTab(0, 2) = PlanEx_Main.Ges_Laenge_Gerade.ToString("#0.0000")
                        ParmTab(0, 3) = (Abstand / 2).ToString("#0.0000")
                End Select
                Select Case Ausrichtung
                    Case 0
                        ParmTab(1, 1) = PlanEx_Main.Ges_Laenge_Diagol.ToString("#0.0000")
                        ParmTab(1, 2) = "0,0000"
                        ParmTab(1, 3) = (Abstand / 2 * -1).ToString("#0.0000")
                    Case 1
                        ParmTab(1, 1) = PlanEx_Main.Ges_Laenge_Diagol.ToString("#0.0000")
                        ParmTab(1, 2) = "0,0000"
                        ParmTab(1, 3) = (Abstand / 2).ToString("#0.0000")
                    Case 2
                        ParmTab(1, 1) = PlanEx_Main.Ges_Laenge_Diagol.ToString("#0.0000")
                        ParmTab(1, 2) = PlanEx_Main.Ges_Laenge_Gerade.ToString("#0.0000")
                        ParmTab(1, 3) = (Abstand / 2 * -1).ToString("#0.0000")
                    Case Else
                        ParmTab(1, 1) = PlanEx_Main.Ges_Laenge_Gerade.ToString("#0.0000")
                        ParmTab(1, 2) = PlanEx_Main.Ges_Laenge_Gerade.ToString("#0.0000")
                        ParmTab(1, 3) = "0,0000"
                End Select
                ' Index 1 means two rows are shown.
                AnzZeilen = 1

            ' Five rows. Here, unlike the other symbols, the first row is placed at
            ' Ges_Laenge_Gerade for orientations 0 and 1 and at 0 for 2 and 3. The diagonal row
            ' keeps the usual split of 0/1 against 2/3.
            Case 9

                ParmTab(0, 1) = (PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                If Ausrichtung = 0 Or Ausrichtung = 1 Then
                    ' The format "#00.0000" keeps at least two integer digits, e.g. 5.3 is shown
                    ' as 05.3000 with the culture's decimal separator.
                    ParmTab(0, 2) = (PlanEx_Main.Ges_Laenge_Gerade).ToString("#00.0000")
                Else
                    ParmTab(0, 2) = "0,0000"
                End If
                ParmTab(0, 3) = "0,0000"
                ParmTab(1, 1) = PlanEx_Main.Bogen_Laenge.ToString("#0.0000")
                If Ausrichtung = 0 Or Ausrichtung = 1 Then
                    ParmTab(1, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                Else
                    ParmTab(1, 2) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                End If
                ParmTab(1, 3) = "0,0000"
                ParmTab(2, 1) = (PlanEx_Main.Weichen_Laenge_Diag).ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0
                        ParmTab(2, 2) = "0,0000"
                        ParmTab(2, 3) = (Abstand / 2 * -1).ToString("#0.0000")
                    Case 1
                        ParmTab(2, 2) = "0,0000"
                        ParmTab(2, 3) = (Abstand / 2).ToString("#0.0000")
                    Case 2
                        ParmTab(2, 2) = PlanEx_Main.Ges_Laenge_Gerade.ToString("#0.0000")
                        ParmTab(2, 3) = (Abstand / 2 * -1).ToString("#0.0000")
                    Case Else
                        ParmTab(2, 2) = (PlanEx_Main.Ges_Laenge_Gerade).ToString("#0.0000")
                        ParmTab(2, 3) = (Abstand / 2).ToString("#0.0000")
                End Select
                ParmTab(3, 1) = (PlanEx_Main.Ges_Laenge_Diagol - PlanEx_Main.Weichen_Laenge_Diag).ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0
                        ParmTab(3, 2) = PlanEx_Main.Weichen_Lng_Gerade_Lang.ToString("#0.0000")
                        ParmTab(3, 3) = (PlanEx_Main.Hoehe_Diff * -1).ToString("#0.0000")
                    Case 1
                        ParmTab(3, 2) = (PlanEx_Main.Weichen_Lng_Gerade_Lang).ToString("#0.0000")
                        ParmTab(3, 3) = PlanEx_Main.Hoehe_Diff.ToString("#0.0000")
                    Case 2
                        ParmTab(3, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Lang).ToString("#0.0000")
                        ParmTab(3, 3) = (PlanEx_Main.Hoehe_Diff * -1).ToString("#0.0000")
                    Case Else
                        ParmTab(3, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Lang).ToString("#0.0000")
                        ParmTab(3, 3) = PlanEx_Main.Hoehe_Diff.ToString("#0.0000")
                End Select
                ParmTab(4, 1) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0
                        ParmTab(4, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                        ParmTab(4, 3) = "0,0000"
                    Case 1
                        ParmTab(4, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                        ParmTab(4, 3) = "0,0000"
                    Case 2
                        ParmTab(4, 2) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                        ParmTab(4, 3) = "0,0000"
                    Case Else
                        ParmTab(4, 2) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                        ParmTab(4, 3) = "0,0000"
                End Select
                AnzZeilen = 4

            ' Eight rows, filling all of ParmTab. Addresses do not depend on orientation; only the
            ' signs of the three height offsets do, with 0 and 3 sharing one sign and 1 and 2 the
            ' other.
            Case 10                      'Doppelte Kreuzweiche (DKW)

                ParmTab(0, 1) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                ParmTab(0, 2) = "0,0000"
                ParmTab(0, 3) = "0,0000"
                ' The middle straight piece is the whole straight length minus two short pieces,
                ' e.g. 30 - 2 × 10 = 10.
                ParmTab(1, 1) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz * 2).ToString("#0.0000")
                ParmTab(1, 2) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                ParmTab(1, 3) = "0,0000"
                ParmTab(2, 1) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                ParmTab(2, 2) = (PlanEx_Main.Ges_Laenge_Gerade).ToString("#00.0000")
                ParmTab(2, 3) = "0,0000"
                ParmTab(3, 1) = PlanEx_Main.Weichen_Laenge_Diag.ToString("#0.0000")
                ParmTab(3, 2) = "0,0000"
                ' For orientation 0 or 3 this row gets the negative half spacing and row f the
                ' positive one, e.g. spacing 4.5 gives -2.25 here and 2.25 there; orientations 1
                ' and 2 swap the signs.
                If Ausrichtung = 0 Or Ausrichtung = 3 Then
                    ParmTab(3, 3) = (Abstand / 2 * -1).ToString("#0.0000")
                Else
                    ParmTab(3, 3) = (Abstand / 2).ToString("#0.0000")
                End If
                ' Only this symbol reads PlanEx_Main.Mittel_Laenge_Diagol.
                ParmTab(4, 1) = PlanEx_Main.Mittel_Laenge_Diagol.ToString("#0.0000")
                ParmTab(4, 2) = PlanEx_Main.Weichen_Lng_Gerade_Lang.ToString("#0.0000")
                If Ausrichtung = 0 Or Ausrichtung = 3 Then
                    ParmTab(4, 3) = (PlanEx_Main.Hoehe_Diff * -1).ToString("#0.0000")
                Else
                    ParmTab(4, 3) = PlanEx_Main.Hoehe_Diff.ToString("#0.0000")
                End If
                ParmTab(5, 1) = PlanEx_Main.Weichen_Laenge_Diag.ToString("#0.0000")
                ParmTab(5, 2) = (PlanEx_Main.Ges_Laenge_Gerade).ToString("#00.0000")
                If Ausrichtung = 0 Or Ausrichtung = 3 Then
                    ParmTab(5, 3) = (Abstand / 2).ToString("#0.0000")
                Else
                    ParmTab(5, 3) = (Abstand / 2 * -1).ToString("#0.0000")
                End If
                ParmTab(6, 1) = PlanEx_Main.Bogen_Laenge.ToString("#0.0000")
                ParmTab(6, 2) = (PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                ParmTab(6, 3) = "0,0000"
                ParmTab(7, 1) = PlanEx_Main.Bogen_Laenge.ToString("#0.0000")
                ParmTab(7, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                ParmTab(7, 3) = "0,0000"
                AnzZeilen = 7

            ' Reached for GleisSymbol 1, the only value left, because the handlers set 2 and 4 to
            ' 10 and Button1_Click never gets here with 0. Three rows: Weichen_Laenge_Diag,
            ' Bogen_Laenge and Weichen_Lng_Gerade_Kurz.
            Case Else

                ParmTab(0, 1) = PlanEx_Main.Weichen_Laenge_Diag.ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0
                        ParmTab(0, 2) = "0,0000"
                        ParmTab(0, 3) = (Abstand / 2 * -1).ToString("#0.0000")
                    Case 1
                        ParmTab(0, 2) = "0,0000"
                        ParmTab(0, 3) = (Abstand / 2).ToString("#0.0000")
                    Case 2
                        ParmTab(0, 2) = PlanEx_Main.Ges_Laenge_Gerade.ToString("#0.0000")
                        ParmTab(0, 3) = (Abstand / 2 * -1).ToString("#0.0000")
                    Case 3
                        ParmTab(0, 2) = PlanEx_Main.Ges_Laenge_Gerade.ToString("#0.0000")
                        ParmTab(0, 3) = (Abstand / 2).ToString("#0.0000")
                End Select
                ParmTab(1, 1) = PlanEx_Main.Bogen_Laenge.ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0
                        ParmTab(1, 2) = PlanEx_Main.Weichen_Lng_Gerade_Lang.ToString("#0.0000")
                        ParmTab(1, 3) = (PlanEx_Main.Hoehe_Diff * -1).ToString("#0.0000")
                    Case 1
                        ParmTab(1, 2) = PlanEx_Main.Weichen_Lng_Gerade_Lang.ToString("#0.0000")
                        ParmTab(1, 3) = PlanEx_Main.Hoehe_Diff.ToString("#0.0000")
                    Case 2
                        ParmTab(1, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Lang).ToString("#0.0000")
                        ParmTab(1, 3) = (PlanEx_Main.Hoehe_Diff * -1).ToString("#0.0000")
                    Case 3
                        ParmTab(1, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Lang).ToString("#0.0000")
                        ParmTab(1, 3) = PlanEx_Main.Hoehe_Diff.ToString("#0.0000")
                End Select
                ParmTab(2, 1) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                Select Case Ausrichtung
                    Case 0
                        ParmTab(2, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                    Case 1
                        ParmTab(2, 2) = (PlanEx_Main.Ges_Laenge_Gerade - PlanEx_Main.Weichen_Lng_Gerade_Kurz).ToString("#0.0000")
                    Case 2
                        ParmTab(2, 2) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                    Case 3
                        ParmTab(2, 2) = PlanEx_Main.Weichen_Lng_Gerade_Kurz.ToString("#0.0000")
                End Select
                ParmTab(2, 3) = "0,0000"
                AnzZeilen = 2
        End Select

        ' Clears the list and rebuilds its columns right before the rows are added, so only this
        ' run's rows appear.
        Call P03_AnzeigeVorbereiten()
        ' AnzZeilen is the last index, so e.g. AnzZeilen 3 adds the four rows a to d.
        For i = 0 To AnzZeilen
            Call P06_BerechnungAnzeigen(AnzZeilen, i)
        Next

    End Sub

    ''' <summary>
    ''' Adds ParmTab row x to ListView1 as one line. The item text is AnzZeilen, which lands in the
    ''' zero-width first column; letter, length, address and height go into the visible subitems.
    ''' </summary>
    Private Sub P06_BerechnungAnzeigen(ByRef AnzZeilen As Byte, ByRef x As Byte)

        Dim itm As ListViewItem

        With ListView1
            ' AnzZeilen is converted to text implicitly, so every row of one run carries the same
            ' hidden text.
            itm = New ListViewItem(AnzZeilen)
            ' The alignment of the four visible columns is set again for every row;
            ' P03_AnzeigeVorbereiten creates them centred.
            ListView1.Columns(1).TextAlign = HorizontalAlignment.Left
            ListView1.Columns(2).TextAlign = HorizontalAlignment.Left
            ListView1.Columns(3).TextAlign = HorizontalAlignment.Left
            ListView1.Columns(4).TextAlign = HorizontalAlignment.Left
            itm.SubItems.Add(ParmTab(x, 0))
            itm.SubItems.Add(ParmTab(x, 1))
            itm.SubItems.Add(ParmTab(x, 2))
            itm.SubItems.Add(ParmTab(x, 3))
            ListView1.Items.Add(itm)
        End With

    End Sub

    ''' <summary>
    ''' Checks one input field. Digits and commas pass, a dot is replaced by a comma in place, and
    ''' any other character sets FehlNr to 1 and stops the scan. Text that is then still no number,
    ''' such as an empty field or a lone comma, sets FehlNr to 1 as well.
    ''' </summary>
    Private Sub P90_FeldPruefung(ByRef S As String)

        Dim i2 As Byte
        Dim L As Byte
        Dim T As String
        FehlNr = 0

        ' L is the length at entry; replacing a dot keeps the length, so the loop bounds stay
        ' valid.
        L = Len(S)
        For i2 = 1 To L
            T = Mid(S, i2, 1)
            ' A comma is accepted as the decimal separator and needs no change.
            If T = "," Then
            ElseIf T = "." Then
                ' The Mid statement overwrites the character inside S. Since S is ByRef, the
                ' caller's text changes too: "4.5" becomes "4,5".
                Mid(S, i2, 1) = "," 'Punkt durch Komma ersetzen 
            ElseIf T < "0" OrElse T > "9" Then       '(&h30..&h39)
                FehlNr = 1                        ' -> Ergebnis = 1, wenn c=andere Zeichen
                Exit For
            End If
        Next i2
        ' An empty field, or one that is only commas, is no number either.
        If FehlNr = 0 And Not Double.TryParse(S, Nothing) Then FehlNr = 1

    End Sub

    ''' <summary>
    ''' Sets all nine symbol pictures to their inactive images. Form23_Load calls it once, and each
    ''' symbol click calls it before loading its own active image, so only the clicked symbol is
    ''' shown as active.
    ''' </summary>
    Private Sub P91_SymboleInaktivSetzen()

        SymbolName = PlanEx_Main.Pfad_PlanEx & "Symbole\SymDreh_Bogen_Inakt.bmp"
        PictureBox2.Image = P48_BildLaden(SymbolName)
        SymbolName = PlanEx_Main.Pfad_PlanEx & "Symbole\SymDreh_Diag_Diagonal_Inakt.bmp"
        PictureBox3.Image = P48_BildLaden(SymbolName)
        SymbolName = PlanEx_Main.Pfad_PlanEx & "Symbole\SymDreh_Abzw_Gerade_Inakt.bmp"
        PictureBox4.Image = P48_BildLaden(SymbolName)
        SymbolName = PlanEx_Main.Pfad_PlanEx & "Symbole\SymDreh_Abzw_Diagonal_Inakt.bmp"
        PictureBox5.Image = P48_BildLaden(SymbolName)
        SymbolName = PlanEx_Main.Pfad_PlanEx & "Symbole\SymDreh_Dreiweg_Inakt.bmp"
        PictureBox6.Image = P48_BildLaden(SymbolName)
        SymbolName = PlanEx_Main.Pfad_PlanEx & "Symbole\SymDreh_Verzweig_Inakt.bmp"
        PictureBox7.Image = P48_BildLaden(SymbolName)
        SymbolName = PlanEx_Main.Pfad_PlanEx & "Symbole\SymDreh_Kreuz_Inakt.bmp"
        PictureBox8.Image = P48_BildLaden(SymbolName)
        SymbolName = PlanEx_Main.Pfad_PlanEx & "Symbole\SymDreh_EKW_Inakt.bmp"
        PictureBox9.Image = P48_BildLaden(SymbolName)
        SymbolName = PlanEx_Main.Pfad_PlanEx & "Symbole\SymDreh_DKW_Inakt.bmp"
        PictureBox10.Image = P48_BildLaden(SymbolName)

    End Sub


End Class
