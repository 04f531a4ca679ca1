' Event handlers of the main editor form tie its buttons, radio buttons, toolbar pictures, menu
' items and the Delete key to shared procedures for the current square, for layout files and for
' leaving the form. Most edit handlers first check an entry in an activation array
' (KoSym_KzAktiviert or DrSym_KzAktiviert), beep and return when it is off, then call the
' procedures and refresh the form. Each save follows one order: P12_EditBereichFuellen, then
' GlAnl_PfadName is set (directly under Anlagen_20 or through SaveFileDialog1 and
' P50_SaveFileDialog1), then P51_AnlagenDateiSchreiben. The flags KzVeraendert, KzSaveStop,
' KzProgrammUebergabe, KzProgrammEnde and KzWunschForm carry state between loading, saving,
' switching to the Dienstplan form and ending the program.
Imports System.IO

Partial Public Class Form1_EditMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The radio buttons form two pairs: 1/2 set GlSym_OstWest to "W"/"O", and 3/4 set
    ''' GlSym_LinksRechts to "L"/"R". The Click handlers keep each pair exclusive themselves through
    ''' the flags RB1 to RB4.
    ''' </summary>
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents RadioButton3 As RadioButton
    Friend WithEvents RadioButton4 As RadioButton
    ''' <summary>
    ''' OpenFileDialog1 is used only by P01_AnlageLesenAnzeigen. SaveFileDialog1 serves both "save
    ''' as" paths, the menu item and PictureBox4.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents SaveFileDialog1 As SaveFileDialog

    ' --------------------------------------------------------------------------------------------------------
    ' EVENTS VON KOMPONENTEN
    ' --------------------------------------------------------------------------------------------------------

    Private Sub Button40_Click(sender As Object, e As EventArgs) Handles Button40.Click

        ' Kopieren aller Symbole des akt. Quadrates in das Gesamt-Array ohne Einschraenkung
        ' Auswahl des Symbols entweder mit rechter Maustaste (KnotenA / Programmierung)
        ' oder mit linker Maustaste nach Programmierung eines KnotenA

        If KoSym_KzAktiviert(3) = False Then
            ' Entry 3 of KoSym_KzAktiviert gates copying. When it is off, the user hears a beep
            ' and nothing changes.
            Beep()
            Exit Sub
        End If

        ' The statistics are updated after the copy, so they read the symbol and orientation now
        ' stored at Posx, Posy.
        Call P05_SymbolKopieren(Me, 1, 1)    ' 1: Übernahme mit Detailanzeige / Icon Häkchen (Kopieren)
        Call P19_EditStatistik(Me, GlAnl_GleisSymbol(Posx, Posy), GlAnl_Ausrichtung(Posx, Posy))

        ' Only while KzBauStop is set does a copy also run P09_KopierSymboleGrundst and
        ' P17_LoeschenPlanQuadrat.
        If KzBauStop = True Then
            Call P09_KopierSymboleGrundst(Me)
            Call P17_LoeschenPlanQuadrat(Me)
        End If

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Runs the same delete procedure as the Delete key in Form1_EditMain_KeyDown.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click

        ' Loeschen der Symbole des aktuellen Quadrates
        ' --------------------------------------------

        Call P25_ObjekteLoeschen(Me)

    End Sub


    ' DREHEN

    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click

        ' Drehen des Symbols um -90 Grad

        If DrSym_KzAktiviert(0) = False Then
            ' The DrSym_KzAktiviert index and the mode passed to P16_DrehenPlanQuadrat match: 0 =
            ' -90 degrees, 1 = +90 degrees, 2 = horizontal mirror, 3 = vertical mirror.
            Beep()
            Exit Sub
        End If

        Call P16_DrehenPlanQuadrat(Me, 0)
        ' In this file every call to P16_DrehenPlanQuadrat is followed by
        ' P15_AktivierungDrehButtons. The rotate buttons are therefore re-evaluated after each
        ' change to the square.
        Call P15_AktivierungDrehButtons(Me)
        Me.Refresh()

    End Sub

    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click

        ' drehen des Symbols um +90 Grad

        If DrSym_KzAktiviert(1) = False Then
            Beep()
            Exit Sub
        End If

        Call P16_DrehenPlanQuadrat(Me, 1)
        Call P15_AktivierungDrehButtons(Me)
        Me.Refresh()

    End Sub

    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click

        ' Spiegeln des Symbols horizontal

        If DrSym_KzAktiviert(2) = False Then
            Beep()
            Exit Sub
        End If

        ' Blockx_Low <> 255 selects the block path. The whole marked block is mirrored, then its
        ' marking and stored addresses are cleared. Otherwise only the current square is mirrored,
        ' with mode 2.
        If Blockx_Low <> 255 Then
            Call P35_BlockHorizontalSpiegeln(Me)
            Call P32_BlockMarkLoeschen(Me) : Call P33_BlockAdressenLoeschen()
        Else
            Call P16_DrehenPlanQuadrat(Me, 2) : Call P15_AktivierungDrehButtons(Me)
        End If

        Me.Refresh()

    End Sub


    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click

        ' Spiegeln des Symbols vertikal

        If DrSym_KzAktiviert(3) = False Then
            Beep()
            Exit Sub
        End If

        ' Same block-or-square choice as the horizontal mirror, using P36 for the block and mode 3
        ' for a single square.
        If Blockx_Low <> 255 Then
            Call P36_BlockVertikalSpiegeln(Me)
            Call P32_BlockMarkLoeschen(Me) : Call P33_BlockAdressenLoeschen()
        Else
            Call P16_DrehenPlanQuadrat(Me, 3) : Call P15_AktivierungDrehButtons(Me)
        End If

        Me.Refresh()

    End Sub


    Private Sub RadioButton1_Click(sender As Object, e As EventArgs) Handles RadioButton1.Click

        ' GRADIENTEN-DREHRICHTUNG

        ' Horizontal von West / vertikal: Standard
        Call P08_QuadMarkAendern(Me, Posx, Posy, 0)
        ' All four radio handlers run P08, P09 and P14 before testing their flag. Clicking an
        ' already selected button still resets the square marking and the symbol base state, but
        ' leaves the direction unchanged.
        Call P09_KopierSymboleGrundst(Me)
        Call P14_DrehSymboleGrundst(Me)

        ' Both Checked values and both flags are set explicitly, so exactly one button of the pair
        ' stays selected. GlSym_OstWest is assigned before P02_SymbolAuswahl_Drehen, so the
        ' selection is redone with the new direction.
        If RB1 = False Then
            RB1 = True
            RB2 = False
            RadioButton1.Checked = True
            RadioButton2.Checked = False
            GlSym_OstWest = "W"
            Call P02_SymbolAuswahl_Drehen(Me)
        End If

        Me.Refresh()

    End Sub

    Private Sub RadioButton2_Click(sender As Object, e As EventArgs) Handles RadioButton2.Click

        ' Horizontal von Ost bzw. vertikal

        Call P08_QuadMarkAendern(Me, Posx, Posy, 0)
        Call P09_KopierSymboleGrundst(Me)
        Call P14_DrehSymboleGrundst(Me)

        If RB2 = False Then
            RB2 = True
            RB1 = False
            RadioButton2.Checked = True
            RadioButton1.Checked = False
            GlSym_OstWest = "O"
            Call P02_SymbolAuswahl_Drehen(Me)
        End If

        Me.Refresh()

    End Sub

    Private Sub RadioButton3_Click(sender As Object, e As EventArgs) Handles RadioButton3.Click

        ' Isometrie anzeige (siehe obere Links/Rechts)

        Call P08_QuadMarkAendern(Me, Posx, Posy, 0)
        Call P09_KopierSymboleGrundst(Me)
        Call P14_DrehSymboleGrundst(Me)

        ' Same pattern for the left/right pair. GlSym_LinksRechts changes only when RB3 was not
        ' already set.
        If RB3 = False Then
            RB3 = True
            RB4 = False
            RadioButton3.Checked = True
            RadioButton4.Checked = False
            GlSym_LinksRechts = "L"
            Call P02_SymbolAuswahl_Drehen(Me)
        End If

        Me.Refresh()

    End Sub


    Private Sub RadioButton4_Click(sender As Object, e As EventArgs) Handles RadioButton4.Click

        Call P08_QuadMarkAendern(Me, Posx, Posy, 0)
        Call P09_KopierSymboleGrundst(Me)
        Call P14_DrehSymboleGrundst(Me)

        ' Mirror image of RadioButton3_Click: it sets "R" and clears RB3 and RadioButton3.
        If RB4 = False Then
            RB4 = True : RB3 = False
            RadioButton4.Checked = True
            RadioButton3.Checked = False
            GlSym_LinksRechts = "R"
            Call P02_SymbolAuswahl_Drehen(Me)
        End If
        Me.Refresh()
    End Sub


    ' SYMBOLBAR

    ' Neue Anlage automatisch, evtl. nach Zwischenfrage
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click

        ' Does the same as the menu item NeuePlanExAnlage.
        Call P26_MenueNeu(Me)

    End Sub

    ' Einstellungen
    Private Sub PictureBox7_Click(sender As Object, e As EventArgs) Handles PictureBox7.Click

        Call P03_ProgrammEinstellungen()

    End Sub


    Private Sub Form1_EditMain_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Delete is the only key handled here; it removes the symbols of the current square, like
        ' Button16.
        If e.KeyCode = Keys.Delete Then
            Call P25_ObjekteLoeschen(Me)
        End If

    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click

        ' Button13, GroupBox2, Label1 and Label12 all lead to the same switch to the Dienstplan
        ' form.
        Call P04_WechselZumDienstplan()

    End Sub


    Private Sub GroupBox2_Click(sender As Object, e As EventArgs) Handles GroupBox2.Click

        Call P04_WechselZumDienstplan()

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

        Call P04_WechselZumDienstplan()

    End Sub

    Private Sub Label12_Click(sender As Object, e As EventArgs) Handles Label12.Click

        Call P04_WechselZumDienstplan()

    End Sub

    Private Sub NeuePlanExAnlageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NeuePlanExAnlageToolStripMenuItem.Click

        Call P26_MenueNeu(Me)

    End Sub

    Private Sub PlanExAnlageEinlesenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PlanExAnlageEinlesenToolStripMenuItem.Click

        Call P01_AnlageLesenAnzeigen()

    End Sub

    Private Sub PlanExAnlageSpeichernToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PlanExAnlageSpeichernToolStripMenuItem.Click

        Call P12_EditBereichFuellen(Me)
        ' The quick save always targets Anlagen_20 under the current name. For example, GlAnl_Name
        ' "Test" gives Pfad_PlanEx & "Anlagen_20\Test.plx".
        GlAnl_PfadName = Pfad_PlanEx & "Anlagen_20\" & GlAnl_Name & ".plx"
        Call P51_AnlagenDateiSchreiben(Me)

    End Sub

    Private Sub PlanExAnlageSpeichernUnterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PlanExAnlageSpeichernUnterToolStripMenuItem.Click

        Call P12_EditBereichFuellen(Me)

        ' der Rest der Teilprocedure P51_AnlagenDateiSchreiben wird in der SaveFileDialog-procedure aufgerufen

        SaveFileDialog1.InitialDirectory = Pfad_PlanEx & "Anlagen_20\"
        ' The dialog opens in Anlagen_20 and suggests the layout name without an extension.
        SaveFileDialog1.FileName = GlAnl_Name
        ' Cancel writes nothing. On OK, P50_SaveFileDialog1 runs before P51_AnlagenDateiSchreiben
        ' writes the file; a path outside Anlagen_20 writes nothing.
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Call P50_SaveFileDialog1(Me)
            If GlAnl_PfadName <> Nothing Then Call P51_AnlagenDateiSchreiben(Me)
        End If

    End Sub

    Private Sub BeendenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BeendenToolStripMenuItem.Click

        ' P99_ProgrammEnde can return early, for example after "Nein", when it resets the editor
        ' and clears GlAnl_Name. Close runs in every case.
        Call P99_ProgrammEnde()

        Close()

    End Sub

    Private Sub DetailAnzeigeEinschaltenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DetailAnzeigeEinschaltenToolStripMenuItem.Click

        ' Or evaluates all three tests. In VB, comparing a String with Nothing or "" is True for
        ' both an empty and a Nothing name, so without a loaded layout the user only hears a beep.
        If GlAnl_Name = Nothing Or GlAnl_Name = "" Or KzDetailAnzeige = True Then
            Beep()
            Exit Sub
        End If

        KzDetailAnzeige = True

        ' A red group box signals that the detail view is on. The greyed "Einschalten" item and
        ' the black "Ausschalten" item show which action is currently available.
        GroupBox4.BackColor = Color.Red
        GroupBox4.Text = "Detail-Anzeige ist eingeschaltet"
        GroupBox4.ForeColor = Color.White

        DetailAnzeigeEinschaltenToolStripMenuItem.ForeColor = Color.LightGray
        DetailAnzeigeAusschaltenToolStripMenuItem.ForeColor = Color.Black

    End Sub

    Private Sub DetailAnzeigeAusschaltenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DetailAnzeigeAusschaltenToolStripMenuItem.Click

        If GlAnl_Name = Nothing Or GlAnl_Name = "" Or KzDetailAnzeige = False Then
            Beep()
            Exit Sub
        End If

        KzDetailAnzeige = False

        ' Turning the detail view off restores the normal colours and shows the layout name again
        ' as the caption.
        GroupBox4.BackColor = Color.LightSteelBlue
        GroupBox4.Text = GlAnl_Name
        GroupBox4.ForeColor = Color.Black

        DetailAnzeigeAusschaltenToolStripMenuItem.ForeColor = Color.LightGray
        DetailAnzeigeEinschaltenToolStripMenuItem.ForeColor = Color.Black

        KzDetailAnzeige = False

    End Sub

    Private Sub ProgrammEinstellungenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProgrammEinstellungenToolStripMenuItem.Click

        Call P03_ProgrammEinstellungen()

    End Sub

    ' HANDBUECHER

    Private Sub KurzanleitungToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KurzanleitungToolStripMenuItem.Click

        ' Only the PDF reader at Pfad_PDF is checked for existence, not the manual itself. The
        ' manual path is passed in quotes, so spaces in Pfad_PlanEx stay in one argument.
        If File.Exists(Pfad_PDF) = True Then
            System.Diagnostics.Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanExKuAnGes20.pdf""")
        Else
            Call P92_TextHandbuchReaderFehlt()
        End If

    End Sub


    Private Sub HandbuchToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HandbuchToolStripMenuItem.Click

        If File.Exists(Pfad_PDF) = True Then
            ' Same pattern as the short guide, with a different manual file.
            System.Diagnostics.Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanEx20.pdf""")
        Else
            Call P92_TextHandbuchReaderFehlt()
        End If

    End Sub

    Private Sub TechnicalManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TechnicalManualToolStripMenuItem.Click

        If File.Exists(Pfad_PDF) = True Then
            System.Diagnostics.Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanExTeMa20.pdf""")
        Else
            Call P92_TextHandbuchReaderFehlt()
        End If

    End Sub

    Private Sub DemoAnlagenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DemoAnlagenToolStripMenuItem.Click

        If File.Exists(Pfad_PDF) = True Then
            System.Diagnostics.Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanExDemoAnl20.pdf""")
        Else
            Call P92_TextHandbuchReaderFehlt()
        End If

    End Sub

    Private Sub GBSHandbuchToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GBSHandbuchToolStripMenuItem.Click

        If File.Exists(Pfad_PDF) = True Then
            ' Same reader check; when Pfad_PDF is missing, P92_TextHandbuchReaderFehlt shows its
            ' message instead.
            System.Diagnostics.Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanEx_GBS_V7.pdf""")
        Else
            Call P92_TextHandbuchReaderFehlt()
        End If

    End Sub

    Private Sub InfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InfoToolStripMenuItem.Click

        ' The info form is shown modally; control returns here only after it closes.
        Dim MeineForm As New Form22
        MeineForm.ShowDialog()

    End Sub

    ' LINKS


    Private Sub DarkTrainToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DarkTrainToolStripMenuItem.Click

        ' Process.Start gets only the stored string, which the shell opens with its associated
        ' program.
        System.Diagnostics.Process.Start(Pfad_DarkTr)

    End Sub

    Private Sub EEPShopToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EEPShopToolStripMenuItem.Click

        System.Diagnostics.Process.Start(Pfad_Shop)

    End Sub

    Private Sub LorvivansHomePageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LorvivansHomePageToolStripMenuItem.Click

        System.Diagnostics.Process.Start(Pfad_FM)

    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click

        ' Does the same as the "Einlesen" menu item.
        Call P01_AnlageLesenAnzeigen()

    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click

        Call P12_EditBereichFuellen(Me)
        ' Same quick save as the "Speichern" menu item.
        GlAnl_PfadName = Pfad_PlanEx & "Anlagen_20\" & GlAnl_Name & ".plx"
        Call P51_AnlagenDateiSchreiben(Me)

    End Sub


    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click

        Call P12_EditBereichFuellen(Me)
        SaveFileDialog1.InitialDirectory = Pfad_PlanEx & "Anlagen_20\"
        SaveFileDialog1.FileName = GlAnl_Name
        ' Same "save as" flow as the menu item. Cancel writes nothing, and P51 runs only when
        ' GlAnl_PfadName is set after P50_SaveFileDialog1.
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Call P50_SaveFileDialog1(Me)
            If GlAnl_PfadName <> Nothing Then Call P51_AnlagenDateiSchreiben(Me)
        End If

    End Sub

    Private Sub P01_AnlageLesenAnzeigen()

        ' Anlage laden bzw. Anzeige der Anlagenparameter
        ' ==============================================

        ' neue Anlage einlesen
        ' --------------------
        If KzVeraendert = True Then

            ' Unsaved changes trigger an "F" message with the options Ja/Nein, and Fehl_Inserts(0)
            ' puts the layout name into the text. Only Ja (Fehl_RetOpt1) writes the file. With
            ' Nein, loading continues and the changes are dropped.
            Call P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F"
            Fehl_Code = "F-F01-P0100"
            Fehl_Inserts(0) = GlAnl_Name
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            Call P99_FehlerBehandlung()
            If Fehl_RetOpt1 = True Then                                        ' gerettet werden soll
                GlAnl_PfadName = Pfad_PlanEx & "Anlagen_20\" & GlAnl_Name & ".plx"
                Call P51_AnlagenDateiSchreiben(Me)
            End If

        End If

        ' Behandlung des alte Anlagen-Namens
        ' ----------------------------------

        Call P00_GrundstGleisanlage(Me)                                       ' Grundstellung von Gleisanlage und Gleistabelle
        ' The layout and the edit table are reset before the open dialog is shown. Cancelling the
        ' dialog therefore leaves an empty editor, not the previous layout.
        Call P11_EditBereichGrundst(Me)                                           ' Grundstellung der Edit-Tabelle

        KzGeneralStop = False
        KzVeraendert = False
        KzDiPlaLoeschen = False
        ' The Byte loop clears 101 entries, indices 0 to 100.
        For ip As Byte = 0 To 100
            DiPlaLoeschZeilen(ip) = False
        Next

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim PfadName As String = OpenFileDialog1.FileName               ' Voller Pfadname
            '                                                                 ' "F01" : Aufruf ueber FormEdit
            Call P53_AnlagenLaden(PfadName, "F01")

            ' KzGeneralStop was cleared above, so only a stop raised while loading or while
            ' reading the block parameters ends the form here.
            Call P65_BlockParameterLesen(GlAnl_Winkel, GlAnl_Abstand, GlAnl_Radius, 1)
            If KzGeneralStop = True Then                           ' Abbruch einer Anlage
                Close()
                Exit Sub
            End If

            GroupBox4.Text = GlAnl_Name

            GroupBox4.Refresh()
            ' -------------------------------------------------------------------------------------------------------
            TextBox1.Text = Format(GlAnl_LaengeBahnst, ("###0.000"))
            ' The values are shown with the current culture's decimal separator. For example,
            ' Abstand 4.5, Winkel 15 and Radius 300 give "4.5/15.0/300".
            TextBox2.Text = GlAnl_Abstand.ToString("#0.0") & "/" & GlAnl_Winkel.ToString("#0.0") & "/" & GlAnl_Radius.ToString("###0")
            ' GlAnl_LaengeObj and GlAnl_GlHoehe are divided by 100 for display: 1234 shows as
            ' "12.340", and a height of 60 shows as "0.60".
            TextBox5.Text = Format(GlAnl_LaengeObj / 100, "0.000")
            TextBox7.Text = Format(GlAnl_GlHoehe / 100, ("###0.00"))
            TextBox8.Text = GlAnl_Stil
            GroupBox5.Refresh()                                         ' Refresh der Gruppe 5

            Call P12_EditBereichFuellen(Me)

            Call P19_EditStatistik(Me, 0, 0)

            ' After each load the detail view is off and the "Einschalten" item is shown as
            ' available again.
            KzDetailAnzeige = False
            DetailAnzeigeEinschaltenToolStripMenuItem.ForeColor = Color.Black

        End If

    End Sub

    ' Detail-Anzeige eines PlanEx-Quadrates aktivieren

    Private Sub P02_DetailsAnzeigen()

        ' Form13 is shown modally and disposed right after it closes.
        Dim MeineForm As New Form13

        MeineForm.ShowDialog()
        MeineForm.Dispose()

    End Sub

    Private Sub P03_ProgrammEinstellungen()

        ' Kfg-Dateien einlesen und als Progarmm-Parameter verwenden

        If GlAnl_Name = Nothing Or GlAnl_Name = "" Or GlAnl_Name = "[Neu]" Then

        Else
            ' Only when a named layout is loaded (not empty and not "[Neu]") is a hint message
            ' ("H") shown before the settings form opens.
            Call P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "H"
            Fehl_Code = "H-F01-P0300"
            Fehl_Detail = True
            Call P99_FehlerBehandlung()
        End If

        Dim MeineForm As New Form5
        MeineForm.ShowDialog()

        ' After the settings form closes, the edit table is reset and refilled, so it is rebuilt
        ' under the settings now in effect.
        Call P11_EditBereichGrundst(Me)    ' Grundstellung der Tabelle 1 unten rechts
        Call P12_EditBereichFuellen(Me)    ' Fuellen der Tabelle 1 unten rechts

        Me.Refresh()

    End Sub

    Private Sub P04_WechselZumDienstplan()

        ' --------------------------------------------------------------------------------------------------------
        ' Wechsel von Form1_EditMain zu Form2_Dienstplan
        ' --------------------------------------------------------------------------------------------------------

        ' KzSaveStop = True, wenn Betriebsgleis-Sperren zu beachten sind (HBf Duiden und BBf Duiden)
        ' ------------------------------------------------------------------------------------------

        If Glx_Low = 0 And Glx_High = 0 And Gly_Low = 0 And Gly_High = 0 Then

            ' kein Gleisbereich vorhanden: Wechsel zum Dienstplan ohne Speichern der Anlage
        Else
            ' Ausnahme: Initialisierung des Dienstplans
                ' der Loeschvorgang wird an dieser Stelle (Rückkehr aus FahrbetriebEditor) projektorientiert ausgefuehrt
                ' -----------------------------------------------------------------------------------------------------
                For ix As Byte = Glx_Low To Glx_High
                    ' A rectangle whose bounds Glx/Gly are all 0 counts as "no track area".
                    ' Otherwise the Ziel, Start and WendeGleis values are cleared over the
                    ' inclusive rectangle.
                    For iy As Byte = Gly_Low To Gly_High
                        GlAnl_Ziel(ix, iy) = False
                        GlAnl_Start(ix, iy) = 0
                        GlAnl_WendeGleis(ix, iy) = False
                    Next
                Next
                ' The start track and the eight target tracks (indices 0 to 7) of the current
                ' DiPla_Index are set to 255 before the layout is saved.
                DiPla_StartGleis(DiPla_Index) = 255
                For il As Byte = 0 To 7
                    DiPla_ZielGleise(DiPla_Index, il) = 255
                Next

            GlAnl_PfadName = Pfad_PlanEx & "Anlagen_20\" & GlAnl_Name & ".plx"       ' Uebergabe an Form2_Dienstplan
            Call P51_AnlagenDateiSchreiben(Me)
            ' When the plan check finds errors (Form7), nothing is saved and the editor stays open.
            If KzSaveStop = True Then Exit Sub
        End If

        ' When P99_ProgrammEnde runs with this flag set, it keeps GlAnl_Name and the track tables,
        ' then resets the flag.
        Me.KzProgrammUebergabe = True                   ' ProgrammEnde ohne Fehlermeldung
        Me.Close()
        ' Set after Close returns, so any value written to KzWunschForm while the form closes is
        ' replaced by 2.
        KzWunschForm = 2

    End Sub

    Private Sub P99_ProgrammEnde()

        If KzVeraendert = True Then
            ' Same Ja/Nein prompt as when loading, but with its own code. Here the Ja path fills
            ' the edit area before saving.
            Call P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F"
            Fehl_Code = "F-F01-P9900"
            Fehl_Inserts(0) = GlAnl_Name
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            Call P99_FehlerBehandlung()
            If Fehl_RetOpt1 = True Then
                ' Speichern der Anlage
                Call P12_EditBereichFuellen(Me)
                GlAnl_PfadName = Pfad_PlanEx & "Anlagen_20\" & GlAnl_Name & ".plx"
                Call P51_AnlagenDateiSchreiben(Me)
                ' A plan check with errors (Form7) saved nothing: the layout is kept for the next
                ' session instead of being reset below, and the end mark keeps FormClosing (after
                ' Beenden's Close) from asking a second time.
                If KzSaveStop = True Then
                    ' KzSaveStop set means P51 wrote nothing. The method exits with only the end
                    ' mark set, so the layout and its name stay as they are.
                    KzProgrammEnde = True
                    Exit Sub
                End If
            End If
            ' "Nein" resets the edit table, clears the changed flag and the name, and returns
            ' before the end flags below are set.
            If Fehl_RetOpt2 = True Then
                Call P11_EditBereichGrundst(Me)
                KzVeraendert = False
                GlAnl_Name = Nothing
                Exit Sub
            End If
        End If

        ' Grundstellung von Teilbereichen, Unterprogrammen, Schwellen-Variablen
        If KzProgrammUebergabe = False Then
            ' On a handover to the Dienstplan (KzProgrammUebergabe True), the name and the track
            ' tables are kept.
            GlAnl_Name = Nothing
            Call P57_GleisTabellenGrundstellen()
        End If

        KzWunschForm = 0               ' kein Wechsel in eine andere Form am Ende von  hier
        KzProgrammEnde = True      ' kein Retry
        KzProgrammUebergabe = False

    End Sub

End Class
