' Main window that runs the whole start-up in Load and afterwards routes menu, picture and label
' clicks to the editor, duty-plan and automatic dialogs. Load shows FormB modally, then FormC
' while it works. It stamps Anlage_Version, finds the culture's decimal separator, checks registry
' entries and parameters, and compares the identifier from P.P29_CID with P.CIDP. Only on a match
' does it check the screen size and lay out the group boxes. It then fills the shared arrays
' GleisStile/GleisStileId, Signale and Sounds from the Pfad_EEP_Unp and Pfad_EEP folders. KzFc,
' set True only by P02 on that match, gates most handlers. FormHandling chains dialogs through
' KzWunschForm.
Imports PLX271.PlanEx_Main

Public Class Form3_Main

    ''' <summary>
    ''' Shared instance whose members carry the identifier state across Load, P02 and P03: sTest,
    ''' CIDP, CIDOK and CIDTX.
    ''' </summary>
    Private P As New PlanEx_Main
    ''' <summary>
    ''' The three dialogs are created together with this form and reused on every ShowDialog call
    ''' from FormHandling. A form closed from ShowDialog is hidden rather than disposed, so it can
    ''' be shown again.
    ''' </summary>
    Private Form_Edit As New Form1_EditMain
    Private Form_DienstPlan As New Form8_DienstPlan
    Private Form_Automatic As New Form12_Automatic
    Private FreischaltText As String = "PlanEx ist fuer diesen Computer nicht freigeschaltet"
    Private FreischaltKz As Boolean = True
    ''' <summary>
    ''' Starts False. Only P02 sets it True, and only when the two identifiers are equal. While it
    ''' is False the picture-box handlers and most menu handlers just beep and return.
    ''' </summary>
    Private KzFc As Boolean = False

    Private Sub Form3_Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim I1 As Int16
        Dim CIDR As Byte
        Dim q As Boolean

        '-------------------------------------------------------
        Me.Visible = False
        ' Maximized only once start-up is through (below): Mono's Show maximizes the window after
        ' Load and throws ObjectDisposedException when Load has closed it.
        Me.WindowState = FormWindowState.Normal
        '-------------------------------------------------------

        Dim FormB As New Form41

        ' Load blocks here until FormB is closed, before any other start-up work begins.
        FormB.ShowDialog()
        Application.DoEvents()

        Dim FormC As New Form11
        Dim CID As String

        ' FormC is shown modeless, and DoEvents lets it paint before the long work below. It is
        ' closed again only once start-up reaches its end.
        FormC.Show()
        Application.DoEvents()
        ' The Mid statement overwrites characters in place and never lengthens the string, so
        ' Anlage_Version must already be long enough. Only len("ME") = 2 characters are written,
        ' at positions 28–29. Later writes start at 31, so the "ME" that the check at the end of
        ' Load looks for survives.
        Mid$(Anlage_Version, 28, 12) = "ME"
        ' The date is written at positions 31–40 and the time at 42–49. Each write is cut to the
        ' shorter of the field width and the culture-dependent string, and the four "00" pairs
        ' follow at 51, 54, 57 and 60.
        Mid$(Anlage_Version, 31, 10) = Date.Now.ToShortDateString
        Mid$(Anlage_Version, 42, 8) = Date.Now.ToLongTimeString
        Mid$(Anlage_Version, 51, 2) = "00"
        Mid$(Anlage_Version, 54, 2) = "00"
        Mid$(Anlage_Version, 57, 2) = "00"
        Mid$(Anlage_Version, 60, 2) = "00"

        ' Ermittlung Dezimaltrenner
        Dim J1 As Single = CSng(1.5)
        ' 1.5 is formatted in the current culture and its first "." or "," becomes DezTrenn. For
        ' example, German formatting gives "1,5", the loop hits position 2, and DezTrenn becomes
        ' ",". J1 is reused as the loop counter, and if neither character is found DezTrenn keeps
        ' its earlier value.
        Dim CN As String = J1.ToString
        Dim I4 As Single = CSng(1)
        For J1 = I4 To Len(CN)
            If Mid$(CN, J1, 1) = CStr(".") Or Mid$(CN, J1, 1) = CStr(",") Then
                DezTrenn = CChar(Mid$(CN, J1, 1))
                Exit For
            End If
        Next J1

        '-------------------------------------------------------
        CIDSL1 = "LICENSESALT1"

        CIDSL2 = "LICENSESALT2"

        ' Prüfung Installationsverzeichnis alle Registry-Einträge?
        Call P90_RegistryEintraege(q, Me)
        ' P90 sets q to True when start-up must stop, and the form then closes without any further
        ' work.
        If q = True Then
            Me.Close()
        Else

            ' CIDSLG takes characters 1, 3, 5, 7, 9 and 11 of CIDSL1, then the fixed middle text,
            ' then the same six positions of CIDSL2. It is built before P.P29_CID runs.
            CIDSLG = Mid$(CIDSL1, 1, 1) & Mid$(CIDSL1, 3, 1) & _
                        Mid$(CIDSL1, 5, 1) & Mid$(CIDSL1, 7, 1) & _
                        Mid$(CIDSL1, 9, 1) & Mid$(CIDSL1, 11, 1) & _
                        "PLANEX270" & Mid$(CIDSL2, 1, 1) & _
                        Mid$(CIDSL2, 3, 1) & Mid$(CIDSL2, 5, 1) & _
                        Mid$(CIDSL2, 7, 1) & Mid$(CIDSL2, 9, 1) & _
                        Mid$(CIDSL2, 11, 1)
            Call P.P29_CID(CID)
            ' When P.sTest is True, P.CIDP is made equal to CID, so the P02 comparison further
            ' down is bound to succeed.
            If P.sTest = True Then
                P.CIDP = CID
            End If

            ' Registry-Parameter lesen und übergeben
            If q = True Then
                Me.Close()
            End If
            Call P.P44_ParameterLesen(q, Me)
            ' Error reports follow one pattern: P98 resets the Fehl_* fields, the caller sets kind
            ' and code, and P99 reports. Here Load then closes the form and leaves.
            If q = True Then
                Call P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "A"
                Fehl_Code = "A-C01-P9003"
                Call P99_FehlerBehandlung()
                Me.Close()
                Exit Sub
            End If
            ' Pfad_PlanEx is concatenated directly with "Symbole\...", so it has to end with a
            ' path separator.
            PictureBox1.Image = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Toolbox_05.bmp")
            PictureBox2.Image = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Toolbox_07.bmp")
            PictureBox3.Image = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Toolbox_14.bmp")
            PictureBox4.Image = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Toolbox_08.bmp")
            GroupBox5.BackgroundImage = P48_BildLaden(Pfad_PlanEx & "Symbole\BG01.bmp")
            GroupBox6.BackgroundImage = P48_BildLaden(Pfad_PlanEx & "Symbole\BG05.bmp")
            GroupBox8.BackgroundImage = P48_BildLaden(Pfad_PlanEx & "Symbole\BG04.bmp")
            Call P.P91_HandbuchReader(q, Me)
            Call P.P01_Lesen_Symbole(Me)

            Call P.P42_GrundfarbenEinstellen()

            Call P.P55_DienstPlanLoeschen(True)

            ' Sets P.CIDOK, and KzFc through P02, from the comparison of CID with P.CIDP. The next
            ' branch depends on both.
            Call P02_SignalVoreinstellungPruefen(CID, P.CIDP, P.CIDOK)
            Dim CIDI As Byte = 1
            Dim CIDF As Byte
            Dim CIDR1 As String = ""

            ' On a mismatch, P.CIDTX is turned into readable text and shown in Label13. The
            ' resolution check and directory scans are skipped, yet the form still becomes visible
            ' below with KzFc False. Worked example of one character: code 10 with key code 20
            ' gives (10 − 20 + 256) Mod 256 = 246.
            If P.CIDOK = False Then
                Dim CID1 As Object = "LICENSEMESSAGEKEY0001"
                ' CIDI cycles through 1 to 21 and wraps, so the key string needs at least 21
                ' characters. The difference is taken modulo 256, so a character of P.CIDTX below
                ' its key character gives no negative code (a Byte difference would overflow).
                For I1 = 1 To Len(P.CIDTX)
                    CIDF = Asc(Mid$(P.CIDTX, I1, 1))
                    CIDR = Asc(Mid$(CID1, CIDI, 1))
                    CIDR1 = CIDR1 & Chr((CInt(CIDF) - CIDR + 256) Mod 256)
                    CIDI = CIDI + 1
                    If CIDI > 21 Then CIDI = 1
                Next I1
                ' A fixed suffix is appended to the decoded text before it is shown.
                CIDR1 = CIDR1 & "altet"
                Label13.Text = CIDR1
                Label13.Visible = True
                Beep()
                Me.Refresh()
                ' The error flag is set here, but Load still runs on to the end and shows the
                ' form.
                KzFehler = True
            Else

                'Prüfung, ob ein Dezimaltrenner vorhanden ist
                If CStr(DezTrenn) = "." Then
                    Call P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "H"
                    Fehl_Code = "H-F03-FL001"
                    Fehl_Detail = True
                    Call P99_FehlerBehandlung()
                    Me.Close()
                    Exit Sub
                End If

                ' -----------------------------------------------------------------
                Call P03_GBSVerfuegbarkeitPruefen()
                ' -----------------------------------------------------------------

                'Bildschirmauflösung prüfen
                Call P41_BildschirmAufloesung()

                ' BSAufl picks the working size. "0" keeps the size measured by P41 but needs at
                ' least 1024×700. "1" fixes width 1024 and height 768 or 738. "2" gives 1152×836,
                ' and any other value gives 1280×996.
                Select Case BSAufl
                    Case "0"c
                        ' Or evaluates both sides, which is harmless here because both are plain
                        ' comparisons.
                        If BildBreite < 1024 Or BildHöhe < 700 Then
                            Call P98_FehlerBehandlungGrundstellen()
                            Fehl_Art = "E"
                            Fehl_Code = "E-F03-FL002"
                            Fehl_Detail = True
                            Call P99_FehlerBehandlung()
                            Me.Close()
                            Exit Sub
                        End If

                    Case "1"c
                        BildBreite = 1024
                        If BildHöhe > 768 Then
                            BildHöhe = 768
                        Else
                            BildHöhe = 738
                        End If
                    Case "2"c
                        BildBreite = 1152
                        BildHöhe = 836
                    Case Else
                        BildBreite = 1280
                        BildHöhe = 996
                End Select

                ' The offsets centre a layout designed for 1024×768. For "2": (1152 − 1024)/2 = 64
                ' and (836 − 768)/2 = 34, so GroupBox1 lands at (96, 94). For "1" with height 738
                ' the vertical offset is −15, which moves every box up.
                DiffBreite = CInt((BildBreite - 1024) / 2)
                DiffHöhe = CInt((BildHöhe - 768) / 2)

                ' The six boxes sit in two columns at x = 32 and x = 368 and three rows at y = 60,
                ' 228 and 564, each shifted by the same offsets.
                GroupBox1.Location = _
                    New Point((32 + DiffBreite), (60 + DiffHöhe))
                GroupBox2.Location = _
                    New Point((32 + DiffBreite), (228 + DiffHöhe))
                GroupBox4.Location = _
                    New Point((32 + DiffBreite), (564 + DiffHöhe))
                GroupBox5.Location = _
                    New Point((368 + DiffBreite), (60 + DiffHöhe))
                GroupBox6.Location = _
                    New Point((368 + DiffBreite), (228 + DiffHöhe))
                GroupBox8.Location = _
                    New Point((368 + DiffBreite), (564 + DiffHöhe))


                Dim RegStr As String = "   "
                Dim zus3 As String = "      "

                ' Lesen der EEP-Parameter: Gleis-Styles
                Dim GleisStilV As New System.IO.DirectoryInfo(Pfad_EEP_Unp & "Gleisstile\Gleise\")
                Dim GleisStilV1 As System.IO.FileInfo()
                Dim GleisStilF As New System.IO.DirectoryInfo(Pfad_EEP & "Gleisstile\Gleise\")
                Dim GleisStilF1 As System.IO.FileInfo()
                Dim KzGleisStilV As Boolean = True
                Dim KzGleisStilF As Boolean = True
                Try
                    GleisStilV1 = GleisStilV.GetFiles()
                    ' .ini and .3dm are paired by order below: sort by name, as NTFS lists them
                    Array.Sort(GleisStilV1, Function(a, b) String.Compare(a.Name, b.Name, True))
                Catch
                    KzGleisStilV = False
                End Try
                Try
                    GleisStilF1 = GleisStilF.GetFiles()
                    ' .ini and .3dm are paired by order below: sort by name, as NTFS lists them
                    Array.Sort(GleisStilF1, Function(a, b) String.Compare(a.Name, b.Name, True))
                Catch
                    Call P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "E"
                    Fehl_Code = "E-F03-FL003"
                    Fehl_Detail = True
                    Call P99_FehlerBehandlung()
                    Me.Close()
                    Exit Sub
                End Try

                ' Anzahl "Gleis-Strecken"
                If KzGleisStilV = False Then
                    GleisStileAnz = GleisStilF1.Length - 1
                Else
                    If GleisStilF1.Length = 0 Then
                        GleisStileAnz = GleisStilV1.Length - 1
                    Else
                        GleisStileAnz = GleisStilV1.Length - 1 + GleisStilF1.Length - 1 'Anz Gleisstyles
                    End If
                End If

                ' ReDim without Preserve discards any contents left over from an earlier fill.
                ReDim GleisStile(GleisStileAnz)
                ReDim GleisStileId(GleisStileAnz)

                ' One running index is shared by the V pass and the F pass, so F entries continue
                ' after the V entries.
                Dim GleisStilI As Int16 = 0
                Dim PGleisStilI As Int16
                Dim AnzZ1 As Int16
                Dim Zeichen1 As String
                Dim zus As String
                Dim Pos1, Pos4 As Int16
                Dim Pos3 As Int16
                Dim F3 As String
                Dim r As System.IO.StreamReader
                Dim n As Int16
                Dim RegStr1 As System.IO.FileStream
                Dim SR As System.IO.BinaryReader

                ' Gleis-Styles von EEP-Verzeichnis ?

                If KzGleisStilV = False Then

                Else

                    ' Suche nach Gleis-Strecken-Namen
                    For I1 = 0 To GleisStilV1.Length - 1
                        ' The extension is upper-cased, so .ini in any letter case matches through
                        ' the ".INI" test.
                        Zeichen1 = UCase(GleisStilV1(I1).Extension)
                        If Zeichen1 = CStr(".ini") Or Zeichen1 = CStr(".INI") Then
                            r = System.IO.File.OpenText(Pfad_EEP_Unp & "\Gleisstile\Gleise\" & GleisStilV1(I1).Name)

                            ' Every line of the .ini file is read. For each line starting with
                            ' "Name_GER" (case-sensitive), the quoted value is copied into a fresh
                            ' 60-space buffer. When several such lines exist the last one wins,
                            ' and a file with none leaves its slot Nothing.
                            While r.Peek > -1
                                RegStr = r.ReadLine & Environment.NewLine
                                If Mid$(RegStr, 1, 8) = "Name_GER" Then
                                    zus3 = "                                                            "
                                    Call GleisNamenFinden(RegStr, zus3)
                                    GleisStile(GleisStilI) = zus3
                                End If
                            End While
                            ' The index advances once per .ini file, whether or not a name was
                            ' found, so positions stay aligned with the ID pass.
                            GleisStilI = GleisStilI + 1
                            r.Close()
                        End If
                    Next I1
                End If

                For I1 = 0 To GleisStilF1.Length - 1
                    Zeichen1 = UCase(GleisStilF1(I1).Extension)
                    If Zeichen1 = CStr(".ini") Or Zeichen1 = CStr(".INI") Then
                        r = System.IO.File.OpenText(Pfad_EEP & "\Gleisstile\Gleise\" & GleisStilF1(I1).Name)

                        While r.Peek > -1
                            RegStr = r.ReadLine & Environment.NewLine
                            If Mid$(RegStr, 1, 8) = "Name_GER" Then
                                zus3 = "                                                            "
                                Call GleisNamenFinden(RegStr, zus3)
                                GleisStile(GleisStilI) = zus3
                            End If
                        End While
                        GleisStilI = GleisStilI + 1
                        r.Close()
                    End If
                Next I1

                ' Suche nach ID
                GleisStilI = 0
                If KzGleisStilV = False Then

                Else

                    For I1 = 0 To GleisStilV1.Length - 1
                        Zeichen1 = UCase(GleisStilV1(I1).Extension)
                        If Zeichen1 = CStr(".3dm") Or Zeichen1 = CStr(".3DM") Then
                            F3 = Pfad_EEP_Unp & "\Gleisstile\Gleise\" & GleisStilV1(I1).Name
                            ' Bytes 0–25 of each .3dm file are read. Byte 24 is the low byte and
                            ' byte 25 the high byte of a 16-bit ID, which is stored as a decimal
                            ' string. Example: bytes 44 and 1 give 44 + 256 = 300, so "300". A
                            ' file shorter than 26 bytes makes ReadByte throw
                            ' EndOfStreamException.
                            RegStr1 = New System.IO.FileStream(F3, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                            SR = New System.IO.BinaryReader(RegStr1)
                            n = 0
                            Do
                                AnzZ1 = SR.ReadByte
                                Select Case n
                                    Case 0 + 24
                                        Pos3 = AnzZ1
                                    Case 1 + 24
                                        Pos1 = AnzZ1 * 256
                                        Pos4 = Pos3 + Pos1
                                        zus = Pos4
                                        GleisStileId(GleisStilI) = zus
                                        GleisStilI = GleisStilI + 1
                                End Select
                                n = n + 1
                            Loop While n <= 25
                            ' Closing the BinaryReader also closes the FileStream beneath it.
                            SR.Close()
                        End If
                    Next I1
                End If

                For I1 = 0 To GleisStilF1.Length - 1
                    Zeichen1 = UCase(GleisStilF1(I1).Extension)
                    If Zeichen1 = CStr(".3dm") Or Zeichen1 = CStr(".3DM") Then
                        F3 = Pfad_EEP & "\Gleisstile\Gleise\" & GleisStilF1(I1).Name
                        RegStr1 = New System.IO.FileStream(F3, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                        SR = New System.IO.BinaryReader(RegStr1)
                        n = 0
                        Do
                            AnzZ1 = SR.ReadByte
                            Select Case n
                                Case 0 + 24
                                    Pos3 = AnzZ1
                                Case 1 + 24
                                    Pos1 = AnzZ1 * 256
                                    Pos4 = Pos3 + Pos1
                                    zus = Pos4
                                    GleisStileId(GleisStilI) = zus
                                    GleisStilI = GleisStilI + 1
                            End Select
                            n = n + 1
                        Loop While n <= 25
                        SR.Close()
                    End If
                Next I1

                ' neue Gleisstyle anzahl
                GleisStileAnz = GleisStilI - 1
                ReDim Preserve GleisStile(GleisStileAnz)
                ReDim Preserve GleisStileId(GleisStileAnz)

                ' 3DVersion
                If EEP_Version7 = True Then GoTo Lbl5

                ' The current end index is saved so that both the name pass and the ID pass for
                ' the subfolder start from the same slot.
                PGleisStilI = GleisStilI

                Dim GleisStil3DV As New System.IO.DirectoryInfo(Pfad_EEP_Unp & "Gleisstile\Gleise\3DVersion\")
                Dim GleisStil3DV1 As System.IO.FileInfo()
                KzGleisStilV = True
                KzGleisStilF = True

                ' When the subfolder is used it is required: a missing folder aborts start-up with
                ' E-F03-FL008.
                Try
                    GleisStil3DV1 = GleisStil3DV.GetFiles()
                Catch
                    Call P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "E"
                    Fehl_Code = "E-F03-FL008"
                    Fehl_Detail = True
                    Call P99_FehlerBehandlung()
                    Me.Close()
                    Exit Sub
                End Try

                ' neue Anzahl Gleisstyles
                GleisStileAnz = GleisStileAnz + GleisStil3DV1.Length
                ReDim Preserve GleisStile(GleisStileAnz)
                ReDim Preserve GleisStileId(GleisStileAnz)

                ' Suche nach Gleis-Namen
                For I1 = 0 To GleisStil3DV1.Length - 1
                    Zeichen1 = UCase(GleisStil3DV1(I1).Extension)
                    If Zeichen1 = CStr(".ini") Or Zeichen1 = CStr(".INI") Then
                        r = System.IO.File.OpenText(Pfad_EEP_Unp & "\Gleisstile\Gleise\3DVersion\" & GleisStil3DV1(I1).Name)

                        While r.Peek > -1
                            RegStr = r.ReadLine & Environment.NewLine
                            If Mid$(RegStr, 1, 8) = "Name_GER" Then
                                zus3 = "                                                            "
                                Call GleisNamenFinden(RegStr, zus3)
                                GleisStile(GleisStilI) = zus3
                            End If
                        End While
                        GleisStilI = GleisStilI + 1
                        r.Close()
                    End If
                Next I1

                ' Suche nach ID
                GleisStilI = PGleisStilI

                For I1 = 0 To GleisStil3DV1.Length - 1
                    Zeichen1 = UCase(GleisStil3DV1(I1).Extension)
                    If Zeichen1 = CStr(".3dm") Or Zeichen1 = CStr(".3DM") Then
                        F3 = Pfad_EEP_Unp & "\Gleisstile\Gleise\3DVersion\" & GleisStil3DV1(I1).Name
                        RegStr1 = New System.IO.FileStream(F3, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                        SR = New System.IO.BinaryReader(RegStr1)
                        n = 0
                        Do
                            AnzZ1 = SR.ReadByte
                            Select Case n
                                Case 0 + 24
                                    Pos3 = AnzZ1
                                Case 1 + 24
                                    Pos1 = AnzZ1 * 256
                                    Pos4 = Pos3 + Pos1
                                    zus = Pos4
                                    GleisStileId(GleisStilI) = zus
                                    GleisStilI = GleisStilI + 1
                            End Select
                            n = n + 1
                        Loop While n <= 25
                        SR.Close()
                    End If
                Next I1

                ' neue Gleisstyle anzahl
                GleisStileAnz = GleisStilI - 1
                ReDim Preserve GleisStile(GleisStileAnz)
                ReDim Preserve GleisStileId(GleisStileAnz)

                ' Lesen der EEP-Parameter: Signale
Lbl5:
                Dim AnzZ2 As Int16 = 0

                Dim SignaleV As New System.IO.DirectoryInfo(Pfad_EEP_Unp & "Signale\Signale\")
                Dim SignaleV1 As System.IO.FileInfo()
                Dim SignaleF As New System.IO.DirectoryInfo(Pfad_EEP & "Signale\Signale\")
                Dim SignaleF1 As System.IO.FileInfo()
                Dim KzSignaleF As Boolean = True
                Dim zus1 As String
                Dim zus2 As String
                Dim I3 As Byte

                ' Signals follow the same rules: the Pfad_EEP_Unp folder is optional, and a
                ' missing Pfad_EEP folder aborts with E-F03-FL004.
                Try
                    SignaleV1 = SignaleV.GetFiles()
                Catch
                    KzSignaleF = False
                End Try
                Try
                    SignaleF1 = SignaleF.GetFiles()
                Catch
                    ' Kein EEP-Signale-Verzeichnis gefunden
                    Call P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "E"
                    Fehl_Code = "E-F03-FL004"
                    Fehl_Detail = True
                    Call P99_FehlerBehandlung()
                    Me.Close()
                    Exit Sub
                End Try

                ' Anzahl "Signale"
                If KzSignaleF = False Then
                    SignaleAnz = SignaleF1.Length - 1
                Else
                    If SignaleF1.Length = 0 Then
                        SignaleAnz = SignaleV1.Length - 1
                    Else
                        SignaleAnz = SignaleV1.Length - 1 + SignaleF1.Length
                    End If
                End If

                ReDim Signale(SignaleAnz)

                ' Signale von EEP-Verzeichnis ?

                If KzSignaleF = False Then

                Else

                    ' Signale auslesen
                    For I1 = 0 To SignaleV1.Length - 1
                        Zeichen1 = SignaleV1(I1).Extension
                        If Zeichen1 = CStr(".ini") Or Zeichen1 = CStr(".INI") Then
                            zus1 = ""
                            zus2 = SignaleV1(I1).Name
                            For I3 = 1 To Len(RTrim(zus2))
                                If Mid$(zus2, I3, 4) = CStr(".ini") Or Mid$(zus2, I3, 4) = CStr(".INI") Then
                                    Exit For
                                End If
                                zus1 = zus1 & Mid$(zus2, I3, 1)
                            Next I3
                            Signale(AnzZ2) = zus1
                            AnzZ2 = AnzZ2 + 1
                        End If
                    Next I1
                End If

                For I1 = 0 To SignaleF1.Length - 1
                    Zeichen1 = SignaleF1(I1).Extension
                    If Zeichen1 = CStr(".ini") Or Zeichen1 = CStr(".INI") Then
                        zus1 = ""
                        zus2 = SignaleF1(I1).Name
                        For I3 = 1 To Len(RTrim(zus2))
                            If Mid$(zus2, I3, 4) = CStr(".ini") Or Mid$(zus2, I3, 4) = CStr(".INI") Then
                                Exit For
                            End If
                            zus1 = zus1 & Mid$(zus2, I3, 1)
                        Next I3
                        Signale(AnzZ2) = zus1
                        AnzZ2 = AnzZ2 + 1
                    End If
                Next I1
                ' AnzZ2 is the number of names stored, so the array and SignaleAnz are cut to it.
                ' With no matching files at all the array becomes empty and SignaleAnz becomes −1.
                ReDim Preserve Signale(AnzZ2 - 1)
                SignaleAnz = AnzZ2 - 1
                ' Comparing a String with Nothing using = is also True for "", so both unset and
                ' empty preset names get these defaults.
                If SigNameV_E = Nothing Then SigNameV_E = "HP01_Form"
                If SigNameV_A = Nothing Then SigNameV_A = "HP01_Form_oVSig"
                If SigNameV_KoE = Nothing Then SigNameV_KoE = "H_Tafel"
                If SigNameV_KoA = Nothing Then SigNameV_KoA = "HP01_Form_oVSig"
                If SigNameV_Unsi = Nothing Then SigNameV_Unsi = "Signal_unsichtbar"

                ' Each preset name is turned into its index in Signale. Index 0 is the fallback,
                ' so an unknown name ends up as the first signal listed.
                Call P01_SignalVoreinstellungAnpassen(SigNameV_E, SignaleAnz, SigIndA_E)
                Call P01_SignalVoreinstellungAnpassen(SigNameV_A, SignaleAnz, SigIndA_A)
                Call P01_SignalVoreinstellungAnpassen(SigNameV_KoE, SignaleAnz, SigIndA_KoE)
                Call P01_SignalVoreinstellungAnpassen(SigNameV_KoA, SignaleAnz, SigIndA_KoA)
                Call P01_SignalVoreinstellungAnpassen(SigNameV_Unsi, SignaleAnz, SigIndA_Unsi)

                SigName_E = Signale(SigIndA_E)
                SigName_A = Signale(SigIndA_A)
                SigName_KoE = Signale(SigIndA_KoE)
                SigName_KoA = Signale(SigIndA_KoA)
                SigName_Unsi = Signale(SigIndA_Unsi)

                ' The SigIndV_* fields receive the same start indices as SigIndA_*.
                SigIndV_E = SigIndA_E
                SigIndV_A = SigIndA_A
                SigIndV_KoE = SigIndA_KoE
                SigIndV_KoA = SigIndA_KoA
                SigIndV_Unsi = SigIndA_Unsi


                ' Lesen der EEP-Parameter: Sounds
                AnzZ2 = 0
                Dim Zeichen2 As String
                Dim SoundsDir As New System.IO.DirectoryInfo(Pfad_EEP & "Sounds\Kontakt\")
                Dim SoundsDirV As New System.IO.DirectoryInfo(Pfad_EEP_Unp & "Sounds\Kontakt\")
                Dim SoundsF1 As System.IO.FileInfo()
                Dim SoundsF2 As System.IO.FileInfo()

                Try
                    SoundsF1 = SoundsDir.GetFiles()
                Catch
                    ' KeinEEP-Sounds-Verzeichnis gefunden
                    Call P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "E"
                    Fehl_Code = "E-F03-FL006"
                    Fehl_Detail = True
                    Call P99_FehlerBehandlung()
                    Me.Close()
                    Exit Sub
                End Try

                ' Sounds vorhanden ?
                If SoundsF1.Length = 0 Then
                    ' Kein Soundverzeichnis
                    Call P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "E"
                    Fehl_Code = "E-F03-FL007"
                    Fehl_Detail = True
                    Call P99_FehlerBehandlung()
                    Me.Close()
                    Exit Sub
                End If

                Try
                    SoundsF2 = SoundsDirV.GetFiles()
                Catch
                    ' The unpacked folder is optional, as for track styles and signals.
                    SoundsF2 = New System.IO.FileInfo() {}
                End Try

                ' Anzahl "Sounds"
                If SoundsF2.Length = 0 Then
                    SoundsAnz = SoundsF1.Length - 1
                Else
                    SoundsAnz = SoundsF1.Length - 1 + SoundsF2.Length
                End If

                ReDim Sounds(SoundsAnz)

                ' Sounds von EEP-Verzeichnis ?

                ' Sounds auslesen
                For I1 = 0 To SoundsF1.Length - 1
                    Zeichen2 = SoundsF1(I1).Extension
                    If Zeichen2 = CStr(".wav") Or Zeichen2 = CStr(".WAV") Then
                        Sounds(AnzZ2) = SoundsF1(I1).Name
                        AnzZ2 = AnzZ2 + 1
                    End If
                Next I1

                For I1 = 0 To SoundsF2.Length - 1
                    Zeichen2 = SoundsF2(I1).Extension
                    If Zeichen2 = CStr(".wav") Or Zeichen2 = CStr(".WAV") Then
                        Sounds(AnzZ2) = SoundsF2(I1).Name
                        AnzZ2 = AnzZ2 + 1
                    End If
                Next I1
                ' If neither folder holds a matching .wav file, the array becomes empty and
                ' SoundsAnz becomes −1.
                ReDim Preserve Sounds(AnzZ2 - 1)
                SoundsAnz = AnzZ2 - 1

                ' ------------------------------------------------------------------------------------
                ' Blockkonstruktion -- Parameter übernehmen
                GlAnl_Winkel = Vor_Winkel
                GlAnl_Abstand = Vor_Abstand
                GlAnl_Radius = Vor_Radius
                Call P65_BlockParameterLesen(GlAnl_Winkel, GlAnl_Abstand, GlAnl_Radius, 1)

                ' GB_Symboltabelle aufbauen
                If GBS_Verfuegbar = True Then
                    Call P47_GBS_SymbolTabelleAufbauen(q)
                    If q = True Then
                        Call P98_FehlerBehandlungGrundstellen()
                        Fehl_Art = "A"
                        Fehl_Code = "A-F03-FL099"
                        Call P99_FehlerBehandlung()
                        Me.Close()
                        Exit Sub
                    End If
                End If

            End If

            '---------------------------------------------------------------
            FormC.Close()
            Application.DoEvents()
            Me.WindowState = FormWindowState.Maximized
            Me.Visible = True
            '---------------------------------------------------------------

            ' Freischaltung - Prüfung

            Dim Auskunft As String = "PlanEx ist fuer diesen Computer nicht freigeschaltet"
            Dim FKZ As Boolean
            ' Checks the "ME" written into positions 28–29 at the top of Load. If Anlage_Version
            ' was too short to hold it, FKZ stays False and the window shows a message and closes.
            If Mid$(Anlage_Version, 28, 2) = "ME" Then FKZ = True

            If FKZ = False Then
                MessageBox.Show(Auskunft, "Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Stop, _
                   MessageBoxDefaultButton.Button1)
                Me.Close()
            Else

            End If
        End If

    End Sub

    ''' <summary>
    ''' Picture-box targets: PictureBox1 opens dialog 1, PictureBox2 and PictureBox3 both open
    ''' dialog 2, and PictureBox4 opens dialog 4.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal Sender As Object, ByVal E As System.EventArgs) Handles PictureBox1.Click
        Dim FormWunsch As Byte

        If KzFc = False Then
            Beep()
            Exit Sub
        End If

        FormWunsch = 1
        Call FormHandling(FormWunsch)
    End Sub

    Private Sub PictureBox2_Click(ByVal Sender As Object, ByVal E As System.EventArgs) Handles PictureBox2.Click
        Dim FormWunsch As Byte

        If KzFc = False Then
            Beep()
            Exit Sub
        End If

        FormWunsch = 2
        Call FormHandling(FormWunsch)
    End Sub

    Private Sub PictureBox3_Click(ByVal Sender As Object, ByVal E As System.EventArgs) Handles PictureBox3.Click
        Dim FormWunsch As Byte

        If KzFc = False Then
            Beep()
            Exit Sub
        End If

        FormWunsch = 2
        Call FormHandling(FormWunsch)
    End Sub

    Private Sub PictureBox4_Click(ByVal Sender As Object, ByVal E As System.EventArgs) Handles PictureBox4.Click
        Dim FormWunsch As Byte

        If KzFc = False Then
            Beep()
            Exit Sub
        End If

        FormWunsch = 4
        Call FormHandling(FormWunsch)
    End Sub

    ''' <summary>
    ''' Looks for the first "=" from position 5 onward and copies from three characters after it
    ''' until a double quote (code 34) or the end of the line. Example: `Name_GER = "Gleis A"` has
    ''' "=" at 10, so copying starts at 13 and yields Gleis A. The Mid statement writes into the
    ''' caller's buffer in place, so the result is never longer than the buffer and its trailing
    ''' spaces remain. If no "=" is found the buffer stays unchanged.
    ''' </summary>
    Private Sub GleisNamenFinden _
        (ByRef Datensatz As String, _
         ByRef SuchErgebnis As String)

        Dim I1 As Int16
        Dim I2 As Int16
        Dim I3 As Int16
        I2 = 1

        For I1 = 5 To Len(Datensatz)
            If Mid$(Datensatz, I1, 1) = CStr("=") Then
                ' SL-Name Anfangsposition gefunden
                For I3 = I1 + 3 To Len(Datensatz)
                    If Asc(Mid$(Datensatz, I3, 1)) = 34 Then
                        ' Abführungszeichen -> Ende
                        Exit For
                    Else
                        Mid$(SuchErgebnis, I2, 1) = Mid$(Datensatz, I3, 1)
                        I2 = I2 + 1
                    End If
                Next I3
                Exit For
            End If
        Next I1

    End Sub

    ''' <summary>
    ''' Copies from just after the first "=" (searched from position 8) until a space or the
    ''' third-last character. An empty result, or one containing any non-digit, becomes "010".
    ''' Example: "ID=123" followed by two more characters gives "123" in the buffer's leading
    ''' positions, and the rest of the buffer stays as it was.
    ''' </summary>
    Private Sub GlIdFinden _
        (ByRef Datensatz As String, _
         ByRef SuchErgebnis As String)

        Dim I1 As Int16
        Dim I2 As Int16
        Dim I3 As Int16
        I2 = 1

        For I1 = 8 To Len(Datensatz)
            If Mid$(Datensatz, I1, 1) = CStr("=") Then
                ' SL-Name Anfangsposition gefunden
                For I3 = I1 + 1 To Len(Datensatz) - 2
                    If Asc(Mid$(Datensatz, I3, 1)) = 32 Then
                        ' Leerzeichen
                        Exit For
                    Else
                        Mid$(SuchErgebnis, I2, 1) = Mid$(Datensatz, I3, 1)
                        I2 = I2 + 1
                    End If
                Next I3
                Exit For
            End If
        Next I1
        If Len(RTrim(SuchErgebnis)) = 0 Then
            SuchErgebnis = "010"
        Else
            For I3 = 1 To Len(RTrim(SuchErgebnis))
                If Mid$(SuchErgebnis, I3, 1) < CStr(0) Or Mid$(SuchErgebnis, I3, 1) > CStr(9) Then
                    SuchErgebnis = "010"
                    Exit For
                End If
            Next I3
        End If

    End Sub

    ''' <summary>
    ''' Opens the requested dialog modally, then keeps opening whichever dialog KzWunschForm names.
    ''' The loop stops when KzWunschForm is 0, which is what Nothing means for a number, or when it
    ''' holds a value other than 1, 2 or 4. A dialog that leaves it at 1, 2 or 4 keeps the chain
    ''' going. KzEditForm is set for dialogs 1 and 2, and KzAutoForm for dialog 4.
    ''' </summary>
    Private Sub FormHandling(ByRef FormWunsch As Byte)

        ' Wenn ein neues Form geöffnet wird, befindet sich der entsprechende
        ' Datensatz nach Aufruf des Editors, der gewünschte Datensatz nach
        ' Rückkehr nach MainForm, die ja immer im Hintergrund existiert, in
        ' der Variablen PlanEx_Main.KzWunschForm)

        If FormWunsch = 1 Then
            KzEditForm = True
            Form_Edit.ShowDialog()
            If KzWunschForm <> Nothing Then GoTo Lbl1
            Exit Sub
        End If
        If FormWunsch = 2 Then
            KzEditForm = True
            Form_DienstPlan.ShowDialog()
            If KzWunschForm <> Nothing Then GoTo Lbl1
            Exit Sub
        End If

        If FormWunsch = 4 Then
            KzAutoForm = True
            Form_Automatic.ShowDialog()
            If KzWunschForm <> Nothing Then GoTo Lbl1
            Exit Sub
        End If

' A FormWunsch other than 1, 2 or 4 also lands here and dispatches on whatever KzWunschForm
' currently holds.
Lbl1:
        If KzWunschForm = 1 Then

            ' Edit-Formular aufrufen
            KzEditForm = True
            Form_Edit.ShowDialog()
            If KzWunschForm <> Nothing Then GoTo Lbl1
        ElseIf KzWunschForm = 2 Then

            ' Dienstplan-Formular aufrufen
            KzEditForm = True
            Form_DienstPlan.ShowDialog()
            If KzWunschForm <> Nothing Then GoTo Lbl1

        ElseIf KzWunschForm = 4 Then
            ' Automatik-Formular aufrufen
            KzAutoForm = True
            Form_Automatic.ShowDialog()
            If KzWunschForm <> Nothing Then GoTo Lbl1

        End If

    End Sub

    ' ----------------------------------------------------------------------
    ' -- Menu-Handling
    ' -- Sender
    ' -- E
    ' ----------------------------------------------------------------------
    Private Sub GleisplanEditorToolStripMenuItem_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles GleisplanEditorToolStripMenuItem.Click
        Dim FormWunsch As Byte

        ' The menu items follow the same KzFc gate and the same dialog numbers as the picture
        ' boxes.
        If KzFc = False Then
            Beep()
            Exit Sub
        End If
        FormWunsch = 1
        Call FormHandling(FormWunsch)
    End Sub

    Private Sub DienstplanEditorToolStripMenuItem_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles DienstplanEditorToolStripMenuItem.Click
        Dim FormWunsch As Byte

        If KzFc = False Then
            Beep()
            Exit Sub
        End If
        FormWunsch = 2
        Call FormHandling(FormWunsch)
    End Sub

    Private Sub AutomatikAktivierenToolStripMenuItem_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles AutomatikAktivierenToolStripMenuItem.Click
        Dim FormWunsch As Byte

        If KzFc = False Then
            Beep()
            Exit Sub
        End If

        FormWunsch = 4
        Call FormHandling(FormWunsch)
    End Sub

    Private Sub BeendenToolStripMenuItem_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles BeendenToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ÜberbkToolStripMenuItem_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles ÜberbkToolStripMenuItem.Click
        If KzFc = False Then
            Beep()
            Exit Sub
        End If

        ' Pfad_PDF is started as a program with the document path in quotes, so a path with spaces
        ' reaches it as one argument. Only the program's existence is checked, not the document's;
        ' P92 reports when the program is missing.
        If System.IO.File.Exists(Pfad_PDF) Then
            System.Diagnostics.Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanExKuAnGes20.pdf""")
        Else
            Call P92_TextHandbuchReaderFehlt()
        End If

    End Sub


    Private Sub HandbuchToolStripMenuItem_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles HandbuchToolStripMenuItem.Click
        If KzFc = False Then
            Beep()
            Exit Sub
        End If

        If System.IO.File.Exists(Pfad_PDF) Then
            System.Diagnostics.Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanEx20.pdf""")
        Else
            Call P92_TextHandbuchReaderFehlt()
        End If
    End Sub

    Private Sub TechnicalManualToolStripMenuItem_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles TechnicalManualToolStripMenuItem.Click
        If KzFc = False Then
            Beep()
            Exit Sub
        End If

        If System.IO.File.Exists(Pfad_PDF) Then
            System.Diagnostics.Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanExTeMa20.pdf""")
        Else
            Call P92_TextHandbuchReaderFehlt()
        End If
    End Sub

    Private Sub DemoAnlagenToolStripMenuItem_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles DemoAnlagenToolStripMenuItem.Click
        If KzFc = False Then
            Beep()
            Exit Sub
        End If

        If System.IO.File.Exists(Pfad_PDF) Then
            System.Diagnostics.Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanExDemoAnl20.pdf""")
        Else
            Call P92_TextHandbuchReaderFehlt()
        End If

    End Sub

    Private Sub InfoToolStripMenuItem_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles InfoToolStripMenuItem.Click
        If KzFc = False Then
            Beep()
            Exit Sub
        End If

        ' A new info dialog is created for each click and shown modally.
        Dim FormInfo As New Form22
        FormInfo.ShowDialog()

    End Sub

    ' ----------------------------------------------------------------------
    ' -- Menu-Handling
    ' -- Sender
    ' -- E
    ' ----------------------------------------------------------------------
    Private Sub GBSHandbuchToolStripMenuItem_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles GBSHandbuchToolStripMenuItem.Click
        If KzFc = False Then
            Beep()
            Exit Sub
        End If

        If System.IO.File.Exists(Pfad_PDF) Then
            System.Diagnostics.Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanEx_GBS_V7.pdf""")
        Else
            Call P92_TextHandbuchReaderFehlt()
        End If

    End Sub

    ' ----------------------------------------------------------------------
    ' -- Menu-Handling
    ' -- Sender
    ' -- E
    ' ----------------------------------------------------------------------
    Private Sub DarkTrainToolStripMenuItem_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles DarkTrainToolStripMenuItem.Click
        ' This and the next two links are not gated by KzFc and start the stored target directly.
        System.Diagnostics.Process.Start(Pfad_DarkTr)
    End Sub

    ' ----------------------------------------------------------------------
    ' -- Menu-Handling
    ' -- Sender
    ' -- E
    ' ----------------------------------------------------------------------
    Private Sub EEPShopToolStripMenuItem_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles EEPShopToolStripMenuItem.Click
        System.Diagnostics.Process.Start(Pfad_Shop)
    End Sub

    ' ----------------------------------------------------------------------
    ' -- Menu-Handling
    ' -- Sender
    ' -- E
    ' ----------------------------------------------------------------------
    Private Sub LorvivansHomePageToolStripMenuItem_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles LorvivansHomePageToolStripMenuItem.Click
        System.Diagnostics.Process.Start(Pfad_FM)
    End Sub

    ' ----------------------------------------------------------------------
    ' -- Menu-Handling
    ' -- Sender
    ' -- E
    ' ----------------------------------------------------------------------
    Private Sub NeueFreischaltungToolStripMenuItem_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles NeueFreischaltungToolStripMenuItem.Click
        ' The yes/no prompt appears only when Plx271.fsc exists. The first option (Fehl_RetOpt1)
        ' deletes that file and also Plx270.fsc if present.
        If System.IO.File.Exists(Pfad_PlanEx & "Plx271.fsc") = True Then
            Call P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F"
            Fehl_Code = "F-F03-ME005"
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            Fehl_Detail = True
            Call P99_FehlerBehandlung()
            If Fehl_RetOpt1 = True Then
                System.IO.File.Delete(Pfad_PlanEx & "Plx271.fsc")
                ' Sonst könnte ja die alte Version wieder gestartet werden, die dann u.U.
                ' eben doch weiter freigeschaltet ist.
                If System.IO.File.Exists(Pfad_PlanEx & "Plx270.fsc") = True Then
                    System.IO.File.Delete(Pfad_PlanEx & "Plx270.fsc")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The label handlers open the same dialogs as the picture boxes, but without the KzFc check.
    ''' </summary>
    Private Sub Label1_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles Label1.Click
        Dim FormWunsch As Byte

        FormWunsch = 1
        Call FormHandling(FormWunsch)
    End Sub

    Private Sub Label2_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles Label2.Click
        Dim FormWunsch As Byte

        FormWunsch = 2
        Call FormHandling(FormWunsch)
    End Sub

    Private Sub Label3_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles Label3.Click
        Dim FormWunsch As Byte

        FormWunsch = 2
        Call FormHandling(FormWunsch)
    End Sub

    Private Sub Label4_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles Label4.Click
        Dim FormWunsch As Byte

        FormWunsch = 4
        Call FormHandling(FormWunsch)
    End Sub

    ' --------------------------------------------------------
    ' Signalvoreinstellung ermitteln und übernehmen
    Private Sub P01_SignalVoreinstellungAnpassen(ByRef SigName As String, _
                                                 ByRef SigAnz As Int16, _
                                                 ByRef SigInd As Int16)
        ' A linear search over indices 0..SigAnz with a case-sensitive equality test. The first
        ' match wins when names repeat, and no match gives index 0.
        Dim I1 As Int16
        For I1 = 0 To SigAnz
            If Signale(I1) = SigName Then
                SigInd = I1
                Exit Sub
            End If
        Next I1
        SigInd = 0
    End Sub

    ' --------------------------------------------------------
    Private Sub P02_SignalVoreinstellungPruefen(ByRef CIDA As String, _
                                                ByRef CIDP As String, _
                                                ByRef F As Boolean)
        ' F is cleared first, so it ends True only on exact equality. KzFc is only ever raised
        ' here, never lowered.
        F = False
        If CIDA = CIDP Then
            F = True
            KzFc = True
        End If
    End Sub

    ' --------------------------------------------------------
    ' GBS-Verfügbarkeit prüfen
    Private Sub P03_GBSVerfuegbarkeitPruefen()
        Dim CID1 As String
        Dim CID As String
        Dim CIDZeile As String
        ' GBS is marked unavailable and its menu item disabled before anything else, so every
        ' early exit leaves GBS off.
        GBS_Verfuegbar = False
        GBSHandbuchToolStripMenuItem.Enabled = False
        If System.IO.File.Exists(Pfad_PlanEx & "GBS271.fsc") = False Then
            Exit Sub
        Else
            Dim SR4 As System.IO.StreamReader = _
                System.IO.File.OpenText(Pfad_PlanEx & "GBS271.fsc")
            ' Only the first line of GBS271.fsc is read; the loop exits after one ReadLine. An
            ' empty file leaves CIDZeile Nothing.
            Do While SR4.Peek() > -1
                CIDZeile = SR4.ReadLine()
                Exit Do
            Loop
            SR4.Close()
            CID1 = CIDZeile

        End If

        '-------------------------------------------------------
        CIDSL1 = "GBSSALT00001"

        CIDSL2 = "GBSSALT00002"


        CIDSLG = Mid$(CIDSL1, 1, 1) & Mid$(CIDSL1, 3, 1) & _
                    Mid$(CIDSL1, 5, 1) & Mid$(CIDSL1, 7, 1) & _
                    Mid$(CIDSL1, 9, 1) & Mid$(CIDSL1, 11, 1) & _
                    "GBSGBS" & Mid$(Pgm_Version, 4, 3) & _
                    Mid$(CIDSL2, 1, 1) & Mid$(CIDSL2, 3, 1) & _
                    Mid$(CIDSL2, 5, 1) & Mid$(CIDSL2, 7, 1) & _
                    Mid$(CIDSL2, 9, 1) & Mid$(CIDSL2, 11, 1)
        Call P.P29_CID(CID)
        ' As in Load, P.sTest forces CID1 to equal CID, so the comparison below succeeds.
        If P.sTest = True Then
            CID1 = CID
        End If


        ' OpenOrCreate does not truncate an existing file. A shorter line written over a longer
        ' old one leaves the old tail bytes after it.
        Dim F1 As New System.IO.FileStream(Pfad_PlanEx & "CIDP.txt", _
        System.IO.FileMode.OpenOrCreate)
        Dim SRa As Object = New System.IO.StreamWriter(F1)

        Dim ca As String = CID1
        SRa.WriteLine(ca)
        SRa.Close()
        '---------------------------------------------------------

        If CID = CID1 Then
            GBS_Verfuegbar = True
            GBSHandbuchToolStripMenuItem.Enabled = True
        Else
            Call P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F"
            Fehl_Code = "H-F03-P0301"
            Fehl_Detail = True
            Call P99_FehlerBehandlung()
        End If

    End Sub

End Class
