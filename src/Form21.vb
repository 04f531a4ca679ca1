''' <summary>
''' Changes the details of the existing service-plan row DiPla_Index
''' (PlanEx_Main.FormAendDiePlaZeile, opened by Form8_DienstPlan.P94 with DiPla_Index set to the
''' selected row). Same fields and rules as the non-filter part of Form9. OK writes the row,
''' Abbrechen and X write nothing; DiPla_Index is never changed.
''' The instance is shared and created before any data exists: set up in Load only.
''' </summary>
Public Class Form21

    Private Zeile As Byte                   ' bearbeitete Dienstplan-Zeile (0-basiert)
    Private StartGl, FolgeGl As Byte        ' Start-Gleis und 1. Ziel-Gleis (Signal am Folgeziel)

    Private Sub Form21_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Buchst As Char
        Dim Ziele As String
        Dim h As Integer
        Dim Symbol, Ausricht As Byte

        Zeile = DiPla_Index
        StartGl = DiPla_StartGleis(Zeile)
        FolgeGl = DiPla_ZielGleise(Zeile, 0)

        ' Kopf: Zeile, Start und Ziele ("A+B,C" bei Folgeziel)
        P94_BuchstabenKennungErmitteln(FolgeGl, Buchst)
        Ziele = Buchst.ToString
        For h = 1 To 7
            If DiPla_ZielGleise(Zeile, h) = 255 Then Exit For
            P94_BuchstabenKennungErmitteln(DiPla_ZielGleise(Zeile, h), Buchst)
            If h = 1 And DiPla_ZielGleisPlus(Zeile) Then Ziele &= "+" Else Ziele &= ","
            Ziele &= Buchst.ToString
        Next
        P94_BuchstabenKennungErmitteln(StartGl, Buchst)
        Label1.Text = "Dienstplan-Zeile " & (Zeile + 1).ToString & ":   Start " & Buchst.ToString & "   Ziel(e) " & Ziele

        TextBox1.Text = DiPla_Verzoegerung(Zeile).ToString
        RadioButton1.Checked = DiPla_RichtUmkehr(Zeile)
        RadioButton2.Checked = Not DiPla_RichtUmkehr(Zeile)
        RadioButton3.Checked = DiPla_Prioritaet(Zeile)
        RadioButton4.Checked = Not DiPla_Prioritaet(Zeile)
        TextBox2.Text = DiPla_StreGesch(Zeile).ToString("000")

        ' Reversal and line speed depend on the symbol of the first target, as in Form9_Load:
        ' 3 (Kopfgleis) always reverses, 12 (Ausziehgleis) may reverse, others never; only the
        ' others allow a speed after departure.
        Symbol = GlAnl_GleisSymbol(StaZi_Gleis_X(FolgeGl), StaZi_Gleis_Y(FolgeGl))
        Ausricht = GlAnl_Ausrichtung(StaZi_Gleis_X(FolgeGl), StaZi_Gleis_Y(FolgeGl))
        Select Case Symbol
            Case 3
                RadioButton1.Enabled = True
                RadioButton2.Enabled = False
                TextBox2.Enabled = False
            Case 12
                RadioButton1.Enabled = Not (StaZi_Gleis_P(FolgeGl) = 255 Or DiPla_ZielGleisPlus(Zeile)) _
                                       And (Ausricht = 0 Or Ausricht = 2)
                RadioButton2.Enabled = True
                TextBox2.Enabled = False
            Case Else
                RadioButton1.Enabled = False
                RadioButton2.Enabled = True
                TextBox2.Enabled = True
        End Select

        ' Signal am Start-Gleis
        TextBox3.Text = StaZi_Signal(StartGl)
        P01_SignalListe(StartGl, ComboBox1, DiPla_SigStFahrt(Zeile))
        TextBox4.Text = DiPla_Sigkmh(Zeile).ToString

        ' Signal am 1. Ziel-Gleis, nur bei Folgeziel
        If DiPla_ZielGleisPlus(Zeile) Then
            GroupBox6.Enabled = True
            TextBox5.Text = StaZi_Signal(FolgeGl)
            P01_SignalListe(FolgeGl, ComboBox2, DiPla_SigStFoZiFahrt(Zeile))
            TextBox6.Text = DiPla_SigFokmh(Zeile).ToString
        Else
            GroupBox6.Enabled = False
            TextBox5.Text = ""
            ComboBox2.Items.Clear()
            TextBox6.Text = ""
        End If

        ' Sounds
        P02_SoundListe(ComboBox3, DiPla_SoundNameH(Zeile))
        P02_SoundListe(ComboBox4, DiPla_SoundNameF(Zeile))
        CheckBox1.Checked = DiPla_KzSoundH(Zeile)
        CheckBox2.Checked = DiPla_KzSoundF(Zeile)
        ComboBox3.Enabled = CheckBox1.Checked
        ComboBox4.Enabled = CheckBox2.Checked

        TextBox1.Select()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' --- Änderung übernehmen: first check everything, then write

        Dim Verz, Strecke, Sigkmh, Fokmh As Integer

        If Not P03_Zahl(TextBox1.Text, Verz) Then
            P05_Meldung("E-F21-BU101", Nothing) : TextBox1.Select() : Exit Sub
        End If
        If Verz > 3600 Then
            P05_Meldung("E-F21-BU102", Nothing) : TextBox1.Select() : Exit Sub
        End If

        If TextBox2.Enabled Then
            If Not P03_Zahl(TextBox2.Text, Strecke) OrElse Strecke > 400 Then
                P05_Meldung("E-F21-BU104", Nothing) : TextBox2.Select() : Exit Sub
            End If
        Else
            Strecke = DiPla_StreGesch(Zeile)
        End If

        If Not P03_Zahl(TextBox4.Text, Sigkmh) OrElse Sigkmh > 400 Then
            P05_Meldung("E-F21-BU105", Nothing) : TextBox4.Select() : Exit Sub
        End If
        If Not P04_SignalPruefen(StartGl, ComboBox1) Then
            P05_Meldung("E-F21-BU103", StaZi_Signal(StartGl)) : ComboBox1.Select() : Exit Sub
        End If

        If DiPla_ZielGleisPlus(Zeile) Then
            If Not P03_Zahl(TextBox6.Text, Fokmh) OrElse Fokmh > 400 Then
                P05_Meldung("E-F21-BU106", Nothing) : TextBox6.Select() : Exit Sub
            End If
            If Not P04_SignalPruefen(FolgeGl, ComboBox2) Then
                P05_Meldung("E-F21-BU103", StaZi_Signal(FolgeGl)) : ComboBox2.Select() : Exit Sub
            End If
        End If

        DiPla_Verzoegerung(Zeile) = Verz
        DiPla_RichtUmkehr(Zeile) = RadioButton1.Checked
        DiPla_Prioritaet(Zeile) = RadioButton3.Checked
        DiPla_StreGesch(Zeile) = Strecke
        DiPla_Sigkmh(Zeile) = Sigkmh
        P06_SignalSchreiben(StartGl, ComboBox1, DiPla_SigStFahrt(Zeile), DiPla_SigStHalt(Zeile))
        If DiPla_ZielGleisPlus(Zeile) Then
            DiPla_SigFokmh(Zeile) = Fokmh
            P06_SignalSchreiben(FolgeGl, ComboBox2, DiPla_SigStFoZiFahrt(Zeile), DiPla_SigStFoZiHalt(Zeile))
        End If

        ' As in Form9 the stored name is kept when the sound is switched off.
        If CheckBox1.Checked And ComboBox3.SelectedIndex >= 0 Then
            DiPla_KzSoundH(Zeile) = True
            DiPla_SoundNameH(Zeile) = ComboBox3.SelectedItem.ToString
        Else
            DiPla_KzSoundH(Zeile) = False
        End If
        If CheckBox2.Checked And ComboBox4.SelectedIndex >= 0 Then
            DiPla_KzSoundF(Zeile) = True
            DiPla_SoundNameF(Zeile) = ComboBox4.SelectedItem.ToString
        Else
            DiPla_KzSoundF(Zeile) = False
        End If

        KzVeraendert = True
        Me.Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' --- Abbrechen: nothing is written
        Me.Close()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ComboBox3.Enabled = CheckBox1.Checked
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        ComboBox4.Enabled = CheckBox2.Checked
    End Sub

    ''' <summary>
    ''' A signal with functions lists its function names (row r = function r + 1), any other signal
    ''' the steps 1 to 9 (row r = step r + 1). The stored Fahrt value selects the row; without a
    ''' valid one Form9's preset is taken.
    ''' </summary>
    Private Sub P01_SignalListe(ByVal Gleis As Byte, ByVal Liste As ComboBox, ByVal Fahrt As Byte)

        Dim y As Integer

        Liste.Items.Clear()
        If StaZi_SigKzFunc(Gleis) Then
            For y = 1 To 10
                If StaZi_SigFunCode(Gleis, y) = 0 Then Exit For
                Liste.Items.Add(If(StaZi_SigFunName(Gleis, y), ""))
            Next
        Else
            For y = 1 To 9
                Liste.Items.Add(y.ToString)
            Next
        End If
        If Fahrt >= 1 And Fahrt <= Liste.Items.Count Then
            Liste.SelectedIndex = Fahrt - 1
        ElseIf StaZi_SigKzFunc(Gleis) And Liste.Items.Count > 1 Then
            Liste.SelectedIndex = 1             ' Form9's preset: the first entry is "Halt"
        ElseIf Liste.Items.Count > 0 Then
            Liste.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Fills a sound list with Sounds(0..SoundsAnz) and selects the stored name; a stored name no
    ''' longer in the list is put first, so it is kept unless the user picks another.
    ''' </summary>
    Private Sub P02_SoundListe(ByVal Liste As ComboBox, ByVal Name As String)

        Dim x, i As Integer

        Liste.Items.Clear()
        If Sounds IsNot Nothing Then
            For x = 0 To Math.Min(CInt(SoundsAnz), Sounds.GetUpperBound(0))
                Liste.Items.Add(If(Sounds(x), ""))
            Next
        End If
        i = -1
        If Not String.IsNullOrEmpty(Name) Then
            i = Liste.Items.IndexOf(Name)
            If i < 0 Then
                Liste.Items.Insert(0, Name)
                i = 0
            End If
        End If
        If i < 0 And Liste.Items.Count > 0 Then i = 0
        Liste.SelectedIndex = i

    End Sub

    ''' <summary>
    ''' True for 1 to 9 digits only; the value is returned in Wert.
    ''' </summary>
    Private Function P03_Zahl(ByVal Eingabe As String, ByRef Wert As Integer) As Boolean
        Dim t As String = Trim(Eingabe)
        If t.Length = 0 Or t.Length > 9 Then Return False
        For Each c As Char In t
            If c < "0"c Or c > "9"c Then Return False
        Next
        Wert = CInt(t)
        Return True
    End Function

    ''' <summary>
    ''' As in Form9: a function named "Halt" or with code 1 is no setting for Fahrt.
    ''' </summary>
    Private Function P04_SignalPruefen(ByVal Gleis As Byte, ByVal Liste As ComboBox) As Boolean
        If Liste.SelectedIndex < 0 Then Return False
        If StaZi_SigKzFunc(Gleis) Then
            Dim f As Integer = Liste.SelectedIndex + 1
            If StaZi_SigFunName(Gleis, f) = "Halt" Or StaZi_SigFunCode(Gleis, f) = 1 Then Return False
        End If
        Return True
    End Function

    Private Sub P05_Meldung(ByVal Code As String, ByVal Einfuegung As String)
        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "E"c
        Fehl_Code = Code
        Fehl_Inserts(0) = Einfuegung
        P99_FehlerBehandlung()
    End Sub

    ''' <summary>
    ''' Function signal: Fahrt = function, Halt 1. Step signal: step 1 gives Fahrt 1 / Halt 2,
    ''' step n gives Fahrt n / Halt 1 (as Form9.Button3_Click).
    ''' </summary>
    Private Sub P06_SignalSchreiben(ByVal Gleis As Byte, ByVal Liste As ComboBox, ByRef Fahrt As Byte, ByRef Halt As Byte)
        Dim Stufe As Byte = CByte(Liste.SelectedIndex + 1)
        If StaZi_SigKzFunc(Gleis) Then
            Fahrt = Stufe
            Halt = 1
        ElseIf Stufe = 1 Then
            Fahrt = 1
            Halt = 2
        Else
            Fahrt = Stufe
            Halt = 1
        End If
    End Sub

End Class
