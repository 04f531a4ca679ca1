' Fills the form's detail ListView with one or more rows per automatic route entry, and reads a
' layout XML file into form-level fields and reference tables. P02 walks the DiPla_ arrays from
' index 0. For each entry it calls P03 for the filter, reversal, delay and priority columns, P04
' for the switch list taken from the stored path, and P05 to append the row. P10 streams the
' layout file node by node, tracks the highest contact-target and key ids, collects route and
' sound names, and hands each track record to P20, using P11 to turn decimal points into commas.
' Results pass through ByRef string parameters and shared form fields, not return values.
Option Strict Off
Option Explicit On
Partial Class Form12_Automatic
	Inherits System.Windows.Forms.Form

    '========================================================
    '=========== Module-Prgramm Form12_Automatic ============
    '========================================================
    '
    ' Module umfasst folgende Programmteile:
    ' - Detailanzeige aufbereiten und ausgeben (P02)
    ' - Hilfsroutinen für Aufbreiten und Ausgeben der einzelnen Detailzeilen (P03 - P05)
    ' - Diverse Import-Module zum Einlesen von Eingabedateien (P10 - P39)
    ' - Grunddatentransfer von GleisPlan nach Modul -> Erstaufbau des Fahrstraßeplans (P40)
    ' - Kenndaten pro Weg ermitteln -> grafische und zeitliche Nutzung (P43)
    ' - Anlagen-Files ausgeben (P44)

    '----------------------------
    '--- Declarations 12_A_01 ---
    '----------------------------
    '

    '---------------------------------------------------
    '--- Detail-Anzeige aufbereiten und austragen 12_B ---
    '------- Subroutine P02_DetailsAnzeigen ------------
    '---------------------------------------------------

    Private Sub P02_DetailsAnzeigen()
        ' Detail-Ausgabe aufbereiten und durchführen
        Dim MaxWegLaenge As Byte
        Dim SpalteStart, SpalteZiele, SpalteWeichen As String
        Dim SpalteVerz As String
        Dim SpalteZuege, SpalteWende, SpaltePrio As String
        Dim D_Wert As Short = DiffBreite
        ' DiffBreite sets how many extra filter entries P03 may list: below 1 gives 10, 1 to 149
        ' gives 15, and 150 or more gives 20. For example, 80 gives 15, so filters 0 to 15 can
        ' appear.
        If D_Wert < 1 Then
            MaxWegLaenge = 10          ' Beschränkung Anzeige-Weg-Länge, wenn schmaler Bildschirm
        ElseIf D_Wert < 150 Then
            MaxWegLaenge = 15
        Else
            MaxWegLaenge = 20
        End If
        ' P05 only appends to ListView1, so any setup of the view has to happen here, before the
        ' first row is added.
        P01_DetailAnzeigeVorbereiten()
        ' Detail-Anzeige vorbereiten
        ' main loop, through all target points of diplan-elements
        Dim o As Byte
        Dim cZeilenKz As Char
        Dim DiAuft_Offset As Byte
        ' A start track of 255 marks the first unused entry. Exit Sub ends the whole display
        ' there, so entries after such a gap are never shown.
        For DiAuft_Offset = 0 To DiPla_Index
            ' check, whether the field is populated
            If DiPla_StartGleis(DiAuft_Offset) = 255 Then Exit Sub
            ' determine start label
            P94_BuchstabenKennungErmitteln(DiPla_StartGleis(DiAuft_Offset), SpalteStart)
            ' deal with 2-way-track
            If DiPla_ZweitWeg(DiAuft_Offset) = True Then
                ' determine label of the automatic target (2-way-track)
                P94_BuchstabenKennungErmitteln(DiPla_ZielGleise(DiAuft_Offset, 0), SpalteZiele)
                ' deal with 1st line, and with horizontal columns
                P03_AufbereitenZuegeUmkehrPrio(DiAuft_Offset, SpalteZuege, SpalteWende, SpalteVerz, SpaltePrio, MaxWegLaenge)
                cZeilenKz = ""
                SpalteWeichen = ""
                ' For a two-way entry this "G" call adds nothing, because P04's Case Else sets
                ' both bounds to 0 and returns. The first row's switch column therefore stays
                ' empty.
                P04_AufbereitenZielKonflikteWeichen("G", DiAuft_Offset, 0, SpalteWeichen)
                P05_AnzeigeZeileAusgeben(SpalteStart, SpalteZiele, cZeilenKz, SpalteZuege, SpalteWende, _
                             SpalteVerz, SpaltePrio, SpalteWeichen, DiAuft_Offset)
                ' 2nd line = reverse direction
                SpalteStart = ""
                ' Blanking SpalteStart does not blank the start column, since P05 recomputes the
                ' start label from DiPla_StartGleis on every row.
                SpalteZiele = ""
                cZeilenKz = "1"
                SpalteWeichen = ""
                ' "A" lists the switches from the start of the path up to the 128 separator.
                P04_AufbereitenZielKonflikteWeichen("A", DiAuft_Offset, 0, SpalteWeichen)
                P05_AnzeigeZeileAusgeben(SpalteStart, SpalteZiele, cZeilenKz, " ", " ", " ", " ", SpalteWeichen, DiAuft_Offset)
                ' 3rd line = switches for all targets (if more than one target)      
                cZeilenKz = "2"
                SpalteWeichen = ""
                ' "Z" lists the switches after the 128 separator, up to DiPla_DimWeg.
                P04_AufbereitenZielKonflikteWeichen("Z", DiAuft_Offset, 0, SpalteWeichen)
                P05_AnzeigeZeileAusgeben(SpalteStart, SpalteZiele, cZeilenKz, " ", " ", " ", " ", SpalteWeichen, DiAuft_Offset)


            Else
                '------------------------Aufbauen Anzeigespalten: Klartext wenn ein Zielgleis--------------
                If (DiPla_ZielGleise(DiAuft_Offset, 1)) = 255 Then
                    '-----------
                    ' determine label of the automatic target (1-way-track)
                    P94_BuchstabenKennungErmitteln(DiPla_ZielGleise(DiAuft_Offset, 0), SpalteZiele)
                    ' Index 1 holding 255 means only target 0 is set. For an entry that is not
                    ' two-way, P04 scans the whole path whatever letter is passed.
                    cZeilenKz = "1"
                    SpalteWeichen = ""
                    P03_AufbereitenZuegeUmkehrPrio(DiAuft_Offset, SpalteZuege, SpalteWende, SpalteVerz, SpaltePrio, MaxWegLaenge)
                    P04_AufbereitenZielKonflikteWeichen("A", DiAuft_Offset, 0, SpalteWeichen)
                    P05_AnzeigeZeileAusgeben(SpalteStart, SpalteZiele, cZeilenKz, SpalteZuege, SpalteWende, _
                   SpalteVerz, SpaltePrio, SpalteWeichen, DiAuft_Offset)
                Else
                    If DiPla_ZielGleisPlus(DiAuft_Offset) = True Then
                        '------------------------Aufbauen Anzeigespalten: Ziel-Klartext wenn mehrere Zielgleis--------------
                        P94_BuchstabenKennungErmitteln(DiPla_ZielGleise(DiAuft_Offset, 0), cBuchst1)
                        P94_BuchstabenKennungErmitteln(DiPla_ZielGleise(DiAuft_Offset, 1), cBuchst2)
                        ' Both targets share one row with a combined label such as "B+D".
                        SpalteZiele = cBuchst1 & "+" & cBuchst2
                        cZeilenKz = "1"
                        SpalteWeichen = ""
                        P03_AufbereitenZuegeUmkehrPrio(DiAuft_Offset, SpalteZuege, SpalteWende, SpalteVerz, SpaltePrio, MaxWegLaenge)
                        P04_AufbereitenZielKonflikteWeichen("A", DiAuft_Offset, 0, SpalteWeichen)
                        ' Both calls append to the same SpalteWeichen, but each call restarts its
                        ' separator. The second list is therefore joined with a space, for example
                        ' " 3(1),7(0) 5(1)".
                        P04_AufbereitenZielKonflikteWeichen("A", DiAuft_Offset, 1, SpalteWeichen)
                        P05_AnzeigeZeileAusgeben(SpalteStart, SpalteZiele, cZeilenKz, SpalteZuege, SpalteWende, _
                       SpalteVerz, SpaltePrio, SpalteWeichen, DiAuft_Offset)

                    Else
                        '------------------------Aufbauen Anzeigespalten: Alternativer Ziel-Klartext wenn mehrere Zielgleis--------------
                        SpalteZiele = ""
                        cZeilenKz = "1"
                        SpalteWeichen = ""
                        P03_AufbereitenZuegeUmkehrPrio(DiAuft_Offset, SpalteZuege, SpalteWende, SpalteVerz, SpaltePrio, MaxWegLaenge)
                        P04_AufbereitenZielKonflikteWeichen("G", DiAuft_Offset, 0, SpalteWeichen)
                        ' The summary row carries the filter, reversal, delay and priority values,
                        ' while its switch column gets fixed text pointing to the per-target rows
                        ' below.
                        P05_AnzeigeZeileAusgeben(SpalteStart, SpalteZiele, cZeilenKz, SpalteZuege, SpalteWende, _
                                      SpalteVerz, SpaltePrio, "siehe Ziel-Zeilen", DiAuft_Offset)
                        ' more than one target
                        ' * first line = start track and summary
                        ' * following lines = one line per target
                        SpalteStart = ""
                        ' With these columns blanked, each target row shows only the number,
                        ' start, target and its switches.
                        cZeilenKz = ""
                        SpalteZuege = ""
                        SpalteWende = ""
                        SpalteVerz = ""
                        SpaltePrio = ""

                        ' Lists up to eight targets (indices 0 to 7) and stops at the first 255.
                        ' Each row takes its switches from path o of this entry.
                        For o = 0 To 7
                            If DiPla_ZielGleise(DiAuft_Offset, o) = 255 Then Exit For
                            P94_BuchstabenKennungErmitteln(DiPla_ZielGleise(DiAuft_Offset, o), SpalteZiele)
                            SpalteWeichen = ""
                            P04_AufbereitenZielKonflikteWeichen("A", DiAuft_Offset, o, SpalteWeichen)
                            P05_AnzeigeZeileAusgeben(SpalteStart, SpalteZiele, cZeilenKz, SpalteZuege, SpalteWende, _
                            SpalteVerz, SpaltePrio, SpalteWeichen, DiAuft_Offset)
                        Next
                    End If
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' If filter 0 equals Nothing, which in VB string comparison also matches "", the column is
    ''' "alle". Otherwise filters 1 to AnzElemente are appended with commas until an entry of eight
    ''' spaces is found. " ..." is added only when the loop finishes without finding one. For
    ''' example, "IC","RE" followed by blanks gives "IC,RE", while AnzElemente 10 with no blank
    ''' gives eleven names plus " ...".
    ''' </summary>
    Private Sub P03_AufbereitenZuegeUmkehrPrio(ByRef d As Byte, ByRef SpalteZuege As String, ByRef SpalteWende As String, _
    ByRef SpalteVerz As String, ByRef SpaltePrio As String, ByRef AnzElemente As Byte)
        Dim j As Byte
        If DiPla_Filter(d, 0) = Nothing Then
            SpalteZuege = "alle"
        Else
            SpalteZuege = DiPla_Filter(d, 0)
            For j = 1 To AnzElemente
                If DiPla_Filter(d, j) = "        " Then GoTo FilterFertig Else SpalteZuege = SpalteZuege & "," & DiPla_Filter(d, j)
            Next j
            SpalteZuege = SpalteZuege & " ..."
        End If
' The jump lands here when a blank filter is found, which skips the " ..." suffix.
FilterFertig:
        If DiPla_RichtUmkehr(d) = True Then
            SpalteWende = "ja"
        Else
            SpalteWende = "nein"
        End If
        ' "###0" prints the delay with no grouping and at least one digit, for example 0 gives "0"
        ' and 25 gives "25".
        SpalteVerz = DiPla_Verzoegerung(d).ToString("###0")
        If DiPla_Prioritaet(d) = True Then
            SpaltePrio = "ja"
        Else
            SpaltePrio = "nein"
        End If

    End Sub

    '----------------------------------------------------------------------------
    '--- aktionelle Ziel- und Konflikt-Gleise - und Weichen-Zuordnung erstellen
    '----------------------------------------------------------------------------

    Private Sub P04_AufbereitenZielKonflikteWeichen(ByRef KzFunkt As Char, ByRef d As Byte, _
    ByRef z As Byte, ByRef SpalteWeichen As String)
        ' KzFunkt = G = details / A = standard anzeige / Z = erweiterte anzeige
        Dim MinIndex, MaxIndex As Byte
        ' In DiPla_Weg_X, 255 ends a path and 128 separates the two parts of a two-way path. Only
        ' values below 128 are looked up as switches.
        Dim i As Short
        Dim cHilfsZeichen As Char = " "
        If DiPla_ZweitWeg(d) = True Then  ' beide Anzeige-Bereiche aufsummieren
            Select Case KzFunkt
                Case "Z"
                    ' falls es sich um Anzeige-Ziele handelt, alle Anzeige-Bereiche summieren
                    For MinIndex = 0 To DiPla_DimWeg
                        ' "Z" starts just after the first 128; a marker at index 4 gives the range
                        ' 5 to DimWeg. If no marker is found, the loop leaves MinIndex at
                        ' DimWeg+1, above MaxIndex, and nothing is listed.
                        If DiPla_Weg_X(d, z, MinIndex) = 128 Then
                            MinIndex = MinIndex + 1
                            Exit For
                        End If
                    Next MinIndex
                    MaxIndex = DiPla_DimWeg
                Case "A"
                    ' alleinige Anzeige des Automatik-Bereichs
                    MinIndex = 0
                    ' "A" stops MaxIndex on the first 128. The marker itself fails the below-128
                    ' test, so a marker at 4 lists only switches from indices 0 to 3.
                    For MaxIndex = 0 To DiPla_DimWeg
                        If DiPla_Weg_X(d, z, MaxIndex) = 128 Then Exit For
                    Next MaxIndex
                ' Any other letter, such as "G", yields 0 and 0, which the check below turns into
                ' an immediate return.
                Case Else
                    MinIndex = 0
                    MaxIndex = 0
            End Select
        Else
            ' For an entry that is not two-way, the full path is scanned regardless of KzFunkt.
            MinIndex = 0
            MaxIndex = DiPla_DimWeg
        End If
        ' This also returns when "A" finds the separator at index 0, or when DiPla_DimWeg is 0.
        If MinIndex = 0 And MaxIndex = 0 Then Exit Sub
        For i = MinIndex To MaxIndex
            If DiPla_Weg_X(d, z, i) = 255 Then
                Exit For
            Else
                ' Only entries marked "A" in DiPla_Weg_V with X below 128 count. Each adds the
                ' number from GlAnl_LfdWeicheId with DiPla_Weg_W in brackets. The first gets a
                ' leading space and later ones a comma, for example " 3(1),7(0)".
                If CStr(DiPla_Weg_V(d, z, i)) = "A" And DiPla_Weg_X(d, z, i) < 128 Then
                    SpalteWeichen = SpalteWeichen & cHilfsZeichen & GlAnl_LfdWeicheId(DiPla_Weg_X(d, z, i), _
                    DiPla_Weg_Y(d, z, i)).ToString
                    SpalteWeichen = SpalteWeichen & "(" & DiPla_Weg_W(d, z, i) & ")"
                    cHilfsZeichen = ","
                End If
            End If
        Next
    End Sub
    '------------------------------------------------------------
    '--- Anzeigezeile aufbereitet ausgeben      
    '------------------------------------------------------------
    Private Sub P05_AnzeigeZeileAusgeben(ByRef SpalteStart As String, ByRef SpalteZiele As String, ByRef SpalteWeg As String, _
    ByRef SpalteZuege As String, ByRef SpalteWende As String, _
     ByRef SpalteVerz As String, ByRef SpaltePrio As String, _
     ByRef SpalteWeichen As String, ByRef d As Byte)
        Dim Zeile As System.Windows.Forms.ListViewItem
        With ListView1
            ' Column 0 is the one-based entry number in three digits, for example d = 4 gives
            ' "005". All rows of one entry share it.
            Zeile = New System.Windows.Forms.ListViewItem((d + 1).ToString("000"))
            ListView1.Columns(8).TextAlign = HorizontalAlignment.Left
            ' The start column comes from DiPla_StartGleis(d), not from the SpalteStart argument.
            ' The label passes through the form-level cBuchst1, overwriting whatever P02 left
            ' there.
            P94_BuchstabenKennungErmitteln(DiPla_StartGleis(d), cBuchst1)
            Zeile.SubItems.Add(CStr(cBuchst1))
            Zeile.SubItems.Add(SpalteZiele)
            ' SpalteWeg receives P02's row marker cZeilenKz.
            Zeile.SubItems.Add(SpalteWeg)
            Zeile.SubItems.Add(SpalteZuege)
            Zeile.SubItems.Add(SpalteWende)
            Zeile.SubItems.Add(SpalteVerz)
            Zeile.SubItems.Add(SpaltePrio)
            Zeile.SubItems.Add(SpalteWeichen)
            ListView1.Items.Add(Zeile)
        End With
    End Sub

    '-----------------------------------------------
    '--- Import-Module aus ascii-Dateien einlesen ---
    '-----------------------------------------------

    Private Sub P10_ReferenzTabellenAufbauen(ByRef DSN As String)
        Dim ReadXML As New System.Xml.XmlTextReader(DSN)
        ' With no resolver, the reader does not fetch external DTDs or entities referenced by the
        ' file.
        ReadXML.XmlResolver = Nothing
        ' Init parms: reading XML File from a _Standard*.anl3-file to receive tracks and switches
        Dim i As Byte
        Dim v As Short
        ' Numbering starts from this layout's highest ids, not from an earlier build of this window.
        EEP_KoZiel_High = 0 : EEP_KeyId_High = 0 : SchaSig_Index = 0 : StreSig_Index = 0
        ' Execution of reading XML-File
        Try
        While ReadXML.Read()
            ' Read visits end tags as well as start tags, and both carry the element's Name, so a
            ' Case can be entered twice per element. MoveToNextAttribute finds nothing on an end
            ' tag. AnzReads is not reset here, so it accumulates across calls.
            AnzReads = AnzReads + 1
            Select Case ReadXML.Name
                Case "Version"
                    While (ReadXML.MoveToNextAttribute())
                        Select Case ReadXML.Name
                            Case "EEP"
                                EEP_Anl3Vers = ReadXML.Value

                        End Select
                    End While
                Case "Gleissystem"
                    EEP_XMLObjektName = ""
                    While (ReadXML.MoveToNextAttribute())
                        Select Case ReadXML.Name
                            Case "GleissystemID"
                                EEP_GleisSystemId = ReadXML.Value
                        End Select
                    End While
                Case "Gleis"
                    EEP_XMLObjektName = ReadXML.Name
                    ' A track's position arrives in later Vektor children, so its record goes to
                    ' P20 only when the next Gleis node is reached, whether its own end tag or the
                    ' next start tag. Clearing EEP_Stil right after keeps one track from being
                    ' passed twice. Only stil values 101, 127, 319 and 320 are passed on.
                    If EEP_Stil = "101" Or EEP_Stil = "127" Or EEP_Stil = "319" Or EEP_Stil = "320" Then P20_ReferenzTabellenFuellen()
                    ' get all attributes for Gleis-Object, e.g. gleisId, stil, key_Id
                    EEP_GleisId = "" : EEP_KeyId = "" : EEP_Stil = "" : Plx_GleisId = ""
                    While (ReadXML.MoveToNextAttribute())
                        Select Case ReadXML.Name
                            Case "GleisID"
                                EEP_GleisId = ReadXML.Value
                            Case "stil"
                                EEP_Stil = ReadXML.Value
                            Case "Key_Id"
                                EEP_KeyId = ReadXML.Value
                                ' The Key_Id text converts implicitly under Option Strict Off, so
                                ' non-numeric text throws. The Finally block still closes the
                                ' reader.
                                v = EEP_KeyId
                                If v > EEP_KeyId_High Then EEP_KeyId_High = v
                        End Select
                    End While
                Case "Meldung"
                    While (ReadXML.MoveToNextAttribute())
                        Select Case ReadXML.Name
                            Case "Key_Id"
                                EEP_KeyId = ReadXML.Value
                                v = EEP_KeyId
                                If v > EEP_KeyId_High Then EEP_KeyId_High = v
                        End Select
                    End While
                Case "KontaktZiel"
                    ' ReadElementString returns the element's text and moves past its end tag.
                    ' CShort throws on non-numeric text.
                    EEP_KontaktZiel = CShort(ReadXML.ReadElementString())
                    If EEP_KontaktZiel > EEP_KoZiel_High Then EEP_KoZiel_High = EEP_KontaktZiel
                Case "Vektor"
                    While (ReadXML.MoveToNextAttribute())
                        Select Case ReadXML.Name
                            Case "x"
                                EEP_X = ReadXML.Value
                                P11_PunktKommaWandlung("PtoK", EEP_X)
                            Case "y"
                                EEP_Y = ReadXML.Value
                                P11_PunktKommaWandlung("PtoK", EEP_Y)
                            Case "z"
                                EEP_Z = ReadXML.Value
                                P11_PunktKommaWandlung("PtoK", EEP_Z)
                        End Select
                    End While
                    ' After the attributes, ReadString returns the element text that names the
                    ' vector; only "Pos" inside a Gleis is used.
                    EEP_Vektor = ReadXML.ReadString()

                    If EEP_XMLObjektName = "Gleis" And EEP_Vektor = "Pos" Then
                        Plx_GleisId = EEP_Z
                        If EEP_GleisSystemId = "1" Then
                            ' Convert.ToSingle parses with the current culture, and the
                            ' coordinates were already turned into comma form. Under a comma
                            ' culture, "1234.5" becomes "1234,5", then 1234.5, then 12.345 after
                            ' the division. This applies only to track system "1".
                            Plx_Pos_X = Convert.ToSingle(EEP_X) / 100
                            Plx_Pos_Y = Convert.ToSingle(EEP_Y) / 100
                        End If
                    End If
                Case "Options"
                    While (ReadXML.MoveToNextAttribute())
                        ' Attribute names are matched by prefix, 7 characters for routes and 6 for
                        ' sounds, and both Selects run for every attribute. An id attribute sets i
                        ' for the name attribute that follows, so each id must come before its
                        ' name.
                        Select Case Mid(ReadXML.Name, 1, 7)
                            Case "RouteIt"
                                EEP_RoutenAnz = CByte(ReadXML.Value)
                                ' ReDim to the count gives indices 0 to count and drops earlier
                                ' names. A later id above the count grows the array with Preserve,
                                ' for example count 5 and id 7 gives 0 to 7.
                                ReDim EEP_RoutenName(EEP_RoutenAnz)
                            Case "RouteId"
                                i = CByte(ReadXML.Value)
                                If i > EEP_RoutenAnz Then
                                    EEP_RoutenAnz = i
                                    ReDim Preserve EEP_RoutenName(EEP_RoutenAnz)
                                End If
                            Case "RouteNa"
                                EEP_RoutenName(i) = ReadXML.Value
                        End Select
                        Select Case Mid(ReadXML.Name, 1, 6)
                            Case "Soundi"
                                EEP_SoundAnz = CByte(ReadXML.Value)
                                ReDim EEP_SoundName(EEP_SoundAnz)
                                ReDim EEP_SoundNeu(EEP_SoundAnz)
                            Case "SndId_"
                                i = CByte(ReadXML.Value)
                                If i > EEP_SoundAnz Then
                                    EEP_SoundAnz = i
                                    ReDim Preserve EEP_SoundName(EEP_SoundAnz)
                                    ReDim Preserve EEP_SoundNeu(EEP_SoundAnz)
                                End If
                            Case "SndNam"
                                EEP_SoundName(i) = ReadXML.Value
                                EEP_SoundNeu(i) = False
                        End Select
                    End While
            End Select
        End While
        Finally
            ' Runs even when a conversion or parse error leaves the loop early.
            ReadXML.Close()
        End Try

        ' Hands over the last collected track if its stil is still set when reading ends.
        If EEP_Stil = "101" Or EEP_Stil = "127" Or EEP_Stil = "319" Or EEP_Stil = "320" Then P20_ReferenzTabellenFuellen()
        ' Turns the highest id seen into the next free one, for example a highest Key_Id of 57
        ' gives 58. If no id was found, the result is 1.
        EEP_KoZiel_High = EEP_KoZiel_High + 1               ' Adjust the maximum dimension
        EEP_KeyId_High = EEP_KeyId_High + 1                 ' Adjust the maximum dimension
        ' Runs after the file is closed, so it sees the final sound arrays.
        P32_SoundsErmitteln()
    End Sub

    ' auxiliary routine: change decimal format 

    Private Sub P11_PunktKommaWandlung(ByRef KzFunkt As String, ByRef S As String)
        Dim i As Byte
        ' The Mid statement rewrites S in place, and because S is ByRef the caller's variable
        ' changes. Any KzFunkt other than "PtoK" turns commas back into points. For example,
        ' "12.50" becomes "12,50".
        If KzFunkt = "PtoK" Then
            ' Point to comma
            For i = 1 To Len(S)
                If Mid(S, i, 1) = "." Then Mid(S, i, 1) = ","
            Next i
        Else
            ' Comma to point
            For i = 1 To Len(S)
                If Mid(S, i, 1) = "," Then Mid(S, i, 1) = "."
            Next i
        End If
    End Sub

    '=============================== ENDE Prozedur 12 =================================

End Class
