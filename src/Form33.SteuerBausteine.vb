' Builds the cell layouts of control-circuit building blocks by writing numeric symbol codes and
' 0/1 orientation flags into the paired grids SteuStreck_Symbol and SteuStreck_Ausrichtung, and
' tags a few cells in SteuStreck_BedGrust. Every position is computed relative to the shared
' cursor StX/StY, so a caller must place the cursor before each routine. Apart from the entry
' block, which changes rows through P96_SteuStreckYErhoehen, the routines only read the cursor and
' never move it. The Schalt routines pass the two cells they just wrote to
' P46_SprungTabelleVerwalten. Many routines repeat one pattern shifted by a column offset, and the
' Zweitweg and AltZiele groups share several identical layouts.
Partial Public Class Form33
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read by P4101 and P4201 to place the closing cell at StX+2+AnzHoriZwiSchritte. At its
    ''' default of 0 that cell lands on StX+2, replacing the first filler cell whenever z is at
    ''' least 1.
    ''' </summary>
    Private AnzHoriZwiSchritte As Byte

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4000B_SteuerkreisEingang_MitGBS()
        ' Opening cell of the entry block on the starting row. Every later write in this routine
        ' happens after the row changes.
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 0
        ' The row tests in the loop below depend on this call changing StY. The call must
        ' therefore come before each row's writes, or they would land on the previous row.
        Call P96_SteuStreckYErhoehen(-1)
        SteuStreck_Symbol(StX, StY) = 9 : SteuStreck_Ausrichtung(StX, StY) = 0

        ' Horizontal run from StX+1 to StX+4 on this row. Two extra cells go into row StY-1 at
        ' StX+2 and StX+3 (symbols 2 and 3), which gives columns 2 and 3 a two-row figure.
        SteuStreck_Symbol(StX + 1, StY) = 0 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
        SteuStreck_Symbol(StX + 2, StY) = 8 : SteuStreck_Ausrichtung(StX + 2, StY) = 1
        SteuStreck_Symbol(StX + 2, StY - 1) = 2 : SteuStreck_Ausrichtung(StX + 2, StY - 1) = 0
        SteuStreck_Symbol(StX + 3, StY) = 8 : SteuStreck_Ausrichtung(StX + 3, StY) = 0
        SteuStreck_Symbol(StX + 3, StY - 1) = 3 : SteuStreck_Ausrichtung(StX + 3, StY - 1) = 1
        SteuStreck_Symbol(StX + 4, StY) = 0 : SteuStreck_Ausrichtung(StX + 4, StY) = 1
        ' KBZ counts passes, and Loop Until KBZ = 7 gives exactly seven. Each pass changes the row
        ' once and writes symbol 1 into column StX.
        Dim KBZ As Byte = 0
        Do
            Call P96_SteuStreckYErhoehen(-1)
            SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 0
            ' These tests compare StY with fixed row numbers, not with an offset from the block's
            ' start. The side cells at StX+11 and StX+12 therefore appear only if the seven passes
            ' reach rows 2 to 5; otherwise the column stays plain.
            If StY = 2 Then
                ' On row 2 the column cell becomes symbol 10 and a short branch runs to StX+2.
                ' Symbol 1 goes at StX+12, continuing the side column that rows 3 to 5 extend.
                SteuStreck_Symbol(StX, StY) = 10 : SteuStreck_Ausrichtung(StX, StY) = 0
                SteuStreck_Symbol(StX + 1, StY) = 0 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
                SteuStreck_Symbol(StX + 2, StY) = 5 : SteuStreck_Ausrichtung(StX + 2, StY) = 1
                SteuStreck_Symbol(StX + 12, StY) = 1 : SteuStreck_Ausrichtung(StX + 12, StY) = 1
            End If
            If StY = 3 Then
                SteuStreck_Symbol(StX + 11, StY) = 2 : SteuStreck_Ausrichtung(StX + 11, StY) = 0
                SteuStreck_Symbol(StX + 12, StY) = 10 : SteuStreck_Ausrichtung(StX + 12, StY) = 1
            End If
            If StY = 4 Then
                SteuStreck_Symbol(StX + 11, StY) = 4 : SteuStreck_Ausrichtung(StX + 11, StY) = 1
                SteuStreck_Symbol(StX + 12, StY) = 9 : SteuStreck_Ausrichtung(StX + 12, StY) = 1
                ' Row 4 tags cell StX+12 with "A". It and the "F" on the closing row are the only
                ' SteuStreck_BedGrust writes in this routine.
                SteuStreck_BedGrust(StX + 12, StY) = "A"
            End If
            If StY = 5 Then
                SteuStreck_Symbol(StX + 12, StY) = 1 : SteuStreck_Ausrichtung(StX + 12, StY) = 1
            End If
            KBZ = KBZ + 1
        Loop Until KBZ = 7

        ' Closing row, a fourteen-cell line from StX to StX+13. It has symbol 2 at StX and symbol
        ' 7 at StX+2 and StX+12; every other cell is symbol 0 with orientation 0.
        Call P96_SteuStreckYErhoehen(-1)
        SteuStreck_Symbol(StX, StY) = 2 : SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 0 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2, StY) = 7 : SteuStreck_Ausrichtung(StX + 2, StY) = 1
        SteuStreck_Symbol(StX + 3, StY) = 0 : SteuStreck_Ausrichtung(StX + 3, StY) = 0
        SteuStreck_Symbol(StX + 4, StY) = 0 : SteuStreck_Ausrichtung(StX + 4, StY) = 0
        SteuStreck_Symbol(StX + 5, StY) = 0 : SteuStreck_Ausrichtung(StX + 5, StY) = 0
        SteuStreck_Symbol(StX + 6, StY) = 0 : SteuStreck_Ausrichtung(StX + 6, StY) = 0
        SteuStreck_Symbol(StX + 7, StY) = 0 : SteuStreck_Ausrichtung(StX + 7, StY) = 0
        SteuStreck_Symbol(StX + 8, StY) = 0 : SteuStreck_Ausrichtung(StX + 8, StY) = 0
        SteuStreck_Symbol(StX + 9, StY) = 0 : SteuStreck_Ausrichtung(StX + 9, StY) = 0
        SteuStreck_Symbol(StX + 10, StY) = 0 : SteuStreck_Ausrichtung(StX + 10, StY) = 0
        SteuStreck_Symbol(StX + 11, StY) = 0 : SteuStreck_Ausrichtung(StX + 11, StY) = 0
        ' The closing cell of the side column carries the "F" tag, matching the "A" set on row 4.
        SteuStreck_Symbol(StX + 12, StY) = 7 : SteuStreck_Ausrichtung(StX + 12, StY) = 0 : SteuStreck_BedGrust(StX + 12, StY) = "F"
        SteuStreck_Symbol(StX + 13, StY) = 0 : SteuStreck_Ausrichtung(StX + 13, StY) = 0
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4001_Anmeldung()
        ' Two-cell pattern: symbol 7 with orientation 0, then 1. P4101 and P4201 begin with the
        ' same pair.
        SteuStreck_Symbol(StX, StY) = 7 : SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 7 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4002_Prio()
        ' Same two-cell shape as P4001 but with symbol 9. P4102 and P4202 begin with this pair.
        SteuStreck_Symbol(StX, StY) = 9 : SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 9 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4003_Bedingung()
        ' Writes two rows: symbol 1 on StY with orientations 1 then 0, and symbol 9 on StY+1 with
        ' orientations 0 then 1. Anything already in row StY+1 at these columns is overwritten.
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 1
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4004_Schalt()
        ' Sets the same top pair as P4003 without its lower row. It then registers exactly these
        ' two cells with P46_SprungTabelleVerwalten, so the coordinates passed must move in step
        ' with any change to the offsets.
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        Call P46_SprungTabelleVerwalten(StX, StY, StX + 1, StY)
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4101_Zweitweg_Anmeldung(ByVal z As Byte)
        SteuStreck_Symbol(StX, StY) = 7 : SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 7 : SteuStreck_Ausrichtung(StX + 1, StY) = 1

        ' Fills StX+2 through StX+1+z with symbol 0. For z = 0 the loop body does not run and no
        ' filler is written.
        For KBZ1 As Byte = 1 To z
            SteuStreck_Symbol(StX + 1 + KBZ1, StY) = 0 : SteuStreck_Ausrichtung(StX + 1 + KBZ1, StY) = 0
        Next KBZ1

        ' The closing column comes from AnzHoriZwiSchritte, not from z, and follows the filler
        ' only when both are equal. Example: z = 3 fills StX+2 to StX+4, and a field value of 3
        ' puts symbol 7 at StX+5.
        SteuStreck_Symbol(StX + 2 + AnzHoriZwiSchritte, StY) = 7 : SteuStreck_Ausrichtung(StX + 2 + AnzHoriZwiSchritte, StY) = 1
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4102_Zweitweg_Prio(ByVal z As Byte)
        ' Writes symbol 1 at StX+2+z and leaves the cells between untouched, matching the filler
        ' run that P4101 writes for the same z. Example: z = 2 places it at StX+4.
        SteuStreck_Symbol(StX, StY) = 9 : SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 9 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
        SteuStreck_Symbol(StX + (2 + z), StY) = 1 : SteuStreck_Ausrichtung(StX + (2 + z), StY) = 0
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4103_Zweitweg_Gemeinsame_Bedingung(ByVal z As Byte)
        ' The P4003 layout plus a third column at StX+2+z holding symbol 1 on both rows. With z =
        ' 0 that column is StX+2, directly beside the pair.
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + (2 + z), StY) = 1 : SteuStreck_Ausrichtung(StX + (2 + z), StY) = 0
        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 1
        SteuStreck_Symbol(StX + (2 + z), StY + 1) = 1 : SteuStreck_Ausrichtung(StX + (2 + z), StY + 1) = 0
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4104_Zweitweg_SchaltOhneZweitwegBedingung()
        ' Writes only StX+3 to StX+5 of the current row, so it combines with a routine such as
        ' P4105 that sets StX, StX+1 and StX+5. If both touch the same row, the later call decides
        ' cell StX+5 (symbol 5 here, 1 in P4105).
        SteuStreck_Symbol(StX + 3, StY) = 0 : SteuStreck_Ausrichtung(StX + 3, StY) = 0
        SteuStreck_Symbol(StX + 4, StY) = 0 : SteuStreck_Ausrichtung(StX + 4, StY) = 0
        SteuStreck_Symbol(StX + 5, StY) = 5 : SteuStreck_Ausrichtung(StX + 5, StY) = 1
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4105_Zweitweg_ErstwegBedingung_Start_Und_UebergangZumZweitweg(ByVal KzEinsprung As Char)
        ' Top row: 1/1 and 1/0 at StX and StX+1, and 1/0 at StX+5. Lower row: 9 at StX and 6 at
        ' StX+1, with StX+2 set by KzEinsprung. The layout equals P4204 with z fixed at 3.
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 5, StY) = 1 : SteuStreck_Ausrichtung(StX + 5, StY) = 0
        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 6 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        ' Only an uppercase "M" selects symbol 7 with orientation 1. Any other character,
        ' including "m", writes 0/0, so the lower cell at StX+2 is written in every case.
        If KzEinsprung = "M" Then
            SteuStreck_Symbol(StX + 2, StY + 1) = 7 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 1
        Else
            SteuStreck_Symbol(StX + 2, StY + 1) = 0 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 0
        End If
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4106_Zweitweg_Erste_ZweitwegBedingung()
        ' Covers the same columns as P4104 but writes 0, 7, 9 instead of 0, 0, 5.
        SteuStreck_Symbol(StX + 3, StY) = 0 : SteuStreck_Ausrichtung(StX + 3, StY) = 0
        SteuStreck_Symbol(StX + 4, StY) = 7 : SteuStreck_Ausrichtung(StX + 4, StY) = 0
        SteuStreck_Symbol(StX + 5, StY) = 9 : SteuStreck_Ausrichtung(StX + 5, StY) = 1
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4107_Zweitweg_AbZweite_ZweitwegBedingung()
        ' P4003's pattern moved four columns right, onto StX+4 and StX+5 of rows StY and StY+1.
        SteuStreck_Symbol(StX + 4, StY) = 1 : SteuStreck_Ausrichtung(StX + 4, StY) = 1
        SteuStreck_Symbol(StX + 5, StY) = 1 : SteuStreck_Ausrichtung(StX + 5, StY) = 0
        SteuStreck_Symbol(StX + 4, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 4, StY + 1) = 0
        SteuStreck_Symbol(StX + 5, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 5, StY + 1) = 1
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4108_Zweitweg_Zweitweg_Schalt()
        ' P4004 moved four columns right; the P46 call receives the shifted coordinates.
        SteuStreck_Symbol(StX + 4, StY) = 1 : SteuStreck_Ausrichtung(StX + 4, StY) = 1
        SteuStreck_Symbol(StX + 5, StY) = 1 : SteuStreck_Ausrichtung(StX + 5, StY) = 0
        Call P46_SprungTabelleVerwalten(StX + 4, StY, StX + 5, StY)
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4109_Zweitweg_ErstwegBedingung_Mitte()
        ' Differs from P4110 only in the lower cell at StX+2: symbol 9 here, symbol 5 there. Both
        ' keep symbol 6 in the lower middle cell.
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2, StY) = 1 : SteuStreck_Ausrichtung(StX + 2, StY) = 0
        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 6 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        SteuStreck_Symbol(StX + 2, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 1
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4110_Zweitweg_ErstwegBedingung_Ende()
        ' Same as P4109 except that the lower row ends with symbol 5 at StX+2.
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2, StY) = 1 : SteuStreck_Ausrichtung(StX + 2, StY) = 0
        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 6 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        SteuStreck_Symbol(StX + 2, StY + 1) = 5 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 1
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4111_Zweitweg_Erstweg_Schalt()
        ' Same cells and the same P46 registration as P4004 and P4211.
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        Call P46_SprungTabelleVerwalten(StX, StY, StX + 1, StY)
    End Sub


    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4201_AltZiele_Anmeldung(ByVal z As Byte)
        ' Identical to P4101, including the closing column taken from AnzHoriZwiSchritte rather
        ' than z.
        SteuStreck_Symbol(StX, StY) = 7 : SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 7 : SteuStreck_Ausrichtung(StX + 1, StY) = 1

        For KBZ1 As Byte = 1 To z
            SteuStreck_Symbol(StX + 1 + KBZ1, StY) = 0 : SteuStreck_Ausrichtung(StX + 1 + KBZ1, StY) = 0
        Next KBZ1

        SteuStreck_Symbol(StX + 2 + AnzHoriZwiSchritte, StY) = 7 : SteuStreck_Ausrichtung(StX + 2 + AnzHoriZwiSchritte, StY) = 1
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4202_AltZiele_Prio(ByVal z As Byte)
        ' Identical to P4102. Example: z = 1 puts the closing symbol 1 at StX+3.
        SteuStreck_Symbol(StX, StY) = 9 : SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 9 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
        SteuStreck_Symbol(StX + (2 + z), StY) = 1 : SteuStreck_Ausrichtung(StX + (2 + z), StY) = 0
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4203_AltZiele_Gemeinsame_Bedingung(ByVal z As Byte)
        ' Identical to P4103: symbol 1 at StX+2+z on both rows.
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + (2 + z), StY) = 1 : SteuStreck_Ausrichtung(StX + (2 + z), StY) = 0
        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 1
        SteuStreck_Symbol(StX + (2 + z), StY + 1) = 1 : SteuStreck_Ausrichtung(StX + (2 + z), StY + 1) = 0
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4204_AltZiele_ErstwegBedingung_Start_Und_UebergangZumZAltZiel(ByVal z As Byte, ByVal KzMittelstueck As Char)
        ' The top-row cell lands at StX+2+z instead of StX+5, so z = 3 reproduces P4105 exactly.
        ' The "M" test on KzMittelstueck behaves the same way, uppercase only.
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2 + z, StY) = 1 : SteuStreck_Ausrichtung(StX + 2 + z, StY) = 0
        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 6 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        If KzMittelstueck = "M" Then
            SteuStreck_Symbol(StX + 2, StY + 1) = 7 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 1
        Else
            SteuStreck_Symbol(StX + 2, StY + 1) = 0 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 0
        End If
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4205_AltZiele_AlternativZiel_Mitte()
        ' Writes four cells on the current row (0, 7, 6, 7), then draws a vertical line in column
        ' StX+2 from row 1 down to the row before StY.
        SteuStreck_Symbol(StX, StY) = 0 : SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 7 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2, StY) = 6 : SteuStreck_Ausrichtung(StX + 2, StY) = 0
        SteuStreck_Symbol(StX + 3, StY) = 7 : SteuStreck_Ausrichtung(StX + 3, StY) = 1

        ' Row 1 is an absolute index, not an offset from StY, so the line always starts at row 1.
        ' If StY is 1, this write replaces the symbol 6 just set at StX+2.
        SteuStreck_Symbol(StX + 2, 1) = 7 : SteuStreck_Ausrichtung(StX + 2, 1) = 1

        ' Rows 2 to StY-1 get symbol 1. Example: StY = 5 fills rows 2, 3 and 4; with StY at 2 or
        ' below the range is empty and nothing is filled.
        For KBZ1 As Byte = 2 To StY - 1
            SteuStreck_Symbol(StX + 2, KBZ1) = 1 : SteuStreck_Ausrichtung(StX + 2, KBZ1) = 0
        Next KBZ1
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4206_AltZiele_AlternativZiel_Ende()
        ' Writes only three cells (0, 7, 9) and, unlike P4205, draws no vertical line.
        SteuStreck_Symbol(StX, StY) = 0 : SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 7 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2, StY) = 9 : SteuStreck_Ausrichtung(StX + 2, StY) = 1
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4207_AltZiele_AltZiel_Bedingung()
        ' P4003's pattern shifted one column right, onto StX+1 and StX+2 of rows StY and StY+1.
        ' Column StX is left untouched.
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
        SteuStreck_Symbol(StX + 2, StY) = 1 : SteuStreck_Ausrichtung(StX + 2, StY) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        SteuStreck_Symbol(StX + 2, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 1
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4208_AltZiele_AltZiel_Schalt()
        ' Same cells and P46 call as P4108, four columns to the right of the cursor.
        SteuStreck_Symbol(StX + 4, StY) = 1 : SteuStreck_Ausrichtung(StX + 4, StY) = 1
        SteuStreck_Symbol(StX + 5, StY) = 1 : SteuStreck_Ausrichtung(StX + 5, StY) = 0
        Call P46_SprungTabelleVerwalten(StX + 4, StY, StX + 5, StY)
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4209_AltZiele_ErstZielBedingung_Mitte()
        ' Same layout as P4109.
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2, StY) = 1 : SteuStreck_Ausrichtung(StX + 2, StY) = 0
        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 6 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        SteuStreck_Symbol(StX + 2, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 1
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4210_AltZiele_ErstZielBedingung_Ende()
        ' Same layout as P4110.
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2, StY) = 1 : SteuStreck_Ausrichtung(StX + 2, StY) = 0
        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 6 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        SteuStreck_Symbol(StX + 2, StY + 1) = 5 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 1
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4211_AltZiele_ErstZiel_Schalt()
        ' Same cells and P46 registration as P4004.
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        Call P46_SprungTabelleVerwalten(StX, StY, StX + 1, StY)
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4212_AltZiele_AbZweiteZiel_Schalt()
        ' P4004 shifted one column right, using the same columns as P4207.
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
        SteuStreck_Symbol(StX + 2, StY) = 1 : SteuStreck_Ausrichtung(StX + 2, StY) = 0
        Call P46_SprungTabelleVerwalten(StX + 1, StY, StX + 2, StY)
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4213_AltZiele_Mittlere_BedMitte()
        ' P4209's layout shifted one column right, onto StX+1 to StX+3; the lower row reads 9, 6,
        ' 9.
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
        SteuStreck_Symbol(StX + 2, StY) = 1 : SteuStreck_Ausrichtung(StX + 2, StY) = 0
        SteuStreck_Symbol(StX + 3, StY) = 1 : SteuStreck_Ausrichtung(StX + 3, StY) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        SteuStreck_Symbol(StX + 2, StY + 1) = 6 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 0
        SteuStreck_Symbol(StX + 3, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 3, StY + 1) = 1
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4214_AltZiele_Mittlere_BedEnde()
        ' Same as P4213 except that the lower row ends with symbol 5 at StX+3.
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
        SteuStreck_Symbol(StX + 2, StY) = 1 : SteuStreck_Ausrichtung(StX + 2, StY) = 0
        SteuStreck_Symbol(StX + 3, StY) = 1 : SteuStreck_Ausrichtung(StX + 3, StY) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        SteuStreck_Symbol(StX + 2, StY + 1) = 6 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 0
        SteuStreck_Symbol(StX + 3, StY + 1) = 5 : SteuStreck_Ausrichtung(StX + 3, StY + 1) = 1
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4301_Prio_Anfang()
        ' Two cells: symbol 7 with orientation 0, then symbol 3 with orientation 1.
        SteuStreck_Symbol(StX, StY) = 7 : SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 3 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
    End Sub

    ' *******  4xxx Bahnsteigelement  **********************************************
    Private Sub P4302_Prio_Mitte()
        ' Two cells: symbol 9 with orientation 0, then symbol 10 with orientation 1.
        SteuStreck_Symbol(StX, StY) = 9 : SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 10 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
    End Sub

End Class
