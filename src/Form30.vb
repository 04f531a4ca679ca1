''' <summary>
''' Individual signal per start/target address (StaZi_Signal). A change re-reads the signal
''' functions (P80) and resets the Fahrt/Halt settings of the plan rows that use the address;
''' those rows are reported with H-F30-P0301.
''' </summary>
Public Class Form30

    Private Sub Form30_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer

        ComboBox1.Items.Clear()
        If Signale IsNot Nothing Then
            For i = 0 To Math.Min(CInt(SignaleAnz), Signale.GetUpperBound(0))
                ComboBox1.Items.Add(If(Signale(i), ""))
            Next
        End If

        P01_ListeAufbauen()

    End Sub

    ''' <summary>
    ''' One row per address up to the first unused one (StaZi_Gleis_X = 255, as in P80); the Tag
    ''' holds the StaZi index.
    ''' </summary>
    Private Sub P01_ListeAufbauen()

        Dim i As Byte
        Dim Buchst As Char
        Dim Itm As ListViewItem

        With ListView1
            .Clear()
            .Columns.Add("Adresse", 70, HorizontalAlignment.Center)
            .Columns.Add("Signal", 420, HorizontalAlignment.Left)
            For i = 0 To 51
                If StaZi_Gleis_X(i) = 255 Then Exit For
                P94_BuchstabenKennungErmitteln(i, Buchst)
                Itm = New ListViewItem(Buchst.ToString)
                Itm.SubItems.Add(If(StaZi_Signal(i), ""))
                Itm.Tag = i
                .Items.Add(Itm)
            Next
        End With

    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        ComboBox1.SelectedIndex = ComboBox1.Items.IndexOf(If(StaZi_Signal(CByte(ListView1.SelectedItems(0).Tag)), ""))

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' --- Signal zuweisen

        Dim a As Byte
        Dim n As Integer
        Dim Zeilen As String = ""

        If ListView1.SelectedItems.Count = 0 Or ComboBox1.SelectedIndex < 0 Then
            Beep()
            Exit Sub
        End If
        a = CByte(ListView1.SelectedItems(0).Tag)
        If ComboBox1.SelectedItem.ToString = StaZi_Signal(a) Then Exit Sub

        StaZi_Signal(a) = ComboBox1.SelectedItem.ToString
        P80_SignalDetailsErmitteln()

        ' The old Fahrt/Halt settings refer to the old signal: back to the defaults of Form9
        ' (function signal: function 2 / Halt 1; other signals: step 1 = Fahrt 1 / Halt 2).
        For n = 0 To CInt(DiPla_Index) - 1
            If DiPla_StartGleis(n) = 255 Then Exit For
            If DiPla_StartGleis(n) = a Then
                P02_Grundstellen(a, DiPla_SigStFahrt(n), DiPla_SigStHalt(n))
                Zeilen &= If(Zeilen = "", "", ", ") & (n + 1).ToString
            ElseIf DiPla_ZielGleisPlus(n) And DiPla_ZielGleise(n, 0) = a Then
                P02_Grundstellen(a, DiPla_SigStFoZiFahrt(n), DiPla_SigStFoZiHalt(n))
                Zeilen &= If(Zeilen = "", "", ", ") & (n + 1).ToString
            End If
        Next

        KzVeraendert = True

        If Zeilen <> "" Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "H"c
            Fehl_Code = "H-F30-P0301"
            Fehl_Inserts(0) = Zeilen
            P99_FehlerBehandlung()
        End If

        ' P80 may have replaced a signal without ini file, so the list is rebuilt from StaZi.
        P01_ListeAufbauen()

    End Sub

    Private Sub P02_Grundstellen(ByVal a As Byte, ByRef Fahrt As Byte, ByRef Halt As Byte)
        If StaZi_SigKzFunc(a) Then
            Fahrt = 2
            Halt = 1
        Else
            Fahrt = 1
            Halt = 2
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class
