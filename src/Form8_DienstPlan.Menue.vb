' Handles the form's menu items, toolbar pictures and buttons: loading, saving and exporting a
' layout, showing or removing number overlays on the drawn plan, switching detail display and the
' GBS route exclusion mode, zooming, and opening help documents or external targets. Most handlers
' hand their work to the class's P-numbered routines. What this code adds is form state: pairs of
' Boolean flags, menu colors, button images and the enabled state of the export area, which the
' handlers must keep consistent with each other. P04_AnlagenDateiAnzeigen redraws the plan, which
' wipes every overlay, so handlers that call it reset the overlay flags afterwards. Detail display
' and exclusion mode lock each other out through KzGBSWeiStrAus and KzSperreDetailAnz.
Imports System.IO

Partial Public Class Form8_DienstPlan
    Inherits System.Windows.Forms.Form

    'Formblatt "Dienstplan" einleiten
    Private KzZielKonfliktAnzeige As Boolean : Private KzZielKonfliktAnzLoeschen As Boolean
    ''' <summary>
    ''' Each display uses two flags. Both False means nothing is there to toggle and the button only
    ''' beeps. Otherwise exactly one is True: Anzeige means the next click shows the numbers,
    ''' AnzLoeschen that it removes them.
    ''' </summary>
    Private KzWeichenAnzeige As Boolean
    ''' <summary>
    ''' KzDetailAnzeige is True while detail display is on; the on and off menu items test it so
    ''' that a repeated switch only beeps. In this code, KzSignalWahl only decides whether the
    ''' individual-signal dialog may open.
    ''' </summary>
    Private KzDetailAnzeige As Boolean : Private KzSignalWahl As Boolean
    ''' <summary>
    ''' KzSteuerstrAnzeige and KzGBSWeiStrAnz only gate their dialogs here. KzGBSWeiStrAus means the
    ''' exclusion menu may be used, and KzWeiStrAus means exclusion mode is on. Turning detail
    ''' display on clears the first flag, and turning analogy on clears both.
    ''' </summary>
    Private KzSteuerstrAnzeige As Boolean : Private KzGBSWeiStrAnz As Boolean : Private KzGBSWeiStrAus As Boolean : Private KzWeiStrAus As Boolean

    ''' <summary>
    ''' Example: with KzWeichenAnzeige True, a click redraws the plan, draws the W numbers through
    ''' P27 and sets KzWeichenAnzLoeschen. The next click then takes the last branch, which redraws
    ''' without numbers.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click

        'zwischen Ein-Aus wechseln
        If (Not KzWeichenAnzeige And Not KzWeichenAnzLoeschen) Then
            Beep()

        ElseIf KzWeichenAnzeige Then
            'WeichenAnzeige aus
            P04_AnlagenDateiAnzeigen()
            ' The numbers are drawn after the redraw so they land on a fresh plan. The character
            ' selects which numbers P27 draws; Button15 passes "K".
            Dim KzZeKo As Char = "W"c : P27_AktiveZielKonflikteAnzeigen(KzZeKo)
            KzWeichenAnzeige = False : KzWeichenAnzLoeschen = True
            Button14.Image = WeichenAnzeigeLoeschen

        ElseIf KzWeichenAnzLoeschen Then
            'WeichenAnzeige ein
            P04_AnlagenDateiAnzeigen()
            KzWeichenAnzeige = True : KzWeichenAnzLoeschen = False
            Button14.Image = WeichenAnzeigeAktiv
            If KzZielKonfliktAnzLoeschen = True Then
                KzZielKonfliktAnzLoeschen = False : KzZielKonfliktAnzeige = True
                Button15.Image = ZielKonfliktAnzeigeAktiv
                Button3.Image = ZielKnotenAnzeigeAktiv
            End If
        End If

    End Sub
    ''' <summary>
    ''' Works like Button14 for the conflict numbers. Button3's image follows every state change of
    ''' this display, even though Button3's click is not handled here.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click

        'zwischen Ein-Aus wechseln
        If Not KzZielKonfliktAnzeige And Not KzZielKonfliktAnzLoeschen Then
            Beep()

        ElseIf KzZielKonfliktAnzeige Then
            'ZielKonfliktAnzeige aus
            P04_AnlagenDateiAnzeigen()
            Dim KzZeKo As Char = "K"c : P27_AktiveZielKonflikteAnzeigen(KzZeKo)
            KzZielKonfliktAnzeige = False : KzZielKonfliktAnzLoeschen = True
            Button15.Image = ZielKonfliktAnzeigeAnzLoe
            Button3.Image = ZielKnotenAnzeigeAnzLoe

        ElseIf KzZielKonfliktAnzLoeschen Then
            'ZielKonfliktAnzeige aktiv
            P04_AnlagenDateiAnzeigen()
            KzZielKonfliktAnzeige = True : KzZielKonfliktAnzLoeschen = False
            Button15.Image = ZielKonfliktAnzeigeAktiv
            Button3.Image = ZielKnotenAnzeigeAktiv
            ' The redraw also wiped any W numbers, so the switch display is put back to its "show"
            ' state.
            If KzWeichenAnzLoeschen = True Then
                KzWeichenAnzLoeschen = False : KzWeichenAnzeige = True
                Button14.Image = WeichenAnzeigeAktiv
            End If
        End If

    End Sub
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

        ' Label3, Label4 and GroupBox2 all start the same export. These clicks only do anything
        ' while GroupBox2 is enabled, which the load, base-data and toolbar handlers decide.
        P50_Export()

    End Sub
    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

        P50_Export()

    End Sub
    Private Sub GroupBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Click

        P50_Export()

    End Sub
    Private Sub PlanExAnlageEinlesenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
           Handles PlanExAnlageEinlesenToolStripMenuItem.Click

        ' The export area is greyed before loading, so it stays off when the load yields no plan
        ' entries. It is re-enabled only if DiPla_Index is nonzero or BauAuspraegung is 2.
        ' PictureBox2 repeats exactly these steps.
        GroupBox2.Enabled = False : GroupBox2.BackColor = Color.LightGray
        GroupBox2.Cursor = Cursors.No : Label3.ForeColor = Color.Gray : Label4.ForeColor = Color.Gray
        P23_AnlageEinlesen()
        If DiPla_Index <> 0 Or BauAuspraegung = 2 Then
            GroupBox2.Enabled = True : GroupBox2.BackColor = Color.Lime
            GroupBox2.Cursor = Cursors.Hand : Label3.ForeColor = Color.Black : Label4.ForeColor = Color.Black
        End If

    End Sub
    Private Sub PlanExAnlageSpeichernToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlanExAnlageSpeichernToolStripMenuItem.Click

        P24_AnlageSpeichern()

    End Sub
    Private Sub PlanExAnlageSpeichernUnterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlanExAnlageSpeichernUnterToolStripMenuItem.Click

        P25_AnlageSpeichernUnter()

    End Sub
    Private Sub GanzenDienstplanLöschenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GanzenDienstplanLöschenToolStripMenuItem.Click

        P40_DienstplanLoeschen(False)

    End Sub
    Private Sub DienstplanProtokollDateiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DienstplanProtokollDateiToolStripMenuItem.Click

        P95_DienstplanProtokollDatei()

    End Sub
    Private Sub BeendenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeendenToolStripMenuItem.Click

        ' P99 runs before Close, so its end-of-program work happens while the form still exists.
        P99_ProgrammEnde()
        Close()

    End Sub
    Private Sub DetailAnzeigeEinschaltenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailAnzeigeEinschaltenToolStripMenuItem.Click

        ' Refuses when no plant name is set, when detail display is already on, or when exclusion
        ' mode has locked it through KzSperreDetailAnz.
        If GlAnl_Name = Nothing Or GlAnl_Name = "" Or KzDetailAnzeige = True Or KzSperreDetailAnz = True Then
            Beep()
        Else
            KzDetailAnzeige = True
            GroupBox5.BackColor = Color.Red : GroupBox5.Text = "Detail-Anzeige ist eingeschaltet"
            GroupBox5.ForeColor = Color.White
            DetailAnzeigeEinschaltenToolStripMenuItem.ForeColor = Color.LightGray
            DetailAnzeigeAusschaltenToolStripMenuItem.ForeColor = Color.Black

            KzGBSWeiStrAus = False
            GBSWeichenstraßenAusschließenToolStripMenuItem.ForeColor = Color.LightGray
        End If

    End Sub
    Private Sub DetailAnzeigeAusschaltenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailAnzeigeAusschaltenToolStripMenuItem.Click

        If GlAnl_Name = Nothing Or GlAnl_Name = "" Or KzDetailAnzeige = False Then
            Beep()
        Else
            KzDetailAnzeige = False
            GroupBox5.BackColor = Color.LightSteelBlue
            ' Restores the same prompt text that leaving exclusion mode writes, so both exits
            ' leave the status box alike.
            GroupBox5.Text = GlAnl_Name & "   ...Erwartet wird: Start-Gleis bestimmen (oder Gleisverlegung betreiben)"
            GroupBox5.ForeColor = Color.Red
            DetailAnzeigeAusschaltenToolStripMenuItem.ForeColor = Color.LightGray
            DetailAnzeigeEinschaltenToolStripMenuItem.ForeColor = Color.Black

            KzGBSWeiStrAus = True
            GBSWeichenstraßenAusschließenToolStripMenuItem.ForeColor = Color.Black
        End If

    End Sub
    Private Sub ProgrammEinstellungenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgrammEinstellungenToolStripMenuItem.Click

        P41_ProgrammEinstellungen()

    End Sub
    Private Sub IndividuelleSignaleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IndividuelleSignaleToolStripMenuItem.Click

        If KzSignalWahl = False Then
            Beep()
        Else
            Dim Formular As New Form30
            Formular.ShowDialog()
            ' After the dialog closes, details are prepared and drawn again, so changes made in it
            ' appear at once.
            P18_DetailAnzeigeVorbereiten()
            P19_DetailsAnzeigen()
        End If

    End Sub
    Private Sub GrunddatenDerAnlageÄndernToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrunddatenDerAnlageÄndernToolStripMenuItem.Click

        Dim Formular As New Form4
        Formular.ShowDialog()
        ' Here the export rule uses KzGruDaAend instead of the DiPla_Index test used after
        ' loading. With BauAuspraegung 2, the area is enabled either way.
        If BauAuspraegung = 2 Or KzGruDaAend = False Then
            GroupBox2.Enabled = True : GroupBox2.BackColor = Color.Lime
            GroupBox2.Cursor = Cursors.Hand : Label3.ForeColor = Color.Black : Label4.ForeColor = Color.Black
        Else
            GroupBox2.Enabled = False : GroupBox2.BackColor = Color.LightGray
            GroupBox2.Cursor = Cursors.No : Label3.ForeColor = Color.Gray : Label4.ForeColor = Color.Gray
        End If
        ' Block parameters and angle settings are read again after the dialog, because it may have
        ' changed base data that later drawing depends on.
        P76_BlockParameterLesen()
        P77_AbzweigWinkelEinstellungen() : P78_KruemmungsWinkelEinstellungen()

    End Sub
    Private Sub GleisParameterBerechnenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GleisParameterBerechnenToolStripMenuItem.Click

        Dim Formular As New Form23
        Formular.ShowDialog()

    End Sub
    Private Sub SteuerStreckenAnzeigenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SteuerStreckenAnzeigenToolStripMenuItem.Click

        ' Without the flag the dialog is not opened; the same guard pattern gates the GBS route
        ' dialog.
        If KzSteuerstrAnzeige = False Then Beep() : Exit Sub

        Dim Formular As New Form34
        Formular.ShowDialog()

    End Sub
    Private Sub DienstplanZeileVerschiebenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DienstplanZeileVerschiebenToolStripMenuItem.Click

        P96_DienstplanZeileVerschieben()

    End Sub
    Private Sub DienstplanAnalyseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DienstplanAnalyseToolStripMenuItem.Click

        P97_DienstplanAnalyse()

    End Sub
    Private Sub GBSWeichenstraßenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GBSWeichenstraßenToolStripMenuItem.Click

        If KzGBSWeiStrAnz = False Then Beep() : Exit Sub

        Dim Formular As New Form36
        Formular.ShowDialog()

    End Sub
    Private Sub GBSWeichenstraßenAusschließenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GBSWeichenstraßenAusschließenToolStripMenuItem.Click

        ' Three cases: if the menu is unusable, the click beeps; if the mode is on, it is switched
        ' off; otherwise it is switched on.
        If KzGBSWeiStrAus = False Then
            Beep()

        ElseIf KzWeiStrAus = True Then
            GroupBox5.BackColor = Color.LightSteelBlue
            GroupBox5.Text = GlAnl_Name & "   ...Erwartet wird: Start-Gleis bestimmen (oder Gleisverlegung betreiben)"
            GroupBox5.ForeColor = Color.Red : KzWeiStrAus = False
            ' Redrawing removes the markings placed by P52. Clearing KzSperreDetailAnz lets the
            ' detail-on item work again, and its black color shows that.
            P04_AnlagenDateiAnzeigen()
            KzSperreDetailAnz = False : DetailAnzeigeEinschaltenToolStripMenuItem.ForeColor = Color.Black

        Else
            KzWeiStrAus = True
            GroupBox5.BackColor = Color.Blue
            GroupBox5.Text = "Ausschluss von Start-/Zielgleisen für GBS-Weichenstraßen ist eingeschaltet"
            GroupBox5.ForeColor = Color.White
            ' Marks the excluded tracks on the current drawing. Setting KzSperreDetailAnz makes
            ' detail-on beep until the mode is left.
            P52_GBS_WeiStAusschluesseMarkieren()
            KzSperreDetailAnz = True : DetailAnzeigeEinschaltenToolStripMenuItem.ForeColor = Color.LightGray
        End If

    End Sub
    Private Sub GBSDienstplanAnalogieToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GBSDienstplanAnalogieToolStripMenuItem.Click

        ' The analogy switch makes the exclusion menu usable (analogy off) or not (analogy on);
        ' an exclusion mode still on ends as the exclusion menu's own "off" branch ends it.
        If GlAnl_GBS_DiPlaAnalogie = False And KzWeiStrAus = True Then GBSWeichenstraßenAusschließenToolStripMenuItem_Click(sender, e)
        ' The branch tests the old state. If analogy was on, it is switched off and the exclusion
        ' menu becomes usable. If it was off, it is switched on and both exclusion flags are
        ' cleared.
        If GlAnl_GBS_DiPlaAnalogie = True Then
            GBSDienstplanAnalogieToolStripMenuItem.Text = "GBS-DiPlan-Analogie ist aus - EINSCHALTEN"
            GlAnl_GBS_DiPlaAnalogie = False
            KzGBSWeiStrAus = True
            GBSWeichenstraßenAusschließenToolStripMenuItem.ForeColor = Color.Black
        Else
            GBSDienstplanAnalogieToolStripMenuItem.Text = "GBS-DiPlan-Analogie ist ein - AUSSCHALTEN"
            GlAnl_GBS_DiPlaAnalogie = True
            KzGBSWeiStrAus = False
            KzWeiStrAus = False
            GBSWeichenstraßenAusschließenToolStripMenuItem.ForeColor = Color.LightGray
        End If

    End Sub
    Private Sub KurzanleitungToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KurzanleitungToolStripMenuItem.Click

        ' Only the reader program at Pfad_PDF is checked, not the document. The document path is
        ' wrapped in quotes so that a path with spaces arrives as one argument. The other help
        ' items follow the same pattern with other file names.
        If File.Exists(Pfad_PDF) = True Then
            Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanExKuAnGes20.pdf""")
        Else
            P92_TextHandbuchReaderFehlt()
        End If

    End Sub
    Private Sub HandbuchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HandbuchToolStripMenuItem.Click

        If File.Exists(Pfad_PDF) = True Then
            Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanEx20.pdf""")
        Else
            P92_TextHandbuchReaderFehlt()
        End If

    End Sub
    Private Sub TechnicalManualToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TechnicalManualToolStripMenuItem.Click

        If File.Exists(Pfad_PDF) = True Then
            Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanExTeMa20.pdf""")
        Else
            P92_TextHandbuchReaderFehlt()
        End If

    End Sub
    Private Sub DemoAnlagenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DemoAnlagenToolStripMenuItem.Click

        If File.Exists(Pfad_PDF) = True Then
            Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanExDemoAnl20.pdf""")
        Else
            P92_TextHandbuchReaderFehlt()
        End If

    End Sub
    Private Sub InfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InfoToolStripMenuItem.Click

        Dim Formular As New Form22
        Formular.ShowDialog()

    End Sub
    Private Sub GBSHandbuchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GBSHandbuchToolStripMenuItem.Click

        If File.Exists(Pfad_PDF) = True Then
            Process.Start(Pfad_PDF, """" & Pfad_PlanEx & "PlanEx_GBS_V7.pdf""")
        Else
            P92_TextHandbuchReaderFehlt()
        End If

    End Sub
    Private Sub DarkTrainToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DarkTrainToolStripMenuItem.Click

        ' Process.Start with only a path lets the system open the target with its associated
        ' program. Nothing checks the path first, so a failure shows up as an exception from
        ' Process.Start; the next two items behave the same.
        Process.Start(Pfad_DarkTr)

    End Sub
    Private Sub EEPShopToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EEPShopToolStripMenuItem.Click

        Process.Start(Pfad_Shop)

    End Sub
    Private Sub LorvivansHomePageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LorvivansHomePageToolStripMenuItem.Click

        Process.Start(Pfad_FM)

    End Sub
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

        Dim KzSiDigSicher As Boolean
        ' KzSiDigSicher just copies KzDiPlaLoeschen. So the toolbar delete passes that setting,
        ' while the menu item always passes False.
        If KzDiPlaLoeschen = True Then KzSiDigSicher = True Else KzSiDigSicher = False
        P40_DienstplanLoeschen(KzSiDigSicher)

    End Sub
    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click

        ' Same greying, loading and conditional re-enabling as the load menu item.
        GroupBox2.Enabled = False : GroupBox2.BackColor = Color.LightGray
        GroupBox2.Cursor = Cursors.No : Label3.ForeColor = Color.Gray : Label4.ForeColor = Color.Gray
        P23_AnlageEinlesen()
        If DiPla_Index <> 0 Or BauAuspraegung = 2 Then
            GroupBox2.Enabled = True : GroupBox2.BackColor = Color.Lime
            GroupBox2.Cursor = Cursors.Hand : Label3.ForeColor = Color.Black : Label4.ForeColor = Color.Black
        End If

    End Sub
    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click

        P24_AnlageSpeichern()

    End Sub
    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.Click

        P25_AnlageSpeichernUnter()

    End Sub
    Private Sub PictureBox8_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox8.MouseMove

        ' Converts the pixel position to a grid cell by integer division. Example: with GrPlanQua
        ' 10, X = 57 gives cell 5, shown as "005". GrPlanQua must be nonzero.
        Dim ViWeX As Integer = 0 : Dim ViWeY As Integer = 0
        ViWeX = e.X \ GrPlanQua : ViWeY = e.Y \ GrPlanQua
        ' Format "000" pads to three digits, so cell 7 shows "007". X goes to TextBox2 and Y to
        ' TextBox1.
        TextBox2.Text = Format(ViWeX, "000") : TextBox1.Text = Format(ViWeY, "000")

    End Sub
    Private Sub PictureBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox5.Click

        P41_ProgrammEinstellungen()

    End Sub
    '---ZoomStufen einstellen -->>
    Private Sub PictureBox6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox6.Click

        ' ZoomStufe is kept between 0 and 3 by these two handlers; at 0 the minus button only
        ' beeps.
        If ZoomStufe = 0 Then Beep() : Exit Sub

        ' P05 and the refresh run once at the old level before the level changes, and P05 runs
        ' again after P01 has applied the new level.
        P05_AnzeigeBereichGrundst()
        PictureBox8.Refresh()
        ZoomStufe = ZoomStufe - 1
        ' Example: from level 3, minus gives 2, which makes the plus icon active again. From level
        ' 1 it gives 0, which greys the minus icon.
        If ZoomStufe < 3 Then PictureBox7.Image = Sym_ZoomPlus_Aktiv : PictureBox7.Refresh()
        If ZoomStufe = 0 Then PictureBox6.Image = Sym_ZoomMinus_Deakt : PictureBox6.Refresh()
        P01_ZoomStufenEinst() : P05_AnzeigeBereichGrundst() : P04_AnlagenDateiAnzeigen()
        ' The plan is drawn again without numbers, so both buttons offer to show them.
        KzWeichenAnzeige = True : KzWeichenAnzLoeschen = False
        Button14.Image = WeichenAnzeigeAktiv
        KzZielKonfliktAnzeige = True : KzZielKonfliktAnzLoeschen = False
        Button15.Image = ZielKonfliktAnzeigeAktiv
        Button3.Image = ZielKnotenAnzeigeAktiv
        PictureBox8.Refresh()

    End Sub
    Private Sub PictureBox7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox7.Click

        ' At 3, the upper bound, the plus button only beeps.
        If ZoomStufe = 3 Then Beep() : Exit Sub

        P05_AnzeigeBereichGrundst()
        PictureBox8.Refresh()
        ZoomStufe = ZoomStufe + 1
        ' Example: from level 0, plus gives 1 and makes minus active. From level 2 it gives 3 and
        ' greys plus.
        If ZoomStufe > 0 Then PictureBox6.Image = Sym_ZoomMinus_Aktiv : PictureBox6.Refresh()
        If ZoomStufe = 3 Then PictureBox7.Image = Sym_ZoomPlus_Deakt : PictureBox7.Refresh()
        P01_ZoomStufenEinst() : P05_AnzeigeBereichGrundst() : P04_AnlagenDateiAnzeigen()
        ' Same reset of both overlay buttons as in zoom-out, because P04 has just drawn the plan
        ' afresh.
        KzWeichenAnzeige = True : KzWeichenAnzLoeschen = False
        Button14.Image = WeichenAnzeigeAktiv
        KzZielKonfliktAnzeige = True : KzZielKonfliktAnzLoeschen = False
        Button15.Image = ZielKonfliktAnzeigeAktiv
        Button3.Image = ZielKnotenAnzeigeAktiv
        PictureBox8.Refresh()

    End Sub
End Class
