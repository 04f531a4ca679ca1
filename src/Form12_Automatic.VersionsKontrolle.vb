' Compares the version string PlanEx_Main.Anlage_Version with the stored track, key-type and
' key-group version tables. It first builds an identifier in Plx_Kennung from fixed character
' positions of that string. It then compares the counts, and after that every table entry, against
' the identifier. The first mismatch sets Ftext and FDetails, sets KzFehler and shows Form24
' modally. A full match returns with KzFehler still False.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Point
Imports System.Windows.Forms.ToolBar
Imports System.Windows.Forms.Cursors

Partial Public Class Form12_Automatic
    Inherits System.Windows.Forms.Form

    Private Sub P96_BlockVersionsKontrolle(ByRef KzFehler As Boolean)
        ' --- Versionskontrolle.

        KzFehler = False

        ' The Mid statement overwrites characters in place and never changes the string's length,
        ' so Plx_Kennung must already reach position 6 for this write and the one below.
        Mid(Plx_Kennung, 1, 2) = Mid(PlanEx_Main.Anlage_Version, 31, 2)

        Dim gg As Byte
        Dim hh As Byte
        Dim jj As Byte
        Dim sfreigabe As Single

        ' Three two-digit fields at positions 42, 45 and 48 are combined as first*10 + second*10 +
        ' third. For example, 02, 03 and 05 give 20+30+5 = 55, which is written as "055".
        ' Convert.ToSingle throws if a field is not numeric.
        sfreigabe = Convert.ToSingle(Mid(PlanEx_Main.Anlage_Version, 42, 2)) * 10
        sfreigabe += Convert.ToSingle(Mid(PlanEx_Main.Anlage_Version, 45, 2)) * 10
        sfreigabe += Convert.ToSingle(Mid(PlanEx_Main.Anlage_Version, 48, 2))


        Mid(Plx_Kennung, 4, 3) = sfreigabe.ToString("000")

        '000000000111111111122222222223333333333444444444455555555556666666666777777777788888888889999999999
        '123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789
        '5   6    7    8    9    0    1    2    3    4    5    6    7    8    9    0    1    2    3    4    5    6
        '090226EX04.01.69CDB5500000000000000000000000000000000000000000000000000000000000000000000000000000

        Dim iGleise As Byte
        Dim iSKA As Byte
        Dim iSKG As Byte
        ' Without the marker at positions 28–29, this branch sets Ftext 1 and falls through to
        ' HMeldung, so the missing marker counts as an error.
        If (Mid(PlanEx_Main.Anlage_Version, 28, 2) = "EX") = False Then
            Ftext = 1
            FDetails = False
        Else
            ' --- Gleise.

            iGleise = CByte(Mid(PlanEx_Main.Anlage_Version, 51, 2))
            ' Counts are checked before contents. Codes 2, 3 and 4 mark a count mismatch, and 6, 7
            ' and 8 mark a wrong entry.
            If VersKon_Gleise_Ind <> iGleise Then
                Ftext = 2
                FDetails = True
                GoTo HMeldung
            End If
            iSKA = CByte(Mid(PlanEx_Main.Anlage_Version, 54, 2))
            If VersKon_SKA_Ind <> iSKA Then
                Ftext = 3
                FDetails = True
                GoTo HMeldung
            End If

            ' Key groups are checked only when GBS_Gewuenscht is set, both for this count and for
            ' the entries below.
            If PlanEx_Main.GBS_Gewuenscht Then
                iSKG = CByte(Mid(PlanEx_Main.Anlage_Version, 57, 2))
                If VersKon_SKG_Ind <> iSKG Then
                    Ftext = 4
                    FDetails = True
                    GoTo HMeldung
                End If
            End If

            ' --- Details Gleise.
            For gg = 0 To (VersKon_Gleise_Ind - 1)
                ' Each stored entry must equal the whole identifier, including the characters that
                ' were not overwritten above.
                If VersKon_Gleise(gg) <> Plx_Kennung Then
                    Ftext = 6
                    FDetails = True
                    GoTo HMeldung
                End If
            Next gg

            ' --- Details Schlüsselarten.
            For hh = 0 To (VersKon_SKA_Ind - 1)
                If VersKon_SKA(hh) <> Plx_Kennung Then
                    Ftext = 7
                    FDetails = True
                    GoTo HMeldung
                End If
            Next hh

            ' --- Details Schlüsselgruppen.
            If PlanEx_Main.GBS_Gewuenscht Then
                For jj = 0 To (VersKon_SKG_Ind - 1)
                    If VersKon_SKG(jj) <> Plx_Kennung Then
                        Ftext = 8
                        FDetails = True
                        GoTo HMeldung
                    End If
                Next jj
            End If
            Return

        End If
HMeldung:
        KzFehler = True
        Dim FM As New Form24
        FM.ShowDialog()
        FM.Dispose()
    End Sub
End Class
