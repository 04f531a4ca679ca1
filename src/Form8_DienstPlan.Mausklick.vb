' Turns a mouse click on the track-layout picture box into a grid cell and then into one planning
' step of the duty-plan form. Left clicks build the current plan entry: the first accepted click
' sets the start address, and each later click adds a target address and has P11 calculate its
' route. Text boxes, buttons and the group-box caption are then updated to ask for the next step.
' Right clicks, allowed only while DiPla_Index is 0, move a start-target address in two clicks:
' the first picks and marks the source cell, and the second either cancels on that same cell or
' moves the address to an allowed free cell. State is shared through variables outside this
' method, with 255 meaning "none" for addresses, the moved-from cell and the marked entry. Every
' refusal calls P98 and then P99 with an error kind and code, and the handler exits.
Imports PLX271.PlanEx_Main

Partial Public Class Form8_DienstPlan
    Inherits System.Windows.Forms.Form


    Private Sub PictureBox8_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox8.MouseDown

        ' Holding variables for Posx/Posy, so they can be restored after the route-exclusion
        ' routine has run.
        Dim Posx_Mem, Posy_Mem As Byte
        Dim GleisKoordX_Anl, GleisKoordY_Anl As Byte
        Dim IndexGrdGefu As Byte
        Dim IndexAlt As Byte
        ' These keep the current entry and target index while a marked entry is greyed, and put
        ' them back afterwards.
        Dim IndexAltZiel As Byte
        '----------------------------------------------------------
        If KzStop = True Then Exit Sub
        ' In route-exclusion mode the click goes only to P51. Posx/Posy are restored afterwards,
        ' so the click does not change the selected cell for later steps.
        If KzWeiStrAus = True Then
            Posx_Mem = Posx
            Posy_Mem = Posy
            P51_GBS_WeichenstrassenAusschliessen(e)
            Posx = Posx_Mem
            Posy = Posy_Mem
            Exit Sub
        End If
        If KzDiePlUeb = True Then
            Beep()
            Exit Sub
        End If
        ' On the first plan entry, every click switches the switch-display button back to its
        ' inactive image and clears its flag.
        If DiPla_Index = 0 Then
            Button14.Image = WeichenAnzeigeInaktiv
            Button14.Refresh()
            KzWeichenAnzeige = False
        End If
        If GlAnl_Name = "[Neu]" Then
            ' Every refusal in this handler uses the same order: P98 resets the error fields, then
            ' the kind ("E" or "H"), the code and, in some branches, Fehl_Detail are set, P99
            ' reports, and the handler exits. Where Fehl_Detail is not assigned, it keeps whatever
            ' P98 left.
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"
            Fehl_Code = "E-F08-PB800"
            Fehl_Detail = False
            P99_FehlerBehandlung()
            Exit Sub
        End If
        'Wählbar ist ZeichnungsName, sobald eine Adresse bestimmt war
        If DiPla_Index = 0 And (GlAnl_Name = Nothing Or GlAnl_Name = "") Then Exit Sub
        ' The previous cell is kept; the layout file holds it as PosxAlt/PosyAlt.
        Posx_Alt = Posx
        Posy_Alt = Posy
        ' Integer division maps the pixel position to a grid cell. For example, with GrPlanQua =
        ' 20, a click at X = 85 gives Posx = 4.
        Posx = e.X \ GrPlanQua
        Posy = e.Y \ GrPlanQua
        '-----------------------------------------------------------------------------
        '                  Details-Anzeige sicherstellen
        '-----------------------------------------------------------------------------
        If KzDetailAnzeige = True Then
            ' In detail mode the click only shows details. It runs after Posx/Posy are updated, so
            ' P30 sees the clicked cell.
            P30_DetailsAnzeigen()
            Exit Sub
        End If
        P12_PixelEinstellung()
        '-----------------------------------------------------------------------------
        '                  Aktueller Planungsvorgang wird abgebrochen
        '-----------------------------------------------------------------------------
        If e.Button = Windows.Forms.MouseButtons.Right Then
            '... also die nichts tun
        Else
            '-------------------------------------------------------------------------
            '                        Verlegungsvorgang läuft !!
            '-------------------------------------------------------------------------
            If StaZi_VerlVon_X <> 255 Then
                ' A left click while a move is pending (the moved-from X is not 255) is refused
                ' with an "H" error, so a move must be finished with right clicks first.
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "H"
                Fehl_Code = "H-F08-PB801"
                Fehl_Detail = True
                P99_FehlerBehandlung()
                Exit Sub
            End If
            '-------------------------------------------------------------------------
            '                     Verlegung abgebrochen   ... erneuter Bedarf
            '-------------------------------------------------------------------------
            If StaZi_VerlVon_X = Posx Then 'Verlegung abgebrochen
                GleisKoordX_Anl = StaZi_VerlVon_X
                GleisKoordY_Anl = StaZi_VerlVon_Y
                'Start-Adresse liegt schon66, ... erneuter Bedarf
                StaZi_VerlVon_X = 255
                StaZi_VerlVon_Y = 255
                'Gleissymbol und Gleis-Markierungs-Flag immer in Farbe anzeigen
                P08_SymbolMarkieren("G", GlAnl_StartZiel(GleisKoordX_Anl, GleisKoordY_Anl))
                Exit Sub
            End If
            '-------------------------------------------------------------------------
            '                    Gleispunkt auf Strecke verlegt   ... erneuter Bedarf
            '-------------------------------------------------------------------------
            If Posx > 100 Or Posy > 100 Then
                ' Cells beyond 100 in either direction are refused before any of the layout arrays
                ' are indexed with them.
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "H"
                Fehl_Code = "H-F08-PB818"
                Fehl_Detail = True
                P99_FehlerBehandlung()
                Exit Sub
            End If
            '-------------------------------------------------------------------------
            '       Keine Symbol-Fehlersituation nach der Planung von Folgeziel
            '       Umladung auf Grund einer Strecke = 255
            '-------------------------------------------------------------------------
            If GlAnl_GleisSymbol(Posx, Posy) = 255 Then
                ' A cell with symbol 255 is refused only from the second plan entry on. On entry 0
                ' it passes on to the later checks.
                If DiPla_Index <> 0 Then
                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "H"
                    Fehl_Code = "H-F08-PB802"
                    Fehl_Detail = True
                    P99_FehlerBehandlung()
                    Exit Sub
                End If
            End If
            '-------------------------------------------------------------------------
            '   Aufhebe einer Markierung, als Weichen-Schaltungen verdeckend (letztmalig)
            '-------------------------------------------------------------------------
            If KzWeicheSchaltErl = True And GlAnl_StartZiel(Posx, Posy) = 255 Then
                ' P35 reports a failure through KzFehler, which is tested right after. On failure
                ' the error has already been handled, so the handler simply exits.
                P35_WeichenStellungsWahl(KzFehler)
                If KzFehler = True Then Exit Sub    'Fehlerbehandlung bereits ausgeführt !
                P16_WeichenStrMarkEntfernen()
                ' Steps the target index back by one, so the slot of the last target is planned
                ' again to that target's cell when control reaches P62.
                DiPla_IndexZielGl -= 1
                KzWegZwei = False
                KzWeicheSchaltErl = True
                ' The coordinate tables StaZi_Gleis_X/Y are indexed by an address byte. This puts
                ' Posx/Posy back on the cell of the last target, so the code after P62 reads that
                ' target's address from the grid.
                Posx = StaZi_Gleis_X(DiPla_ZielGleise(DiPla_Index, DiPla_IndexZielGl))
                Posy = StaZi_Gleis_Y(DiPla_ZielGleise(DiPla_Index, DiPla_IndexZielGl))
                GoTo P62
            End If
            '-------------------------------------------------------------------------
            '              Verlegung wurde angestoßen, bisher noch keine Daten
            '              ein  --->  Neue Startadresse
            '-------------------------------------------------------------------------
            If GlAnl_StartZiel(Posx, Posy) = 255 Then
                ' A click on a cell without an address is refused only from the second entry on.
                If DiPla_Index <> 0 Then
                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "E"
                    Fehl_Code = "E-F08-PB803"
                    P99_FehlerBehandlung()
                    Exit Sub
                End If
            End If
            '-------------------------------------------------------------------------
            '      Es soll entweder eine weitere Startadresse definiert werden
            '      oder weitere Zieladr. ausgewählt bzw. die Ziele werden berechnet
            '-------------------------------------------------------------------------
            '-------------------------------------------------------------------------
            '              Das letzte Gleissymbol wird nicht grau gezeichnet
            '              sondern immer in aktueller Farbe !
            '-------------------------------------------------------------------------
            If IndexStrMark <> 255 Then
                ' The indices point at the marked entry, target 1, only for the P16 call. They are
                ' then restored, so the current planning position is unchanged, and IndexStrMark =
                ' 255 records that no marked entry is left.
                IndexAlt = DiPla_Index
                IndexAltZiel = DiPla_IndexZielGl
                DiPla_Index = IndexStrMark
                DiPla_IndexZielGl = 1
                'Wandelt Farbe zu grau
                P16_WeichenStrMarkEntfernen()
                DiPla_Index = IndexAlt
                DiPla_IndexZielGl = IndexAltZiel
                IndexStrMark = 255
            End If
            '-------------------------------------------------------------------------
            '              Defintion der Startadresse
            '-------------------------------------------------------------------------
            If DiPla_StartGleis(DiPla_Index) <> 255 Then
                ' 255 means the entry has no start yet. Once a start exists, every further left
                ' click is handled as a target.
                GoTo Weiterer_Definitionsbedarf_der_Startadresse
            End If
            '-------------------------------------------------------------------------
            '              Definierbarkeit von Start-, Zielgleisen
            '-------------------------------------------------------------------------
            If GlAnl_GleisSymbol(Posx, Posy) = 0 Or GlAnl_GleisSymbol(Posx, Posy) = 2 Then
                ' A cell with symbol 0 or 2 that is already a target cannot become a start.
                If GlAnl_Ziel(Posx, Posy) = True Then
                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "E"
                    Fehl_Code = "E-F08-PB804"
                    Fehl_Detail = True
                    P99_FehlerBehandlung()
                    Exit Sub
                End If
            End If
            ' The buttons are reset only once the start is taken: a refused click leaves the line as it was.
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
            KzFahrStrWahl = True
            Button10.Image = FahrStrAkt_L
            Button11.Image = FahrStrAkt_M
            Button12.Image = FahrStrAkt_R
            'Action-Button 14 braucht nicht verändert zu werden WeichenAnzeigeInaktiv
            P08_SymbolMarkieren("L", GlAnl_StartZiel(Posx, Posy))
            '... und Darstellung in grau anzeigen --> P09_SymbolNormalisieren
            GlAnl_Start(Posx, Posy) = 1         'Markiert Start-Gleis in GBS-Anlage
            DiPla_StartGleis(DiPla_Index) = GlAnl_StartZiel(Posx, Posy)
            TempStartGleisSymbol = GlAnl_GleisSymbol(Posx, Posy)
            'Als Startadresse nutzbar ... 1 oder mehr Folgeziele sollen Aufgabenumfang enthalten
            If DiPla_ZielGleisPlus(DiPla_Index) = False Then
                ' Outside follow-up mode the original start is kept in StartBeiFolgeUrspr, because
                ' the route step below may swap DiPla_StartGleis and restores it from this value.
                StartBeiFolgeUrspr = DiPla_StartGleis(DiPla_Index)
            End If
            ' Shows the entry number 1-based with three digits: DiPla_Index 0 gives "001", and 11
            ' gives "012".
            TextBox3.Text = (DiPla_Index + 1).ToString("000")
            'Wenn Startadr. im TextBox3 festgehalten wird, dann erübrigt sich die Listbox-Anzeige
            If GlAnl_StartZiel(Posx, Posy) <> 255 Then
                'Byte-Buchstabe Normieren, 0-based ---> Buchstaben-Umsetzung
                P94_BuchstabenKennungErmitteln(GlAnl_StartZiel(Posx, Posy), TextBox4.Text)
                'Nur Leseschutz besteht, Refresh wird erzwungen von Windows
                TextBox3.Refresh()
                TextBox4.Refresh()
            End If
            '...WeiterInit
            DiPla_IndexZielGl = 0
            Button6.ForeColor = Rot
            Button6.Refresh()
            KzStaZiLoesch = True
            KzZielRicht_WO = "X"
            KzZielRicht_NS = "X"
            'Nur Leseschutz besteht, Refresh wird erzwungen von Windows
            GroupBox5.Text = GlAnl_Name & "   ...Erwartet wird: Ziel-Gleis(e) bestimmen"
            GroupBox5.ForeColor = Color.Red
            GroupBox5.Refresh()
            ' The start is taken, so this click ends here and the next left click goes to the
            ' target handling below.
            Exit Sub

            '-------------------------------------------------------------------------
            '              etaillierte Fehlerbehandlung, Startadresse definiert
            '-------------------------------------------------------------------------
Weiterer_Definitionsbedarf_der_Startadresse:
            ' Once follow-up targets have been confirmed for this entry, no further target is
            ' accepted.
            If KzFolgeZielDefiniert = True Then
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"
                Fehl_Code = "E-F08-PB805"
                Fehl_Detail = True
                P99_FehlerBehandlung()
                Exit Sub
            End If
            '-------------------------------------------------------------------------
            '           Max. Anzahl von Zielen im Auftrag festgesetzt
            '-------------------------------------------------------------------------
            If DiPla_IndexZielGl > 7 Then
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"
                Fehl_Code = "E-F08-PB806"
                P99_FehlerBehandlung()
                Exit Sub
            End If
            '-------------------------------------------------------------------------
            '           Anwenderhetze  -->  Start-Adresse gleich Zieladresse
            '-------------------------------------------------------------------------
            If GlAnl_StartZiel(Posx, Posy) = DiPla_StartGleis(DiPla_Index) Then
                ' A target equal to the entry's own start address is refused.
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"
                Fehl_Code = "E-F08-PB807"
                P99_FehlerBehandlung()
                Exit Sub
            End If
            '-------------------------------------------------------------------------
            '          Anwender hatte dieses Ziel gleits ausgewählt 
            '-------------------------------------------------------------------------
            For IndexGrdGefu = 0 To DiPla_IndexZielGl
                If DiPla_ZielGleise(DiPla_Index, IndexGrdGefu) = GlAnl_StartZiel(Posx, Posy) Then
                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "E"
                    Fehl_Code = "E-F08-PB808"
                    P99_FehlerBehandlung()
                    Exit Sub
                End If
            Next
            '-------------------------------------------------------------------------
            '          Bedingungen für Start-, Ziel-Gleis erfüllt ?
            '-------------------------------------------------------------------------
            If GlAnl_GleisSymbol(Posx, Posy) = 0 Or GlAnl_GleisSymbol(Posx, Posy) = 2 Then
                ' A cell with symbol 0 or 2 that carries the start flag cannot be a target.
                If GlAnl_Start(Posx, Posy) <> 0 Then
                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "E"
                    Fehl_Code = "E-F08-PB809"
                    Fehl_Detail = True
                    P99_FehlerBehandlung()
                    Exit Sub
                End If
            End If
            '-------------------------------------------------------------------------
            '          Bedingungen für Weichenschaltmarkierung erfüllt ?
            '-------------------------------------------------------------------------
            GleisKoordX_Anl = StaZi_Gleis_X(DiPla_StartGleis(DiPla_Index))
            GleisKoordY_Anl = StaZi_Gleis_Y(DiPla_StartGleis(DiPla_Index))
            ' Symbol 12 is direction-bound. With orientation 0 or 1 the target must lie right of
            ' the start (start X 3, target X 7 passes); with any other orientation it must lie
            ' left of the start. Other symbols pass unchecked.
            If GlAnl_GleisSymbol(Posx, Posy) = 12 Then
                If GlAnl_Ausrichtung(Posx, Posy) = 0 Or GlAnl_Ausrichtung(Posx, Posy) = 1 Then
                    If GleisKoordX_Anl < Posx Then GoTo Bedingungen_Zielweiche_erfuellt
                Else
                    If GleisKoordX_Anl > Posx Then GoTo Bedingungen_Zielweiche_erfuellt
                End If
            Else
                GoTo Bedingungen_Zielweiche_erfuellt
            End If
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"
            Fehl_Code = "E-F08-PB810"
            Fehl_Detail = True
            P99_FehlerBehandlung()
            Exit Sub

Bedingungen_Zielweiche_erfuellt:
            ' The same direction rule is applied to the start cell when it has symbol 12, still
            ' comparing start X with the clicked X.
            If GlAnl_GleisSymbol(GleisKoordX_Anl, GleisKoordY_Anl) = 12 Then
                If GlAnl_Ausrichtung(GleisKoordX_Anl, GleisKoordY_Anl) = 0 Or GlAnl_Ausrichtung(GleisKoordX_Anl, GleisKoordY_Anl) = 1 Then
                    If GleisKoordX_Anl < Posx Then GoTo Bedingungen_Weichenschaltmarkierung_erfuellt
                Else
                    If GleisKoordX_Anl > Posx Then GoTo Bedingungen_Weichenschaltmarkierung_erfuellt
                End If
            Else
                GoTo Bedingungen_Weichenschaltmarkierung_erfuellt
            End If
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"
            Fehl_Code = "E-F08-PB811"
            Fehl_Detail = True
            P99_FehlerBehandlung()
            Exit Sub
            '-------------------------------------------------------------------------
            '     Kennzeichnung der Weichenschaltmarkierungen zu umfangreich !
            '-------------------------------------------------------------------------
Bedingungen_Weichenschaltmarkierung_erfuellt:
            ' From the second target on, outside follow-up mode, the previous route marking is
            ' greyed before the new target is drawn.
            If DiPla_IndexZielGl > 0 Then
                'In dieser Z-Planungserfordernis wird angefangen ....  Grau zeichnen
                If DiPla_ZielGleisPlus(DiPla_Index) = False Then
                    P16_WeichenStrMarkEntfernen()
                End If
            End If
            '-------------------------------------------------------------------------
            '     Gleiches Zielgleis und  kein Restlicher Verlegungsbedarf
            '-------------------------------------------------------------------------
            If DiPla_IndexZielGl <> 0 Then
                ' Clicking the address stored in the previous slot again does nothing and raises
                ' no error. For example, with the index at 2, slot 1 is compared.
                If DiPla_ZielGleise(DiPla_Index, DiPla_IndexZielGl - 1) = GlAnl_StartZiel(Posx, Posy) Then
                    Exit Sub
                End If
            End If
            '-------------------------------------------------------------------------
            '          Zielgleis wird definiert     
            '-------------------------------------------------------------------------
            KzWegZwei = False
            Button7.ForeColor = Grau
            Button9.ForeColor = Grau
            KzFolgeZiel = False
            KzFahrStrWahl = True
            ' Each direction button shows the "Aus" image when its flag is set, and the active
            ' image otherwise.
            If KzFahrStr_L = True Then
                Button10.Image = FahrStrAus_L
            Else
                Button10.Image = FahrStrAkt_L
            End If
            If KzFahrStr_M = True Then
                Button11.Image = FahrStrAus_M
            Else
                Button11.Image = FahrStrAkt_M
            End If
            If KzFahrStr_R = True Then
                Button12.Image = FahrStrAus_R
            Else
                Button12.Image = FahrStrAkt_R
            End If

            ' The target is marked red, stored in the current slot and flagged on the grid, which
            ' makes the symbol 0/2 start check refuse it later.
            P08_SymbolMarkieren("R", GlAnl_StartZiel(Posx, Posy)) 'Zielanzeige als rote Quadrat am GBS
            DiPla_ZielGleise(DiPla_Index, DiPla_IndexZielGl) = GlAnl_StartZiel(Posx, Posy)
            GlAnl_Ziel(Posx, Posy) = True
            'Funktioniert prinzipiell auch für: Startgleis(FolgeZiele) ---> Zielgleis
            If DiPla_ZielGleisPlus(DiPla_Index) = False Then
                'In der globalen Variablen wird das Startgleis festgehalten
                StartBeiFolgeziel = GlAnl_StartZiel(Posx, Posy)
            End If
            If DiPla_ZielGleisPlus(DiPla_Index) = True Then
                DiPla_StartGleis(DiPla_Index) = StartBeiFolgeziel  'Setzung ist wichtig !!!!!!
            End If

            '   KzGblLeitg_Aufruf = 2  gilt:  Vor PlanAusgabe per Textbox ist Ziel-Gleis-Symbol immer schon in Akt_Grünfarbe zu zeichnen
            '                        Dieses wird nach Zielfreigabe aber ohne  P08_SymbolMarkieren-Aufruf gemacht
P62:        P11_RoutenPlanung(KzWegZwei, KzFehler)
            If WegVorschrift = True Then
                ' When WegVorschrift is set, the slot is counted here and the handler leaves
                ' before the display update and the second increment below, so the slot is counted
                ' only once.
                DiPla_IndexZielGl = DiPla_IndexZielGl + 1
            End If
            If KzFehler = True Then
                'Problem: Weichenschaltmarkierung wird nicht gelöscht  --> G,G
                P08_SymbolMarkieren("G", GlAnl_StartZiel(Posx, Posy))
                P36_NeuesStartGleis()
                KzWeicheSchaltErl = False
                WegVorschrift = False
                Exit Sub
            End If
            If WegVorschrift = True Then WegVorschrift = False : Exit Sub
            If DiPla_ZielGleisPlus(DiPla_Index) = True Then
                'Wichtig: Die  InitStartGleis rückgewandelt
                DiPla_StartGleis(DiPla_Index) = StartBeiFolgeUrspr   'Setzung ist wichtig, für Darstellung in folgender Textbox !!!!!!
            End If

            ' A still-zero index means this was the first target, so the second-route option
            ' (KzWegZwei, Button7 red) is offered only then.
            If DiPla_IndexZielGl = 0 Then
                KzWegZwei = True
                Button7.ForeColor = Rot
            End If
            'Für nachfolgend definierte Ziele markiert
            If GlAnl_StartZiel(Posx, Posy) <> 255 Then
                P94_BuchstabenKennungErmitteln(GlAnl_StartZiel(Posx, Posy), cBuchst)    'Konvertierung von 0-based Byte zu Char-Variable(0-> A,...)
                ' The first target replaces the text. Later targets are appended with "+" in
                ' follow-up mode or "," otherwise, so letters B then D give "B+D" or "B,D".
                If DiPla_IndexZielGl = 0 Then
                    TextBox5.Text = cBuchst
                Else
                    If DiPla_ZielGleisPlus(DiPla_Index) = True Then
                        TextBox5.Text = TextBox5.Text & "+" & cBuchst
                        KzWegZwei = False 'FolgeZielBedingungen
                        Button7.ForeColor = Grau
                    Else
                        TextBox5.Text = TextBox5.Text & "," & cBuchst
                    End If
                End If
            End If
            TextBox3.Refresh()     'Nur Leseschutz besteht, Refresh wird erzwungen von Windows
            TextBox5.Refresh()     'Nur Leseschutz besteht, Refresh wird erzwungen von Windows
            '-------------------------------------------------------------------------
            '         Weitere Zielgleise erwünscht ?     Bei Ja    Rote Farbstellung
            '-------------------------------------------------------------------------
            DiPla_IndexZielGl = DiPla_IndexZielGl + 1
            If DiPla_IndexZielGl = 1 Then 'Es wird ein weiteres Zielgleis gewünscht
                Button9.ForeColor = Rot 'Flagged, für "Die Planung zugunsten des Folgeziels weiterführen"
                KzFolgeZiel = True
                'Wählt das Folgezieles unmittelbar vom Grundsymbol aus
            Else
                Button9.ForeColor = Grau
                KzFolgeZiel = False
            End If
            ' The entry can now be confirmed (Button4 red), while change and delete stay inactive.
            KzDiePlOk = True
            KzDiePlLoesch = False
            KzDiePlUeb = False
            KzDiePlAend = False
            Button4.ForeColor = Rot
            Button5.Image = Sym_DieZeiAend_Deakt
            Button8.Image = Sym_StaZiLoesch_Deakt
            'Action-Button 14 braucht nicht verändert zu werden
            If DiPla_ZielGleisPlus(DiPla_Index) = True Then
                ' Setting KzFolgeZielDefiniert makes the check at the top of the target handling
                ' refuse any further target for this entry.
                KzFolgeZielDefiniert = True
                GroupBox5.Text = GlAnl_Name & "   ...Erwartet wird: Ziele bestätigen"
            Else
                KzFolgeZielDefiniert = False
                GroupBox5.Text = GlAnl_Name & "   ...Erwartet wird: Weitere Ziel-Adresse bestimmen, oder Ziele bestätigen, oder Weg ändern"
            End If
            GroupBox5.ForeColor = Color.Red
            GroupBox5.Refresh()
            Exit Sub
        End If

        '-------------------------------------------------------------------------
        '            Voraussetzung für Gleisverlegung prüfen
        '-------------------------------------------------------------------------
        '   Aufgabenbereiche für Gleis- oder Zielverlegung:   KzFolgeZielDefiniert = False
        '-------------------------------------------------------------------------
        If DiPla_Index <> 0 Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"
            Fehl_Code = "E-F08-PB812"
            P99_FehlerBehandlung()
            Exit Sub
        End If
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
        'Action-Button 14 braucht nicht verändert zu werden
        '-------------------------------------------------------------------------
        '                  Auswahl gilt dem Löschvorgang
        '-------------------------------------------------------------------------
        If KzStaZiLoesch = True Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"
            Fehl_Code = "E-F08-PB813"
            P99_FehlerBehandlung()
            Exit Sub
        End If
        '-------------------------------------------------------------------------
        '           Vorgang     -  "Start-Adresse(n) verlegen"
        '-------------------------------------------------------------------------
        If StaZi_VerlVon_X <> 255 Then
            'Die Ziel-Adresse wird zu schlüssige Anzeige auch gefärbt angezeigt
            '   ...Pb607
        Else
            '-------------------------------------------------------------------------
            '           Unsinniger Verlegungsvorgang, Start-Adresse gefordert
            '-------------------------------------------------------------------------
            If GlAnl_StartZiel(Posx, Posy) = 255 Then
                ' The source cell must carry an address.
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"
                Fehl_Code = "E-F08-PB814"
                P99_FehlerBehandlung()
                Exit Sub
            End If
            '-------------------------------------------------------------------------
            '           Adresse auf diesem Gleissymbol nicht verlegbar
            '-------------------------------------------------------------------------
            If GlAnl_GleisSymbol(Posx, Posy) = 0 Or GlAnl_GleisSymbol(Posx, Posy) = 2 Or GlAnl_GleisSymbol(Posx, Posy) = 12 Then
                ' Addresses on symbols 0, 2 and 12 cannot be moved away.
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"
                Fehl_Code = "E-F08-PB815"
                Fehl_Detail = True
                P99_FehlerBehandlung()
                Exit Sub
            End If
            '-------------------------------------------------------------------------
            '           Zu verlegende Adresse festhalten
            '-------------------------------------------------------------------------
            P08_SymbolMarkieren("B", GlAnl_StartZiel(Posx, Posy))
            StaZi_VerlVon_X = Posx
            StaZi_VerlVon_Y = Posy
            GroupBox5.Text = GlAnl_Name & "   ...Erwartet wird: Wohin die Start-Ziel-Adresse verlegt werden soll"
            GroupBox5.ForeColor = Color.Red
            GroupBox5.Refresh()
            Exit Sub
        End If

        '**************************************************************************************
        '****************                Verlegungsvorgang                    *****************
        '**************************************************************************************
        If GlAnl_StartZiel(Posx, Posy) <> 255 Then
            '-------------------------------------------------------------------------
            '          Gewählte Stelle trägt bereits eine Start-Ziel-Adresse
            '-------------------------------------------------------------------------
            If StaZi_VerlVon_X = Posx And StaZi_VerlVon_Y = Posy Then
                P08_SymbolMarkieren("G", GlAnl_StartZiel(Posx, Posy))
                StaZi_VerlVon_X = 255
                StaZi_VerlVon_Y = 255
            Else
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"
                Fehl_Code = "E-F08-PB816"
                P99_FehlerBehandlung()
            End If
            GroupBox5.Text = GlAnl_Name & "   ...Erwartet wird: Start-Adresse bestimmen (oder Adress-Verlegung betreiben)"
            GroupBox5.ForeColor = Color.Red
            GroupBox5.Refresh()
        Else
            '-------------------------------------------------------------------------
            '            Auswahl gilt nicht einer Streckenverlegung
            '            Vorgang abbrechen - Kumulation von Einzelsymbolen
            '-------------------------------------------------------------------------
            If Not (GlAnl_GleisSymbol(Posx, Posy) = 2 Or GlAnl_GleisSymbol(Posx, Posy) = 3 Or GlAnl_GleisSymbol(Posx, Posy) = 12) Then
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "E"
                Fehl_Code = "E-F08-PB817"
                Fehl_Detail = True
                P99_FehlerBehandlung()
                Exit Sub
            End If
            '-------------------------------------------------------------------------
            '          Start-Ziel-Adresse an die gewählte Stelle verlegen
            '-------------------------------------------------------------------------
            'Funktion ist so gestaltet, dass auch ganze Strecke(n) verlegt werden können
            P09_SymbolNormalisieren()
            P10_StartZielGleisVerlegen()
            StaZi_Gleis_X(GlAnl_StartZiel(Posx, Posy)) = Posx
            StaZi_Gleis_Y(GlAnl_StartZiel(Posx, Posy)) = Posy
            StaZi_VerlVon_X = 255
            StaZi_VerlVon_Y = 255
        End If
    End Sub

End Class
