' Builds the contact entries that drive track-diagram symbols for a route plan: each contact is
' described by setting the class-level Kon_ fields and then calling P71_KontaktEinfuegen, so any
' field not reassigned carries over to the next insert. P7088 and P7089 attach symbol and signal
' contacts to the track address KOGleisNr. P7090 turns the shared Symbol and Ausrichtung fields
' plus route letters into a light code through WeichenTab and the GBSSym tables. P7092 walks the
' switch-step list and then the start/target track list, overwriting Symbol and Ausrichtung as it
' goes, whereas P7088 and P7090 expect the caller to have set them.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class Form33
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Reads the shared Symbol field; for symbols 0, 1, 2, 12, 13 and 14 it first inserts a contact
	''' with function "3", then, when route step (DA, z, w) is marked "A", "V" or "P", inserts a
	''' second one whose function P7090 derives with colour argument "R". Both target the symbol at
	''' GBS_Symbol_Index on the start track's GBS address and fire at position 1 of KOGleisNr at the
	''' start ("A").
	''' </summary>
	Private Sub P7088_GBSAusleuchten_Passiv(ByVal DA As Byte, ByVal z As Byte, ByVal w As Short, ByVal StartGleisSym As Byte, ByVal StartGleisAus As Byte, ByVal GBS_Symbol_Index As Short, ByVal WegW As Char, ByVal WegEingang As Char, ByVal KOGleisNr As Short)
		Dim i As Short
		Dim Schalt As String
		Dim LeuchtKz As Char
		Dim GBSBild As String
		
		' GBSBild has six characters and Schalt three; the call below passes GBSBild into P7090's
		' Schalt parameter, whose Mid statements write up to position 6 and need that length.
		GBSBild = "      "
		Schalt = "   "
		
		Dim StartGleis As Byte
		Dim ZielGleis As Byte
		' The start track depends only on DA, the target track on DA and z.
		StartGleis = PlanEx_Main.DiPla_StartGleis(DA)
		ZielGleis = PlanEx_Main.DiPla_ZielGleise(DA, z)
		
		'Ausleuchten von Start- und Signal-Symbol
		If Symbol = 0 Or Symbol = 1 Or Symbol = 2 Or Symbol = 12 Or Symbol = 13 Or Symbol = 14 Then
			' When this branch has run, "3" is also the value P7090 leaves in place if no table
			' row or image case matches.
			LeuchtKz = "3" 'Dunkel
			SigLfdNr = PlanEx_Main.GBS_SigNr(GBS_Symbol_Index)
			Kon_ZielTyp = "M"
			Kon_Typ = "B"
			Kon_ZielNr = SigLfdNr
			Kon_ZielAdresse = PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Start(StartGleis))
			Kon_KontaktAdresseTyp = "M"
			Kon_KontaktAdresse = KOGleisNr
			Kon_AdrInGleis = 1
			Kon_Richtung = 0
			Kon_Funktion = LeuchtKz
			Kon_Umkehr = False
			Kon_Verzoegerung = 0
			Kon_AnfangOderEnde = "A"
			
			Kon_Filter = ""
			Kon_Route = ""
			Kon_BedSchaltNr = 0
			Kon_BedValue = 0
			P71_KontaktEinfuegen()
		End If
		
		' The route letters R and W of step (DA, z, w) and WegEingang feed the lookup key in
		' P7090.
		If PlanEx_Main.DiPla_Weg_V(DA, z, w) = "A" Or PlanEx_Main.DiPla_Weg_V(DA, z, w) = "V" Or PlanEx_Main.DiPla_Weg_V(DA, z, w) = "P" Then
			'Analysieren, mit welchem Bild das GBS-Symbol ausgeleuchtet werden soll
			P7090_GBS_LeuchtKzErmitteln(PlanEx_Main.DiPla_Weg_R(DA, z, w), PlanEx_Main.DiPla_Weg_W(DA, z, w), GBSBild, WegEingang, Schalt, "R", LeuchtKz)
			
			'Ausleuchten von Start- und Signal-Symbol
			SigLfdNr = PlanEx_Main.GBS_SigNr(GBS_Symbol_Index)
			Kon_ZielTyp = "M"
			Kon_Typ = "B"
			Kon_ZielNr = SigLfdNr
			Kon_ZielAdresse = PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Start(StartGleis))
			Kon_KontaktAdresseTyp = "M"
			Kon_KontaktAdresse = KOGleisNr
			Kon_AdrInGleis = 1
			Kon_Richtung = 0
			' Only the function code differs from the contact inserted above.
			Kon_Funktion = LeuchtKz
			Kon_Umkehr = False
			Kon_Verzoegerung = 0
			Kon_AnfangOderEnde = "A"
			
			Kon_Filter = ""
			Kon_Route = ""
			Kon_BedSchaltNr = 0
			Kon_BedValue = 0
			P71_KontaktEinfuegen()
		End If
		
	End Sub
	
	''' <summary>
	''' Inserts up to three contacts, each firing at position 1 of KOGleisNr at the start: function
	''' "3" for the start symbol, "3" for the target symbol and "2" for the start signal. Each is
	''' skipped when the GBS track number of its start or target symbol is 0.
	''' </summary>
	Private Sub P7089_GBSAusleuchten_StartZiel(ByVal DA As Byte, ByVal z As Byte, ByVal KOGleisNr As Short)
		Dim i As Short
		Dim Schalt As String
		Dim LeuchtKz As Char
		Dim GBSBild As String
		GBSBild = "      "
		Schalt = "   "
		
		Dim StartGleis As Byte
		Dim ZielGleis As Byte
		StartGleis = PlanEx_Main.DiPla_StartGleis(DA)
		ZielGleis = PlanEx_Main.DiPla_ZielGleise(DA, z)
		
		'Ausleuchten von Start- und Signal-Symbol
		If PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Start(StartGleis)) <> 0 Then
			LeuchtKz = "3" 'Dunkel
			' The symbol index comes from the start track's grid cell (StaZi_Gleis_X,
			' StaZi_Gleis_Y) via GlAnl_GBS_Symbol, while the address comes from StaZi_GBS_Start.
			SigLfdNr = PlanEx_Main.GBS_SigNr(PlanEx_Main.GlAnl_GBS_Symbol(PlanEx_Main.StaZi_Gleis_X(StartGleis), PlanEx_Main.StaZi_Gleis_Y(StartGleis)))
			Kon_ZielTyp = "M"
			Kon_Typ = "B"
			Kon_ZielNr = SigLfdNr
			Kon_ZielAdresse = PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Start(StartGleis))
			Kon_KontaktAdresseTyp = "M"
			Kon_KontaktAdresse = KOGleisNr
			Kon_AdrInGleis = 1
			Kon_Richtung = 0
			Kon_Funktion = LeuchtKz
			Kon_Umkehr = False
			Kon_Verzoegerung = 0
			Kon_AnfangOderEnde = "A"
			
			Kon_Filter = ""
			Kon_Route = ""
			Kon_BedSchaltNr = 0
			Kon_BedValue = 0
			P71_KontaktEinfuegen()
		End If
		
		'Ausleuchten von Ziel-Symbol
		If PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Ziel(ZielGleis)) <> 0 Then
			LeuchtKz = "3" 'Dunkel
			' Same as the start contact, but using the target track's grid cell and StaZi_GBS_Ziel
			' for the address.
			SigLfdNr = PlanEx_Main.GBS_SigNr(PlanEx_Main.GlAnl_GBS_Symbol(PlanEx_Main.StaZi_Gleis_X(ZielGleis), PlanEx_Main.StaZi_Gleis_Y(ZielGleis)))
			Kon_ZielTyp = "M"
			Kon_Typ = "B"
			Kon_ZielNr = SigLfdNr
			Kon_ZielAdresse = PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Ziel(ZielGleis))
			Kon_KontaktAdresseTyp = "M"
			Kon_KontaktAdresse = KOGleisNr
			Kon_AdrInGleis = 1
			Kon_Richtung = 0
			Kon_Funktion = LeuchtKz
			Kon_Umkehr = False
			Kon_Verzoegerung = 0
			Kon_AnfangOderEnde = "A"
			
			Kon_Filter = ""
			Kon_Route = ""
			Kon_BedSchaltNr = 0
			Kon_BedValue = 0
			P71_KontaktEinfuegen()
		End If
		
		If PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Start(StartGleis)) <> 0 Then
			' Uses StaZi_GBS_Signal for the number, with the same start-track address as the first
			' contact.
			SigLfdNr = PlanEx_Main.GBS_SigNr(PlanEx_Main.StaZi_GBS_Signal(StartGleis))
			Kon_ZielTyp = "M"
			Kon_Typ = "B"
			Kon_ZielNr = SigLfdNr
			Kon_ZielAdresse = PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Start(StartGleis))
			Kon_KontaktAdresseTyp = "M"
			Kon_KontaktAdresse = KOGleisNr
			Kon_AdrInGleis = 1
			Kon_Richtung = 0
			Kon_Funktion = "2" 'Dunkel/Hell
			Kon_Umkehr = False
			Kon_Verzoegerung = 0
			Kon_AnfangOderEnde = "A"
			
			Kon_Filter = ""
			Kon_Route = ""
			Kon_BedSchaltNr = 0
			Kon_BedValue = 0
			P71_KontaktEinfuegen()
		End If
		
	End Sub
	
	''' <summary>
	''' Builds a six-character key, takes the three-character image code from the first matching
	''' WeichenTab row and looks up LeuchtKz in the G or R table for that image. Schalt must be at
	''' least six characters, because the Mid statement overwrites but never lengthens a string. If
	''' nothing matches, LeuchtKz keeps the caller's value.
	''' </summary>
	Private Sub P7090_GBS_LeuchtKzErmitteln(ByVal R As Char, ByVal W As Char, ByVal Schalt As String, ByVal WegEingang As Char, ByVal GBSBild As String, ByVal Farbe As Char, ByRef LeuchtKz As Char)
		Dim i As Short
		' Example: Symbol 5 and Ausrichtung 2 give "052", followed by R, WegEingang and W.
		Mid(Schalt, 1, 2) = Symbol.ToString("00")
		Mid(Schalt, 3, 1) = CStr(Ausrichtung)
		Mid(Schalt, 4, 1) = CStr(R)
		Mid(Schalt, 5, 1) = CStr(WegEingang)
		Mid(Schalt, 6, 1) = CStr(W)
		
		' A linear search over the first WeichenTab_Ind rows; the first row whose first six
		' characters equal the key wins, so later duplicates are ignored.
		For i = 0 To WeichenTab_Ind - 1 Step 1
			If Schalt = Mid(WeichenTab(i), 1, 6) Then
				' Characters 42 to 44 hold the image code, including any trailing space, which is
				' why the Case labels are written as "GA ", "WF " and so on.
				GBSBild = Mid(WeichenTab(i), 42, 3)
				Exit For
			End If
		Next i
		
		' Farbe "G" selects the GBSSym_G tables and any other value the GBSSym_R tables. Each is
		' indexed by (Symbol, Ausrichtung), formatted with "0", and CChar keeps the first
		' character, so a value of 4 becomes "4".
		If Farbe = "G" Then
			Select Case GBSBild
				Case "GA "
					LeuchtKz = CChar(PlanEx_Main.GBSSym_GGA(Symbol, Ausrichtung).ToString("0"))
				Case "WF "
					LeuchtKz = CChar(PlanEx_Main.GBSSym_GWF(Symbol, Ausrichtung).ToString("0"))
				Case "WA "
					LeuchtKz = CChar(PlanEx_Main.GBSSym_GWA(Symbol, Ausrichtung).ToString("0"))
				Case "WX "
					LeuchtKz = CChar(PlanEx_Main.GBSSym_GWX(Symbol, Ausrichtung).ToString("0"))
				Case "KG "
					LeuchtKz = CChar(PlanEx_Main.GBSSym_GKG(Symbol, Ausrichtung).ToString("0"))
				Case "KD "
					LeuchtKz = CChar(PlanEx_Main.GBSSym_GKD(Symbol, Ausrichtung).ToString("0"))
				Case "KAG"
					LeuchtKz = CChar(PlanEx_Main.GBSSym_GKAG(Symbol, Ausrichtung).ToString("0"))
				Case "KGA"
					LeuchtKz = CChar(PlanEx_Main.GBSSym_GKGA(Symbol, Ausrichtung).ToString("0"))
				Case "DO "
					LeuchtKz = CChar(PlanEx_Main.GBSSym_GDO(Symbol, Ausrichtung).ToString("0"))
				Case "DU "
					LeuchtKz = CChar(PlanEx_Main.GBSSym_GDU(Symbol, Ausrichtung).ToString("0"))
			End Select
		Else
			Select Case GBSBild
				Case "GA "
					LeuchtKz = CChar(PlanEx_Main.GBSSym_RGA(Symbol, Ausrichtung).ToString("0"))
				Case "WF "
					LeuchtKz = CChar(PlanEx_Main.GBSSym_RWF(Symbol, Ausrichtung).ToString("0"))
				Case "WA "
					LeuchtKz = CChar(PlanEx_Main.GBSSym_RWA(Symbol, Ausrichtung).ToString("0"))
				Case "WX "
					LeuchtKz = CChar(PlanEx_Main.GBSSym_RWX(Symbol, Ausrichtung).ToString("0"))
				Case "KG "
					LeuchtKz = CChar(PlanEx_Main.GBSSym_RKG(Symbol, Ausrichtung).ToString("0"))
				Case "KD "
					LeuchtKz = CChar(PlanEx_Main.GBSSym_RKD(Symbol, Ausrichtung).ToString("0"))
				Case "KAG"
					LeuchtKz = CChar(PlanEx_Main.GBSSym_RKAG(Symbol, Ausrichtung).ToString("0"))
				Case "KGA"
					LeuchtKz = CChar(PlanEx_Main.GBSSym_RKGA(Symbol, Ausrichtung).ToString("0"))
				Case "DO "
					LeuchtKz = CChar(PlanEx_Main.GBSSym_RDO(Symbol, Ausrichtung).ToString("0"))
				Case "DU "
					LeuchtKz = CChar(PlanEx_Main.GBSSym_RDU(Symbol, Ausrichtung).ToString("0"))
			End Select
		End If
		
	End Sub
	
	''' <summary>
	''' Switch-step cells get "E" contacts with function "1" on their track numbers, then each
	''' start/target track entry gets occupied-track contacts, plus signal contacts when GBS output
	''' is wanted.
	''' </summary>
	Private Sub P7092_GBS_ResourcenFreigeben()
		
		'Bei der Freigabe einer Weiche/Kreuzung werden ebenfalls die benachbarten Gleisabschnitte freigegeben.
		
		Dim i As Short
		Dim Start As Byte
		Dim Sym_FreiUL, Sym_FreiUP As Byte
		Dim Sym_KoIn_UL, Sym_KoIn_UP As Char
		Dim GleisNr As Short
		Dim x, y As Byte
		
		' Fifteen five-character groups, one per Symbol 0 to 14. Characters 1 to 4 of a group give
		' the first track offset, its code input, the second track offset and its code input. A
		' Symbol above 14 reads past the end, and CByte of an empty string throws.
		Dim GBSTestPattern As String : GBSTestPattern = "1X0X " & "2C0X " & "1X0X " & "1X0X " & "1A0X " & "1A0X " & "1A0X " & "1A0X " & "1X2X " & "1A4X " & "1A4X " & "1X2X " & "3S0X " & "1X0X " & "1X0X "
		For i = 0 To PlanEx_Main.GBS_WeiStep_Ind - 1
			' The &HFF terminator ends the switch-step list, and the occupied-track loop below
			' still runs once it is hit.
			If PlanEx_Main.GBS_WeiStep_X(i) = &HFFs Then Exit For
			' Entries equal to &H80 are skipped without ending the loop.
			If PlanEx_Main.GBS_WeiStep_X(i) <> &H80s Then
				'in den Tabellen wurden negative X-Werte zuvor durch 128 ersetzt!
				x = PlanEx_Main.GBS_WeiStep_X(i)
				y = PlanEx_Main.GBS_WeiStep_Y(i)
				' Setting the flag means a cell listed in several steps is handled only once;
				' nothing in this method clears it, so cells marked earlier stay skipped.
				If PlanEx_Main.GlAnl_GBS_FreiKo(x, y) = 0 Then '<---Nur, wenn Gleisanl. noch nicht behandelt, verarbeiten!
					Symbol = PlanEx_Main.GlAnl_GleisSymbol(x, y)
					If Symbol <> &HFFs Then
						Ausrichtung = PlanEx_Main.GlAnl_Ausrichtung(x, y)
						PlanEx_Main.GlAnl_GBS_FreiKo(x, y) = 1 '<---- Kennzeichnung: Bereits behandelte Gleisanlage!
						' Example: Symbol 1 reads group "2C0X", so Sym_FreiUL is 2, Sym_KoIn_UL
						' "C", Sym_FreiUP 0 and Sym_KoIn_UP "X".
						Sym_FreiUL = CByte(Mid(GBSTestPattern, 1 + Symbol * 5, 1)) '<---in Freiziffer übergehen
						Sym_KoIn_UL = CChar(Mid(GBSTestPattern, 2 + Symbol * 5, 1)) '<---Kodeingang übergehen
						Sym_FreiUP = CByte(Mid(GBSTestPattern, 3 + Symbol * 5, 1)) '<---in Freiziffer übergehen
						Sym_KoIn_UP = CChar(Mid(GBSTestPattern, 4 + Symbol * 5, 1)) '<---Kodeingang übergehen
						
						' Start becomes Kon_Richtung below; it is 2 unless the symbol is 12, which
						' also forces offset 1 and picks code input "N" or "A" by orientation.
						Start = 2
						Select Case Symbol
							Case 12 'Kreuzung ausspuren
								Sym_FreiUL = 1
								Start = 1
								Select Case Ausrichtung
									Case 1, 3
										Sym_KoIn_UL = "N"
									Case Else
										Sym_KoIn_UL = "A"
								End Select
						End Select
						
						P85_GleisendenFestlegen(Symbol, Sym_KoIn_UL)
						' GleisKap is read only after P85_GleisendenFestlegen has run for this
						' symbol and code input; "/" yields a Double that Option Strict Off
						' converts on assignment.
						Kon_AdrInGleis = GleisKap / 2
						' Offset 1 addresses the cell's own track number; for example, GleisNummer
						' 40 with Sym_FreiUL 2 gives 41.
						GleisNr = PlanEx_Main.GlAnl_GleisNummer(x, y) + (Sym_FreiUL - 1)
						
						SigLfdNr = PlanEx_Main.GBS_SigNr(PlanEx_Main.GlAnl_GBS_Symbol(x, y))
						Kon_ZielTyp = "M"
						Kon_Typ = "B"
						Kon_ZielNr = SigLfdNr
						Kon_ZielAdresse = PlanEx_Main.GBS_GleisNr(PlanEx_Main.GlAnl_GBS_Symbol(x, y))
						Kon_Richtung = Start
						
						Kon_KontaktAdresseTyp = "G"
						
						Kon_KontaktAdresse = GleisNr
						Kon_Funktion = "1" 'Aus
						Kon_Umkehr = False
						Kon_Verzoegerung = 0
						
						Kon_AnfangOderEnde = "E"
						Kon_Filter = ""
						Kon_Route = ""
						Kon_BedSchaltNr = 0
						Kon_BedValue = 0
						P71_KontaktEinfuegen()
						' The second contact reuses every Kon_ field from the first insert except
						' the address and position; for example, Symbol 8 ("1X2X") adds
						' GleisNummer + 1.
						If Sym_FreiUP <> 0 Then
							GleisNr = PlanEx_Main.GlAnl_GleisNummer(x, y) + (Sym_FreiUP - 1)
							
							Kon_KontaktAdresse = GleisNr
							P85_GleisendenFestlegen(Symbol, Sym_KoIn_UP)
							Kon_AdrInGleis = GleisKap / 2
							P71_KontaktEinfuegen()
						End If
					End If
				End If
			End If
		Next 
		
		'############# Gleise <Belegt>
		
		Kon_ZielTyp = "M"
		' These fields stay the same for every contact in the loop below; only the target,
		' direction, address and position change per entry.
		Kon_Typ = "B"
		
		Kon_KontaktAdresseTyp = "G"
		
		Kon_Funktion = "1" 'EIN
		Kon_Umkehr = False
		Kon_Verzoegerung = 0
		
		Kon_AnfangOderEnde = "E"
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		
		' The loop reads at most 52 entries and stops early at an &HFF X coordinate.
		For i = 0 To 51
			If PlanEx_Main.StaZi_Gleis_X(i) = &HFFs Then Exit For
			x = PlanEx_Main.StaZi_Gleis_X(i)
			y = PlanEx_Main.StaZi_Gleis_Y(i)
			Symbol = PlanEx_Main.GlAnl_GleisSymbol(x, y)
			Ausrichtung = PlanEx_Main.GlAnl_Ausrichtung(x, y)
			SigLfdNr = PlanEx_Main.GBS_SigNr(PlanEx_Main.GlAnl_GBS_Symbol(x, y))
			Kon_ZielNr = SigLfdNr
			' When the start entry has GBS track number 0, the cell's own GBS symbol supplies the
			' address.
			If PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Start(i)) = 0 Then
				Kon_ZielAdresse = PlanEx_Main.GBS_GleisNr(PlanEx_Main.GlAnl_GBS_Symbol(x, y))
			Else
				Kon_ZielAdresse = PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Start(i))
			End If
			' Direction 2 stays in effect for the Case Else branch and for the later signal
			' contact of non-crossing symbols.
			Kon_Richtung = 2
			Select Case Symbol
				Case 3
					Kon_Richtung = 1
					Kon_KontaktAdresse = PlanEx_Main.GlAnl_GleisNummer(x, y)
					Kon_AdrInGleis = 1
					P71_KontaktEinfuegen()
				Case 12
					' A crossing gets two contacts, one ending towards the middle with direction 0
					' and one at position 1 with direction 1. For orientations other than 1 and 3,
					' the first one is placed at GleisNummer + 2 with side "S".
					Select Case Ausrichtung
						Case 1, 3
							Kon_Richtung = 0
							Kon_KontaktAdresse = PlanEx_Main.GlAnl_GleisNummer(x, y)
							P85_GleisendenFestlegen(Symbol, "N")
							Kon_AdrInGleis = GleisKap - 1 '<----In Richtung Mitte enden
							P71_KontaktEinfuegen()
							Kon_Richtung = 1
							Kon_KontaktAdresse = PlanEx_Main.GlAnl_GleisNummer(x, y)
							Kon_AdrInGleis = 1
							P71_KontaktEinfuegen()
						Case Else
							Kon_Richtung = 0
							Kon_KontaktAdresse = PlanEx_Main.GlAnl_GleisNummer(x, y) + 2
							P85_GleisendenFestlegen(Symbol, "S")
							Kon_AdrInGleis = GleisKap - 1 '<----In Richtung Mitte enden
							P71_KontaktEinfuegen()
							Kon_Richtung = 1
							Kon_KontaktAdresse = PlanEx_Main.GlAnl_GleisNummer(x, y)
							Kon_AdrInGleis = 1
							P71_KontaktEinfuegen()
					End Select
				Case Else
					Kon_KontaktAdresse = PlanEx_Main.GlAnl_GleisNummer(x, y)
					P85_GleisendenFestlegen(Symbol, "") 'Bei FIG7 wird festgelegt, welche Gleisseite frei ist
					' "W" with orientation 0 or 1 gives position 1 and with 2 or 3 gives GleisKap
					' - 1; any other direction reverses this.
					Select Case PlanEx_Main.StaZi_GleisRicht(i)
						Case "W" 'Freigabe in W-Richtung
							If Ausrichtung = 0 Or Ausrichtung = 1 Then
								Kon_AdrInGleis = 1
							Else
								Kon_AdrInGleis = GleisKap - 1 '<----In Richtung Mitte enden
							End If
						Case Else 'Freigabe in S-Richtung
							If Ausrichtung = 0 Or Ausrichtung = 1 Then
								Kon_AdrInGleis = GleisKap - 1 '<----In Richtung Mitte enden
							Else
								Kon_AdrInGleis = 1
							End If
					End Select
					P71_KontaktEinfuegen()
			End Select
			
			' Not binds tighter than And, so the symbol test applies only when
			' GlAnl_GBS_DiPlaAnalogie is False.
			If PlanEx_Main.GlAnl_Start(x, y) = 1 Or PlanEx_Main.GlAnl_Start(x, y) = 3 Or (Not PlanEx_Main.GlAnl_GBS_DiPlaAnalogie And (Symbol = 3 Or Symbol = 12)) Then
				'Falls Start- bzw. Zielgleisanlage
				
				If PlanEx_Main.GBS_Gewuenscht Then
					Kon_KontaktAdresse = PlanEx_Main.GlAnl_GleisNummer(x, y)
					SigLfdNr = PlanEx_Main.GBS_SigNr(PlanEx_Main.StaZi_GBS_Signal(i))
					Kon_ZielNr = SigLfdNr
					If PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Start(i)) = 0 Then
						Kon_ZielAdresse = PlanEx_Main.GBS_GleisNr(PlanEx_Main.GlAnl_GBS_Symbol(x, y))
					Else
						Kon_ZielAdresse = PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Start(i))
					End If
					Select Case Symbol
						Case 12
							P85_GleisendenFestlegen(Symbol, "S")
							' Orientations 0 and 2 get contacts at the track number and at track
							' number + 2; orientations 1 and 3 get one contact ending towards the
							' middle.
							If Ausrichtung = 0 Or Ausrichtung = 2 Then
								Kon_AdrInGleis = 1
								Kon_Richtung = 1
								P71_KontaktEinfuegen()
								Kon_KontaktAdresse = Kon_KontaktAdresse + 2
								Kon_AdrInGleis = GleisKap - 1 '<----In Richtung Mitte enden
								Kon_Richtung = 0
								P71_KontaktEinfuegen()
							Else
								Kon_Richtung = 0
								Kon_AdrInGleis = GleisKap - 1 '<----In Richtung Mitte enden
								P71_KontaktEinfuegen()
							End If
						Case Else
							' Direction and position are reused from the occupied-track contact
							' just inserted for this entry.
							P71_KontaktEinfuegen()
					End Select
				End If
			End If
		Next 
		
	End Sub
End Class
