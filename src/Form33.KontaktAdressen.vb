' Works out contact addresses, directions and switch data for the track plan of the form. P74
' returns the position inside a start or target track and the direction of travel, and caches both
' per start track in the StaZi Anmeld or Abmeld arrays so that later calls reuse them. P76 derives
' the direction, a begin/end flag and a head-track offset for possible target tracks. P75, P78 and
' P80 build a short text key with Mid, find the first table row that starts with it and read
' single characters from that row. P78 and P80 report a missing row through P98/P99 and set
' KzFehler. GleisRicht is form-level state that P74 and P76 set to "O" or "W" and then read within
' the same call.
Partial Public Class Form33
	Inherits System.Windows.Forms.Form

#Region "Variable und Konstantendefinitionen"


    ''' <summary>
    ''' Holds "O" or "W" as assigned in P74 and P76, and keeps its last value between calls; P76
    ''' leaves it untouched for symbol 12.
    ''' </summary>
    Dim GleisRicht As Char


    ''' <summary>
    ''' Rows are matched by their first five characters in P80, and character 7 carries the
    ''' switching function; P80 reads indices 0 to 63, so at least 64 rows must be loaded first.
    ''' </summary>
    Dim SchaScheDKW() As String

#End Region

#Region "Unterprogramme:"


	''' <summary>
	''' Funkt "A" uses the Anmeld cache and any other value uses Abmeld, keyed by
	''' DiPla_StartGleis(d); Lage "E" takes the branch for elements outside the signal-box area;
	''' results come back through AdrInGleis and Richtung.
	''' </summary>
	Private Sub P74_KontaktAdrStartGleis(ByVal Funkt As Char, ByVal Lage As Char, ByVal d As Byte, ByVal x As Byte, ByVal y As Byte, ByVal GleisSymbol As Byte, ByVal GleisAusr As Byte, ByVal StartGleisNr As Short, ByRef AdrInGleis As Single, ByRef Richtung As Byte)
        'Description: AdrInGleis wird in Abhängigkeit der Fahrtrichtung ermittelt

		Dim fwd As Boolean
		Dim sym As Byte
		Dim GlNr As Short
		Dim ausr As Byte
		Dim symx As Byte


		GlNr = StartGleisNr

		If Lage = "E" Then

			'Planelement befindet sich nicht im Gleisbildstellwerksbereich

			If GleisSymbol = 12 Then

				'Start- bzw. Zielgleis ist Endgleis
				Richtung = 0
				' For an end track outside the area, orientations 0 and 2 pass "S" to P85 and the
				' others pass "N"; the address is then the last-but-one position, e.g. GleisKap 6
				' gives 5, and Richtung is 0.
				If GleisAusr = 0 Or GleisAusr = 2 Then
					P85_GleisendenFestlegen(GleisSymbol, "S")
				Else
					P85_GleisendenFestlegen(GleisSymbol, "N")
				End If
				' Every read of GleisKap in this method follows a P85_GleisendenFestlegen call, so
				' that order must be kept.
				AdrInGleis = GleisKap - 1

				'Vormerken auf StaZi Start- bzw. Zielgleis
				StaZi_KontaktAdrAbmeld(DiPla_StartGleis(d)) = AdrInGleis

				'ermitteln nächster Bereich
				If GleisAusr = 0 Or GleisAusr = 1 Then
					GleisRicht = "O"
				Else
					GleisRicht = "W"
				End If

			Else

				' A stored address of 0.0 counts as "not yet computed". Any non-zero entry skips
				' the computation and is written back unchanged at VormMarkExtern.
				If Funkt = "A" Then
					If StaZi_KontaktAdrAnmeld(DiPla_StartGleis(d)) <> 0.0 Then
						AdrInGleis = StaZi_KontaktAdrAnmeld(DiPla_StartGleis(d))
						Richtung = StaZi_KontRichtAnmeld(DiPla_StartGleis(d))
						GoTo VormMarkExtern
					End If
				Else
					If StaZi_KontaktAdrAbmeld(DiPla_StartGleis(d)) <> 0.0 Then
						AdrInGleis = StaZi_KontaktAdrAbmeld(DiPla_StartGleis(d))
						Richtung = StaZi_KontRichtAbmeld(DiPla_StartGleis(d))
						GoTo VormMarkExtern
					End If
				End If

				'ermitteln nächster Bereich
				If Funkt = "C" Then
					' With Funkt "C", GleisRicht follows GleisAusr alone: 0 or 1 gives "O",
					' anything else "W". The symbol and orientation of the plan cell (x, y) are
					' kept for the Select below.
					sym = GlAnl_GleisSymbol(x, y)
					ausr = GlAnl_Ausrichtung(x, y)
					symx = sym
					If ausr = 0 Or ausr = 1 Then
						If GleisAusr = 0 Or GleisAusr = 1 Then
							GleisRicht = "O"
						Else
							GleisRicht = "W"
						End If
					Else
						If GleisAusr = 0 Or GleisAusr = 1 Then
							GleisRicht = "O"
						Else
							GleisRicht = "W"
						End If
					End If
				Else
					' When x is the west end track of row y, the track runs east ("O"); otherwise
					' west. The passed symbol then drives the Select.
					If GlAnl_EndGleiseWest(y) = x Then
						GleisRicht = "O"
					Else
						GleisRicht = "W"
					End If
					symx = GleisSymbol
				End If

				'Ermitteln, wo Start- bzw. Zielgleis endet und Fahrtrichtung
				Select Case symx
					' The address is 1 with Richtung 1 when direction and orientation point the
					' same way. Example: "O" with GleisAusr 2 gives 1 and 1, while "O" with
					' GleisAusr 0 gives GleisKap - 1 and Richtung 0.
					Case 0, 2
						If GleisRicht = "O" Then
							If GleisAusr = 2 Or GleisAusr = 3 Then
								AdrInGleis = 1
								Richtung = 1
							Else
								P85_GleisendenFestlegen(GleisSymbol, "A")
								AdrInGleis = GleisKap - 1
								Richtung = 0
							End If
						Else
							If GleisAusr = 2 Or GleisAusr = 3 Then
								P85_GleisendenFestlegen(GleisSymbol, "A")
								AdrInGleis = GleisKap - 1
								Richtung = 0
							Else
								AdrInGleis = 1
								Richtung = 1
							End If
						End If

					' GleisSymbol 14 can only reach this case under Funkt "C", where symx comes
					' from the plan cell; the platform ends use address 3 or GleisKap - 4.
					Case 3
						If GleisSymbol = 14 Then
							If ausr = 0 Or ausr = 1 Then
								AdrInGleis = 1
								Richtung = 1
							Else
								P85_GleisendenFestlegen(GleisSymbol, "X")
								AdrInGleis = GleisKap - 4
								Richtung = 0
							End If
						ElseIf GleisRicht = "W" Then
							If ausr = 0 Or ausr = 1 Then
								AdrInGleis = 3
								Richtung = 0
							Else
								P85_GleisendenFestlegen(GleisSymbol, "A")
								AdrInGleis = GleisKap - 4
								Richtung = 1
							End If
						Else
							If ausr = 0 Or ausr = 1 Then
								P85_GleisendenFestlegen(GleisSymbol, "A")
								AdrInGleis = GleisKap - 4
								Richtung = 1
							Else
								AdrInGleis = 3
								Richtung = 0
							End If
						End If

					' The address is the first entry of GlSym_BahnstGlTeile converted to Single.
					Case 14
						AdrInGleis = Convert.ToSingle(GlSym_BahnstGlTeile(0))
						Richtung = 0
				End Select

' Both the cached path and the computed path store the address and the direction back into the
' cache selected by Funkt.
VormMarkExtern:

				If Funkt = "A" Then
					StaZi_KontaktAdrAnmeld(DiPla_StartGleis(d)) = AdrInGleis
					StaZi_KontRichtAnmeld(DiPla_StartGleis(d)) = Richtung
				Else
					StaZi_KontaktAdrAbmeld(DiPla_StartGleis(d)) = AdrInGleis
					StaZi_KontRichtAbmeld(DiPla_StartGleis(d)) = Richtung
				End If

			End If

		ElseIf GleisSymbol = 12 Then

			'Start- bzw. Zielgleis ist Endgleis
			'(Kontakt GlnrXX hat immer 1 vor, da ein Endgleis als abgemeldet angenommen wird)

			'Ermitteln der Fahrtrichtung, die links endet, auf Startgleis bzw. Zielgleis (wird immer versorgt)
			P88_PruefungAufWendeFolge(d, fwd)
			' Inside the area an end track always gets address 1; only the direction depends on
			' P88_PruefungAufWendeFolge, and only the Anmeld address is stored.
			If fwd Then
				Richtung = 1
			Else
				Richtung = 0
			End If
			AdrInGleis = 1

			'Vormerken auf StaZi Start- bzw. Zielgleis
			StaZi_KontaktAdrAnmeld(DiPla_StartGleis(d)) = AdrInGleis

			'ermitteln nächster Bereich
			If GleisAusr = 0 Or GleisAusr = 1 Then
				GleisRicht = "O"
			Else
				GleisRicht = "W"
			End If

		Else


			If Funkt = "A" Then
				If StaZi_KontaktAdrAnmeld(DiPla_StartGleis(d)) <> 0.0 Then
					AdrInGleis = StaZi_KontaktAdrAnmeld(DiPla_StartGleis(d))
					Richtung = StaZi_KontRichtAnmeld(DiPla_StartGleis(d))
					GoTo VormMark
				End If
			Else
				If StaZi_KontaktAdrAbmeld(DiPla_StartGleis(d)) <> 0.0 Then
					AdrInGleis = StaZi_KontaktAdrAbmeld(DiPla_StartGleis(d))
					Richtung = StaZi_KontRichtAbmeld(DiPla_StartGleis(d))
					GoTo VormMark
				End If
			End If

			'ermitteln nächster Bereich
			If GlAnl_EndGleiseWest(y) = x Then
				GleisRicht = "O"
			Else
				GleisRicht = "W"
			End If

			'Ermitteln, wo Start- bzw. Zielgleis mit positionsabhängiger Adresse endet und Fahrtrichtung
			Select Case GleisSymbol
				Case 0, 2
					If GleisRicht = "O" Then
						If GleisAusr = 0 Or GleisAusr = 1 Then
							'Adr 1 liegt zugewandt rechts
							'--> Aufnahmetechnisches Ende
							AdrInGleis = 1
							Richtung = 0
						Else
							'Adr 1 liegt abgewandt rechts
							'--> Stellwerksende
							P85_GleisendenFestlegen(GleisSymbol, "A")
							AdrInGleis = GleisKap - 1
							Richtung = 1
						End If
					Else
						If GleisAusr = 0 Or GleisAusr = 1 Then
							'--> Stellwerksende
							P85_GleisendenFestlegen(GleisSymbol, "A")
							AdrInGleis = GleisKap - 1
							Richtung = 1
						Else
							'--> Aufnahmetechnisches Ende
							AdrInGleis = 1
							Richtung = 0
						End If
					End If

				' A platform gets address 1 and Richtung 0 whatever its direction. Symbols without
				' a case keep the incoming AdrInGleis and Richtung, and these are still cached at
				' VormMark.
				Case 3
					'--> Aufnahmetechnisches Ende
					AdrInGleis = 1
					Richtung = 0
			End Select

VormMark:

			If Funkt = "A" Then
				StaZi_KontaktAdrAnmeld(DiPla_StartGleis(d)) = AdrInGleis
				StaZi_KontRichtAnmeld(DiPla_StartGleis(d)) = Richtung
			Else
				StaZi_KontaktAdrAbmeld(DiPla_StartGleis(d)) = AdrInGleis
				StaZi_KontRichtAbmeld(DiPla_StartGleis(d)) = Richtung
			End If

		End If


	End Sub

    ''' <summary>
    ''' The key is s as two digits plus a. In the first matching WeichenTab row, the 29 characters
    ''' from position 13 hold 5-character groups per y: for y = 2, characters 6 to 9 give g, pos,
    ''' Richtung and GLT. If no row matches, the outputs keep their values.
    ''' </summary>
    Private Sub P75_FreigabeKontaktPosition(ByVal s As Byte, ByVal a As Byte, ByVal y As Byte, ByRef g As Byte, ByRef pos As Char, ByRef GLT As Char)
        'Description: Die Vorbelegung den Kontaktadressen in Abhängigkeit der Lage der Hauptgleisstrecke wird ermitttelt


        Dim Verglei As String = "   "
        Dim TabZeile As String
        Dim k As Byte
        Mid(Verglei, 1, 2) = s.ToString("00")
        Mid(Verglei, 3, 1) = a.ToString

        For k = 0 To WeichenTab_Dim - 1
            If Verglei = Mid(WeichenTab(k), 1, 3) Then
                TabZeile = Mid(WeichenTab(k), 13, 29)
                g = Mid(TabZeile, 1 + (y - 1) * 5, 1)
                pos = Mid(TabZeile, 2 + (y - 1) * 5, 1)
                Richtung = Mid(TabZeile, 3 + (y - 1) * 5, 1)
                GLT = Mid(TabZeile, 4 + (y - 1) * 5, 1)
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Symbol 12 returns at once with Richtung 0 and "E", plus an offset of 2 for orientations 0
    ''' and 2. For other symbols the orientation tests read GleisAusr, GleisAusrPlus and
    ''' GleisAusrMinus, not the Ausrichtung parameter.
    ''' </summary>
    Private Sub P76_AdrGleisZiele(ByRef x As Byte, ByRef y As Byte, ByRef Symbol As Byte, ByRef Ausrichtung As Byte, ByRef Richtung As Byte, ByRef KzAnfEnde As Char, ByRef KopfgleisVersatz As Short)
        'Description: Potentielle Zielgleisadressen werden aufgrund des Charakters eines Gleises ermittelt
        '          dieses setzt sich zusammen aus: Richtung
        '                                 und Länge des Gleises

        KopfgleisVersatz = 0

        If Symbol = 12 Then
            Richtung = 0
            If Ausrichtung = 0 Or Ausrichtung = 2 Then
                KopfgleisVersatz = 2
            End If
            KzAnfEnde = "E"
            GoTo ZielMark
        ElseIf Symbol = 3 Then
            If GleisAusr = 0 Or GleisAusr = 1 Then
                GleisRicht = "W"
            Else
                GleisRicht = "O"
            End If
        Else
            If GlAnl_EndGleiseWest(y) = x Then
                GleisRicht = "O"
            Else
                GleisRicht = "W"
            End If
        End If

        Select Case GleisRicht    '--> Richtung der Gleise ohne Berücksichtigung von Endgleis oder Bahnsteig

            Case "O"

                Select Case Symbol
                    Case 0, 2
                        'Gleissymbole, die von West nach Ost bzw. Ost nach West und in alle Richtungen enden

                        Select Case GleisAusr

                            Case 0, 1
                                'Gleissymbol liegt zugewandt links
                                'nur aufnahmetechnisches Ende möglich
                                Richtung = 1
                                KzAnfEnde = "A"

                            Case 2, 3
                                'Gleissymbol liegt abgewandt links
                                Richtung = 0
                                KzAnfEnde = "E"
                        End Select


                    Case 3
                        'Bahnsteig
                        If GlAnl_GleisSymbol(x + 1, y) = 14 Then
                            ' If the east neighbour cell holds symbol 14, the offset is that
                            ' symbol's part count GlSym_AnzGlTyp(14, 0); otherwise it is one cell.
                            KopfgleisVersatz = GlSym_AnzGlTyp(14, 0)
                        Else
                            KopfgleisVersatz = 1
                        End If

                        Select Case GleisAusrPlus

                            Case 0, 1
                                'stw. Ende
                                Richtung = 0
                                KzAnfEnde = "E"

                            Case 2, 3
                                'auft. Ende
                                Richtung = 1
                                KzAnfEnde = "A"

                        End Select

                End Select


            Case "W"

                Select Case Symbol
                    Case 0, 2

                        Select Case GleisAusr

                            Case 0, 1
                                'nur stw. Ende möglich
                                Richtung = 0
                                KzAnfEnde = "E"

                            Case 2, 3
                                Richtung = 1
                                KzAnfEnde = "A"

                        End Select

                    Case 3
                        'Bahnsteig
                        If GlAnl_GleisSymbol(x - 1, y) = 14 Then
                            ' The west side uses the same counts with a negative sign, e.g. 3
                            ' becomes -3, and -1 when there is no symbol 14 neighbour.
                            KopfgleisVersatz = GlSym_AnzGlTyp(14, 0) * -1
                        Else
                            KopfgleisVersatz = -1
                        End If

                        Select Case GleisAusrMinus

                            Case 0, 1
                                Richtung = 1
                                KzAnfEnde = "A"

                            Case 2, 3
                                Richtung = 0
                                KzAnfEnde = "E"

                        End Select
                End Select

        End Select

ZielMark:


    End Sub

    ''' <summary>
    ''' Scans the whole grid column by column. Every cell with a non-zero switch id registers that
    ''' id and stores its coordinates, so when an id spans several cells the last cell scanned wins.
    ''' </summary>
    Private Sub P77_WeichenReferenzErstellen()

        Dim Referenz As Short
        Dim xkoor As Byte
        Dim ykoor As Byte

        For xkoor = Glx_Low To Glx_High
            For ykoor = Gly_Low To Gly_High
                If GlAnl_LfdWeicheId(xkoor, ykoor) Then
                    Referenz = GlAnl_LfdWeicheId(xkoor, ykoor)
                    P3210_Index_Wei_IndEinstellen(Referenz) 'Einstellen der lfd. Nummer

                    Wei_PosX(GlAnl_LfdWeicheId(xkoor, ykoor)) = xkoor   'dazugehörigen Koordinaten merken
                    Wei_PosY(GlAnl_LfdWeicheId(xkoor, ykoor)) = ykoor

                    ' And binds tighter than Or, so the cell is marked when the switch has more
                    ' than one entry, or when GBS is wanted without the DiPla analogy.
                    If Wei_AnzProWeiche(GlAnl_LfdWeicheId(xkoor, ykoor)) > 1 Or GlAnl_GBS_DiPlaAnalogie = False And GBS_Gewuenscht Then
                        ' werden keine tabellierten Weichen verwendet, andere Kombinationen ungültig
                        GlAnl_ZielKonflikt(xkoor, ykoor) = True
                    End If

                End If
            Next
        Next


    End Sub

    ''' <summary>
    ''' The key is built from the two-digit symbol, orientation, route direction, entry and exit. On
    ''' a match, Funkt "A" reads row characters 7 to 9 and other values read 10 to 12, adding the
    ''' digits to the cell's switch id and track number: id 40 and track 12 with digits "1" and "0"
    ''' give 41 and 12.
    ''' </summary>
    Private Sub P78_WchGleisNrErmitteln(ByVal Funkt As Char, _
                                        ByRef x As Byte, _
                                        ByRef y As Byte, _
                                        ByRef Symbol As Byte, _
                                        ByRef Ausrichtung As Byte, _
                                        ByRef WegRichtung As Char, _
                                        ByRef WegEingang As Char, _
                                        ByRef WegAusgang As Char, _
                                        ByRef WeicheNr As Short, _
                                        ByRef GleisNr As Short, _
                                        ByRef Funktion As Char)

        'Description: aus der Gleisanlage wird die Weichennr. ermittelt, zu welcher das Planelement gehört
        '          außerdem wird die Gleisnr. des Planelements ermittelt

        Dim GlNr As Short
        Dim ZwiElem As Byte
        Dim Key As String
        Dim Referenz As Short = GlAnl_LfdWeicheId(x, y)

        GlNr = GlAnl_GleisNummer(x, y)


        'Reservieren eines Platzes der Gleisstruktur (Typ+Richtung)
        Key = "      "
        Mid(Key, 1, 2) = Symbol.ToString("00")
        Mid(Key, 3, 1) = Ausrichtung
        Mid(Key, 4, 1) = WegRichtung
        Mid(Key, 5, 1) = WegEingang
        Mid(Key, 6, 1) = WegAusgang

        For ZwiElem = 0 To WeichenTab_Ind - 1	'suchen im Feld in Schleife
            If Key = Mid(WeichenTab(ZwiElem), 1, 6) Then
                If Funkt = "A" Then
                    WeicheNr = Referenz + CByte(Mid(WeichenTab(ZwiElem), 7, 1))
                    GleisNr = GlNr + CByte(Mid(WeichenTab(ZwiElem), 8, 1))
                    Funktion = Mid(WeichenTab(ZwiElem), 9, 1)
                Else
                    WeicheNr = Referenz + CByte(Mid(WeichenTab(ZwiElem), 10, 1))
                    GleisNr = GlNr + CByte(Mid(WeichenTab(ZwiElem), 11, 1))
                    Funktion = Mid(WeichenTab(ZwiElem), 12, 1)
                End If
				Exit Sub

			End If
        Next

        'Ungültige Struktur--->
        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "A"
        Fehl_Code = "A-F10-P7801"
        Fehl_Inserts(0) = Key
        Fehl_Detail = True
        P99_FehlerBehandlung()
        Me.Refresh()
        KzFehler = True


    End Sub


    ''' <summary>
    ''' For the first route step (w = 0) the entry comes from the start track. End tracks and
    ''' platforms give "M", and a round track gives "S" or "N" from its orientation and direction,
    ''' e.g. orientation 0 heading "O" gives "S". Later steps mirror the previous exit, swapping N
    ''' and S and passing other letters through.
    ''' </summary>
    Private Sub P79_WegEingangErmitteln(ByRef w As Short, ByRef StartGleisSym As Byte, ByRef StartGleisAus As Byte, ByRef WegR As Char, ByRef WegW As Char, ByRef WegEingang As Char)
        'Description: Eingang wird ermittelt

        If w = 0 Then
            Select Case StartGleisSym
                Case 0, 3, 12, 13, 14   '--> Endgleis, Bahnsteig
                    WegEingang = "M"
                Case 2                  '--> Rundgleis
                    Select Case StartGleisAus
                        Case 0, 3
                            If WegR = "O" Then
                                WegEingang = "S"
                            Else
                                WegEingang = "N"
                            End If

                        Case 1, 2
                            If WegR = "O" Then
                                WegEingang = "N"
                            Else
                                WegEingang = "S"
                            End If
                    End Select
            End Select


        Else
            WegEingang = WegW
            Select Case WegEingang
                Case "N"
                    WegEingang = "S"
                Case "S"
                    WegEingang = "N"
            End Select
        End If

    End Sub
    ''' <summary>
    ''' The key is orientation, position, right entry, straight exit and right exit. The function is
    ''' character 7 of the first SchaScheDKW row whose first five characters match.
    ''' </summary>
    Private Sub P80_SchaltParameterDKW(ByVal ausr As Byte, ByVal l As Char, ByVal r As Char, ByVal e As Char, ByVal a As Char, ByRef fu As Char)
        'Description: Schaltparameter des DKW's wird bestimmt

		Dim Vergl As String
		Dim x As Byte

		Vergl = "alrea"
		'Ausrichtung
		Mid(Vergl, 1, 1) = ausr
		'Lage
		Mid(Vergl, 2, 1) = l
		'Eingang rechts
		Mid(Vergl, 3, 1) = r
		'Ausgang geradeaus
		Mid(Vergl, 4, 1) = e
		'Ausgang rechts
		Mid(Vergl, 5, 1) = a

		For x = 0 To 63
			If Mid(SchaScheDKW(x), 1, 5) = Vergl Then
				fu = Mid(SchaScheDKW(x), 7, 1)
				Exit Sub
			End If
		Next

		' Without a match, error A-F33-P8001 is raised with the key as insert and fu is left
		' unchanged.
		P98_FehlerBehandlungGrundstellen()
		Fehl_Art = "A"
		Fehl_Code = "A-F33-P8001"
		Fehl_Inserts(0) = Vergl
		Fehl_Detail = True
		P99_FehlerBehandlung() ' Fehlerbehandlung aufrufen
		Me.Refresh()
		KzFehler = True
        ' Unlike P78, this sets the error flag on PlanEx_Main as well as on the form.
        PlanEx_Main.KzFehler = True

    End Sub

#End Region

End Class
