' Builds the contact definitions for the external SKML file from the control-section grid, the
' duty-plan tables and the track layout. P70_KontakteGenerieren drives the run: it builds the
' table of switch default positions, resets Tak_Index, sends each grid cell to a handler chosen by
' its type, then runs the remaining passes in a fixed order and writes the contacts out last.
' P7010 picks a handler by condition kind. P7010A turns one duty-plan entry into register and
' deregister contacts by filling the shared Kon_ fields and calling P71_KontaktEinfuegen once per
' filter-table entry. P68B, P68C and P68D grow the switch-step arrays and test start/target pairs
' against the exclusion and duty-plan lists.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class Form33
	Inherits System.Windows.Forms.Form
	
	''''''''''''''''''''''''''''''''''''''''
	' Externe SKML-Datei generieren
	'''''''''''''''''''''''''''''''''''''''''
	
	''''Lokale Daten
	
	Private GleisSymbol, GleisAusr As Byte
	''' <summary>
	''' FilterTab is read after P93_FilterTabAufbereiten runs, over indexes 0 to FilterTabDim. An
	''' "*END*" entry marks its end.
	''' </summary>
	Private FilterTab(0) As String
	Private FilterTabDim As Short
	
	''Kontaktdaten
	Private Kon_ZielTyp As Char
	''' <summary>
	''' The Kon_ fields describe the contact being assembled. They are set one by one before each
	''' call to P71_KontaktEinfuegen, which takes no arguments. Any field not set again keeps the
	''' value from the previous contact.
	''' </summary>
	Private Kon_Typ As Char
	Private Kon_ZielNr, Kon_ZielAdresse As Short
	Private Kon_KontaktAdresseTyp As Char
	Private Kon_KontaktAdresse As Short
	Private Kon_AdrInGleis As Single
	Private Kon_Richtung As Byte
	Private Kon_Funktion As Char
	Private Kon_AnfangOderEnde As Char
	Private Kon_Verzoegerung As Short
	Private Kon_Umkehr As Boolean
	Private Kon_Filter As String
	Private Kon_Route As String
	Private Kon_BedSchaltNr As Short
	Private Kon_BedValue As Byte
	
	''' <summary>
	''' P7010 fills these from the grid cell it is handling, so they always describe the most recent
	''' cell.
	''' </summary>
	Private BedArt As Char
	Private BedValue1 As Short
	Private BedValue2 As Short
	Private DA As Byte
	Private AdrInGleis As Single
	Private Richtung As Byte
	Private WSGleisNr As Short
	Private WSWeicheNr As Short
	Private StartZielGleis As Byte
	Private StartGleisNr As Short
	Private SigLfdNr As Short
	Private AnmeldWeicheNr As Short
	Private AnmeldGleisNr As Short
	
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	''' P68B - GBS_WeiStep_Ind um Eins heraufzählen und evt. verlängern
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Private Sub P68B_GBS_WeiStep_IndErhoehen()
		' Grows the eight parallel step arrays together in blocks of five. For example, with Ind
		' 10 and Dim 10, Ind becomes 11, Dim becomes 15 and each array covers 0..15. The arrays
		' must all keep the same bound, so a new array of this family must be added here too.
		GBS_WeiStep_Ind += 1
		If GBS_WeiStep_Ind > GBS_WeiStep_Dim Then
			GBS_WeiStep_Dim += 5
			ReDim Preserve GBS_WeiStep_X(GBS_WeiStep_Dim)
			ReDim Preserve GBS_WeiStep_Y(GBS_WeiStep_Dim)
			ReDim Preserve GBS_WeiStep_N(GBS_WeiStep_Dim)
			ReDim Preserve GBS_WeiStep_M(GBS_WeiStep_Dim)
			ReDim Preserve GBS_WeiStep_S(GBS_WeiStep_Dim)
			ReDim Preserve GBS_WeiStep_V(GBS_WeiStep_Dim)
			ReDim Preserve GBS_WeiStep_W(GBS_WeiStep_Dim)
			ReDim Preserve GBS_WeiStep_R(GBS_WeiStep_Dim)
		End If
		
	End Sub
	
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	''' P68C - Weichenstraße aus der allgemeinen Weichenstraßenausschlußliste entnehmen
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Private Sub P68C_WeichenstrassenAusschlussPruefen(ByVal s As Byte, ByVal z As Byte, ByRef KzAusschluss As Boolean)
		Dim i As Byte
		
		' Result is false unless a matching start/target pair is found. Only the first
		' AllgWeiAus_Ind entries are searched.
		KzAusschluss = False
		' Skips the scan entirely when the exclusion list is empty.
		If AllgWeiAus_Ind Then
			For i = 0 To AllgWeiAus_Ind - 1
				If AllgWeiAusStart(i) = s And AllgWeiAusZiel(i) = z Then
					KzAusschluss = True
					Exit Sub
				End If
			Next i
		End If
		
	End Sub
	
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	''' P68D - Weichenstraße aus der Liste der Analogie zum Dienstplan entnehmen
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Private Sub P68D_WeichenstrassenDienstplanAnalogie(ByVal s As Byte, ByVal z As Byte, ByRef KzAusschluss As Boolean)
		Dim i As Integer, k As Byte
		
		' Inverse logic: the pair is excluded unless some duty-plan entry with start s lists z
		' among its eight target slots. For example, an entry with start 4 and targets 7 and 9
		' gives false for (4,9) and true for (4,5). An empty duty plan excludes every pair.
		KzAusschluss = False
		For i = 0 To DiPla_Index - 1
			If DiPla_StartGleis(i) = s Then
				For k = 0 To 7
					If DiPla_ZielGleise(i, k) = z Then
						Exit Sub
					End If
				Next k
			End If
		Next i
		KzAusschluss = True
		
	End Sub
	
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	''' P70 - Kontakte für alle Schaltbefehle der Steuerstrecken generieren
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Private Sub P70_KontakteGenerieren()
		Dim i As Short
		Dim DA As Byte
		
		'''Anzahl der Weichengrundstellungen restlos
		For i = 0 To WeiGleisNrDim
			' A zero track number means no track, so that entry is skipped. The largest number
			' found sets the upper bound of the default-position table. For example, values 0, 12
			' and 7 give bounds 0..12.
			If WeiGleisNr(i) Then
				If WeiGleisNr(i) > WeiGruSt_SKM_Dim Then WeiGruSt_SKM_Dim = WeiGleisNr(i)
			End If
		Next 
		' ReDim without Preserve clears every entry. Positions marked earlier do not survive a new
		' run.
		ReDim WeichenGrundSt_SKM(WeiGruSt_SKM_Dim)
		
		''''Weichengrundstellungen in die ID-Liste übertragen
		For i = 0 To WeiGleisNrDim
			If WeiGleisNr(i) Then
				' Once an entry holds "F", later switch entries on the same track number do not
				' overwrite it.
				If WeichenGrundSt_SKM(WeiGleisNr(i)) <> "F" Then
					WeichenGrundSt_SKM(WeiGleisNr(i)) = WeiGleisGrust(i)
				End If
			End If
		Next i
		
		'''Weichengrundstellung an Andreaskreuzen
		WeichenGrundSt_SKM(SteuStreck_WSGleisNr(1, 2)) = "X"
		
		''''Befehls-Index zurückstellen
		Tak_Index = 0
		
		''''Die allgemeinen Steuerstrecken
		For StX = 0 To SteuStr_X_High
			For StY = 0 To SteuStr_Y_High
				' Cells of any other type produce no contacts here.
				Select Case SteuStreck_Typ(StX, StY)
					Case "A"
						P7010_AllgemeineSteuerstrecken(StX, StY)
					Case "G"
						P7080_GBSSteuerstrecken(StX, StY)
					Case "W"
						P7085_GBSSteuerstreckenTeil2(StX, StY)
				End Select
			Next StY
		Next StX
		
		''''Pro Nummer die Kontakte generieren für Weiterfahrsignale
		P7020_StreckenSignaleStellen()
		
		''''Prio-Weichen aufbereiten
		If KzPrio Then
			' The passes run in this order on purpose: P7099_KontakteAusgeben comes last so that
			' it writes every contact the earlier passes added.
			P7030_PrioAktivierungDeaktivierung()
		End If
		
		''''Ressourcen freigeben - also dieselben Schaltbefehls-Nummern
		P7040_ResourcenFreigeben()
		
		''''Start-Auto und Schaltautos
		P7050_StartSignalUndSchaltauto()
		
		''''Streckengeschwindigkeiten
		P7060_StreckenGeschwindigkeiten()
		
		''''Geschwindigkeit bei Signalfolge
		P7065_SignalFolgeGeschwindigkeiten()
		
		''''Sound-Kontakte
		P7070_SoundKontakte()
		
		''''GBS - Ressourcen freigeben
		If GBS_Gewuenscht Then
			P7092_GBS_ResourcenFreigeben()
		End If
		
		''''Kontakte ausgeben
		P7099_KontakteAusgeben()
		
	End Sub
	
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	''' P7010 - Die einzelnen Steuerstreckenbefehle auf vorhandene Bedingungen überprüfen
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Private Sub P7010_AllgemeineSteuerstrecken(ByVal x As Byte, ByVal y As Byte)
		
		''''Steuerstreckenbefehl der Reihe nach durchlaufen
		BedArt = SteuStreck_BedArt(x, y)
		BedValue1 = SteuStreck_BedValue1(x, y)
		BedValue2 = SteuStreck_BedValue2(x, y)
		' Condition kinds without a case produce nothing. F, V and Z share one handler, which
		' receives the kind through the BedArt field.
		Select Case BedArt
			'''Anmeldung und Abmeldung
			Case "A"
				P7010A_AnmeldungUndAbmeldung(x, y, BedValue1, BedValue2)
				
			'''Bedingung Knoten
			Case "K"
				P7010K_BedingungKnoten(x, y, BedValue1, BedValue2)
				
			'''Bedingung Priorität
			Case "P"
				P7010P_BedingungPrioritaet(x, y, BedValue1, BedValue2)
				
			'''Prio-Weichen-Grundstellung
			Case "Q"
				P7010Q_PrioWeichenGrundstellung(x, y, BedValue1, BedValue2)
				
			'''Schalter Signale
			Case "S"
				P7010S_SchalterSignale(x, y, BedValue1, BedValue2)
				
			'''Bedingung Weichen
			Case "W"
				P7010W_BedingungWeichen(x, y, BedValue1, BedValue2)
				
			'''Bedingung Ziele
			Case "F", "V", "Z"
				P7010Z_BedingungZiele(x, y, BedValue1, BedValue2)
				
			'''Dienstanweisung freischalten
			Case "G"
				P7010G_DienstanweisungFreiSchalten(x, y, BedValue1, BedValue2)
		End Select
		
	End Sub
	
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	''' P7010A - Anmeldung und Abmeldung generieren (Befehl A)
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Private Sub P7010A_AnmeldungUndAbmeldung(ByVal x As Byte, ByVal y As Byte, ByVal DA As Short, ByVal B2 As Short)
		Dim st, ri, ri2 As Byte
		Dim StX, StY, SigY, EndSym, EndAus, GlByte As Byte
		Dim StZustandSig As Char
		Dim StZyAdr As Short
		Dim i As Short
		Dim EndKon As Byte
		
		''''Daten für die Reaktions-Weiche aufbereiten
		WSGleisNr = SteuStreck_WSGleisNr(x, y)
		WSWeicheNr = SteuStreck_WSWeicheNr(x, y)
		' Keeps the reaction switch's data. WSGleisNr and WSWeicheNr are overwritten later by the
		' priority switch.
		AnmeldGleisNr = WSGleisNr
		AnmeldWeicheNr = WSWeicheNr
		
		''''Gleisdaten vom Startpunkt aufbereiten
		StartZielGleis = DiPla_StartGleis(DA)
		StX = StaZi_Gleis_X(StartZielGleis)
		StY = StaZi_Gleis_Y(StartZielGleis)
		GleisSymbol = GlAnl_GleisSymbol(StX, StY)
		GleisAusr = GlAnl_Ausrichtung(StX, StY)
		StartGleisNr = GlAnl_GleisNummer(StX, StY)
		
		''''Start-Signal aufbereiten für Start-Signal-Bedingung
		If GleisSymbol = 3 Then
			If GleisAusr = 0 Or GleisAusr = 1 Then
				EndSym = GlAnl_GleisSymbol(StX - 1, StY)
				If EndSym = 14 Then
					'''Blocksignal
					StZyAdr = StartGleisNr - GlSym_AnzGlTyp(14, 0)
					SigY = StX - GlSym_AnzGlTyp(14, 0)
				Else
					'''Hauptsignal
					StZyAdr = StartGleisNr - 1
					SigY = StX - 1
				End If
				EndAus = GlAnl_Ausrichtung(StX - 1, StY)
			Else
				EndSym = GlAnl_GleisSymbol(StX + 1, StY)
				If EndSym = 14 Then
					'''Blocksignal
					StZyAdr = StartGleisNr + GlSym_AnzGlTyp(14, 0)
					SigY = StX + GlSym_AnzGlTyp(14, 0)
				Else
					'''Hauptsignal
					StZyAdr = StartGleisNr + 1
					SigY = StX + 1
				End If
				EndAus = GlAnl_Ausrichtung(StX + 1, StY)
			End If
		Else
			StZyAdr = 0
			EndAus = 0
		End If
		
		''''Filter-Tabelle aufbereiten
		Call P93_FilterTabAufbereiten(DA, EndKon)
		
		''''Kontakt-Rot für die Reaktions-Weiche setzen, wenn Start-Weiche
		Kon_ZielTyp = "M"
		Kon_Typ = "W"
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		' An "*END*" entry at index 0 still yields one contact, with an empty filter and route,
		' before the loop stops. At a later index it stops the loop without adding a contact. So
		' each real filter entry gives one contact, and an empty table gives exactly one.
		For i = 0 To FilterTabDim
			If FilterTab(i) = "*END*" And i Then
				Exit For
			End If
			
			'''Adresse im Gleis und Wirkrichtung (Fahrtrichtung) feststellen
			Call P74_KontaktAdrStartGleis("A", "S", DA, StX, StY, GleisSymbol, GleisAusr, StartGleisNr, AdrInGleis, Richtung)
			' Keeps this direction for the priority-switch start contacts further down.
			ri = Richtung
			If KzFehler Then
				Exit Sub
			End If
			
			'''Kontakte im Start-Gleis erzeugen
			Kon_KontaktAdresseTyp = "G"
			' A symbol 12 track with alignment 0 or 2 carries its contact two track numbers
			' higher.
			If GleisSymbol = 12 And (GleisAusr = 0 Or GleisAusr = 2) Then
				Kon_KontaktAdresse = StartGleisNr + 2
			Else
				Kon_KontaktAdresse = StartGleisNr
			End If
			Kon_AdrInGleis = AdrInGleis
			Kon_Richtung = Richtung
			Kon_Funktion = "A"
			Kon_AnfangOderEnde = "A"
			Kon_Verzoegerung = DiPla_Verzoegerung(DA)
			Kon_Umkehr = DiPla_RichtUmkehr(DA)
			'''Filterdefinition  oder Route ?
			If DiPla_RoutenFilter(DA) Then
				If FilterTab(i) = "*END*" Then
					Kon_Route = ""
				Else
					Kon_Route = FilterTab(i)
				End If
				Kon_Filter = ""
			Else
				If FilterTab(i) = "*END*" Then
					Kon_Filter = ""
				Else
					Kon_Filter = FilterTab(i)
				End If
				Kon_Route = ""
			End If
			Call P71_KontaktEinfuegen()
			
			''''Weichengrundstellung spezifizieren
			WeichenGrundSt_SKM(Kon_ZielAdresse) = "F"
			If FilterTab(i) = "*END*" Then Exit For
		Next i
		
		' Adds the block-signal red contact only when GBS is wanted and the start track is neither
		' symbol 3 nor 12. Kon_AdrInGleis and Kon_Richtung are not set here, so they keep the
		' values from the last start contact.
		If Not GBS_Gewuenscht Or GleisSymbol = 3 Or GleisSymbol = 12 Then
			'''Kein Folgekontakt
		Else
			''''Start-Block-Signal Rot feststellen
			SigLfdNr = GBS_SigNr(GlAnl_GBS_Symbol(StaZi_Gleis_X(StartZielGleis), StaZi_Gleis_Y(StartZielGleis)))
			
			'''Kontakt-Rot für Start-Blocksignal setzen
			Kon_ZielTyp = "M"
			Kon_Typ = "B"
			Kon_ZielNr = SigLfdNr
			Kon_ZielAdresse = GBS_GleisNr(StaZi_GBS_Start(StartZielGleis))
			
			Kon_KontaktAdresseTyp = "G"
			Kon_KontaktAdresse = StartGleisNr
			Kon_Funktion = "3"
			Kon_Umkehr = False
			Kon_Verzoegerung = 0
			Kon_AnfangOderEnde = "A"
			Kon_Filter = ""
			Kon_Route = ""
			' This contact is conditioned on GBS signal slot 1 having value 3.
			Kon_BedSchaltNr = GBS_SigNr(1)
			Kon_BedValue = 3
			
			Call P71_KontaktEinfuegen()
		End If
		
		''''''
		'''''' Kontakt-Grün für die Reaktions-Weiche setzen, wenn nicht Start-Weiche
		'''''
		Kon_ZielTyp = "M"
		Kon_Typ = "W"
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		' Clears the GBS condition so that it does not carry over into the green contacts. The
		' priority loops below rely on this zero as well.
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		For i = 0 To FilterTabDim
			If FilterTab(i) = "*END*" And i Then
				Exit For
			End If
			
			'''Adresse im Gleis und Wirkrichtung (Fahrtrichtung feststellen
			If GleisSymbol = 3 Then
				' For symbol 3, P74 gets mode "C" with the signal cell's symbol, alignment and
				' address instead of the start track's own.
				Call P74_KontaktAdrStartGleis("C", "E", DA, StX, StY, EndSym, EndAus, StZyAdr, AdrInGleis, Richtung)
			Else
				Call P74_KontaktAdrStartGleis("B", "E", DA, StX, StY, GleisSymbol, GleisAusr, StartGleisNr, AdrInGleis, Richtung)
			End If
			' Keeps this end direction for the priority deregister contacts.
			st = Richtung
			If KzFehler Then
				Exit Sub
			End If
			
			'''Kontakte im Ende-Gleis erzeugen
			GlByte = GleisSymbol
			Select Case GlByte
				Case 3
					Kon_KontaktAdresse = StZyAdr
				Case 12
					If (GleisAusr = 0 Or GleisAusr = 2) Then
						Kon_KontaktAdresse = StartGleisNr + 2
					Else
						Kon_KontaktAdresse = StartGleisNr
					End If
				Case Else
					Kon_KontaktAdresse = StartGleisNr
			End Select
			' The end contact sits two units against the travel direction. For example, with
			' AdrInGleis 5 it lands at 3 for direction 0 and at 7 otherwise.
			If Richtung = 0 Then
				Kon_AdrInGleis = AdrInGleis - 2
			Else
				Kon_AdrInGleis = AdrInGleis + 2
			End If
			Kon_Richtung = Richtung
			Kon_Funktion = "F"
			Kon_AnfangOderEnde = "E"
			Kon_Verzoegerung = 0
			Kon_Umkehr = False
			If DiPla_RoutenFilter(DA) Then
				If FilterTab(i) = "*END*" Then
					Kon_Route = ""
				Else
					Kon_Route = FilterTab(i)
				End If
				Kon_Filter = ""
			Else
				If FilterTab(i) = "*END*" Then
					Kon_Filter = ""
				Else
					Kon_Filter = FilterTab(i)
				End If
				Kon_Route = ""
			End If
			Call P71_KontaktEinfuegen()
			If FilterTab(i) = "*END*" Then Exit For
		Next i
		
		''''''
		'''''' Kontakte für Prio-Weiche
		''''''
		If Not DiPla_Prioritaet(DA) Then
			'''Keine Prio-Weiche
			Exit Sub
		End If
		
		'''Anmeldung, Abmeldung für die Prio-Weiche
		WSGleisNr = SteuStreck_WSGleisNr(PrioWeiche_X(DA), PrioWeiche_Y(DA))
		WSWeicheNr = SteuStreck_WSWeicheNr(PrioWeiche_X(DA), PrioWeiche_Y(DA))
		' The start contact sets the priority switch to the opposite of its default: A becomes F
		' and F becomes A.
		Select Case SteuStreck_BedGrust(PrioWeiche_X(DA), PrioWeiche_Y(DA))
			Case "A"
				StZustandSig = "F"
			Case "F"
				StZustandSig = "A"
		End Select
		
		Kon_ZielTyp = "M"
		Kon_Typ = "W"
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		For i = 0 To FilterTabDim
			If FilterTab(i) = "*END*" And i Then
				Exit For
			End If
			
			'''Adresse im Gleis und Wirkrichtung (Fahrtrichtung feststellen
			Call P74_KontaktAdrStartGleis("A", "S", DA, StX, StY, GleisSymbol, GleisAusr, StartGleisNr, AdrInGleis, Richtung)
			If KzFehler Then
				Exit Sub
			End If
			
			'''Kontakte im Start-Gleis erzeugen
			Kon_KontaktAdresseTyp = "G"
			If GleisSymbol = 12 And (GleisAusr = 0 Or GleisAusr = 2) Then
				Kon_KontaktAdresse = StartGleisNr + 2
			Else
				Kon_KontaktAdresse = StartGleisNr
			End If
			Kon_AdrInGleis = AdrInGleis
			' Uses the direction saved from the first loop, not the one P74 just returned.
			Kon_Richtung = ri
			Kon_Funktion = StZustandSig
			Kon_AnfangOderEnde = "A"
			Kon_Verzoegerung = DiPla_Verzoegerung(DA)
			Kon_Umkehr = DiPla_RichtUmkehr(DA)
			'''Filterdefinition  oder Route ?
			If DiPla_RoutenFilter(DA) Then
				If FilterTab(i) = "*END*" Then
					Kon_Route = ""
				Else
					Kon_Route = FilterTab(i)
				End If
				Kon_Filter = ""
			Else
				If FilterTab(i) = "*END*" Then
					Kon_Filter = ""
				Else
					Kon_Filter = FilterTab(i)
				End If
				Kon_Route = ""
			End If
			Call P71_KontaktEinfuegen()
			If FilterTab(i) = "*END*" Then Exit For
		Next i
		
		'''Kontaktdefinitionen für die Abmeldung am Ziel-Signal
		For i = 0 To FilterTabDim
			If FilterTab(i) = "*END*" And i Then
				Exit For
			End If
			
			'''Adresse im Gleis und Wirkrichtung (Fahrtrichtung) feststellen
			If GleisSymbol = 3 Then
				Call P74_KontaktAdrStartGleis("C", "E", DA, StX, StY, EndSym, EndAus, StZyAdr, AdrInGleis, Richtung)
			Else
				Call P74_KontaktAdrStartGleis("B", "E", DA, StX, StY, GleisSymbol, GleisAusr, StartGleisNr, AdrInGleis, Richtung)
			End If
			If KzFehler Then
				Exit Sub
			End If
			
			''''Kontakte im Ende-Gleis erzeugen
			GlByte = GleisSymbol
			Select Case GlByte
				Case 3
					Kon_KontaktAdresse = StZyAdr
				Case 12
					If (GleisAusr = 0 Or GleisAusr = 2) Then
						Kon_KontaktAdresse = StartGleisNr + 2
					Else
						Kon_KontaktAdresse = StartGleisNr
					End If
				Case Else
					Kon_KontaktAdresse = StartGleisNr
			End Select
			' Places the deregister contact offset from AdrInGleis by direction. For example, 5
			' becomes 6.8 for direction 0 and 4.2 otherwise.
			If Richtung = 0 Then
				Kon_AdrInGleis = AdrInGleis + 1.8
			Else
				Kon_AdrInGleis = AdrInGleis - 0.8
			End If
			Kon_Richtung = st
			' The end contact sets the priority switch back to its default position.
			Kon_Funktion = SteuStreck_BedGrust(PrioWeiche_X(DA), PrioWeiche_Y(DA))
			Kon_AnfangOderEnde = "E"
			Kon_Verzoegerung = 0
			Kon_Umkehr = False
			If DiPla_RoutenFilter(DA) Then
				If FilterTab(i) = "*END*" Then
					Kon_Route = ""
				Else
					Kon_Route = FilterTab(i)
				End If
				Kon_Filter = ""
			Else
				If FilterTab(i) = "*END*" Then
					Kon_Filter = ""
				Else
					Kon_Filter = FilterTab(i)
				End If
				Kon_Route = ""
			End If
			Call P71_KontaktEinfuegen()
			
			' This is the last loop, so leaving the method here is the same as leaving the loop.
			If FilterTab(i) = "*END*" Then Exit Sub
		Next i
		
	End Sub
End Class
