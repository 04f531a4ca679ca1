''' <summary>
''' Shows the activation request data (CIDArt "P"). It collects what P2703_MailTextErstellen needs
''' and shows the text built from P2701_FSCodeErmitteln and P2703 for copying. It sets nothing the
''' caller reads; P90 ends the program afterwards.
''' </summary>
Public Class Form39

    Private Sub Form39_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ComboBox1.SelectedIndex = 0
        TextBox6.Text = ""

    End Sub

    ''' <summary>
    ''' P2703 takes characters 1 to 11 of the licence number, so it needs at least 11; every
    ''' other field must be filled.
    ''' </summary>
    Private Sub P01_EingabenPruefen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged, TextBox2.TextChanged, TextBox3.TextChanged, TextBox4.TextChanged, TextBox5.TextChanged

        Button1.Enabled = Len(Trim(TextBox1.Text)) >= 11 And Trim(TextBox2.Text) <> "" And Trim(TextBox3.Text) <> "" _
                          And Trim(TextBox4.Text) <> "" And Trim(TextBox5.Text) <> ""

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim CIDA As String = ""
        Dim MailTxt As String = ""

        ' P2702 turns each character into a Byte, so characters outside the ANSI range fail here.
        Try
            P2701_FSCodeErmitteln(CIDA)
            P2703_MailTextErstellen(Trim(TextBox1.Text), CChar(Mid(ComboBox1.Text, 1, 1)), Trim(TextBox2.Text), _
                                    Trim(TextBox3.Text), Trim(TextBox4.Text), Trim(TextBox5.Text), CIDA, MailTxt)
        Catch ex As Exception
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"c
            Fehl_Code = "E-F05-BT101"
            Fehl_Detail = False
            P99_FehlerBehandlung()
            Exit Sub
        End Try

        TextBox6.Text = CIDTxt & vbCrLf & MailTxt
        P02_AnforderungWeitergeben()

    End Sub

    ''' <summary>Hands the request text in TextBox6 on; here it is only shown (Form38 adds the e-mail).</summary>
    Protected Overridable Sub P02_AnforderungWeitergeben()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Close()

    End Sub

End Class
