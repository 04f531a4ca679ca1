' Reads an EEP layout's trains, builds a switching-car train and sound entries as name/value
' pairs, and splices those sounds into a temporary plan XML for Form12. P91 lets the user pick the
' layout and hands it to P92. P92 collects ordinary train names in ZugTab and, through P93 and
' P94, the highest ZugID and switching-car number. P61 then raises both counters and appends a new
' train to the shared Plx_Kontakte buffer at Plx_KontInd. P62 streams PlxTemp1.Xml into
' PlxTemp2.Xml, refills that buffer through P63 and writes it as attributes of the Options
' element, while P90 loads a plan file and resets the counters that P95 fills with version texts,
' P80 files contacts by first letter and P70 maps a route name to its index.
Imports System.IO
Imports System.Xml
Imports System.Text

Partial Public Class Form12_Automatic
    Inherits System.Windows.Forms.Form

    '
    '


    Private Sub P61_SchaltAutosErstellen()

        ' Appends one complete switching-car train to Plx_Kontakte as name/value pairs: each pair
        ' goes to Plx_Kontakte(Plx_KontInd) and Plx_Kontakte(Plx_KontInd + 1) before
        ' P54_Plx_KontIndErhoehen moves the index on, and section markers such as "*AnfZvb*" or
        ' "*End*" are stored as names with an empty value. The buffer is not reset here, so the
        ' train follows whatever is already stored.
        Dim pi As Byte

        '
        ' Abfrage ob NullKontakt.
        '
        If Val(EEP_AdrSchAuto) = 0 Then
            ' Without a numeric switching-car contact address (Val also gives 0 for non-numeric
            ' text) the method leaves before any counter changes, so HoechsteZugID and
            ' HoechsteSchAutoNr stay as P92 and P94 left them.
            Exit Sub
        End If

        '
        ' Zuaehlen von FahrzeugID und Einfuegen in ZvBtemplate.
        '
        HoechsteZugID = HoechsteZugID + 1
        ' The new train ID is one above the highest ZugID that P92 found; a highest ID of 41 gives
        ' "42", written without leading zeros by the "##0" format.
        ZvbParmValue(0) = HoechsteZugID.ToString("##0")

        '
        ' Zuaehlen von SchAutoLfdNr und Einfuegen in ZvBtemplate und RollMarker.
        '
        If HoechsteSchAutoNr > 0 Then
            ' The suffix matches the parsing in P94: with HoechsteSchAutoNr = 2 the train is named
            ' "#SchaltAuto;002" and its rolling stock "SchaltAuto;002", and the counter becomes 3.
            ' With the counter at 0 the plain name is used and the counter moves to 1, the same
            ' value P94 assigns to a plain name.
            ZvbParmValue(10) = "#SchaltAuto" & ";" & HoechsteSchAutoNr.ToString("000")
            RolParmValue(9) = "SchaltAuto" & ";" & HoechsteSchAutoNr.ToString("000")
        Else
            ZvbParmValue(10) = "#SchaltAuto"
            RolParmValue(9) = "SchaltAuto"
        End If
        HoechsteSchAutoNr = HoechsteSchAutoNr + 1

        '
        ' Einfuegen Ort mit Adresse des SchaltautoKontaktes.
        '
        OrtParmValue(1) = EEP_AdrSchAuto

        '
        ' Anfuegen AnfZvb.
        '
        Plx_Kontakte(Plx_KontInd) = "*AnfZvb*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()
        '
        For pi = 0 To 11
            ' All twelve template pairs are copied, with the ID at index 0 and the name at index
            ' 10 already filled in above.
            Plx_Kontakte(Plx_KontInd) = ZvbParmName(pi)
            Plx_Kontakte(Plx_KontInd + 1) = ZvbParmValue(pi)
            P54_Plx_KontIndErhoehen()
        Next pi

        '
        ' Anfuegen AnfOrt.
        '
        Plx_Kontakte(Plx_KontInd) = "*AnfOrt*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()
        '
        For pi = 0 To 3
            ' Index 1 of the location template carries the contact address set above; the other
            ' three entries are copied as they are.
            Plx_Kontakte(Plx_KontInd) = OrtParmName(pi)
            Plx_Kontakte(Plx_KontInd + 1) = OrtParmValue(pi)
            P54_Plx_KontIndErhoehen()
        Next pi

        '
        ' Anfuegen *End*.
        '
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        '
        ' Anfuegen AnfRol.
        '
        Plx_Kontakte(Plx_KontInd) = "*AnfRol*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()
        '
        For pi = 0 To 15
            ' Index 9 carries the rolling-stock name set at the top of the method.
            Plx_Kontakte(Plx_KontInd) = RolParmName(pi)
            Plx_Kontakte(Plx_KontInd + 1) = RolParmValue(pi)
            P54_Plx_KontIndErhoehen()
        Next pi

        '
        ' Anfuegen AnfZgm.
        '
        Plx_Kontakte(Plx_KontInd) = "*AnfZgm*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()
        '
        For pi = 0 To 1
            Plx_Kontakte(Plx_KontInd) = ZgmParmName(pi)
            Plx_Kontakte(Plx_KontInd + 1) = ZgmParmValue(pi)
            P54_Plx_KontIndErhoehen()
        Next pi

        '
        ' Anfuegen AnfMot.
        '
        Plx_Kontakte(Plx_KontInd) = "*AnfMot*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()
        '
        For pi = 0 To 3
            Plx_Kontakte(Plx_KontInd) = MotParmName(pi)
            Plx_Kontakte(Plx_KontInd + 1) = MotParmValue(pi)
            P54_Plx_KontIndErhoehen()
        Next pi
        '
        ' Anfuegen *End*.
        '
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        '
        ' Anfuegen AnfGtr.
        '
        Plx_Kontakte(Plx_KontInd) = "*AnfGtr*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()
        ' The Gtr section holds a single name/value pair rather than a table, so no loop is
        ' needed.
        Plx_Kontakte(Plx_KontInd) = GtrParmName
        Plx_Kontakte(Plx_KontInd + 1) = GtrParmValue
        P54_Plx_KontIndErhoehen()

        '
        ' Anfuegen AnfGng.
        '
        Plx_Kontakte(Plx_KontInd) = "*AnfGng*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()
        ' Four Gng sections follow, identical except for the value under GngParmName: -2, -4, 4
        ' and 2, in that order.
        Plx_Kontakte(Plx_KontInd) = GngParmName
        Plx_Kontakte(Plx_KontInd + 1) = "-2"
        P54_Plx_KontIndErhoehen()
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        '
        ' Anfuegen AnfGng.
        '
        Plx_Kontakte(Plx_KontInd) = "*AnfGng*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()
        Plx_Kontakte(Plx_KontInd) = GngParmName
        Plx_Kontakte(Plx_KontInd + 1) = "-4"
        P54_Plx_KontIndErhoehen()
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        '
        ' Anfuegen AnfGng.
        '
        Plx_Kontakte(Plx_KontInd) = "*AnfGng*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()
        Plx_Kontakte(Plx_KontInd) = GngParmName
        Plx_Kontakte(Plx_KontInd + 1) = "4"
        P54_Plx_KontIndErhoehen()
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        '
        ' Anfuegen AnfGng.
        '
        Plx_Kontakte(Plx_KontInd) = "*AnfGng*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()
        Plx_Kontakte(Plx_KontInd) = GngParmName
        Plx_Kontakte(Plx_KontInd + 1) = "2"
        P54_Plx_KontIndErhoehen()
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        '
        ' Anfuegen *End*.
        '
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        '
        ' Anfuegen *End*.
        '
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        '
        ' Anfuegen AnfMod.
        '
        Plx_Kontakte(Plx_KontInd) = "*AnfMod*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        '
        ' Anfuegen AnfAch.
        '
        Plx_Kontakte(Plx_KontInd) = "*AnfAch*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()
        '
        For pi = 0 To 1
            Plx_Kontakte(Plx_KontInd) = AchParmName(pi)
            Plx_Kontakte(Plx_KontInd + 1) = AchParmValue(pi)
            P54_Plx_KontIndErhoehen()
        Next pi
        '
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        '
        ' Anfuegen AnfAch.
        '
        Plx_Kontakte(Plx_KontInd) = "*AnfAch*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()
        '
        For pi = 0 To 1
            Plx_Kontakte(Plx_KontInd) = AchParmName(pi)
            Plx_Kontakte(Plx_KontInd + 1) = AchParmValue(pi)
            P54_Plx_KontIndErhoehen()
        Next pi
        '
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        '
        ' Anfuegen *End*.
        '
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        '
        ' Anfuegen *End*.
        '
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        '
        ' Anfuegen *End*.
        '
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()


        '
        ' End Private Sub P61_Schaltautos_Erstellen()
        '
    End Sub
    ''' <summary>
    ''' Copies TempFile\PlxTemp1.Xml to TempFile\PlxTemp2.Xml node by node, passing start tags,
    ''' attributes, text and end tags straight through except for Options. From the Options start
    ''' tag until the next start tag is read, Options, its attributes and any text are held in the
    ''' Xml_* tables, then written back with SoundItems set to EEP_SoundAnz and the sound pairs from
    ''' P63 appended as extra attributes.
    ''' </summary>
    Private Sub P62_SoundsEinfuegen()

        Dim KZL, KzFreigAusgabe, KzInsideLocal As Boolean
        Dim NodeWt, NodeWtMoveNext As Boolean
        Dim pi As Long
        Dim Version As String = ""

        '
        ' UTF-8 Variable.
        '
        Dim Temp1 As New UTF8Encoding()


        '
        ' Einlesevorgang.
        '
        KzInsideLocal = False
        KzFreigAusgabe = False
        NodeWtMoveNext = False
        Dim reader1 As XmlTextReader = New XmlTextReader(Pfad_PlanEx & "TempFile\PlxTemp1.Xml")
        ' With no resolver the reader does not fetch external DTDs or entities while reading the
        ' temporary file.
        reader1.XmlResolver = Nothing
        ' A UTF8Encoding built without arguments writes no byte-order mark at the start of
        ' PlxTemp2.Xml.
        Dim writer As New XmlTextWriter(Pfad_PlanEx & "TempFile\PlxTemp2.Xml", Temp1)
        Try
        ' KZL is reassigned for every start tag below, so this first value only matters before the
        ' first element.
        KZL = reader1.IsEmptyElement
        AnzReads = 0

        '
        ' Dokument aufsetzen.
        '
        writer.WriteStartDocument()

        ' Output is rebuilt from the reader's nodes, so node types without a case here, such as
        ' comments, whitespace or CDATA, are not carried into PlxTemp2.Xml.
        While reader1.Read()

            AnzReads = AnzReads + 1
            Select Case reader1.NodeType

                '
                ' XmlNodeType.EndElement.
                '
                Case XmlNodeType.EndElement
                    ' End tags are never buffered; they go to the writer as soon as they are read.
                    writer.WriteEndElement()

                '
                ' XmlNodeType.Element.
                '
                Case XmlNodeType.Element


#Region "XmlNodeType.Element"


                    ' A pending Options buffer is flushed when the next start tag arrives.
                    ' Plx_KontInd is reset to 0 so the sound pairs from P63 start at the front of
                    ' Plx_Kontakte, replacing anything P61 or earlier calls left there.
                    If KzFreigAusgabe Then

                        '
                        ' Erstmal Puffer leeren.
                        '
                        KzFreigAusgabe = False

                        '
                        ' Initialisieren Plx_KontInd.
                        '
                        Plx_KontInd = 0

                        '
                        ' Einfuegen Sounds.
                        '
                        If EEP_SoundAnz > 0 Then
                            P63_SoundsErstellen()
                        End If

                        '
                        ' Ausgabe Puffer.
                        '
                        For pi = 0 To Xml_Index - 1
                            ' Buffered nodes are replayed in read order, the Options start tag
                            ' first and then its attributes; only SoundItems is rewritten, e.g. to
                            ' "3" when EEP_SoundAnz is 3.
                            Select Case Xml_NodeType(pi)
                                Case XmlNodeType.Element
                                    writer.WriteStartElement(Xml_Name(pi))
                                Case XmlNodeType.Attribute
                                    If Xml_Name(pi) = "SoundItems" Then
                                        Xml_Value(pi) = EEP_SoundAnz.ToString
                                    End If
                                    writer.WriteAttributeString(Xml_Name(pi), Xml_Value(pi))
                                Case XmlNodeType.EndElement
                                    writer.WriteEndElement()
                            End Select
                        Next pi

                        '
                        ' EndElement Options.
                        '
                        For pi = 0 To Plx_KontInd - 2 Step 2
                            writer.WriteAttributeString(Plx_Kontakte(pi), Plx_Kontakte(pi + 1))
                        Next pi
                        ' Closes the Options element opened by the replayed start tag.
                        writer.WriteEndElement()

                    End If
                    ' The start tag that flushed Options is then written like any other.
                    If Not KzFreigAusgabe Then

                        '
                        ' Initialisieren KzLeer.
                        '
                        If reader1.Name = "Local" Then
                            ' For Local, KZL is forced to False, so no end tag is written right
                            ' after its start tag, whatever IsEmptyElement reports.
                            KZL = False
                        Else
                            ' An empty element such as <a/> yields no EndElement node from the
                            ' reader, so KZL records it and its end tag is written right after the
                            ' attributes below.
                            KZL = reader1.IsEmptyElement
                        End If

                        '
                        ' Zwischenspeichern gesamten Teil unterhalb Options.
                        '
                        If reader1.Name = "Options" Then
                            ' Starting a buffer clears every Xml_NodeType slot up to Xml_Dim,
                            ' using Xml_Index as the loop counter, then resets Xml_Index to 0 so
                            ' the Options start tag lands in slot 0.
                            KzFreigAusgabe = True
                            For Xml_Index = 0 To Xml_Dim
                                Xml_NodeType(Xml_Index) = 0
                            Next Xml_Index
                            Xml_Index = 0
                        End If

                        If KzFreigAusgabe Then

                            ' Each buffered node, the element first and then each attribute, fills
                            ' the slot at Xml_Index before P13_NaechsterTabellenPlatz is called
                            ' with the index and Xml_Dim; MoveToNextAttribute moves the reader
                            ' from the element onto its attributes.
                            Xml_NodeType(Xml_Index) = reader1.NodeType
                            Xml_Name(Xml_Index) = reader1.Name
                            Xml_Value(Xml_Index) = reader1.Value
                            Xml_KzLeer(Xml_Index) = KZL
                            P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)

                            While reader1.MoveToNextAttribute
                                Xml_NodeType(Xml_Index) = reader1.NodeType
                                Xml_Name(Xml_Index) = reader1.Name
                                Xml_Value(Xml_Index) = reader1.Value
                                Xml_KzLeer(Xml_Index) = KZL
                                P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                            End While
                        Else

                            ' Outside Options the start tag and all of its attributes go to the
                            ' writer at once.
                            writer.WriteStartElement(reader1.Name)
                            '
                            ' Schreiben alle Attribute.
                            '
                            While reader1.MoveToNextAttribute
                                writer.WriteAttributeString(reader1.Name, reader1.Value)
                            End While

                            '
                            ' Setzen EndElement an dieser Stelle.
                            '
                            If KZL Then
                                ' This stands in for the EndElement node an empty element never
                                ' produces; non-empty elements are closed by the EndElement case
                                ' above.
                                writer.WriteEndElement()
                            End If

                        End If

                    End If

#End Region

                '
                ' XmlNodeType.Text.
                '
                Case XmlNodeType.Text
#Region "XmlNodeType.Text"
                    ' Inside the Options buffer, text keeps its place among the buffered nodes;
                    ' elsewhere it is copied at once.
                    If KzFreigAusgabe Then
                        Xml_NodeType(Xml_Index) = reader1.NodeType
                        Xml_Name(Xml_Index) = reader1.Name
                        Xml_Value(Xml_Index) = reader1.Value
                        Xml_KzLeer(Xml_Index) = KZL
                        P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                    Else
                        writer.WriteString(reader1.Value)
                    End If
#End Region
            End Select
        End While


        Finally
        '
        ' Schliessen Temp-Dateien.
        '
        reader1.Close()
        ' Both are closed in Finally, so the handles on PlxTemp1.Xml and PlxTemp2.Xml are released
        ' even when reading or writing throws.
        writer.Close()
        End Try


        '
        ' Ende Private Sub P62_SoundsEinfuegen().
        '
    End Sub
    ''' <summary>
    ''' Appends two pairs for each index from 0 to EEP_SoundAnz whose EEP_SoundNeu flag is set:
    ''' "SndId_k" with value k + 1 and "SndName_k" with EEP_SoundName(k + 1), where k = pi - 1. For
    ''' pi = 3 this gives SndId_2 = "3" and SndName_2 = the name at index 3; P62 resets Plx_KontInd
    ''' to 0 before the call.
    ''' </summary>
    Private Sub P63_SoundsErstellen()

        Dim pi As Byte
        Dim ve As Byte

        Dim Nr, Name1, Text, Name2 As String

        For pi = 0 To EEP_SoundAnz
            ve = pi
            If EEP_SoundNeu(ve) Then
                Nr = "SndId_" & (pi - 1).ToString
                Text = pi.ToString
                Name1 = "SndName_" & (pi - 1).ToString
                Name2 = EEP_SoundName(pi)
                Plx_Kontakte(Plx_KontInd) = Nr
                Plx_Kontakte(Plx_KontInd + 1) = Text
                P54_Plx_KontIndErhoehen()
                Plx_Kontakte(Plx_KontInd) = Name1
                Plx_Kontakte(Plx_KontInd + 1) = Name2
                P54_Plx_KontIndErhoehen()
            End If
        Next pi

        '
        ' Ende Private Sub P63_SoundsErstellen()
        '
    End Sub
    ''' <summary>
    ''' Searches route indices 1 to EEP_RoutenAnz, comparing names with trailing spaces removed on
    ''' both sides; the first match returns its index as text, e.g. "3", and no match yields "0". n
    ''' is only read here, though it is passed ByRef.
    ''' </summary>
    Private Sub P70_RoutenNummerErmitteln(ByRef n As String, ByRef EEP_RoutenNummer As String)

        Dim pi, pj As Byte

        For pi = 1 To EEP_RoutenAnz
            pj = pi
            If RTrim(n) = RTrim(EEP_RoutenName(pj)) Then
                EEP_RoutenNummer = pj.ToString
                Exit Sub
            End If
        Next pi
        EEP_RoutenNummer = "0"
        '
    End Sub
    ''' <summary>
    ''' Files one set contact under a row chosen by the first character of FiOderRou: uppercase
    ''' letters map A to 0 up to Z to 25, and lowercase letters, offset by Asc("G") = 71, map a to
    ''' 26 up to z to 51, matching the row bound 51 in the ReDim below.
    ''' </summary>
    Private Sub P80_GesetzteKontakteMerken(ByRef x As Short, ByRef FiOderRou As String, ByRef FiLen As Short)

        Dim pi As Byte

        '
        ' Speichern für alle Buchstaben gleich.
        '
        pi = Asc(Mid(FiOderRou, 1, 1))
        If pi < Asc("a") Then
            pi = pi - Asc("A")
        Else
            pi = pi - Asc("G")
        End If
        ' Characters from position 4, FiLen long, go to Koinf_Zug and character 2 to Koinf_SIR;
        ' for "cS_Zug12" with FiLen 5 row 28 gets "Zug12" and "S".
        Koinf_Zug(pi, Koinf_Ind(pi)) = Mid(FiOderRou, 4, FiLen)
        Koinf_SIR(pi, Koinf_Ind(pi)) = CChar(Mid(FiOderRou, 2, 1))
        Koinf_Ind(pi) = Koinf_Ind(pi) + 1
        '
        If Koinf_Ind(pi) > Koinf_Dim - 1 Then
            ' Once a row's next index reaches Koinf_Dim, every row gains 10 columns; ReDim
            ' Preserve may only change the last dimension, so the row bound stays 51 and existing
            ' entries are kept.
            Koinf_Dim = Koinf_Dim + 10
            ReDim Preserve Koinf_Zug(51, Koinf_Dim)
            ReDim Preserve Koinf_SIR(51, Koinf_Dim)
        End If
        '
    End Sub
    ''' <summary>
    ''' Resets track tables, clears plan and status and reloads the validation table before the user
    ''' picks a file, so cancelling still leaves these resets in place. On OK the plan is loaded
    ''' through P53 and block parameters are read; a general stop, or KzRel1X_Anlage after reporting
    ''' error A-F12-P9000, closes the form, otherwise the schematic group box, buttons and detail
    ''' view are refreshed.
    ''' </summary>
    Private Sub P90_AnlageEinlesen()

        Dim EEP_File1 As String
        Dim KzFehler As Boolean


        '
        ' Initialisierungen.
        '
        P57_GleisTabellenGrundstellen()
        KzGeneralStop = False

        '
        ' Loeschen von Plan und Status.
        '
        P55_DienstPlanLoeschen(True)
        P58_ValidierungsTabEinlesen()


        '
        ' Grundstellen Inforegisterkarte.
        '
        VersKon_Gleise_Ind = 0
        VersKon_SKA_Ind = 0
        VersKon_SKG_Ind = 0


#Region "Formular Text2"

        With OpenFileDialog1
            If .ShowDialog = Windows.Forms.DialogResult.OK Then

                EEP_File1 = OpenFileDialog1.FileName
                P53_AnlagenLaden(EEP_File1, "F12")
                P65_BlockParameterLesen(GlAnl_Winkel, GlAnl_Abstand, GlAnl_Radius, 1)

                If KzGeneralStop Then
                    ' Close does not leave this method, so it is left here explicitly.
                    Me.Close()
                    Exit Sub
                End If


                ' Same reporting sequence as in P95: P98 resets the error fields, kind, code and
                ' detail flag are set, then P99 reports.
                If KzRel1X_Anlage Then
                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "A"c
                    Fehl_Code = "A-F12-P9000"
                    Fehl_Detail = True
                    P99_FehlerBehandlung()
                    Me.Close()
                    Exit Sub
                End If

                '
                ' Initialisiert Gleise.
                '
                GroupBox4.Text = "Schaltplan der Anlage " & GlAnl_Name
                Button4.ForeColor = Color.Black
                Button5.ForeColor = Color.Black
                Button5.BackColor = Color.LawnGreen
                Button7.Image = Sym_Ausricht_Aktiv

                '
                ' Setzen Kennungen nach Einlesevorgang.
                '
                KzAusricht = True
                ' KzAusricht is set before P01 and P02 prepare and show the details;
                ' KzAusrichtErfolgt is then cleared and the contact-info menu item greyed.
                P01_DetailAnzeigeVorbereiten()
                P02_DetailsAnzeigen()
                Me.Refresh()

                '
                ' Setzen Schalter Ausrichtung ist erfolgt.
                '
                KzAusrichtErfolgt = False
                KzFensterAnmKont = False
                InfoZuDenAnmeldeKontaktenToolStripMenuItem.ForeColor = Color.Gray

            Else
                Exit Sub
            End If
        End With

#End Region

        '
        ' Ende Private Sub P90_AnlageEinlesen().
        '
    End Sub
    ''' <summary>
    ''' Lets the user pick an EEP layout; cancelling returns with nothing changed. The chosen path
    ''' goes to GlAnl_EEPAnlage, a display name is derived for TextBox1, and P92 then reads the
    ''' trains, setting KzFehlerSchaltauto when a switching-car number cannot be converted.
    ''' </summary>
    Private Sub P91_EEPAnlageAuswaehlen(ByRef KzFehlerSchaltauto As Boolean)

        Dim pi, n As Short
        Dim OName1 As String

        '
        ' Auswahl Datei mit relativ vorangestelltem Anlagenverzeichnis.
        '
        If OpenFileDialog2.ShowDialog() = Windows.Forms.DialogResult.OK Then

            GlAnl_EEPAnlage = OpenFileDialog2.FileName
            '
            ' Anzeigen Anlagennamen.
            '
            For n = 1 To Len(GlAnl_EEPAnlage)
                pi = n
                OName1 = Mid(GlAnl_EEPAnlage, pi, 8)
                If OName1 = "Anlagen" & IO.Path.DirectorySeparatorChar Then
                    ' For each position where the 8 characters "Anlagen" plus separator start, the
                    ' text after them without the last five characters of the trimmed path goes to
                    ' TextBox1; the loop does not stop, so the last match wins. For
                    ' "C:\Anlagen\Bahn.anl3" the match is at 4, start 12, length 20 - 4 - 12 = 4,
                    ' giving "Bahn".
                    TextBox1.Text = Mid(GlAnl_EEPAnlage, pi + 8, Len(RTrim(GlAnl_EEPAnlage)) - pi - 12)
                End If
            Next n

        Else
            Exit Sub
        End If

        '
        ' Einlesen EEP-Anlage und Validieren des Schaltautozugverbandes.
        '
        KontakteErmittelnToolStripMenuItem.ForeColor = Color.Black
        ' P92 rebuilds ZugTab and the highest ZugID and switching-car number that P61 later builds
        ' on.
        P92_ZuegeErmitteln(KzFehlerSchaltauto)

        '
        ' Setzen Symbole.
        '
        KzZuege = True
        Button8.Image = Sym_Zug_Aktiv

        '
        ' Ende Private Sub P91_EEPAnlageAuswaehlen()
        '
    End Sub


    ''' <summary>
    ''' Scans the whole layout file as XML. Each Fuhrpark element updates LocFuPaID from its
    ''' FuhrparkID attribute, and Zugverband names are recorded only while that value is 1: names
    ''' starting with "#SchaltAuto" go to P94, others are appended to ZugTab. ZugID attributes raise
    ''' HoechsteZugID whatever the Fuhrpark value.
    ''' </summary>
    Private Sub P92_ZuegeErmitteln(ByRef KzFehlerSchaltauto As Boolean)

        Dim LocFuPaID As Byte
        Dim Name1 As String
        Dim ZugID As Short

        '
        ' Deklaration Xml-Reader.
        '
        Dim Id_Anlage As String = GlAnl_EEPAnlage
        Dim reader1 As New XmlTextReader(Id_Anlage)
        reader1.XmlResolver = Nothing

        '
        ' Loeschen Zugtabelle Anlauf 1.
        '
        ZugInd = 0
        ' ZugTab is recreated empty at the current ZugDim, so names from an earlier layout are not
        ' kept.
        ReDim ZugTab(ZugDim)
        ' P92 only ever raises HoechsteZugID, so this reset drops the previous layout's value.
        HoechsteZugID = 0

        '
        ' Einlesevorgang.
        '
        Try
        While reader1.Read

            ' End tags carry the same names but no attributes, so MoveToNextAttribute finds
            ' nothing for them.
            Select Case reader1.Name

                '
                ' Abfrage Fuhrpark.
                '
                Case "Fuhrpark"
                    While reader1.MoveToNextAttribute
                        Select Case reader1.Name
                            Case "FuhrparkID"
                                ' CByte throws on non-numeric text or values outside 0 to 255;
                                ' with no Catch the exception leaves P92 after Finally closes the
                                ' reader.
                                LocFuPaID = CByte(reader1.Value)
                        End Select
                    End While

                '
                ' Abfrage Name1: begin #SchaltAuto.
                '
                Case "Zugverband"

                    While reader1.MoveToNextAttribute
                        Select Case reader1.Name

                            Case "name"
                                Name1 = reader1.Value
                                If LocFuPaID = 1 Then

                                    ' Len(LTrim(Name1)) > 10 ensures at least 11 characters before
                                    ' the prefix test; a name such as "#SchaltAuto;004" feeds the
                                    ' switching-car counter instead of ZugTab.
                                    If Len(LTrim(Name1)) > 10 And Mid(Name1, 1, 11) = "#SchaltAuto" Then
                                        P94_NaechsteSchAutoNr(Name1, KzFehlerSchaltauto)
                                    Else
                                        ZugTab(ZugInd) = Name1
                                        P93_IndexZugInd()
                                    End If
                                End If
                                '
                            Case "ZugID"
                                ' The running maximum makes HoechsteZugID independent of the order
                                ' in which trains appear in the file.
                                ZugID = CShort(reader1.Value)
                                If ZugID > HoechsteZugID Then
                                    HoechsteZugID = ZugID
                                End If
                                '
                        End Select
                    End While

            End Select

        End While

        Finally
        '
        ' Schliessen File.
        '
        reader1.Close()
        End Try

        '
        ' Ende End Private Sub P92_ZuegeErmitteln().
        '
    End Sub
    ''' <summary>
    ''' Advances ZugInd after a name was stored at ZugTab(ZugInd); at ZugDim - 1 the array first
    ''' grows by 10, e.g. ZugDim 20 and ZugInd 19 give ZugDim 30, so the next store stays inside the
    ''' array.
    ''' </summary>
    Private Sub P93_IndexZugInd()

        '
        ' Ueberpruefen ZugTab Dim.
        '
        If ZugInd = ZugDim - 1 Then
            ZugDim = ZugDim + 10
            ReDim Preserve ZugTab(ZugDim)
        End If
        ZugInd = ZugInd + 1

        '
        ' Ende Private Sub P93_IndexZugInd().
        '
    End Sub
    ''' <summary>
    ''' Derives the number a switching-car name implies and keeps the maximum in HoechsteSchAutoNr:
    ''' plain "#SchaltAuto" (11 characters) counts as 1, "#SchaltAuto;007" as 7 + 1 = 8, and a
    ''' shorter name as 0. A longer name without ";" at position 12 leaves SchAutoNr at its initial
    ''' 0.
    ''' </summary>
    Private Sub P94_NaechsteSchAutoNr(ByRef ZugName As String, ByRef KzFehlerSchaltauto As Boolean)

        Dim SchAutoNr As Byte
        '
        Dim u As Integer

        '
        ' Check ob Nummernzusatz.
        '
        u = Len(ZugName)

        If u > 11 Then

            If Mid(ZugName, 12, 1) = ";" Then

                '
                ' Typkonvertierung des SchAutoZahlenteil.
                '
                Try
                    ' Up to three characters after the semicolon are converted; if that fails, the
                    ' error flag is set and the method returns without changing HoechsteSchAutoNr.
                    SchAutoNr = CByte(Mid(ZugName, 13, 3)) + 1
                Catch
                    KzFehlerSchaltauto = True
                    Exit Sub
                End Try
            End If


        Else
            If u = 11 Then
                SchAutoNr = 1
            Else
                SchAutoNr = 0
            End If
        End If

        ' Only a larger value replaces the maximum, so names may appear in any order.
        If SchAutoNr > HoechsteSchAutoNr Then
            HoechsteSchAutoNr = SchAutoNr
        End If

        '
        ' End Private Sub P94_NaechsteSchAutoNr(ByRef ZugName As String).
        '
    End Sub
    ''' <summary>
    ''' Files the version text in Plx_VersNr by its first character: "0" into VersKon_Gleise, "1"
    ''' into VersKon_SKA and "4" into VersKon_SKG, keeping characters 2 to 7; other leading
    ''' characters are ignored. Once any counter exceeds 24, error A-F12-P9501 is reported and
    ''' nothing is stored, so each table holds at most indices 0 to 24.
    ''' </summary>
    Private Sub P95_InfoVersionsKontrolle(ByRef KzFehler As Boolean)


        KzFehler = False

        If VersKon_Gleise_Ind > 24 Or VersKon_SKA_Ind > 24 Or VersKon_SKG_Ind > 24 Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"c
            Fehl_Code = "A-F12-P9501"
            Fehl_Detail = True
            P99_FehlerBehandlung()
            KzFehler = True

        Else
            ' For Plx_VersNr "0123456" VersKon_Gleise receives "123456"; Mid returns fewer
            ' characters when the text is shorter.
            Select Case Mid(Plx_VersNr, 1, 1)
                Case "0"
                    VersKon_Gleise(VersKon_Gleise_Ind) = Mid(Plx_VersNr, 2, 6)
                    VersKon_Gleise_Ind = VersKon_Gleise_Ind + 1

                Case "1"
                    VersKon_SKA(VersKon_SKA_Ind) = Mid(Plx_VersNr, 2, 6)
                    VersKon_SKA_Ind = VersKon_SKA_Ind + 1

                Case "4"
                    VersKon_SKG(VersKon_SKG_Ind) = Mid(Plx_VersNr, 2, 6)
                    VersKon_SKG_Ind = VersKon_SKG_Ind + 1

            End Select
        End If

        '
        ' Ende Private Sub P95_InfoVersionsKontrolle().
        '
    End Sub
End Class
