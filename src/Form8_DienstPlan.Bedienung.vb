Partial Public Class Form8_DienstPlan
    Inherits System.Windows.Forms.Form
    '
#Region " Beim Laden des Bildes ausgeführte Routinen"
    '
    Private Sub Form8_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim P1 As Point
        Dim Index As Byte
        'Die Anzeige der Versionsnummer wird angepasst
        If EEP_Version7 = True Then
            Me.Text = ("PlanEx 2.71 - für EEP 7 - Dienstplan")
        Else
            Me.Text = ("PlanEx 2.71 - für EEP 8 - Dienstplan")

        End If

        '  Das Datum und die Anlagen - Version werden aktualisiert
        Mid$(Anlage_Version, 28, 12) = "DI"            'Somit wird erkennbar, welches Teilbild die Anlagen - Datei als ZUletzt geschrieben hat.
        ' Mid$ used as a statement overwrites characters in place and never changes the length of
        ' Anlage_Version, so every field keeps a fixed column. It writes no more than the given
        ' count and no more than the text supplied. The "DI" above fills only columns 28 and 29
        ' despite the count of 12. The date fills up to 10 characters from column 31, and a
        ' shorter, culture-dependent date leaves old characters behind it.
        Mid$(Anlage_Version, 31, 10) = Date.Now.ToShortDateString
        ' The long time text depends on the culture. Only its first 8 characters land in columns
        ' 42 to 49; for example "14:05:09" fits exactly.
        Mid$(Anlage_Version, 42, 8) = Date.Now.ToLongTimeString
        ' The four two-character fields at columns 51, 54, 57 and 60 are reset to "00" each time
        ' this window loads.
        Mid$(Anlage_Version, 51, 2) = "00"
        Mid$(Anlage_Version, 54, 2) = "00"
        Mid$(Anlage_Version, 57, 2) = "00"
        Mid$(Anlage_Version, 60, 2) = "00"

        ' Only the schedule window flag is set, and the other window flags are cleared.
        KzEditForm = False
        KzDienstForm = True
        KzExportForm = False
        KzAutoForm = False

        KzWunschForm = 0
        '
        '
        'Die Fenstergrössen sind angepasst
        DiffBreite = BildBreite - 1024    '  Aktuelle Veränderung gegenüber der Grundeinstellung (1024 x 768
        DiffHöhe = BildHöhe - 768
        ' Each size is the base layout at 1024 x 768 plus the difference from the actual screen.
        ' For example a width of 1280 gives DiffBreite 256 and a GroupBox5 width of 1240.
        GroupBox5.Width = 984 + DiffBreite
        GroupBox5.Height = 552 + DiffHöhe
        Panel1.Width = 967 + DiffBreite
        Panel1.Height = 527 + DiffHöhe
        ListView1.Width = 624 + DiffBreite

        ' Shifting by DiffBreite keeps the four arrow buttons on the right edge, stacked 25 pixels
        ' apart.
        P1 = New Point(960 + DiffBreite, 33)   ' Pfeil nach Links wird eingestellt
        Button13.Location = P1

        P1 = New Point(960 + DiffBreite, 58)   ' Pfeil nach Rechts wird eingestellt
        Button17.Location = P1

        P1 = New Point(960 + DiffBreite, 83)   ' Pfeil nach Unten wird eingestellt
        Button16.Location = P1

        P1 = New Point(960 + DiffBreite, 108)   ' Pfeil nach Oben wird eingestellt
        Button18.Location = P1

        '
        GroupBox6.Width = 672 + DiffBreite
        '
        P1 = New Point(630 + DiffBreite, 8)
        Button8.Location = P1
        '
        P1 = New Point(588 + DiffBreite, 8)
        Button5.Location = P1
        '
        P1 = New Point(554 + DiffBreite, 14)
        Button12.Location = P1
        '
        P1 = New Point(520 + DiffBreite, 14)
        Button11.Location = P1
        '
        P1 = New Point(486 + DiffBreite, 14)
        Button10.Location = P1
        '
        '
        P01_ZoomStufenEinst()       ' Die Anzeigebreite pro Datenpixel wird festgelegt
        P02_EditBereichGrundst()    ' Das Editier-Array wird grundgestellt
        '
        '  Die Default Einstellung der Zoom Schaltflächen wird vorbereitet  -   	*****************************************************
        '
        Select Case ZoomStufe
            ' Zoom level 0 disables zoom-minus, and level 3 and above disables zoom-plus. Levels 1
            ' and 2 allow both.
            Case 0                  '  Die "größte Vergrösserung" ist gewählt
                Me.PictureBox6.Image = Sym_ZoomMinus_Deakt
                Me.PictureBox7.Image = Sym_ZoomPlus_Aktiv
            Case 1 To 2
                Me.PictureBox6.Image = Sym_ZoomMinus_Aktiv
                Me.PictureBox7.Image = Sym_ZoomPlus_Aktiv
            Case Else
                Me.PictureBox6.Image = Sym_ZoomMinus_Aktiv
                Me.PictureBox7.Image = Sym_ZoomPlus_Deakt
        End Select
        '
        '
        StaZi_VerlVon_X = 255
        StaZi_VerlVon_Y = 255
        ' The Byte loop covers indices 0 to 51, so every table needs at least 52 entries. 255 is
        ' the value the code treats as "no position". The tables are reset before
        ' P03_AnlagenDateiPruefen so that stale positions from an earlier layout do not survive.
        For Index = 0 To 51
            StaZi_Gleis_X(Index) = 255
            StaZi_Gleis_Y(Index) = 255
            StaZi_Gleis_P(Index) = 255
            StaZi_SchaSi_X(Index) = 255
            StaZi_SchaSi_Y(Index) = 255
        Next
        ' ****************************************************************************
        P03_AnlagenDateiPruefen()
        '
        If KzGeneralStop = True Then
            ' Close does not leave Load, so all of the following setup still runs. The close then
            ' passes through FormClosing, which calls P99_ProgrammEnde unless KzProgrammEnde is
            ' already True.
            Me.Close()
        End If
        '
        '
        'Die Buttons "Start-Ziel-Definition verlassen" und "Dienstplan-Zeile ändern" sind deaktiviert
        '
        Me.Button4.ForeColor = Grau
        Me.Button5.Image = Sym_DieZeiAend_Deakt
        Me.Button6.ForeColor = Grau
        Me.Button7.ForeColor = Grau
        Me.Button8.Image = Sym_StaZiLoesch_Deakt
        Me.Button9.ForeColor = Grau
        Me.Button13.Enabled = False
        Me.Button17.Enabled = False
        Me.Button18.Enabled = False
        ' The down arrow is enabled only when the plan holds more than 4 lines. The other three
        ' arrows always start disabled.
        If DiPla_Index > 4 Then
            Me.Button16.Enabled = True
        Else
            Me.Button16.Enabled = False
        End If
        '
        KzStaZiLoesch = False
        KzDiePlLoesch = False
        KzDiePlAend = False
        KzDiePlUeb = False
        KzWegZwei = False
        '
        '
        GroupBox5.Text = GlAnl_Name
        '

        GroupBox2.Enabled = (False)                 ' Die Zeilen-Nummern-Eingabebox wird zunächst inaktiviert
        GroupBox2.BackColor = Color.LightGray       '   Auch die Optik ist entsprechend inaktiv
        GroupBox2.Cursor = Cursors.No
        '
        Label3.ForeColor = Color.Gray               ' Die zugehörigen Label werden ebenfalls als inaktiv gekennzeichnet
        Label4.ForeColor = Color.Gray
        '
        P18_DetailAnzeigeVorbereiten()              'Die Detail-Anzeige wird vorbereitet
        P19_DetailsAnzeigen()                       ' Die Detail-Anzeige wird sodann ausgeführt
        ' *************************************************************
        If KzAnzeigeKonflikte = True Then
            Me.Button15.Image = ZielKonfliktAnzeigeAktiv
            Me.Button3.Image = ZielKnotenAnzeigeAktiv
            KzZielKonfliktAnzeige = True
        Else
            Me.Button15.Image = ZielKonfliktAnzeigeInaktiv
            Me.Button3.Image = ZielKnotenAnzeigeInaktiv
            KzZielKonfliktAnzeige = False
        End If
        Me.Button15.Refresh()
        Me.Button3.Refresh()
        '
        '   Wenn BEREITS eine EEP - Anlage daten sich dann
        If Not GlAnl_Name = "" _
                   And Not GlAnl_Name = "[Neu]" Then
            ' The switch display and the signal and detail menu entries are offered only for a
            ' named layout that is not "[Neu]".
            Me.Button14.Image = WeichenAnzeigeAktiv
            Me.Button14.Refresh()
            KzWeichenAnzeige = True
            '
            KzDetailAnzeige = False
            KzSignalWahl = True
            ' ************************************************************
            Me.IndividuelleSignaleToolStripMenuItem.ForeColor = Color.Black
            Me.DetailAnzeigeEinschaltenToolStripMenuItem.ForeColor = Color.Black
            '
        Else
            KzAnzeigeKonflikte = False
            Me.DetailAnzeigeEinschaltenToolStripMenuItem.ForeColor = Color.LightGray
            Me.IndividuelleSignaleToolStripMenuItem.ForeColor = Color.LightGray
            '
            KzDetailAnzeige = False
            KzSignalWahl = False
            '   Ggf. ist die Anzeige bereits aktiviert und wird nur wiederhergestellt
        End If
        '
        If Not DiPla_Index = 0 Then
            ' DiPla_Index 0 means the plan is empty, so moving and analysing lines are switched
            ' off.
            Me.PictureBox10.Image = Sym_DiZeile_Move_Aktiv          ' Die Symbole Verschiebung und Analyse und Abschluß werden "aktiviert"
            Me.PictureBox10.Enabled = True
            Me.PictureBox11.Image = Sym_DiPlan_Analyse_Aktiv
            Me.PictureBox11.Enabled = True
            KzDiZeileMove = True
            KzDiPlaAnalyse = True
            Me.DienstplanZeileVerschiebenToolStripMenuItem.ForeColor = Color.Black
            Me.DienstplanAnalyseToolStripMenuItem.ForeColor = Color.Black
        Else
            Me.PictureBox10.Image = Sym_DiZeile_Move_Inakt          '  Sie werden zunächst inaktiviert
            Me.PictureBox10.Enabled = False
            Me.PictureBox11.Image = Sym_DiPlan_Analyse_Inakt
            Me.PictureBox11.Enabled = False
            KzDiZeileMove = False
            KzDiPlaAnalyse = False
            Me.DienstplanZeileVerschiebenToolStripMenuItem.ForeColor = Color.LightGray
            Me.DienstplanAnalyseToolStripMenuItem.ForeColor = Color.LightGray
        End If

        '
        Me.DetailAnzeigeAusschaltenToolStripMenuItem.ForeColor = Color.LightGray
        Me.GBSWeichenstraßenToolStripMenuItem.ForeColor = Color.LightGray
        KzGBSWeiStrAnz = False
        Me.GBSWeichenstraßenAusschließenToolStripMenuItem.ForeColor = Color.LightGray
        KzGBSWeiStrAus = False
        Me.GBSDienstplanAnalogieToolStripMenuItem.Visible = False
        '
        '   Wenn die Dienstplandatei BEREITS Einträge enthält, kann die Möglichkeit "DiPla Zeile verschieben" ermöglicht werden.
        '   Bau-Auspräfung 2 wird im Dienstplan wie ENDE behandelt
        ' ************************************************************************************************************************
        If Not DiPla_Index = 0 Or BauAuspraegung = 2 Then
            ' Build variant 2 opens the line-number box even when the plan is empty.
            GroupBox2.Enabled = True
            GroupBox2.BackColor = Color.Lime
            GroupBox2.Cursor = Cursors.Hand
            '
            Label3.ForeColor = Color.Black              ' Die zugehörigen Label werden ebenfalls als eingabebereit gekennzeichnet
            Label4.ForeColor = Color.Black
        End If
        '
        GrunddatenDerAnlageÄndernToolStripMenuItem.ForeColor = Color.Black
        '
        '   Die Steuerstrecken-Anzeige wird zunächst deaktiviert
        ' ***************************************************
        KzSteuerstrAnzeige = False
        SteuerStreckenAnzeigenToolStripMenuItem.ForeColor = Color.LightGray
        '
        'Die zulässigen Weichen-Umstellmöglichkeiten werden als String - Array abgelegt
        WechselWahl(0) = "040OMNM"
        ' The table holds 84 fixed seven-character entries at indices 0 to 83, so the array must
        ' have at least 84 elements. It is rewritten on every load of this window.
        WechselWahl(1) = "040OMMN"
        WechselWahl(2) = "041OMSM"
        WechselWahl(3) = "041OMMS"
        WechselWahl(4) = "042WMNM"
        WechselWahl(5) = "042WMMN"
        WechselWahl(6) = "043WMSM"
        WechselWahl(7) = "043WMMS"
        WechselWahl(8) = "050OSNM"
        WechselWahl(9) = "050OSMN"
        WechselWahl(10) = "051ONSM"
        WechselWahl(11) = "051ONMS"
        WechselWahl(12) = "052WSNM"
        WechselWahl(13) = "052WSMN"
        WechselWahl(14) = "053WNSM"
        WechselWahl(15) = "053WNMS"
        WechselWahl(16) = "060OMSM"
        WechselWahl(17) = "060OMMN"
        WechselWahl(18) = "060OMNS"
        WechselWahl(19) = "061OMSM"
        WechselWahl(20) = "061OMMN"
        WechselWahl(21) = "061OMNS"
        WechselWahl(22) = "062WMNM"
        WechselWahl(23) = "062WMMS"
        WechselWahl(24) = "062WMSN"
        WechselWahl(25) = "063WMNM"
        WechselWahl(26) = "063WMMS"
        WechselWahl(27) = "063WMSN"
        WechselWahl(28) = "070OMSN"
        WechselWahl(29) = "070OMNS"
        WechselWahl(30) = "071OMSN"
        WechselWahl(31) = "071OMNS"
        WechselWahl(32) = "072WMSN"
        WechselWahl(33) = "072WMNS"
        WechselWahl(34) = "073WMSN"
        WechselWahl(35) = "073WMNS"
        WechselWahl(36) = "090OSMN"
        WechselWahl(37) = "090OSNM"
        WechselWahl(38) = "090WMMS"
        WechselWahl(39) = "090WMSM"
        WechselWahl(40) = "091ONMS"
        WechselWahl(41) = "091ONSM"
        WechselWahl(42) = "091WMMN"
        WechselWahl(43) = "091WMNM"
        WechselWahl(44) = "092OMMS"
        WechselWahl(45) = "092OMSM"
        WechselWahl(46) = "092WSMN"
        WechselWahl(47) = "092WSNM"
        WechselWahl(48) = "093OMMN"
        WechselWahl(49) = "093OMNM"
        WechselWahl(50) = "093WNMS"
        WechselWahl(51) = "093WNSM"
        WechselWahl(52) = "100OMMN"
        WechselWahl(53) = "100OMNM"
        WechselWahl(54) = "100OSMN"
        WechselWahl(55) = "100OSNM"
        WechselWahl(56) = "100WMMS"
        WechselWahl(57) = "100WMSM"
        WechselWahl(58) = "100WNMS"
        WechselWahl(59) = "100WNSM"
        WechselWahl(60) = "101OMMS"
        WechselWahl(61) = "101OMSM"
        WechselWahl(62) = "101ONMS"
        WechselWahl(63) = "101ONSM"
        WechselWahl(64) = "101WMMN"
        WechselWahl(65) = "101WMNM"
        WechselWahl(66) = "101WSMN"
        WechselWahl(67) = "101WSNM"
        WechselWahl(68) = "102OMMS"
        WechselWahl(69) = "102OMSM"
        WechselWahl(70) = "102ONMS"
        WechselWahl(71) = "102ONSM"
        WechselWahl(72) = "102WMMN"
        WechselWahl(73) = "102WMNM"
        WechselWahl(74) = "102WSMN"
        WechselWahl(75) = "102WSNM"
        WechselWahl(76) = "103OMMN"
        WechselWahl(77) = "103OMNM"
        WechselWahl(78) = "103OSMN"
        WechselWahl(79) = "103OSNM"
        WechselWahl(80) = "103WMMS"
        WechselWahl(81) = "103WMSM"
        WechselWahl(82) = "103WNMS"
        WechselWahl(83) = "103WNSM"
        '
        KzProgrammEnde = False
        '
        If GBS_Verfuegbar Then        'Es ist möglich, das Handbuch aufzurufen
            GBSHandbuchToolStripMenuItem.Enabled = True
        End If

        '
    End Sub
#End Region

#Region " BEIM SCHLIESSEN DES BILDES AUSGEFÜHRTE ROUTINEN "
    Private Sub Form8_DienstPlan_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '
        If KzProgrammEnde Then
            ' Button1 sets KzProgrammEnde before calling Close, so leaving through Button1 returns
            ' without ending the program.
            Exit Sub
        Else
            ' KzProgrammEnde is False here, so closing this window by any path other than Button1
            ' ends the whole program through P99_ProgrammEnde.
            e.Cancel = False
            P99_ProgrammEnde()        'Das Programm wird beendet
        End If
        '
    End Sub


    Private Sub Form8_DienstPlan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' KeyCode auswerten
        Select Case e.KeyCode
            Case Keys.Delete

                ' The change flag is set before the deletion here and after it in Button8. Both
                ' paths leave KzVeraendert True, so Button1 will ask about saving. Every other key
                ' only beeps.
                KzVeraendert = True    ' wurde gelöscht!
                P20_DienstPlanZeileLoeschen()   ' Die angezeigte Zeile wird gelöscht
            Case Else
                'Alle anderen Eingaben geben ein Fehlersignal
                Beep()

        End Select
        Exit Sub


    End Sub

#End Region

#Region " BEIM STEUERSATZ AUSZUFÜHRENDE ROUTINEN "

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' The save question appears only when the plan has lines and something was changed.
        ' Answering "Nein" leaves the layout unsaved and still leaves the window.
        If Not DiPla_Index = 0 _
        And KzVeraendert Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F"c
            Fehl_Code = "F-F08-B0100"
            Fehl_Inserts(0) = GlAnl_Name
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            P99_FehlerBehandlung()
            ' The flag is cleared only after saving; otherwise KzVeraendert keeps its value.
            If Fehl_RetOpt1 Then
                '  Die Anlage wird in bestehender Form abgespeichert
                P24_AnlageSpeichern()
                KzVeraendert = False
            End If

        End If
        '
        KzDetailAnzeige = False
        Me.GroupBox5.BackColor = Color.LightSteelBlue
        '
        KzProgrammEnde = True
        '
        P57_GleisTabellenGrundstellen()      '  IM SPEICHER Find-Tabellen grundstellen
        P55_DienstPlanLoeschen(True)         ' Dienst Plan wird grundgestellt - der Rücksprung wird veranlasst
        P18_DetailAnzeigeVorbereiten()
        Me.Close()
        ' Close does not end this handler, so this assignment still runs after the window has been
        ' told to close. Load resets the value to 0.
        KzWunschForm = 1

    End Sub
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click

        P50_Export()              'Der aktuelle Dienstsplan wird exportiert

    End Sub


    'Es wird zwischen angezeigten oder nicht angzeigten Konfliktpunkten umgeschaltet
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        '
        ' ***************************************************
        ' ZIELKONFLIKTANZEIGE
        ' ***************************************************
        '
        Dim KzLöschen As Char

        ' The display cycles between two states and each click advances it by one step. When
        ' neither flag is set, the click is refused with a beep.
        If Not KzZielKonfliktAnzeige And Not KzZielKonfliktAnzLoeschen Then
            Beep()                ' Die Knotenpunkt-Anzeige wird daher ignoriert
            Exit Sub
        Else
            '
            'Zielknoten werden aktiviert
            '
            If KzZielKonfliktAnzeige Then
                '
                '   Die Anlagen-Datei wird wiedereingelesen
                '
                P04_AnlagenDateiAnzeigen()
                ' Passing "X" makes P27 mark the active conflict points. The next click reloads
                ' the layout through P04_AnlagenDateiAnzeigen, which removes those marks again.
                KzLöschen = "X"c
                P27_AktiveZielKonflikteAnzeigen(KzLöschen)
                KzZielKonfliktAnzeige = False
                KzZielKonfliktAnzLoeschen = True
                Me.Button15.Image = ZielKonfliktAnzeigeAnzLoe
                Me.Button3.Image = ZielKnotenAnzeigeAnzLoe
                Exit Sub
            End If
            '
            '   Die zuvor auf 'X'gesetzten Konfliktpunkten werden wieder gelöscht.
            '
            If KzZielKonfliktAnzLoeschen Then
                P04_AnlagenDateiAnzeigen()
                '
                KzZielKonfliktAnzeige = True
                KzZielKonfliktAnzLoeschen = False
                Me.Button15.Image = ZielKonfliktAnzeigeAktiv
                Me.Button3.Image = ZielKnotenAnzeigeAktiv
                ' Restoring the conflict display also restores a switch display that had been
                ' cleared, so both displays return to the active state together.
                If KzWeichenAnzLoeschen Then
                    KzWeichenAnzLoeschen = False
                    KzWeichenAnzeige = True
                    Me.Button14.Image = WeichenAnzeigeAktiv
                End If
                Exit Sub
            End If
        End If
        '
    End Sub
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        '
        Dim Index As Byte
        Dim IndexL As Byte
        Dim benötigteGröße As Single

        '
        If Not KzDiePlOk Then      ' Keine im Dienstplan eingetragenne Startgleise, der Vorgang wird nicht durchgeführt
            Beep()
            Exit Sub
        End If
        ' A line flagged with a follow target cannot be confirmed before that target is defined.
        ' The flag is set right after this check, which leaves each follow target exactly one
        ' confirmation.
        If DiPla_ZielGleisPlus(DiPla_Index) And KzFolgeZielDefiniert = False Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"c
            Fehl_Code = "E-F08-PB400"
            P99_FehlerBehandlung()
            Exit Sub
        End If
        '
        KzFolgeZielDefiniert = True
        '
        '
        Index = DiPla_StartGleis(DiPla_Index)      ' START-Gleisnummer wird ermittelt
        Posx = StaZi_Gleis_X(Index)   ' Gleisposition wird ermittelt
        Posy = StaZi_Gleis_Y(Index)
        '
        P12_PixelEinstellung()           'Gleissymbol am Bild mit modifizierten Koordinationen  einfügen
        P08_SymbolMarkieren("G"c, Index)        'Startgleis wird in RotBlink markiert

        ''   Zielgleise müssen nun, ebenfalls mit Blinken markiert sein.
        P16_WeichenStrMarkEntfernen()        'Rothinks werden aufgehoben
        '
        '   Die ZielGleise werden mit Rotblinken versehen
        '
        If DiPla_ZielGleisPlus(DiPla_Index) Then
            ' In follow-target mode exactly three tracks are marked: the original start track and
            ' the two follow tracks stored in slots 0 and 1.
            Index = StartBeiFolgeUrspr       ' Erstes Startgleis
            Posx = StaZi_Gleis_X(Index)   ' Gleisposition wird ermittelt
            Posy = StaZi_Gleis_Y(Index)
            P12_PixelEinstellung()           'Gleissymbol am Bild mit modifizierten Koordinationen  einfügen
            P08_SymbolMarkieren("G"c, Index)        'Folgegleis
            '
            Index = DiPla_ZielGleise(DiPla_Index, 0)       ' Erstes Folgegleis
            Posx = StaZi_Gleis_X(Index)   ' Gleisposition wird ermittelt
            Posy = StaZi_Gleis_Y(Index)
            P12_PixelEinstellung()           'Gleissymbol am Bild mit modifizierten Koordinationen  einfügen
            P08_SymbolMarkieren("G"c, Index)        'Rotblinken
            '
            Index = DiPla_ZielGleise(DiPla_Index, 1)       ' Zweites Folgegleis
            Posx = StaZi_Gleis_X(Index)   ' Gleisposition wird ermittelt
            Posy = StaZi_Gleis_Y(Index)
            P12_PixelEinstellung()           'Gleissymbol am Bild mit modifizierten Koordinationen  einfügen
            P08_SymbolMarkieren("G"c, Index)        'Rotblinken
            '
        Else
            ' There are at most 8 target slots per line. The value 255 ends the list early, and
            ' the value 128 marks a slot that is skipped without ending the list.
            For IndexL = 0 To 7
                If DiPla_ZielGleise(DiPla_Index, IndexL) = 255 Then
                    Exit For
                End If
                If Not DiPla_ZielGleise(DiPla_Index, IndexL) = 128 Then
                    Index = DiPla_ZielGleise(DiPla_Index, IndexL)       ' Zielgleis wird ermittelt
                    Posx = StaZi_Gleis_X(Index)   ' Gleisposition wird ermittelt
                    Posy = StaZi_Gleis_Y(Index)
                    P12_PixelEinstellung()           'Gleissymbol am Bild mit modifizierten Koordinationen  einfügen
                    P08_SymbolMarkieren("G"c, Index)        'Gleis
                End If
            Next
        End If
        '
        '
        KzFahrStrWahl = False
        KzFahrStr_L = False
        KzFahrStr_M = False
        KzFahrStr_R = False

        Me.Button10.Image = FahrStrIna_L
        Me.Button11.Image = FahrStrIna_M
        Me.Button12.Image = FahrStrIna_R
        '
        GroupBox5.Text = GlAnl_Name
        GroupBox5.ForeColor = Color.Black             ' Farbe des Textes wird verändert
        GroupBox5.Refresh()
        '   Es erfolgt die Möglichkeit, einen Weg zu definieren
        ' *******************************************************
        '
        DiDetailForm.ShowDialog()    ' Startgleis und Zielgleise werden mit Aktivität festgelegt
        '
        If DiPla_StartZiel_OK Then
            ' DiDetailForm is shown modally, so this check runs only after the user has closed it.
            Me.Button4.ForeColor = Grau
            Me.Button5.Image = Sym_DieZeiAend_Aktiv
            KzStaZiLoesch = True
            Me.Button6.ForeColor = Color.Red       ' Start-Ziel-Definition Löschen ist aktiviert.
            Me.Button7.ForeColor = Grau
            Me.Button8.Image = Sym_StaZiLoesch_Deakt
            Me.Button9.ForeColor = Grau        ' Symbol 9 ist inaktiviert
            '
            KzFolgeZiel = False       ' Es wacht entsprechend kein Folgeziel
            KzFolgeZielDefiniert = False
            '
            KzDiePlUeb = True
            KzDiePlLoesch = False
            KzDiePlAend = False
            KzWegZwei = False
            '   Es kann nun die entsprechende Dienstplan-Zeile (in Arbeitsdatei) gesetzt werden
            ' es wird jedoch auch geprüft, ob ggf. doch zu weit vorn einzutragen ist.
            ' Durch Eintragung einer Dienstplanzeile im oberen Bereich der Anlage wird jedoch
            ' die Möglichkeit einer Dienstplanzeilen-Verschiebung automatisch gegeben.
            '
            P93_DienstplanZeileBestaetigen()
            '
            'Die Zeilen-Eingabebox ist nicht mehr inaktiviert
            GroupBox2.Enabled = True
            GroupBox2.BackColor = Color.Lime
            GroupBox2.Cursor = Cursors.Hand
            Label3.ForeColor = Color.Black
            Label4.ForeColor = Color.Black

            ' The down arrow is offered only when the plan holds more than 4 lines, the same rule
            ' as in Load. It is never disabled again here.
            If DiPla_Index > 4 Then
                Me.Button16.Enabled = True
            End If


        End If

        '
        P37_AktuelleSteuerStreckenGroesse()

        If AnzSX_Aktuell > 230 Then
            ' The current size is reported as a percentage of 255. For example 231 gives 90.59 and
            ' 240 gives 94.12. The warning only informs the user and does not undo the confirmed
            ' line.
            benötigteGröße = CSng(AnzSX_Aktuell / 255 * 100)      'Wird bei einer "Ungültigen Eingabe" gemeldet
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "W"c
            Fehl_Code = "W-F08-PB401"
            Fehl_Detail = True
            Fehl_Inserts(0) = CStr(benötigteGröße.ToString("#00.00"))
            P99_FehlerBehandlung()

        End If
        '
    End Sub
    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click

        '
        '   Ein im Dienstplankennzeichnetes Start-Ziel soll geändert werden
        ' Durch Anklicken desselben wird hierfür die Voraussetzung geschaffen
        ' *******************************************************************
        If Not KzDiePlAend Then
            Beep()                ' Der Startknoten wurde inzwischen gelöscht
            Exit Sub
        Else
            P94_DienstplanZeileAendern()
            '
        End If


    End Sub
    Private Sub Button6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button6.Click

        '
        If Not KzStaZiLoesch Then
            Beep()                ' Derzeit ist kein Löschen oder modifizieren der Start-Ziel-Definition möglich.
            Exit Sub
        Else
            P36_NeuesStartGleis()       'Modifikationsmöglichkeit der Start-Ziel-Definitionen
            '
        End If

    End Sub
    Private Sub Button7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button7.Click

        '
        If Not KzWegZwei Then            'KZ_FolgeZielLöschen =  Wiederholungsweg
            Beep()                ' Der Folgeweg kann hier nicht ausgewählt werden
            Exit Sub
        Else
            '
            '   Der Zweitweg (in Zielmeldung) ist FOLGEGLEIS !!!!!
            ' *******************************************************
            '
            '   Sonstige Eintragungen mit Benutzung des Folgegleises
            '   werden gelöscht, um KEINEN Konflikt zwischen den Start_Ziel- und Folgewegen
            '   entstehen zu lassen.

            DiPla_IndexZielGl = DiPla_IndexZielGl - 1   'Es wird das FOLGEGLEIS als Ziel definiert (ist IDX - 2)
            ' DiPla_IndexZielGl was lowered by one just above. It is raised again after the If on
            ' both the error path and the success path. Only the beep path leaves earlier, and it
            ' never changed the index.
            P11_RoutenPlanung(KzWegZwei, KzFehler)   ' Der SEA-modifizierte Weg wird berechnet
            '
            If KzFehler Then
                ' On failure the second route stays selectable, and the target track is marked
                ' again so the user can retry.
                P08_SymbolMarkieren("G"c, GlAnl_StartZiel(Posx, Posy)) 'Die Ziel-Gleise werden mit Rotblinken angezeigt
            Else
                ' On success both follow-route buttons are greyed and their flags cleared, so the
                ' second route cannot be entered twice for the same line.
                Me.Button7.ForeColor = Grau
                KzWegZwei = False   'Soll nicht erneut angeklickt werden können
                Me.Button9.ForeColor = Grau
                KzFolgeZiel = False
                DiPla_ZweitWeg(DiPla_Index) = True
                P17_ZweitwegPruefen()   ' Der Seapix wird zurückgesetzt
            End If

        End If
        '
        DiPla_IndexZielGl = DiPla_IndexZielGl + 1
        '
    End Sub

    Private Sub Button8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button8.Click
        '
        P20_DienstPlanZeileLoeschen()       ' Die aktuelle Dienstplan-Zeile wird gelöscht    - Der Dienstplan selber wird ebenfalls neu Sortiert!
        KzVeraendert = True            ' wurde gelöscht!
        GroupBox5.Text = GlAnl_Name
        GroupBox5.ForeColor = Color.Black             ' Farbe des Textes wird verändert
        GroupBox5.Refresh()


    End Sub
    Private Sub Button9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button9.Click

        '
        If Not KzFolgeZiel Then
            Beep()                ' Derzeit ist kein Durchführen eines FolgeZieles möglich
            Exit Sub
        Else
            ' KzFolgeZielDefiniert is cleared here, so Button4 refuses the line with E-F08-PB400
            ' until the follow target has been defined.
            DiPla_ZielGleisPlus(DiPla_Index) = True       ' FahrstrIndex zählt auf - braucht aber noch nicht definiert zu werden und darf somit Index±1
            KzWeicheSchaltErl = False
            KzFolgeZielDefiniert = False
        End If
    End Sub
#End Region

#Region " DIENSTPLAN DETAIL - FENSTER "

    '*****************************************************
    'Die Anzeige der Weiterfahr-Möglichkeiten wird vorbereitet
    '*****************************************************
    Private Sub Button10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.Click
        '
        If Not KzFahrStrWahl Then
            ' Route choice is only possible while KzFahrStrWahl is set. Button4 clears it each
            ' time it confirms a line.
            Beep()
            Exit Sub
        End If
        '
        '   Aus einer mehr als einen Eintrag enthaltenden Dienstplan-Zeile wird eine Zeile "vorne" ausgewählt
        ' Zuordnung entsprechend Links Mitte Rechts  (Fahrstraße 0 1 2)
        '
        If KzFahrStr_L Then
            ' Clicking a selected route deselects it, and the other two are always reset. After
            ' any click at most one of KzFahrStr_L, KzFahrStr_M and KzFahrStr_R is True.
            Me.Button10.Image = FahrStrAkt_L   ' Icon kippt auf Aktiv
            KzFahrStr_L = False
        Else
            Me.Button10.Image = FahrStrAus_L
            KzFahrStr_L = True       '   Dieses Fahr-Stra-Index wird zugelassen
        End If
        Me.Button10.Refresh()
        Me.Button11.Image = FahrStrAkt_M
        Me.Button11.Refresh()
        KzFahrStr_M = False
        Me.Button12.Image = FahrStrAkt_R
        Me.Button12.Refresh()
        KzFahrStr_R = False

    End Sub
    Private Sub Button11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button11.Click
        '
        If Not KzFahrStrWahl Then
            Beep()
            Exit Sub
        End If
        If KzFahrStr_M Then
            Me.Button11.Image = FahrStrAkt_M   ' Icon kippt auf Aktiv
            KzFahrStr_M = False
        Else
            Me.Button11.Image = FahrStrAus_M
            KzFahrStr_M = True       '   Dieses Fahr-Stra-Index wird zugelassen
        End If
        Me.Button11.Refresh()
        Me.Button10.Image = FahrStrAkt_L
        Me.Button10.Refresh()
        KzFahrStr_L = False
        Me.Button12.Image = FahrStrAkt_R
        Me.Button12.Refresh()
        KzFahrStr_R = False

    End Sub
    Private Sub Button12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button12.Click
        '
        If Not KzFahrStrWahl Then
            Beep()
            Exit Sub
        End If
        If KzFahrStr_R Then
            Me.Button12.Image = FahrStrAkt_R   ' Icon kippt auf Aktiv
            KzFahrStr_R = False
        Else
            Me.Button12.Image = FahrStrAus_R
            KzFahrStr_R = True           '   Dieses Fahr-Stra-Index wird zugelassen
        End If
        Me.Button12.Refresh()
        Me.Button10.Image = FahrStrAkt_L
        Me.Button10.Refresh()
        KzFahrStr_L = False
        Me.Button11.Image = FahrStrAkt_M
        Me.Button11.Refresh()
        KzFahrStr_M = False
        '
    End Sub
    '
    '*****************************************************
    'Das Dienstanweisungs-Fenster wird verschoben
    '*****************************************************
    Private Sub Button13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button13.Click
        '
        KzB13 = True
        ' Exactly one of KzB13, KzB17, KzB16 and KzB18 is set before P90 runs, so each arrow moves
        ' the instruction window in one direction only.
        KzB17 = False
        KzB16 = False
        KzB18 = False
        '
        P90_DienstanweisungsFensterModifizieren()
        '
    End Sub
    Private Sub Button17_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button17.Click
        '
        KzB13 = False
        KzB17 = True
        KzB16 = False
        KzB18 = False
        '
        P90_DienstanweisungsFensterModifizieren()
    End Sub
    Private Sub Button16_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button16.Click
        KzB13 = False
        KzB17 = False
        KzB16 = True
        KzB18 = False
        '
        P90_DienstanweisungsFensterModifizieren()
    End Sub
    Private Sub Button18_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button18.Click
        KzB13 = False
        KzB17 = False
        KzB16 = False
        KzB18 = True
        '
        P90_DienstanweisungsFensterModifizieren()
    End Sub

#End Region


End Class
