Option Strict Off
Option Explicit On

Partial Public Class PlanEx_Main

    Public Shared Sub P50_SaveFileDialog1(ByRef MyForm As Form1_EditMain)

        'SaveFileDialog1Neu -----------------------------------------------------


        Dim AnfangsName As String

        ' The marker below is searched with "\", also where the dialog returns "/" (Mono).
        GlAnl_PfadName = MyForm.SaveFileDialog1.FileName.Replace(IO.Path.DirectorySeparatorChar, "\"c)
        Dim i, k As Int16


        'Text für Mappe Links Oben bestimmen   Zunächst von Pfad eine Kopie ohne

        For i = 1 To Len(GlAnl_PfadName) - 1

            ' The marker "Anlagen_20\" is 11 characters long, so the name starts at i + 11; for
            ' "...\Anlagen_20\ABC.lay" the name is "ABC".
            If Mid$(GlAnl_PfadName, i, 11) = "Anlagen_20" & "\" Then

                ' The Mid$ statement overwrites in place and never lengthens the buffer, so only
                ' the first 50 name characters are kept.
                AnfangsName = "                                                  "
                Dim LnAnlId As Int16
                LnAnlId = 1
                For k = i + 11 To Len(GlAnl_PfadName) - 1
                    If Mid$(GlAnl_PfadName, k, 1) = "." Then Exit For
                    If LnAnlId > Len(AnfangsName) Then Exit For
                    Mid$(AnfangsName, LnAnlId, 1) = Mid$(GlAnl_PfadName, k, 1)
                    LnAnlId = LnAnlId + 1
                Next
                Exit For

            End If
        Next

        ' If the marker is never found, the loop ends with i = Len, so this test catches a path
        ' without it.
        If i > Len(GlAnl_PfadName) - 1 Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"
            Fehl_Code = "A-C01-P5000"
            P99_FehlerBehandlung()
            ' Nothing tells the callers not to save (P51).
            GlAnl_PfadName = Nothing
            Exit Sub
        End If

        GlAnl_Name = RTrim(AnfangsName)

        MyForm.GroupBox4.Text = GlAnl_Name
        MyForm.GroupBox4.Refresh()

        'SaveFileDialog1Neu Ende


    End Sub


    Public Shared Sub P51_AnlagenDateiSchreiben(ByRef Form1 As Form1_EditMain)

        'Zur Sicherheit nochmal Symbole kopieren und drehen, da Drucken evtl. übersprungen wurde
        P09_KopierSymboleGrundst(Form1)
        P14_DrehSymboleGrundst(Form1)

        'Validieren
        P52_AnlagenValidierung(Form1)
        ' A failed validation stops before any part is written.
        If KzSaveStop = True Then Exit Sub

        'Edit-Teile ausgeben
        P56_EditTeileAusgeben()
        P12_EditBereichFuellen(Form1)

        'Prüfen ob Dienstpläne vorhanden
        If DiPla_Index = 0 Or KzDiPlaLoeschen = True Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Inserts(0) = GlAnl_Name
            Fehl_Art = "H"
            If DiPla_Index = 0 Then
                Fehl_Code = "H-C01-P5100"  'Kein Dienstplan
            Else
                Fehl_Code = "H-C01-P5101"  'Alle Dienstpläne gelöscht
            End If
            P99_FehlerBehandlung()
            P55_DienstPlanLoeschen(True)
            Exit Sub
        End If

        'Dienstpläne komprimieren  Querverweise gleich mit berücksichtigen

        Dim z, z_Ziel As Byte
        Dim z_Quelle As Int16
        Dim ZaehlBereich As Byte

        ZaehlBereich = 0
        KzDiPlaZeilenGeloescht = False

        For z = 0 To 99
            If DiPlaLoeschZeilen(z) = True Then
                ' Clearing the flag keeps a later save from removing the row again.
                DiPlaLoeschZeilen(z) = False
                KzDiPlaZeilenGeloescht = True
                ' Each earlier removal moved the later rows up one, so row z now sits at z minus
                ' the rows already removed; with rows 3 and 7 flagged, row 7 is found at 6.
                z_Ziel = z - ZaehlBereich
                Do
                    z_Quelle = z_Ziel + 1
                    P84_DienstplanZeileUbertragen(z_Quelle, z_Ziel)

                    z_Ziel = z_Ziel + 1
                Loop Until z_Ziel = DiPla_Index

                DiPla_Index = DiPla_Index - 1
                ZaehlBereich = ZaehlBereich + 1

            End If
        Next

        'DienstPlan ergänzen, Prüfen ob Pl2-Feld belegt --> wenn ja noch eine Zeile hinzufügen

        P66_DienstPlanErgaenzen(True)

    End Sub

End Class
