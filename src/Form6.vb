''' <summary>
''' Block dialog of the editor (P30_BlockEdit). The caller fills TextBox1..6 with the source block
''' and the target corner and afterwards reads Block_Funkt (0 = nothing to do), Block_ZielBerLoeschen
''' and BloZielx/y_Low/High.
''' </summary>
Public Class Form6

    Private Sub Form6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any close other than a confirmed OK (Abbrechen, X, a refused check) leaves 0.
        Block_Funkt = 0
        Block_ZielBerLoeschen = False

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' --- OK

        Dim ZxL, ZxH, ZyL, ZyH As Integer
        Dim Ueberschneidung, Belegt As Boolean
        Dim x, y As Integer

        ' Zielbereich = Ziel-Ecke + Größe des Quell-Blocks
        ZxL = BloZix
        ZyL = BloZiy
        ZxH = ZxL + (CInt(Blockx_High) - CInt(Blockx_Low))
        ZyH = ZyL + (CInt(Blocky_High) - CInt(Blocky_Low))

        If ZxH > 100 Or ZyH > 100 Then
            ' The caller would index outside the 0..100 grid, so the dialog ends with Block_Funkt 0.
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F"c
            Fehl_Code = "F-F06-MSG01"
            P99_FehlerBehandlung()
            Me.Close()
            Exit Sub
        End If

        Ueberschneidung = Not (ZxL > Blockx_High Or ZxH < Blockx_Low Or ZyL > Blocky_High Or ZyH < Blocky_Low)

        If Ueberschneidung Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F"c
            Fehl_Code = "F-F06-BT101"
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            P99_FehlerBehandlung()
            If Fehl_RetOpt2 = True Then
                Me.Close()
                Exit Sub
            End If
        End If

        ' The caller clears the target area before it takes the source block out, so with an
        ' overlap clearing would destroy source squares: then the target is never cleared.
        Block_ZielBerLoeschen = CheckBox1.Checked And Not Ueberschneidung

        If Block_ZielBerLoeschen = False Then
            ' Only squares outside the source block count; the source is taken out before placing.
            For x = ZxL To ZxH
                For y = ZyL To ZyH
                    If x >= Blockx_Low And x <= Blockx_High And y >= Blocky_Low And y <= Blocky_High Then Continue For
                    If GlAnl_GleisSymbol(x, y) <> 255 Then Belegt = True
                Next
            Next
            If Belegt Then
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "F"c
                Fehl_Code = "F-F06-BT100"
                Fehl_KzOpt1 = True
                Fehl_TextOpt1 = "Ja"
                Fehl_KzOpt2 = True
                Fehl_TextOpt2 = "Nein"
                P99_FehlerBehandlung()
                ' Nein keeps the dialog open: the target can still be cleared or the action cancelled.
                If Fehl_RetOpt2 = True Then Exit Sub
            End If
        End If

        BloZielx_Low = ZxL
        BloZielx_High = ZxH
        BloZiely_Low = ZyL
        BloZiely_High = ZyH

        ' 1 = verschieben, 5 = kopieren; +1 horizontal, +2 vertikal, +3 beide Spiegelungen
        If RadioButton2.Checked Then Block_Funkt = 5 Else Block_Funkt = 1
        If RadioButton4.Checked Then Block_Funkt += 1
        If RadioButton5.Checked Then Block_Funkt += 2
        If RadioButton6.Checked Then Block_Funkt += 3

        Me.Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' --- Abbrechen
        Block_Funkt = 0
        Block_ZielBerLoeschen = False
        Me.Close()
    End Sub

End Class
