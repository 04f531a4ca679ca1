''' <summary>
''' Lists the contradictions P73_WiderspruecheVerwalten collected in the DiWid_ tables (row
''' numbers are already 1-based there). Display only.
''' </summary>
Public Class Form27

    Private Sub Form27_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer
        Dim Itm As ListViewItem

        With ListView1
            ' ListView.Clear removes the columns as well as the items, so the four columns below
            ' are added fresh on each load without piling up.
            .Clear()
            .Columns.Add("Zeile", 60, HorizontalAlignment.Center)
            .Columns.Add("Züge", 280, HorizontalAlignment.Left)
            .Columns.Add("widerspricht Zeile", 120, HorizontalAlignment.Center)
            .Columns.Add("Züge", 230, HorizontalAlignment.Left)

            ' DiWid_Index counts the stored contradictions; when it is 0 the list shows only its
            ' headers.
            For i = 0 To DiWid_Index - 1
                ' Subitems must be added in column order: row, moves, contradicting row, its
                ' moves.
                Itm = New ListViewItem(DiWid_DiPlaZeiQ(i).ToString)
                Itm.SubItems.Add(DiWid_DiPlaFilQ(i))
                Itm.SubItems.Add(DiWid_DiPlaZeiZ(i).ToString)
                Itm.SubItems.Add(DiWid_DiPlaFilZ(i))
                .Items.Add(Itm)
            Next
        End With

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

End Class
