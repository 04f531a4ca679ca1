Partial Public Class Form8_DienstPlan
    Inherits Form

#Region " Privates "

    Private Sub P35_WeichenStellungsWahl _
                        (ByRef KzFehler As Boolean)

        ' Liest die notwendigen Infos aus den Kontextdaten,
        ' beschafft die notwendigen Daten und gibt die Stellungswahl
        ' eines Weichensymbols frei.

        Dim GleisSymbolWahl As Byte
        Dim AusrichtWahl As Byte
        Dim RichtWahl As Char
        Dim WechselSchalt As String
        Dim i As Long
        Dim GrundStellung As Byte
        Dim HolIndexZwe As Byte
        Dim GbSchalt1 As Char
        Dim GbSchalt2 As Char

        ' Cleared first so that every path which reports no error returns False.
        KzFehler = False

        GleisSymbolWahl = GlAnl_GleisSymbol(Posx, Posy)
        AusrichtWahl = GlAnl_Ausrichtung(Posx, Posy)

        ' Only symbols 4 to 7, 9 and 10 are accepted here. All others report E-F08-P3500.
        If GleisSymbolWahl < 4 Or GleisSymbolWahl > 11 Or
            GleisSymbolWahl = 8 Or GleisSymbolWahl = 11 Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"
            Fehl_Code = "E-F08-P3500"
            P99_FehlerBehandlung()
            KzFehler = True
            Exit Sub
        End If

        ' Zuerst den Weg ermitteln, der zu diesem Weichen-Symbol passt
        ' Der Weg muss geeignet sein für den angestrebten Zielgleis-Wechsel

        For xWeg = 0 To (DiPla_DimWeg - 1)
            ' DiPla_IndexZielGl counts from one, hence the "- 1". The search stops at the first
            ' step of the current target route whose coordinates equal Posx/Posy, and xWeg keeps
            ' that step for the code after the label.
            If DiPla_Weg_X(DiPla_Index, DiPla_IndexZielGl - 1, xWeg) = Posx And
            DiPla_Weg_Y(DiPla_Index, DiPla_IndexZielGl - 1, xWeg) = Posy Then
                GoTo Lab_xx_101
            End If
        Next xWeg

        ' Reached only when no step of the route lies on the selected position.
        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "E"
        Fehl_Code = "E-F08-P3501"
        Fehl_Detail = True
        P99_FehlerBehandlung()
        KzFehler = True
        Exit Sub

Lab_xx_101:

        ' Only steps marked "A" or "V" may receive a switch position. "X" is the value P36 writes
        ' into unused steps, so such steps are refused here.
        If DiPla_Weg_V(DiPla_Index, DiPla_IndexZielGl - 1, xWeg) <> "A" And
            DiPla_Weg_V(DiPla_Index, DiPla_IndexZielGl - 1, xWeg) <> "V" Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"
            Fehl_Code = "E-F08-P3502"
            Fehl_Detail = True
            P99_FehlerBehandlung()
            KzFehler = True
            Exit Sub
        End If

        ' Brauchbarer Weg gefunden
        ' Jetzt die exakte Richtung und Schaltgruppe feststellen.

        GrundStellung = xWeg
        ' P14 is called with the target index lowered by one and with xWeg in both arguments. Both
        ' values are restored afterwards from HolIndexZwe and GrundStellung, so the lookups below
        ' use the step found by the search.
        HolIndexZwe = DiPla_IndexZielGl

        ' Nur die Biachstaben ermittlung zwingt zum Zuruecksetzen des Index-ZielGleis

        DiPla_IndexZielGl = DiPla_IndexZielGl - 1
        P14_WeichenStrasseMarkieren(xWeg, xWeg, GbSchalt1, GbSchalt2)

        DiPla_IndexZielGl = HolIndexZwe
        xWeg = GrundStellung

        xWeg_Aufsatz = xWeg

        RichtWahl = DiPla_Weg_R(DiPla_Index, DiPla_IndexZielGl - 1, xWeg)

        ' The key is the symbol (two digits), the orientation (one digit), the direction character
        ' and the two letters from P14. For example, symbol 5, orientation 2, direction "R" and
        ' letters "A","B" give "052RAB". An orientation of 10 or more yields seven characters, so
        ' it can never equal a six-character prefix.
        WechselSchalt = GleisSymbolWahl.ToString("00") &
            AusrichtWahl.ToString("0") &
            RichtWahl & GbSchalt1 & GbSchalt2

        i = 0

Lab_181_P35_Tueftle:

        ' Each WechselWahl entry holds the six-character key in positions 1 to 6 and the switch
        ' position to store in position 7. The first matching entry wins.
        If Mid(WechselWahl(i), 1, 6) = WechselSchalt Then
            DiPla_Weg_V(DiPla_Index, DiPla_IndexZielGl - 1, xWeg) = "V"
            DiPla_Weg_W(DiPla_Index, DiPla_IndexZielGl - 1, xWeg) = CChar(Mid(WechselWahl(i), 7, 1))
            WegVorschrift = True
            WegVorsch_X = Posx
            WegVorsch_Y = Posy
            Exit Sub
        End If

        i = i + 1
        ' Entries 0 to 83 are searched. When none matches, the sub ends with KzFehler False, and
        ' the step, DiPla_Weg_W and WegVorschrift stay unchanged.
        If i < 84 Then GoTo Lab_181_P35_Tueftle

    End Sub

    Private Sub P36_NeuesStartGleis()

        ' Es wurde ein neues Startgleis festgelegt.
        ' Bisheriges Startgleis in neutrale Farbe zurücksetzen.
        ' Die aktuellen einstellungen Bereinigen.
        ' Und den Eingabe-Zustand auf Beginn zurückstellen.


        Dim aZiel As Byte
        Dim i As Byte
        Dim bGleis As Byte

        ' 255 marks an unset start track. The markings are redrawn with "G" before the data is
        ' cleared, because their coordinates come from the entries that are reset below.
        bGleis = DiPla_StartGleis(DiPla_Index)
        If bGleis <> 255 Then
            Posx = StaZi_Gleis_X(bGleis)
            Posy = StaZi_Gleis_Y(bGleis)
            P12_PixelEinstellung()
            P08_SymbolMarkieren("G", bGleis)
        End If

        ' With ZielGleisPlus, only StartBeiFolgeUrspr and target slots 0 and 1 are redrawn.
        ' Otherwise the list is walked up to the first 255, and entries of 128 are skipped.
        If DiPla_ZielGleisPlus(DiPla_Index) = True Then
            bGleis = StartBeiFolgeUrspr
            Posx = StaZi_Gleis_X(bGleis)
            Posy = StaZi_Gleis_Y(bGleis)
            P12_PixelEinstellung()
            P08_SymbolMarkieren("G", bGleis)
            bGleis = DiPla_ZielGleise(DiPla_Index, 0)
            If bGleis <> 255 And bGleis <> 128 Then
                Posx = StaZi_Gleis_X(bGleis)
                Posy = StaZi_Gleis_Y(bGleis)
                P12_PixelEinstellung()
                P08_SymbolMarkieren("G", bGleis)
            End If
            bGleis = DiPla_ZielGleise(DiPla_Index, 1)
            If bGleis <> 255 And bGleis <> 128 Then
                Posx = StaZi_Gleis_X(bGleis)
                Posy = StaZi_Gleis_Y(bGleis)
                P12_PixelEinstellung()
                P08_SymbolMarkieren("G", bGleis)
            End If
        Else

            For aZiel = 0 To 7
                If DiPla_ZielGleise(DiPla_Index, aZiel) = 255 Then Exit For
                If DiPla_ZielGleise(DiPla_Index, aZiel) <> 128 Then
                    bGleis = DiPla_ZielGleise(DiPla_Index, aZiel)
                    Posx = StaZi_Gleis_X(bGleis)
                    Posy = StaZi_Gleis_Y(bGleis)
                    P12_PixelEinstellung()
                    P08_SymbolMarkieren("G", bGleis)
                End If
            Next aZiel
        End If

        ' ### Eingabe wieder von vorn ##############################
        ' Alle Symbole Grundsymbole stellen

        P16_WeichenStrMarkEntfernen()

        ' Alles reinigen
        DiPla_StartGleis(DiPla_Index) = 255

        ' All eight target slots and every route step go back to the unset values: 255 for track
        ' and coordinates, False for the flags, and "X" for the V, W and R characters. P35 refuses
        ' steps whose V is "X".
        For aZiel = 0 To 7
            DiPla_ZielGleise(DiPla_Index, aZiel) = 255
            For i = 0 To (DiPla_DimWeg - 1)
                DiPla_Weg_X(DiPla_Index, aZiel, i) = 255
                DiPla_Weg_Y(DiPla_Index, aZiel, i) = 255
                DiPla_Weg_N(DiPla_Index, aZiel, i) = False
                DiPla_Weg_M(DiPla_Index, aZiel, i) = False
                DiPla_Weg_S(DiPla_Index, aZiel, i) = False
                DiPla_Weg_V(DiPla_Index, aZiel, i) = "X"
                DiPla_Weg_W(DiPla_Index, aZiel, i) = "X"
                DiPla_Weg_R(DiPla_Index, aZiel, i) = "X"
            Next i
        Next aZiel
        DiPla_ZielGleisPlus(DiPla_Index) = False
        DiPla_ZweitWeg(DiPla_Index) = False

        ' Alle Kontext-Flags zurücksetzen
        KzDiePlOk = False
        KzStaZiLoesch = False
        KzWegZwei = False
        KzDiePlLoesch = False
        KzDiePlUeb = False
        KzDiePlAend = False
        KzFolgeZielDefiniert = False

        ' Alle Knopf-Effekte zurücksetzen
        Button4.ForeColor = Grau
        Button5.Image = Sym_DieZeiAend_Deakt
        Button6.ForeColor = Grau
        Button7.ForeColor = Grau
        Button8.Image = Sym_StaZiLoesch_Deakt
        Button9.ForeColor = Grau

        ' Einstellungen zur Fahrstraßen-Wahl zurücksetzen
        KzFahrStrWahl = False
        KzFahrStr_L = False
        KzFahrStr_M = False
        KzFahrStr_R = False

        Button10.Image = FahrStrIna_L
        Button11.Image = FahrStrIna_M
        Button12.Image = FahrStrIna_R

        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""

        Button14.Image = WeichenAnzeigeAktiv
        KzWeichenAnzeige = True


        GroupBox5.Text = GlAnl_Name & "   ...Erwartet wird: Start-Adresse bestimmen (oder Adress-Verlegung betreiben)"

        GroupBox5.ForeColor = Color.Red
        GroupBox5.Refresh()

        ' Runs after all clearing, so it sees the emptied plan data.
        P34_NeueinstZiele()
        Me.Refresh()

    End Sub

    Private Sub P37_AktuelleSteuerStreckenGroesse()

        ' Ermittelt die Größe einer Anzeige aller im Dienstplan enthaltenen
        ' Steuerstrecken.
        ' Es muss berücksichtigt werden, dass Prioritäts-Steuer-Strecken
        ' im Zweifel doppelt anzuzeigen sind, wenn der Plan z.B. zwei
        ' gleichzeitige Zufahrten zur gleichen Station enthält
        ' Diese Größenberechnung wird verwendet für den Aufbau
        ' einer Reserve (Puffer)

        Dim aDiPla As Byte
        Dim aSteuStr As Byte
        Dim aKz As Boolean

        ' Worked example: the base is 15. Plan 0 has priority, ZweitWeg and targets in slots 0 to
        ' 2 (slot 3 = 255), so it adds 2 + 2 + 4 + 2·4 = 16. Plan 1 has priority and
        ' ZielGleisPlus, so it adds only 2. The total is 33.
        AnzSX_Aktuell = 15

        ' Only plans 0 to DiPla_Index - 1 are counted. With no plan the result stays 15.
        If DiPla_Index <> 0 Then
            aKz = False
            For aDiPla = 0 To (DiPla_Index - 1)
                AnzSX_Aktuell = AnzSX_Aktuell + 2

                If DiPla_Prioritaet(aDiPla) = True Then
                    ' aKz limits the priority surcharge to the first priority plan, however many
                    ' priority plans exist.
                    If aKz = False Then
                        AnzSX_Aktuell = AnzSX_Aktuell + 2
                        aKz = True
                    End If
                End If

                If DiPla_ZweitWeg(aDiPla) = True Then
                    AnzSX_Aktuell = AnzSX_Aktuell + 4
                End If

                If DiPla_ZielGleisPlus(aDiPla) = False Then
                    ' Slot 0 is never charged, and counting stops at the first 255. Entries of 128
                    ' are charged like real targets. Plans with ZielGleisPlus get no target
                    ' surcharge.
                    For aSteuStr = 1 To 7
                        If DiPla_ZielGleise(aDiPla, aSteuStr) = 255 Then
                            Exit For
                        End If
                        AnzSX_Aktuell = AnzSX_Aktuell + 4
                    Next aSteuStr
                End If
            Next aDiPla
        End If


    End Sub

    Private Sub P38_DienstplanExistenzPruefen _
                    (ByRef KzDiPlaFehlt As Boolean,
                     ByRef FehlText As String)

        ' Kontrolliert, ob die für alle ONr angekündigten Dienstpläne
        ' tatsächlich angelegt worden sind.

        Dim i As Byte
        Dim iLow As Byte
        Dim iHigh As Byte

        KzDiPlaFehlt = False
        FehlText = ""

        ' Without a wanted GBS, or when GlAnl_GBS_DiPlaAnalogie is set, no plan is required. The
        ' result stays False with an empty text.
        If GBS_Gewuenscht = False Or GlAnl_GBS_DiPlaAnalogie = True Then
            Exit Sub
        End If

        iLow = Gly_Low
        iHigh = Gly_High

        For i = iLow To iHigh

            ' GlAnl_EndGleiseWest(i) is used as the x position of the west end track in row i, and
            ' 255 means there is none.
            If GlAnl_EndGleiseWest(i) <> 255 Then
                ' A plan counts as missing when the end track has no start (0), carries a
                ' StartZiel other than 255, is not symbol 3 and is not a target. Its letter from
                ' P94 is appended, comma-separated, for example "A,C".
                If GlAnl_Start(GlAnl_EndGleiseWest(i), i) = 0 _
                    And GlAnl_StartZiel(GlAnl_EndGleiseWest(i), i) <> 255 _
                    And GlAnl_GleisSymbol(GlAnl_EndGleiseWest(i), i) <> 3 _
                    And GlAnl_Ziel(GlAnl_EndGleiseWest(i), i) = False Then
                    KzDiPlaFehlt = True
                    P94_BuchstabenKennungErmitteln _
                            (GlAnl_StartZiel(GlAnl_EndGleiseWest(i), i),
                            cBuchst)
                    If Len(FehlText) = 0 Then
                        FehlText = FehlText & cBuchst
                    Else
                        FehlText = FehlText & "," & cBuchst
                    End If
                End If
            End If
        Next i

        iLow = Gly_Low
        iHigh = Gly_High

        For i = iLow To iHigh

            ' The same test applies to the east end tracks, and their letters continue the same
            ' list.
            If GlAnl_EndGleiseOst(i) <> 255 Then
                If GlAnl_Start(GlAnl_EndGleiseOst(i), i) = 0 _
                    And GlAnl_StartZiel(GlAnl_EndGleiseOst(i), i) <> 255 _
                    And GlAnl_GleisSymbol(GlAnl_EndGleiseOst(i), i) <> 3 _
                    And GlAnl_Ziel(GlAnl_EndGleiseOst(i), i) = False Then
                    KzDiPlaFehlt = True
                    P94_BuchstabenKennungErmitteln _
                            (GlAnl_StartZiel(GlAnl_EndGleiseOst(i), i),
                            cBuchst)
                    If Len(FehlText) = 0 Then
                        FehlText = FehlText & cBuchst
                    Else
                        FehlText = FehlText & "," & cBuchst
                    End If
                End If
            End If
        Next i

    End Sub


    Private Sub P40_DienstplanLoeschen _
                        (ByVal KzSignaleLoeschen As Boolean)

        ' Analog zum Lesen der Anlagendatei wird der Dienstplan gelöscht
        ' und alle Linien und Symbole im Bild gelöscht.

        Dim aStrZi As Byte

        ' In Visual Basic an empty string also equals Nothing, so an empty name is treated as no
        ' layout loaded.
        If GlAnl_Name = Nothing Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "H"
            Fehl_Code = "H-F08-P4000"
            P99_FehlerBehandlung()
            Exit Sub
        End If

        ' With plans present, the user must confirm, and "Nein" aborts. With no plans, the sub
        ' only reports H-F08-P4002 and deletes nothing.
        If DiPla_Index > 0 Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F"
            Fehl_Code = "F-F08-P4001"
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            P99_FehlerBehandlung()
            If Fehl_RetOpt2 = True Then
                Exit Sub
            End If
        Else
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "H"
            Fehl_Code = "H-F08-P4002"
            P99_FehlerBehandlung()
            Exit Sub
        End If

        KzVeraendert = True
        P55_DienstPlanLoeschen(False)

        P18_DetailAnzeigeVorbereiten()

        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""

        PictureBox10.Image = Sym_DiZeile_Move_Inakt
        PictureBox10.Enabled = False
        PictureBox11.Image = Sym_DiPlan_Analyse_Inakt
        PictureBox11.Enabled = False

        KzDiZeileMove = False
        KzDiPlaAnalyse = False

        DienstplanZeileVerschiebenToolStripMenuItem.ForeColor = Color.LightGray
        DienstplanAnalyseToolStripMenuItem.ForeColor = Color.LightGray

        StaZi_VerlVon_X = 255
        StaZi_VerlVon_Y = 255

        ' Bahnsteig- und Block-Signale rausschmeißen

        If KzSignaleLoeschen = True Then
            ' The track and signal positions of all 52 entries are cleared only on request.
            ' Otherwise they survive the deletion.
            For aStrZi = 0 To 51
                StaZi_Gleis_X(aStrZi) = 255
                StaZi_Gleis_Y(aStrZi) = 255
                StaZi_Gleis_P(aStrZi) = 255
                StaZi_SchaSi_X(aStrZi) = 255
                StaZi_SchaSi_Y(aStrZi) = 255
            Next aStrZi
        End If

        GroupBox2.Enabled = False
        GroupBox2.BackColor = Color.LightGray
        GroupBox2.Cursor = Cursors.No
        Label3.ForeColor = Color.Gray
        Label4.ForeColor = Color.Gray

        ' P34 is rerun only when the signals were cleared.
        If KzSignaleLoeschen = True Then
            P34_NeueinstZiele()
        End If

        ' P03 checks the layout file again. If it sets KzGeneralStop, the form closes.
        P03_AnlagenDateiPruefen()
        If KzGeneralStop = True Then
            Me.Close()
        End If

    End Sub


    Private Sub P41_ProgrammEinstellungen()

        ' Dialog zur Einstellung dieser Anlagen-spezifischen Daten
        ' Eine Veränderung des Bau-Typs beschränkt deren Gültigkeit
        ' nur auf die aktuelle Anlage.
        ' Eine Veränderung der Registertiefe / Registerzahl ist nur zulässig,
        ' wenn kein Dienstplan geladen ist oder dieser neu angelegt wird.

        Dim U_Dialog As Form5
        Dim aStrZi As Byte
        Dim BauVorgabe As Byte = Vor_Bauausprae

        ' The question is asked only for a loaded layout other than "[Neu]". An empty name skips
        ' it, because an empty string equals Nothing.
        If GlAnl_Name <> Nothing And GlAnl_Name <> "[Neu]" Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "W"
            Fehl_Code = "W-F08-P4100"
            Fehl_Detail = True
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            P99_FehlerBehandlung()
            If Fehl_RetOpt2 = True Then
                Exit Sub
            End If
        End If

        U_Dialog = New Form5
        U_Dialog.ShowDialog()
        ' A build type changed in Form5 applies to the layout in hand.
        If Vor_Bauausprae <> BauVorgabe Then BauAuspraegung = Vor_Bauausprae

        ' Plans are deleted after the dialog closes, whatever was chosen in it. Unlike in P40, the
        ' 52 signal entries are always cleared.
        P55_DienstPlanLoeschen(True)
        P18_DetailAnzeigeVorbereiten()

        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""

        StaZi_VerlVon_X = 255
        StaZi_VerlVon_Y = 255

        'Bahnsteig- und Block-Signale rausschmeißen

        For aStrZi = 0 To 51
            StaZi_Gleis_X(aStrZi) = 255
            StaZi_Gleis_Y(aStrZi) = 255
            StaZi_Gleis_P(aStrZi) = 255
            StaZi_SchaSi_X(aStrZi) = 255
            StaZi_SchaSi_Y(aStrZi) = 255
        Next aStrZi

        P03_AnlagenDateiPruefen()
        If KzGeneralStop = True Then
            Me.Close()
        End If

    End Sub

    Private Sub P50_Export()

        ' Es ist sind 5 Kontrollen fällig:
        ' 1. Kontrolle, ob Dienstpläne angekündigt, aber nicht definiert sind
        ' 2. Kontrolle, ob Zielgleis-Konflikte vorliegen
        ' 2a. Es werden falsche Bahnsteig-Verbindungen ermittelt.
        ' 3. Kontrolle, ob alle Signale richtig definiert sind
        ' 4. Kontrolle, ob vorzeitige Ausfahrten in Nicht-Durchfahr-Gleisen
        ' 5. Analyse Teil 1 - Flags vergeben

        Dim FehlText As String
        Dim FehlDiPla As Byte
        Dim FehlBahnst As Byte
        Dim KzDiPlaFehlt As Boolean
        Dim KzWendeKonflikt As Boolean
        Dim KzZielFehlt As Boolean
        Dim KzEinfahrtohneAusfahrt As Boolean
        Dim ZK_DiplaA As Byte
        Dim ZK_DiplaB As Byte
        Dim ZX_Bahnhof As Char

        GroupBox5.BackColor = Color.LightSteelBlue
        GroupBox5.ForeColor = Color.Red
        KzWeiStrAus = False
        GroupBox5.Text = GlAnl_Name & " steht zum Export bereit"

        ' Export erwünscht.
        '########################################################
        '# Benutzer-Hinweis: Warten Sie solange, bis Sie keine
        '# automatische Reaktion des Programms mehr feststellen.
        '# Das Programm muss Daten neu berechnen und versorgen,
        '# außerdem wird jeder einzelnen Berechnungsschritt nach-
        '# einander vorgenommen.
        '########################################################

        ' Zunächst ist zu kontrollieren, ob die Dienstpläne
        ' vorhanden sind, die laut beweglichen Zielgleisen
        ' vorhanden sein müssen.

        If GBS_Verfuegbar = True Then
            Dim Hi_Dialog_29 As Form29
            Hi_Dialog_29 = New Form29
            Hi_Dialog_29.ShowDialog()
            Hi_Dialog_29.Dispose()
            If KzExportAbbruch = True Then
                Exit Sub
            End If
        End If

        ' Only BauAuspraegung 2 allows an export without any plan.
        If BauAuspraegung <> 2 Then
            If DiPla_Index = 0 Then
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"
                Fehl_Code = "E-F08-B0200"
                Fehl_Detail = True
                P99_FehlerBehandlung()
                Exit Sub
            End If
        End If

        ' The checks run in a fixed order, and the first failing one ends the export. A later
        ' check therefore only runs once all earlier ones have passed.
        P38_DienstplanExistenzPruefen _
                 (KzDiPlaFehlt, FehlText)

        If KzDiPlaFehlt = True Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"
            Fehl_Code = "E-F08-B0206"
            Fehl_Detail = True
            Fehl_Inserts(0) = FehlText
            P99_FehlerBehandlung()
            Exit Sub
        End If

        ' Es sind keine Dienstpläne angekündigt.
        ' jetzt kann eine Zielgleis-Konflikt-Kontrolle durchgeführt werden.

        ' Es wird immer eine Aktualisierung der zeitabhängigen EInstellungen
        ' vorgenommen - beachte: Das geschiet im Ansatz bereits bei jeder
        ' Änderung einer neuen Einstellung.
        P34_NeueinstZiele()


        ' KzZielFehlt and ZK_DiplaA/B are passed again to P31 and P32 below. Their values here
        ' matter only for this error message.
        P26_ZielKonfliktPruefen _
                        (KzZielFehlt, ZK_DiplaA, ZK_DiplaB)

        If KzZielFehlt = True Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"
            Fehl_Code = "E-F08-B0201"
            Fehl_Detail = True
            Fehl_Inserts(0) = ZK_DiplaA.ToString
            Fehl_Inserts(1) = ZK_DiplaB.ToString
            P99_FehlerBehandlung()
            Exit Sub
        End If

        ' Es bestehen keine Zielkonflikte. Jetzt kann eine 
        ' Widerspruchs-Kontrolle durchgeführt werden.

        P29_WendeKonflikteFeststellen _
                (KzWendeKonflikt, FehlBahnst)

        If KzWendeKonflikt = True Then
            ' Es wurde ein Konflikt festgestellt.
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"
            Fehl_Code = "E-F08-P0202"
            Fehl_Inserts(0) = FehlBahnst.ToString
            Fehl_Detail = True
            P99_FehlerBehandlung()
            Exit Sub
        End If

        ' Es bestehen keine Wende-Konflikte
        ' Jetzt kann geprüft werden, ob für jedes Zielgleis einer
        ' Strecke ein bewegliches Zielgleis angekündigt wurde, welches
        ' das Verlassen des derzeitigen Zielgleises bewirkt

        P31_FehlendeZieleFeststellen _
                (KzZielFehlt, FehlDiPla)

        If KzZielFehlt = True Then
            ' Es wurde ein Konflikt festgestellt.
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"
            Fehl_Code = "E-F08-P0203"
            Fehl_Inserts(0) = FehlDiPla.ToString
            Fehl_Detail = True
            P99_FehlerBehandlung()
            Exit Sub
        End If

        ' Es besteht keine Zielgleis-Lücke.

        ' Noch eine letzte vorläufige Kontrolle:
        ' Findet eine Richtungsumkehr an einer Station statt
        ' zwische Ausgang und Zwischenhalt, dann ist ein für
        ' Auffahr-Blockade kritischer Zustand möglich.
        ' Dieser darf nicht eintreten.

        P32_WiderspruechlichenRichtungswechselPruefen _
                        (KzWendeKonflikt, ZK_DiplaA, ZK_DiplaB)

        If KzWendeKonflikt = True Then
            ' Es wurde ein Konflikt festgestellt.
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"
            Fehl_Code = "E-F08-P0204"
            Fehl_Inserts(0) = ZK_DiplaA.ToString
            Fehl_Inserts(1) = ZK_DiplaB.ToString
            Fehl_Detail = True
            P99_FehlerBehandlung()
            Exit Sub
        End If

        ' Es kann jetzt eine Widerspruchs-Kontrolle durchgeführt werden.
        ' Dieser Schritt ist geeignet, derzeitige Wege-Einrichtungen gefahrlos
        ' wieder rückgängig zu machen.
        ' Die Wege-Schritt-EinWege sowie die Wege-Verlässe werden
        ' zu Zwischen-Zeitpunkt nicht berücksichtigt.

        ZX_Bahnhof = "G"
        P71_DienstplanWiderspruechePruefen _
                (ZX_Bahnhof, KzWiderspruch)
        ' After a contradiction, input stays locked when Form27 closes, because this path does not
        ' re-enable GroupBox2.
        If KzWiderspruch = True Then

            ' Es wurde irgendwo im Netz ein bzw. mehrere Widersprüche
            ' festgestellt.
            Beep()

            ' Daten-Erfassung grundsätzlich verbieten
            GroupBox2.Enabled = False
            GroupBox2.BackColor = Color.LightGray
            GroupBox2.Cursor = Cursors.No
            Label3.ForeColor = Color.Gray
            Label4.ForeColor = Color.Gray

            ' Dialog-Formular anzeigen.
            Dim U_Dialog_27 As Form27
            U_Dialog_27 = New Form27

            U_Dialog_27.ShowDialog()
            U_Dialog_27.Dispose()
            Exit Sub

        End If

        ' Es bestehen keine Widerspruchs-Konflikte.
        ' Jetzt kann getestet werden, ob vorzeitige Ausfahrten
        ' erfolgen, bei denen zwischen Ausfahrt und Einfahrt an einer
        ' gedachten Zwischenstation ein Zielkonflikt bestehen könnte.

        P33_EinfahrtenOhneAusfahrten _
                (KzEinfahrtohneAusfahrt, FehlText)

        ' This check only warns: "Ja" continues the export and "Nein" stops it.
        If KzEinfahrtohneAusfahrt = True Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "W"
            Fehl_Code = "W-F08-P0205"
            Fehl_Inserts(0) = FehlText
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            Fehl_Detail = True
            P99_FehlerBehandlung()
            If Fehl_RetOpt2 = True Then
                Exit Sub
            End If
        End If

        ' Jetzt kann die Zuordnung der Signale vorgenommen werden.

        P53_SignalSteuerungenAktualisieren()

        ' Es sind keine Widersprüche oder Zielortkonflikte aufgetreten.
        ' Beobachtungsformular starten

        ' Eingabe sperren

        GroupBox2.Enabled = False
        GroupBox2.BackColor = Color.LightGray
        GroupBox2.Cursor = Cursors.No
        Label4.Text = "ist aktiv"

        Me.Refresh()

        ' Dialog-Formular anzeigen.
        ' Form33 reports a failed export in PlanEx_Main.KzFehler, read below: a flag left from an
        ' earlier message must not count.
        PlanEx_Main.KzFehler = False
        Dim U_Dialog As Form33
        U_Dialog = New Form33

        U_Dialog.ShowDialog()
        U_Dialog.Dispose()

        ' Jetzt kann die Widerspruchskontrolle als ERLEDIGT angesehen werden.
        ' Folgebetätigungen nicht mehr, bzw. nur ausnahmsweise., Z.B.
        ' Diensplan-Ausgang löschen.

        '############################################

        PictureBox10.Image = Sym_DiZeile_Move_Inakt
        PictureBox10.Enabled = False
        PictureBox11.Image = Sym_DiPlan_Analyse_Aktiv
        PictureBox11.Enabled = True
        KzDiZeileMove = False
        KzDiPlaAnalyse = True

        DienstplanZeileVerschiebenToolStripMenuItem.ForeColor = Color.LightGray
        DienstplanAnalyseToolStripMenuItem.ForeColor = Color.Black

        ' Eingabe wieder zulassen

        GroupBox2.Enabled = True
        GroupBox2.BackColor = Color.Lime
        GroupBox2.Cursor = Cursors.Hand
        Label4.Text = "starten"

        ' The error flag of PlanEx_Main is checked only after input has been re-enabled. On error,
        ' input stays usable, but the display defaults below are not set.
        If PlanEx_Main.KzFehler = True Then
            KzFehler = True
            Exit Sub
        End If

        ' Anzeige der Zielkonflikt-Kontrolle als Voreinstellung

        KzAnzeigeKonflikte = True
        KzZielKonfliktAnzeige = True
        Button15.Image = ZielKonfliktAnzeigeAktiv
        Button3.Image = ZielKnotenAnzeigeAktiv
        KzSteuerstrAnzeige = True
        SteuerStreckenAnzeigenToolStripMenuItem.ForeColor = Color.Black
        GBSWeichenstraßenToolStripMenuItem.ForeColor = Color.Black
        KzGBSWeiStrAnz = True
        GBSWeichenstraßenAusschließenToolStripMenuItem.ForeColor = Color.LightGray
        KzGBSWeiStrAus = False

    End Sub

#End Region

End Class
