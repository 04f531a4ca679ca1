' Works on the XML node table held in the class-level arrays (Xml_Name, Xml_Value, Xml_NodeType,
' Xml_Index). The routines shift a position vector by the plan offset, set heights, rewrite signal
' data codes and clamp contact positions to the track length. Most of them find an entry by name
' and then read or write its neighbours at fixed offsets such as j+1 to j+5, so they depend on the
' table keeping the order of the parsed XML. P60 streams a temporary XML file into a copy of the
' layout with "_Neu" in its name. It buffers the Fuhrpark section into the same table, lets
' P61_SchaltAutosErstellen work on it, and then replays it together with the Plx_Kontakte pairs
' before closing Fuhrpark.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.IO
Imports System.Text
Imports System.Xml

Partial Public Class Form12_Automatic
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Only the first "Vektor" entry whose fourth following value is "Pos" is moved. Its X and Y
	''' values sit at j+1 and j+2, and each gets the plan offset times 100 added, so Plx_Diff_X =
	''' 1.5 adds 150 to X. Each value goes through P11_PunktKommaWandlung with "PtoK" before
	''' Convert.ToSingle and with "KtoP" after ToString; both of those conversions use the current
	''' culture.
	''' </summary>
	Private Sub P55_AdressVersatzUndOberleitung()
		'Besichtigung aller für Oberleitung erforderlichen XML Variablen in
		'Tabelle Xml_Value und -Uebernahme aller für Grundstellung zum sofortigen
		'Ausführen erforderlichen XML Ausgaben nach *.Plx

    '***********************************************************************
    '** Korrektur für Ausgangsadressen außerhalb des Blockes
    '***********************************************************************
		Dim j As Short
		For j = 0 To Xml_Index - 1
			If Xml_Name(j) = "Vektor" And Xml_Value(j + 4) = "Pos" Then
        'Korrektur X Richtung
				P11_PunktKommaWandlung("PtoK", Xml_Value(j + 1))
				Dim XSngl As Single = Convert.ToSingle(Xml_Value(j + 1))
				XSngl += (Plx_Diff_X * 100.0F)
				Xml_Value(j + 1) = XSngl.ToString
				P11_PunktKommaWandlung("KtoP", Xml_Value(j + 1))
        'Korrektur Y Richtung
				P11_PunktKommaWandlung("PtoK", Xml_Value(j + 2))
				Dim YSngl As Single = Convert.ToSingle(Xml_Value(j + 2))
				YSngl += (Plx_Diff_Y * 100.0F)
				Xml_Value(j + 2) = YSngl.ToString
				P11_PunktKommaWandlung("KtoP", Xml_Value(j + 2))
				Exit For
			End If
		Next j

    '***********************************************************************
    '** Rückstellen von data auf 1 bei Oberleitung
    '***********************************************************************
		If PlanEx_Main.GlAnl_Oberleitung Then
			' With overhead line enabled, only the first "data" entry in the table is reset to
			' "1"; any later ones are left as they are.
			For j = 0 To Xml_Index - 1
				If Xml_Name(j) = "data" Then
					Xml_Value(j) = "1"
					Exit For
				End If
			Next j
		End If
	End Sub
	
	''' <summary>
	''' Writes the height at j+3 of the first "Vektor"/"Pos" entry: GlAnl_GlHoehe when
	''' Plx_SchaltKreis is "G", otherwise the literal -5000.
	''' </summary>
	Private Sub P56_GleisHoeheEinsetzen()
    '**************************************************************************
    '* Einsetzen der Werte GleisHöhe oder -5000 in Feld <Value>
    '**************************************************************************
		Dim j As Short
		For j = 0 To Xml_Index - 1
      If Xml_Name(j) = "Vektor" And Xml_Value(j + 4) = "Pos" Then
        If Plx_SchaltKreis = "G" Then
          Xml_Value(j + 3) = PlanEx_Main.GlAnl_GlHoehe.ToString
        Else
          Xml_Value(j + 3) = CStr(-5000)
        End If
        Exit For
      End If
		Next j
	End Sub
	
	''' <summary>
	''' GBS_HoeheOben and GBS_NeueZeile persist between calls. A Charakteristik height from 580 up
	''' to below 620 sets GBS_NeueZeile. The next Vektor/Pos write then lowers GBS_HoeheOben by one
	''' row spacing and clears the flag, so successive objects share a height until such a value
	''' appears. Both steps act only when Plx_SchaltKreis is "B".
	''' </summary>
	Private Sub P57_GBSHoeheEinsetzen()
    '***********************************************************************
    '** Einsetzen der GBS-Objekthöhen in Feld <value>
    '***********************************************************************
		Dim deg60 As Double = PI / 3.0#
		' Row spacing is 2·sin(60°)·100 = √3·100 ≈ 173.205, so a GBS_HoeheOben of 1000 becomes
		' about 826.795 at a row change.
		Dim GBS_Abstand As Double = 2.0# * Sin(deg60) * 100.0#
		
		'--- Anfangshöhe und Zeilenumschaltungsbedingung festlegen ---------------
		Dim j As Short
		For j = 0 To Xml_Index - 1
			If Xml_Name(j) = "Charakteristik" Then
				If Plx_SchaltKreis = "B" Then
					Dim GBS_HoeheStr As String
					' The first character of EEP_Anl3Vers is compared as a string: one that sorts
					' after "7", such as "8", reads the value at j+5, and any other reads the
					' value at j+4.
					If Mid(EEP_Anl3Vers, 1, 1) > "7" Then
						GBS_HoeheStr = Xml_Value(j + 5)
					Else
						GBS_HoeheStr = Xml_Value(j + 4)
					End If
					Dim l As Short
					For l = 1 To Len(GBS_HoeheStr)
						If Mid(GBS_HoeheStr, l, 1) = "." Then Mid(GBS_HoeheStr, l, 1) = ","
					Next l
					Dim GBS_Hoehe As Double = Convert.ToDouble(GBS_HoeheStr)
					If GBS_Hoehe >= 580 And GBS_Hoehe < 620 Then GBS_NeueZeile = True
					Exit For
				End If
			End If
		Next j
		
		'--- GBS-Objekthöhen einsetzen --------------------------------------------
		For j = 0 To Xml_Index - 1
			If Xml_Name(j) = "Vektor" Then
				If Xml_Value(j + 4) = "Pos" Then
					If Plx_SchaltKreis = "B" Then
						If GBS_NeueZeile Then
							GBS_HoeheOben -= GBS_Abstand
							GBS_NeueZeile = False
						End If
						Xml_Value(j + 3) = GBS_HoeheOben.ToString
						Exit For
					End If
				End If
			End If
		Next j
	End Sub
	
	''' <summary>
	''' Every "data" entry is checked against each lamp index from 1 to Lat_Ind whose Lat_GleisNr
	''' equals Plx_GleisNr. Lat_Parm "L", "R" or "V" selects a code pair: the first code when the
	''' entry is currently "1", the second otherwise. Any other parameter leaves the entry
	''' unchanged.
	''' </summary>
	Private Sub P58_LaternenPositionenVeraendern()
    '***********************************************************************
    '**wenn verlassener Zug geändert, Vorsignal umsetzen
    '***********************************************************************

		Dim j As Short
		Dim ind As Short
		For j = 0 To Xml_Index - 1
      If Xml_Name(j) = "data" Then
        For ind = 1 To PlanEx_Main.Lat_Ind
          If PlanEx_Main.Lat_GleisNr(ind) = Plx_GleisNr Then
            ' Matches are applied in turn to the same entry, so two "L" lamps on one track turn
            ' "1" into "9" and then, since it is no longer "1", into "8".
            Select Case PlanEx_Main.Lat_Parm(ind)
              Case "L"c 'Winkel links
                If Xml_Value(j) = "1" Then
                  Xml_Value(j) = "9"
                Else
                  Xml_Value(j) = "8"
                End If
                Exit Select

              Case "R"c 'Winkel rechts
                If Xml_Value(j) = "1" Then
                  Xml_Value(j) = "5"
                Else
                  Xml_Value(j) = "4"
                End If
                Exit Select

              Case "V"c
                If Xml_Value(j) = "1" Then
                  Xml_Value(j) = "3"
                Else
                  Xml_Value(j) = "2"
                End If

            End Select
          End If
        Next ind
      End If
		Next j

	End Sub
	
	''' <summary>
	''' Walks the table in order, remembering the latest "Gleis" number and "Charakteristik" length,
	''' and checks each following "Kontakt" or "Meldung" position against that length. A position
	''' equal to or beyond the length is replaced by half the length. The scan ends at the first
	''' entry with an empty name.
	''' </summary>
	Private Sub P59_UnverträglichkeitenPruefen()
		'Besichtigung aller XML Variablen in Tabelle Xml_Value auf Hinweise zu
		'im Normalbetrieb Sicherheitsgefährdenden Einstellungen bei Grundstellung
		Dim Band3_GleisStr As String
		Dim Band3_HilfsStr As String
		' Stays 0 until a Charakteristik is seen, so a Kontakt or Meldung that comes before one,
		' with a value of 0 or more, is set to 0.
		Dim Band3_LaengeSngl As Single
		Dim j As Short
		For j = 0 To Xml_Index - 1
			If Xml_Name(j) = "" Then
				Exit Sub
			End If
			
      'Suchen nach Gleisnummer
			If Xml_Name(j) = "Gleis" Then
				Band3_GleisStr = Xml_Value(j + 1)
      End If
			
      'Suchen nach Charakteristik  nach Gleislänge
			If Xml_Name(j) = "Charakteristik" Then
				'Ermitteln des Gleislängenstrings
				If Mid(EEP_Anl3Vers, 1, 1) > "7" Then
					Band3_HilfsStr = Xml_Value(j + 5)
				Else
					Band3_HilfsStr = Xml_Value(j + 4)
				End If
				
        Dim k As Byte
        For k = 1 To Len(Band3_HilfsStr)
          If Mid(Band3_HilfsStr, k, 1) = "." Then Mid(Band3_HilfsStr, k, 1) = ","
        Next k

        Band3_LaengeSngl = Convert.ToSingle(Band3_HilfsStr)
      End If

      'Suchen nach Kontakt und nach Kontaktlänge
      If Xml_Name(j) = "Kontakt" Then
        Dim Band3_SollStr As String = Xml_Value(j + 1)

        Dim k As Byte
        For k = 1 To Len(Band3_SollStr)
          If Mid(Band3_SollStr, k, 1) = "." Then Mid(Band3_SollStr, k, 1) = ","
        Next k

        Dim Band3_SollSngl As Single = Convert.ToSingle(Band3_SollStr)

        If Band3_SollSngl >= Band3_LaengeSngl Then
          ' Half the length is formatted with six decimals and any commas are turned back into
          ' dots, so length 10 with Kontakt 12.5 gives "5.000000".
          Xml_Value(j + 1) = (Band3_LaengeSngl / 2.0F).ToString("######0.000000")
          For k = 1 To CByte(Len(Xml_Value(j + 1)))
            If Mid(Xml_Value(j + 1), k, 1) = "," Then Mid(Xml_Value(j + 1), k, 1) = "."
          Next k
          ' For Kontakt, the report through P98_FehlerBehandlungGrundstellen and
          ' P99_FehlerBehandlung is raised only when PlanEx_Main.sTest is set; the Meldung branch
          ' below always reports.
          If PlanEx_Main.sTest Then
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = CChar("H")
            PlanEx_Main.Fehl_Code = "H-F12-P5901"
            PlanEx_Main.Fehl_Inserts(0) = Band3_GleisStr
            ' Inserts 1 and 2 carry the length and the old value with their dots already turned
            ' into commas; insert 3 carries the new value in dot form.
            PlanEx_Main.Fehl_Inserts(1) = Band3_HilfsStr
            PlanEx_Main.Fehl_Inserts(2) = Band3_SollStr
            PlanEx_Main.Fehl_Inserts(3) = Xml_Value(j + 1)
            PlanEx_Main.Fehl_Detail = True
            PlanEx_Main.P99_FehlerBehandlung()
          End If
        End If

      End If

      If Xml_Name(j) = "Meldung" Then
        Dim Band3_IstStr As String = Xml_Value(j + 1)

        Dim k As Byte
        For k = 1 To Len(Band3_IstStr)

          If Mid(Band3_IstStr, k, 1) = "." Then Mid(Band3_IstStr, k, 1) = ","

        Next k

        Dim Band3_IstSngl As Single = Convert.ToSingle(Band3_IstStr)

        If Band3_IstSngl >= Band3_LaengeSngl Then
          Xml_Value(j + 1) = (Band3_LaengeSngl / 2.0F).ToString("######0.000000")
          For k = 1 To CByte(Len(Xml_Value(j + 1)))
            If Mid(Xml_Value(j + 1), k, 1) = "," Then Mid(Xml_Value(j + 1), k, 1) = "."
          Next k
          ' Same clamping as for Kontakt, but reported regardless of sTest.
          PlanEx_Main.P98_FehlerBehandlungGrundstellen()
          PlanEx_Main.Fehl_Art = CChar("H")
          PlanEx_Main.Fehl_Code = "H-F12-P5902"
          PlanEx_Main.Fehl_Inserts(0) = Band3_GleisStr
          PlanEx_Main.Fehl_Inserts(1) = Band3_HilfsStr
          PlanEx_Main.Fehl_Inserts(2) = Band3_IstStr
          PlanEx_Main.Fehl_Inserts(3) = Xml_Value(j + 1).ToString
          PlanEx_Main.Fehl_Detail = True
          PlanEx_Main.P99_FehlerBehandlung()
        End If
      End If

		Next j
	End Sub
	
	''' <summary>
	''' The output goes next to the layout file. If GlAnl_EEPAnlage has no dot, InStrRev returns 0,
	''' no position matches, and the output path equals the layout path.
	''' </summary>
	Private Sub P60_SchaltAutosEinfuegen(ByRef DSN As String)
    '*************************************************************************************************
    '** Xml-AutoReplace für komplettes File Rangieren und Einbau der AutoControl Elemente
    '*************************************************************************************************
		
    '*** Festlegen einiger Grundparameter und der Ausgabedatei
		Dim PlxTempQuelle As String = ""
		Dim j As Long
		For j = 1 To Len(PlanEx_Main.GlAnl_EEPAnlage)
			' A "_Neu" is inserted before the last dot of the layout path, so "Anlage.anl3" becomes
			' "Anlage_Neu.anl3".
			If j = InStrRev(PlanEx_Main.GlAnl_EEPAnlage, ".") Then PlxTempQuelle = PlxTempQuelle & "_Neu"
			PlxTempQuelle = PlxTempQuelle & Mid(PlanEx_Main.GlAnl_EEPAnlage, CInt(j), 1)
		Next j
		
    '*** Ausgabeprozess durchführen ***************************************************
		Dim XmlRead As New Xml.XmlTextReader(PlanEx_Main.Pfad_PlanEx & "TempFile\PlxTemp3.Xml")
		' With no resolver, the reader fetches no external resources that the document references,
		' such as a DTD.
		XmlRead.XmlResolver = Nothing
		' The parameterless UTF8Encoding writes no byte order mark.
		Dim XmlWrite As New Xml.XmlTextWriter(PlxTempQuelle, New System.Text.UTF8Encoding)
		
    '*** Einige Hilfsvariable besetzen oder rückstellen
		Dim EmptyBln As Boolean = False
		Dim FuhrparkBln As Boolean = False
		Dim StoErsatzBln As Boolean = False
		EmptyBln = XmlRead.IsEmptyElement
		' AnzReads is a class-level counter of nodes read, reset at the start of each run.
		AnzReads = 0

    '*** Einleitung der Ausgabesequenz -----------------------------------------------
		Try
		XmlWrite.WriteStartDocument()
		
    '*** Schleife bis Ende des Files --------------------
		While XmlRead.Read
			AnzReads += 1
			
      '*** in Abhängigkeit vom Code die Ausgabe vorbereiten -------------------
			Select Case XmlRead.NodeType
        Case Xml.XmlNodeType.EndElement '15
          ' The Fuhrpark end tag itself is never stored. P61_SchaltAutosErstellen is called with
          ' Plx_KontInd at 0, the buffered table and the contact pairs are then written, and the
          ' final WriteEndElement closes the Fuhrpark element opened during the replay.
          If XmlRead.Name = "Fuhrpark" Then
            FuhrparkBln = False
            Plx_KontInd = 0
            P61_SchaltAutosErstellen()

            Dim i As Long
            For i = 0 To Xml_Index - 1
              Select Case Xml_NodeType(i)
                Case Xml.XmlNodeType.Element '1
                  XmlWrite.WriteStartElement(Xml_Name(i))
                  ' An element, or its last attribute, whose source element was empty is closed at
                  ' once when the next entry is not an attribute (node type 2), which reproduces
                  ' empty elements.
                  If Xml_NodeType(i + 1) <> 2 And Xml_KzLeer(i) Then XmlWrite.WriteEndElement()
                Case Xml.XmlNodeType.Attribute '2
                  XmlWrite.WriteAttributeString(Xml_Name(i), Xml_Value(i))
                  If Xml_NodeType(i + 1) <> 2 And Xml_KzLeer(i) Then XmlWrite.WriteEndElement()
                Case Xml.XmlNodeType.Text '3
                  If StoErsatzBln And Xml_Name(i - 1) = "KontaktZiel" Then
                    XmlWrite.WriteString(EEP_KontaktZiel)
                  Else
                    XmlWrite.WriteString(Xml_Value(i))
                  End If
                Case Xml.XmlNodeType.EndElement '15
                  XmlWrite.WriteEndElement()
              End Select
            Next i
            ' Plx_Kontakte is read in name/value pairs. Markers such as "*AnfZvb*" open an element
            ' and "*End*" closes one, each taking a whole pair slot; any other name becomes an
            ' attribute of the element currently open. Plx_KontInd = 6 visits i = 0, 2 and 4, and
            ' 0 writes nothing.
            For i = 0 To Plx_KontInd - 2 Step 2
              Select Case Plx_Kontakte(i)
                Case "*AnfZvb*"
                  XmlWrite.WriteStartElement("Zugverband")
                Case "*AnfOrt*"
                  XmlWrite.WriteStartElement("Gleisort")
                Case "*AnfRol*"
                  XmlWrite.WriteStartElement("Rollmaterial")
                Case "*AnfZgm*"
                  XmlWrite.WriteStartElement("Zugmaschine")
                Case "*AnfMot*"
                  XmlWrite.WriteStartElement("Motor")
                Case "*AnfGtr*"
                  XmlWrite.WriteStartElement("Getriebe")
                Case "*AnfGng*"
                  XmlWrite.WriteStartElement("Gang")
                Case "*AnfMod*"
                  XmlWrite.WriteStartElement("Modell")
                Case "*AnfAch*"
                  XmlWrite.WriteStartElement("Achse")
                Case "*End*"
                  XmlWrite.WriteEndElement()
                Case Else
                  XmlWrite.WriteAttributeString(Plx_Kontakte(i), Plx_Kontakte(i + 1))
              End Select
            Next

            XmlWrite.WriteEndElement()
          Else
            ' End tags inside Fuhrpark are buffered so that the replay writes them in their
            ' original place.
            If FuhrparkBln Then
              Xml_NodeType(Xml_Index) = XmlRead.NodeType
              Xml_Name(Xml_Index) = XmlRead.Name
              Xml_Value(Xml_Index) = XmlRead.Value
              Xml_KzLeer(Xml_Index) = EmptyBln
              P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
            Else
              XmlWrite.WriteEndElement()
            End If
          End If
				
        Case Xml.XmlNodeType.Element '1
          EmptyBln = XmlRead.IsEmptyElement
          ' Entering Fuhrpark clears every node type up to Xml_Dim, which the replay's look-ahead
          ' at i + 1 relies on for the last entry. Xml_Index is then reset to 0 because the
          ' clearing loop used it as its counter.
          If XmlRead.Name = "Fuhrpark" Then
            FuhrparkBln = True
           For Xml_Index = 0 To Xml_Dim
            Xml_NodeType(Xml_Index) = 0
           Next
          Xml_Index = 0
          End If
          If FuhrparkBln Then
           Xml_NodeType(Xml_Index) = XmlRead.NodeType
           Xml_Name(Xml_Index) = XmlRead.Name
           Xml_Value(Xml_Index) = XmlRead.Value
           Xml_KzLeer(Xml_Index) = EmptyBln
           P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
            ' Attributes are stored after their element and take its empty flag, which the replay
            ' uses to place the closing tag after the last attribute.
            Do While XmlRead.MoveToNextAttribute()
              Xml_NodeType(Xml_Index) = XmlRead.NodeType
              Xml_Name(Xml_Index) = XmlRead.Name
              Xml_Value(Xml_Index) = XmlRead.Value
              Xml_KzLeer(Xml_Index) = EmptyBln
              P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
            Loop
          Else
            XmlWrite.WriteStartElement(XmlRead.Name)
            Do While XmlRead.MoveToNextAttribute()
              XmlWrite.WriteAttributeString(XmlRead.Name, XmlRead.Value)
            Loop
            ' Outside Fuhrpark, elements are copied straight through; an empty element gets its
            ' end tag at once because the reader yields no EndElement for it.
            If EmptyBln Then XmlWrite.WriteEndElement()
          End If
				
        Case Xml.XmlNodeType.Text '3
          If FuhrparkBln Then
            Xml_NodeType(Xml_Index) = XmlRead.NodeType
            Xml_Name(Xml_Index) = XmlRead.Name
            Xml_Value(Xml_Index) = XmlRead.Value
            Xml_KzLeer(Xml_Index) = EmptyBln
            P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
          Else
            XmlWrite.WriteString(XmlRead.Value)
          End If
				
      End Select
		End While
		
    '*** Abschuß der Sequenz
		Finally
		' Both are closed even if an exception occurs, which then propagates; the output file
		' keeps whatever was written up to that point.
		XmlRead.Close()
		XmlWrite.Close()
		End Try
	End Sub
End Class
