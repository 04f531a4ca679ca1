Imports PLX271.PlanEx_Main

Partial Public Class Form1_EditMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents DetailAnzeigeEinschaltenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetailAnzeigeAusschaltenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Button16 As System.Windows.Forms.Button

    ''' <summary>
    ''' When True, a click on the plan only shows details. It is False after loading and is read
    ''' only in the plan's mouse handler.
    ''' </summary>
    Dim KzDetailAnzeige As Boolean

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Festlegung der Form-Steuer-Elemente, Beschriftungen usw.
        If EEP_Version7 Then
            Me.Text = "PlanEx 2.71 - für EEP 7 - Gleisplan-Editor"
        Else
            Me.Text = "PlanEx 2.71 - für EEP 8 - Gleisplan-Editor"
        End If

        'Version bearbeitet / erstellt
        Mid$(Anlage_Version, 28, 12) = "ED"
        ' Mid$ assignment overwrites characters in place and never changes the length of
        ' Anlage_Version. Text longer than the given count is cut off, so a long date format
        ' cannot shift the time field at 42 or the "00" fields from 51 onward.
        Mid$(Anlage_Version, 31, 10) = System.DateTime.Now.ToShortDateString
        Mid$(Anlage_Version, 42, 8) = System.DateTime.Now.ToLongTimeString
        Mid$(Anlage_Version, 51, 2) = "00"
        Mid$(Anlage_Version, 54, 2) = "00"
        Mid$(Anlage_Version, 57, 2) = "00"
        Mid$(Anlage_Version, 60, 2) = "00"

        KzEditForm = True
        KzDienstForm = False
        KzExportForm = False
        KzAutoForm = False
        KzWunschForm = 0
        ' Form3_Main reuses this window, so the end mark of the last session is cleared here.
        KzProgrammEnde = False

        ' The layout is sized for a 1024 x 768 picture. Only the difference is added to each
        ' control, so a width of 1280 gives DiffBreite 256, GroupBox4 936 wide and Panel1 914
        ' wide. A smaller picture gives a negative difference and shrinks them.
        DiffBreite = BildBreite - 1024
        DiffHöhe = BildHöhe - 768

        'Anzeige-Bereiche und deren Position
        GroupBox4.Width = 680 + DiffBreite
        GroupBox4.Height = 616 + DiffHöhe
        Panel1.Width = 658 + DiffBreite
        Panel1.Height = 585 + DiffHöhe

        GroupBox5.Width = 680 + DiffBreite
        ' The Y position moves with DiffHöhe so GroupBox5 stays below the taller GroupBox4. A
        ' height of 1024 gives DiffHöhe 256 and Y = 912.
        Dim neuPunkt As New Point(328, 656 + DiffHöhe)
        GroupBox5.Location = neuPunkt

        'Segmente (Menus) laden
        P04_SymboleAuswahlGrundst(Me)
        P09_KopierSymboleGrundst(Me)

        'StandardZoomstufe festlegen 
        P10_ZoomStufenEinst(Me)
        P14_DrehSymboleGrundst(Me)

        'Löschkreuz deaktivieren
        Button16.Image = Sym_Loesch_Deakt

        'Edit-Bereich füllen
        P11_EditBereichGrundst(Me)

        'Vorgegebenen Gleisplan einlesen

        If GlAnl_Name <> Nothing Then
            GroupBox4.Text = GlAnl_Name
            GroupBox4.Refresh()
            DetailAnzeigeEinschaltenToolStripMenuItem.ForeColor = Color.Black

            P12_EditBereichFuellen(Me)

            'Statistik anzeigen
            P19_EditStatistik(Me, 0, 0)
        Else
            P00_GrundstGleisanlage(Me)
            DetailAnzeigeEinschaltenToolStripMenuItem.ForeColor = Color.LightGray
        End If

        'Werte übertragen
        TextBox1.Text = GlAnl_LaengeBahnst.ToString("###0.000")
        ' The layout's own values, as after loading it (P01_AnlageLesenAnzeigen); length, width and
        ' track count (TextBox3, 4, 6) were filled by P19 or P00 above.
        TextBox2.Text = GlAnl_Abstand.ToString("#0.0") & "/" & GlAnl_Winkel.ToString("#0.0") & "/" & GlAnl_Radius.ToString("###0")
        TextBox5.Text = Format(GlAnl_LaengeObj / 100, "0.000")
        ' GlAnl_GlHoehe is divided by 100 before formatting, so 450 is shown as 4.50, using the
        ' current culture's decimal separator.
        TextBox7.Text = (GlAnl_GlHoehe / 100).ToString("###0.00")
        TextBox8.Text = GlAnl_Stil
        GroupBox4.Text = GlAnl_Name
        GroupBox4.BackColor = Color.LightSteelBlue
        DetailAnzeigeEinschaltenToolStripMenuItem.ForeColor = Color.Black
        DetailAnzeigeAusschaltenToolStripMenuItem.ForeColor = Color.LightGray
        KzDetailAnzeige = False

        ' Zoom levels run from 0 to 3. At 0 zoom-out is shown inactive, and at 3 or above zoom-in
        ' is shown inactive, matching the limits checked in the two zoom handlers.
        Select Case ZoomStufe

            Case 0
                PictureBox5.Image = Sym_ZoomMinus_Deakt
                PictureBox6.Image = Sym_ZoomPlus_Aktiv

            Case 1, 2
                PictureBox5.Image = Sym_ZoomMinus_Aktiv
                PictureBox6.Image = Sym_ZoomPlus_Aktiv

            Case Else
                PictureBox5.Image = Sym_ZoomMinus_Aktiv
                PictureBox6.Image = Sym_ZoomPlus_Deakt
        End Select

        ' The item is only ever enabled here, never disabled, so without the module it keeps its
        ' designer state.
        If GBS_Verfuegbar Then
            Me.GBSHandbuchToolStripMenuItem.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' If KzProgrammEnde is set, the handler returns without calling P99_ProgrammEnde again.
    ''' Otherwise the close is allowed to go ahead before the end routine runs.
    ''' </summary>
    Private Sub Form1_EditMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing


        'Programm wurde schon beendet?
        If KzProgrammEnde Then
            Exit Sub

            'Nur, wenn Programm jetzt beendet werden soll
        Else

            'Programm-Ende einholen
            e.Cancel = False
            P99_ProgrammEnde()
        End If
    End Sub

    ''' <summary>
    ''' Buttons 1 to 12 and 25 to 28 select symbols 0 to 15 with the same steps. The selection
    ''' marks, copy buttons and rotate buttons are reset, and the current square gets flag 0. The
    ''' next left click on the plan then inserts the symbol.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        'das Symbol Nr. 0 wird für die Verdrahtung gesucht 
        Symbol_Auswahl = 0
        P06_GrundstMark(Me)
        P09_KopierSymboleGrundst(Me)
        P14_DrehSymboleGrundst(Me)

        'Info-Markierung in Symbol aktivieren
        P08_QuadMarkAendern(Me, Posx, Posy, 0)
        ' The repaint makes the changed square marking visible at once.
        PictureBox8.Refresh()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        'das Symbol Nr. 1 wird für die Verdrahtung gesucht 
        Symbol_Auswahl = 1
        P06_GrundstMark(Me)
        P09_KopierSymboleGrundst(Me)
        P14_DrehSymboleGrundst(Me)

        'Info-Markierung in Symbol aktivieren
        P08_QuadMarkAendern(Me, Posx, Posy, 0)
        PictureBox8.Refresh()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        'das Symbol Nr. 2 wird für die Verdrahtung gesucht 
        Symbol_Auswahl = 2
        P06_GrundstMark(Me)
        P09_KopierSymboleGrundst(Me)
        P14_DrehSymboleGrundst(Me)

        'Info-Markierung in Symbol aktivieren
        P08_QuadMarkAendern(Me, Posx, Posy, 0)
        PictureBox8.Refresh()

    End Sub

    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        'das Symbol Nr. 3 wird für die Verdrahtung gesucht 
        Symbol_Auswahl = 3
        P06_GrundstMark(Me)
        P09_KopierSymboleGrundst(Me)
        P14_DrehSymboleGrundst(Me)

        'Info-Markierung in Symbol aktivieren
        P08_QuadMarkAendern(Me, Posx, Posy, 0)
        PictureBox8.Refresh()

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        'das Symbol Nr. 4 wird für die Verdrahtung gesucht 
        Symbol_Auswahl = 4
        P06_GrundstMark(Me)
        P09_KopierSymboleGrundst(Me)
        P14_DrehSymboleGrundst(Me)

        'Info-Markierung in Symbol aktivieren
        P08_QuadMarkAendern(Me, Posx, Posy, 0)
        PictureBox8.Refresh()

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        'das Symbol Nr. 5 wird für die Verdrahtung gesucht 
        Symbol_Auswahl = 5
        P06_GrundstMark(Me)
        P09_KopierSymboleGrundst(Me)
        P14_DrehSymboleGrundst(Me)

        'Info-Markierung in Symbol aktivieren
        P08_QuadMarkAendern(Me, Posx, Posy, 0)
        PictureBox8.Refresh()

    End Sub

    Private Sub Button7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        'das Symbol Nr. 6 wird für die Verdrahtung gesucht 
        Symbol_Auswahl = 6
        P06_GrundstMark(Me)
        P09_KopierSymboleGrundst(Me)
        P14_DrehSymboleGrundst(Me)

        'Info-Markierung in Symbol aktivieren
        P08_QuadMarkAendern(Me, Posx, Posy, 0)
        PictureBox8.Refresh()

    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        'das Symbol Nr. 7 wird für die Verdrahtung gesucht 
        Symbol_Auswahl = 7
        P06_GrundstMark(Me)
        P09_KopierSymboleGrundst(Me)
        P14_DrehSymboleGrundst(Me)

        'Info-Markierung in Symbol aktivieren
        P08_QuadMarkAendern(Me, Posx, Posy, 0)
        PictureBox8.Refresh()

    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

        'das Symbol Nr. 8 wird für die Verdrahtung gesucht 
        Symbol_Auswahl = 8
        P06_GrundstMark(Me)
        P09_KopierSymboleGrundst(Me)
        P14_DrehSymboleGrundst(Me)

        'Info-Markierung in Symbol aktivieren
        P08_QuadMarkAendern(Me, Posx, Posy, 0)
        PictureBox8.Refresh()

    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click

        'das Symbol Nr. 9 wird für die Verdrahtung gesucht 
        Symbol_Auswahl = 9
        P06_GrundstMark(Me)
        P09_KopierSymboleGrundst(Me)
        P14_DrehSymboleGrundst(Me)

        'Info-Markierung in Symbol aktivieren
        P08_QuadMarkAendern(Me, Posx, Posy, 0)
        PictureBox8.Refresh()

    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click

        'das Symbol Nr. 10 wird für die Verdrahtung gesucht 
        Symbol_Auswahl = 10
        P06_GrundstMark(Me)
        P09_KopierSymboleGrundst(Me)
        P14_DrehSymboleGrundst(Me)

        'Info-Markierung in Symbol aktivieren
        P08_QuadMarkAendern(Me, Posx, Posy, 0)
        PictureBox8.Refresh()

    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click

        'das Symbol Nr. 11 wird für die Verdrahtung gesucht 
        Symbol_Auswahl = 11
        P06_GrundstMark(Me)
        P09_KopierSymboleGrundst(Me)
        P14_DrehSymboleGrundst(Me)

        'Info-Markierung in Symbol aktivieren
        P08_QuadMarkAendern(Me, Posx, Posy, 0)
        PictureBox8.Refresh()

    End Sub

    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click

        'das Symbol Nr. 12 wird für die Verdrahtung gesucht 
        Symbol_Auswahl = 12
        P06_GrundstMark(Me)
        P09_KopierSymboleGrundst(Me)
        P14_DrehSymboleGrundst(Me)

        'Info-Markierung in Symbol aktivieren
        P08_QuadMarkAendern(Me, Posx, Posy, 0)
        PictureBox8.Refresh()

    End Sub

    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click

        'das Symbol Nr. 13 wird für die Verdrahtung gesucht 
        Symbol_Auswahl = 13
        P06_GrundstMark(Me)
        P09_KopierSymboleGrundst(Me)
        P14_DrehSymboleGrundst(Me)

        'Info-Markierung in Symbol aktivieren
        P08_QuadMarkAendern(Me, Posx, Posy, 0)
        PictureBox8.Refresh()

    End Sub

    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click

        'das Symbol Nr. 14 wird für die Verdrahtung gesucht 
        Symbol_Auswahl = 14
        P06_GrundstMark(Me)
        P09_KopierSymboleGrundst(Me)
        P14_DrehSymboleGrundst(Me)

        'Info-Markierung in Symbol aktivieren
        P08_QuadMarkAendern(Me, Posx, Posy, 0)
        PictureBox8.Refresh()

    End Sub

    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click

        'das Symbol Nr. 15 wird für die Verdrahtung gesucht 
        Symbol_Auswahl = 15
        P06_GrundstMark(Me)
        P09_KopierSymboleGrundst(Me)
        P14_DrehSymboleGrundst(Me)

        'Info-Markierung in Symbol aktivieren
        P08_QuadMarkAendern(Me, Posx, Posy, 0)
        PictureBox8.Refresh()

    End Sub

    Private Sub Form1_EditMain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

        'Auswahl Symbol Grundstellung anzeigen
        P04_SymboleAuswahlGrundst(Me)
        Me.Refresh()
        ' 255 means no symbol is selected. The plan's mouse handler then treats a left click as
        ' marking or copy selection instead of insertion.
        Symbol_Auswahl = 255

    End Sub

    Private Sub PictureBox8_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox8.MouseDown


        'Maus-Koordinaten umrechnen
        Posx_Alt = Posx
        Posy_Alt = Posy
        ' Integer division turns the pixel position into a grid square at the current zoom. With
        ' GrPlanQua 20, X = 95 gives square 4. The previous square is saved first so its marking
        ' can be reset below.
        Posx = e.X \ GrPlanQua
        Posy = e.Y \ GrPlanQua

        ' Detail-Anzeige
        If KzDetailAnzeige Then
            ' Detail mode takes priority over both mouse buttons, and no selection changes here.
            ' Posx and Posy have still been moved to the clicked square.
            P02_DetailsAnzeigen()

        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then

            ' mit rechter Maustaste
            'Block nicht anklicken, wenn Blockrand schon ausgewählt, es sei denn, man zeigt keinen an
            If Blockx_High = 255 Then

                ' Blockx_High = 255 means no block edge is selected. Only then is the previous
                ' square's marking reset before the block edit.
                If GlAnl_GleisSymbol(Posx_Alt, Posy_Alt) <> 255 Then
                    P08_QuadMarkAendern(Me, Posx_Alt, Posy_Alt, 0)
                End If
            End If

            ' Blockauswahl
            P30_BlockEdit(Me)

        Else
            'Info-Markierung in Anzeige löschen
            P32_BlockMarkLoeschen(Me)

            'Block-Adressen aus Statistik löschen
            P33_BlockAdressenLoeschen()

            'Verdrahtung ?
            If Symbol_Auswahl <> 255 Then

                'Info-Markierung in Symbol-Anzeige aktivieren, falls sie nicht schon aktiviert ist
                If GlAnl_GleisSymbol(Posx_Alt, Posy_Alt) <> 255 Then
                    ' A stored symbol of 255 marks an empty square, so an empty previous square is
                    ' left alone.
                    P08_QuadMarkAendern(Me, Posx_Alt, Posy_Alt, 0)
                End If

                'Symbol einfügen (Darstellung in Symbol-Anzeige bearbeiten)
                P07_SymbolEinfügen(Me)

                'Symbole-Auswahlgrundstellung aktivieren und Auswahl der Symbole übernehmen
                P04_SymboleAuswahlGrundst(Me)
                P13_AktivierungKopierButtons(Me)
                P15_AktivierungDrehButtons(Me)

                ' Statistik zustellen
                P19_EditStatistik(Me, Symbol_Auswahl, 0)

                'Symbole-Bereich initialisieren, wenn Bau-Stop gesetzt
                If KzBauStop Then
                    P09_KopierSymboleGrundst(Me)
                    P17_LoeschenPlanQuadrat(Me)
                End If

                ' The selection is reset only after the statistics call above, because that call
                ' still needs the inserted symbol number. Without the reset, the next left click
                ' would insert the symbol again.
                Symbol_Auswahl = 255

            'Leeres Quadrat ausgewählt ?
            ElseIf GlAnl_GleisSymbol(Posx, Posy) = 255 Then

                ' A click on an empty square (symbol 255) puts Posx and Posy back to the previous
                ' square, so copy and rotate keep acting on the last occupied one. The beep sounds
                ' only when BloZix is 255.
                If BloZix = 255 Then Beep()
                Posx = Posx_Alt
                Posy = Posy_Alt
                P08_QuadMarkAendern(Me, Posx_Alt, Posy_Alt, 0)
                P09_KopierSymboleGrundst(Me)
                P14_DrehSymboleGrundst(Me)
            Else

                'Anklick-Modus Quadrat zum ersten Mal angeklickt ?
                If GlAnl_Markiert(Posx, Posy) = 0 Then

                    'Markierung setzen für zu kopierendes Symbol setzen
                    P08_QuadMarkAendern(Me, Posx, Posy, 1)

                    'Kopier-Symbol parat stellen
                    P13_AktivierungKopierButtons(Me)
                    P15_AktivierungDrehButtons(Me)

                    'Aktuelle Symbol-Markierung löschen (falls vorhanden)
                    If (GlAnl_GleisSymbol(Posx_Alt, Posy_Alt) <> 255) And ((Posx <> Posx_Alt) Or ((Posy <> Posy_Alt))) Then
                        P08_QuadMarkAendern(Me, Posx_Alt, Posy_Alt, 0)
                    End If
                Else
                    ' bereits bei Klick vorgewähltes Symbol angeklickt
                    P08_QuadMarkAendern(Me, Posx, Posy, 0)
                    ' A second click on a square already marked as copy source resets it and puts
                    ' the copy and rotate buttons back to their base state.
                    P09_KopierSymboleGrundst(Me)
                    P14_DrehSymboleGrundst(Me)
                End If
            End If

            'Koordinaten-Anzeige
            TextBox9.Text = Posx.ToString("000")
            TextBox10.Text = Posy.ToString("000")
            ' The coordinate display and this repaint run only for clicks that are neither in
            ' detail mode nor right clicks.
            PictureBox8.Refresh()
        End If
    End Sub

    Private Sub PictureBox8_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox8.MouseMove

        Dim Posx1, Posy1 As Integer

        'Initialisierung
        Posx1 = 0
        Posy1 = 0

        'Maus-Koordinaten umrechnen
        Posx1 = e.X \ GrPlanQua
        Posy1 = e.Y \ GrPlanQua

        'Koordinatean-Anzeige
        TextBox9.Text = Posx1.ToString("000")
        ' Moving the mouse only updates the displayed coordinates and leaves Posx, Posy and the
        ' selection unchanged.
        TextBox10.Text = Posy1.ToString("000")

    End Sub

    Private Sub PictureBox6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox6.Click

        ' Maximale Vergrößerung erreicht ?
        If ZoomStufe = 3 Then Beep() : Exit Sub

        'Mouse-Click Zustand löschen
        P11_EditBereichGrundst(Me)
        ' The clicked-square state is reset and repainted before the zoom level changes.
        PictureBox8.Refresh()

        'Zoomstufe erhöhen und Symbol-Anzeige aktivieren / deaktivieren
        ZoomStufe = ZoomStufe + 1
        ' After the increment the level is at least 1, so zoom-out is always enabled again here.
        If ZoomStufe > 0 Then
            PictureBox5.Image = Sym_ZoomMinus_Aktiv
            PictureBox5.Refresh()
        End If
        If ZoomStufe = 3 Then
            PictureBox6.Image = Sym_ZoomPlus_Deakt
            PictureBox6.Refresh()
        End If

        'Neue Symbol-Darstellung 
        P09_KopierSymboleGrundst(Me)
        ' The order matches Form1_Load: zoom setting first, then the edit area is reset and
        ' refilled, then the rotate buttons are reset.
        P10_ZoomStufenEinst(Me)
        P11_EditBereichGrundst(Me)
        P12_EditBereichFuellen(Me)
        P14_DrehSymboleGrundst(Me)

        'Neue Größe aktivieren
        PictureBox8.Refresh()

    End Sub

    Private Sub PictureBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox5.Click

        'Minimale Verkleinerung erreicht ? 
        If ZoomStufe = 0 Then Beep() : Exit Sub

        ' Mouse-Click Zustand löschen
        P11_EditBereichGrundst(Me)
        PictureBox8.Refresh()

        'Zoomstufe verkleinern und Symbol-Anzeige aktivieren / deaktivieren
        ZoomStufe = ZoomStufe - 1
        ' After the decrement the level is at most 2, so zoom-in is always enabled again here.
        If ZoomStufe < 3 Then
            PictureBox6.Image = Sym_ZoomPlus_Aktiv
            PictureBox6.Refresh()
        End If
        If ZoomStufe = 0 Then
            PictureBox5.Image = Sym_ZoomMinus_Deakt
            PictureBox5.Refresh()
        End If

        'Neue Symbol-Darstellung 
        P09_KopierSymboleGrundst(Me)
        P10_ZoomStufenEinst(Me)
        P11_EditBereichGrundst(Me)
        P12_EditBereichFuellen(Me)
        P14_DrehSymboleGrundst(Me)

        'Neue Größe aktivieren
        PictureBox8.Refresh()

    End Sub

    ''' <summary>
    ''' Buttons 33 to 39 copy the marked symbol one square in the direction (dx, dy). They are 33
    ''' (-1,0), 34 (0,-1), 35 (1,0), 36 (0,1), 37 (-1,-1), 38 (1,-1) and 39 (-1,1), with Y growing
    ''' downwards. Each first checks its own KoSym_KzAktiviert slot (4, 5, 6, 7, 0, 1, 2) and beeps
    ''' without copying if that slot is off.
    ''' </summary>
    Private Sub Button33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button33.Click

        Dim Posx1, Posy1 As Short

        'falls Symbol nicht vorhanden, Niete zurückmelden
        If KoSym_KzAktiviert(4) = False Then Beep() : Exit Sub

        'Symbol kopieren
        Posx1 = -1
        Posy1 = 0
        ' The statistics below read the symbol and orientation at Posx, Posy as they stand after
        ' the copy.
        P05_SymbolKopieren(Me, Posx1, Posy1)

        'Symbol-Statistic vervollständigen
        P19_EditStatistik(Me, GlAnl_GleisSymbol(Posx, Posy), GlAnl_Ausrichtung(Posx, Posy))

        'Symbole-Bereich initialisieren, wenn Bau-Stop gesetzt
        If KzBauStop Then
            P09_KopierSymboleGrundst(Me)
            P17_LoeschenPlanQuadrat(Me)
        End If

        'evtl. doppeltes Nummern-Feld rot oder doppelten Bahnhofs-Block markieren und alles neuzeichnen
        Me.Refresh()

    End Sub

    Private Sub Button34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button34.Click

        Dim Posx1, Posy1 As Short

        'falls Symbol nicht vorhanden, Niete zurückmelden
        If KoSym_KzAktiviert(5) = False Then Beep() : Exit Sub

        'Symbol kopieren
        Posx1 = 0
        Posy1 = -1
        P05_SymbolKopieren(Me, Posx1, Posy1)

        'Symbol-Statistic vervollständigen
        P19_EditStatistik(Me, GlAnl_GleisSymbol(Posx, Posy), GlAnl_Ausrichtung(Posx, Posy))

        'Symbole-Bereich initialisieren, wenn Bau-Stop gesetzt
        If KzBauStop Then
            P09_KopierSymboleGrundst(Me)
            P17_LoeschenPlanQuadrat(Me)
        End If

        'evtl. doppeltes Nummern-Feld rot oder doppelten Bahnhofs-Block markieren und alles neuzeichnen
        Me.Refresh()

    End Sub

    Private Sub Button35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button35.Click

        Dim Posx1, Posy1 As Short

        'falls Symbol nicht vorhanden, Niete zurückmelden
        If KoSym_KzAktiviert(6) = False Then Beep() : Exit Sub

        'Symbol kopieren
        Posx1 = 1
        Posy1 = 0
        P05_SymbolKopieren(Me, Posx1, Posy1)

        'Symbol-Statistic vervollständigen
        P19_EditStatistik(Me, GlAnl_GleisSymbol(Posx, Posy), GlAnl_Ausrichtung(Posx, Posy))

        'Symbole-Bereich initialisieren, wenn Bau-Stop gesetzt
        If KzBauStop Then
            P09_KopierSymboleGrundst(Me)
            P17_LoeschenPlanQuadrat(Me)
        End If

        'evtl. doppeltes Nummern-Feld rot oder doppelten Bahnhofs-Block markieren und alles neuzeichnen
        Me.Refresh()

    End Sub

    Private Sub Button36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button36.Click

        Dim Posx1, Posy1 As Short

        'falls Symbol nicht vorhanden, Niete zurückmelden
        If KoSym_KzAktiviert(7) = False Then Beep() : Exit Sub

        'Symbol kopieren
        Posx1 = 0
        Posy1 = 1
        P05_SymbolKopieren(Me, Posx1, Posy1)

        'Symbol-Statistic vervollständigen
        P19_EditStatistik(Me, GlAnl_GleisSymbol(Posx, Posy), GlAnl_Ausrichtung(Posx, Posy))

        'Symbole-Bereich initialisieren, wenn Bau-Stop gesetzt
        If KzBauStop Then
            P09_KopierSymboleGrundst(Me)
            P17_LoeschenPlanQuadrat(Me)
        End If

        'evtl. doppeltes Nummern-Feld rot oder doppelten Bahnhofs-Block markieren und alles neuzeichnen
        Me.Refresh()

    End Sub

    Private Sub Button37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button37.Click

        Dim Posx1, Posy1 As Short

        'falls Symbol nicht vorhanden, Niete zurückmelden
        If KoSym_KzAktiviert(0) = False Then Beep() : Exit Sub

        'Symbol kopieren
        Posx1 = -1
        Posy1 = -1
        P05_SymbolKopieren(Me, Posx1, Posy1)

        'Symbol-Statistic vervollständigen
        P19_EditStatistik(Me, GlAnl_GleisSymbol(Posx, Posy), GlAnl_Ausrichtung(Posx, Posy))

        'Symbole-Bereich initialisieren, wenn Bau-Stop gesetzt
        If KzBauStop Then
            P09_KopierSymboleGrundst(Me)
            P17_LoeschenPlanQuadrat(Me)
        End If

        'evtl. doppeltes Nummern-Feld rot oder doppelten Bahnhofs-Block markieren und alles neuzeichnen
        Me.Refresh()

    End Sub

    Private Sub Button38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button38.Click

        Dim Posx1, Posy1 As Short

        'falls Symbol nicht vorhanden, Niete zurückmelden
        If KoSym_KzAktiviert(1) = False Then Beep() : Exit Sub

        'Symbol kopieren
        Posx1 = 1
        Posy1 = -1
        P05_SymbolKopieren(Me, Posx1, Posy1)

        'Symbol-Statistic vervollständigen
        P19_EditStatistik(Me, GlAnl_GleisSymbol(Posx, Posy), GlAnl_Ausrichtung(Posx, Posy))

        'Symbole-Bereich initialisieren, wenn Bau-Stop gesetzt
        If KzBauStop Then
            P09_KopierSymboleGrundst(Me)
            P17_LoeschenPlanQuadrat(Me)
        End If

        'evtl. doppeltes Nummern-Feld rot oder doppelten Bahnhofs-Block markieren und alles neuzeichnen
        Me.Refresh()

    End Sub

    Private Sub Button39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button39.Click

        Dim Posx1, Posy1 As Short

        'falls Symbol nicht vorhanden, Niete zurückmelden
        If KoSym_KzAktiviert(2) = False Then Beep() : Exit Sub

        'Symbol kopieren
        Posx1 = -1
        Posy1 = 1
        P05_SymbolKopieren(Me, Posx1, Posy1)

        'Symbol-Statistic vervollständigen
        P19_EditStatistik(Me, GlAnl_GleisSymbol(Posx, Posy), GlAnl_Ausrichtung(Posx, Posy))

        'Symbole-Bereich initialisieren, wenn Bau-Stop gesetzt
        If KzBauStop Then
            P09_KopierSymboleGrundst(Me)
            P17_LoeschenPlanQuadrat(Me)
        End If

        'evtl. doppeltes Nummern-Feld rot oder doppelten Bahnhofs-Block markieren und alles neuzeichnen
        Me.Refresh()

    End Sub
End Class
