' Prepares the program at startup and supplies input and geometry helpers for the shared main
' class. P90_RegistryEintraege fixes the program folder, checks the setup and .fsc files, reads a
' target folder and version from the registry, removes older track files there and copies the
' current ones in. Every failure follows one order: P98_FehlerBehandlungGrundstellen resets the
' error fields, Fehl_Art, Fehl_Code and sometimes Fehl_Detail or Fehl_Inserts are set, then
' P99_FehlerBehandlung reports. P91 and P92 locate a reader program for the manual. P93 to P95
' validate typed numbers, map an index to a letter and derive track geometry into shared fields.
Option Explicit On

Imports Microsoft.Win32
Imports System.IO

Partial Public Class PlanEx_Main


    ''' <summary>
    ''' Runs the startup checks in a fixed order, and each later step depends on the paths set by
    ''' the earlier ones. KzFehler is the only result: False when all steps pass, True after any
    ''' reported failure or after the dialog branch. MyForm is not read here.
    ''' </summary>
    Public Shared Sub P90_RegistryEintraege(ByRef KzFehler As Boolean, ByRef MyForm As Form3_Main)

        'Momentan ist nur der QA Test behandelt 
        'Autoregistrierung und ähnliches für Release soll in der Setup dann erledigt werden 

        Dim RtpLine As String
        ' Starts empty so that the comparison against the fixed text is still well defined when
        ' the setup file cannot be read.
        Dim RtpCode As String = ""

        Dim StartupPath As String = System.Windows.Forms.Application.StartupPath

        ' A start path whose first 16 characters are "C:\Dokumente und" sets sTest and uses the
        ' fixed path. Pfad_PlanEx always ends in a separator (the platform's) because file names are
        ' appended directly.
        If Mid(StartupPath, 1, 16) = "C:\Dokumente und" Then
            sTest = True
            Pfad_PlanEx = "C:\Programme\PlanEx\"
        Else
            Pfad_PlanEx = StartupPath + IO.Path.DirectorySeparatorChar
        End If

        ' Reset here so the caller only sees True when a later step sets it.
        KzFehler = False

        Try
            ' Only the first line of FS_Setup.txt is used. A missing or unreadable file ends the
            ' sub with code A-C01-P9003.
            Dim r0 As System.IO.StreamReader = System.IO.File.OpenText(Pfad_PlanEx + "FS_Setup.txt")
            Do While r0.Peek() > -1
                RtpLine = r0.ReadLine()
                r0.Close()
                Exit Do
            Loop
            ' If the file is empty, RtpLine stays Nothing and Trim turns it into "", which matches
            ' none of the branches below.
            RtpCode = Trim(RtpLine)
        Catch ex As Exception
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"
            Fehl_Code = "A-C01-P9003"
            P99_FehlerBehandlung()
            KzFehler = True
            Exit Sub
        End Try

        ' Picks the licence file to use. Plx271.fsc is used as it stands. If only Plx270.fsc
        ' exists, it is copied to Plx271.fsc, overwriting any existing file, and processing goes
        ' on. If neither exists but the setup line holds the fixed text, the dialog branch runs.
        ' Otherwise the sub ends with A-C01-P9004.
        If System.IO.File.Exists(Pfad_PlanEx + "Plx271.fsc") = True Then
            '---------------
        ElseIf System.IO.File.Exists(Pfad_PlanEx + "Plx270.fsc") = True Then
            My.Computer.FileSystem.CopyFile(Pfad_PlanEx + "Plx270.fsc", Pfad_PlanEx + "Plx271.fsc", True)

        ElseIf RtpCode = "Nutzungs-Recht PlanEx 2.71" Then

            '# Quick Fix 
            CIDPgm = "YOUR_PROGRAM_ID"
            ' Takes as many leading characters of the untrimmed line as the trimmed code has. With
            ' no leading blanks, this is exactly the fixed text.
            CIDTxt = Mid(RtpLine, 1, Len(Trim(RtpCode)))

            Dim frmCID As New Form37()
            frmCID.ShowDialog()

            ' CIDArt is read after Form37 closes. "A" returns at once. "M" and "P" first show
            ' Form38 or Form39. Any other value shows nothing further, and every path through this
            ' branch ends with KzFehler = True, so the rest of the startup is skipped.
            Select Case CIDArt
                Case "A"
                    KzFehler = True
                    Exit Sub

                Case "M"
                    Dim FehlrManuel As New Form38()
                    FehlrManuel.ShowDialog()

                Case "P"
                    Dim FehlrProf As New Form39()
                    FehlrProf.ShowDialog()

            End Select

            KzFehler = True
            Exit Sub

        Else
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"
            Fehl_Code = "A-C01-P9004"
            Fehl_Detail = True
            P99_FehlerBehandlung()
            KzFehler = True
            Exit Sub
        End If

        ' Plx271.fsc exists at this point, either found or copied above. Its first line is kept in
        ' CIDP; for an empty file, CIDP receives whatever RtpLine held before.
        Dim r1 As System.IO.StreamReader = System.IO.File.OpenText(Pfad_PlanEx + "Plx271.fsc")
        Do While r1.Peek() > -1
            RtpLine = r1.ReadLine()
            Exit Do
        Loop
        r1.Close()

        CIDP = RtpLine
        RtpLine = ""


        Dim RtpEepVersion As Double
        Dim RtpEepVersionS As String

        Dim RtpKey As RegistryKey
        ' EEP_Version8 selects which key name is read. For each key, the native registry view is
        ' tried first, then the Wow6432Node view. A missing key makes OpenSubKey return Nothing,
        ' and the following GetValue throws, which moves on to the fallback.
        If EEP_Version8 = True Then
            'Nun Registry für EEP 8.0 prüfen
            Try
                RtpKey = Registry.LocalMachine.OpenSubKey("Software\Trend\EEP 8.00\EEXP", False)
                ' ResBase gives two folders: Pfad_EEP with a trailing "\" and Pfad_EEP_Unp with
                ' ".Unp\" appended. Every later file path is built from these two.
                Pfad_EEP = RtpKey.GetValue("ResBase") & "\"
                Pfad_EEP_Unp = RtpKey.GetValue("ResBase") & ".Unp\"
                RtpKey.Close()
                RtpKey = Registry.LocalMachine.OpenSubKey("Software\Trend\EEP 8.00\EEXP", False)
                ' The registry value is converted to Double. A missing VERSION value becomes 0 and
                ' then "000000", which fails the version check below.
                RtpEepVersion = RtpKey.GetValue("VERSION")
                RtpEepVersionS = RtpEepVersion.ToString("000000")
                RtpKey.Close()
            Catch
                Try
                    RtpKey = Registry.LocalMachine.OpenSubKey("Software\Wow6432Node\Trend\EEP 8.00\EEXP", False)
                    Pfad_EEP = RtpKey.GetValue("ResBase") & "\"
                    Pfad_EEP_Unp = RtpKey.GetValue("ResBase") & ".Unp\"
                    RtpKey.Close()
                    RtpKey = Registry.LocalMachine.OpenSubKey("Software\Wow6432Node\Trend\EEP 8.00\EEXP", False)
                    RtpEepVersion = RtpKey.GetValue("VERSION")
                    RtpEepVersionS = RtpEepVersion.ToString("000000")
                    RtpKey.Close()
                Catch ex As Exception
                    ' Only reached when both registry views fail, and reported as A-C01-P9005.
                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "A"
                    Fehl_Code = "A-C01-P9005"
                    Fehl_Detail = True
                    P99_FehlerBehandlung()
                    KzFehler = True
                    Exit Sub
                End Try
            End Try
        Else
            'Alternativ Registry für EEP 7.0 prüfen
            Try
                RtpKey = Registry.LocalMachine.OpenSubKey("Software\Trend\EEP 7.00\EEXP", False)
                Pfad_EEP = RtpKey.GetValue("ResBase") & "\"
                Pfad_EEP_Unp = RtpKey.GetValue("ResBase") & ".Unp\"
                RtpKey.Close()
                RtpKey = Registry.LocalMachine.OpenSubKey("Software\Trend\EEP 7.00\EEXP", False)
                RtpEepVersion = RtpKey.GetValue("VERSION")
                RtpEepVersionS = RtpEepVersion.ToString("000000")
                RtpKey.Close()
            Catch
                Try
                    RtpKey = Registry.LocalMachine.OpenSubKey("Software\Wow6432Node\Trend\EEP 7.00\EEXP", False)
                    Pfad_EEP = RtpKey.GetValue("ResBase") & "\"
                    Pfad_EEP_Unp = RtpKey.GetValue("ResBase") & ".Unp\"
                    RtpKey.Close()
                    RtpKey = Registry.LocalMachine.OpenSubKey("Software\Wow6432Node\Trend\EEP 7.00\EEXP", False)
                    RtpEepVersion = RtpKey.GetValue("VERSION")
                    RtpEepVersionS = RtpEepVersion.ToString("000000")
                    RtpKey.Close()
                Catch ex As Exception
                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "A"
                    Fehl_Code = "A-C01-P9005"
                    Fehl_Detail = True
                    P99_FehlerBehandlung()
                    KzFehler = True
                    Exit Sub
                End Try
            End Try
        End If

        ' The version is zero-padded to six digits, so this text comparison follows numeric order
        ' for values up to 999999. For example, a stored 65536 becomes "065536" and sorts below
        ' the threshold, giving A-C01-P9001.
        If RtpEepVersionS >= "458754" Then
            '-----
        Else
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"
            Fehl_Code = "A-C01-P9001"
            Fehl_Detail = True
            P99_FehlerBehandlung()
            KzFehler = True
            Exit Sub
        End If

        Try
            ' Old track files are removed from both the Pfad_EEP_Unp and Pfad_EEP trees. Each
            ' deletion has its own empty Catch, so a missing folder or a locked file is ignored
            ' and the remaining deletions still run.
            If System.IO.File.Exists(Pfad_EEP_Unp + "Gleisstile\Gleise\PlanEx_Temp.3dm") = True Then
                My.Computer.FileSystem.DeleteFile(Pfad_EEP_Unp + "Gleisstile\Gleise\PlanEx_Temp.3dm")
            End If
        Catch ex As Exception
        End Try

        Try
            If System.IO.File.Exists(Pfad_EEP_Unp + "Gleisstile\Gleise\PlanEx_Temp.ini") = True Then
                My.Computer.FileSystem.DeleteFile(Pfad_EEP_Unp + "Gleisstile\Gleise\PlanEx_Temp.ini")
            End If
        Catch ex As Exception
        End Try

        Try
            If System.IO.File.Exists(Pfad_EEP_Unp + "Gleisstile\Gleise\PlanEx_WendeGl.3dm") = True Then
                My.Computer.FileSystem.DeleteFile(Pfad_EEP_Unp + "Gleisstile\Gleise\PlanEx_WendeGl.3dm")
            End If
        Catch ex As Exception
        End Try

        Try
            If System.IO.File.Exists(Pfad_EEP_Unp + "Gleisstile\Gleise\PlanEx_WendeGl.ini") = True Then
                My.Computer.FileSystem.DeleteFile(Pfad_EEP_Unp + "Gleisstile\Gleise\PlanEx_WendeGl.ini")
            End If
        Catch ex As Exception
        End Try

        Try
            If System.IO.File.Exists(Pfad_EEP_Unp + "Gleisstile\Sonstiges\PlanEx_StStreck.3dm") = True Then
                My.Computer.FileSystem.DeleteFile(Pfad_EEP_Unp + "Gleisstile\Sonstiges\PlanEx_StStreck.3dm")
            End If
        Catch ex As Exception
        End Try

        Try
            If System.IO.File.Exists(Pfad_EEP_Unp + "Gleisstile\Sonstiges\PlanEx_StStreck.ini") = True Then
                My.Computer.FileSystem.DeleteFile(Pfad_EEP_Unp + "Gleisstile\Sonstiges\PlanEx_StStreck.ini")
            End If
        Catch ex As Exception
        End Try


        ' The same six files are removed under Pfad_EEP, each one again guarded on its own.
        Try
            If System.IO.File.Exists(Pfad_EEP + "Gleisstile\Gleise\PlanEx_Temp.3dm") = True Then
                My.Computer.FileSystem.DeleteFile(Pfad_EEP + "Gleisstile\Gleise\PlanEx_Temp.3dm")
            End If
        Catch ex As Exception
        End Try

        Try
            If System.IO.File.Exists(Pfad_EEP + "Gleisstile\Gleise\PlanEx_Temp.ini") = True Then
                My.Computer.FileSystem.DeleteFile(Pfad_EEP + "Gleisstile\Gleise\PlanEx_Temp.ini")
            End If
        Catch ex As Exception
        End Try

        Try
            If System.IO.File.Exists(Pfad_EEP + "Gleisstile\Gleise\PlanEx_WendeGl.3dm") = True Then
                My.Computer.FileSystem.DeleteFile(Pfad_EEP + "Gleisstile\Gleise\PlanEx_WendeGl.3dm")
            End If
        Catch ex As Exception
        End Try

        Try
            If System.IO.File.Exists(Pfad_EEP + "Gleisstile\Gleise\PlanEx_WendeGl.ini") = True Then
                My.Computer.FileSystem.DeleteFile(Pfad_EEP + "Gleisstile\Gleise\PlanEx_WendeGl.ini")
            End If
        Catch ex As Exception
        End Try

        Try
            If System.IO.File.Exists(Pfad_EEP + "Gleisstile\Sonstiges\PlanEx_StStreck.3dm") = True Then
                My.Computer.FileSystem.DeleteFile(Pfad_EEP + "Gleisstile\Sonstiges\PlanEx_StStreck.3dm")
            End If
        Catch ex As Exception
        End Try

        Try
            If System.IO.File.Exists(Pfad_EEP + "Gleisstile\Sonstiges\PlanEx_StStreck.ini") = True Then
                My.Computer.FileSystem.DeleteFile(Pfad_EEP + "Gleisstile\Sonstiges\PlanEx_StStreck.ini")
            End If
        Catch ex As Exception
        End Try

        Dim FctTxt As String

        Try
            ' The six current track files are copied from Pfad_PlanEx, overwriting existing ones.
            ' The first copy that fails jumps to Fehlerbehandlung with FctTxt naming the file and
            ' both folders. Copies made before the failure stay in place.
            My.Computer.FileSystem.CopyFile(Pfad_PlanEx + "PlanEx_Rohbaugleis.3dm", Pfad_EEP + "Gleisstile\Gleise\PlanEx_Rohbaugleis.3dm", True)
        Catch
            FctTxt = "PlanEx_Rohbaugleis.3dm Pfad_PlanEx:" + Pfad_PlanEx + " Pfad_EEP: " + Pfad_EEP
            GoTo Fehlerbehandlung
        End Try

        Try
            My.Computer.FileSystem.CopyFile(Pfad_PlanEx + "PlanEx_Rohbaugleis.ini", Pfad_EEP + "Gleisstile\Gleise\PlanEx_Rohbaugleis.ini", True)
        Catch
            FctTxt = "PlanEx_Rohbaugleis.ini Pfad_PlanEx:" + Pfad_PlanEx + " Pfad_EEP: " + Pfad_EEP
            GoTo Fehlerbehandlung
        End Try

        Try
            My.Computer.FileSystem.CopyFile(Pfad_PlanEx + "PlanEx_Wendegleis.3dm", Pfad_EEP + "Gleisstile\Gleise\PlanEx_Wendegleis.3dm", True)
        Catch
            FctTxt = "PlanEx_Wendegleis.3dm Pfad_PlanEx:" + Pfad_PlanEx + " Pfad_EEP: " + Pfad_EEP
            GoTo Fehlerbehandlung
        End Try

        Try
            My.Computer.FileSystem.CopyFile(Pfad_PlanEx + "PlanEx_Wendegleis.ini", Pfad_EEP + "Gleisstile\Gleise\PlanEx_Wendegleis.ini", True)
        Catch
            FctTxt = "PlanEx_Wendegleis.ini Pfad_PlanEx:" + Pfad_PlanEx + " Pfad_EEP: " + Pfad_EEP
            GoTo Fehlerbehandlung
        End Try

        Try
            My.Computer.FileSystem.CopyFile(Pfad_PlanEx + "PlanEx_SteuerStrecke.3dm", Pfad_EEP + "Gleisstile\Sonstiges\PlanEx_SteuerStrecke.3dm", True)
        Catch
            FctTxt = "PlanEx_SteuerStrecke.3dm Pfad_PlanEx:" + Pfad_PlanEx + " Pfad_EEP: " + Pfad_EEP
            GoTo Fehlerbehandlung
        End Try

        Try
            My.Computer.FileSystem.CopyFile(Pfad_PlanEx + "PlanEx_SteuerStrecke.ini", Pfad_EEP + "Gleisstile\Sonstiges\PlanEx_SteuerStrecke.ini", True)
        Catch
            FctTxt = "PlanEx_SteuerStrecke.ini Pfad_PlanEx:" + Pfad_PlanEx + " Pfad_EEP: " + Pfad_EEP
            GoTo Fehlerbehandlung
        End Try

        ' These four files are copied only when missing, so a copy already in the target folder is
        ' kept. These copies have no Try, so an exception here leaves the sub and goes to the
        ' caller without setting KzFehler.
        If System.IO.File.Exists(Pfad_EEP + "Rollmaterial\Strasse\Schaltauto_AS1.ini") = True Then
            '------
        Else
            My.Computer.FileSystem.CopyFile(Pfad_PlanEx + "Schaltauto_AS1\Schaltauto_AS1.ini", Pfad_EEP + "Rollmaterial\Strasse\Schaltauto_AS1.ini", True)
        End If

        If System.IO.File.Exists(Pfad_EEP + "Rollmaterial\Strasse\Schaltauto_AS1.3dm") = True Then
            '------
        Else
            My.Computer.FileSystem.CopyFile(Pfad_PlanEx + "Schaltauto_AS1\Schaltauto_AS1.3dm", Pfad_EEP + "Rollmaterial\Strasse\Schaltauto_AS1.3dm", True)
        End If

        If System.IO.File.Exists(Pfad_EEP + "Signale\Signale\DKW-Signal_Alt.ini") = True Then
            '------
        Else
            My.Computer.FileSystem.CopyFile(Pfad_PlanEx + "DKW-Signal_Alt.ini", Pfad_EEP + "Signale\Signale\DKW-Signal_Alt.ini", True)
        End If

        If System.IO.File.Exists(Pfad_EEP + "Signale\Signale\DKW-Signal_Alt.3dm") = True Then
            '------
        Else
            My.Computer.FileSystem.CopyFile(Pfad_PlanEx + "DKW-Signal_Alt.3dm", Pfad_EEP + "Signale\Signale\DKW-Signal_Alt.3dm", True)
        End If

        ' Keeps the normal path from running into the error block below, which is reached only
        ' through GoTo.
        Exit Sub

Fehlerbehandlung:

        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "A"
        Fehl_Code = "A-C01-P9002"
        Fehl_Detail = True
        ' Fehl_Inserts(0) carries the file name and paths collected in FctTxt into the A-C01-P9002
        ' report.
        Fehl_Inserts(0) = FctTxt
        P99_FehlerBehandlung()
        KzFehler = True

    End Sub

    ''' <summary>
    ''' Keeps an existing Pfad_PDF unless it is blank or still holds the text "PathReader". In those
    ''' cases it reads the default value of a ClassesRoot key instead. KzFehler and MyForm are not
    ''' changed.
    ''' </summary>
    Public Shared Sub P91_HandbuchReader(ByRef KzFehler As Boolean, ByRef MyForm As Form3_Main)

        Dim RtpX As String
        Dim RtpKey As RegistryKey
        Dim RtpI1 As Short


        If Len(RTrim(Pfad_PDF)) <> 0 And Pfad_PDF <> "PathReader" Then
            '--- Reader gefunden

        Else

            Try
                ' If the key is missing, OpenSubKey returns Nothing and GetValue throws. The Catch
                ' then clears Pfad_PDF and shows the message from P92.
                RtpKey = Registry.ClassesRoot.OpenSubKey("Software\Adobe\Acrobat\Exe", False)

                If Pfad_PDF = Nothing Or Pfad_PDF = "" Or Pfad_PDF = "PathReader" Then
                    Pfad_PDF = ""
                    RtpX = RtpKey.GetValue("")


                    ' Copies the value one character at a time and drops every double quote
                    ' (character 34). For example, "\"C:\x\r.exe\"" becomes C:\x\r.exe, while any
                    ' spaces and arguments are kept.
                    For RtpI1 = 1 To Len(RTrim(RtpX))
                        If Not Asc(Mid(RtpX, RtpI1, 1)) = 34 Then
                            Pfad_PDF = Pfad_PDF + Mid(RtpX, RtpI1, 1)
                        End If
                    Next

                End If

            Catch

                Pfad_PDF = ""
                P92_TextHandbuchReaderFehlt()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Reports the missing reader as an E-class message with detail, through the usual
    ''' reset-set-report order.
    ''' </summary>
    Public Shared Sub P92_TextHandbuchReaderFehlt()


        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "E"
        Fehl_Code = "E-C01-P9200"
        Fehl_Detail = True
        P99_FehlerBehandlung()

    End Sub

    ''' <summary>
    ''' f is passed ByRef, so the caller's text comes back with every '.' changed to ','. GLow and
    ''' GHigh form an inclusive range. KzFehl acts as a running flag across calls: once it is True,
    ''' later calls return at once without checking.
    ''' </summary>
    Public Shared Sub P93_GrenzwertPruefung(ByRef f As String, ByRef GLow As Single, ByRef GHigh As Single, ByRef KzFehl As Boolean)

        '****************************************************************
        '*  Prozedur:               P93_GrenzwertPruefung                    *
        '*  Aufgabe:                Plausibilität der eingegebenen Werte     *
        '*                          Prüfen                                 *
        '****************************************************************

        Dim F1 As Single
        Dim ix As Byte

        If KzFehl = True Then Exit Sub

        KzFehl = False

        ' Only digits, '-', '.' and ',' are accepted, and the first other character sets KzFehl.
        ' For example, "12.5" becomes "12,5" and passes this loop, while "12a" fails at 'a'. The
        ' position of '-' is left for TryParse to judge.
        For ix = 1 To Len(RTrim(f))
            If Mid(f, ix, 1) = "." Or Mid(f, ix, 1) = "," Then
                Mid(f, ix, 1) = ","
            Else
                If (Mid(f, ix, 1) < "0" Or Mid(f, ix, 1) > "9") And Mid(f, ix, 1) <> "-" And Mid(f, ix, 1) <> "." Then
                    KzFehl = True
                    Exit Sub
                End If
            End If
        Next ix

        ' The conversion uses the current culture, so ',' is a decimal separator only where that
        ' culture uses one. An empty f skips the loop and reaches TryParse, which sets KzFehl.
        If Not Single.TryParse(f, F1) Then
            KzFehl = True
            Exit Sub
        End If

        ' Values equal to either bound are accepted. For example, with bounds 1 and 10, "10"
        ' passes and "10,1" sets KzFehl.
        If F1 < GLow Or F1 > GHigh Then
            KzFehl = True
        Else
            '---------------
        End If

    End Sub

    ''' <summary>
    ''' Maps 0 to 25 onto 'A' to 'Z' (0+65) and 26 to 51 onto 'a' to 'z' (26+71 = 97). For example,
    ''' s = 27 gives 'b'. Values of 52 and above give characters after 'z'.
    ''' </summary>
    Public Shared Sub P94_BuchstabenKennungErmitteln(ByRef s As Byte, ByRef b As Char)

        Dim Ascii As Byte
        If s < 26 Then
            Ascii = s + 65
        Else
            Ascii = s + 71
        End If
        b = Chr(Ascii)
    End Sub

    ''' <summary>
    ''' The results go into shared fields rather than into the parameters, and they are written even
    ''' when a check fails. Only KzSymbolFehler, FehlerGrund and FehlerWert tell the caller whether
    ''' the geometry can be used. GlAnl_LaengeObj changes only on success.
    ''' </summary>
    Public Shared Sub P95_GleisParameterBerechnen(ByRef Para_Winkel As Single, ByRef Para_Abstand As Single, ByRef Para_Radius As Single, ByRef KzMeldung As Byte, ByRef FehlerGrund As Byte, ByRef FehlerWert As Single)

        Dim Winkel As Double
        Dim Abstand As Double
        Dim Radius As Double

        Dim Winkel_Rad As Double
        Dim Komplement_Rad As Double

        Dim Winkel_Halbe_Rad As Double
        Dim Komplement_Halbe_Rad As Double

        Dim Komplement As Double

        Dim Winkel_halber As Double
        Dim Komplement_halb As Double
        Dim Komplement_Rest As Double
        Dim Winkel_halber_Rad As Double
        Dim Komplement_halb_Rad As Double

        Dim PrtLine As String

        Dim k As Byte = 0
        Dim KzAbbruch As Byte = 0

        Dim InserGleisParameter(7, 3) As String

        KzSymbolFehler = False
        FehlerGrund = 0

        ' Any input below 1 stops the sub at once, with FehlerGrund left at 0 and no message.
        If Para_Winkel < 1 Or Para_Abstand < 1 Or Para_Radius < 1 Then
            KzSymbolFehler = True
            Exit Sub
        End If

        Winkel = Para_Winkel
        Abstand = Para_Abstand
        Radius = Para_Radius


        Komplement = 90 - Winkel
        Winkel_Rad = Winkel * Math.PI / 180
        Komplement_Rad = Komplement * Math.PI / 180

        Winkel_Halbe_Rad = ((Winkel / 2) * Math.PI) / 180
        Komplement_Halbe_Rad = ((90 - (Winkel / 2)) * Math.PI) / 180

        ' The diagonal and straight totals come from the right triangle that has Abstand as its
        ' side opposite the angle. For example, Winkel 45 and Abstand 20 give a diagonal of 28.284
        ' and a straight of 20.0.
        Ges_Laenge_Diagol = Abstand / Math.Sin(Winkel_Rad)
        Ges_Laenge_Gerade = Abstand / Math.Sin(Winkel_Rad) * Math.Sin(Komplement_Rad)
        Bogen_Laenge = Radius * 2 * Math.PI / 360 * Winkel

        Winkel_halber = Winkel
        Komplement_halb = (180 - Winkel_halber) / 2
        Komplement_Rest = Komplement_halb
        Winkel_halber_Rad = (Winkel_halber * Math.PI) / 180
        Komplement_halb_Rad = (Komplement_halb * Math.PI) / 180

        ' This is the chord of the arc, equal to 2·Radius·sin(Winkel/2). Radius 10 at 45 degrees
        ' gives 7.654. That chord then splits into a rise of 2.929 and a straight run of 7.071.
        Sehnen_Laenge = Radius / Math.Sin(Komplement_halb_Rad) * Math.Sin(Winkel_halber_Rad)

        Hoehe_Diff = Sehnen_Laenge * Math.Sin(Winkel_Halbe_Rad)
        Mittel_Laenge_Gerade = Sehnen_Laenge * Math.Sin(Komplement_Halbe_Rad)

        ' Continuing the example with Abstand 20: Weichen_Laenge_Diag = (10 − 2.929)/0.7071 =
        ' 10.0, the long straight is 7.071, the short straight is 20 − 7.071 − 7.071 = 5.858, and
        ' the middle diagonal is 8.284. All of these pass the checks.
        Weichen_Laenge_Diag = (Abstand / 2 - Hoehe_Diff) / Math.Sin(Winkel_Rad)
        Weichen_Lng_Gerade_Lang = (Abstand / 2 - Hoehe_Diff) / Math.Sin(Winkel_Rad) * Math.Sin(Komplement_Rad)
        Weichen_Lng_Gerade_Kurz = Ges_Laenge_Gerade - Weichen_Lng_Gerade_Lang - Mittel_Laenge_Gerade
        Mittel_Laenge_Diagol = Ges_Laenge_Diagol - (Weichen_Laenge_Diag * 2)

        ' The checks run in order, and a later failing check overwrites FehlerGrund and
        ' FehlerWert. So reason 4 wins over 3, 3 over 2, and 2 over 1. Within reason 1, the last
        ' short length checked is the one reported. At Winkel 90 the straight total is 0, so
        ' reason 1 applies.
        If Weichen_Laenge_Diag < 3 Or Weichen_Lng_Gerade_Lang < 3 Or Weichen_Lng_Gerade_Kurz < 3 Then
            KzSymbolFehler = True
            FehlerGrund = 1
            If Weichen_Laenge_Diag < 3 Then
                FehlerWert = Weichen_Laenge_Diag
            End If
            If Weichen_Lng_Gerade_Lang < 3 Then
                FehlerWert = Weichen_Lng_Gerade_Lang
            End If
            If Weichen_Lng_Gerade_Kurz < 3 Then
                FehlerWert = Weichen_Lng_Gerade_Kurz
            End If
        End If

        If Ges_Laenge_Diagol > 100 Then
            KzSymbolFehler = True
            FehlerGrund = 2
            FehlerWert = Ges_Laenge_Diagol
        End If

        If Ges_Laenge_Gerade > 100 Then
            KzSymbolFehler = True
            FehlerGrund = 3
            FehlerWert = Ges_Laenge_Gerade
        End If

        If Bogen_Laenge < Winkel / 10 Then
            KzSymbolFehler = True
            FehlerGrund = 4
            FehlerWert = Bogen_Laenge
        End If

        ' A message is shown only when KzMeldung is 1; otherwise the caller must read the flags
        ' itself. On success the straight total is stored multiplied by 100, so 20.0 becomes 2000.
        If KzSymbolFehler = True Then
            If KzMeldung = 1 Then
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"
                Fehl_Code = "E-C01-P9500"
                Fehl_Detail = True
                P99_FehlerBehandlung()
            End If
            Exit Sub
        Else
            GlAnl_LaengeObj = Ges_Laenge_Gerade * 100
        End If

    End Sub

End Class
