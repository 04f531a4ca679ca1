Partial Public Class Form33
    Inherits Form

    ''' <summary>
    ''' Builds every contact that enables one service-instruction key. In order, it sets the target
    ''' signal contacts, the conflict locks for switches and nodes, the route switch and lantern
    ''' contacts, the target switch and the start and reversing signals, the selection contacts, and
    ''' finally the diagram lighting.
    ''' </summary>
    Private Sub P7010G_DienstanweisungFreiSchalten(ByVal x As Byte, ByVal y As Byte, ByVal DA As Short, ByVal B2 As Short)

        ' x,y : Koordinaten des GleisSymbols der Dienstanweisungstaste
        ' DA  : Index der Fahrstrasse im Datenfeld der Zugfahrstrassen aus dem der Fahrweg entnommen werden soll
        ' B2  : Option eines variablen Fahrwegs, entspricht dem Index des Fahrwegs in Fahrstrasse AZS()

        Dim A As Short          'Zählindex
        Dim B As Byte           ' Zwischenspeicher Gleissymbol
        Dim Q As Char           ' Zwischenspeicher Flankenrichtung
        Dim C As Short          ' Zwischenspeicher GleisX
        Dim D As Char           ' Zwischenspeicher Wegeingang
        Dim E As Short          ' Zwischenspeicher GleisY
        Dim F As Short          ' Zwischenspeicher Weichennummer
        Dim G As Short          ' Zwischenspeicher GBSSymbol
        Dim H As Byte           ' Zwischenspeicher Index des letzten Weg-Elements
        Dim J As Short          ' Zwischenspeicher ZielNr
        Dim K As Byte           ' Zwischenspeicher Partnergleis des Startgleises
        Dim L As Byte           ' Zwischenspeicher GleisX des Partnergleises
        Dim M As Byte           ' Zwischenspeicher GleisY des Partnergleises
        Dim N As Byte           ' Zwischenspeicher Ausrichtung
        Dim O As Byte           ' Zwischenspeicher Gleissymbol des Startgleises
        Dim P As Short          ' Zwischenspeicher DKW-LaternenNr bzw. Ausrichtung
        Dim P_Dim As Short      ' Zählindex der Wegelemente
        Dim R As Char           ' Zwischenspeicher DKW-Laternenlage
        Dim S As Byte           ' Zwischenspeicher WegIndex
        Dim ThisOK As Boolean   ' Ergebnis der Wendefolgeprüfung

        KOGleisNr = SteuStreck_WSGleisNr(x, y)  ' Wirkstellen-Nr des Kontakts
        ' 9 is not a path index. It selects the second route variant, which is read at index 0.
        ' Any other value is used directly as the path index.
        If B2 = 9 Then
            ZielIndex = 0
            KzWeg2 = True
        Else
            ZielIndex = B2
            KzWeg2 = False                      ' Kennzeichen Fahrweg 1
        End If
        ZielNr = DiPla_ZielGleise(DA, ZielIndex)
        J = ZielNr

        'Einfügen des Kontakts für die Schaltung des Signals
        SchaltSigNr = ZielRef(ZielNr)
        SchaltSigGleis = SteuStreck_WSGleisNr(StaZi_SchaSi_X(ZielNr), StaZi_SchaSi_Y(ZielNr))
        KOGleisNr = SteuStreck_WSGleisNr(x, y)
        P7010G_KonBauenUndEinfuegen_TypX(False, 0)

        'Symbol des ersten Fahrwegelements klären
        ZielGleis = DiPla_ZielGleise(DA, ZielIndex)
        Symbol = GlAnl_GleisSymbol(StaZi_Gleis_X(ZielGleis), StaZi_Gleis_Y(ZielGleis))
        ' Not binds only to the symbol test. The partner block is skipped when the target is not
        ' symbol 12, or when its partner entry is 255.
        If Not (Symbol = 12) Or (StaZi_Gleis_P(ZielNr) = 255) Then GoTo Jump10

        'Bei DKWs das 2.Signal mit geschalten
        If DiPla_RichtUmkehr(DA) Then
            Partner_ZielNr = StaZi_Gleis_P(ZielNr) : ZielNr = Partner_ZielNr
            SchaltSigNr = ZielRef(ZielNr)
            SchaltSigGleis = SteuStreck_WSGleisNr(StaZi_SchaSi_X(ZielNr), StaZi_SchaSi_Y(ZielNr))
            KOGleisNr = SteuStreck_WSGleisNr(x, y)
            P7010G_KonBauenUndEinfuegen_TypX(False, 0)
        End If

        'Wenn die UMDREHUNG (ZIELGLEIS) selbstständig verläuft, dann den WAHLKONTAKT zugleich als ZIELKONTAKT setzen.
        If DiPla_RichtUmkehr(DA) Then
            ' Both blocks share the DiPla_RichtUmkehr condition, so SchaltSigNr and SchaltSigGleis
            ' used below always belong to the partner signal set just above. The key address is
            ' one past the original target's track number.
            GleisNr = GlAnl_GleisNummer(StaZi_Gleis_X(J), StaZi_Gleis_Y(J))
            GleisNr = GleisNr + 1
            Kon_ZielTyp = "M"c : Kon_Typ = "X"c
            Kon_ZielNr = SchaltSigNr : Kon_ZielAdresse = SchaltSigGleis     'In welchem Schaltsignal endet dieser Kontakt
            Kon_KontaktAdresseTyp = "G"c : Kon_KontaktAdresse = GleisNr   'In welchem Gleis liegt die TastenAdresse dieses Kontakts
            Kon_AdrInGleis = 1 : Kon_Richtung = 0 : Kon_Funktion = "H"c
            Kon_Umkehr = False : Kon_Verzoegerung = 0 : Kon_AnfangOderEnde = "A"c
            Kon_Filter = "" : Kon_Route = "" : Kon_BedSchaltNr = 0 : Kon_BedValue = 0
            Kon_Signal = "" : Kon_SigHalt = 2 : Kon_SigFahrt = 1
            P71_KontaktEinfuegen()
        End If
Jump10:

        'Ziel-Hilfsanmeldtaste
        If Not DiPla_ZielGleisPlus(DA) Then GoTo Jump8
        ' The auxiliary target key always uses target slot 1, whatever ZielIndex is.
        ZielNr = DiPla_ZielGleise(DA, 1)
        SchaltSigNr = ZielRef(ZielNr)
        SchaltSigGleis = SteuStreck_WSGleisNr(StaZi_SchaSi_X(ZielNr), StaZi_SchaSi_Y(ZielNr))
        KOGleisNr = SteuStreck_WSGleisNr(x, y)
        P7010G_KonBauenUndEinfuegen_TypX(False, 0)

Jump8:
        'Zugstraßenabhängige Sperrtasten
        For A = 0 To DiPla_AnzGemAltWeiKonflikte(DA)
            ' Zero marks an empty slot in the conflict table. The loop bound is inclusive, so slot
            ' DiPla_AnzGemAltWeiKonflikte is also read.
            If DiPla_GemWeichenKonflikte(DA, A) = 0 Then GoTo Jump3

            If DiPla_GemWeiKonStat(DA, A) = "R" Then
                ' A conflicting switch in reverse position is locked when it has more than one key
                ' arrangement, or when the track diagram is wanted but not modelled by analogy. A
                ' switch with only one arrangement and no diagram need gets no lock contact.
                If (Wei_AnzProWeiche(DiPla_GemWeichenKonflikte(DA, A)) > 1) Or _
                    (Not GlAnl_GBS_DiPlaAnalogie And GBS_Gewuenscht) Then

                    ' Konfliktweiche in RÜCKLAGE befristet rot sperren
                    ' Konfliktweiche hat eine Tastenanordnung mit Lageaufnahme und wird deswegen überwacht
                    WeicheNr = DiPla_GemWeichenKonflikte(DA, A)
                    SchaltSigNr = WeiRef_SchaZiNr(WeicheNr)
                    SchaltSigGleis = SteuStreck_WSGleisNr(WeiRef_SchaZiGl_X(WeicheNr), WeiRef_SchaZiGl_Y(WeicheNr))
                    P7010G_KonBauenUndEinfuegen_TypX(False, 0)
                End If
            End If
Jump3:
        Next A

        For A = 0 To DiPla_DimWeichen

            ' Sind KonfliktWeichen aufgenommen worden ?
            If DiPla_KonfliktWeichen(DA, ZielIndex, A) = 0 Then GoTo Jump4

            If DiPla_KonfliktWeiStat(DA, ZielIndex, A) = "R" Then
                If (Wei_AnzProWeiche(DiPla_KonfliktWeichen(DA, ZielIndex, A)) > 1) Or _
                    (Not GlAnl_GBS_DiPlaAnalogie And GBS_Gewuenscht) Then

                    ' Konfliktweiche in RÜCKLAGE befristet rot sperren
                    ' Konfliktweiche hat eine Tastenanordnung mit Lageaufnahme und wird deswegen überwacht
                    WeicheNr = DiPla_KonfliktWeichen(DA, ZielIndex, A)
                    SchaltSigNr = WeiRef_SchaZiNr(WeicheNr)
                    SchaltSigGleis = SteuStreck_WSGleisNr(WeiRef_SchaZiGl_X(WeicheNr), WeiRef_SchaZiGl_Y(WeicheNr))
                    P7010G_KonBauenUndEinfuegen_TypX(False, 0)
                End If
            End If
Jump4:
        Next A

        'Sperre des anmeldungsbezogenen zweiten Fahrwegs
        If Not DiPla_ZweitWeg(DA) Then GoTo Jump6
        ' The second route variant reads the Weg2 tables and every other path reads the Weg1
        ' tables. Both are indexed by ZielIndex, which is 0 for the second variant.
        If B2 = 9 Then GoTo TeilJump6
        For A = 0 To DiPla_DimWeichWeg1

            If DiPla_KonfliktWeichWeg1(DA, ZielIndex, A) = 0 Then GoTo TeilJump0

            If DiPla_KonfliktWeiStatWeg1(DA, ZielIndex, A) = "R" Then
                If (Wei_AnzProWeiche(DiPla_KonfliktWeichWeg1(DA, ZielIndex, A)) > 1) Or _
                    (Not GlAnl_GBS_DiPlaAnalogie And GBS_Gewuenscht) Then

                    ' Konfliktweiche in RÜCKLAGE befristet rot sperren
                    ' Konfliktweiche hat eine Tastenanordnung mit Lageaufnahme und wird deswegen überwacht
                    WeicheNr = DiPla_KonfliktWeichWeg1(DA, ZielIndex, A)
                    SchaltSigNr = WeiRef_SchaZiNr(WeicheNr)
                    SchaltSigGleis = SteuStreck_WSGleisNr(WeiRef_SchaZiGl_X(WeicheNr), WeiRef_SchaZiGl_Y(WeicheNr))
                    P7010G_KonBauenUndEinfuegen_TypX(False, 0)
                End If
            End If
TeilJump0:
        Next A

        GoTo Jump6

TeilJump6:
        For A = 0 To DiPla_DimWeichWeg2
            If DiPla_KonfliktWeichWeg2(DA, ZielIndex, A) = 0 Then GoTo TeilJump0a

            If DiPla_KonfliktWeiStatWeg2(DA, ZielIndex, A) = "R" Then
                If (Wei_AnzProWeiche(DiPla_KonfliktWeichWeg2(DA, ZielIndex, A)) > 1) Or _
                    (Not GlAnl_GBS_DiPlaAnalogie And GBS_Gewuenscht) Then

                    ' Konfliktweiche in RÜCKLAGE befristet rot sperren
                    ' Konfliktweiche hat eine Tastenanordnung mit Lageaufnahme und wird deswegen überwacht
                    WeicheNr = DiPla_KonfliktWeichWeg2(DA, ZielIndex, A)
                    SchaltSigNr = WeiRef_SchaZiNr(WeicheNr)
                    SchaltSigGleis = SteuStreck_WSGleisNr(WeiRef_SchaZiGl_X(WeicheNr), WeiRef_SchaZiGl_Y(WeicheNr))
                    P7010G_KonBauenUndEinfuegen_TypX(False, 0)
                End If
            End If
TeilJump0a:
        Next A

Jump6:
        'Zugstraßenabhängige Sperrtasten
        For A = 0 To DiPla_DimGemKnoten
            If DiPla_GemKnotenKonflikte(DA, A) = 0 Then GoTo Jump5
            ' Unlike switches, conflicting nodes have no position status. Every nonzero entry that
            ' meets this condition is locked.
            If (Kno_AnzProKnoten(DiPla_GemKnotenKonflikte(DA, A)) > 1) Or _
                (Not GlAnl_GBS_DiPlaAnalogie And GBS_Gewuenscht) Then

                ' Konfliktknoten befristet sperren
                ' Konfliktknoten hat eine Tastenanordnung und deswegen wird überwacht
                KnotenNr = DiPla_GemKnotenKonflikte(DA, A)
                SchaltSigNr = KnoRef_SchaZiNr(KnotenNr)
                SchaltSigGleis = SteuStreck_WSGleisNr(KnoRef_SchaZiGl_X(KnotenNr), KnoRef_SchaZiGl_Y(KnotenNr))
                P7010G_KonBauenUndEinfuegen_TypX(False, 0)
            End If
Jump5:
        Next A

        For A = 0 To DiPla_DimKnoten
            If DiPla_KonfliktKnoten(DA, ZielIndex, A) = 0 Then GoTo Jump7
            If (Kno_AnzProKnoten(DiPla_KonfliktKnoten(DA, ZielIndex, A)) > 1) Or _
                (Not GlAnl_GBS_DiPlaAnalogie And GBS_Gewuenscht) Then

                ' Konfliktknoten befristet sperren
                ' Konfliktknoten hat eine Tastenanordnung und deswegen wird überwacht
                KnotenNr = DiPla_KonfliktKnoten(DA, ZielIndex, A)
                SchaltSigNr = KnoRef_SchaZiNr(KnotenNr)
                SchaltSigGleis = SteuStreck_WSGleisNr(KnoRef_SchaZiGl_X(KnotenNr), KnoRef_SchaZiGl_Y(KnotenNr))
                P7010G_KonBauenUndEinfuegen_TypX(False, 0)
            End If
Jump7:
        Next A

        'Sperre des anmeldungsbezogenen zweiten Fahrwegs
        If Not DiPla_ZweitWeg(DA) Then GoTo Jump9
        ' Same split as for switches: Weg2 tables for the second route variant, Weg1 tables
        ' otherwise.
        If B2 = 9 Then GoTo TeilJump9
        For A = 0 To DiPla_DimKnoWeg1

            If DiPla_KonfliktKnoWeg1(DA, ZielIndex, A) = 0 Then GoTo TeilJump7

            If (Kno_AnzProKnoten(DiPla_KonfliktKnoWeg1(DA, ZielIndex, A)) > 1) Or _
               (Not GlAnl_GBS_DiPlaAnalogie And GBS_Gewuenscht) Then

                ' Konfliktknoten befristet sperren
                ' Konfliktknoten hat eine Tastenanordnung und deswegen wird überwacht
                KnotenNr = DiPla_KonfliktKnoWeg1(DA, ZielIndex, A)
                SchaltSigNr = KnoRef_SchaZiNr(KnotenNr)
                SchaltSigGleis = SteuStreck_WSGleisNr(KnoRef_SchaZiGl_X(KnotenNr), KnoRef_SchaZiGl_Y(KnotenNr))
                P7010G_KonBauenUndEinfuegen_TypX(False, 0)
            End If
TeilJump7:
        Next A

        GoTo Jump9

TeilJump9:
        For A = 0 To DiPla_DimKnoWeg2

            If DiPla_KonfliktKnoWeg2(DA, ZielIndex, A) = 0 Then GoTo TeilJump7a
            If (Kno_AnzProKnoten(DiPla_KonfliktKnoWeg2(DA, ZielIndex, A)) > 1) Or _
            (Not GlAnl_GBS_DiPlaAnalogie And GBS_Gewuenscht) Then

                ' Konfliktknoten befristet sperren
                ' Konfliktknoten hat eine Tastenanordnung und deswegen wird überwacht
                KnotenNr = DiPla_KonfliktKnoWeg2(DA, ZielIndex, A)
                SchaltSigNr = KnoRef_SchaZiNr(KnotenNr)
                SchaltSigGleis = SteuStreck_WSGleisNr(KnoRef_SchaZiGl_X(KnotenNr), KnoRef_SchaZiGl_Y(KnotenNr))
                P7010G_KonBauenUndEinfuegen_TypX(False, 0)
            End If
TeilJump7a:
        Next A

Jump9:
        'Fahrwegelemente nach Wegelemente-Felder für Weichen und DKW-Laternen bearbeiten 
        If B2 = 9 Then GoTo Jump11
        ' The first-path contact loop runs only for a specific path index. The second route
        ' variant goes straight to the second-path section.
        S = ZielIndex

Jump23:
        ' First pass over path S = ZielIndex. A 255 always ends the path. A 128 ends it only
        ' without DiPla_ZielGleisPlus; with it, the 128 is skipped and the loop continues. With
        ' DiPla_ZielGleisPlus, a second pass runs over S = 1 afterwards.
        For P_Dim = 0 To DiPla_DimWeg

            'Ignorieren des überflüssigen Symbols
            If (DiPla_Weg_X(DA, S, P_Dim) = 128) And Not DiPla_ZielGleisPlus(DA) Then GoTo Jump12

            'Ignorieren des überflüssigen Symbols
            If DiPla_Weg_X(DA, S, P_Dim) = 255 Then GoTo Jump12

            If Not (DiPla_Weg_X(DA, S, P_Dim) = 128) Then
                'BefehlsKontakt 
                Symbol = GlAnl_GleisSymbol(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
                Ausrichtung = GlAnl_Ausrichtung(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
                P = GlAnl_DKWLatNr(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
                R = GlAnl_DKWLat(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
                ' Lantern position "A" is handled the same as "R" for everything below.
                If R = "A" Then R = "R"

                'Flankensymbol, Ausrichtung und Drehung des ersten Fahrwegelements
                O = GlAnl_GleisSymbol(StaZi_Gleis_X(DiPla_StartGleis(DA)), StaZi_Gleis_Y(DiPla_StartGleis(DA)))
                N = GlAnl_Ausrichtung(StaZi_Gleis_X(DiPla_StartGleis(DA)), StaZi_Gleis_Y(DiPla_StartGleis(DA)))

                'Richtung des Wegelements bevorzugt aus der Wegedatei identifizieren
                If P_Dim <> 0 Then
                    ' Q is the flank direction of the preceding element. The first element has no
                    ' predecessor, so it gets "M".
                    Q = DiPla_Weg_W(DA, S, P_Dim - 1)    'Flankenrichtung des Nachbarelements
                Else
                    Q = "M"
                End If

                ' For the added path (S <> 0), a fixed 1 is passed in place of the element index,
                ' so no element of that path is handled as index 0.
                If DiPla_ZielGleisPlus(DA) And S <> 0 Then
                    ' Kontakt einer Richtungsvariable unterwerfen 
                    P79_WegEingangErmitteln(1, O, N, DiPla_Weg_R(DA, S, P_Dim), Q, D)

                Else
                    ' Kontakt kanonisch
                    P79_WegEingangErmitteln(P_Dim, O, N, DiPla_Weg_R(DA, S, P_Dim), Q, D)

                End If
                If (DiPla_Weg_V(DA, S, P_Dim) = "A") Or (DiPla_Weg_V(DA, S, P_Dim) = "V") Then

                    'FahrWegEingangsKontakt
                    Kon_ZielTyp = "G"c : Kon_Typ = "W"c
                    P78_WchGleisNrErmitteln("A"c, DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim), Symbol, Ausrichtung, DiPla_Weg_R(DA, S, P_Dim), D, DiPla_Weg_W(DA, S, P_Dim), WeicheNr, GleisNr, Funktion)
                    Kon_ZielNr = WeicheNr : Kon_ZielAdresse = GleisNr
                    P7010G_KonBauenUndEinfuegen_TypW(Funktion)

                    ' For symbols 9 and 10 the route scheme uses the running switch id of the
                    ' cell, not the switch number returned by P78.
                    If Symbol = 9 Or Symbol = 10 Then
                        F = GlAnl_LfdWeicheId(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
                    Else
                        F = WeicheNr
                    End If

                    P72_WeichenFahrSchemaVerwalten(DA, F, Symbol, Ausrichtung, DiPla_Weg_R(DA, S, P_Dim), DiPla_Weg_W(DA, S, P_Dim))
                End If


                If (Symbol = 10) And BS1_DKW_Laterne Then
                    ' Laternenschaltung bei DKW
                    P80_SchaltParameterDKW(Ausrichtung, R, DiPla_Weg_R(DA, S, P_Dim), D, DiPla_Weg_W(DA, S, P_Dim), Funktion)
                    Kon_ZielTyp = "G"c              ' G           
                    Kon_Typ = "S"c                  ' S/W         
                    GleisNr = GlAnl_GleisNummer(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
                    Kon_ZielNr = P     ' elf.dkw
                    ' The lantern address is the track number plus 6 or 7. Orientations 1 and 2
                    ' swap the pair. For example, with GleisNr 40 and R = "L", orientation 0 gives
                    ' 46 and orientation 1 gives 47. Only orientations 0 to 3 set Kon_ZielAdresse
                    ' here.
                    Select Case Ausrichtung           ' elf.dkw.lage    15.09.2015
                        Case 0, 3
                            If R = "L" Then
                                Kon_ZielAdresse = GleisNr + 6
                            Else
                                Kon_ZielAdresse = GleisNr + 7
                            End If

                        Case 1, 2
                            If R = "L" Then
                                Kon_ZielAdresse = GleisNr + 7
                            Else
                                Kon_ZielAdresse = GleisNr + 6
                            End If
                    End Select
                    Kon_KontaktAdresseTyp = "M"c    ' G           
                    Kon_KontaktAdresse = KOGleisNr             ' 1.dkw.kont.wgl     10.09.215
                    Kon_AdrInGleis = 1              ' 1.dkw.med.umdurch 10.09.215 
                    Kon_Richtung = 0                ' 1.dkw.rgn         10.09.215
                    Kon_Funktion = Funktion         ' 1.dkw.rgn         10.09.215
                    Kon_AnfangOderEnde = "A"c ' A
                    Kon_Verzoegerung = 0            ' 0
                    Kon_Umkehr = False              ' N
                    Kon_Filter = ""
                    Kon_Route = "" 'x
                    Kon_Signal = "" ' leer
                    Kon_SigHalt = 2 ' 2
                    Kon_SigFahrt = 1 ' 1
                    P71_KontaktEinfuegen()
                End If

                ' Symbol 10 passes this test only when KzPassWeichenSchalten is set, even though
                ' the inner test below names it.
                If KzPassWeichenSchalten Or (Symbol = 8) Or (Symbol = 9) Or (Symbol = 11) Then
                    '!!!!! DKW-verbogen hinzugefügt (Symbol 9 + 10)  03.05.2017

                    'aufnahmeKontakt
                    If (DiPla_Weg_V(DA, S, P_Dim) = "P") Or (Symbol = 9) Or (Symbol = 10) Then
                        'Ein Gleis mit Symbol 11 (irreguläres Fahrwegelement) wird oben zum Eingangskontakt definiert
                        'und ist unten deswegen vom Aufnahmekontakt ausgeschlossen.
                        Kon_ZielTyp = "G"c : Kon_Typ = "W"c
                        P78_WchGleisNrErmitteln("P"c, DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim), Symbol, Ausrichtung, DiPla_Weg_R(DA, S, P_Dim), D, DiPla_Weg_W(DA, S, P_Dim), WeicheNr, GleisNr, Funktion)

                        If Symbol = 9 Or Symbol = 10 Then
                            F = GlAnl_LfdWeicheId(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
                        Else
                            F = WeicheNr
                        End If

                        ' Symbols 8 and 11 can reach this point with V = "P" and get no pickup
                        ' contact. They are still entered into the route scheme below.
                        If Not (Symbol = 1) And Not (Symbol = 2) And Not (Symbol = 8) And Not (Symbol = 11) Then
                            'Schaltung des Aufnahmekontakts verbieten, wenn (zwei) gerade Weichen
                            'in Resultatsaufnahmestellung liegen - die resultat- oder partneraufnahmekontakt
                            'in der gerader Nachbarelement mitführen
                            Kon_ZielNr = WeicheNr : Kon_ZielAdresse = GleisNr
                            P7010G_KonBauenUndEinfuegen_TypW(Funktion)
                        End If

                        P72_WeichenFahrSchemaVerwalten(DA, F, Symbol, Ausrichtung, DiPla_Weg_R(DA, S, P_Dim), DiPla_Weg_W(DA, S, P_Dim))

                    End If
                End If
            End If
        Next P_Dim
Jump12:

        'Wenn der Fahrweg sich abwechselnd durch die Grundform und die DA-Umdrehung aufbaut,
        'dann den Vorgang wiederholen!
        If Not DiPla_ZielGleisPlus(DA) Then GoTo Jump24
        If S = 1 Then GoTo Jump24
        S = 1
        GoTo Jump23
Jump24:
        ' Once KzFehler is set, every later contact and all diagram lighting are skipped.
        If KzFehler Then Exit Sub


Jump11:
        ' The second path is processed only for the second route variant and only when the plan
        ' has one.
        If Not DiPla_ZweitWeg(DA) Then GoTo Jump22
        If Not (B2 = 9) Then GoTo JumpBz1
        S = 0
        H = 0
        ' The path at S = 0 must hold a 128 marker at index 1 or later. Index 0 is never tested
        ' and the search has no bound of its own, so a path without a marker runs past the end of
        ' the array.
        Do
            H = H + 1
        Loop Until DiPla_Weg_X(DA, S, H) = 128
        ' H ist der Index des 0-Elements;
        ' ein Element danach kann der Anschluß des zweiten Wegs verortet werden

Jump21:
        ' H is the index of the 128 marker, so the second path starts one element after it. Since
        ' this code runs only when DiPla_ZweitWeg is set, the 128 test below is always live: the
        ' next 128 or a 255 ends the second path.
        For P_Dim = H + 1 To DiPla_DimWeg

            'Ignorieren des überflüssigen Symbols
            If (DiPla_Weg_X(DA, S, P_Dim) = 128) And DiPla_ZweitWeg(DA) Then GoTo Jump13

            'Ignorieren des überflüssigen Symbols
            If DiPla_Weg_X(DA, S, P_Dim) = 255 Then GoTo Jump13

            'BefehlsKontakt 
            Symbol = GlAnl_GleisSymbol(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
            Ausrichtung = GlAnl_Ausrichtung(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
            P = GlAnl_DKWLatNr(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
            R = GlAnl_DKWLat(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
            If R = "A" Then R = "R"

            'Flankensymbol, Ausrichtung und Drehung des ersten Fahrwegelements
            O = GlAnl_GleisSymbol(StaZi_Gleis_X(DiPla_StartGleis(DA)), StaZi_Gleis_Y(DiPla_StartGleis(DA)))
            N = GlAnl_Ausrichtung(StaZi_Gleis_X(DiPla_StartGleis(DA)), StaZi_Gleis_Y(DiPla_StartGleis(DA)))

            'Richtung des Wegelements bevorzugt aus der Wegedatei identisch
            If P_Dim <> 0 Then
                Q = DiPla_Weg_W(DA, S, P_Dim - 1)  'Flankenrichtung des Nachbarelements
            Else
                Q = "M"
            End If

            ' The first element after the marker is passed as index 0, as if it opened the route.
            If (P_Dim = H + 1) Then
                P79_WegEingangErmitteln(0, O, N, DiPla_Weg_R(DA, S, P_Dim), Q, D)

            Else
                Q = DiPla_Weg_W(DA, S, P_Dim - 1)   'Flankenrichtung des Nachbarelements
                P79_WegEingangErmitteln(P_Dim, O, N, DiPla_Weg_R(DA, S, P_Dim), Q, D)

            End If
            If (DiPla_Weg_V(DA, S, P_Dim) = "A") Or (DiPla_Weg_V(DA, S, P_Dim) = "V") Then

                'FahrWegEingangsKontakt
                Kon_ZielTyp = "G"c : Kon_Typ = "W"c
                P78_WchGleisNrErmitteln("A"c, DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim), Symbol, Ausrichtung, DiPla_Weg_R(DA, S, P_Dim), D, DiPla_Weg_W(DA, S, P_Dim), WeicheNr, GleisNr, Funktion)
                Kon_ZielNr = WeicheNr : Kon_ZielAdresse = GleisNr
                P7010G_KonBauenUndEinfuegen_TypW(Funktion)

                If Symbol = 9 Or Symbol = 10 Then
                    F = GlAnl_LfdWeicheId(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
                Else
                    F = WeicheNr
                End If

                P72_WeichenFahrSchemaVerwalten(DA, F, Symbol, Ausrichtung, DiPla_Weg_R(DA, S, P_Dim), DiPla_Weg_W(DA, S, P_Dim))
            End If


            If (Symbol = 10) And BS1_DKW_Laterne Then
                ' Laternenschaltung bei DKW
                P80_SchaltParameterDKW(Ausrichtung, R, DiPla_Weg_R(DA, S, P_Dim), D, DiPla_Weg_W(DA, S, P_Dim), Funktion)
                Kon_ZielTyp = "G"c              ' G           
                Kon_Typ = "S"c                  ' S/W         
                GleisNr = GlAnl_GleisNummer(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
                Kon_ZielNr = P     ' elf.dkw
                Select Case Ausrichtung           ' elf.dkw.lage    15.09.2015
                    Case 0, 3
                        If R = "L" Then
                            Kon_ZielAdresse = GleisNr + 6
                        Else
                            Kon_ZielAdresse = GleisNr + 7
                        End If

                    Case 1, 2
                        If R = "L" Then
                            Kon_ZielAdresse = GleisNr + 7
                        Else
                            Kon_ZielAdresse = GleisNr + 6
                        End If
                End Select
                Kon_KontaktAdresseTyp = "M"c    ' G           
                Kon_KontaktAdresse = KOGleisNr             ' 1.dkw.kont.wgl     10.09.215
                Kon_AdrInGleis = 1              ' 1.dkw.med.umdurch 10.09.215 
                Kon_Richtung = 0                ' 1.dkw.rgn         10.09.215
                Kon_Funktion = Funktion         ' 1.dkw.rgn         10.09.215
                Kon_AnfangOderEnde = "A"c ' A
                Kon_Verzoegerung = 0            ' 0
                Kon_Umkehr = False              ' N
                Kon_Filter = ""
                Kon_Route = "" 'x
                Kon_Signal = "" ' leer
                Kon_SigHalt = 2 ' 2
                Kon_SigFahrt = 1 ' 1
                P71_KontaktEinfuegen()
            End If

            ' Symbol 9 is listed here, as on the first path, so a symbol 9 element gets a pickup
            ' contact on the second path whether or not KzPassWeichenSchalten is set.
            If KzPassWeichenSchalten Or (Symbol = 8) Or (Symbol = 9) Or (Symbol = 11) Then
                'Für den zweiten Fahrweg gibt es zwei Kontakte; ein Ensemble von KontaktResultati
                'und ein Ensemble von KontaktPartneraufnahmen zur Ermittlung der fahrwegeinsetzenden Weichen
                If (DiPla_Weg_V(DA, S, P_Dim) = "P") Or (Symbol = 9) Or (Symbol = 10) Then
                    Kon_ZielTyp = "G"c : Kon_Typ = "W"c
                    P78_WchGleisNrErmitteln("P"c, DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim), Symbol, Ausrichtung, DiPla_Weg_R(DA, S, P_Dim), D, DiPla_Weg_W(DA, S, P_Dim), WeicheNr, GleisNr, Funktion)
                    If Symbol = 9 Or Symbol = 10 Then
                        F = GlAnl_LfdWeicheId(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
                    Else
                        F = WeicheNr
                    End If

                    If Not (Symbol = 1) And Not (Symbol = 2) And Not (Symbol = 8) And Not (Symbol = 11) Then
                        'Schaltung des Aufnahmekontakts verbieten, wenn (zwei) gerade Weichen
                        'in Resultatsaufnahme liegen - geben die resultat- oder partneraufnahmekontakt
                        'in der gerader Nachbarelement mitführen
                        Kon_ZielNr = WeicheNr : Kon_ZielAdresse = GleisNr
                        P7010G_KonBauenUndEinfuegen_TypW(Funktion)

                    End If

                    P72_WeichenFahrSchemaVerwalten(DA, F, Symbol, Ausrichtung, DiPla_Weg_R(DA, S, P_Dim), DiPla_Weg_W(DA, S, P_Dim))

                End If
            End If
        Next P_Dim
Jump13:
        If KzFehler Then Exit Sub

Jump22:
JumpBz1:
        ' SignalSteuerung ausgehend von aktuellem Fahrwegniveau
        If B2 = 9 Then
            ' S has to be set again because the contact loops may have left it at 1.
            S = 0
        Else
            S = B2
        End If

        'ZielGleis und Zielsignalschaltung einfügen
        ZielGleis = DiPla_ZielGleise(DA, S)
        Symbol = GlAnl_GleisSymbol(StaZi_Gleis_X(ZielGleis), StaZi_Gleis_Y(ZielGleis))
        P = GlAnl_Ausrichtung(StaZi_Gleis_X(ZielGleis), StaZi_Gleis_Y(ZielGleis))

        ' A switch contact for the target is added only for symbol 12 targets in orientation 0 or
        ' 2. Orientations 1 and 3 are skipped.
        If Not (Symbol = 12) Then GoTo Jump0

        ' Besichtigung, ob GleisAusrichtung dem erwarteten ABC-Symbol entspricht;
        ' Flachausrichtung ignorieren !!!
        If (P = 1) Or ((P)) = 3 Then GoTo Jump0

        'Signalschaltung für Gleisfreischaltung
        If DiPla_RichtUmkehr(DA) Then
            ' Function "A" is used when the direction reverses and "F" otherwise.
            Funktion = "A"c
        Else
            Funktion = "F"c
        End If
        WeicheNr = GlAnl_LfdWeicheId(StaZi_Gleis_X(ZielGleis), StaZi_Gleis_Y(ZielGleis))
        GleisNr = GlAnl_GleisNummer(StaZi_Gleis_X(ZielGleis), StaZi_Gleis_Y(ZielGleis))
        Kon_ZielTyp = "G"c : Kon_Typ = "W"c : Kon_ZielNr = WeicheNr : Kon_ZielAdresse = GleisNr
        P7010G_KonBauenUndEinfuegen_TypW(Funktion)
Jump0:
        'Hier ist der Kniff, daß die an das Signal angeschlossene Taste eines Kopfgleises auch das Wendesignal bedient
        ' Gleissymbole bestimmen
        WSGleisNr = SteuStreck_WSGleisNr(x, y)
        Kon_ZielTyp = "G"c : Kon_Typ = "S"c
        C = StaZi_Gleis_X(DiPla_StartGleis(DA))
        E = StaZi_Gleis_Y(DiPla_StartGleis(DA))
        B = GlAnl_GleisSymbol(C, E)
        N = GlAnl_Ausrichtung(C, E)
Jump180:
        ' Case 3 moves the address to the neighbouring cell: to the left for orientation 0 or 1,
        ' to the right otherwise. A symbol 14 neighbour moves it by that symbol's track count
        ' instead of 1. For example, track number 20 with a left symbol 14 neighbour of count 3
        ' gives 17.
        Select Case B
            Case 3

                ' Zielnummer des StartSignals wird oft an anderer Stelle eingeführt
                Kon_ZielNr = DiPla_StartGleis(DA) + 1
                Kon_ZielAdresse = GlAnl_GleisNummer(C, E)
                If N = 0 Or N = 1 Then
                    If GlAnl_GleisSymbol(C - 1, E) = 14 Then
                        Kon_ZielAdresse = Kon_ZielAdresse - GlSym_AnzGlTyp(14, 0)
                    Else
                        Kon_ZielAdresse = Kon_ZielAdresse - 1
                    End If
                    N = GlAnl_Ausrichtung(C - 1, E)
                Else
                    If GlAnl_GleisSymbol(C + 1, E) = 14 Then
                        Kon_ZielAdresse = Kon_ZielAdresse + GlSym_AnzGlTyp(14, 0)
                    Else
                        Kon_ZielAdresse = Kon_ZielAdresse + 1
                    End If
                    N = GlAnl_Ausrichtung(C + 1, E)
                End If

            Case Is = 12
                Kon_ZielNr = DiPla_StartGleis(DA) + 1
                ' Symbol 12 in orientation 0 or 2 addresses the track number plus 2.
                If N = 0 Or N = 2 Then
                    Kon_ZielAdresse = GlAnl_GleisNummer(C, E) + 2
                Else
                    Kon_ZielAdresse = GlAnl_GleisNummer(C, E)
                End If

            Case Else
                Kon_ZielNr = DiPla_StartGleis(DA) + 1
                Kon_ZielAdresse = GlAnl_GleisNummer(C, E)

        End Select
        Kon_KontaktAdresseTyp = "M"c : Kon_KontaktAdresse = WSGleisNr : Kon_AdrInGleis = 1
        Kon_Richtung = 0 : Kon_Funktion = "F"c : Kon_AnfangOderEnde = "A"c
        Kon_Verzoegerung = 0 : Kon_Umkehr = False : Kon_Filter = "" : Kon_Route = ""
        Kon_Signal = ""
        ' Only the start signal contact takes its stop and go values from the plan. The other
        ' contacts here use fixed values.
        Kon_SigHalt = DiPla_SigStHalt(DA) : Kon_SigFahrt = DiPla_SigStFahrt(DA)
        P71_KontaktEinfuegen()

        'Kann das StartSignal auch als Wendesignal geschaltet werden ?
        If B = 3 Then
            'Bei Einfahrt als Wendesignal muß der Abschnitt gleichschienig geschaltet sein. Die Tasteinfo
            'aus der Diverser Planung dient zugleich der Startsignalfreigabe als auch als Wendesignalfreigabe.
            If StaZi_StopSignalNr(DiPla_StartGleis(DA)) = 0 Then
                ' A stop signal number of 0 means none has been given yet. The next head-track
                ' number is assigned and the counter is raised, so later calls for the same start
                ' track reuse it.
                Kon_ZielNr = KopfgleisZielNr
                StaZi_StopSignalNr(DiPla_StartGleis(DA)) = KopfgleisZielNr : KopfgleisZielNr += 1
            Else
                Kon_ZielNr = StaZi_StopSignalNr(DiPla_StartGleis(DA))
            End If
            Kon_ZielAdresse = GlAnl_GleisNummer(C, E)
            Kon_KontaktAdresseTyp = "M"c : Kon_KontaktAdresse = WSGleisNr : Kon_AdrInGleis = 1
            Kon_Richtung = 0 : Kon_Funktion = "F"c : Kon_AnfangOderEnde = "A"c
            Kon_Verzoegerung = WendeVerzAuswahl : Kon_Umkehr = False : Kon_Filter = "" : Kon_Route = ""
            Kon_Signal = ""
            ' With SigFuncBock the stop and go values are swapped.
            If SigFuncBock Then
                Kon_SigHalt = 1
                Kon_SigFahrt = 2
            Else
                Kon_SigHalt = 2
                Kon_SigFahrt = 1
            End If
            P71_KontaktEinfuegen()
        End If

' Plan 0 never gets the partner reversing signal.
Jump1:  If DA = 0 Then GoTo Jump190

        'Kann das StartSignal auch als Wendesignal geschaltet werden ?
        'Bei Einfahrt als Wendesignal muß der Abschnitt gleichschienig geschaltet sein. 
        If B <> 12 Then GoTo Jump190
        ' The partner reversing contact requires a symbol 12 start track, a passing
        ' reversing-sequence check, and a nonzero start entry at the start cell. Its target number
        ' and address come from the partner track.
        P88_PruefungAufWendeFolge(DA, ThisOK)
        If ThisOK = False Then GoTo Jump190
        K = StaZi_Gleis_P(DiPla_StartGleis(DA))
        L = StaZi_Gleis_X(K)
        M = StaZi_Gleis_Y(K)
        If GlAnl_Start(C, E) = 0 Then GoTo Jump190
        Kon_ZielNr = GlAnl_StartZiel(L, M) + 1
        Kon_ZielAdresse = GlAnl_GleisNummer(L, M) + 1
        Kon_KontaktAdresseTyp = "M"c : Kon_KontaktAdresse = WSGleisNr : Kon_AdrInGleis = 1
        Kon_Richtung = 0 : Kon_Funktion = "F"c : Kon_AnfangOderEnde = "A"c
        Kon_Verzoegerung = WendeVerzAuswahl : Kon_Umkehr = False : Kon_Filter = "" : Kon_Route = ""
        Kon_Signal = ""
        Kon_SigHalt = 2 : Kon_SigFahrt = 1
        P71_KontaktEinfuegen()

Jump190:

        'Ziel-Hilfsanmeldtaste
        If Not DiPla_ZielGleisPlus(DA) Then GoTo Jump140
        C = StaZi_Gleis_X(DiPla_ZielGleise(DA, 0))
        E = StaZi_Gleis_Y(DiPla_ZielGleise(DA, 0))
        B = GlAnl_GleisSymbol(C, E)
        N = GlAnl_Ausrichtung(C, E)
Jump170:
        Select Case B
            Case 3
                Kon_ZielNr = GlAnl_StartZiel(C, E) + 1
                Kon_ZielAdresse = GlAnl_GleisNummer(C, E)
                If N = 0 Or N = 1 Then
                    Kon_ZielAdresse = Kon_ZielAdresse - 1
                    N = GlAnl_Ausrichtung(x - 1, y)
                Else
                    Kon_ZielAdresse = Kon_ZielAdresse + 1
                    N = GlAnl_Ausrichtung(x + 1, y)
                End If

            Case Is = 12
                Kon_ZielNr = GlAnl_StartZiel(C, E) + 1 'Zielnummer des StartSignals wird woanders eingeführt
                If N = 0 Or N = 2 Then
                    Kon_ZielAdresse = GlAnl_GleisNummer(C, E) + 2
                Else
                    Kon_ZielAdresse = GlAnl_GleisNummer(C, E)
                End If

            Case Else
                Kon_ZielNr = GlAnl_StartZiel(C, E) + 1
                Kon_ZielAdresse = GlAnl_GleisNummer(C, E)

        End Select
        Kon_KontaktAdresseTyp = "M"c : Kon_KontaktAdresse = WSGleisNr : Kon_AdrInGleis = 1
        Kon_Richtung = 0 : Kon_Funktion = "F"c : Kon_AnfangOderEnde = "A"c
        Kon_Verzoegerung = 0 : Kon_Umkehr = False : Kon_Filter = "" : Kon_Route = ""
        Kon_Signal = ""
        Kon_SigHalt = DiPla_SigStFoZiHalt(DA) : Kon_SigFahrt = DiPla_SigStFoZiFahrt(DA)
        P71_KontaktEinfuegen()

Jump140:
        'Freischalten der starttastenabhängigen Wahlkontakte
        'die Startschaltung wird erst nach dem Ziel freigeschaltet
        Kon_ZielTyp = "M"c : Kon_Typ = "W"c : Kon_ZielNr = AnmeldWeicheNr : Kon_ZielAdresse = AnmeldGleisNr
        ' Kon_Signal, Kon_SigHalt and Kon_SigFahrt are not set for these two contacts. They carry
        ' whatever the last inserted contact left.
        Kon_KontaktAdresseTyp = "M"c : Kon_KontaktAdresse = WSGleisNr : Kon_AdrInGleis = 1
        Kon_Richtung = 0 : Kon_Funktion = "F"c : Kon_AnfangOderEnde = "A"c
        Kon_Verzoegerung = 0 : Kon_Umkehr = False : Kon_Filter = "" : Kon_Route = ""
        P71_KontaktEinfuegen()
        ' The same selection contact is inserted a second time, now keyed on the reset key.
        Kon_KontaktAdresse = SteuStreck_WSGleisNr(Reset_X, Reset_Y)
        P71_KontaktEinfuegen()

        ' Diagram lighting runs only when the track diagram is wanted. The second route variant
        ' lights only the second path.
        If Not GBS_Gewuenscht Then GoTo Jump200
        If B2 = 9 Then GoTo Jump17

        S = ZielIndex
Jump25:
        For P_Dim = 0 To DiPla_DimWeg

            'Bedingung zum Ausleuchten eines Bereichs : Ignorieren des Sacksymbols für ein Einfahrsignal
            If (DiPla_Weg_X(DA, S, P_Dim) = 128) And Not DiPla_ZielGleisPlus(DA) Then GoTo Jump15

            'Bedingung zum Ausleuchten eines Bereichs : Ignorieren des Sacksymbols eines Sackgleis
            If DiPla_Weg_X(DA, S, P_Dim) = 255 Then GoTo Jump15

            'Ignorieren des überflüssigen Symbols
            If Not (DiPla_Weg_X(DA, S, P_Dim) = 128) Then
                'Hinzufügen eines Elements des Typs "Gleis"
                Symbol = GlAnl_GleisSymbol(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
                Ausrichtung = GlAnl_Ausrichtung(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
                G = GlAnl_GBS_Symbol(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))

                'Flankensymbol, Ausrichtung und Drehung des ersten Fahrwegelements
                O = GlAnl_GleisSymbol(StaZi_Gleis_X(DiPla_StartGleis(DA)), StaZi_Gleis_Y(DiPla_StartGleis(DA)))
                N = GlAnl_Ausrichtung(StaZi_Gleis_X(DiPla_StartGleis(DA)), StaZi_Gleis_Y(DiPla_StartGleis(DA)))

                'Richtung des Wegelements bevorzugt aus der Wegedatei identifizieren
                If P_Dim <> 0 Then
                    Q = DiPla_Weg_W(DA, S, P_Dim - 1)    'Flankenrichtung des Nachbarelements
                Else
                    Q = "M"
                End If

                If DiPla_ZielGleisPlus(DA) And S <> 0 Then
                    ' Kontakt einer Richtungsvariable unterwerfen 
                    P79_WegEingangErmitteln(1, O, N, DiPla_Weg_R(DA, S, P_Dim), Q, D)
                Else
                    ' Kontakt kanonisch
                    P79_WegEingangErmitteln(P_Dim, O, N, DiPla_Weg_R(DA, S, P_Dim), Q, D)

                End If
                ' Ausleuchtung
                P7088_GBSAusleuchten_Passiv(DA, S, P_Dim, O, N, G, Q, D, KOGleisNr)
            End If
        Next P_Dim
Jump15:

        ' The second lighting pass over S = 1 mirrors the second contact pass.
        If DiPla_ZielGleisPlus(DA) Then
            'Wenn der Fahrweg sich abwechselnd durch die Grundform und die DA-Umdrehung aufbaut,
            'dann den Vorgang wiederholen
            If S = 1 Then GoTo Jump16
            S = 1
            GoTo Jump25
        End If
Jump16:
        If KzFehler Then Exit Sub

        'Ausleuchtung des zweiten Wegs
Jump17:
        If Not DiPla_ZweitWeg(DA) Then GoTo Jump18
        If Not (B2 = 9) Then GoTo Jump90a
        S = 0
        H = 0
        Do
            H = H + 1
        Loop Until DiPla_Weg_X(DA, S, H) = 128
        ' H is raised past the marker here and the loop starts at H. That is the same first
        ' element the contact loop reaches with H + 1, so both loops must keep this offset in
        ' step.
        H = H + 1   ' H ist der Index des 0-Elements;
        ' ein Element danach kann der Anschluß des zweiten Wegs verortet werden

Jump20:
        For P_Dim = H To DiPla_DimWeg

            'Ignorieren des überflüssigen Symbols
            If (DiPla_Weg_X(DA, S, P_Dim) = 128) And DiPla_ZweitWeg(DA) Then GoTo Jump19

            'Ignorieren des überflüssigen Symbols
            If DiPla_Weg_X(DA, S, P_Dim) = 255 Then GoTo Jump19

            'Ignorieren des überflüssigen Symbols
            If Not (DiPla_Weg_X(DA, S, P_Dim) = 128) Then
                'Hinzufügen eines Elements des Typs "Gleis"
                Symbol = GlAnl_GleisSymbol(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
                Ausrichtung = GlAnl_Ausrichtung(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
                G = GlAnl_GBS_Symbol(DiPla_Weg_X(DA, S, P_Dim), DiPla_Weg_Y(DA, S, P_Dim))
                O = GlAnl_GleisSymbol(StaZi_Gleis_X(DiPla_StartGleis(DA)), StaZi_Gleis_Y(DiPla_StartGleis(DA)))
                N = GlAnl_Ausrichtung(StaZi_Gleis_X(DiPla_StartGleis(DA)), StaZi_Gleis_Y(DiPla_StartGleis(DA)))

                'Richtung des vorangegangenen Symbols
                If P_Dim <> 0 Then
                    Q = DiPla_Weg_W(DA, S, P_Dim - 1)  'Flankenrichtung des Nachbarelements
                Else
                    Q = "M"
                End If

                If P_Dim = H Then
                    P79_WegEingangErmitteln(0, O, N, DiPla_Weg_R(DA, S, P_Dim), Q, D)
                ElseIf DiPla_ZielGleisPlus(DA) And S <> 0 Then
                    P79_WegEingangErmitteln(1, O, N, DiPla_Weg_R(DA, S, P_Dim), Q, D)
                Else
                    P79_WegEingangErmitteln(P_Dim, O, N, DiPla_Weg_R(DA, S, P_Dim), Q, D)
                End If
                ' Ausleuchtung
                P7088_GBSAusleuchten_Passiv(DA, S, P_Dim, O, N, G, Q, D, KOGleisNr)
            End If
        Next P_Dim
Jump19:

Jump18:
        ' Durchführung der Startgleisausleuchtung
Jump90a:
        ' S is the last path index handled here. That is 1 after a second pass, B2 for a single
        ' first path, and 0 for the second variant.
        P7089_GBSAusleuchten_StartZiel(DA, S, KOGleisNr)

Jump200:
    End Sub

End Class
