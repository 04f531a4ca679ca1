' Generates the contact records for a control panel (GBS) and for train sounds. Every method fills
' the same form-level Kon_* fields and then calls P71_KontaktEinfuegen to store one record. These
' fields are never reset between records, so each record must set every field it relies on; a
' field left out silently carries over from the previous record. P7070_SoundKontakte walks the
' DiPla table and places sound contacts near the end of each start track. P7080_GBSSteuerstrecken
' is called per grid cell and dispatches on the cell's code letter to the P7080x builders. The W
' builder reads start-track data that the S builder stores, so S cells must be processed before
' the W cells that refer to the same start track.
Partial Public Class Form33
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' For each DiPla entry, places up to two groups of sound contacts on its start track: one
    ''' group when DiPla_KzSoundH is set and one when DiPla_KzSoundF is set. Each group gets one
    ''' contact per FilterTab entry, or a single contact with no filter when the table is empty.
    ''' </summary>
    Private Sub P7070_SoundKontakte()

        Dim Index, Index1 As Integer
        Dim StGleis, X1, X2, Y1, Y2, KzSound, KzSound2 As Byte
        Dim Filter As Short
        Dim KzEndgl As Char

        ' DiPla_Index is a count, so the valid entries are 0 to DiPla_Index - 1; a count of 0 runs
        ' no iterations.
        For Index = 0 To (DiPla_Index - 1)

            ' Clears the shared working fields so that nothing from the previous entry leaks into
            ' this one's contacts. KzFehler in particular must start False, because the check
            ' inside the loops ends the whole method.
            Index1 = 0
            StGleis = 0
            X1 = 0
            Y1 = 0
            KzEndgl = ""
            Filter = 0
            Richtung = 0
            GleisSymbol = 0
            GleisAusr = 0
            GleisKap = 0
            AdrInGleis = 0
            StartGleisNr = 0
            KzFehler = False
            Kon_KontaktAdresseTyp = ""
            Kon_KontaktAdresse = 0
            Kon_ZielTyp = ""
            Kon_Typ = ""
            Kon_ZielNr = 0
            Kon_ZielAdresse = 0
            Kon_AdrInGleis = 0
            Kon_AnfangOderEnde = ""
            Kon_Funktion = ""
            Kon_Verzoegerung = 0
            Kon_BedSchaltNr = 0
            Kon_BedValue = 0
            Kon_Signal = ""
            Kon_Nr = 0

            ' The start track's number indexes the StaZi coordinate tables, and those coordinates
            ' then index the GlAnl layout grids for the symbol, the orientation and the track
            ' number.
            StartZielGleis = DiPla_StartGleis(Index)
            X1 = StaZi_Gleis_X(StartZielGleis)
            Y1 = StaZi_Gleis_Y(StartZielGleis)
            GleisSymbol = GlAnl_GleisSymbol(X1, Y1)
            GleisAusr = GlAnl_Ausrichtung(X1, Y1)
            StartGleisNr = GlAnl_GleisNummer(X1, Y1)

            ' The two sounds get opposite condition values, so exactly one of them can match at a
            ' time. A set signal function or a stop value of 1 gives the H sound value 1 and the F
            ' sound value 2; otherwise the values are swapped.
            If StaZi_SigKzFunc(StartZielGleis) = True Or DiPla_SigStHalt(Index) = 1 Then
                KzSound = 1
                KzSound2 = 2
            Else
                KzSound = 2
                KzSound2 = 1
            End If

            ' Contacts are placed only when P7061 does not report "N" for this column and the
            ' track symbol is neither 3 nor 12. Otherwise the entry produces nothing and control
            ' goes straight to the next entry.
            Call P7061_FeststellenObEndgleis(X1, KzEndgl)
            If KzEndgl <> "N" And GlAnl_GleisSymbol(X1, Y1) <> 3 And GlAnl_GleisSymbol(X1, Y1) <> 12 Then

                ' -- Zugzielsound -Kontakte --
                Call P93_FilterTabAufbereiten((Index), Filter)
                ' FilterTab has already been filled for this entry by P93_FilterTabAufbereiten.
                ' Both loops below read it and treat "*END*" as the end marker.
                If DiPla_KzSoundH(Index) = True Then
                    For Index1 = 0 To FilterTabDim
                        ' "*END*" found after the first slot ends the loop without inserting a
                        ' contact. "*END*" in slot 0 means the table is empty; that case falls
                        ' through so that one unfiltered contact is still inserted and Exit For
                        ' stops the loop right after it.
                        If FilterTab(Index1) = "*END*" And Index1 <> 0 Then
                            GoTo FilterH_End
                        End If
                        ' P85_GleisendenFestlegen runs before GleisKap is read; GleisKap was reset
                        ' to 0 at the top of this entry. When the track's west end column in row
                        ' Y1 equals X1, the eastward case "O" is used.
                        Call P85_GleisendenFestlegen(GleisSymbol, "A")
                        If GlAnl_EndGleiseWest(Y1) = X1 Then
                            GleisRicht = "O"
                        Else
                            GleisRicht = "W"
                        End If
                        ' Places the contact 12 units from the end the train approaches, with
                        ' Richtung matching. For GleisKap 40, orientation 0 or 1 and "O":
                        ' AdrInGleis = 28 and Richtung = 0. For orientation 2 it is 12 and
                        ' Richtung = 1. "W" mirrors these choices.
                        If GleisRicht = "O" Then
                            If GleisAusr = 0 Or GleisAusr = 1 Then
                                AdrInGleis = GleisKap - 12
                                Richtung = 0
                            Else
                                AdrInGleis = 12
                                Richtung = 1
                            End If
                        Else
                            If GleisAusr = 0 Or GleisAusr = 1 Then
                                AdrInGleis = 12
                                Richtung = 1
                            Else
                                AdrInGleis = GleisKap - 12
                                Richtung = 0
                            End If
                        End If
                        ' A set KzFehler leaves the whole method, not just this entry. Later DiPla
                        ' entries then get no sound contacts at all.
                        If KzFehler = True Then Exit Sub
                        Kon_KontaktAdresseTyp = "G"
                        Kon_KontaktAdresse = StartGleisNr
                        Kon_ZielTyp = "G"
                        Kon_Typ = "O"
                        ' The same track number is both the trigger address and the target
                        ' address, so the contact fires on the start track itself.
                        Kon_ZielNr = 9900
                        Kon_ZielAdresse = StartGleisNr
                        Kon_AdrInGleis = AdrInGleis
                        Kon_Richtung = Richtung
                        Kon_Funktion = "F"
                        Kon_AnfangOderEnde = "A"
                        Kon_Verzoegerung = 0
                        Kon_Umkehr = False
                        ' A table entry goes either into the route field or into the filter field,
                        ' never both, depending on DiPla_RoutenFilter; the other field is cleared.
                        ' The "*END*" marker itself is never written into either field.
                        If DiPla_RoutenFilter(Index) = True Then
                            If FilterTab(Index1) <> "*END*" Then
                                Kon_Route = FilterTab(Index1)
                            Else
                                Kon_Route = ""
                            End If
                            Kon_Filter = ""
                        Else
                            If FilterTab(Index1) = "*END*" Then
                                Kon_Filter = ""
                            Else
                                Kon_Filter = FilterTab(Index1)
                            End If
                            Kon_Route = ""
                        End If
                        ' The sound only plays while the start track's switch number (track number
                        ' + 1) has the value KzSound, which is 1 or 2 as chosen above.
                        Kon_Signal = Trim(DiPla_SoundNameH(Index))
                        Kon_BedSchaltNr = StartZielGleis + 1
                        Kon_BedValue = KzSound
                        Call P71_KontaktEinfuegen()
                        ' This only ends the loop in the empty-table case, because any later
                        ' "*END*" has already jumped away before the insert.
                        If FilterTab(Index1) = "*END*" Then Exit For
                    Next Index1
' The jump lands here, after the H loop but still inside the If, so the F group below is still
' built for the same entry.
FilterH_End:
                End If

                ' -- Zuggleissound -Kontakte --
                If DiPla_KzSoundF(Index) = True Then
                    ' Same procedure as the H group, with the two differences noted at the
                    ' placement and condition steps below.
                    For Index1 = 0 To FilterTabDim
                        If FilterTab(Index1) = "*END*" And Index1 <> 0 Then
                            GoTo FilterF_End
                        End If
                        Call P85_GleisendenFestlegen(GleisSymbol, "A")
                        If GlAnl_EndGleiseWest(Y1) = X1 Then
                            GleisRicht = "O"
                        Else
                            GleisRicht = "W"
                        End If
                        ' The F sound sits 3 units from the track end instead of 12. With GleisKap
                        ' 40 the positions are 37 or 3.
                        If GleisRicht = "O" Then
                            If GleisAusr = 0 Or GleisAusr = 1 Then
                                AdrInGleis = GleisKap - 3
                                Richtung = 0
                            Else
                                AdrInGleis = 3
                                Richtung = 1
                            End If
                        Else
                            If GleisAusr = 0 Or GleisAusr = 1 Then
                                AdrInGleis = 3
                                Richtung = 1
                            Else
                                AdrInGleis = GleisKap - 3
                                Richtung = 0
                            End If
                        End If
                        If KzFehler = True Then Exit Sub
                        Kon_KontaktAdresseTyp = "G"
                        Kon_KontaktAdresse = StartGleisNr
                        Kon_ZielTyp = "G"
                        Kon_Typ = "O"
                        Kon_ZielNr = 9900
                        Kon_ZielAdresse = StartGleisNr
                        Kon_AdrInGleis = AdrInGleis
                        Kon_Richtung = Richtung
                        Kon_Funktion = "F"
                        Kon_AnfangOderEnde = "A"
                        Kon_Verzoegerung = 0
                        Kon_Umkehr = False
                        If DiPla_RoutenFilter(Index) = True Then
                            If FilterTab(Index1) <> "*END*" Then
                                Kon_Route = FilterTab(Index1)
                            Else
                                Kon_Route = ""
                            End If
                            Kon_Filter = ""
                        Else
                            If FilterTab(Index1) = "*END*" Then
                                Kon_Filter = ""
                            Else
                                Kon_Filter = FilterTab(Index1)
                            End If
                            Kon_Route = ""
                        End If
                        Kon_Signal = Trim(DiPla_SoundNameF(Index))
                        Kon_BedSchaltNr = StartZielGleis + 1
                        ' KzSound2 is the opposite value of KzSound, so the F sound and the H
                        ' sound never share a condition value.
                        Kon_BedValue = KzSound2
                        Call P71_KontaktEinfuegen()
                        If FilterTab(Index1) = "*END*" Then Exit For
                    Next Index1
                End If

            End If
' This label sits after the outer End If, so a jump from the F loop only skips to the next DiPla
' entry.
FilterF_End:

        Next Index

    End Sub


    ''' <summary>
    ''' Reads the cell's code letter and its two values from the SteuStreck grid and calls the
    ''' builder for that letter. The letters D, G, I, K and U, and any unlisted letter, produce no
    ''' contact.
    ''' </summary>
    Private Sub P7080_GBSSteuerstrecken(ByVal x As Byte, ByVal y As Byte)

        BedArt = SteuStreck_BedArt(x, y)
        BedValue1 = SteuStreck_BedValue1(x, y)
        BedValue2 = SteuStreck_BedValue2(x, y)

        Select Case BedArt
            Case "A"
                Call P7080A_AnmeldeWeicheSchalten(x, y, BedValue1, BedValue2)
            Case "D"
            Case "E"
                Call P7080E_EingangGBS()
            Case "F"
                Call P7080F_FehlerhafteZielauswahl(x, y, BedValue1)
            Case "G"
            Case "I"
            Case "K"
            Case "S"
                Call P7080S_StartGleis(x, y, BedValue1)
            Case "U"
            Case "W"
                Call P7080W_StartImZielEinstellungen(x, y, BedValue1)
            Case "Z"
                Call P7080Z_ZielGleis(x, y, BedValue1)
        End Select

    End Sub


    ''' <summary>
    ''' Builds one "A" switch contact that fires at cell (x,y) and acts on the registration switch
    ''' of the GBS route matching StartGleis and ZielGleis.
    ''' </summary>
    Private Sub P7080A_AnmeldeWeicheSchalten(ByVal x As Byte, ByVal y As Byte, ByVal StartGleis As Short, ByVal ZielGleis As Short)

        Dim Index As Short

        ' The trigger track comes from the cell itself, while the target switch comes from the
        ' coordinates stored with the matching route.
        KOGleisNr = SteuStreck_WSGleisNr(x, y)
        ' The loop does not stop at the first match, so the last route with this start and goal
        ' wins. Both bounds are inclusive. Without any match, WSGleisNr and WSWeicheNr keep
        ' whatever values the previous builder left in them.
        For Index = 0 To GBS_WeiStra_Ind
            If GBS_WeiStra_Start(Index) = StartGleis And GBS_WeiStra_Ziel(Index) = ZielGleis Then
                WSGleisNr = SteuStreck_WSGleisNr(GBS_WeiStra_AnmWeich_X(Index), GBS_WeiStra_AnmWeich_Y(Index))
                WSWeicheNr = SteuStreck_WSWeicheNr(GBS_WeiStra_AnmWeich_X(Index), GBS_WeiStra_AnmWeich_Y(Index))
                WSBedGrust = SteuStreck_BedGrust(GBS_WeiStra_AnmWeich_X(Index), GBS_WeiStra_AnmWeich_Y(Index))
            End If
        Next Index
        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "A"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        Call P71_KontaktEinfuegen()

    End Sub


    ''' <summary>
    ''' Emits the fixed set of panel input contacts. Each block sets only the fields that vary and
    ''' lets P7080E01_Ausgabe fill the constant ones. The method then adds the reset contacts and
    ''' the status contacts 1, 2, 3, 4, 5 and 7, each triggered from its own track.
    ''' </summary>
    Private Sub P7080E_EingangGBS()

        ' Both the trigger track and the target switch are looked up through cell coordinates held
        ' in the form-level GBS*_X / GBS*_Y fields.
        WSBedGrust = SteuStreck_BedGrust(GBSWeicheEin_X, GBSWeicheEin_Y)

        Kon_ZielNr = SteuStreck_WSWeicheNr(GBSWeicheEin_X, GBSWeicheEin_Y)
        Kon_ZielAdresse = SteuStreck_WSGleisNr(GBSWeicheEin_X, GBSWeicheEin_Y)
        Kon_KontaktAdresse = SteuStreck_WSGleisNr(GBSSchaEinGleis_X, GBSSchaEinGleis_Y)
        Kon_Funktion = "A"
        Kon_Verzoegerung = 0
        ' The entry switch only turns on while GBS signal 1 has the value 3. The exit contacts
        ' later require the values 2 and 3 on the same signal.
        Kon_BedSchaltNr = GBS_SigNr(1)
        Kon_BedValue = 3
        Call P7080E01_Ausgabe()

        Kon_ZielNr = SteuStreck_WSWeicheNr(GBSWeicheSynEin_X, GBSWeicheSynEin_Y)
        Kon_ZielAdresse = SteuStreck_WSGleisNr(GBSWeicheSynEin_X, GBSWeicheSynEin_Y)
        Kon_KontaktAdresse = SteuStreck_WSGleisNr(GBSSchaSynEinGleis_X, GBSSchaSynEinGleis_Y)
        Kon_Funktion = "A"
        Kon_Verzoegerung = 0
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        Call P7080E01_Ausgabe()

        ' The sync switch is switched on ("A") immediately and off ("F") after GBS_SynchronZeit,
        ' both from the same trigger track. The sync-off block below uses the same pattern.
        Kon_ZielNr = SteuStreck_WSWeicheNr(GBSWeicheSynEin_X, GBSWeicheSynEin_Y)
        Kon_ZielAdresse = SteuStreck_WSGleisNr(GBSWeicheSynEin_X, GBSWeicheSynEin_Y)
        Kon_KontaktAdresse = SteuStreck_WSGleisNr(GBSSchaSynEinGleis_X, GBSSchaSynEinGleis_Y)
        Kon_Funktion = "F"
        Kon_Verzoegerung = GBS_SynchronZeit
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        Call P7080E01_Ausgabe()

        Kon_ZielNr = SteuStreck_WSWeicheNr(GBSWeicheSynAus_X, GBSWeicheSynAus_Y)
        Kon_ZielAdresse = SteuStreck_WSGleisNr(GBSWeicheSynAus_X, GBSWeicheSynAus_Y)
        Kon_KontaktAdresse = SteuStreck_WSGleisNr(GBSSchaSynAusGleis_X, GBSSchaSynAusGleis_Y)
        Kon_Funktion = "A"
        Kon_Verzoegerung = 0
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        Call P7080E01_Ausgabe()

        Kon_ZielNr = SteuStreck_WSWeicheNr(GBSWeicheSynAus_X, GBSWeicheSynAus_Y)
        Kon_ZielAdresse = SteuStreck_WSGleisNr(GBSWeicheSynAus_X, GBSWeicheSynAus_Y)
        Kon_KontaktAdresse = SteuStreck_WSGleisNr(GBSSchaSynAusGleis_X, GBSSchaSynAusGleis_Y)
        Kon_Funktion = "F"
        Kon_Verzoegerung = GBS_SynchronZeit
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        Call P7080E01_Ausgabe()

        ' Reaching the sync-off track also switches the entry switch off, which closes the cycle
        ' that was opened at entry.
        Kon_ZielNr = SteuStreck_WSWeicheNr(GBSWeicheEin_X, GBSWeicheEin_Y)
        Kon_ZielAdresse = SteuStreck_WSGleisNr(GBSWeicheEin_X, GBSWeicheEin_Y)
        Kon_KontaktAdresse = SteuStreck_WSGleisNr(GBSSchaSynAusGleis_X, GBSSchaSynAusGleis_Y)
        Kon_Funktion = "F"
        Kon_Verzoegerung = 0
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        Call P7080E01_Ausgabe()

        Kon_ZielNr = SteuStreck_WSWeicheNr(GBSWeicheAus_X, GBSWeicheAus_Y)
        Kon_ZielAdresse = SteuStreck_WSGleisNr(GBSWeicheAus_X, GBSWeicheAus_Y)
        Kon_KontaktAdresse = SteuStreck_WSGleisNr(GBSSchaAusGleis_X, GBSSchaAusGleis_Y)
        Kon_Funktion = "A"
        Kon_Verzoegerung = 0
        Kon_BedSchaltNr = GBS_SigNr(1)
        Kon_BedValue = 2
        Call P7080E01_Ausgabe()

        Kon_ZielNr = SteuStreck_WSWeicheNr(GBSWeicheAus_X, GBSWeicheAus_Y)
        Kon_ZielAdresse = SteuStreck_WSGleisNr(GBSWeicheAus_X, GBSWeicheAus_Y)
        Kon_KontaktAdresse = SteuStreck_WSGleisNr(GBSSchaAusGleis_X, GBSSchaAusGleis_Y)
        Kon_Funktion = "F"
        Kon_Verzoegerung = 0
        Kon_BedSchaltNr = GBS_SigNr(1)
        Kon_BedValue = 3
        Call P7080E01_Ausgabe()

        ' The reservation switches for start, goal and work all depend on GBS signal 2. Start
        ' switches on at value 1 and off at 2, while goal and work switch off at 1 and on at 2.
        Kon_ZielNr = SteuStreck_WSWeicheNr(GBSWeicheResSta_X, GBSWeicheResSta_Y)
        Kon_ZielAdresse = SteuStreck_WSGleisNr(GBSWeicheResSta_X, GBSWeicheResSta_Y)
        Kon_KontaktAdresse = SteuStreck_WSGleisNr(GBSSchaResStaGleis_X, GBSSchaResStaGleis_Y)
        Kon_Funktion = "A"
        Kon_Verzoegerung = 0
        Kon_BedSchaltNr = GBS_SigNr(2)
        Kon_BedValue = 1
        Call P7080E01_Ausgabe()

        Kon_ZielNr = SteuStreck_WSWeicheNr(GBSWeicheResSta_X, GBSWeicheResSta_Y)
        Kon_ZielAdresse = SteuStreck_WSGleisNr(GBSWeicheResSta_X, GBSWeicheResSta_Y)
        Kon_KontaktAdresse = SteuStreck_WSGleisNr(GBSSchaResStaGleis_X, GBSSchaResStaGleis_Y)
        Kon_Funktion = "F"
        Kon_Verzoegerung = 0
        Kon_BedSchaltNr = GBS_SigNr(2)
        Kon_BedValue = 2
        Call P7080E01_Ausgabe()

        Kon_ZielNr = SteuStreck_WSWeicheNr(GBSWeicheResZie_X, GBSWeicheResZie_Y)
        Kon_ZielAdresse = SteuStreck_WSGleisNr(GBSWeicheResZie_X, GBSWeicheResZie_Y)
        Kon_KontaktAdresse = SteuStreck_WSGleisNr(GBSSchaResZieGleis_X, GBSSchaResZieGleis_Y)
        Kon_Funktion = "F"
        Kon_Verzoegerung = 0
        Kon_BedSchaltNr = GBS_SigNr(2)
        Kon_BedValue = 1
        Call P7080E01_Ausgabe()

        Kon_ZielNr = SteuStreck_WSWeicheNr(GBSWeicheResZie_X, GBSWeicheResZie_Y)
        Kon_ZielAdresse = SteuStreck_WSGleisNr(GBSWeicheResZie_X, GBSWeicheResZie_Y)
        Kon_KontaktAdresse = SteuStreck_WSGleisNr(GBSSchaResZieGleis_X, GBSSchaResZieGleis_Y)
        Kon_Funktion = "A"
        Kon_Verzoegerung = 0
        Kon_BedSchaltNr = GBS_SigNr(2)
        Kon_BedValue = 2
        Call P7080E01_Ausgabe()

        Kon_ZielNr = SteuStreck_WSWeicheNr(GBSWeicheResArb_X, GBSWeicheResArb_Y)
        Kon_ZielAdresse = SteuStreck_WSGleisNr(GBSWeicheResArb_X, GBSWeicheResArb_Y)
        Kon_KontaktAdresse = SteuStreck_WSGleisNr(GBSSchaResArbGleis_X, GBSSchaResArbGleis_Y)
        Kon_Funktion = "F"
        Kon_Verzoegerung = 0
        Kon_BedSchaltNr = GBS_SigNr(2)
        Kon_BedValue = 1
        Call P7080E01_Ausgabe()

        Kon_ZielNr = SteuStreck_WSWeicheNr(GBSWeicheResArb_X, GBSWeicheResArb_Y)
        Kon_ZielAdresse = SteuStreck_WSGleisNr(GBSWeicheResArb_X, GBSWeicheResArb_Y)
        Kon_KontaktAdresse = SteuStreck_WSGleisNr(GBSSchaResArbGleis_X, GBSSchaResArbGleis_Y)
        Kon_Funktion = "A"
        Kon_Verzoegerung = 0
        Kon_BedSchaltNr = GBS_SigNr(2)
        Kon_BedValue = 2
        Call P7080E01_Ausgabe()

        ' KOGleisNr must be set before P7080E02_Reset and before each P7081_Status call, because
        ' they read it as their trigger track.
        KOGleisNr = SteuStreck_WSGleisNr(Aus_GSMS_GSER_X, Aus_GSMS_GSER_Y)
        Call P7080E02_Reset()

        KOGleisNr = SteuStreck_WSGleisNr(GBSSchaStaAusGleis_X, GBSSchaStaAusGleis_Y)
        Call P7081_Status("1", 0, 0)

        KOGleisNr = SteuStreck_WSGleisNr(GBSSchaSynEinGleis_X, GBSSchaSynEinGleis_Y)
        Call P7081_Status("2", 0, 0)

        KOGleisNr = SteuStreck_WSGleisNr(GBSSchaSynAusGleis_X, GBSSchaSynAusGleis_Y)
        Call P7081_Status("3", 0, 0)

        KOGleisNr = SteuStreck_WSGleisNr(GBSSchaAusGleis_X, GBSSchaAusGleis_Y)
        Call P7081_Status("4", 0, 0)

        KOGleisNr = SteuStreck_WSGleisNr(GBSSchaStaEinZiSch_X, GBSSchaStaEinZiSch_Y)
        Call P7081_Status("5", 0, 0)

        KOGleisNr = SteuStreck_WSGleisNr(Aus_GZMS_GAMS_X, Aus_GZMS_GAMS_Y)
        Call P7081_Status("7", 0, 0)

    End Sub


    ''' <summary>
    ''' Fills only the fields that are the same for every input contact and then inserts the record.
    ''' The caller must first set ZielNr, ZielAdresse, KontaktAdresse, Funktion, Verzoegerung,
    ''' BedSchaltNr and BedValue.
    ''' </summary>
    Private Sub P7080E01_Ausgabe()

        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_KontaktAdresseTyp = "M"
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_AnfangOderEnde = "A"
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Call P71_KontaktEinfuegen()

    End Sub


    ''' <summary>
    ''' From the track in KOGleisNr, inserts one "B" contact with function "1" for every GBS entry's
    ''' signal. Entry 0 and entries of type "Sym" or "Ein" are skipped.
    ''' </summary>
    Private Sub P7080E02_Reset()

        Dim Index As Short

        ' Starts at 1 and stops at GBS_Index - 1. With GBS_Index 1 or less, nothing is inserted.
        For Index = 1 To GBS_Index - 1
            If GBS_Typ(Index) <> "Sym" And GBS_Typ(Index) <> "Ein" Then
                SigLfdNr = GBS_SigNr(Index)
                Kon_ZielTyp = "M"
                Kon_Typ = "B"
                Kon_ZielNr = SigLfdNr
                Kon_ZielAdresse = GBS_GleisNr(Index)
                Kon_KontaktAdresseTyp = "M"
                Kon_KontaktAdresse = KOGleisNr
                Kon_AdrInGleis = 1
                Kon_Richtung = 0
                Kon_Funktion = "1"
                Kon_Umkehr = False
                Kon_Verzoegerung = 0
                Kon_AnfangOderEnde = "A"
                Kon_Filter = ""
                Kon_Route = ""
                Kon_BedSchaltNr = 0
                Kon_BedValue = 0
                Call P71_KontaktEinfuegen()
            End If
        Next

    End Sub


    ''' <summary>
    ''' Handles a wrong goal selection with two contacts from cell (x,y). The first switches off the
    ''' goal's selection switch. The second applies function "3" to the goal's GBS signal, but only
    ''' while that signal has the value 2.
    ''' </summary>
    Private Sub P7080F_FehlerhafteZielauswahl(ByVal x As Byte, ByVal y As Byte, ByVal ZielGleis As Short)

        WSGleisNr = StaZi_GBS_ZielAuswWeiGl(ZielGleis)
        WSWeicheNr = StaZi_GBS_ZielAuswWeiNr(ZielGleis)
        WSBedGrust = SteuStreck_BedGrust(x, y)
        KOGleisNr = SteuStreck_WSGleisNr(x, y)
        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "F"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        Call P71_KontaktEinfuegen()
        ' StaZi_GBS_Ziel maps the goal track to its GBS entry, whose signal number is used both as
        ' the target and as its own condition.
        SigLfdNr = GBS_SigNr(StaZi_GBS_Ziel(ZielGleis))
        Kon_ZielTyp = "M"
        Kon_Typ = "B"
        Kon_ZielNr = SigLfdNr
        Kon_ZielAdresse = GBS_GleisNr(StaZi_GBS_Ziel(ZielGleis))
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "3"
        Kon_Umkehr = False
        Kon_Verzoegerung = 0
        Kon_AnfangOderEnde = "A"
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = GBS_SigNr(StaZi_GBS_Ziel(ZielGleis))
        Kon_BedValue = 2
        Call P71_KontaktEinfuegen()

    End Sub


    ''' <summary>
    ''' The start selection switch is taken from the cell below (y + 1), and its off trigger from
    ''' the cell diagonally below-right. For example, an "S" at (5,3) uses the switch from (5,4) and
    ''' the release contact from (6,4).
    ''' </summary>
    Private Sub P7080S_StartGleis(ByVal x As Byte, ByVal y As Byte, ByVal StartGleis As Short)
        WSGleisNr = SteuStreck_WSGleisNr(x, y + 1)
        WSWeicheNr = SteuStreck_WSWeicheNr(x, y + 1)
        WSBedGrust = SteuStreck_BedGrust(x, y)
        KOGleisNr = SteuStreck_WSGleisNr(x, y)
        ' Stores the switch number and the release track for this start track.
        ' P7080W_StartImZielEinstellungen later reads the stored track as its trigger, so this
        ' must run first.
        StaZi_GBS_StartAuswWeiNr(StartGleis) = WSWeicheNr
        StaZi_GBS_StartAuswWeiGl(StartGleis) = SteuStreck_WSGleisNr(x + 1, y + 1)
        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "A"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        ' Switching on is conditional on the start's GBS signal having the value 2; switching off
        ' from the release track has no condition.
        Kon_BedSchaltNr = GBS_SigNr(StaZi_GBS_Start(StartGleis))
        Kon_BedValue = 2
        Call P71_KontaktEinfuegen()
        KOGleisNr = SteuStreck_WSGleisNr(x + 1, y + 1)
        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "F"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        Call P71_KontaktEinfuegen()
    End Sub


    ''' <summary>
    ''' Switches on the switch at cell (x,y) from the release track recorded by P7080S_StartGleis
    ''' for StartGleis. It switches the same switch off from the Aus_GZMS_GAMS track. If no S cell
    ''' was processed for StartGleis, the trigger is whatever value that table slot already holds.
    ''' </summary>
    Private Sub P7080W_StartImZielEinstellungen(ByVal x As Byte, ByVal y As Byte, ByVal StartGleis As Short)
        WSGleisNr = SteuStreck_WSGleisNr(x, y)
        WSWeicheNr = SteuStreck_WSWeicheNr(x, y)
        WSBedGrust = SteuStreck_BedGrust(x, y)
        KOGleisNr = StaZi_GBS_StartAuswWeiGl(StartGleis)
        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "A"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        Call P71_KontaktEinfuegen()
        KOGleisNr = SteuStreck_WSGleisNr(Aus_GZMS_GAMS_X, Aus_GZMS_GAMS_Y)
        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "F"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        Call P71_KontaktEinfuegen()
    End Sub


End Class
