' Shows a details dialog for the plan cell at PlanEx_Main.Posx/Posy. On load, it enables the bar
' button for certain symbols and sets up a three-column ListView. It then fills the list row by
' row through P03_ZeileEinfuegen with values read from PlanEx_Main's cell arrays: status, symbol,
' orientation, start/target use, track and switch numbers, relative position and error number.
' KzBauplan, set while filling, decides whether the plan button opens Form14.
Partial Public Class Form13

    Dim P As New PlanEx_Main
    ''' <summary>
    ''' True only when the cell is built on (its symbol is not 255). Button2 checks this before
    ''' opening Form14.
    ''' </summary>
    Dim KzBauplan As Boolean

    Private Sub Form13_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Select Case PlanEx_Main.GlAnl_GleisSymbol(PlanEx_Main.Posx, PlanEx_Main.Posy)

            ' Symbols 4–7, 9 and 10 enable the Form32 button; all other symbols disable it.
            Case 4 To 7, 9, 10
                Me.Button3.Enabled = True

            Case Else
                Me.Button3.Enabled = False

        End Select

        ' The columns must exist before P02 adds rows, because P03 writes into columns 1 and 2.
        P01_AnzeigenVorbereiten()

        P02_AnzeigeDurchfuehren()
        Dim z As Byte
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' --- Window schließen
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' --- Bauplan anzeigen

        If KzBauplan = False Then
            ' An empty cell has no plan, so the click only beeps.
            Beep()
            Return
        End If

        Dim FP As New Form14
        FP.ShowDialog()
        FP.Dispose()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' --- Balken 
        Dim FP As New Form32
        FP.ShowDialog()
        FP.Dispose()

    End Sub

    Private Sub P01_AnzeigenVorbereiten()
        ' --- Anzeigen vorbereiten

        With Me.ListView1
            .Clear()

            ' Column 0 has zero width, so the row number that P03 passes as the item text stays
            ' hidden.
            .Columns.Add("", 0, System.Windows.Forms.HorizontalAlignment.Center)
            .Columns.Add("Eigenschaft", 220, System.Windows.Forms.HorizontalAlignment.Center)
            .Columns.Add("Wert", 221, System.Windows.Forms.HorizontalAlignment.Center)
        End With


    End Sub
    Private Sub P02_AnzeigeDurchfuehren()
        ' --- Anzeige aller Details zum Feld PosX/PosY

        Dim Glx As Byte = PlanEx_Main.Posx
        Dim GLy As Byte = PlanEx_Main.Posy
        ' The cell id counts 101 cells per row. For example, x=3 and y=2 give 2*101+3 = 205.
        Dim GleisId As Short = (GLy * 101) + Glx
        Dim GleisNr As Short

        Dim Sp1 As String
        Dim Sp2 As String
        Dim AnzGleissegmente As Byte


        ' --- Spalte 2 = SpWert

        Me.TextBox3.Text = GleisId.ToString
        Me.TextBox1.Text = PlanEx_Main.Posx.ToString
        Me.TextBox2.Text = PlanEx_Main.Posy.ToString

        Sp1 = "Status"

        ' Symbol 255 marks an empty cell. In that case only the status row is shown, Button2 is
        ' greyed out and the method returns early.
        If PlanEx_Main.GlAnl_GleisSymbol(Glx, GLy) <> 255 Then
            Sp2 = "bebaut"
            KzBauplan = True
            Me.Button2.ForeColor = System.Drawing.Color.Black
        Else
            Sp2 = "f r e i, unbebaut"
            Me.P03_ZeileEinfuegen(1, Sp1, Sp2)
            KzBauplan = False
            Me.Button2.ForeColor = System.Drawing.Color.Gray
            Return
        End If
        Me.P03_ZeileEinfuegen(1, Sp1, Sp2)

        Sp1 = "Symbol"
        Sp2 = PlanEx_Main.GlAnl_GleisSymbol(Glx, GLy).ToString
        Me.P03_ZeileEinfuegen(2, Sp1, Sp2)

        Sp1 = "Ausrichtung"
        Sp2 = PlanEx_Main.GlAnl_Ausrichtung(Glx, GLy).ToString
        ' Symbols 0–7 and 12–14 show orientation 0 or 1 as east and anything else as west. Symbols
        ' 8–11 map 0–3 to four direction pairs. Other symbols get no suffix.
        Select Case PlanEx_Main.GlAnl_GleisSymbol(Glx, GLy)
            Case 0 To 7, 12 To 14
                Select Case PlanEx_Main.GlAnl_Ausrichtung(Glx, GLy)
                    Case 0
                        Sp2 = Sp2 & " (ost/rechts)"
                    Case 1
                        Sp2 = Sp2 & " (ost/rechts)"
                    Case 2
                        Sp2 = Sp2 & " (west/links)"
                    Case Else
                        Sp2 = Sp2 & " (west/links)"
                End Select
            Case 8 To 11
                Select Case PlanEx_Main.GlAnl_Ausrichtung(Glx, GLy)
                    Case 0
                        Sp2 = Sp2 & " (ost/nord)"
                    Case 1
                        Sp2 = Sp2 & " (ost/süd)"
                    Case 2
                        Sp2 = Sp2 & " (west/nord)"
                    Case Else
                        Sp2 = Sp2 & " (west/süd)"
                End Select
        End Select
        Me.P03_ZeileEinfuegen(3, Sp1, Sp2)

        Sp1 = "Als Start-Gleis verwendet"
        ' Values outside 0–3 are shown as not used.
        Select Case PlanEx_Main.GlAnl_Start(Glx, GLy)
            Case 0
                Sp2 = "nein"
            Case 1
                Sp2 = "ja"
            Case 2
                Sp2 = "ja mit Folgeziel"
            Case 3
                Sp2 = "ja und mit Folgeziel"
            Case Else
                Sp2 = "nein"
        End Select
        Me.P03_ZeileEinfuegen(4, Sp1, Sp2)

        Sp1 = "Als Ziel-Gleis verwendet"
        If PlanEx_Main.GlAnl_Ziel(Glx, GLy) = False Then
            Sp2 = "nein"
        Else
            Sp2 = "ja"
        End If
        Me.P03_ZeileEinfuegen(5, Sp1, Sp2)

        Sp1 = "Gleis-Nummer(n)"
        Sp2 = PlanEx_Main.GlAnl_GleisNummer(Glx, GLy).ToString
        GleisNr = PlanEx_Main.GlAnl_GleisNummer(Glx, GLy)

        ' Symbols below 14 use consecutive track numbers starting at the cell's number, and
        ' GlSym_AnzGlTyp for symbol and orientation gives how many. For example, number 12 with a
        ' count of 3 shows "12,13,14".
        If PlanEx_Main.GlAnl_GleisSymbol(Glx, GLy) < 14 Then
            ' ---- Liniengleis, Verzweiger, Trennung, Kreuzung
            For GleisSeg As Byte = 1 To (PlanEx_Main.GlSym_AnzGlTyp(PlanEx_Main.GlAnl_GleisSymbol(Glx, GLy), PlanEx_Main.GlAnl_Ausrichtung(Glx, GLy)) - 1)
                GleisNr += 1
                Sp2 = Sp2 & ","
                Sp2 = Sp2 & GleisNr.ToString
            Next
        Else
            ' ---- Bahnhofsgleis
            For GleisSeg As Byte = 1 To 9
                If PlanEx_Main.GlSym_BahnstGlTeile(GleisSeg) = 0 Then Exit For
                GleisNr += 1
                Sp2 = Sp2 & ","
                Sp2 = Sp2 & GleisNr.ToString
            Next
        End If

        Me.P03_ZeileEinfuegen(6, Sp1, Sp2)

        Sp1 = "Weiche-o.Kreuzung-Nr."
        If PlanEx_Main.GlAnl_LfdWeicheId(Glx, GLy) = 0 Then
            Sp2 = "keine Weiche/Kreuzung"
        Else
            GleisNr = PlanEx_Main.GlAnl_LfdWeicheId(Glx, GLy)
            ' The segment count depends on the symbol: 4–8, 11 and 12 have one segment, 9 has two
            ' and all others four. Segment numbers continue consecutively from LfdWeicheId.
            Select Case PlanEx_Main.GlAnl_GleisSymbol(Glx, GLy)
                Case 4 To 8, 11, 12
                    AnzGleissegmente = 1
                Case 9
                    AnzGleissegmente = 2
                Case Else
                    AnzGleissegmente = 4
            End Select

            Sp2 = PlanEx_Main.GlAnl_LfdWeicheId(Glx, GLy).ToString
            ' From character 5 onward, GlAnl_Laterne holds one character per segment, either "-"
            ' or a digit naming a position in the same string. The character at that position is
            ' appended to the segment's number; for example, character 5 = "2" appends character
            ' 2.
            If Mid(PlanEx_Main.GlAnl_Laterne(Glx, GLy), 5, 1) <> "-" Then
                Dim GleisAdr As Byte = Mid(PlanEx_Main.GlAnl_Laterne(Glx, GLy), 5, 1)
                Sp2 = Sp2 & Mid(PlanEx_Main.GlAnl_Laterne(Glx, GLy), GleisAdr, 1)
            End If

            ' --- Laterne Gleisseg.B.
            For Lat As Byte = 2 To AnzGleissegmente
                GleisNr = GleisNr + 1
                Sp2 = Sp2 & ","
                Sp2 = Sp2 & GleisNr.ToString
                If Mid(PlanEx_Main.GlAnl_Laterne(Glx, GLy), Lat + 4, 1) <> "-" Then
                    Dim GleisAdr As Byte = Mid(PlanEx_Main.GlAnl_Laterne(Glx, GLy), Lat + 4, 1)
                    Sp2 = Sp2 & Mid(PlanEx_Main.GlAnl_Laterne(Glx, GLy), GleisAdr, 1)
                End If
            Next

            ' Symbol 10 additionally shows GlAnl_DKWLat when BS1_DKW_Laterne is set.
            If PlanEx_Main.GlAnl_GleisSymbol(Glx, GLy) = 10 And PlanEx_Main.BS1_DKW_Laterne Then Sp2 = Sp2 & " BS1-Laterne=" & PlanEx_Main.GlAnl_DKWLat(Glx, GLy)
        End If
        Me.P03_ZeileEinfuegen(7, Sp1, Sp2)

        Sp1 = "Konflikt-Punkt"
        If PlanEx_Main.GlAnl_ZielKonflikt(Glx, GLy) Then
            Sp2 = "ja"
        Else
            Sp2 = "nein"
        End If
        Me.P03_ZeileEinfuegen(8, Sp1, Sp2)

        Dim iGlx As Byte
        Sp1 = "Rel. Start-Adresse Länge"
        ' iGlx is a Byte, so the cell must not lie before Glx_Low or the conversion overflows. The
        ' length is LaengeObj per hundred columns; for example, 250 with an offset of 4 gives
        ' 10.00.
        iGlx = Glx - PlanEx_Main.Glx_Low
        Dim SLaenge As Decimal = PlanEx_Main.GlAnl_LaengeObj * iGlx / 100
        Sp2 = SLaenge.ToString("###0.00")
        Me.P03_ZeileEinfuegen(10, Sp1, Sp2)

        Sp1 = "Rel. Start-Adresse Breite"
        Dim iGly As Byte
        ' The width is the number of rows from Gly_Low times GlAnl_Abstand, with the same Byte
        ' precondition as above. For example, 3 rows at 1.5 give 4.50.
        iGly = GLy - PlanEx_Main.Gly_Low
        Dim SBreite As Decimal = PlanEx_Main.GlAnl_Abstand * iGly
        Sp2 = SBreite.ToString("###0.00")
        Me.P03_ZeileEinfuegen(11, Sp1, Sp2)

        Sp1 = "Fehler-Nr."
        If PlanEx_Main.GlAnl_FehlerNr(Glx, GLy) = 0 Then
            Sp2 = "fehlerfrei"
        Else
            Sp2 = PlanEx_Main.GlAnl_FehlerNr(Glx, GLy).ToString
        End If
        Me.P03_ZeileEinfuegen(12, Sp1, Sp2)

    End Sub
    ''' <summary>
    ''' Adds one row, with the index in the hidden first column and the property and value in
    ''' columns 1 and 2. Both columns are set to left alignment again on every call.
    ''' </summary>
    Private Sub P03_ZeileEinfuegen(ByRef z As Byte, ByRef SpEigenschaft As String, ByRef SpWert As String)
        ' --- Eine Tabellen-Zeile einfügen

        With Me.ListView1
            Dim ListItem As New System.Windows.Forms.ListViewItem(CStr(z))
            Me.ListView1.Columns(1).TextAlign = System.Windows.Forms.HorizontalAlignment.Left
            Me.ListView1.Columns(2).TextAlign = System.Windows.Forms.HorizontalAlignment.Left

            ListItem.SubItems.Add(SpEigenschaft)
            ListItem.SubItems.Add(SpWert)
            Me.ListView1.Items.Add(ListItem)
        End With


    End Sub
    ''' <summary>
    ''' Turns a value into a comma-separated list of its set bit positions, where bit value 1 is
    ''' position 1 and 32 is position 6.
    ''' </summary>
    Private Sub P04_KontaktPositionenErmitteln(ByVal a As Byte, ByRef Liste As String)
        ' --- Ausgabe steht in Liste

        ' Eingabe:
        '   a .. Bit-Zahl (0-31-15-7-3-1)
        ' Ausgabe:
        '   Liste .. Ausgabe der gesetzten Bits, z.B. 1,4,6


        Dim Bitttlg(6) As Boolean
        Dim ListeCount As Byte = 0
        Dim z, aneu As Byte


        For z = 1 To 6
            Bitttlg(z) = False
        Next

        ' Each pass removes the largest power of two that is not above a. For example, 41 takes 32
        ' (position 6) leaving 9, then 8 (position 4) leaving 1, then 1 (position 1), which gives
        ' "1,4,6".
        Do
            aneu = a
            If aneu > 31 Then
                Bitttlg(6) = True
                a = a - 32

            ElseIf aneu > 15 Then
                Bitttlg(5) = True
                a = a - 16

            ElseIf aneu > 7 Then
                Bitttlg(4) = True
                a = a - 8

            ElseIf aneu > 3 Then
                Bitttlg(3) = True
                a = a - 4

            ElseIf aneu > 1 Then
                Bitttlg(2) = True
                a = a - 2

            Else
                Bitttlg(1) = True
                a = a - 1

            End If
            If a = 0 Then Exit Do

        Loop

        For z = 1 To 6
            If Bitttlg(z) Then
                ' Liste is appended to and never cleared, so any earlier content stays in front.
                ' Commas go only between entries added here.
                If ListeCount > 0 Then Liste = Liste & ","
                Liste = Liste & z.ToString
                ListeCount += 1
            End If
        Next

    End Sub

End Class
