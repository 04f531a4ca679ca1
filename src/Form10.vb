''' <summary>
''' Service-plan analysis (PlanEx_Main.FormDiPlaAnalyse). Shows the columns of the plan report
''' (Form8_DienstPlan.P95) for every plan row; a double click opens the conflicts of that row
''' (FormDiPlaKonflikte reads KonfliktZeile).
''' The instance is shared and created before any data exists: everything is set up in Load,
''' which runs again on every ShowDialog.
''' </summary>
Public Class Form10

    Private Sub Form10_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim n, h As Integer
        Dim Buchst As Char
        Dim Inhalt As String
        Dim Itm As ListViewItem
        Dim s As Byte

        With ListView1
            .Clear()
            .Columns.Add("Lfd.Nr.", 55, HorizontalAlignment.Center)
            .Columns.Add("Von Gleis", 70, HorizontalAlignment.Center)
            .Columns.Add("Ziel(e)", 90, HorizontalAlignment.Left)
            .Columns.Add("Züge", 180, HorizontalAlignment.Left)
            .Columns.Add("Umk.", 45, HorizontalAlignment.Center)
            .Columns.Add("Verz.", 50, HorizontalAlignment.Right)
            .Columns.Add("Prio", 45, HorizontalAlignment.Center)
            .Columns.Add("Signal", 200, HorizontalAlignment.Left)
            .Columns.Add("Zw.Weg", 55, HorizontalAlignment.Center)
            .Columns.Add("Sound bei Halt", 130, HorizontalAlignment.Left)
            .Columns.Add("Sound bei Fahrt", 130, HorizontalAlignment.Left)
            .Columns.Add("km/h Strecke", 95, HorizontalAlignment.Right)
        End With

        For n = 0 To CInt(DiPla_Index) - 1

            ' A start track or first target of 255 ends the plan, as in P95.
            If DiPla_StartGleis(n) = 255 Or DiPla_ZielGleise(n, 0) = 255 Then Exit For

            Itm = New ListViewItem((n + 1).ToString)

            P94_BuchstabenKennungErmitteln(DiPla_StartGleis(n), Buchst)
            Itm.SubItems.Add(Buchst.ToString)

            ' Ziele "A,B,C"; with a follow target the first separator is "+" ("A+B,C").
            P94_BuchstabenKennungErmitteln(DiPla_ZielGleise(n, 0), Buchst)
            Inhalt = Buchst.ToString
            For h = 1 To 7
                If DiPla_ZielGleise(n, h) = 255 Then Exit For
                P94_BuchstabenKennungErmitteln(DiPla_ZielGleise(n, h), Buchst)
                If h = 1 And DiPla_ZielGleisPlus(n) Then Inhalt &= "+" Else Inhalt &= ","
                Inhalt &= Buchst.ToString
            Next
            Itm.SubItems.Add(Inhalt)

            ' Züge: S = Standort-, R = Routen-, I = Rufnamen-Filter
            If Trim(DiPla_Filter(n, 0)) = "" Then
                Inhalt = "Alle Züge"
            Else
                If DiPla_StandFilter(n) Then
                    Inhalt = "S = "
                ElseIf DiPla_RoutenFilter(n) Then
                    Inhalt = "R = "
                Else
                    Inhalt = "I = "
                End If
                Inhalt &= DiPla_Filter(n, 0)
                For h = 1 To DiPla_DimFilter
                    If Trim(DiPla_Filter(n, h)) = "" Then Exit For
                    Inhalt &= "," & DiPla_Filter(n, h)
                Next
            End If
            Itm.SubItems.Add(Inhalt)

            Itm.SubItems.Add(If(DiPla_RichtUmkehr(n), "ja", "nein"))
            Itm.SubItems.Add(DiPla_Verzoegerung(n).ToString)
            Itm.SubItems.Add(If(DiPla_Prioritaet(n), "ja", "nein"))

            s = DiPla_StartGleis(n)
            If StaZi_SigKzFunc(s) Then
                Inhalt = StaZi_Signal(s) & " (" & StaZi_SigFunName(s, DiPla_SigStFahrt(n)) & ")"
            Else
                Inhalt = StaZi_Signal(s) & " ()"
            End If
            Itm.SubItems.Add(Inhalt)

            Itm.SubItems.Add(If(DiPla_ZweitWeg(n), "ja", "nein"))
            Itm.SubItems.Add(If(DiPla_KzSoundH(n), DiPla_SoundNameH(n), "kein Sound"))
            Itm.SubItems.Add(If(DiPla_KzSoundF(n), DiPla_SoundNameF(n), "kein Sound"))
            Itm.SubItems.Add(If(DiPla_StreGesch(n) <> 0, DiPla_StreGesch(n).ToString, "keine Vorgabe"))

            ListView1.Items.Add(Itm)

        Next

    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick

        If ListView1.FocusedItem Is Nothing Then Exit Sub
        ' Rows are listed in plan order from row 0, so the item index is the plan row.
        KonfliktZeile = CByte(ListView1.FocusedItem.Index)
        FormDiPlaKonflikte.ShowDialog()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

End Class
