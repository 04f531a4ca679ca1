' Fills the schedule list from the DiPla_ row arrays, deletes a schedule row by shifting those
' arrays up, and loads and saves the layout file with its schedule. Each schedule row is one index
' across many parallel arrays, with DiPla_Index as the upper row bound and 255 marking an unused
' start or target track; both the display loop and the delete shift rely on that marker. Loading
' resets the form's Kz flags and buttons, clears the schedule, opens the chosen file and then
' redisplays through P19_DetailsAnzeigen. Both save paths run the same four consistency checks in
' the same order and stop at the first failure with its own error code. Only after those checks
' pass do they call P34_NeueinstZiele and reach P21_DienstPlanSpeichern, with GlAnl_PfadName
' already set.
Imports System.Runtime.InteropServices

Partial Public Class Form8_DienstPlan
    Inherits System.Windows.Forms.Form
#Region "Prozeduren zur Ergänzung des Diensplans"
    ''' <summary>
    ''' Rebuilds the rows of ListView1 from the schedule arrays, one ListViewItem per schedule row,
    ''' and switches on the move and analysis controls once a row exists. It runs after loading and
    ''' after deleting a row, so it shows whatever the arrays hold at that moment.
    ''' </summary>
    Private Sub P19_DetailsAnzeigen()
        '=================================
        'Aufbereitung neuer Zielliste
        '==============================
        Dim DiPlaIndexT As Byte
        '____________________________________________________________________________________
        'es wird mit neuer teilweise maskierter Liste (In Anzeigerück geschrieben) begonnen
        '.....  welche bei Datei-Einlese-Vorgängen akt. definiert wird
        Dim cListView1 As ListView
        Dim iListView1 As Byte
        Dim iAnz1 As Byte
        Dim Form8_DLaenge As Byte
        'im Detailfeld z.B.: ...............1,2,3,4,5,6,7,8,  bzw. FolgeZiel: 1,3,7, ...
        Dim cZielListe As String = Nothing
        '
        '=================================================================

        P18_DetailAnzeigeVorbereiten()

        ' VB evaluates this as (DiPla_StartZiel_OK And (Not KzDiePlUeb)) Or (DiPla_Index < 1).
        ' When a start and target pair is complete and not being taken over, the row at
        ' DiPla_Index is shown too; otherwise the loop stops one row earlier. Example: DiPla_Index
        ' 3 with the pair incomplete shows rows 0 to 2.
        If DiPla_StartZiel_OK And Not KzDiePlUeb Or DiPla_Index < 1 Then
            'davon betroffen ist neue Zeile (Index + 1)
            '___________________________________________________
            DiPlaIndexT = DiPla_Index
        Else
            ' This branch is only reached with DiPla_Index of at least 1, so the Byte subtraction
            ' cannot go below zero.
            DiPlaIndexT = DiPla_Index - 1
        End If

        '================================================================
        'Aufbereitung Einzelanzeigen
        '================================================================
        cListView1 = ListView1
        For iListView1 = 0 To DiPlaIndexT


            ' 255 marks an unused start or first target track, so the first such row ends the
            ' display even if DiPlaIndexT is larger.
            If DiPla_StartGleis(iListView1) = 255 Or DiPla_ZielGleise(iListView1, 0) = 255 Then Exit For


            '.....restliche Zeile zusatellen......................................
            '            .... Beseitigung Bug IDX "66"  =>   "f.45, 460A (ZG66) .........   ....
            P94_BuchstabenKennungErmitteln(DiPla_ZielGleise(iListView1, 0), cZielListe)

            ' Up to seven further targets sit in slots 1 to 7, and the first 255 ends the list.
            For iAnz1 = 1 To 7

                If DiPla_ZielGleise(iListView1, iAnz1) <> 255 Then

                    P94_BuchstabenKennungErmitteln(DiPla_ZielGleise(iListView1, iAnz1), cBuchst)
                    cZielListe = cZielListe & "," & CStr(cBuchst)

                Else
                    Exit For
                End If
            Next
            If DiPla_ZielGleisPlus(iListView1) = True Then

                ' The Mid statement overwrites the second character in place. With a one-character
                ' first identifier, targets A, B, C become "A+B,C".
                Mid(cZielListe, 2, 1) = "+"

            End If
            '
            '**************************************************************************************************
            '22.09.2014  Anpassung der Ziel-Filter-Listenlänge auf Differenzlänge (Länge des Farenginhaltes)
            '**************************************************************************************************
            If DiffBreite < 1 Then

                ' DiffBreite decides how many filter entries are listed after the first: below 1
                ' gives 10, below 150 gives 15, otherwise 20. DiffBreite 100 therefore lists
                ' entries 1 to 15.
                Form8_DLaenge = 10

            ElseIf DiffBreite < 150 Then

                Form8_DLaenge = 15

            Else

                Form8_DLaenge = 20

            End If
            ' 

            Dim cDPFilter As String
            '// nur, wenn filtertyp stand/route
            If DiPla_StandFilter(iListView1) Then

                cDPFilter = "S =  "

            ElseIf DiPla_RoutenFilter(iListView1) Then

                cDPFilter = "R =  "

            Else

                cDPFilter = "I =  "

            End If
            ' Entry 0 is appended here, but the whole text is replaced below when entry 0 is empty
            ' or eight blanks.
            cDPFilter = cDPFilter & DiPla_Filter(iListView1, 0)

            '
            If DiPla_Filter(iListView1, 0) = Nothing Or DiPla_Filter(iListView1, 0) = "        " Then

                ' In VB an empty string compares equal to Nothing, so an empty entry 0 also yields
                ' "Alle Züge".
                cDPFilter = "Alle Züge"

            Else

                ' The entries stop at the first one that is empty or eight blanks, and the GoTo
                ' then skips the " ..." suffix. The suffix therefore appears only when all
                ' Form8_DLaenge entries were filled. Example: entries a to e with a limit of 15
                ' give "S =  a,b,c,d,e" without a suffix.
                For iAnz1 = 1 To Form8_DLaenge

                    If DiPla_Filter(iListView1, iAnz1) = "        " Or DiPla_Filter(iListView1, iAnz1) = "" Then

                        GoTo FilterListeFertig
                    End If
                    cDPFilter = cDPFilter & "," & DiPla_Filter(iListView1, iAnz1)
                Next
                'Filterliste ist auf Anzeigelänge gekürzt
                cDPFilter = cDPFilter & " ..."
            End If
FilterListeFertig:
            '
            Dim iUmkehr As String

            If DiPla_RichtUmkehr(iListView1) = True Then

                iUmkehr = "ja"
            Else

                iUmkehr = "nein"
            End If
            Dim xVerz As String
            ' The format "###0" always prints at least one digit, so a delay of 0 shows "0".
            xVerz = DiPla_Verzoegerung(iListView1).ToString("###0")
            '     
            Dim iPrior1 As String
            If DiPla_Prioritaet(iListView1) = True Then

                iPrior1 = "ja"
            Else

                iPrior1 = "nein"
            End If
            '
            Dim cSigInhalt As String

            ' Only signals flagged as function signals show a function name, which is looked up by
            ' start track and DiPla_SigStFahrt; other signals show empty brackets.
            If StaZi_SigKzFunc(DiPla_StartGleis(iListView1)) = True Then

                cSigInhalt = StaZi_Signal(DiPla_StartGleis(iListView1)) & " (" & StaZi_SigFunName(DiPla_StartGleis(iListView1), DiPla_SigStFahrt(iListView1)) & ")"
            Else

                cSigInhalt = StaZi_Signal(DiPla_StartGleis(iListView1)) & " ()"
            End If

            Dim cZeile As String
            Dim iZeile As Integer
            iZeile = iListView1 + 1
            ' Display numbering is 1-based and three digits wide, so row index 0 appears as "001".
            cZeile = iZeile.ToString("000")

            Dim llv As New ListViewItem(cZeile)
            ' The sub-items are added in the order of the list columns: start, targets, filter,
            ' reversal, delay, priority, signal.
            P94_BuchstabenKennungErmitteln(DiPla_StartGleis(iListView1), cBuchst)
            llv.SubItems.Add(cBuchst)
            llv.SubItems.Add(cZielListe)
            llv.SubItems.Add(cDPFilter)
            llv.SubItems.Add(iUmkehr)
            llv.SubItems.Add(xVerz)
            llv.SubItems.Add(iPrior1)
            llv.SubItems.Add(cSigInhalt)
            '
            ListView1.Items.Add(llv)
            '
            ListView1.Items(ListView1.Items.Count - 1).EnsureVisible()
            '
        Next
        cListView1 = Nothing
        '
        'Visualisierung des Textes mit möglichen Bearbeitungs-Betätigungen ......
        If DiPla_Index <> 0 Then
            '.........................................................
            PictureBox10.Enabled = True
            ' The move and analysis controls are only switched on here, never off;
            ' P23_AnlageEinlesen is where they are greyed out again.
            PictureBox10.Image = Sym_DiZeile_Move_Aktiv
            PictureBox11.Enabled = True
            PictureBox11.Image = Sym_DiPlan_Analyse_Aktiv
            '29.08.2013 Freigabe der Kontextmenü-Funktonsaufrufe
            KzDiZeileMove = True
            KzDiPlaAnalyse = True
            DienstplanZeileVerschiebenToolStripMenuItem.ForeColor = Color.Black
            DienstplanAnalyseToolStripMenuItem.ForeColor = Color.Black
        End If
        '
    End Sub

    ''' <summary>
    ''' Deletes schedule row DiePlLoeIndex by moving every later row one place up, then redisplays
    ''' the list. It only runs while KzDiePlLoesch is set. Afterwards it clears that flag and
    ''' KzDiePlAend, so a second delete needs the flag set again.
    ''' </summary>
    Private Sub P20_DienstPlanZeileLoeschen()
        '20.02.2013 Löschen einer Diensplan-Zeile: DiePlLoeIndex
        '    es werden die Daten hochgezogen
        '
        Dim iD As Byte
        Dim i0, i1 As Byte
        Dim i2, iDiDim, iFilter As Byte

        '21.12.2013 Es dürfen Zeilen nur Diensttagweise gelöscht werden
        If KzDiePlLoesch = False Then

            ' Without the delete flag the call only beeps and leaves the arrays and the display
            ' untouched.
            Beep()
            Exit Sub

        End If
        'Aufruf Weichen Strasse markierungen 
        'ohne Anzeigen Array bereinigen

        'markierungen setzen/loeschen
        '
        i0 = DiPla_Index
        ' DiPla_Index points at IndexStrMark, and DiPla_IndexZielGl is set to 1, only for the
        ' P16_WeichenStrMarkEntfernen call. The real row bound is restored from i0 before the
        ' shift uses it.
        DiPla_Index = IndexStrMark
        DiPla_IndexZielGl = 1
        P16_WeichenStrMarkEntfernen()
        '
        DiPla_Index = i0
        '
        For iD = DiePlLoeIndex To DiPla_Index

            ' Each row from DiePlLoeIndex to DiPla_Index takes the contents of the row below it,
            ' so the arrays need room for index DiPla_Index + 1. Example: with row 1 deleted and
            ' DiPla_Index 3, rows 2, 3 and 4 move to 1, 2 and 3. If DiePlLoeIndex is above
            ' DiPla_Index, nothing moves.
            DiPla_StartGleis(iD) = DiPla_StartGleis(iD + 1)
            DiPla_ZielGleisPlus(iD) = DiPla_ZielGleisPlus(iD + 1)
            DiPla_ZweitWeg(iD) = DiPla_ZweitWeg(iD + 1)
            DiPla_Verzoegerung(iD) = DiPla_Verzoegerung(iD + 1)
            DiPla_Prioritaet(iD) = DiPla_Prioritaet(iD + 1)
            DiPla_RichtUmkehr(iD) = DiPla_RichtUmkehr(iD + 1) '


            DiPla_StandFilter(iD) = DiPla_StandFilter(iD + 1)
            DiPla_AnzAltZielGleise(iD) = DiPla_AnzAltZielGleise(iD + 1)
            DiPla_RoutenFilter(iD) = DiPla_RoutenFilter(iD + 1)
            DiPla_SigStHalt(iD) = DiPla_SigStHalt(iD + 1)
            DiPla_SigStFahrt(iD) = DiPla_SigStFahrt(iD + 1)
            DiPla_Sigkmh(iD) = DiPla_Sigkmh(iD + 1)
            DiPla_SigStFoZiHalt(iD) = DiPla_SigStFoZiHalt(iD + 1)
            DiPla_SigStFoZiFahrt(iD) = DiPla_SigStFoZiFahrt(iD + 1)
            DiPla_SigFokmh(iD) = DiPla_SigFokmh(iD + 1)
            DiPla_KzSoundH(iD) = DiPla_KzSoundH(iD + 1)
            DiPla_SoundNameH(iD) = DiPla_SoundNameH(iD + 1)
            DiPla_KzSoundF(iD) = DiPla_KzSoundF(iD + 1)
            DiPla_SoundNameF(iD) = DiPla_SoundNameF(iD + 1)
            DiPla_StreGesch(iD) = DiPla_StreGesch(iD + 1)

            ' All eight target slots, with their path points up to DiPla_DimWeg - 1, are copied
            ' for each row. i0 can be reused here because its saved value was already put back.
            For i0 = 0 To 7

                DiPla_ZielGleise(iD, i0) = DiPla_ZielGleise(iD + 1, i0)
                For i2 = 0 To DiPla_DimWeg - 1
                    DiPla_Weg_X(iD, i0, i2) = DiPla_Weg_X(iD + 1, i0, i2)
                    DiPla_Weg_Y(iD, i0, i2) = DiPla_Weg_Y(iD + 1, i0, i2)
                    DiPla_Weg_N(iD, i0, i2) = DiPla_Weg_N(iD + 1, i0, i2)
                    DiPla_Weg_M(iD, i0, i2) = DiPla_Weg_M(iD + 1, i0, i2)
                    DiPla_Weg_S(iD, i0, i2) = DiPla_Weg_S(iD + 1, i0, i2)
                    DiPla_Weg_V(iD, i0, i2) = DiPla_Weg_V(iD + 1, i0, i2)
                    DiPla_Weg_W(iD, i0, i2) = DiPla_Weg_W(iD + 1, i0, i2)
                    DiPla_Weg_R(iD, i0, i2) = DiPla_Weg_R(iD + 1, i0, i2)
                Next

                ' Filter entries are copied from 0 up to and including DiPla_DimFilter, while the
                ' path loop above stops one below DiPla_DimWeg.
                For iFilter = 0 To DiPla_DimFilter
                    DiPla_Filter(iD, iFilter) = DiPla_Filter(iD + 1, iFilter)
                Next
            Next

        Next
        '08.02.2013 für mehr als einen Eintrag...
        If DiPla_Index > 0 Then

            ' After the For loop, iD stands one past DiPla_Index, so these resets act on the row
            ' beyond the last shifted one. Only the listed fields are reset; the target, path and
            ' filter arrays of that row keep their values.
            DiPla_StartGleis(iD) = 255
            DiPla_ZielGleisPlus(iD) = False
            DiPla_ZweitWeg(iD) = False
            DiPla_Verzoegerung(iD) = 0
            DiPla_Prioritaet(iD) = False
            DiPla_RichtUmkehr(iD) = False

            DiPla_StandFilter(iD) = False
            DiPla_Index = DiPla_Index - 1
        Else

            ' With DiPla_Index at 0 the bound is not lowered, and only KzPrio is cleared.
            KzPrio = False

        End If

        '
        P34_NeueinstZiele()
        ' The list is rebuilt from the shifted arrays after P34_NeueinstZiele has run.
        P19_DetailsAnzeigen()

        KzDiePlLoesch = False
        KzDiePlAend = False
        ' The delete and change buttons are greyed out to match the flags cleared just before.
        Button8.Image = Sym_StaZiLoesch_Deakt  ' grau machen
        Button5.Image = Sym_DieZeiAend_Deakt

    End Sub

    ''' <summary>
    ''' Writes the schedule by calling P56_EditTeileAusgeben first, then P66_DienstPlanErgaenzen
    ''' with True. Only afterwards is KzVeraendert cleared. Callers set GlAnl_PfadName beforehand,
    ''' as P24 and P25 do.
    ''' </summary>
    Private Sub P21_DienstPlanSpeichern()

        P56_EditTeileAusgeben()

        P66_DienstPlanErgaenzen(True)

        KzVeraendert = False

    End Sub

    ''' <summary>
    ''' Takes the path chosen in SaveFileDialog1 and derives the layout name from the part after
    ''' "Anlagen_20\" up to the first dot. Example: "...\Anlagen_20\Bahnhof.plx" gives GlAnl_Name
    ''' "Bahnhof". A path without that folder reports A-F08-P2200 and sets GlAnl_PfadName to
    ''' Nothing, which P25 checks before saving.
    ''' </summary>
    Private Sub P22_SaveFileDialog1()
        Dim i0 As Short
        Dim i1 As Short

        Dim i2 As Short = 1
        Dim cHilfsName As String
        'zu kopierendes Verzeichnis
        GlAnl_PfadName = SaveFileDialog1.FileName.Replace(IO.Path.DirectorySeparatorChar, "\"c)

        ' The compared length of 11 is the length of "Anlagen_20\", and separators were first
        ' turned into backslashes so the comparison sees one form.
        For i0 = 1 To Len(GlAnl_PfadName) - 1

            If Mid(GlAnl_PfadName, i0, 11) = "Anlagen_20" & "\" Then

                ' The 50-blank buffer limits the name to 50 characters; longer names are cut at
                ' that limit, and RTrim later removes the unused padding.
                cHilfsName = "                                                  "

                ' Copying stops at the first dot, so a subfolder path such as
                ' "Anlagen_20\Teil\Name.plx" yields "Teil\Name".
                For i1 = i0 + 11 To Len(GlAnl_PfadName) - 1
                    If i2 > Len(cHilfsName) Then Exit For

                    If Mid(GlAnl_PfadName, i1, 1) <> "." Then

                        Mid(cHilfsName, i2, 1) = Mid(GlAnl_PfadName, i1, 1)
                        i2 = i2 + 1
                    Else

                        Exit For ' for extension

                    End If
                Next
                ' Only the first match is used, and leaving here keeps i0 at the match position.
                Exit For
            End If

        Next
        '28.02.2013 Definition des Anlagennamens
        If i0 < Len(GlAnl_PfadName) - 1 Then

            ' i0 stays below Len - 1 only when the search left early at a match; a full loop
            ' leaves i0 at Len, which selects the error branch.
            GlAnl_Name = RTrim(cHilfsName)
            GroupBox5.Text = GlAnl_Name
            GroupBox5.Refresh()
        Else

            '13.03.2013 hier kann es nicht vorkommen -> raus!
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"c
            Fehl_Code = "A-F08-P2200"              'Datei nicht vorhanden
            P99_FehlerBehandlung()
            ' The cleared path is what tells P25_AnlageSpeichernUnter not to save.
            GlAnl_PfadName = Nothing
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Resets every mode flag and button of the form, clears the schedule and then lets the user
    ''' pick a layout file to load. After a successful load, the steps run in order: block
    ''' parameters, signal details, detail list, control-track size, file check. A general stop
    ''' after P65 or after P03 closes the form. A cancelled dialog restores the previous name
    ''' display in black.
    ''' </summary>
    Private Sub P23_AnlageEinlesen()
        '= Einlesen der Anlage: Schalter und sonstigen Einrichtungen auf aus =
        '    setzen und schließlich Anlage einlesen über die Dialog-Box =
        '================================================================
        Dim cAnlage As String
        '16.03.2013 nach farben Knöpfe ausschalten und als Rechteck kennzeichnen 
        '    Namenfeld rot färben
        '======================================================================
        'Alle nicht unmittelbar benötigten Symbole ausschalten und inaktivieren
        '======================================================================
        'Symbol-Schalter ausschalten
        KzDiePlOk = False
        KzDiePlLoesch = False
        KzDiePlUeb = False
        KzDiePlAend = False
        Button4.ForeColor = Grau
        Button5.Image = Sym_DieZeiAend_Deakt
        KzWegZwei = False
        Button7.ForeColor = Grau
        Button8.Image = Sym_StaZiLoesch_Deakt
        Button9.ForeColor = Grau
        KzFolgeZiel = False
        KzFolgeZielDefiniert = False
        KzFahrStrWahl = False
        Button10.Image = FahrStrIna_L
        Button11.Image = FahrStrIna_M
        Button12.Image = FahrStrIna_R
        Button14.Image = WeichenAnzeigeInaktiv
        KzWeichenAnzeige = False
        KzWeicheSchaltErl = False
        KzSteuerstrAnzeige = False
        SteuerStreckenAnzeigenToolStripMenuItem.ForeColor = Color.LightGray
        KzGBSWeiStrAnz = False
        GBSWeichenstraßenToolStripMenuItem.ForeColor = Color.LightGray
        KzGBSWeiStrAus = False
        GBSWeichenstraßenAusschließenToolStripMenuItem.ForeColor = Color.LightGray
        GroupBox5.Text = ""
        GroupBox5.ForeColor = Color.Red
        GroupBox5.Refresh()
        PictureBox10.Enabled = False
        PictureBox10.Image = Sym_DiZeile_Move_Inakt
        PictureBox11.Enabled = False
        PictureBox11.Image = Sym_DiPlan_Analyse_Inakt
        KzDiZeileMove = False
        KzDiPlaAnalyse = False
        DienstplanZeileVerschiebenToolStripMenuItem.ForeColor = Color.LightGray
        DienstplanAnalyseToolStripMenuItem.ForeColor = Color.LightGray
        P01_ZoomStufenEinst()
        '
        P02_EditBereichGrundst()
        P18_DetailAnzeigeVorbereiten()
        '
        'Sollzustand herstellen
        P57_GleisTabellenGrundstellen()
        ' KzGeneralStop is cleared before loading, so a True seen later comes from the steps that
        ' follow this reset.
        KzGeneralStop = False

        'reset Dienstplan ( Array's , Filter etc.
        '======================
        P55_DienstPlanLoeschen(True)
        ' These steps run before the dialog, so they take effect even if the user cancels.
        P58_ValidierungsTabEinlesen()
        '
        'Dialog-Box für den Anlagenpfad
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            cAnlage = OpenFileDialog1.FileName
            P53_AnlagenLaden(cAnlage, "F08")
            '
            P65_BlockParameterLesen(GlAnl_Winkel, GlAnl_Abstand, GlAnl_Radius, 1)
            ' A stop raised while loading or reading block parameters closes the form at once, and
            ' none of the setup below runs.
            If KzGeneralStop = True Then Me.Close() : Exit Sub

            GroupBox5.Text = GlAnl_Name

            '06.09.2011 Anlagenversion: SignalDetails ermitteln
            ' in verwendete Anlagenversion (immer die Aktuellste)
            P80_SignalDetailsErmitteln()
            P80A_SignalDetailBockSignal()
            '04.10.2011
            P18_DetailAnzeigeVorbereiten()
            '05.10.2011
            P19_DetailsAnzeigen()
            P37_AktuelleSteuerStreckenGroesse()
            '13.10.2011
            TextBox3.Text = ""
            TextBox4.Text = ""
            TextBox5.Text = ""

            '13.10.2011
            StaZi_VerlVon_X = 255
            ' The relocation origin coordinates are set to 255, the value used throughout this
            ' form for unset entries.
            StaZi_VerlVon_Y = 255
            '
            P03_AnlagenDateiPruefen()
            ' A second general-stop check covers problems found by P03_AnlagenDateiPruefen.
            If KzGeneralStop = True Then Me.Close() : Exit Sub

            '-------------------------------------------------------
            Button15.Image = ZielKonfliktAnzeigeInaktiv
            Button3.Image = ZielKnotenAnzeigeInaktiv
            KzZielKonfliktAnzeige = False
            'Weichenanzeige anschalten
            '-------------------------------------------------------------------
            Button14.Image = WeichenAnzeigeAktiv
            KzWeichenAnzeige = True
            GroupBox5.Text = GlAnl_Name & "   " & "...Erwartet wird: Start-Adresse bestimmen (oder Adress-Verlegung betreiben)"
            GroupBox5.ForeColor = Color.Red

            '04.03.2013 Grundeinstelung Detailanzeige aus, Signalanzeige ein
            KzDetailAnzeige = False
            DetailAnzeigeEinschaltenToolStripMenuItem.ForeColor = Color.Black
            KzSignalWahl = True
            IndividuelleSignaleToolStripMenuItem.ForeColor = Color.Black
            '04.03.2013 Initialvorgab: Grunddaten bearbeiten: AUS
            GrunddatenDerAnlageÄndernToolStripMenuItem.ForeColor = Color.Black

            ' The analogy menu is visible only when GBS is available. The exclusion entry turns
            ' active only if GBS is available and the loaded layout has its analogy switched off.
            ' The menu text below follows GlAnl_GBS_DiPlaAnalogie either way.
            If GBS_Verfuegbar = True Then

                GBSDienstplanAnalogieToolStripMenuItem.Visible = True

                If GlAnl_GBS_DiPlaAnalogie = False Then

                    KzGBSWeiStrAus = True
                    GBSWeichenstraßenAusschließenToolStripMenuItem.ForeColor = Color.Black

                End If

            End If

            If GlAnl_GBS_DiPlaAnalogie = True Then

                GBSDienstplanAnalogieToolStripMenuItem.Text = "GBS-DiPlan-Analogie ist ein - AUSSCHALTEN"

            Else

                GBSDienstplanAnalogieToolStripMenuItem.Text = "GBS-DiPlan-Analogie ist aus - EINSCHALTEN"

            End If

        Else    'Anlage wurde nicht ausgewählt -> Rückbau Weichen und Ziel-Konflikt Anz.
            ' No file was chosen: the switch and conflict displays go back to inactive, and the
            ' analogy menu is hidden.
            Button14.Image = WeichenAnzeigeInaktiv
            KzWeichenAnzeige = False
            Button15.Image = ZielKonfliktAnzeigeInaktiv
            Button3.Image = ZielKnotenAnzeigeInaktiv
            KzZielKonfliktAnzeige = False
            GroupBox5.Text = GlAnl_Name
            GroupBox5.ForeColor = Color.Black

            GBSDienstplanAnalogieToolStripMenuItem.Visible = False


        End If
        '17.09.2013 In P34 St_Disp "false" --> muss hier "true" , in der Lade-Prozedur "True/false"
        KzB13 = False
        '08.02.2013
        KzB17 = True
        '===============
        'Dienstplan-Aktivitätsschalter aktualisieren
        '=============================================
        If DiPla_Index > 4 Then

            ' Button16 and Button18 are only enabled here, never disabled: Button16 once
            ' DiPla_Index exceeds 4, and Button18 when Dpl_Indalt is positive.
            Button16.Enabled = True

        End If
        '
        If Dpl_Indalt > 0 Then

            Button18.Enabled = True
        End If
        '
        P90_DienstanweisungsFensterModifizieren()
        '
        Mid(Anlage_Version, 28, 12) = "DI"
        ' Mid statements overwrite fixed positions in Anlage_Version without changing its length,
        ' so the string must already reach position 61. A replacement shorter than its field
        ' changes only its own characters. The preceding "DI" write alters positions 28 and 29
        ' only, and a shorter date leaves the rest of its 10-character field unchanged.
        Mid(Anlage_Version, 31, 10) = DateTime.Now.ToShortDateString()
        Mid(Anlage_Version, 42, 8) = DateTime.Now.ToLongTimeString()
        ' The four "00" fields at positions 51, 54, 57 and 60 are reset after every load attempt,
        ' including a cancelled one.
        Mid(Anlage_Version, 51, 2) = "00"
        Mid(Anlage_Version, 54, 2) = "00"
        Mid(Anlage_Version, 57, 2) = "00"
        Mid(Anlage_Version, 60, 2) = "00"

        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Saves under the current name into the Anlagen_20 folder. Four checks run in a fixed order:
    ''' start target conflicts, turning conflicts, missing targets, contradictory direction changes.
    ''' The first check that finds a problem shows its error with the track and target numbers and
    ''' leaves without writing.
    ''' </summary>
    Private Sub P24_AnlageSpeichern()

        ' VB treats an empty name as equal to Nothing, so an empty name also stops with
        ' H-F08-P2400.
        If GlAnl_Name = Nothing Then

            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "H"c
            Fehl_Code = "H-F08-P2400"              ' Kein Dateiname vergeben
            P99_FehlerBehandlung()
            Exit Sub

        End If

        Dim cHilf2 As Boolean = False
        Dim cHilf3 As Boolean = False
        Dim cHilf4 As Boolean = False
        Dim iHilfGl1, iHilfZ1, iHilfGl2, iHilfGl3 As Byte

        'als erstes prüfen , ob es keine nicht-lösbaren Zielkonflikte gibt
        P26_ZielKonfliktPruefen(cHilf2, iHilfGl1, iHilfZ1)
        If cHilf2 Then

            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"c
            Fehl_Code = "A-F08-P2401"              'Zielgleisbelegung bei Start nicht möglich
            Fehl_Detail = True
            Fehl_Inserts(0) = iHilfGl1.ToString()
            Fehl_Inserts(1) = iHilfZ1.ToString()
            P99_FehlerBehandlung()
            Exit Sub

        End If
        '
        P29_WendeKonflikteFeststellen(cHilf3, iHilfGl2)
        If cHilf3 Then

            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"c
            Fehl_Code = "E-F08-P2402"              ' Fehler beim Wenden 
            Fehl_Inserts(0) = iHilfGl2.ToString()
            Fehl_Detail = True
            P99_FehlerBehandlung()
            Exit Sub

        End If
        P31_FehlendeZieleFeststellen(cHilf4, iHilfGl3)
        If cHilf4 Then

            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"c
            Fehl_Code = "E-F08-P2403"              ' es fehlen Zielgleis-Eingaben 
            Fehl_Inserts(0) = iHilfGl3.ToString()
            Fehl_Detail = True
            P99_FehlerBehandlung()
            Exit Sub

        End If
        ' cHilf3 can be reused because it is still False here; a True from P29 would already have
        ' left the method. iHilfGl1 and iHilfZ1 are likewise reused to hold the direction check's
        ' output.
        P32_WiderspruechlichenRichtungswechselPruefen(cHilf3, iHilfGl1, iHilfZ1)
        If cHilf3 Then

            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"c
            Fehl_Code = "E-F08-P2404"              ' Zielgleis ist Quell- und Zielgleis (Kopf und Ziel der Gleis-Gruppe) 
            Fehl_Inserts(0) = iHilfGl1.ToString()
            Fehl_Inserts(1) = iHilfZ1.ToString()
            Fehl_Detail = True  'Fehlerdetails liegen vor, Nummer der Feldgruppe, Zielgl-Index
            P99_FehlerBehandlung()
            Exit Sub

        End If
        '
        P34_NeueinstZiele()
        '29.04.2013 Pfad definieren vor Speichern in P066 (Variable GlAnl_PfadName innerhalb Unterprogramm)
        GlAnl_PfadName = Pfad_PlanEx & "Anlagen_20\" & GlAnl_Name & ".plx"

        ' The path set just before uses the same Anlagen_20 folder and .plx extension that
        ' P22_SaveFileDialog1 parses names from.
        P21_DienstPlanSpeichern()


    End Sub
    ''' <summary>
    ''' Runs the same checks as P24 with 25xx error codes, then lets the user choose the file.
    ''' Cancelling the dialog writes nothing, although P34_NeueinstZiele has already run by then.
    ''' </summary>
    Private Sub P25_AnlageSpeichernUnter()

        If GlAnl_Name = Nothing Then

            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "H"c
            Fehl_Code = "H-F08-P2500"              ' Kein Dateiname vergeben
            P99_FehlerBehandlung()
            Exit Sub

        End If


        Dim cHilf2 As Boolean = False
        Dim cHilf3 As Boolean = False
        Dim cHilf4 As Boolean = False
        Dim iHilfGl1, iHilfZ1, iHilfGl2, iHilfGl3 As Byte

        'als erstes prüfen , ob es keine nicht-lösbaren Zielkonflikte gibt
        P26_ZielKonfliktPruefen(cHilf2, iHilfGl1, iHilfZ1)
        If cHilf2 Then

            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"c
            Fehl_Code = "A-F08-P2501"              'Zielgleisbelegung bei Start nicht möglich
            Fehl_Detail = True
            Fehl_Inserts(0) = iHilfGl1.ToString()
            Fehl_Inserts(1) = iHilfZ1.ToString()
            P99_FehlerBehandlung()
            Exit Sub

        End If
        '
        P29_WendeKonflikteFeststellen(cHilf3, iHilfGl2)
        If cHilf3 Then

            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"c
            Fehl_Code = "E-F08-P2502"              ' Fehler beim Wenden 
            Fehl_Inserts(0) = iHilfGl2.ToString()
            Fehl_Detail = True
            P99_FehlerBehandlung()
            Exit Sub

        End If
        P31_FehlendeZieleFeststellen(cHilf4, iHilfGl3)
        If cHilf4 Then

            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"c
            Fehl_Code = "E-F08-P2503"              ' es fehlen Zielgleis-Eingaben 
            Fehl_Inserts(0) = iHilfGl3.ToString()
            Fehl_Detail = True
            P99_FehlerBehandlung()
            Exit Sub

        End If
        P32_WiderspruechlichenRichtungswechselPruefen(cHilf3, iHilfGl1, iHilfZ1)
        If cHilf3 Then

            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"c
            Fehl_Code = "E-F08-P2504"              ' Zielgleis ist Quell- und Zielgleis (Kopf und Ziel der Gleis-Gruppe) 
            Fehl_Inserts(0) = iHilfGl1.ToString()
            Fehl_Inserts(1) = iHilfZ1.ToString()
            Fehl_Detail = True  'Fehlerdetails liegen vor, Nummer der Feldgruppe, Zielgl-Index
            P99_FehlerBehandlung()
            Exit Sub

        End If
        '
        P34_NeueinstZiele()
        '

        SaveFileDialog1.InitialDirectory = Pfad_PlanEx & "Anlagen_20\"
        ' The dialog opens in Anlagen_20 with the current name preselected, so confirming it
        ' unchanged keeps the name that P22 derives.
        SaveFileDialog1.FileName = GlAnl_Name

        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' P22 runs before P21 so that GlAnl_PfadName and GlAnl_Name come from the newly
            ' chosen file; a path outside Anlagen_20 writes nothing.
            P22_SaveFileDialog1()
            If GlAnl_PfadName <> Nothing Then P21_DienstPlanSpeichern()
        End If

    End Sub
#End Region

End Class
