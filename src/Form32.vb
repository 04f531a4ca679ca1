''' <summary>
''' "Balken" view of a switch square (Form13, symbols 4-7, 9, 10): lists every planned route of
''' the service plan that runs over the switch at Posx/Posy, with the branch it takes there
''' (DiPla_Weg_W: N = Nord, M = Mitte, S = Süd). Display only.
''' </summary>
Public Class Form32

    Private Sub Form32_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim n, z, w As Integer
        Dim Buchst As Char
        Dim Stellung As String
        Dim Itm As ListViewItem

        Label1.Text = "Weiche Nr. " & GlAnl_LfdWeicheId(Posx, Posy).ToString & "   (X=" & Posx.ToString & ", Y=" & Posy.ToString & ")"

        With ListView1
            .Clear()
            .Columns.Add("Dienstplan-Zeile", 120, HorizontalAlignment.Center)
            .Columns.Add("Start", 80, HorizontalAlignment.Center)
            .Columns.Add("Ziel", 80, HorizontalAlignment.Center)
            .Columns.Add("Stellung", 150, HorizontalAlignment.Center)
        End With

        For n = 0 To CInt(DiPla_Index) - 1
            ' A start or first target of 255 ends the plan, as in P19/P95.
            If DiPla_StartGleis(n) = 255 Or DiPla_ZielGleise(n, 0) = 255 Then Exit For
            For z = 0 To 7
                If DiPla_ZielGleise(n, z) = 255 Then Exit For
                For w = 0 To DiPla_DimWeg
                    If DiPla_Weg_X(n, z, w) = Posx And DiPla_Weg_Y(n, z, w) = Posy Then
                        Select Case DiPla_Weg_W(n, z, w)
                            Case "N"c : Stellung = "Nord"
                            Case "M"c : Stellung = "Mitte"
                            Case "S"c : Stellung = "Süd"
                            Case Else : Continue For
                        End Select
                        Itm = New ListViewItem((n + 1).ToString)
                        P94_BuchstabenKennungErmitteln(DiPla_StartGleis(n), Buchst)
                        Itm.SubItems.Add(Buchst.ToString)
                        P94_BuchstabenKennungErmitteln(DiPla_ZielGleise(n, z), Buchst)
                        Itm.SubItems.Add(Buchst.ToString)
                        Itm.SubItems.Add(Stellung)
                        ListView1.Items.Add(Itm)
                    End If
                Next
            Next
        Next

        If ListView1.Items.Count = 0 Then
            Label1.Text = Label1.Text & ":  von keiner Dienstplan-Zeile befahren"
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

End Class
