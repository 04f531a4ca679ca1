' Generates the contact records for the control sections of switch routes in the track diagram.
' Each record is built field by field in the shared Kon_* variables and then committed with
' P71_KontaktEinfuegen, so any field a step does not set keeps the value of the record before it.
' P7085_GBSSteuerstreckenTeil2 reads the condition kind of the control cell at (x, y) and hands
' the cell and its number to one handler. The route handler lights the start and target signals,
' throws switches and crossings along the route's step list and stores the yellow lamp. The reset
' handler replays the per-route reset and indicator lists to clear them again. KOGleisNr,
' SigLfdNr, ZielNr and the SchaltSig values are shared between the methods, so each must be set
' before the call that reads it.
Option Strict Off
Option Explicit On
Imports PLX271.PlanEx_Main

Partial Public Class Form33
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Coordinates of a control cell that P7080Z_ZielGleis looks up with SteuStreck_WSGleisNr; they
	''' are shared and must be set before that method runs.
	''' </summary>
	Public Shared Aus_GZMS_GAMS_X As Byte 'Gleis links
	Public Shared Aus_GZMS_GAMS_Y As Byte 'Gleis oben
	
	''' <summary>
	''' Per-route lists of signal numbers and their track addresses, indexed by the route number xw
	''' (0 to 300); P7085R_ResetAusSignalWarteschleife sends a clear-registration contact for each
	''' stored entry.
	''' </summary>
	Private Leucht_SigLfdNr(300, 0) As Short
	Private Leucht_ZielAdresse(300, 0) As Short
	''' <summary>
	''' Number of valid Leucht entries per route; P7085R loops from 0 to this count minus one, so a
	''' count of 0 sends nothing.
	''' </summary>
	Private Leucht_Ind(300) As Short
	
	''' <summary>
	''' Target number of the partner track, taken from StaZi_Gleis_P when P7085G finds that the
	''' route ends at a reversing track.
	''' </summary>
	Private Partner_ZielNr As Short
	Private ZielGleis As Byte
	
	''' <summary>
	''' Writes two switch contacts for target ZielGleis and records the switch number and address in
	''' StaZi_GBS_ZielAuswWeiNr and StaZi_GBS_ZielAuswWeiGl. The switch comes from the cell below (y
	''' + 1) and the trigger from cell (x, y). Inside the method the parameter ZielGleis is used,
	''' not the field of the same name.
	''' </summary>
	Private Sub P7080Z_ZielGleis(ByVal x As Byte, ByVal y As Byte, ByVal ZielGleis As Short) 'freie Weiche prüfen auf Gegenfahrt!
		
		WSGleisNr = SteuStreck_WSGleisNr(x, y + 1)
        WSWeicheNr = SteuStreck_WSWeicheNr(x, (y + 1))
		WSBedGrust = SteuStreck_BedGrust(x, y)
		KOGleisNr = SteuStreck_WSGleisNr(x, y)
		
		StaZi_GBS_ZielAuswWeiNr(ZielGleis) = WSWeicheNr
		StaZi_GBS_ZielAuswWeiGl(ZielGleis) = WSGleisNr
		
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
		
		' The first contact, with function "A", is conditioned on the signal of the target's GBS
		' symbol with value 2.
		Kon_BedSchaltNr = GBS_SigNr(StaZi_GBS_Ziel(ZielGleis))
		
		Kon_BedValue = 2
		P71_KontaktEinfuegen()
		
		' KOGleisNr is reloaded from the shared Aus_GZMS_GAMS coordinates; the second contact
		' below takes its contact address from the switch address plus 2, with AdrInGleis 0.5.
		KOGleisNr = SteuStreck_WSGleisNr(Aus_GZMS_GAMS_X, Aus_GZMS_GAMS_Y)
		Kon_ZielTyp = "M"
		
		Kon_Typ = "W"
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		
		Kon_KontaktAdresseTyp = "M"
		Kon_KontaktAdresse = WSGleisNr + 2
		Kon_AdrInGleis = 0.5
		
		Kon_Richtung = 0
		Kon_Funktion = "F"
		Kon_AnfangOderEnde = "A"
		Kon_Verzoegerung = 0
		Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
	
		' BedSchaltNr and BedValue are zeroed so that the first contact's condition does not carry
		' over into this "F" contact.
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		P71_KontaktEinfuegen()
		
	End Sub
	''' <summary>
	''' Writes one indicator contact ("B") for the signal of GBS symbol 3, triggered at the current
	''' KOGleisNr. The caller must set KOGleisNr first and chooses the function code and condition;
	''' P7085G passes "6" with no condition.
	''' </summary>
	Private Sub P7081_Status(ByVal AnzCode As Char, ByVal BedSchalt As Short, ByVal BedValue As Byte) 'anschalten oder Ausschalten
		
        'Pruefen
		SigLfdNr = GBS_SigNr(3) 'zeigt das Ende der WS an
		
		Kon_ZielTyp = "M"
		Kon_Typ = "B"
		Kon_ZielNr = SigLfdNr
		Kon_ZielAdresse = GBS_GleisNr(3)
		
		Kon_KontaktAdresseTyp = "M"
		Kon_KontaktAdresse = KOGleisNr
		Kon_AdrInGleis = 1
		Kon_Richtung = 0
		
		Kon_Funktion = AnzCode
		Kon_Umkehr = False
		
		Kon_Verzoegerung = 0
		
		Kon_AnfangOderEnde = "A"
		
		Kon_Filter = ""
        Kon_Route = ""
		
		Kon_BedSchaltNr = BedSchalt
		Kon_BedValue = BedValue
		P71_KontaktEinfuegen()
		
	End Sub
	''' <summary>
	''' Reads the condition kind of control cell (x, y) and its first value, which each handler
	''' receives as the route or node number xw. A kind not listed here writes nothing.
	''' </summary>
	Private Sub P7085_GBSSteuerstreckenTeil2(ByVal x As Byte, ByVal y As Byte)
		
        'Anfangen ========================
		BedArt = SteuStreck_BedArt(x, y)
		
		BedValue1 = SteuStreck_BedValue1(x, y)
		BedValue2 = SteuStreck_BedValue2(x, y)
		
		Select Case BedArt
			Case "G" 'Weichenstrasse schalten
				P7085G_WeichenStrasseSchalten(x, y, BedValue1)
			Case "K" 'Bedingung Knoten
				P7085K_BedingungKnoten(x, y, BedValue1)
				
				
			Case "W" 'Bedingung Weiche
				P7085W_BedingungWeiche(x, y, BedValue1)
				
				
			Case "R" 'Reset aus den Signalwarteschleifen
				P7085R_ResetAusSignalWarteschleife(x, y, BedValue1)
				
				
			Case "S" 'Signalfreigabe
				P7085S_SignalFreigabe(x, y, BedValue1)
				
			Case "X" 'warten auf Signalfreigabe
				P7085X_WartenAufSignalFreigabe(x, y, BedValue1)
				
				
			' "Z" and "P" share one handler.
			Case "Z", "P" 'Bedingung Ziel
				
				P7085Z_BedingungZiel(x, y, BedValue1)
				
		End Select
		
	End Sub
	''' <summary>
	''' Writes the contacts that switch route xw, triggered at cell (x, y). The order is: start and
	''' target signals, the target's switching contact, extra horn contacts for a reversing target,
	''' then nodes and "R" switches, then each step with its switch and DKW lantern, and finally
	''' illumination and the yellow lamp. KzFehler ends the method after the step loop or after the
	''' illumination.
	''' </summary>
	Private Sub P7085G_WeichenStrasseSchalten(ByVal x As Byte, ByVal y As Byte, ByVal xw As Short)
        Dim Richtung As Byte
        Dim DKW_GesPaar As Short
        Dim WeichenStrasse_Start As Byte
        Dim WeichenStrasse_Y As Byte
        Dim Start_Schritt As Short
        Dim DKWAbweich As Char
        Dim DKWZufahrt As Char
        Dim OutBufAnfang As String 'Konstante Puffer
        Dim ZufahrtBuf As String
        Dim ZielWeichenStrasse As Byte 'Nummer der Zielweichenstrasse
        Dim ZielNr_Alt As Short
        Dim Es_Wid_Art As Char 'Eingang / Wand oder Weiche Ausfahrt
        Dim Z As Short
        Dim WeiStrKnotenNr As Byte
        Dim Ind As Byte
        Dim i As Short
	
		' Empties this route's reset list; P7085R_ResetAusSignalWarteschleife replays Reset_ZielNr
		' and Reset_ZielAdresse up to this count.
		Reset_Ind(xw) = 0
		KOGleisNr = SteuStreck_WSGleisNr(x, y)
		
		WeichenStrasse_Start = GBS_WeiStra_Start(xw)
		ZielWeichenStrasse = GBS_WeiStra_Ziel(xw)
		
        'Zufahrstrasse einschalten
		SigLfdNr = GBS_SigNr(StaZi_GBS_Start(WeichenStrasse_Start))
		' The start symbol's signal gets function "1", triggered at KOGleisNr of cell (x, y); the
		' next block does the same for the target symbol.
		Kon_ZielTyp = "M"
		Kon_Typ = "B"
		Kon_ZielNr = SigLfdNr
		Kon_ZielAdresse = GBS_GleisNr(StaZi_GBS_Start(WeichenStrasse_Start))
		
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
		P71_KontaktEinfuegen()
		
		SigLfdNr = GBS_SigNr(StaZi_GBS_Ziel(ZielWeichenStrasse))
		Kon_ZielTyp = "M"
		Kon_Typ = "B"
		Kon_ZielNr = SigLfdNr
		Kon_ZielAdresse = GBS_GleisNr(StaZi_GBS_Ziel(ZielWeichenStrasse))
		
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
		P71_KontaktEinfuegen()
		
        'Warteschleife prüfen
		P7081_Status("6", 0, 0)
		
		
        ' ###### Kopieren des Zielgleises mit dem Schaltsignal, Weiche 0 ######
		i = 9001
		KOGleisNr = SteuStreck_WSGleisNr(x, y)
		ZielNr = GBS_WeiStra_Ziel(xw)
		ZielNr_Alt = ZielNr
		
		' SchaltSigNr and SchaltSigGleis are set right before each
		' P7010G_KonBauenUndEinfuegen_TypX call. ZielNr_Alt keeps the original target because
		' ZielNr may be replaced by its partner below.
		SchaltSigNr = ZielRef(ZielNr)
		
		SchaltSigGleis = SteuStreck_WSGleisNr(StaZi_SchaSi_X(ZielNr), StaZi_SchaSi_Y(ZielNr))
		
        'Endweiche schalten, Lok fahrt ein
		P7010G_KonBauenUndEinfuegen_TypX(True, xw)
		ZielWeichenStrasse = GBS_WeiStra_Ziel(xw)
        Symbol = GlAnl_GleisSymbol(StaZi_Gleis_X(ZielWeichenStrasse), StaZi_Gleis_Y(ZielWeichenStrasse))
        Ausrichtung = GlAnl_Ausrichtung(StaZi_Gleis_X(ZielWeichenStrasse), StaZi_Gleis_Y(ZielWeichenStrasse))
		
        'Filtert das obere Ende der schmalen DKW  und das "obere Ende" der Dreiwegweiche
        If StaZi_Gleis_P(ZielNr) = 255 Then
            ' Ist schon in der Endweiche enthalten!!!
        ElseIf Symbol = 12 AndAlso ((Ausrichtung = 0) Or (Ausrichtung = 2)) Then
            ' Reached only for a symbol 12 target with orientation 0 or 2 whose partner value is
            ' not 255. On a reversing track the target switches to its partner, and two horn
            ' contacts follow, each followed by P7010G_Reset(xw). Both are conditioned on the RiUm
            ' signal of the original target with value 2. One fires at the control cell; the other
            ' fires at the original target's track number plus 1.
            If GlAnl_WendeGleis(StaZi_Gleis_X(ZielNr), StaZi_Gleis_Y(ZielNr)) Then
                Partner_ZielNr = StaZi_Gleis_P(ZielNr)
                ZielNr = Partner_ZielNr
                SchaltSigNr = ZielRef(ZielNr)
                SchaltSigGleis = SteuStreck_WSGleisNr(StaZi_SchaSi_X(ZielNr), StaZi_SchaSi_Y(ZielNr))
                KOGleisNr = SteuStreck_WSGleisNr(x, y)
                Kon_ZielTyp = "M"
                Kon_Typ = "X"
                Kon_ZielNr = SchaltSigNr
                Kon_ZielAdresse = SchaltSigGleis
                Kon_KontaktAdresseTyp = "G"
                Kon_KontaktAdresse = KOGleisNr
                Kon_AdrInGleis = 1
                Kon_Richtung = 0
                Kon_Funktion = "H" 'Hupen
                Kon_Umkehr = False
                Kon_Verzoegerung = 0
                Kon_AnfangOderEnde = "A"
                Kon_Filter = ""
                Kon_Route = ""
                Kon_BedSchaltNr = GBS_SigNr(StaZi_GBS_RiUm(ZielWeichenStrasse))
                Kon_BedValue = 2
                Kon_Signal = ""
                P71_KontaktEinfuegen()
                P7010G_Reset(xw)

                ' Example: if the original target track has number 40, this second horn contact
                ' fires at 41.
                GleisNr = GlAnl_GleisNummer(StaZi_Gleis_X(ZielNr_Alt), StaZi_Gleis_Y(ZielNr_Alt))
                GleisNr = GleisNr + 1
                Kon_ZielTyp = "M"
                Kon_Typ = "X"
                Kon_ZielNr = SchaltSigNr
                Kon_ZielAdresse = SchaltSigGleis
                Kon_KontaktAdresseTyp = "G"
                Kon_KontaktAdresse = GleisNr
                Kon_AdrInGleis = 1
                Kon_Richtung = 0
                Kon_Funktion = "H" 'Hupen
                Kon_Umkehr = False
                Kon_Verzoegerung = 0
                Kon_AnfangOderEnde = "A"
                Kon_Filter = ""
                Kon_Route = ""
                Kon_BedSchaltNr = GBS_SigNr(StaZi_GBS_RiUm(ZielNr_Alt))
                Kon_BedValue = 2
                Kon_Signal = ""
                P71_KontaktEinfuegen()
                P7010G_Reset(xw)
            End If
        End If
        ' *** Weichen in den Weichenstrassen schalten ***
        For Ind = 0 To GBS_WeiStra_Knoten_Dim
            ' Zero entries are empty slots. A node is switched only if it has more than one count
            ' in Kno_AnzProKnoten, or if GBS is wanted without DiPla analogy.
            If GBS_WeiStra_Knoten(xw, Ind) <> 0 Then
                If Kno_AnzProKnoten(GBS_WeiStra_Knoten(xw, Ind)) > 1 Or (Not GlAnl_GBS_DiPlaAnalogie And GBS_Gewuenscht) Then
                    KnotenNr = GBS_WeiStra_Knoten(xw, Ind)
                    SchaltSigNr = KnoRef_SchaZiNr(KnotenNr)
                    SchaltSigGleis = SteuStreck_WSGleisNr(KnoRef_SchaZiGl_X(KnotenNr), KnoRef_SchaZiGl_Y(KnotenNr))
                    P7010G_KonBauenUndEinfuegen_TypX(True, xw)
                End If
            End If
        Next
        For Ind = 0 To GBS_WeiStra_Weichen_Dim
            If GBS_WeiStra_Weichen(xw, Ind) <> 0 Then
                If Wei_AnzProWeiche(GBS_WeiStra_Weichen(xw, Ind)) > 1 Or (Not GlAnl_GBS_DiPlaAnalogie And GBS_Gewuenscht) Then
                    ' Of the route's switches that pass the count test, only those recorded with
                    ' status "R" get a contact here.
                    If GBS_WeiStra_WeiStat(xw, Ind) = "R" Then
                        WeicheNr = GBS_WeiStra_Weichen(xw, Ind)
                        SchaltSigNr = WeiRef_SchaZiNr(WeicheNr)
                        SchaltSigGleis = SteuStreck_WSGleisNr(WeiRef_SchaZiGl_X(WeicheNr), WeiRef_SchaZiGl_Y(WeicheNr))
                        P7010G_KonBauenUndEinfuegen_TypX(True, xw)
                    End If
                End If
            End If
        Next
        ' ###### Alle Weichen der WS schalten, die Ausgerichtet stehen
        OutBufAnfang = "      "
        ZufahrtBuf = "   "
        ' At most 256 steps are read from the route's first step. An X value of 128 or 255 ends
        ' the list and jumps to sBesetzen. On both exits, i - 1 is the step before the end marker
        ' or the last step of a full run; the yellow lamp code relies on this.
        For i = GBS_WeiStra_ErstStep(xw) To GBS_WeiStra_ErstStep(xw) + 255
            If GBS_WeiStep_X(i) = 128 Or GBS_WeiStep_X(i) = 255 Then
                GoTo sBesetzen
            End If

            Symbol = GlAnl_GleisSymbol(GBS_WeiStep_X(i), GBS_WeiStep_Y(i)) 'Weiche(n) schalten "V"
            Ausrichtung = GlAnl_Ausrichtung(GBS_WeiStep_X(i), GBS_WeiStep_Y(i))
            DKW_GesPaar = GlAnl_DKWLatNr(GBS_WeiStep_X(i), GBS_WeiStep_Y(i))
            DKWAbweich = GlAnl_DKWLat(GBS_WeiStep_X(i), GBS_WeiStep_Y(i))
            ' A DKW deviation of "A" is handled like "R" from here on.
            If DKWAbweich = "A" Then
                DKWAbweich = "R"
            End If
            ' Symbol and orientation of the route's start track; these are the same for every
            ' step.
            Richtung = GlAnl_GleisSymbol(StaZi_Gleis_X(GBS_WeiStra_Start(xw)), StaZi_Gleis_Y(GBS_WeiStra_Start(xw))) 'Ausgang
            WeichenStrasse_Y = GlAnl_Ausrichtung(StaZi_Gleis_X(GBS_WeiStra_Start(xw)), StaZi_Gleis_Y(GBS_WeiStra_Start(xw)))
            ' The first step has no predecessor, so it enters as "M" with start step 0; later
            ' steps take the previous step's W value and their own index.
            If i <> GBS_WeiStra_ErstStep(xw) Then
                Es_Wid_Art = GBS_WeiStep_W(i - 1)
                Start_Schritt = i
            Else
                Es_Wid_Art = "M"
                Start_Schritt = 0
            End If
            ' P79 is given the entry context together with DKWZufahrt, which P78 and P80 then use
            ' for this step.
            P79_WegEingangErmitteln(Start_Schritt, Richtung, WeichenStrasse_Y, GBS_WeiStep_R(i), Es_Wid_Art, DKWZufahrt)
            ' Steps marked "A" or "V" get a switching contact from P78 in mode "A". Symbols 9 and
            ' 10 are entered in the running schema under their running switch id; other symbols
            ' are entered under WeicheNr.
            If GBS_WeiStep_V(i) = "A" Or GBS_WeiStep_V(i) = "V" Then
                Kon_ZielTyp = "G"
                Kon_Typ = "W"
                P78_WchGleisNrErmitteln("A", GBS_WeiStep_X(i), GBS_WeiStep_Y(i), Symbol, Ausrichtung, GBS_WeiStep_R(i), DKWZufahrt, GBS_WeiStep_W(i), WeicheNr, GleisNr, Funktion)
                Kon_ZielNr = WeicheNr
                Kon_ZielAdresse = GleisNr
                P7010G_KonBauenUndEinfuegen_TypW(Funktion)
                If Symbol = 9 Or Symbol = 10 Then
                    Z = GlAnl_LfdWeicheId(GBS_WeiStep_X(i), GBS_WeiStep_Y(i))
                Else
                    Z = WeicheNr
                End If
                P72_WeichenFahrSchemaVerwalten(0, Z, Symbol, Ausrichtung, GBS_WeiStep_R(i), GBS_WeiStep_W(i))
            End If
            ' A symbol 10 with lanterns enabled gets a lantern contact for the crossing pair
            ' DKW_GesPaar at the track number plus 6 or 7. Orientations 0 and 3 use +6 for
            ' deviation "L", orientations 1 and 2 use +7 for "L", and the other deviation takes
            ' the other offset. Example: track 100, orientation 2, deviation "R" gives 106.
            ' BedSchaltNr and BedValue are not set here and keep their previous values.
            If Symbol = 10 And BS1_DKW_Laterne Then
                P80_SchaltParameterDKW(Ausrichtung, DKWAbweich, GBS_WeiStep_R(i), DKWZufahrt, GBS_WeiStep_W(i), Funktion)
                Kon_ZielTyp = "G"
                Kon_Typ = "S" ' Laterne
                GleisNr = GlAnl_GleisNummer(GBS_WeiStep_X(i), GBS_WeiStep_Y(i))
                Kon_ZielNr = DKW_GesPaar
                Select Case Ausrichtung
                    Case 0, 3
                        If DKWAbweich = "L" Then
                            Kon_ZielAdresse = GleisNr + 6
                        Else
                            Kon_ZielAdresse = GleisNr + 7
                        End If
                    Case 1, 2
                        If DKWAbweich = "L" Then
                            Kon_ZielAdresse = GleisNr + 7
                        Else
                            Kon_ZielAdresse = GleisNr + 6
                        End If
                End Select
                Kon_KontaktAdresseTyp = "M"
                Kon_KontaktAdresse = KOGleisNr
                Kon_AdrInGleis = 1
                Kon_Richtung = 0
                Kon_Funktion = Funktion
                Kon_AnfangOderEnde = "A"
                Kon_Verzoegerung = 0
                Kon_Umkehr = False
                Kon_Filter = ""
                Kon_Route = ""
                Kon_Signal = ""
                Kon_SigHalt = 2
                Kon_SigFahrt = 1
                P71_KontaktEinfuegen()
            End If
            ' Passed switches are handled when KzPassWeichenSchalten is set or for symbols 8, 9
            ' and 11. Inside, the step must be marked "P" or be symbol 9 or 10, so a symbol 10
            ' enters only with the flag set. Symbols 1, 2, 8 and 11 get no contact but are still
            ' entered in the schema.
            If KzPassWeichenSchalten Or Symbol = 8 Or Symbol = 9 Or Symbol = 11 Then
                If GBS_WeiStep_V(i) = "P" Or Symbol = 9 Or Symbol = 10 Then
                    Kon_ZielTyp = "G"
                    Kon_Typ = "W"
                    P78_WchGleisNrErmitteln("P", GBS_WeiStep_X(i), GBS_WeiStep_Y(i), Symbol, Ausrichtung, GBS_WeiStep_R(i), DKWZufahrt, GBS_WeiStep_W(i), WeicheNr, GleisNr, Funktion)
                    If Symbol = 9 Or Symbol = 10 Then
                        Z = GlAnl_LfdWeicheId(GBS_WeiStep_X(i), GBS_WeiStep_Y(i))
                    Else
                        Z = WeicheNr
                    End If
                    If Symbol <> 1 And Symbol <> 2 And Symbol <> 8 And Symbol <> 11 Then
                        Kon_ZielNr = WeicheNr
                        Kon_ZielAdresse = GleisNr
                        P7010G_KonBauenUndEinfuegen_TypW(Funktion)
                    End If
                    P72_WeichenFahrSchemaVerwalten(0, Z, Symbol, Ausrichtung, GBS_WeiStep_R(i), GBS_WeiStep_W(i))
                End If
            End If
        Next i
        ' A fault flag raised during the loop ends the method before the route is illuminated.
        If KzFehler = True Then Exit Sub
sBesetzen:
        ' Illuminates the route in mode "G" with the values of the last step processed; a KzFehler
        ' set there ends the method as well.
        P7087_GBSAusleuchten_Aktiv(xw, WeichenStrasse_Start, ZielWeichenStrasse, Richtung, WeichenStrasse_Y, Es_Wid_Art, DKWZufahrt, OutBufAnfang, "G")
        If KzFehler = True Then Exit Sub
        'P084B_Gelb
        If GBS_WeiStep_R(i - 1) = "W" Then
            ' The yellow lamp belongs to the node symbol beside the last step: one column left
            ' when its R value is "W", otherwise one column right. Example: a last step at X = 20
            ' with "W" gives column 19.
            WeiStrKnotenNr = GBS_WeiStep_X(i - 1) - 1
        Else
            WeiStrKnotenNr = GBS_WeiStep_X(i - 1) + 1
        End If
        SigLfdNr = GBS_SigNr(GlAnl_GBS_Symbol(WeiStrKnotenNr, GBS_WeiStep_Y(i - 1)))
        Kon_ZielTyp = "M"
        Kon_Typ = "B"
        Kon_ZielNr = SigLfdNr
        ' The lamp contact, function "2", is addressed at the start symbol's track.
        ' P7087A_GelbAusleuchtungSpeichern then stores that signal and address for route xw.
        Kon_ZielAdresse = GBS_GleisNr(StaZi_GBS_Start(WeichenStrasse_Start))
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "2"
        Kon_Umkehr = False
        Kon_Verzoegerung = 0
        Kon_AnfangOderEnde = "A"
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        P71_KontaktEinfuegen()

        P7087A_GelbAusleuchtungSpeichern(xw, SigLfdNr, Kon_ZielAdresse)

    End Sub
    ''' <summary>
    ''' Writes one "F" contact for the switch in the cell below (y + 1), triggered at cell (x, y)
    ''' and conditioned on the node's switching target KnoRef_SchaZiNr(n), then calls
    ''' P7086_BedingungZuruecksetzen. n holds the node number xw as a Byte.
    ''' </summary>
    Private Sub P7085K_BedingungKnoten(ByVal x As Byte, ByVal y As Byte, ByVal xw As Short)
        'man könnte hier auch den Knoten einfügen
        Dim n As Byte = xw
        KOGleisNr = SteuStreck_WSGleisNr(x, y)
        WSGleisNr = SteuStreck_WSGleisNr(x, y + 1)
        WSWeicheNr = SteuStreck_WSWeicheNr(x, y + 1)
        WSBedGrust = SteuStreck_BedGrust(x, y + 1)
	
        ' *** WS schalten und rücksetzen ***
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
        Kon_BedSchaltNr = KnoRef_SchaZiNr(n)
        Kon_BedValue = 0 '0 = Fahrstraße offen
        P71_KontaktEinfuegen()
        P7086_BedingungZuruecksetzen()
		
    End Sub
    ''' <summary>
    ''' Undoes route xw using the cells above the control cell. The switch in row y - 1 is reset,
    ''' conditioned on GBS symbol 2's signal with value 2, and the same contact is repeated from row
    ''' y - 2 with function "A". Then come the reset list, symbol 2's registration, the Leucht
    ''' entries and the registration switch. Each later contact changes only the fields it names, so
    ''' the rest flow on from the contact before.
    ''' </summary>
    Private Sub P7085R_ResetAusSignalWarteschleife(ByVal x As Byte, ByVal y As Byte, ByVal xw As Short)
        Dim i As Short

        KOGleisNr = SteuStreck_WSGleisNr(x, y)
		
        ' *** WS schalten und rücksetzen ***
        WSGleisNr = SteuStreck_WSGleisNr(x, y - 1)
        WSWeicheNr = SteuStreck_WSWeicheNr(x, y - 1)
        WSBedGrust = SteuStreck_BedGrust(x, y - 1)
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
        Kon_BedSchaltNr = GBS_SigNr(2)
        Kon_BedValue = 2
        P71_KontaktEinfuegen()
        '*** Zwischensignal schalten ***
        KOGleisNr = SteuStreck_WSGleisNr(x, y - 2)
        ' Only contact address, function and condition change; Typ, ZielNr and ZielAdresse stay
        ' those of the switch above.
        Kon_KontaktAdresse = KOGleisNr
        Kon_Funktion = "A"
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        P71_KontaktEinfuegen()
        ' *** Schaltsignale und Wechselverkehrsamplen rücksetzen ***
        For i = 0 To Reset_Ind(xw) - 1
            ' Each entry keeps Typ "W" and the row y - 2 contact address from above. SigHalt 2 and
            ' SigFahrt 1 stay set for later contacts until changed.
            Kon_ZielNr = Reset_ZielNr(xw, i)
            Kon_ZielAdresse = Reset_ZielAdresse(xw, i)
            Kon_Funktion = "F"
            Kon_SigHalt = 2
            Kon_SigFahrt = 1
            P71_KontaktEinfuegen()
        Next
        '*** Leuchtmelder an der WS-Anmeldeweiche löschen ***
        SigLfdNr = GBS_SigNr(2)
        Kon_Typ = "B"
        Kon_ZielNr = SigLfdNr
        Kon_ZielAdresse = GBS_GleisNr(2)
        Kon_KontaktAdresseTyp = "M"
        Kon_Funktion = "1" 'Signalanmeldung löschen
        ' Halt and Fahrt are swapped against the reset contacts and stay that way for the Leucht
        ' loop.
        Kon_SigHalt = 1
        Kon_SigFahrt = 2
        P71_KontaktEinfuegen()
        '*** Anmelder der Weiterfahrtsignale löschen, Ausfahrtsignal (Zwischensignal) gelöscht ***
        For i = 0 To Leucht_Ind(xw) - 1
            ' Leucht entries reuse Typ "B", contact type "M" and the swapped Halt and Fahrt values
            ' of the contact above.
            Kon_ZielNr = Leucht_SigLfdNr(xw, i)
            Kon_ZielAdresse = Leucht_ZielAdresse(xw, i)
            Kon_Funktion = "1" 'Signalanmeldung löschen
            P71_KontaktEinfuegen()
        Next i
        ' *** Vorsignalschutz rücksetzen ***
        WSGleisNr = SteuStreck_WSGleisNr(GBS_WeiStra_AnmWeich_X(xw), GBS_WeiStra_AnmWeich_Y(xw))
        ' The route's registration switch is reset without a condition and is still triggered at
        ' the row y - 2 address.
        WSWeicheNr = SteuStreck_WSWeicheNr(GBS_WeiStra_AnmWeich_X(xw), GBS_WeiStra_AnmWeich_Y(xw))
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
        P71_KontaktEinfuegen()
    End Sub

End Class
