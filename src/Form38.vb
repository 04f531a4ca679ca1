''' <summary>
''' Activation request by e-mail (CIDArt "M"). It collects and builds the request text as Form39
''' does and then tries to open an e-mail with it. It sets nothing the caller reads; P90 ends the
''' program afterwards.
''' </summary>
Public Class Form38

    Protected Overrides Sub P02_AnforderungWeitergeben()

        Try
            Process.Start("mailto:?subject=" & Uri.EscapeDataString("" & CIDTxt) & "&body=" & Uri.EscapeDataString(TextBox6.Text))
        Catch ex As Exception
            ' The text stays in TextBox6 so it can be copied into a mail by hand.
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "H"c
            Fehl_Code = "H-F38-P0401"
            Fehl_Detail = True
            P99_FehlerBehandlung()
        End Try

    End Sub

End Class
