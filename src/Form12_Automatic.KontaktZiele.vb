' Streams a layout XML file into a temporary copy and fills in contact target numbers on the way.
' Each top-level "Gleis" element outside a "Kollektor" is buffered into the parallel Xml_ arrays.
' Once it ends, the buffer is analysed and written back, with its "KontaktZiel" text replaced when
' needed; all other nodes are copied straight through. Other routines parse the Plx track id into
' system, circuit and number, and check targets and routes afterwards. They also count references
' in the "_Neu" layout, and build the switch/signal and route/signal tables that grow in steps of
' 10.
Option Strict Off
Option Explicit On

Imports System.Xml

Partial Public Class Form12_Automatic
    Inherits System.Windows.Forms.Form

#Region "ModulUebergreifend"
#End Region

#Region "Modul-weit"

#End Region

#Region "P12_KontaktZieleVergeben"
#End Region

#Region "P24_Tabelle Schalter / Signale"
#End Region

#Region "P26_Tabelle Strecken Signale"
#End Region

#Region "P12_KontaktZieleVergeben -- Prüfung / Vervollständigung 'KontaktZiel' Xml-File)"
    'Das "Xml-File" wird hier (anders als GLZ) in einer Tabelle/Array vorgehalten
    'Grund: Vermeidung von 'Random-Access'; andernfalls evtl. viele "Passagen" Plx
    Private Sub P12_KontaktZieleVergeben(ByRef DSN As String, ByRef KzFehler As Boolean)
        ' KzZugehPos is set while a Gleis is being buffered, KzGleisObjekt while inside a
        ' Kollektor, and KzVervollstaendigung when the buffered KontaktZiel text must be replaced.
        ' KzEEPSignale is set by P16 before use.
        Dim KzZugehPos, KzGleisObjekt, KzVervollstaendigung, KzEEPSignale As Boolean
        KzZugehPos = False : KzGleisObjekt = False : KzVervollstaendigung = False
        Dim x, xi As Short
        ' External resources are not resolved while reading, because XmlResolver is set to
        ' Nothing.
        Dim XmlReaderPLx As New XmlTextReader(DSN)
        XmlReaderPLx.XmlResolver = Nothing
        Dim XmlWriter As New XmlTextWriter(Pfad_PlanEx & "TempFile\PlxTemp1.Xml", XMLCodeAuswahl)
        ' Before the first Read there is no current node, so this starts False; it is refreshed
        ' for every element at the Element case.
        Dim XmlKzLeer As Boolean = XmlReaderPLx.IsEmptyElement
        AnzReads = 0
        ' Nothing here means the last parsed track id was zero or negative, which P21 treats as a
        ' plain track number rather than a version.
        Plx_VersNr = Nothing
        Try
        XmlWriter.WriteStartDocument()
        Do While XmlReaderPLx.Read
            AnzReads = AnzReads + 1
            Select Case XmlReaderPLx.NodeType
                Case XmlNodeType.EndElement
                    ' The end of a Gleis outside a Kollektor completes the buffered record, so it
                    ' is evaluated and flushed here; its own end tag is not buffered.
                    If XmlReaderPLx.Name = "Gleis" And Not KzGleisObjekt Then 'Gleis=aktuell'Modell
                        KzZugehPos = False : KzVervollstaendigung = False
                        ' Takes the style and GleisID from the last buffered entries named "stil"
                        ' and "GleisID".
                        P14_EEPStilNummerSeparieren()
                        'Auswahl zu bearbeitender Datensätze
                        If EEP_Stil = "101" Or EEP_Stil = "127" Or EEP_Stil = "319" Or EEP_Stil = "320" Then
                            P15_PlxGleisNummerSeparieren()
                            P21_PlxGLeisNrErmitteln()
                            ' Contact targets are only checked for tracks whose id parsed as zero
                            ' or negative.
                            If Plx_VersNr = Nothing Then
                                P16_KontaktZielErfordernisPruefen(KzVervollstaendigung, KzEEPSignale)
                                If EEP_Stil = "127" Then P22_GleisIdFuerSchaltAutos()
                            End If
                        End If
                        '
                        If (EEP_Stil <> "101" And EEP_Stil <> "127" And EEP_Stil <> "319" And EEP_Stil <> "320") Or _
                            Plx_VersNr = Nothing Or (Mid(Plx_VersNr, 2, 2) = "00") Then
                            For x = 0 To Xml_Index - 1 '== Rückschreiben des Xml-Files ==
                                Select Case Xml_NodeType(x)
                                    Case 1 'XmlNodeType.Element
                                        XmlWriter.WriteStartElement(Xml_Name(x))
                                        ' The Gleis start tag was reset so the slot after the last
                                        ' entry is never an attribute. An empty element with no
                                        ' following attribute is closed at once, because no end
                                        ' tag was read for it.
                                        If Xml_NodeType(x + 1) <> 2 And Xml_KzLeer(x) Then XmlWriter.WriteEndElement()
                                    Case 2 'XmlNodeType.Attribute
                                        XmlWriter.WriteAttributeString(Xml_Name(x), Xml_Value(x))
                                        ' The last attribute of an empty element closes that
                                        ' element, since its attributes were buffered after it.
                                        If Xml_NodeType(x + 1) <> 2 And Xml_KzLeer(x) Then XmlWriter.WriteEndElement()
                                        '--- auch Attribut-Ende
                                    Case 3 'XmlNodeType.Text
                                        ' The text directly after a KontaktZiel start tag is
                                        ' swapped for the number built by P17.
                                        If KzVervollstaendigung And Xml_Name(x - 1) = "KontaktZiel" Then
                                            XmlWriter.WriteString(EEP_KontaktZiel)
                                        Else
                                            XmlWriter.WriteString(Xml_Value(x))
                                        End If
                                    Case 15 'XmlNodeType.EndElement
                                        XmlWriter.WriteEndElement()
                                End Select
                            Next x
                            ' Closes the Gleis element itself, whose end tag was not stored in the
                            ' table.
                            XmlWriter.WriteEndElement() 'schliesst <Gleis ... >
                        Else
                            ' In this branch the buffered track is not written to the output;
                            ' style 319 skips the version message as well.
                            If EEP_Stil = "101" Or EEP_Stil = "127" Or EEP_Stil = "320" Then
                                P95_InfoVersionsKontrolle(KzFehler)
                                Plx_VersNr = Nothing
                                ' An error flag from the version check ends reading; the Finally
                                ' block still closes reader and writer.
                                If KzFehler = True Then Exit Do
                            End If
                        End If
                    Else
                        ' Inside a buffered Gleis, end tags are stored. Outside one, each end tag
                        ' is mirrored with WriteEndElement, which closes the writer's innermost
                        ' open element.
                        If KzZugehPos Then
                            Xml_NodeType(Xml_Index) = XmlReaderPLx.NodeType
                            Xml_Name(Xml_Index) = XmlReaderPLx.Name
                            Xml_Value(Xml_Index) = XmlReaderPLx.Value
                            Xml_KzLeer(Xml_Index) = XmlKzLeer
                            P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                        Else
                            XmlWriter.WriteEndElement() 'schliesst <Gleis ... >
                        End If
                    End If
                    ' Leaving a Kollektor re-enables Gleis buffering. The flag is not
                    ' depth-counted, so the first closing Kollektor clears it.
                    If XmlReaderPLx.Name = "Kollektor" Then KzGleisObjekt = False
                Case XmlNodeType.Element 'Kz True, wenn Bed. "Gleis" gefunden ist, ggf. true werden für readstartelement außen gültig
                    ' Captured before moving to the attributes, because the reader reports this
                    ' only while positioned on the element. The value also tags later Text and
                    ' EndElement entries.
                    XmlKzLeer = XmlReaderPLx.IsEmptyElement
                    If XmlReaderPLx.Name = "Kollektor" Then KzGleisObjekt = True
                    If XmlReaderPLx.Name = "Gleis" And Not KzGleisObjekt Then
                        KzZugehPos = True
                        ' A new track zeroes every node-type slot and restarts the table at 0. The
                        ' zeroed slot after the last entry is what the lookahead at x + 1 relies
                        ' on.
                        For Xml_Index = 0 To Xml_Dim : Xml_NodeType(Xml_Index) = 0 : Next Xml_Index : Xml_Index = 0
                    End If
                    If KzZugehPos Then
                        ' The element and each of its attributes become separate entries, all
                        ' carrying the element's empty flag.
                        Xml_NodeType(Xml_Index) = XmlReaderPLx.NodeType
                        Xml_Name(Xml_Index) = XmlReaderPLx.Name
                        Xml_Value(Xml_Index) = XmlReaderPLx.Value
                        Xml_KzLeer(Xml_Index) = XmlKzLeer
                        P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                        While XmlReaderPLx.MoveToNextAttribute
                            Xml_NodeType(Xml_Index) = XmlReaderPLx.NodeType
                            Xml_Name(Xml_Index) = XmlReaderPLx.Name
                            Xml_Value(Xml_Index) = XmlReaderPLx.Value
                            Xml_KzLeer(Xml_Index) = XmlKzLeer
                            P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                        End While
                    Else
                        ' Nodes outside a buffered track are copied directly. An empty element is
                        ' closed immediately, because no EndElement node follows it.
                        XmlWriter.WriteStartElement(XmlReaderPLx.Name)
                        While XmlReaderPLx.MoveToNextAttribute : XmlWriter.WriteAttributeString(XmlReaderPLx.Name, XmlReaderPLx.Value) : End While
                        If XmlKzLeer Then XmlWriter.WriteEndElement()
                    End If
                ' Node types not handled in this Select, such as whitespace or comments, are
                ' dropped from the output.
                Case XmlNodeType.Text
                    If KzZugehPos Then
                        Xml_NodeType(Xml_Index) = XmlReaderPLx.NodeType
                        Xml_Name(Xml_Index) = XmlReaderPLx.Name
                        Xml_Value(Xml_Index) = XmlReaderPLx.Value
                        Xml_KzLeer(Xml_Index) = XmlKzLeer
                        P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                    Else
                        XmlWriter.WriteString(XmlReaderPLx.Value)
                    End If
            End Select
        Loop
        Finally
        XmlReaderPLx.Close()
        XmlWriter.Close()
        End Try
    End Sub
    '== Platz in der Tab.bereitstellen
    Private Sub P13_NaechsterTabellenPlatz(ByRef x As Long, ByRef d As Long)
        ' Grows by 10 when the index reaches the second-to-last slot, so a free slot always
        ' follows. With d = 20 and x = 19, d becomes 30 and x becomes 20.
        If x = (d - 1) Then
            d = d + 10
            ReDim Preserve Xml_NodeType(d), Xml_Name(d), Xml_Value(d), Xml_KzLeer(d)
        End If
        x = x + 1
    End Sub
    '== in EEP besetzte Tagehörigkeit separieren
    Private Sub P14_EEPStilNummerSeparieren()
        ' EEP_Stil is reset for every track. EEP_GleisId is not reset, so it keeps the previous
        ' track's value when no "GleisID" entry exists.
        Dim x As Short : EEP_Stil = Nothing
        For x = 0 To Xml_Index - 1
            Select Case Xml_Name(x)
                Case "stil" : EEP_Stil = Xml_Value(x)
                Case "GleisID" : EEP_GleisId = Xml_Value(x)
            End Select
        Next x
    End Sub
    '== in Plx GleisNummer separieren
    Private Sub P15_PlxGleisNummerSeparieren()
        Dim x As Short
        For x = 0 To Xml_Index - 1
            ' The track id is the value stored just before an entry whose value is "Pos"; the last
            ' match wins.
            If Xml_Value(x) = "Pos" Then Plx_GleisId = Xml_Value(x - 1)
        Next x
    End Sub
    '== KontaktZiel kontrollieren, vervollständigen
    Private Sub P16_KontaktZielErfordernisPruefen(ByRef KzKontZiel As Boolean, ByRef KzKeyId As Boolean)
        Dim EepKoZiel, EepKeyId As Short
        Dim Haltepunkt As Byte
        ' Scans every call from index 0 to Tak_Index. Every call matching this track's circuit
        ' type and number gets the same current EEP_KoZiel_High, because the counter is only
        ' advanced after the loop.
        KzKontZiel = False : KzKeyId = False
        For Tak_Idx As Short = 0 To Tak_Index                '== alle Takaufrufe ==
            Dim TakZiNr As Short = Tak_ZielNr(Tak_Idx)       'TakZiel Gleis
            Dim TakZiTyp As Char = Tak_ZielTyp(Tak_Idx)      'Ziel Typ
            Dim TakZiAdr As Short = Tak_ZielAdresse(Tak_Idx) 'TakZiel Adresse
            Dim TakTyp As Char = Tak_Typ(Tak_Idx)            'Takauf-Typ
            If Plx_GleisNr = 28 Then
                If Tak_ZielAdresse(Tak_Idx) = Plx_GleisNr Then Haltepunkt = 0
            End If
            ' Calls with target number 0 are ignored.
            If Not Tak_ZielNr(Tak_Idx) = 0 Then
                If Tak_ZielTyp(Tak_Idx) = Plx_SchaltKreis And Tak_ZielAdresse(Tak_Idx) = Plx_GleisNr Then
                    Select Case Tak_Typ(Tak_Idx)
                        Case "W"
                            EepKoZiel = Tak_Idx : KzKontZiel = True
                            Tak_EEPKontaktZiel(Tak_Idx) = EEP_KoZiel_High
                        Case "X"
                            ' Type "X" also takes the next key id and remembers the contact target
                            ' for the switch/signal table.
                            EepKoZiel = Tak_Idx : KzKeyId = True
                            Tak_EEPKeyId(Tak_Idx) = EEP_KeyId_High
                            KzKontZiel = True : Tak_EEPKontaktZiel(Tak_Idx) = EEP_KoZiel_High
                            EepKeyId = EEP_KoZiel_High
                        Case Else
                            EepKoZiel = Tak_Idx
                            ' Other types get a contact target unless their function is "K";
                            ' EepKoZiel is still set.
                            If Not Tak_Funktion(Tak_Idx) = "K" Then
                                KzKontZiel = True : Tak_EEPKontaktZiel(Tak_Idx) = EEP_KoZiel_High
                            End If
                    End Select
                End If
            End If
        Next Tak_Idx
        ' EepKoZiel holds the index of the last matching call, or 0 when none matched.
        Dim ZielNr As Short = Tak_ZielNr(EepKoZiel)
        Dim ZielAdr As Short = Tak_ZielAdresse(EepKoZiel)
        If KzKontZiel Then
            P17_KontaktZielAufbereiten()
            ' Each track that received a contact target consumes exactly one number.
            EEP_KoZiel_High = EEP_KoZiel_High + 1
        End If
        If KzKeyId Then
            ' One switch/signal row is added per track, from the last matching call's target
            ' number and address.
            P24_TabelleSchalterSignale(ZielNr, ZielAdr, EepKeyId)
            EEP_KeyId_High = EEP_KeyId_High + 1
        End If
    End Sub
    '== fehlendes vorn mit Leerstellen auffüllen
    Private Sub P17_KontaktZielAufbereiten()
        EEP_KontaktZiel = ""
        ' "####0" pads with nothing, so 42 gives "42". The loop copies characters up to the first
        ' space, which yields the plain digits.
        Dim ZielNrString As String = EEP_KoZiel_High.ToString("####0")
        Dim x, l As Byte
        l = Len(ZielNrString)
        For x = 1 To l
            If Mid(ZielNrString, x, 1) = " " Then Exit Sub
            EEP_KontaktZiel = EEP_KontaktZiel & Mid(ZielNrString, x, 1)
        Next
    End Sub
    '== Plausi-Test; gab es mehr EEP_ Vorg.busstrecken als plx-Takaufrufe?
    Private Sub P18_KontaktZielVollstaendigkeitPruefen(ByRef KzFehler As Boolean, ByRef FehlZielAdr As Short)
        KzFehler = False
        ' Starts at 1, unlike P16. The first call with function other than K, U or X that still
        ' has no contact target sets the error. That call's address is returned and a marker is
        ' written to TextBox2.
        For Tak_Idx As Short = 1 To Tak_Index
            If Not Tak_Funktion(Tak_Idx) = "K" And Not Tak_Funktion(Tak_Idx) = "U" And _
                            Not Tak_Funktion(Tak_Idx) = "X" And _
                            Tak_EEPKontaktZiel(Tak_Idx) = Nothing Then
                FehlZielAdr = Tak_ZielAdresse(Tak_Idx)
                TextBox2.Text = "X= " & Tak_Idx.ToString ' fehlermarker
                KzFehler = True : Exit Sub
            End If
        Next Tak_Idx
    End Sub
    '== Referenzen abprüfen, evtl. anpassen
    Private Sub P19_ReferenzenAbgleich(ByRef DSN As String, ByRef KzFehler As Boolean)
        Dim FnNr, ii As Byte
        Dim KzOK As Boolean = False
        Dim Gleis_1 As String, Gleis_2 As Long
        '== Referenzsummen und Gleisnummern-Tabellen vorbereiten ==
        Dim ZaehlRefKontaktZiel(), ZaehlRefSignaleFs(), ZaehlRefSignaleAma() As Short
        Dim RefStandortKontakt(), RefStandortSignal() As String
        ' The tables are indexed directly by contact target number, 0 through EEP_KoZiel_High.
        ReDim ZaehlRefKontaktZiel(CInt(EEP_KoZiel_High)) : ReDim ZaehlRefSignaleFs(CInt(EEP_KoZiel_High)) : ReDim ZaehlRefSignaleAma(CInt(EEP_KoZiel_High))
        ReDim RefStandortKontakt(CInt(EEP_KoZiel_High)) : ReDim RefStandortSignal(CInt(EEP_KoZiel_High))
        For GlNr As Long = 0 To EEP_KoZiel_High
            ZaehlRefKontaktZiel(GlNr) = 0
            ZaehlRefSignaleFs(GlNr) = 0
        Next
        Dim AdrPlxAuto As String = ""
        ' A "_Neu" is inserted before the last dot of the layout path. For example, "Anlage.anl3"
        ' becomes "Anlage_Neu.anl3".
        For Zi As Long = 1 To Len(GlAnl_EEPAnlage)
            If Zi = InStrRev(GlAnl_EEPAnlage, ".") Then AdrPlxAuto = AdrPlxAuto & "_Neu"
            AdrPlxAuto = AdrPlxAuto & Mid(GlAnl_EEPAnlage, Zi, 1)
        Next Zi
        ' Reads the "_Neu" layout built above, not the file passed in DSN.
        Dim XmlReaderPlx As New XmlTextReader(AdrPlxAuto)
        XmlReaderPlx.XmlResolver = Nothing
        Try
        '== Referenzlisten lesen / bearbeiten ==
        Do While XmlReaderPlx.Read
            Select Case XmlReaderPlx.NodeType
                Case XmlNodeType.Element
                    ' The GleisID of the current Gleis is remembered as the location for the
                    ' references that follow it.
                    If XmlReaderPlx.Name = "Gleis" Then ' Gleis=aktuell
                        While XmlReaderPlx.MoveToNextAttribute
                            If XmlReaderPlx.Name = "GleisID" Then Gleis_1 = XmlReaderPlx.Value ' neuer holpunkt
                        End While
                    End If
                    If XmlReaderPlx.Name = "KontaktZiel" Then '== Kontakt 
                        ' ReadString leaves the reader on the closing tag, so the loop's next Read
                        ' continues with the node after it.
                        Gleis_2 = CShort(XmlReaderPlx.ReadString)
                        ' Each KontaktZiel element counts as one contact with that number; the
                        ' last location seen is kept per number.
                        ZaehlRefKontaktZiel(CInt(Gleis_2)) = ZaehlRefKontaktZiel(CInt(Gleis_2)) + 1
                        RefStandortKontakt(Gleis_2) = Gleis_1
                    End If
                    While XmlReaderPlx.MoveToNextAttribute
                        If XmlReaderPlx.Name = "KontaktZiel" Then
                            ' A KontaktZiel attribute on any element counts as a signal reference
                            ' to that contact.
                            Gleis_2 = CShort(XmlReaderPlx.Value)
                            ZaehlRefSignaleFs(CInt(Gleis_2)) = ZaehlRefSignaleFs(CInt(Gleis_2)) + 1
                            RefStandortSignal(Gleis_2) = Gleis_1
                        End If
                        If XmlReaderPlx.Name = "SignalData" Then '== internes Signal 
                            Dim SchalterWert As Long = Convert.ToInt32(XmlReaderPlx.Value) '  SchalterStellungen:1 u 2; 32+32=64; 2^16=65536 binär -  
                            ' For example, 65541 gives 5 as the "right" position, and 131077 (or
                            ' 196613 from the 5000-9000 range) gives 5 as the "left" position. A
                            ' non-numeric value makes Convert.ToInt32 throw.
                            If SchalterWert > 65535 Then '10000000000000000 ' Binärwerte > 65535 werden als Schalter interpretiert
                                Dim AusBin As Long      '11111111111111111
                                ' Values above 131071 have a bit above bit 16 set; Mod 65536 keeps
                                ' only the low 16 bits.
                                If SchalterWert > 131071 Then
                                    AusBin = SchalterWert Mod 65536 'Schalter-Stellung "links" werten !!!
                                Else
                                    AusBin = SchalterWert - 65536    ' "rechts" 
                                End If
                                ' P47_KontaktAdresseAusKeyId writes its result into Gleis_2; only
                                ' results inside the table are counted.
                                P47_KontaktAdresseAusKeyId(AusBin, Gleis_2) '--- Gleis_2 als Adressträger verwendet
                                If Gleis_2 <= EEP_KoZiel_High Then ZaehlRefSignaleFs(CInt(Gleis_2)) = ZaehlRefSignaleFs(CInt(Gleis_2)) + 1
                            End If
                        End If
                    End While
            End Select
        Loop
        Finally
        XmlReaderPlx.Close()
        End Try
        '======= Abprüfung #1  Kontaktziel_1 = Signal_1  =======
        KzFehler = False
        ' Each contact number must be placed exactly once, and signal references need a placed
        ' contact. The first violation of codes 1 or 3 is reported and ends the check.
        For kont As Long = 1 To EEP_KoZiel_High
            FnNr = 0
            Select Case ZaehlRefKontaktZiel(kont)
                Case 0
                    If Not ZaehlRefSignaleFs(kont) = 0 Then
                        FnNr = 1 : P19A_FehlerAnzeige(FnNr, kont, ZaehlRefSignaleFs(kont), RefStandortSignal(kont)) : KzFehler = True : GoTo Dieb
                    End If 'Keine "Else"-Ausschaltung möglich macht weiteren Test unmöglich
                Case 1
                    ' Code 2 is not reported here; the next pass resets FnNr.
                    If ZaehlRefSignaleFs(kont) = 0 Then FnNr = 2
                    '-- kein Abbruch 
                Case Else
                    FnNr = 3 : P19A_FehlerAnzeige(FnNr, kont, 0, RefStandortKontakt(kont)) : KzFehler = True : GoTo Dieb
            End Select
        Next kont
Dieb:

        ' Both branches return; the outcome reaches the caller through KzFehler.
        If FnNr = 0 Then
            Return 'Fehler sind bereinigt
        Else
            'Kein Xml-File mit korrigierten Zielen?  Programm kann trotzdem weiter
            Return
        End If
    End Sub
    '== Fehler ausgeben (Textdatei, Protokoll)
    Private Sub P19A_FehlerAnzeige(ByVal FNr As Byte, ByVal x As Short, ByVal zV As Short, ByVal GleisID As String)
        ' Each case resets the error fields with P98, fills type, code and inserts, then hands
        ' over to P99. Codes 1 and 3 use type "A", code 2 uses "W".
        Select Case FNr
            Case 1
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "A"c
                Fehl_Code = "A-F12-P1901"
                Fehl_Inserts(0) = x.ToString
                Fehl_Inserts(1) = zV.ToString
                Fehl_Inserts(2) = GleisID
                Fehl_Detail = True
                P99_FehlerBehandlung()
            Case 2
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "W"c
                Fehl_Code = "W-F12-P1902"
                Fehl_Inserts(0) = x.ToString
                Fehl_Detail = True
                P99_FehlerBehandlung()
            Case 3
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "A"c
                Fehl_Code = "A-F12-P1903"
                Fehl_Inserts(0) = x.ToString
                Fehl_Inserts(1) = GleisID
                Fehl_Detail = True
                P99_FehlerBehandlung()
        End Select
    End Sub
#End Region

#Region "P90_SignalReihenfolgeKorrigieren -- Referenzen prüfen / korrigieren"
    Private Sub P20_ReferenzTabellenFuellen()
        P21_PlxGLeisNrErmitteln() 'keine Digitial Dgl 
        ' Offsets are only derived for plain tracks, never for version ids.
        If Not Plx_VersNr = Nothing Then Exit Sub
        If Plx_SchaltKreis = "G" Then
            ' The offset is taken only from the end track that StaZi_Gleis_X/Y point to.
            If Plx_GleisNr = GlAnl_GleisNummer(StaZi_Gleis_X(Plx_Endgleis), StaZi_Gleis_Y(Plx_Endgleis)) Then
                ' Computed when a new position exists or an alignment has already been done.
                If Not Plx_NeuePos_X = Nothing Or KzAusrichtErfolgt Then Plx_Diff_X = Plx_NeuePos_X - Plx_Pos_X
                If Not Plx_NeuePos_Y = Nothing Or KzAusrichtErfolgt Then Plx_Diff_Y = Plx_NeuePos_Y - Plx_Pos_Y
            End If
        End If
    End Sub
    '== GleisNr ermitteln
    Private Sub P21_PlxGLeisNrErmitteln()
        Dim GleisIdSt As Single, RichtungsWert As Single, PosStecker As Single
        Dim xx As Byte
        For xx = 1 To Len(Plx_GleisId)
            ' Changes Plx_GleisId itself, replacing every "." with "," before the
            ' culture-dependent Convert.ToSingle.
            If Mid(Plx_GleisId, xx, 1) = "." Then Mid(Plx_GleisId, xx, 1) = ","
        Next xx
        GleisIdSt = Convert.ToSingle(Plx_GleisId) * 10
        ' A positive id is a version: times 10, formatted to six zero-padded digits. Zero or
        ' negative ids encode a track number.
        If GleisIdSt > 0 Then
            Plx_VersNr = GleisIdSt.ToString("000,000")
        Else
            Plx_VersNr = Nothing
            ' With Option Strict Off the string is converted implicitly before negation. If
            ' "-100.5" parses as -100.5, the result is 1005, giving track 5 of system "G". If
            ' -2500.3 parses as such, the result is 25003, giving track 5003 with system "S" and
            ' circuit "M".
            RichtungsWert = Convert.ToSingle(Plx_GleisId * -1) * 10
            PosStecker = RichtungsWert
            If PosStecker < 20001 Then '<DiffM> = Gleis-nr.< 20000
                Plx_GleisNr = PosStecker - 1000 : Plx_GleisSystem = "G"c : Plx_SchaltKreis = "G"c
            ElseIf PosStecker < 50001 Then '<DDM> = Gleis-nr. >= 20000 und < 50000
                Plx_GleisNr = PosStecker - 20000 : Plx_GleisSystem = "S"c : Plx_SchaltKreis = "M"c
            ElseIf PosStecker < 60001 Then 'DDG> = Gleis-nr. >= 50000 und < 60000
                Plx_GleisNr = PosStecker - 50000 : Plx_GleisSystem = "B"c : Plx_SchaltKreis = "A"c
            Else '<DDS> G' = Gleis-nr. >= 60000
                Plx_GleisNr = PosStecker - 60000 : Plx_GleisSystem = "B"c : Plx_SchaltKreis = "B"c
            End If
        End If
    End Sub
    '== Auto-Gleis-Id setzen >> Auto-Adresse ermitteln
    Private Sub P22_GleisIdFuerSchaltAutos()
        If Plx_SchaltKreis = "M" Then
            ' Only an "M" circuit track whose number equals AdrSchaltAuto supplies the GleisID for
            ' the switching car.
            If AdrSchaltAuto = Plx_GleisNr Then EEP_AdrSchAuto = EEP_GleisId 'entspr. GlAnl_EEPAnlage(7, Plx_GleisNr)
        End If
    End Sub
    '== Prüfung ob vorhandene Routen in plan nicht im eep angelegt sind
    Private Sub P23_RoutenPruefung(ByRef KzFehler As Boolean, ByRef FehlerRoute As String)
        Dim gx, nx As Byte
        Dim x As Short, txl As Short
        For x = 1 To Tak_Index
            ' Entries with a blank route are skipped.
            If Not Len(RTrim(Tak_Route(x))) = 0 Then '= 0 keine Route
                ' The first three characters are skipped: a trimmed route of length 7 compares
                ' characters 4 to 7 against each trimmed route name.
                txl = Len(RTrim(Tak_Route(x))) - 3 ' für 'R_'
                For nx = 1 To EEP_RoutenAnz
                    If Mid(Tak_Route(x), 4, txl) = RTrim(EEP_RoutenName(nx)) Then GoTo RouteGefunden
                Next nx
                ' Stops at the first route with no matching name. KzFehler is only ever set here,
                ' never cleared.
                KzFehler = True : FehlerRoute = RTrim(Mid(Tak_Route(x), 4, txl))
                Exit Sub
            End If
RouteGefunden:
        Next x
        Return
    End Sub
    '== Tabelle Schalter / Signale aufbauen
    Private Sub P24_TabelleSchalterSignale(ByVal ZielNr As Short, ByVal ZielGleisNr As Short, ByVal KontaktZiel As Short)
        EEP_KeyId = ""
        ' "###0" gives the key id digits without padding, e.g. 12 gives "12"; the loop stops at a
        ' space.
        Dim KeyIdString As String = EEP_KeyId_High.ToString("###0")
        Dim x, l As Byte
        l = Len(KeyIdString)
        For x = 1 To l
            If Mid(KeyIdString, x, 1) = " " Then GoTo At420
            EEP_KeyId = EEP_KeyId & Mid(KeyIdString, x, 1)
        Next
At420:
        ' The target number is stored as four digits, e.g. 7 gives "0007".
        SchaSigNr(SchaSig_Index) = ZielNr.ToString("0000")
        SchaSigId(SchaSig_Index) = CShort(EEP_KeyId)
        SchaSigGlNr(SchaSig_Index) = ZielGleisNr
        SchaSigKonZi(SchaSig_Index) = KontaktZiel
        P25_NaechsterTabPlatzSchalterSignale()
    End Sub
    '== nächsten Tabellenplatz bereitstellen - Schalter/Signale
    Private Sub P25_NaechsterTabPlatzSchalterSignale()
        ' The index is advanced first and the arrays are grown once it passes the bound, so the
        ' slot for the next write always exists.
        SchaSig_Index = SchaSig_Index + 1
        If SchaSig_Index > SchaSig_Dim Then
            SchaSig_Dim = SchaSig_Dim + 10
            ReDim Preserve SchaSigNr(SchaSig_Dim), SchaSigId(SchaSig_Dim), SchaSigGlNr(SchaSig_Dim), SchaSigKonZi(SchaSig_Dim)
        End If
    End Sub
    '== Tabelle Strecken / Signale aufbauen
    Private Sub P26_TabelleStreckenSignale(ByVal StreSig As String, ByVal StreSigKeyId As Short)
        ' Writes into the current slot, then P27 advances the index and grows the arrays as
        ' needed.
        StreSigNr(StreSig_Index) = StreSig
        StreSigId(StreSig_Index) = StreSigKeyId
        P27_NaechsterTabPlatzStreckenSignale()
    End Sub
    '== nächsten Tabellenplatz bereitstellen - Strecken/Signale
    Private Sub P27_NaechsterTabPlatzStreckenSignale()
        ' Same scheme as P25: 10 more slots once the index exceeds StreSig_Dim.
        StreSig_Index = StreSig_Index + 1
        If StreSig_Index > StreSig_Dim Then
            StreSig_Dim = StreSig_Dim + 10
            ReDim Preserve StreSigNr(StreSig_Dim), StreSigId(StreSig_Dim)
        End If
    End Sub
#End Region

End Class
