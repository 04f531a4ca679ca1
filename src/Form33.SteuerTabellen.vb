Partial Public Class Form33
    Inherits System.Windows.Forms.Form

    Dim SteuerGleisZielNr As Short = 1     'interne Zielnummern beginnen bei 1 (0 = keine Nummer, z.B. ZielRef)
    Dim GBSGleisZielNr As Short = 1


    Private Sub P94_SteuerungsTabellenEinlesen()

        ' Routine wird aufgerufen von: P06_InitialisierungProgrammdaten

        ' Die STellwerkstechnischen Angaben des Stellwerks werden aus verschiedenen Dateien eingelesen
        ' die Dateien werden im HSM-Export erzeugt
        Dim File_Anlage As String
        Dim Lesestrom As System.IO.StreamReader
        Dim Lesezeile As String
        Dim Ind1 As Byte

        ' --------------------
        ' --------------------

        ' KnotenDef1 wird gelesen 
        Ind1 = 0
        File_Anlage = Pfad_PlanEx + "Einstellungen\KnotenDef1.txt"

        Lesestrom = System.IO.File.OpenText(File_Anlage)
        Do While Lesestrom.Peek() > -1 ' Lies KO_DEFw
            Lesezeile = Lesestrom.ReadLine()
            ' Lines starting with "-" are skipped. Ind1 is a Byte, so each file can hold at most
            ' 256 data lines.
            If Mid(Lesezeile, 1, 1) <> "-" Then
                Kno_Q(Ind1) = Mid(Lesezeile, 1, 3)
                ' The rest of the line from column 5 to the end is taken. Data lines need at least
                ' 4 characters.
                Kno_Z(Ind1) = Mid(Lesezeile, 5, Len(Lesezeile) - 4)
                Ind1 = Ind1 + 1
            End If
        Loop
        Lesestrom.Close()

        ' --------------------
        ' --------------------

        ' KnotenDef2 wird gelesen 
        File_Anlage = Pfad_PlanEx + "Einstellungen\KnotenDef2.txt"

        Lesestrom = System.IO.File.OpenText(File_Anlage)
        Ind1 = 0
        Do While Lesestrom.Peek() > -1 ' Lies KO_DEFw
            Lesezeile = Lesestrom.ReadLine()
            If Mid(Lesezeile, 1, 1) <> "-" Then
                Kno_Sarea(Ind1) = Mid(Lesezeile, 1, 6)
                ' Each of the quadrants A to D uses a pair of columns, Fu first and Ls second:
                ' 8/9, 11/12, 14/15 and 17/18.
                Kno_QAFu(Ind1) = Mid(Lesezeile, 8, 1)
                Kno_QBFu(Ind1) = Mid(Lesezeile, 11, 1)
                Kno_QCFu(Ind1) = Mid(Lesezeile, 14, 1)
                Kno_QDFu(Ind1) = Mid(Lesezeile, 17, 1)
                Kno_QALs(Ind1) = Mid(Lesezeile, 9, 1)
                Kno_QBLs(Ind1) = Mid(Lesezeile, 12, 1)
                Kno_QCLs(Ind1) = Mid(Lesezeile, 15, 1)
                Kno_QDLs(Ind1) = Mid(Lesezeile, 18, 1)
                Ind1 = Ind1 + 1
            End If
        Loop
        Lesestrom.Close()

        ' --------------------
        ' --------------------
        ' KnotenDef3 wird gelesen 
        File_Anlage = Pfad_PlanEx + "Einstellungen\KnotenDef3.txt"

        Lesestrom = System.IO.File.OpenText(File_Anlage)
        Ind1 = 0
        Do While Lesestrom.Peek() > -1 ' Lies KO_DEFw
            Lesezeile = Lesestrom.ReadLine()
            If Mid(Lesezeile, 1, 1) <> "-" Then
                Kno_SymAQ(Ind1) = Mid(Lesezeile, 1, 4)
                Kno_GART(Ind1) = Mid(Lesezeile, 6, 4)
                Ind1 = Ind1 + 1
            End If

        Loop
        Lesestrom.Close()
        ' --------------------
        ' --------------------

        ' WeichenDef wird gelesen 
        File_Anlage = Pfad_PlanEx + "Einstellungen\WeichenDef.txt"

        Lesestrom = System.IO.File.OpenText(File_Anlage)

        Do While Lesestrom.Peek() > -1 ' Lies WeichenDef
            Lesezeile = Lesestrom.ReadLine()
            If Mid(Lesezeile, 1, 1) <> "-" Then

                ' The line is filled with spaces first because a Mid assignment never makes a
                ' string longer. Fixed columns are 1-3, 4, 5-6, 7-9, 10-12, 13-41 and 42-44.
                WeichenTab(WeichenTab_Ind) = "                                                        "
                ' WeichenTab_Ind is not reset here, so these entries are added after any that
                ' already exist.
                Mid(WeichenTab(WeichenTab_Ind), 1, 3) = Mid(Lesezeile, 1, 3) 'Gleis
                Mid(WeichenTab(WeichenTab_Ind), 4, 1) = Mid(Lesezeile, 5, 1) 'AnzIso
                Mid(WeichenTab(WeichenTab_Ind), 5, 2) = Mid(Lesezeile, 7, 2) 'WstMast
                Mid(WeichenTab(WeichenTab_Ind), 7, 3) = Mid(Lesezeile, 10, 3) 'Servsile
                Mid(WeichenTab(WeichenTab_Ind), 10, 3) = Mid(Lesezeile, 14, 3) 'Anfsile
                Mid(WeichenTab(WeichenTab_Ind), 13, 29) = Mid(Lesezeile, 29, 29) 'Kurztext1
                Mid(WeichenTab(WeichenTab_Ind), 42, 3) = Mid(Lesezeile, 20, 3) 'WNotSl
                P73_WeichenTabErhoehen()

            End If
        Loop
        Lesestrom.Close()
        ' --------------------
        ' --------------------

        If BS1_DKW_Laterne = False Then
            Exit Sub
        Else
            'SchaScheDKW wird gelesen und nur Zeile für Zeile übertragen
            ReDim SchaScheDKW(63)
            Ind1 = 0
            File_Anlage = Pfad_PlanEx + "Einstellungen\SchaScheDKW.txt"

            Lesestrom = System.IO.File.OpenText(File_Anlage)

            Do While Lesestrom.Peek() > -1 ' Lies SchaScheDKW
                Lesezeile = Lesestrom.ReadLine()
                If Mid(Lesezeile, 1, 1) <> "-" Then
                    SchaScheDKW(Ind1) = Trim(Lesezeile)
                    Ind1 = Ind1 + 1
                End If
            Loop
            Lesestrom.Close()
        End If

    End Sub
    Private Sub P95_SteuStreckXErhoehen(ByVal Anz As Byte, ByVal d As Byte)

        ' Routine wird aufgerufen von: P43_Plan_erzeugen_Gl_Symbole_holen
        '  während der Bearbeitung einer Gleissymbolzeile wird der X-Ablagebereich erhöht

        StX = StX + Anz

        ' X positions above 240 are reported as an error with the row number d + 1 counted from
        ' one. StX itself is left at the raised value.
        If StX > 240 Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"
            Fehl_Code = "A-F33-P9501"
            Fehl_Detail = True

            Fehl_Inserts(0) = (d + 1).ToString
            P99_FehlerBehandlung()
            Me.Refresh()
            KzFehler = True

        Else
        End If

    End Sub
    Private Sub P96_SteuStreckYErhoehen(ByVal Anz As Short)
        Dim StreuStreck_Dim_Alt As Short 'vorherige Dimensionierung der Symboltabelle
        ' Die Symboltabelle besteht aus "Zeilen"
        ' Die erste Zeile ist immer die Zeile 0
        ' Die maximale Anzahl an Zeilen im Symboltabelle ist 240
        ' numerisch ist also 0 bis 239 möglich.
        ' nach dem Start ist die Symboltabelle auf Dimension 1 eingestellt, um Arbeitsspeicher zu sparen
        ' bei Start der Funktion ist die Variable Styreuge_Dim auf die letzte Zeilenadresse eingestellt oder ist 0
        Dim StY1, StY2 As Short
        Dim i As Short

        ' The old size is kept so that only the rows added by this call are reset below, and the
        ' rows that already hold symbols stay as they are.
        StreuStreck_Dim_Alt = StreuStreck_Dim
        ' On the first call only row 0 of each table is filled. The arrays must already exist with
        ' bounds of at least (255, 0).
        If StreuStreck_Dim = 0 Then
            ' Erstdimensionierung -STellungennach dem Start
            ' die zweite Zeislefür die Benutzung mit 30000 Reserveeinträgen dimensionieren und löschen
            For i = 0 To 255
                SteuStreck_Symbol(i, 0) = 255
                SteuStreck_Ausrichtung(i, 0) = 0
                SteuStreck_Typ(i, 0) = "A"
                SteuStreck_WSGleisNr(i, 0) = 0
                SteuStreck_WSWeicheNr(i, 0) = 0

                SteuStreck_BedArt(i, 0) = "N"
                SteuStreck_BedValue1(i, 0) = 0
                SteuStreck_BedValue2(i, 0) = 0
                SteuStreck_BedRicht(i, 0) = " "
                SteuStreck_BedGrust(i, 0) = "A"
                SteuStreck_OhneNaba(i, 0) = "N"
            Next
        End If

        StY = StY + Anz

        ' The table is only resized once StY comes within 20 rows of the current size.
        If StY < StreuStreck_Dim - 20 Then
            Exit Sub
        End If

        ' The table grows in steps of 5 until StY is at most StreuStreck_Dim - 20, then gets 20
        ' more rows, so after a resize StY sits at least 40 below the new top. Example:
        ' StreuStreck_Dim = 25, StY = 30 gives 30, 35, 40, 45, 50, then 70.
        Do
            StreuStreck_Dim = StreuStreck_Dim + 5
        Loop While StY > StreuStreck_Dim - 20

        StreuStreck_Dim = StreuStreck_Dim + 20

        ' ReDim Preserve can only change the last dimension, so rows live in the second index and
        ' the 256 symbol columns in the first. Every SteuStreck table must be resized together so
        ' they keep the same bounds.
        ReDim Preserve SteuStreck_Symbol(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_Ausrichtung(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_Typ(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_WSGleisNr(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_WSWeicheNr(255, StreuStreck_Dim)

        ReDim Preserve SteuStreck_BedArt(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_BedValue1(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_BedValue2(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_BedRicht(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_BedGrust(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_OhneNaba(255, StreuStreck_Dim)


        ' Aufgrund der Erweiterung der Dimensionierung muss der Bereich oberhalb der bisherigen
        ' sortierung (siehe unten oben) gelöscht werden, weil dort die bisherigen Zielendadrssen
        ' gespeichert waren
        ' dafür ist im Programmablaufhier nochmal ein NEU()= zur Neuinitialisierung nötig
        For StY1 = 0 To 255
            ' This fills the new rows with the same defaults as row 0, so every row beyond the old
            ' size starts out empty in the same way.
            For StY2 = StreuStreck_Dim_Alt + 1 To StreuStreck_Dim
                SteuStreck_Symbol(StY1, StY2) = 255
                SteuStreck_Ausrichtung(StY1, StY2) = 0
                SteuStreck_Typ(StY1, StY2) = "A"
                SteuStreck_WSGleisNr(StY1, StY2) = 0
                SteuStreck_WSWeicheNr(StY1, StY2) = 0

                SteuStreck_BedArt(StY1, StY2) = "N"
                SteuStreck_BedValue1(StY1, StY2) = 0
                SteuStreck_BedValue2(StY1, StY2) = 0
                SteuStreck_BedRicht(StY1, StY2) = " "
                SteuStreck_BedGrust(StY1, StY2) = "A"
                SteuStreck_OhneNaba(StY1, StY2) = "N"
            Next
        Next

    End Sub
    Private Sub P97_GBS_GleisPlanAusgeben()

        ' The file is opened for appending, so each run adds its lines after what is already in
        ' the file.
        Dim DateiStrom As New System.IO.FileStream(GlAnl_PfadName, IO.FileMode.Append)
        Dim Schreibstrom As Object = New System.IO.StreamWriter(DateiStrom)
        Dim Zeile1 As String
        Dim i As Short

        ' Generierung des Original-GBS-Plans
        ' Soll-Forderung: Gleisanlage


        Zeile1 = "GBSPlan=Nr=nnnn,GBSGleis=nnnnn,AdrInGl=nn.nn,SigNr=nnnn,SigName=x                                            "

        For i = 1 To GBS_Index
            ' Zeile1 is reused for every row, so the name area is blanked to clear what is left of
            ' a longer name from the row before.
            Mid(Zeile1, 65, 45) = "                                             "

            ' The columns match the template: Nr 12-15, GBSGleis 26-30, AdrInGl 40-44, SigNr
            ' 52-55, name from 65. Index 0 is not written, and with GBS_Index = 0 no rows are
            ' written.
            Mid(Zeile1, 12, 4) = i.ToString("0000")
            Mid(Zeile1, 26, 5) = GBS_GleisNr(i).ToString("00000")
            Mid(Zeile1, 40, 5) = GBS_PosInGleis(i).ToString("00.00")
            Mid(Zeile1, 52, 4) = GBS_SigNr(i).ToString("0000")
            Mid(Zeile1, 65, Len(Trim(GBS_Name(i)))) = GBS_Name(i)   'Name
            Schreibstrom.WriteLine(Zeile1)
        Next

        If GBS_Verfuegbar = True Then
            Mid(Zeile1, 1, 99) = "                                                                                                  "
            ' "GBSHoehe=" has 9 characters plus 5 digits, which makes 14 columns.
            Mid(Zeile1, 1, 14) = "GBSHoehe=" + GBS_Hoehe.ToString("00000")
            Schreibstrom.WriteLine(Zeile1)
        End If
        ' Closing the StreamWriter also closes the FileStream under it.
        Schreibstrom.Close()

    End Sub
    Private Sub P98_InterneZielNummernVergabe(ByVal NrKreis As Char)

        ' Routine wird aufgerufen von: P20_Symbolinhalte_zuweisen

        ' Werden für die Signale, Weichen und Entkuppler die internen Zielnummern verwendet, die so in den Zwischencodes und dem Assemblercode

        Select Case NrKreis
            Case "S"c
                ' ------------------------------------------
                If SteuerGleisZielNr > 9998 Then
                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "A"
                    Fehl_Code = "A-F33-P9801"
                    Fehl_Detail = True
                    P99_FehlerBehandlung()
                    KzFehler = True
                    Exit Sub
                Else
                    SteuerGleisZielNr = SteuerGleisZielNr + 1

                End If

            Case "G"c
                ' ------------------------------------------
                If GBSGleisZielNr > 8999 Then
                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "A"
                    Fehl_Code = "A-F33-P9802"
                    Fehl_Detail = True

                    P99_FehlerBehandlung()
                    KzFehler = True
                    Exit Sub
                Else
                    GBSGleisZielNr = GBSGleisZielNr + 1
                End If
            ' Any other NrKreis leaves both counters as they are.
            Case Else

        End Select
    End Sub

End Class
