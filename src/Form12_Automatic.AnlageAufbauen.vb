Option Strict Off
Option Explicit On


Imports System.Xml
Imports System.Text

Partial Public Class Form12_Automatic
    Inherits System.Windows.Forms.Form

    Private Sub P28_TabelleGBSSignale()

        'In dieser Routine werden aus den vorhandenen GBS-Tabellen die Daten zu in einer Tabelle (Schalter und Zusatzsignale) weitergegeben
        'Da dort ebenfalls als KeyId und KonZiel Nummerischen Angaben gefunden werden



        Dim Si As Short                'Laufvariable
        Dim Pu As Byte                'Stelle der Meldungsadresse 1-5

        Dim Mod_Eing, Mod_Ausgabe As String


        'Bis zum Ende der Gleisbildstellpult Signal-Tabelle alle Kontakte durchlaufen

        For Si = 1 To GBS_Index


            'Die GBS Signal-Tabellen-Key-Id aufbereiten
            GBS_KeyIdNr(Si) = ""
            ' The GBS tables are read from 1; a GBS_Index of 0 means no rows. "###0" always gives
            ' at least one digit (0 gives "0") and no padding, so the loop copies the whole
            ' number.
            Mod_Eing = EEP_KeyId_High.ToString("###0")                  'Aus EEP High und Low wieder eine Zahl machen

            For Pu = 1 To Len(Mod_Eing)                 'Alle Stellen der Meldeadresse durchlaufen

                If Mid(Mod_Eing, Pu, 1) = " " Then Exit For                    'Wenn die Meldeadresse zu ende, wird abgebrochen
                GBS_KeyIdNr(Si) = GBS_KeyIdNr(Si) & Mid(Mod_Eing, Pu, 1)               'Jede Stelle der Targetadresse wird in dem Parameter gesammelt

            Next Pu

            'Die GBS Signal-Tabellen-Ziel-Id aufbereiten
            GBS_KoZiNr(Si) = ""
            Mod_Eing = EEP_KoZiel_High.ToString("###0")                  'Aus EEP High und Low wieder eine Zahl machen

            For Pu = 1 To Len(Mod_Eing)                 'Alle Stellen der Meldeadresse durchlaufen

                If Mid(Mod_Eing, Pu, 1) = " " Then Exit For                    'Wenn die Meldeadresse zu ende, wird abgebrochen
                GBS_KoZiNr(Si) = GBS_KoZiNr(Si) & Mid(Mod_Eing, Pu, 1)        'Jede Stelle der Targetadresse wird in dem Parameter gesammelt

            Next Pu

            'Die Signalparameter werden für Schalter + Zusatzsignal  in Signaltabelle erstellt werden (Globale Signaltabelle)

            SchaSigNr(SchaSig_Index) = GBS_SigNr(Si).ToString("0000")              'Nummer vorher in 4-stellige Zeichenfolge umwandeln
            ' The string is converted to Short implicitly under Option Strict Off.
            SchaSigId(SchaSig_Index) = GBS_KeyIdNr(Si)            'Voher in der GBS-Tabelle aufbereitet
            SchaSigGlNr(SchaSig_Index) = GBS_GleisNr(Si)           'weitergabe Kontaktgruppe für Track-Links
            SchaSigKonZi(SchaSig_Index) = GBS_KoZiNr(Si)           'Vorher in der GBS-Tabelle aufbereitet

            'Weiterzählen der Platzierung in der Tabelle SchaSig-Tabelle (Schalter und Zusatzsignale)
            P25_NaechsterTabPlatzSchalterSignale()

            ' Each row takes the next number. Starting at 12 with three rows gives 12, 13 and 14,
            ' and the field ends at 15. The fields keep their value, so a later call continues the
            ' numbering.
            EEP_KeyId_High = EEP_KeyId_High + 1                 'Hochzählen der Signal auf Schalter-Tabelle
            EEP_KoZiel_High = EEP_KoZiel_High + 1               'Hochzählen der Kontaktziele bei Signal auf Schalter-Tabelle

        Next Si

    End Sub

    Private Sub P30_NeueEEPAnlageAufbauen(ByRef DSN As String)

        'In dieser Routine wird der Codeblock "Kontakte Einlesen + Kontakt erstellen" (P35-49) aufgerufen
        'Die Gleisblöcke werden gepuffert und nach dem Gleisende mit den neuen Kontakten ausgegeben
        Dim Dummy As String = ""                  'Hilfszeile um den Namen zu Puffern

        Dim Kz_Startposition, Kz_Gleis, Kz_Signal As Boolean
        Dim Kz_NeuesSignal As Boolean
        Dim Kz_Kollektor As Boolean
        Dim StLe As Long                        'Laufindex vielzweck

        Dim xml_Puffer As String

        Dim Kz_LeerElement As Boolean                          '** Kennzeichen Empty Element


        Dim Encoding8 As New UTF8Encoding()
        Kz_Startposition = False                'Kennzeichen Start der Transformation
        Kz_Gleis = False                          'Kennzeichen ob Anfang Gleis/ Ende Gleis True/False
        Kz_Signal = False                         'Kennzeichen ob Anfang Signal / Ende Signal True / False
        Kz_NeuesSignal = False                    'Kennzeichen wenn ein Signal ausgefunden wurde
        Kz_Kollektor = False


        If HoechsteZugID = 0 Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "H"c                            'Fehlerart
            Fehl_Code = "H-F12-P3001"                  'Fehlercode
            Fehl_Detail = True                         'Fehlerursache International

            P99_FehlerBehandlung()                     'Fehlerroutine

            ' Without a highest train id an error is reported and the output name gets "_Neu"
            ' before the last dot. For example, "Anlage.xml" becomes "Anlage_Neu.xml" and "a.b.xml"
            ' becomes "a.b_Neu.xml". Otherwise the output goes to PlxTemp3.Xml.
            For StLe = 1 To Len(GlAnl_EEPAnlage)
                If StLe = InStrRev(GlAnl_EEPAnlage, ".") Then Dummy = Dummy & "_Neu"
                Dummy = Dummy & Mid(GlAnl_EEPAnlage, StLe, 1)
            Next StLe
        Else
            Dummy = Pfad_PlanEx & "TempFile\PlxTemp3.Xml"
        End If

        Dim xmlr As XmlTextReader = New XmlTextReader(Pfad_PlanEx & "TempFile\PlxTemp2.Xml")
        ' With no resolver, external DTDs and entities named in the file are not fetched.
        xmlr.XmlResolver = Nothing

        ' A UTF8Encoding made with the default constructor writes no byte order mark, although the
        ' declaration still names UTF-8.
        Dim xmlw As XmlTextWriter = New XmlTextWriter(Dummy, Encoding8)
        Try

        ' Before the first Read the reader is on no node, so this gives False. The flag is set
        ' again for each element.
        Kz_LeerElement = xmlr.IsEmptyElement                          '** Leeres Element

        ' Counts every node read, including the ones that are not written.
        AnzReads = 0                    'Zählt die Anzahl der Einlesevorgänge

        ' The declaration of the input is dropped below, so only this one appears in the output.
        xmlw.WriteStartDocument()                                     'Prolog-Start "<?xml..."

        While (xmlr.Read())
            AnzReads = AnzReads + 1

            Select Case xmlr.NodeType
                Case XmlNodeType.Element
                    'Das Element Gleis kennzeichnet den Anfang der Transformation
                    'Der Gleisblock wird bis zum Gleisende gepuffert, alle anderen Elemente werden direkt übernommen

                    Kz_LeerElement = xmlr.IsEmptyElement

                    If xmlr.Name = "Kollektor" Then Kz_Kollektor = True

                    ' Gleis elements inside a Kollektor are copied directly and not transformed.
                    If xmlr.Name = "Gleis" And Not Kz_Kollektor Then
                        ' From here up to the matching end tag every node is buffered instead of
                        ' written. The node types are cleared over the whole array because the
                        ' replay looks one slot ahead in the attribute case.
                        Kz_Gleis = True

                        '** Array löschen
                        For Xml_Index = 0 To Xml_Dim
                            Xml_NodeType(Xml_Index) = 0
                        Next Xml_Index
                        Xml_Index = 0
                    End If

                    If Kz_Gleis Then
                        Xml_NodeType(Xml_Index) = xmlr.NodeType
                        Xml_Name(Xml_Index) = xmlr.Name
                        Xml_Value(Xml_Index) = xmlr.Value
                        ' Each attribute carries the empty flag of its element so the replay can
                        ' close the element after its last attribute.
                        Xml_KzLeer(Xml_Index) = Kz_LeerElement
                        P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)

                        Do While xmlr.MoveToNextAttribute()

                            Xml_NodeType(Xml_Index) = xmlr.NodeType
                            Xml_Name(Xml_Index) = xmlr.Name
                            Xml_Value(Xml_Index) = xmlr.Value
                            Xml_KzLeer(Xml_Index) = Kz_LeerElement
                            P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                        Loop

                    Else : xmlw.WriteStartElement(xmlr.Name)

                        Do While xmlr.MoveToNextAttribute()
                            xmlw.WriteAttributeString(xmlr.Name, xmlr.Value)   'Attribute write
                        Loop

                        ' The reader returns no EndElement for an empty element, so it is closed
                        ' right after its attributes.
                        If Kz_LeerElement Then xmlw.WriteEndElement()
                    End If

                ' CDATA, comments, whitespace, processing instructions and document types are not
                ' written to the output.
                Case XmlNodeType.CDATA

                Case XmlNodeType.EndElement
                    'XmlNodezweig Gleis und der Gesamte Block wurde in den Tabellen eingearbeitet, muss transferiert werden

                    If xmlr.Name = "Gleis" And Not Kz_Kollektor Then
                        Kz_Gleis = False                                    'Markierung Ende Gleis
                        ' Reset so that only the contacts generated for this track are appended.
                        Plx_KontInd = 0

                        P14_EEPStilNummerSeparieren()                       '** Xml-Gleis-Stil bestimmen Siehe Table_Gleis_Typ
                        ' Blocks with other styles skip the generation and are still replayed
                        ' below.
                        If EEP_Stil = "101" Or EEP_Stil = "127" Or EEP_Stil = "319" Or EEP_Stil = "320" Then   '** Nur die Gleisstile 101, 127, 319 und 320 werden bearbeitet

                            P15_PlxGleisNummerSeparieren()
                            P21_PlxGLeisNrErmitteln()                       '** Das passende Plexgleis ermitteln und Nummer speichern

                            P53_GleisStilEinsetzen()                        '** Schaltkreis und Gleisobjekt ermitteln, TxtGleisStil einsetzen

                            If Plx_SchaltKreis = "M" Then P51_WeichenGrundstSKMVeraendern()    '** Bei Weichen GrundstellungSKM anpassen wenn SchaltKreis M

                            If Plx_SchaltKreis = "G" Then                   '** Bei Bahnsteigtechnik Adressversatz und Oberleitung übertragen
                                P55_AdressVersatzUndOberleitung()           '** Erforderlich zu Versätzen und M bei Masten zu berücksichtigen
                                P58_LaternenPositionenVeraendern()
                            End If

                            For StLe = 0 To Tak_Index
                                If Tak_KontaktAdresseTyp(StLe) = Plx_SchaltKreis And Tak_KontaktAdresse(StLe) = Plx_GleisNr Then
                                    P31_KontakteUndSignaleErstellen(StLe)   '** Kontakteaufruf wenn Typ und Adresse übereinstimmen
                                End If
                            Next StLe

                            P56_GleisHoeheEinsetzen()                       '** Gleishöhe einsetzen

                            If Plx_SchaltKreis = "B" Then                   '** Neu aufsetzen wenn Background

                                For StLe = 1 To GBS_Index                     'Aufruf Symbol aufbauen

                                    If GBS_GleisNr(StLe) = Plx_GleisNr Then P45A_GBS_SymboleAufstellen(StLe)
                                Next StLe
                            End If

                            If GBS_Gewuenscht = True Then P57_GBSHoeheEinsetzen()           '** GBS-Höhe einsetzen, wenn gewünscht
                        End If

                        P59_UnverträglichkeitenPruefen()


                        For StLe = 0 To Xml_Index - 1                         'Transfer der Daten des gepufferten Blocks
                            Select Case Xml_NodeType(StLe)
                                Case XmlNodeType.Element
                                    xmlw.WriteStartElement(Xml_Name(StLe))
                                    If Xml_NodeType(StLe + 1) <> XmlNodeType.Attribute And Xml_KzLeer(StLe) Then
                                        xmlw.WriteEndElement()
                                    End If

                                Case XmlNodeType.Attribute
                                    xmlw.WriteAttributeString(Xml_Name(StLe), Xml_Value(StLe))
                                    ' An empty element is closed after its last attribute, found
                                    ' when the next slot is not an attribute. This relies on the
                                    ' clearing at each Gleis start, since an Attribute type left
                                    ' over from a longer earlier block would keep the element
                                    ' open.
                                    If Xml_NodeType(StLe + 1) <> XmlNodeType.Attribute And Xml_KzLeer(StLe) Then
                                        xmlw.WriteEndElement()
                                    End If

                                Case XmlNodeType.Text
                                    If Kz_Signal And Xml_Name(StLe - 1) = "KontaktZiel" Then
                                        ' Text directly after a KontaktZiel element is replaced by
                                        ' EEP_KontaktZiel only while Kz_Signal is set.
                                        xmlw.WriteString(EEP_KontaktZiel)
                                    Else : xmlw.WriteString(Xml_Value(StLe))
                                    End If

                                Case XmlNodeType.EndElement
                                    xmlw.WriteEndElement()                          'Transfer schließender Block

                            End Select

                        Next StLe

                        ' Plx_Kontakte holds name/value pairs in consecutive slots. The markers
                        ' open Kontakt, Meldung, Signal or KontaktZiel elements, "*End*" closes
                        ' one, and any other name becomes an attribute. With Plx_KontInd = 4 the
                        ' loop visits slots 0 and 2; with 0 it writes nothing.
                        For StLe = 0 To Plx_KontInd - 2 Step 2                 'Textpuffer enthält neuen Text dieser ist nun einzutragen

                            xml_Puffer = Plx_Kontakte(StLe)

                            If xml_Puffer = "*AnfKon*" Then
                                xmlw.WriteStartElement("Kontakt")
                            ElseIf xml_Puffer = "*AnfMel*" Then
                                xmlw.WriteStartElement("Meldung")
                            ElseIf xml_Puffer = "*AnfSig*" Then
                                xmlw.WriteStartElement("Signal")
                            ElseIf xml_Puffer = "*AnfZie*" Then
                                xmlw.WriteStartElement("KontaktZiel")
                                ' The KontaktZiel value is written as element text, not as an
                                ' attribute, and the element stays open until a following "*End*".
                                xmlw.WriteString(Plx_Kontakte(StLe + 1))
                            ElseIf xml_Puffer = "*End*" Then
                                xmlw.WriteEndElement()                          'Transfer schließender Block
                            Else
                                xmlw.WriteAttributeString(Plx_Kontakte(StLe), Plx_Kontakte(StLe + 1))
                            End If
                        Next StLe

                        ' Closes the Gleis element itself. Its end tag is never buffered, so the
                        ' generated contacts and signals become its last children, after the
                        ' replayed original content.
                        xmlw.WriteEndElement()

                    Else
                        If Kz_Gleis Then                                                'Innerhalb eines Gleisblocks wird das Endelement gepuffert

                            Xml_NodeType(Xml_Index) = xmlr.NodeType
                            Xml_Name(Xml_Index) = xmlr.Name
                            Xml_Value(Xml_Index) = xmlr.Value
                            Xml_KzLeer(Xml_Index) = Kz_LeerElement
                            P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)

                        Else : xmlw.WriteEndElement()
                        End If

                    End If

                    ' Cleared only after the Gleis check, so an end tag inside the Kollektor is
                    ' still passed through.
                    If xmlr.Name = "Kollektor" Then Kz_Kollektor = False
                    'Gleis EndElement an der richtigen Position

                Case XmlNodeType.EntityReference

                Case XmlNodeType.None

                Case XmlNodeType.Text
                    If Kz_Gleis Then
                        Xml_NodeType(Xml_Index) = xmlr.NodeType
                        Xml_Name(Xml_Index) = xmlr.Name
                        Xml_Value(Xml_Index) = xmlr.Value
                        Xml_KzLeer(Xml_Index) = Kz_LeerElement
                        P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                    Else
                        xmlw.WriteString(xmlr.Value)
                    End If

                Case XmlNodeType.XmlDeclaration


                Case XmlNodeType.Attribute

                Case XmlNodeType.Whitespace

                Case XmlNodeType.ProcessingInstruction

                Case XmlNodeType.Comment

                Case XmlNodeType.DocumentType

                Case XmlNodeType.Document

                Case XmlNodeType.Notation

                Case XmlNodeType.EndEntity

                Case XmlNodeType.DocumentFragment


                Case Else

            End Select
        End While

        Finally
            xmlr.Close()                              ' Schließen der Files
            xmlw.Close()
        End Try

    End Sub

    Private Sub P31_KontakteUndSignaleErstellen(ByRef x As Short)

        'In dieser Routine wird die Methode der Aufbereitung entsprechend dem vorhandenen Eingang aufgerufen
        'Alle Botschaften die Parameter von Kontakt to Kontakt transferieren sind True (P41-44)

        KzFehler = False                                                '** Für den Fall das keine Übertragung erfolgt, Antwort Zielkontakt


        'Aufzurufende Routine erfolgt hintereinander nach dem Gleis
        'Um den Gleiseingang zu definieren sind die Kontakte nicht notwendig

        '1) Weichentechnik mit dem Abzweigkontakt muss immer als Übertragung, unabhängig von einem Filter erfolgen
        '   Dem untergeordnet ist der Gleistyp zu bestimmen (Bahnsteig/Rampe/Bahnhof oder Rangiergleis)

        '2) Signale, Schalter, GBS-Symbole, Geschwindigkeit und Sounds

        Select Case Tak_Typ(x)

            ' Called once per matching contact row, so a track can receive several contacts. Types
            ' not listed here, and S/Y rows with an unlisted function, produce nothing.
            Case "W"c                                                'Weichenkontakte Typ = W liegt vor
                P40_WeichenKontaktAufbereiten(x)

            Case "S"c, "Y"c                                          'Signal, Kopfsignal oder Schalter, Kontaktziel  Typ = S, Typ = Y
                Select Case Tak_Funktion(x)

                    Case "1"c, "2"c, "3"c, "4"c, "F"c, "H"c, "N"c, "O"c, "W"c            'Strecke Kontakt-Kontakt-Übertragung
                        P41_SignalUndKontaktAufbereiten(x)


                    Case "K"c, "U"c                                             'Strecke mit Steuerung Kopfsignal
                        P42_KopfSignalAufbereiten(x)


                End Select


            Case "X"c                                                   'Schalter
                P44_SchalterSignaleSteuerstrecken(x)


            Case "B"c                                                   'GBS-Symbole schalten
                P45B_GBS_SymboleSchalten(x)


            Case "G"c                                                   'Geschwindigkeit
                P48_KontakteStreckenGeschwindigkeit(x)


            Case "O"c                                                   'Sound


                P49_KontakteSounds(x)

        End Select


    End Sub

    Private Sub P32_SoundsErmitteln()
        'In dieser Routine werden die benötigten Sounds ermittelt

        Dim DP As Integer, DK As Byte
        Dim Kz_Name As Boolean

        ' Collects distinct sound names from the H and F columns into arrays counted from 1; slot
        ' 0 is never filled. A name already listed, including one just added from the same row, is
        ' not added again.
        For DP = 0 To DiPla_Index - 1

            Kz_Name = False                                                 'Ausgangsstellung Suchkennzeichen

            If DiPla_KzSoundH(DP) Then
                For DK = 1 To EEP_SoundAnz
                    If EEP_SoundName(DK) = DiPla_SoundNameH(DP) Then
                        Kz_Name = True
                        Exit For
                    End If
                Next DK

                If Kz_Name = False Then
                    ' EEP_SoundAnz is a Byte, so a 256th distinct name overflows. ReDim Preserve
                    ' grows the arrays by one slot and keeps the earlier entries.
                    EEP_SoundAnz = EEP_SoundAnz + 1                         'LaufIndexe für SoundNamen
                    ReDim Preserve EEP_SoundName(EEP_SoundAnz)
                    ReDim Preserve EEP_SoundNeu(EEP_SoundAnz)
                    EEP_SoundName(EEP_SoundAnz) = DiPla_SoundNameH(DP)       'Soundname
                    EEP_SoundNeu(EEP_SoundAnz) = True
                End If
            End If

            Kz_Name = False                                                 'Ausgangsstellung Suchkennzeichen
            If DiPla_KzSoundF(DP) Then
                For DK = 1 To EEP_SoundAnz
                    If EEP_SoundName(DK) = DiPla_SoundNameF(DP) Then
                        Kz_Name = True
                        Exit For
                    End If
                Next DK


                If Kz_Name = False Then
                    EEP_SoundAnz = EEP_SoundAnz + 1                         'LaufIndexe für SoundNamen
                    ReDim Preserve EEP_SoundName(EEP_SoundAnz)
                    ReDim Preserve EEP_SoundNeu(EEP_SoundAnz)
                    EEP_SoundName(EEP_SoundAnz) = DiPla_SoundNameF(DP)       'Soundname
                    EEP_SoundNeu(EEP_SoundAnz) = True
                End If

            End If
        Next DP


    End Sub

    Private Sub P40_WeichenKontaktAufbereiten(ByVal x As Short)
        'In dieser Routine werden die Parameter eines Weichenkontakt (Gleisend, Weichenabzweig)aufgestellt
        Dim P_Wert2 As Single
        Dim P_Wert As String

        ' With neither filter nor route the contact is still built at Kon_Aufbau, just without
        ' them.
        If (Tak_Filter(x) = "" Or Tak_Filter(x) = Nothing) And (Tak_Route(x) = "" Or Tak_Route(x) = Nothing) Then
            'Weder Filter noch Route vorhanden, keine Aufbereitung erforderlich

        ElseIf Tak_Filter(x) = "" Or Tak_Filter(x) = Nothing Then
            ' ** Startkontakt aufbereiten
            If Len(RTrim(Tak_Route(x))) > 2 Then
                ' A "$" in the third position marks a prefix, which is recorded through P80 and
                ' then cut off. For example, "AB$Nord" gives ZL = 4 and "Nord".
                If Mid(Tak_Route(x), 3, 1) = "$" Then
                    Dim ZL As Short
                    ZL = Len(RTrim(Tak_Route(x))) - 3
                    P80_GesetzteKontakteMerken(x, Tak_Route(x), ZL)
                    Tak_Route(x) = Mid(Tak_Route(x), 4, ZL)
                End If
            End If

        Else
            ' ** Durchlauf Kontakt aufbereiten
            Dim ZL As Short, Schal As Short
            Dim Gl_Name As String
            If Len(RTrim(Tak_Filter(x))) > 2 Then
                If Mid(Tak_Filter(x), 3, 1) = "$" Then
                    ZL = Len(RTrim(Tak_Filter(x))) - 3
                    ' An "S" in the second position means the rest names a track. "#" plus the
                    ' rest must be the start of a ZugTab entry; if none matches, Exit Sub leaves
                    ' this contact out entirely.
                    If Mid(Tak_Filter(x), 2, 1) = "S" Then
                        GoTo Gl_Find
                    End If
                    P80_GesetzteKontakteMerken(x, Tak_Filter(x), ZL)
                    Tak_Filter(x) = Mid(Tak_Filter(x), 4, ZL)
                End If
            End If
            ' A filter without "$" in the third position is used unchanged.
            GoTo Kon_Aufbau

Gl_Find:
            Gl_Name = "#" & Mid(Tak_Filter(x), 4, ZL)
            For Schal = 0 To ZugInd - 1
                If Len(Gl_Name) <= Len(RTrim(ZugTab(Schal))) Then
                    If Gl_Name = Mid(ZugTab(Schal), 1, Len(Gl_Name)) Then
                        P80_GesetzteKontakteMerken(x, Tak_Filter(x), ZL)
                        Tak_Filter(x) = Mid(Tak_Filter(x), 4, ZL)
                        GoTo Kon_Aufbau
                    End If
                End If
            Next Schal
            Exit Sub
        End If

Kon_Aufbau:
        ' Meters to centimetres, e.g. 1.25 gives 125. ToString uses the decimal separator of the
        ' current culture, so the value passes through P11 before it is stored.
        P_Wert2 = Tak_AdrInGleis(x) * 100                  'Umrechnung Meter auf Zentimeter
        P_Wert = P_Wert2.ToString                            'In String umwandeln
        P11_PunktKommaWandlung("KtoP", P_Wert)      'Punkt Wandlung
        KonParmValue(0) = P_Wert                'cm

        If Tak_Richtung(x) = 0 Then                                    'Kontaktrichtung Vorwärts = 1 (alle Werte)
            KonParmValue(2) = "1"                'Strom Vorwärts F
            KonParmValue(3) = "0"                'Strom Rückwärts R
        Else
            KonParmValue(2) = "0"
            KonParmValue(3) = "1"
        End If

        ' ** Kontaktanfang setzen
        If Tak_AnfangOderEnde(x) = "A" Then
            KonParmValue(6) = "0"
        Else
            KonParmValue(6) = "1"
        End If
        ' **

        If Tak_Route(x) = "" Then                                  'Wenn keine Route vorhanden ist EEP-RoutenNr. auf 0 stellen
            KonParmValue(7) = "0"
        Else
            P70_RoutenNummerErmitteln(Tak_Route(x), EEP_RoutenNummer)
            KonParmValue(7) = EEP_RoutenNummer
        End If

        P_Wert = Tak_Verzoegerung(x).ToString            'In String umwandeln
        P11_PunktKommaWandlung("KtoP", P_Wert)              'Zeitverzögerung Mindestzugzeit
        KonParmValue(10) = P_Wert                       'in Sekunden Decistellen

        Select Case Tak_Funktion(x)
            Case "F"c
                KonParmValue(19) = "1"                      'Gleisstatus 1
            Case "A"c
                KonParmValue(19) = "2"                      'Gleisstatus 2
            Case "K"c
                KonParmValue(19) = "3"                      'Gleisstatus 3
            Case Else                                       'Übertragungskontakt
        End Select


        ' This is a string comparison, so an empty value sorts below "0" and reports an error. For
        ' functions not listed above, slot 19 keeps the value of the previous contact. The error
        ' sets KzFehler, but the contact is still written.
        If KonParmValue(19) < "0" Or KonParmValue(19) > "9" Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"c                            'Fehlerart
            Fehl_Code = "A-F12-P4001"                  'Fehlercode
            Fehl_Inserts(0) = x.ToString               'Kontakt Übertragung Nr. = x (Index)
            Fehl_Inserts(1) = KonParmValue(19)         ' falsch
            Fehl_Detail = True                         'Fehlerursache International
            P99_FehlerBehandlung()                     'Fehlerroutine
            KzFehler = True
        End If

        If Not (RTrim(Tak_Filter(x)) = "") Then                       'Filter mit # übernehmen
            ' The "$" prefix was already cut from Tak_Filter above, so only the remaining name
            ' follows "#".
            KonParmValue(23) = "#" & (RTrim(Tak_Filter(x)))
        Else : KonParmValue(23) = ""
        End If

        If Tak_BedSchaltNr(x) = 0 Then
            ' The number 0 is stored as "0" under Option Strict Off.
            KonParmValue(25) = 0
        Else
            P46_KontaktBedingungAufbereiten(x, P_Wert)
            P11_PunktKommaWandlung("KtoP", P_Wert)
            KonParmValue(25) = P_Wert
        End If

        P_Wert = Tak_EEPKontaktZiel(x).ToString
        P11_PunktKommaWandlung("KtoP", P_Wert)
        KonParmValue(26) = P_Wert

        ' The entries follow the layout read back in P30: a marker with an empty value, the
        ' parameters, then "*End*".
        Plx_Kontakte(Plx_KontInd) = "*AnfKon*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        ' Every contact writes all 29 pairs, indices 0 to 28, so KonParmName and KonParmValue need
        ' at least 29 slots. Slots not set in this routine keep the values from earlier contacts.
        For BuInd As Byte = 0 To 28
            Plx_Kontakte(Plx_KontInd) = KonParmName(BuInd)
            Plx_Kontakte(Plx_KontInd + 1) = KonParmValue(BuInd)
            P54_Plx_KontIndErhoehen()
        Next BuInd

        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()
    End Sub

End Class
