''' <summary>
''' Dialog that edits the track settings kept on PlanEx_Main: track style, height, spacing, angle,
''' radius, build variant and overhead line. Load copies the stored values into the controls and
''' into the Gleis_* fields. Each Validating handler normalises its box and checks the range, then
''' either keeps the value or reports an E-F04 code and puts the stored value back. Button2 runs
''' P01, which passes the Gleis_* values to P65_BlockParameterLesen and writes everything back only
''' when KzSymbolFehler stays unset; on refusal the dialog stays open. Both buttons set KzGruDaAend
''' before closing, and each Enter handler turns validation back on for its box after the buttons
''' switched it off.
''' </summary>
Public Class Form4
    Dim P As New PlanEx_Main

    ''' <summary>
    ''' Scratch value shared by the TextBox3 to TextBox5 validators; TextBox2_Validating declares
    ''' its own Decimal of the same name.
    ''' </summary>
    Dim Zahl As Single
    ''' <summary>
    ''' Last accepted spacing, angle and radius; P01 checks these, not the box texts, with
    ''' P65_BlockParameterLesen.
    ''' </summary>
    Dim Gleis_Abstand As Single
    Dim Gleis_Winkel As Single
    Dim Gleis_Radius As Single
    Private Sub Form4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Int16
        ComboBox1.BeginUpdate()
        ' GleisStileAnz is the last index, not the count, so the loop adds GleisStileAnz + 1
        ' names.
        For i = 0 To PlanEx_Main.GleisStileAnz
            ComboBox1.Items.Add(PlanEx_Main.GleisStile(i))
        Next
        ComboBox1.EndUpdate()
        ComboBox1.SelectedIndex = 0
        ' i is passed ByRef and comes back as the index whose id equals GlAnl_StilId, or 0 if none
        ' matches.
        P02_AktuellenGleisstilEinstellen(i)

        ComboBox1.SelectedIndex = i

        RadioButton4.Checked = True
        RadioButton5.Checked = False
        RadioButton6.Checked = False

        ' A value outside 0 to 2 leaves the default RadioButton4 checked.
        Select Case PlanEx_Main.BauAuspraegung
            Case 0
                RadioButton4.Checked = True
            Case 1
                RadioButton5.Checked = True
            Case 2
                RadioButton6.Checked = True
        End Select

        ' Setting Text afterwards selects by the stored style name, which can override the index
        ' chosen by id.
        ComboBox1.Text = PlanEx_Main.GlAnl_Stil
        ' Height is stored in hundredths, so a stored 1234 shows as 12.34 with the culture's
        ' decimal sign.
        TextBox2.Text = (PlanEx_Main.GlAnl_GlHoehe / 100).ToString("###0.00")
        TextBox3.Text = PlanEx_Main.GlAnl_Abstand.ToString("###0.00")
        TextBox4.Text = PlanEx_Main.GlAnl_Winkel.ToString("###0.00")
        TextBox5.Text = PlanEx_Main.GlAnl_Radius.ToString("###0.00")
        CheckBox1.Checked = PlanEx_Main.GlAnl_Oberleitung

        ' Seeding the fields lets P01 check the stored values when the user validates none of the
        ' boxes.
        Gleis_Abstand = PlanEx_Main.GlAnl_Abstand
        Gleis_Winkel = PlanEx_Main.GlAnl_Winkel
        Gleis_Radius = PlanEx_Main.GlAnl_Radius

    End Sub


    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' FindString returns -1 when no item starts with the text, and SelectedIndex -1 clears the
        ' selection.
        Dim Pos As Int16 = CShort(ComboBox1.FindString(TextBox1.Text))
        ComboBox1.SelectedIndex = Pos
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Validation is turned off for all five boxes before P01 reads them and before the form
        ' closes.
        TextBox1.CausesValidation = False
        TextBox2.CausesValidation = False
        TextBox3.CausesValidation = False
        TextBox4.CausesValidation = False
        TextBox5.CausesValidation = False
        P01_AnlageDatenAendern()
        ' A refused check leaves the dialog open, and KzGruDaAend is not set.
        If PlanEx_Main.KzSymbolFehler Then GoTo M02_Exit
        PlanEx_Main.P98_FehlerBehandlungGrundstellen()
        PlanEx_Main.Fehl_Art = "H"
        PlanEx_Main.Fehl_Code = "H-F04-BT200"
        PlanEx_Main.Fehl_Detail = True
        PlanEx_Main.P99_FehlerBehandlung()
        'Grundstellung der Kennzeichen der Anlage.dat
        PlanEx_Main.KzGruDaAend = True
        Me.Close()
M02_Exit:
    End Sub


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        TextBox1.CausesValidation = False
        TextBox2.CausesValidation = False
        TextBox3.CausesValidation = False
        TextBox4.CausesValidation = False
        TextBox5.CausesValidation = False
        'kein Schreibzugriff auf die Anlage.dat
        PlanEx_Main.KzGruDaAend = False
        Me.Close()
    End Sub

    Private Sub TextBox2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Enter
        ' Turns validation back on for the box being entered after Button2 or Button3 turned it
        ' off.
        DirectCast(sender, TextBox).CausesValidation = True
    End Sub

    ''' <summary>
    ''' Out-of-range, empty or unparsable input is reported and reset to the stored height.
    ''' e.Cancel is only ever set False, so focus is not held.
    ''' </summary>
    Private Sub TextBox2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox2.Validating
        Dim Zahl As Decimal
        Dim I As Byte
        If TextBox2.Text = "" Then
            ' Every report uses this order: P98 resets the error state, Fehl_Art, Fehl_Code and
            ' Fehl_Detail are set, then P99 reports.
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"
            PlanEx_Main.Fehl_Code = "E-F04-TB200"
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            TextBox2.Text = (PlanEx_Main.GlAnl_GlHoehe / 100).ToString("###0.00")
            GoTo M02_Exit
        End If
        ' Each dot becomes a comma before conversion, so "1.25" is converted as "1,25".
        For I = 1 To Len(RTrim(TextBox2.Text))
            If Mid(TextBox2.Text, I, 1) = "." Then
                Mid(TextBox2.Text, I, 1) = ","
            End If
        Next I
        Try
            ' Convert.ToDecimal parses with the current culture; text it cannot parse lands in the
            ' Catch with code TB202.
            Zahl = Convert.ToDecimal(TextBox2.Text)
            ' The range -100 to 100 keeps the later hundredths value within Int16: 100 becomes
            ' 10000 in P01.
            If Zahl < -100 Or Zahl > 100 Then
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "E"
                PlanEx_Main.Fehl_Code = "E-F04-TB201"
                PlanEx_Main.Fehl_Detail = False
                PlanEx_Main.P99_FehlerBehandlung()
                TextBox2.Text = (PlanEx_Main.GlAnl_GlHoehe / 100).ToString("###0.00")
                GoTo M02_Exit
            End If
        Catch
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"
            PlanEx_Main.Fehl_Code = "E-F04-TB202"
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            TextBox2.Text = (PlanEx_Main.GlAnl_GlHoehe / 100).ToString("###0.00")
            GoTo M02_Exit
        End Try

        ' The accepted height lives only in the box text; P01 reads it from there.
        TextBox2.Text = Zahl.ToString("###0.00")

        e.Cancel = False

M02_Exit:
    End Sub

    Private Sub TextBox3_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Enter
        DirectCast(sender, TextBox).CausesValidation = True
    End Sub

    Private Sub TextBox3_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox3.Validating
        Dim I As Byte
        ' In each failure branch the box and the Gleis_Abstand field are both reset, so a refused
        ' spacing never reaches P01.
        If TextBox3.Text = "" Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"
            PlanEx_Main.Fehl_Code = "E-F04-TB300"
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            TextBox3.Text = PlanEx_Main.GlAnl_Abstand.ToString("###0.00")
            Gleis_Abstand = PlanEx_Main.GlAnl_Abstand
            GoTo M02_Exit
        End If
        For I = 1 To Len(RTrim(TextBox3.Text))
            If Mid(TextBox3.Text, I, 1) = "." Then
                Mid(TextBox3.Text, I, 1) = ","
            End If
        Next I
        Try
            ' Converts into the class-level Zahl, which is Single here.
            Zahl = Convert.ToSingle(TextBox3.Text)
            ' Spacing must lie from 3 to 15 inclusive; 2.99 is refused with TB301.
            If Zahl < 3 Or Zahl > 15 Then
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "E"
                PlanEx_Main.Fehl_Code = "E-F04-TB301"
                PlanEx_Main.Fehl_Detail = False
                PlanEx_Main.P99_FehlerBehandlung()
                TextBox3.Text = PlanEx_Main.GlAnl_Abstand.ToString("###0.00")
                Gleis_Abstand = PlanEx_Main.GlAnl_Abstand
                GoTo M02_Exit
            End If
        Catch
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"
            PlanEx_Main.Fehl_Code = "E-F04-TB302"
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            TextBox3.Text = PlanEx_Main.GlAnl_Abstand.ToString("###0.00")
            Gleis_Abstand = PlanEx_Main.GlAnl_Abstand
            GoTo M02_Exit
        End Try
        ' The field takes the value only after the range check passes.
        Gleis_Abstand = Zahl
        TextBox3.Text = Zahl.ToString("##0.00")
        e.Cancel = False
M02_Exit:
    End Sub

    Private Sub TextBox4_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Enter
        DirectCast(sender, TextBox).CausesValidation = True
    End Sub

    Private Sub TextBox4_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox4.Validating
        Dim I As Byte
        If TextBox4.Text = "" Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"
            PlanEx_Main.Fehl_Code = "E-F04-TB400"
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            TextBox4.Text = PlanEx_Main.GlAnl_Winkel.ToString("###0.00")
            Gleis_Winkel = PlanEx_Main.GlAnl_Winkel
            GoTo M02_Exit
        End If
        For I = 1 To Len(RTrim(TextBox4.Text))
            If Mid(TextBox4.Text, I, 1) = "." Then
                Mid(TextBox4.Text, I, 1) = ","
            End If
        Next I
        Try
            Zahl = Convert.ToSingle(TextBox4.Text)
            ' Upper bound is 19.201, so 19.2 passes and 19.21 is refused with TB401.
            If Zahl < 3 Or Zahl > 19.201 Then
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "E"
                PlanEx_Main.Fehl_Code = "E-F04-TB401"
                PlanEx_Main.Fehl_Detail = False
                PlanEx_Main.P99_FehlerBehandlung()
                TextBox4.Text = PlanEx_Main.GlAnl_Winkel.ToString("###0.00")
                Gleis_Winkel = PlanEx_Main.GlAnl_Winkel
                GoTo M02_Exit
            End If
        Catch
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"
            PlanEx_Main.Fehl_Code = "E-F04-TB402"
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            TextBox4.Text = PlanEx_Main.GlAnl_Winkel.ToString("###0.00")
            Gleis_Winkel = PlanEx_Main.GlAnl_Winkel
            GoTo M02_Exit
        End Try
        Gleis_Winkel = Zahl
        ' "#0.00" shows 3 as 3.00.
        TextBox4.Text = Zahl.ToString("#0.00")
        e.Cancel = False
M02_Exit:
    End Sub

    Private Sub TextBox5_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Enter
        DirectCast(sender, TextBox).CausesValidation = True
    End Sub

    Private Sub TextBox5_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox5.Validating
        Dim I As Byte
        If TextBox5.Text = "" Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"
            PlanEx_Main.Fehl_Code = "E-F04-TB500"
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            TextBox5.Text = PlanEx_Main.GlAnl_Radius.ToString("###0.00")
            Gleis_Radius = PlanEx_Main.GlAnl_Radius
            GoTo M02_Exit
        End If
        For I = 1 To Len(RTrim(TextBox5.Text))
            If Mid(TextBox5.Text, I, 1) = "." Then
                Mid(TextBox5.Text, I, 1) = ","
            End If
        Next I
        Try
            Zahl = Convert.ToSingle(TextBox5.Text)
            ' Radius must lie from 50 to 1000 inclusive.
            If Zahl < 50 Or Zahl > 1000 Then
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "E"
                PlanEx_Main.Fehl_Code = "E-F04-TB501"
                PlanEx_Main.Fehl_Detail = False
                PlanEx_Main.P99_FehlerBehandlung()
                TextBox5.Text = PlanEx_Main.GlAnl_Radius.ToString("###0.00")
                Gleis_Radius = PlanEx_Main.GlAnl_Radius
                GoTo M02_Exit
            End If
        Catch
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"
            PlanEx_Main.Fehl_Code = "E-F04-TB502"
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            TextBox5.Text = PlanEx_Main.GlAnl_Radius.ToString("###0.00")
            Gleis_Radius = PlanEx_Main.GlAnl_Radius
            GoTo M02_Exit
        End Try
        Gleis_Radius = Zahl
        ' "#000" drops the decimals and pads to three digits: 75.6 shows as 076 while Gleis_Radius
        ' keeps 75.6, and P01 later stores the radius from the text.
        TextBox5.Text = Zahl.ToString("#000")
        e.Cancel = False
M02_Exit:
    End Sub
    ''' <summary>
    ''' Runs the block check on the accepted values, then on success copies every control back to
    ''' PlanEx_Main; on refusal it restores the stored spacing, angle and radius.
    ''' </summary>
    Private Sub P01_AnlageDatenAendern()
        ' The trailing 0 is passed unchanged; the three values come from the fields, not the box
        ' texts.
        PlanEx_Main.P65_BlockParameterLesen(Gleis_Winkel, Gleis_Abstand, Gleis_Radius, 0)
        If PlanEx_Main.KzSymbolFehler Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "E"
            PlanEx_Main.Fehl_Code = "E-F04-P0100"
            PlanEx_Main.Fehl_Detail = False
            PlanEx_Main.P99_FehlerBehandlung()
            ' Box texts and fields are reset together so both hold the stored values again.
            TextBox3.Text = PlanEx_Main.GlAnl_Abstand.ToString("###0.00")
            TextBox4.Text = PlanEx_Main.GlAnl_Winkel.ToString("###0.00")
            TextBox5.Text = PlanEx_Main.GlAnl_Radius.ToString("###0.00")


            Gleis_Abstand = PlanEx_Main.GlAnl_Abstand
            Gleis_Winkel = PlanEx_Main.GlAnl_Winkel
            Gleis_Radius = PlanEx_Main.GlAnl_Radius
            ' The check set the shared switch lengths from the refused values: set them again from
            ' the stored ones; the refusal stands.
            PlanEx_Main.P65_BlockParameterLesen(Gleis_Winkel, Gleis_Abstand, Gleis_Radius, 0)
            ' Set after the second check so Button2 sees the refusal whatever that call left in
            ' the flag.
            PlanEx_Main.KzSymbolFehler = True
        Else
            'Gleisstileid ermitteln
            PlanEx_Main.GlAnl_Stil = ComboBox1.Text
            Dim i As Int16

            For i = 0 To PlanEx_Main.GleisStileAnz
                If PlanEx_Main.GlAnl_Stil = PlanEx_Main.GleisStile(i) Then
                    PlanEx_Main.GlAnl_StilId = PlanEx_Main.GleisStileId(i)
                    Exit For
                End If
            Next

            ' For text read as 12.34 this stores 1234; CShort rounds any third decimal place.
            PlanEx_Main.GlAnl_GlHoehe = CShort(Convert.ToDecimal(TextBox2.Text) * 100)
            ' These three are read from the box texts, so they carry the formatting the validators
            ' applied.
            PlanEx_Main.GlAnl_Abstand = Convert.ToSingle(TextBox3.Text)
            PlanEx_Main.GlAnl_Winkel = Convert.ToSingle(TextBox4.Text)
            PlanEx_Main.GlAnl_Radius = Convert.ToSingle(TextBox5.Text)
            ' Only one radio button can be checked, so exactly one of these assignments takes
            ' effect.
            If RadioButton4.Checked Then PlanEx_Main.BauAuspraegung = 0
            If RadioButton5.Checked Then PlanEx_Main.BauAuspraegung = 1
            If RadioButton6.Checked Then PlanEx_Main.BauAuspraegung = 2


            'lesen
            PlanEx_Main.GlAnl_Oberleitung = CheckBox1.Checked
        End If

    End Sub
    ''' <summary>
    ''' Returns its result through the ByRef loop variable: with ids 5, 7, 9 and GlAnl_StilId 7,
    ''' Exit Sub leaves x at 1.
    ''' </summary>
    Private Sub P02_AktuellenGleisstilEinstellen(ByRef x As Int16)
        Dim Id As Int16
        Dim IdAkt As Int16
        Id = PlanEx_Main.GlAnl_StilId
        For x = 0 To PlanEx_Main.GleisStileAnz
            IdAkt = PlanEx_Main.GleisStileId(x)
            If Id = IdAkt Then Exit Sub
        Next
        ' No id matched, so the first style is used.
        x = 0
    End Sub

End Class
