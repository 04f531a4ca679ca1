' Builds signal and marker contact records for a track layout held in grid arrays indexed by x and
' y. Each record is assembled in shared Kon_* fields and then handed to P71_KontaktEinfuegen, so
' every field a record needs must be set before each call. P7020 first marks start and target
' cells in GlAnl_Start and flags turnaround tracks in GlAnl_WendeGleis. It then makes separate
' passes over the grid for start/target signals, private targets, turnaround tracks, terminus
' targets and, optionally, DKW lantern signals. P7030 inserts an activation contact and a
' deactivation contact for a priority marker, using the shared coordinate bytes.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class Form33
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Set by P85_GleisendenFestlegen and read straight after each call to place a signal at the
	''' track end, so it only holds the result of the most recent call.
	''' </summary>
	Private GleisKap As Single
	''' <summary>
	''' PriSchaltGleis_X/Y and SigSchaltPrio_X/Y are grid coordinates that P7030 passes to
	''' SteuStreck_WSGleisNr, so they must be set before P7030 runs.
	''' </summary>
	Public Shared PriSchaltGleis_X As Byte
	Public Shared PriSchaltGleis_Y As Byte
	Public Shared SigSchaltPrio_X As Byte
	Public Shared SigSchaltPrio_Y As Byte
	
	''' <summary>
	''' Holds the signal name for the record currently being built; it is refilled before every
	''' P71_KontaktEinfuegen call.
	''' </summary>
	Dim Kon_Signal As String
	''' <summary>
	''' Track number of the priority target in P7030, looked up from the SigSchaltPrio coordinates.
	''' </summary>
	Dim GleisNr As Short


    Private Sub P7020_StreckenSignaleStellen()
        Dim GleisSymb As Byte
        Dim StZNr As Byte
        Dim ZielGleis As Byte
        Dim EndGleis As Char
        Dim GanzeGleisZahl As Byte
        Dim x, y As Byte
        Dim z As Byte
        Dim SigPositionEnde As Char
        Dim SigPosition As Char
        Dim SigRichtung As Byte
        Dim StartRichtung As Byte

        'Signale für Start und Ziele einfügen:
        'Vorbereitung - Start-Ziel Gleise mit aktuellen Werten füllen
        For x = Glx_Low To Glx_High
            For y = Gly_Low To Gly_High
                ' Clears the start marks for the whole grid. In GBS mode without the DiPla
                ' analogy, each symbol-3 cell also becomes a target with start value 1. The signal
                ' pass below still skips those cells, because it only accepts symbols 0 and 2.
                GlAnl_Start(x, y) = 0
                If GBS_Gewuenscht And Not GlAnl_GBS_DiPlaAnalogie Then
                    If GlAnl_GleisSymbol(x, y) = 3 Then
                        GlAnl_Ziel(x, y) = True
                        GlAnl_Start(x, y) = 1
                    End If
                End If
            Next y
        Next x
        If DiPla_Index <> 0 Then
            For z = 0 To DiPla_Index - 1
                ' DiPla start tracks are indexes into StaZi_Gleis_X/Y, which give their grid cell.
                ' Each one is marked with start value 1.
                x = StaZi_Gleis_X(DiPla_StartGleis(z))
                y = StaZi_Gleis_Y(DiPla_StartGleis(z))
                GlAnl_Start(x, y) = 1
            Next z
        End If
        If DiPla_Index <> 0 Then
            For z = 0 To DiPla_Index - 1
                ' Only the first target track (column 0) of an entry with DiPla_ZielGleisPlus gets
                ' 2 added, so GlAnl_Start ends up as 1 = start, 2 = target, 3 = both. For example,
                ' a start cell at 1 becomes 3. The "< 2" guard stops repeated targets from pushing
                ' the value past 3.
                If DiPla_ZielGleisPlus(z) = True Then
                    x = StaZi_Gleis_X(DiPla_ZielGleise(z, 0))
                    y = StaZi_Gleis_Y(DiPla_ZielGleise(z, 0))
                    If GlAnl_Start(x, y) < 2 Then
                        GlAnl_Start(x, y) = GlAnl_Start(x, y) + 2
                    End If
                End If
            Next z
        End If
        ' Turnaround analysis. In GBS mode, all 52 StaZi entries are checked, and an x of 255
        ' marks an unused entry. Otherwise only DiPla target lists whose direction is reversed are
        ' checked. In both cases a symbol-12 track counts as a turnaround only for orientation 0
        ' or 2.
        If GBS_Gewuenscht And Not GlAnl_GBS_DiPlaAnalogie Then
            'ggf. DKW-Nebenfahrt bei maximalem Aufwand noch berücksichtigen (s. CASE 14, 15)
            For z = 0 To 51
                x = StaZi_Gleis_X(z)
                y = StaZi_Gleis_Y(z)
                If x <> 255 Then
                    If GlAnl_GleisSymbol(x, y) = 12 Then
                        If GlAnl_Ausrichtung(x, y) = 0 Or GlAnl_Ausrichtung(x, y) = 2 Then
                            GlAnl_WendeGleis(x, y) = True
                        End If
                    End If
                End If
            Next z
        ElseIf DiPla_Index <> 0 Then
            For z = 0 To DiPla_Index - 1
                For n As Byte = 0 To 7
                    ' Each target list holds up to 8 entries, and 255 ends the list early.
                    If DiPla_ZielGleise(z, n) = 255 Then Exit For
                    x = StaZi_Gleis_X(DiPla_ZielGleise(z, n))
                    y = StaZi_Gleis_Y(DiPla_ZielGleise(z, n))
                    'Wendegleis-Analyse
                    If GlAnl_GleisSymbol(x, y) = 12 Then
                        If DiPla_RichtUmkehr(z) = True Then
                            If GlAnl_Ausrichtung(x, y) = 0 Or GlAnl_Ausrichtung(x, y) = 2 Then
                                GlAnl_WendeGleis(x, y) = True
                            End If
                        End If
                    End If
                Next
            Next z
        End If

        For x = Glx_Low To Glx_High
            For y = Gly_Low To Gly_High
                'Signaleinf. nur, wenn Start oder Ziel, und auf Gleiskreuzung oder Gleisende
                If GlAnl_Start(x, y) > 0 And (GlAnl_GleisSymbol(x, y) = 0 Or GlAnl_GleisSymbol(x, y) = 2) Then
                    GleisSymb = GlAnl_GleisSymbol(x, y)
                    StartRichtung = GlAnl_Ausrichtung(x, y)
                    StZNr = GlAnl_StartZiel(x, y)
                    ' 255 means no start/target number, so StZNr falls back to entry 1 for the
                    ' StaZi_Signal and StaZi_SigKzFunc lookups. Kon_ZielNr below still uses the
                    ' raw GlAnl_StartZiel value.
                    If StZNr = 255 Then StZNr = 1       'vorübergehend: Default-Richtung
                    '13, öffentl. und priv. Signale
                    Kon_ZielTyp = "G"
                    Kon_Typ = "S"
                    ' Raises the start/target number by one. For example, 0 gives 1 and 6 gives 7.
                    Kon_ZielNr = GlAnl_StartZiel(x, y) + 1    'Wert auf 1-7 anheben
                    Kon_ZielAdresse = GlAnl_GleisNummer(x, y)
                    ' P86 sets EndGleis for this cell. P87 then turns orientation plus end into
                    ' the signal direction and SigPosition, where "A" means track start and
                    ' anything else means track end.
                    P86_EndGleisOstOderWest(x, y, EndGleis) 'Bestimmung of Gleisende Ost/West
                    P87_SignalPosUndRichtung(StartRichtung, EndGleis, SigRichtung, SigPosition)   'SigPosition- und Richtung festlegen
                    Kon_KontaktAdresseTyp = "G"
                    Kon_KontaktAdresse = Kon_ZielAdresse
                    If SigPosition = "A" Then   'Signal auf Gleisanfang
                        Kon_AdrInGleis = 1
                    Else                        'Signal auf Gleisende
                        ' For an end position, P85 computes GleisKap from the track symbol, and
                        ' the contact goes one unit before that value.
                        P85_GleisendenFestlegen(GleisSymb, Nothing)
                        Kon_AdrInGleis = GleisKap - 1
                    End If
                    Kon_Richtung = SigRichtung
                    Kon_Funktion = "H"
                    ' KzSignalStopp chooses whether the record is marked as a start contact ("A")
                    ' or an end contact ("E").
                    If KzSignalStopp Then
                        Kon_AnfangOderEnde = "A"
                    Else
                        Kon_AnfangOderEnde = "E"
                    End If
                    Kon_Verzoegerung = 0
                    Kon_Umkehr = False
                    Kon_Filter = ""
                    Kon_Route = ""
                    Kon_BedSchaltNr = 0
                    Kon_BedValue = 0
                    Kon_Signal = StaZi_Signal(StZNr)
                    ' StaZi_SigKzFunc swaps the halt and go codes between 1 and 2 for the signal
                    ' of this start/target.
                    If StaZi_SigKzFunc(StZNr) Then
                        Kon_SigHalt = 1
                        Kon_SigFahrt = 2
                    Else
                        Kon_SigHalt = 2
                        Kon_SigFahrt = 1
                    End If
                    P71_KontaktEinfuegen()
                End If
            Next y
        Next x


        'Signale für private Ziele einfügen:
        For x = Glx_Low To Glx_High
            For y = Gly_Low To Gly_High
                'Signaleinfügungs-Bedingung: private Ziele, Gleise mit Signalposition (Ausrichtung 0)
                If GlAnl_GleisSymbol(x, y) = 3 And GlAnl_Ziel(x, y) = True Then
                    GleisSymb = GlAnl_GleisSymbol(x, y)
                    StartRichtung = GlAnl_Ausrichtung(x, y)
                    StZNr = GlAnl_StartZiel(x, y)
                    If StZNr = 255 Then StZNr = 1
                    Kon_ZielTyp = "G"
                    Kon_Typ = "S"
                    Kon_ZielNr = GlAnl_StartZiel(x, y) + 1   'Wert auf 1-7 anheben
                    Kon_ZielAdresse = GlAnl_GleisNummer(x, y)
                    If StartRichtung = 0 Or StartRichtung = 1 Then  'Richtung: Osten
                        ' If the neighbour is symbol 14, the address moves back by
                        ' GlSym_AnzGlTyp(14, 0) tracks and the end marker becomes "X". Otherwise
                        ' it moves back by one track with end marker "A". For example, track 40
                        ' facing east with a normal neighbour gives address 39.
                        If GlAnl_GleisSymbol(x - 1, y) = 14 Then    '13,  dopp.Sig. auf Nachbargleis (Kachel analyseieren)
                            Kon_ZielAdresse = Kon_ZielAdresse - GlSym_AnzGlTyp(14, 0)
                            SigPositionEnde = "X"
                        Else
                            Kon_ZielAdresse = Kon_ZielAdresse - 1
                            SigPositionEnde = "A"
                        End If
                        ' Orientation is taken from the neighbour cell, while EndGleis is fixed
                        ' opposite to the travel direction ("W" when facing east).
                        StartRichtung = GlAnl_Ausrichtung(x - 1, y)
                        EndGleis = "W"
                    Else                                        'Richtung: Westen
                        ' Mirror of the east case: the address moves forward because the neighbour
                        ' lies at x+1.
                        If GlAnl_GleisSymbol(x + 1, y) = 14 Then
                            Kon_ZielAdresse = Kon_ZielAdresse + GlSym_AnzGlTyp(14, 0)
                            SigPositionEnde = "X"
                        Else
                            Kon_ZielAdresse = Kon_ZielAdresse + 1
                            SigPositionEnde = "A"
                        End If
                        StartRichtung = GlAnl_Ausrichtung(x + 1, y)
                        EndGleis = "O"
                    End If
                    P87_SignalPosUndRichtung(StartRichtung, EndGleis, SigRichtung, SigPosition)   'SigPosition- und Richtung festlegen
                    Kon_KontaktAdresseTyp = "G"
                    Kon_KontaktAdresse = Kon_ZielAdresse
                    If SigPosition = "A" Then   'Signal auf Gleisanfang
                        Kon_AdrInGleis = 1
                    Else                        'Signal auf Gleisende
                        ' Here P85 gets symbol 0 plus the end marker from the neighbour check, and
                        ' GleisKap is used without subtracting one, unlike the other passes.
                        P85_GleisendenFestlegen(0, SigPositionEnde)
                        Kon_AdrInGleis = GleisKap
                    End If
                    Kon_Richtung = SigRichtung
                    Kon_Funktion = "H"
                    If KzSignalStopp Then
                        Kon_AnfangOderEnde = "A"
                    Else
                        Kon_AnfangOderEnde = "E"
                    End If
                    Kon_Verzoegerung = 0
                    Kon_Umkehr = False
                    Kon_Filter = ""
                    Kon_Route = ""
                    Kon_BedSchaltNr = 0
                    Kon_BedValue = 0
                    Kon_Signal = StaZi_Signal(StZNr)
                    If StaZi_SigKzFunc(StZNr) Then
                        Kon_SigHalt = 1
                        Kon_SigFahrt = 2                        'Besetztton bei privaten Gleisen
                    Else
                        ' Codes are the same as for public starts. The comments on this branch and
                        ' the one above give the tone used on private tracks.
                        Kon_SigHalt = 2                         'Grüner Dauerton, bei privaten Gleisen
                        Kon_SigFahrt = 1
                    End If
                    P71_KontaktEinfuegen()
                End If
            Next y
        Next x


        'Signale für Wende- bzw. Kehrschleifengleise einfügen:
        For x = Glx_Low To Glx_High
            For y = Gly_Low To Gly_High
                'Signaleinfügungs-Bedingung: Gleise mit Signalposition (Ausrichtung 0)
                If GlAnl_GleisSymbol(x, y) = 12 Then
                    GleisSymb = GlAnl_GleisSymbol(x, y)
                    StartRichtung = GlAnl_Ausrichtung(x, y)
                    StZNr = GlAnl_StartZiel(x, y)
                    If StZNr = 255 Then StZNr = 1
                    Kon_ZielTyp = "G"
                    Kon_Typ = "Y"
                    Kon_ZielNr = GlAnl_StartZiel(x, y) + 1   'Wert auf 1-7 anheben
                    If StartRichtung = 0 Or StartRichtung = 2 Then  'Richtung: Osten oder Westen
                        Kon_ZielAdresse = GlAnl_GleisNummer(x, y) + 2
                    Else                                        'Richtung: Norden oder Süden
                        Kon_ZielAdresse = GlAnl_GleisNummer(x, y)
                    End If
                    ' Orientation 0 or 1 maps to the east end "O"; 2 or 3 maps to "W".
                    If StartRichtung = 0 Or StartRichtung = 1 Then  'Richtung: Osten oder Norden
                        EndGleis = "O"
                    Else                                        'Richtung: Westen oder Süden
                        EndGleis = "W"
                    End If
                    P87_SignalPosUndRichtung(StartRichtung, EndGleis, SigRichtung, SigPosition)   'SigPosition- und Richtung festlegen
                    Kon_KontaktAdresseTyp = "G"
                    Kon_KontaktAdresse = Kon_ZielAdresse
                    If SigPosition = "A" Then   'Signal auf Gleisanfang
                        Kon_AdrInGleis = 1
                    Else                        'Signal auf Gleisende
                        P85_GleisendenFestlegen(GleisSymb, Nothing)
                        Kon_AdrInGleis = GleisKap - 1
                    End If
                    Kon_Richtung = SigRichtung
                    Kon_Funktion = "H"
                    If KzSignalStopp Then
                        Kon_AnfangOderEnde = "A"
                    Else
                        Kon_AnfangOderEnde = "E"
                    End If
                    Kon_Verzoegerung = 0
                    Kon_Umkehr = False
                    Kon_Filter = ""
                    Kon_Route = ""
                    Kon_BedSchaltNr = 0
                    Kon_BedValue = 0
                    Kon_Signal = StaZi_Signal(StZNr)
                    If StaZi_SigKzFunc(StZNr) Then
                        Kon_SigHalt = 1
                        Kon_SigFahrt = 2
                    Else
                        Kon_SigHalt = 2
                        Kon_SigFahrt = 1
                    End If
                    P71_KontaktEinfuegen()
                    'Signal auch auf dem nächsten Gleis am Wendegleisende
                    If GlAnl_WendeGleis(x, y) Then
                        Kon_ZielNr = GlAnl_StartZiel(x, y) + 1    'Wert auf 1-7 anheben
                        Kon_ZielAdresse = GlAnl_GleisNummer(x, y) + 1
                        ' StartRichtung is unchanged since the first contact, so EndGleis,
                        ' direction and position come out the same as before. Only the address
                        ' differs.
                        If StartRichtung = 0 Or StartRichtung = 1 Then  'Richtung: Osten oder Norden
                            EndGleis = "O"
                        Else                                        'Richtung: Westen oder Süden
                            EndGleis = "W"
                        End If
                        P87_SignalPosUndRichtung(StartRichtung, EndGleis, SigRichtung, SigPosition)   'SigPosition- und Richtung festlegen
                        Kon_KontaktAdresseTyp = "G"
                        Kon_KontaktAdresse = Kon_ZielAdresse
                        If SigPosition = "A" Then   'Signal auf Gleisanfang
                            Kon_AdrInGleis = 1
                        Else                        'Signal auf Gleisende
                            P85_GleisendenFestlegen(GleisSymb, Nothing)
                            Kon_AdrInGleis = GleisKap - 1
                        End If
                        Kon_Richtung = SigRichtung
                        ' This record reverses the train ("U", Kon_Umkehr) after WendeVerzAuswahl.
                        ' It uses the fixed SigName_Unsi signal with halt 2 and go 1, whatever
                        ' StaZi_SigKzFunc says.
                        Kon_Funktion = "U"
                        If KzSignalStopp Then
                            Kon_AnfangOderEnde = "A"
                        Else
                            Kon_AnfangOderEnde = "E"
                        End If
                        Kon_Verzoegerung = WendeVerzAuswahl
                        Kon_Umkehr = True
                        Kon_Filter = ""
                        Kon_Route = ""
                        Kon_BedSchaltNr = 0
                        Kon_BedValue = 0
                        Kon_Signal = SigName_Unsi
                        Kon_SigHalt = 2
                        Kon_SigFahrt = 1
                        P71_KontaktEinfuegen()
                    End If
                End If
            Next y
        Next x


        'Signale für das Kopfbahnhof-Ziel einfügen:
        For x = Glx_Low To Glx_High
            For y = Gly_Low To Gly_High
                'Signaleinfügungsbedingung:  = Kopfbahnhof-Ziel, und Ausfahrsignal vorhanden
                If GlAnl_GleisSymbol(x, y) = 3 And GlAnl_StartZiel(x, y) <> 255 Then
                    Kon_ZielTyp = "G"
                    Kon_Typ = "S"
                    Kon_ZielNr = StaZi_StopSignalNr(GlAnl_StartZiel(x, y))   'gegenüberliegendes Ausfahrsignal
                    ' StaZi_StopSignalNr is 0 when there is no exit signal opposite, and then no
                    ' record is inserted.
                    If Kon_ZielNr <> 0 Then
                        Kon_ZielAdresse = GlAnl_GleisNummer(x, y)
                        Kon_KontaktAdresseTyp = "G"
                        Kon_KontaktAdresse = GlAnl_GleisNummer(x, y)
                        Kon_AdrInGleis = 1
                        Kon_Richtung = 0
                        ' The record is always a reversing start contact at position 1 with
                        ' direction 0. A target cell gets function "U", and any other cell gets
                        ' "K".
                        If GlAnl_Ziel(x, y) = True Then
                            Kon_Funktion = "U"
                        Else
                            Kon_Funktion = "K"
                        End If
                        Kon_Umkehr = True
                        Kon_Verzoegerung = WendeVerzAuswahl
                        Kon_AnfangOderEnde = "A"
                        Kon_Filter = ""
                        Kon_Route = ""
                        Kon_BedSchaltNr = 0
                        Kon_BedValue = 0
                        Kon_Signal = SigName_KoE
                        ' SigFuncBock selects the halt/go codes for the SigName_KoE signal, in the
                        ' same way StaZi_SigKzFunc does for start signals.
                        If SigFuncBock Then
                            Kon_SigHalt = 1
                            Kon_SigFahrt = 2
                        Else
                            Kon_SigHalt = 2
                            Kon_SigFahrt = 1
                        End If
                        P71_KontaktEinfuegen()
                    End If
                End If
            Next y
        Next x


        '*** Einfügen der DKW-Signale ***
        If BS1_DKW_Laterne = False Then GoTo endef
        Dim dkwl As Single
        ' Half the block length after dividing by 100. For example, a length of 1000 gives 5,
        ' which puts a left lantern at offset 4 and a right lantern at 6 for orientations 0 and 3.
        dkwl = GBlock_Laenge(10, 0, 7) / 100 / 2
        For x = Glx_Low To Glx_High
            For y = Gly_Low To Gly_High
                'Signaleinfügungsbedingungen:  = DKW, keine verdeckte Laterne bei Lateralachse
                If GlAnl_GleisSymbol(x, y) = 10 And GlAnl_DKWLat(x, y) <> "V" Then
                    Kon_ZielTyp = "G"
                    Kon_Typ = "S"
                    Kon_ZielNr = GlAnl_DKWLatNr(x, y)
                    Dim DKWL_MitteAV As Short
                    ' For orientations 0 and 3, left uses GleisNummer+6 at dkwl-1 and right uses
                    ' +7 at dkwl+1, both with direction 1. For orientations 1 and 2 the sides swap
                    ' and the direction is 0. No other orientation is assigned here.
                    Select Case GlAnl_Ausrichtung(x, y)
                        Case 0, 3   'Richtung: Osten und Südosten
                            If GlAnl_DKWLat(x, y) = "L" Then        'linke Laterne
                                DKWL_MitteAV = GlAnl_GleisNummer(x, y) + 6
                                Kon_Richtung = 1
                                Kon_AdrInGleis = dkwl - 1
                            Else                                    'rechte Laterne
                                DKWL_MitteAV = GlAnl_GleisNummer(x, y) + 7
                                Kon_Richtung = 1
                                Kon_AdrInGleis = dkwl + 1
                            End If
                        Case 1, 2   'Richtung: Norden und Nordost
                            'Annahme: Fahrtrichtung ist immer die Ausfahrtrichtung
                            If GlAnl_DKWLat(x, y) = "L" Then        'linke Laterne
                                DKWL_MitteAV = GlAnl_GleisNummer(x, y) + 7
                                Kon_Richtung = 0
                                Kon_AdrInGleis = dkwl + 1
                            Else                                    'rechte Laterne
                                DKWL_MitteAV = GlAnl_GleisNummer(x, y) + 6
                                Kon_Richtung = 0
                                Kon_AdrInGleis = dkwl - 1
                            End If
                    End Select
                    ' The same middle track serves as both the target and the contact address of
                    ' the lantern record.
                    Kon_ZielAdresse = DKWL_MitteAV
                    Kon_KontaktAdresseTyp = "G"
                    Kon_KontaktAdresse = DKWL_MitteAV
                    Kon_Funktion = "N"                          'Kontakt Lichtsperre
                    Kon_Umkehr = False                          'keine Umkehr
                    Kon_Verzoegerung = 0
                    Kon_AnfangOderEnde = "A"                    'Anfangskontakt
                    Kon_Filter = ""
                    Kon_Route = ""
                    Kon_BedSchaltNr = 0
                    Kon_BedValue = 0
                    Kon_Signal = SigName_DKW
                    P71_KontaktEinfuegen()
                End If
            Next y
        Next x
endef:
    End Sub

''' <summary>
''' Builds two records with the same marker target: type "M"/"X", number SigSchaltPrio_Nr, at the
''' track found at the SigSchaltPrio coordinates. The activation contact ("H") sits on the track at
''' PriSchaltGleis_X + 1, and the deactivation contact ("F") sits on the track at PriSchaltGleis_X.
''' </summary>
Private Sub P7030_PrioAktivierungDeaktivierung()
'Zur Prio-Aktivierung und -Deaktivierung Kontakte einfügen:
'Sender-Gleis (die vor Soft-Sperrung sichernden Gleise)
    
'Aktivierung: Prio-Allgemein-Merker bei allen Kontakten des Gleises (vgl. Funktion '37')
    GleisNr = SteuStreck_WSGleisNr(SigSchaltPrio_X, SigSchaltPrio_Y)
    ' SigLfdNr is a shared field. It is overwritten here with the priority number and used as the
    ' marker number.
    SigLfdNr = SigSchaltPrio_Nr
    Kon_ZielTyp = "M"
    Kon_Typ = "X"
    Kon_ZielNr = SigLfdNr
    Kon_ZielAdresse = GleisNr

	'nur benötigt, um Einfügepunkt 		
	Kon_KontaktAdresseTyp = "M"
    ' The activation contact is taken one grid column past the priority switch track. Per the
    ' comment above, the contact address is used to decide where the record is inserted.
    Kon_KontaktAdresse = SteuStreck_WSGleisNr(PriSchaltGleis_X + 1, PriSchaltGleis_Y)
    Kon_AdrInGleis = 1
    Kon_Richtung = 0
    Kon_Funktion = "H"
    Kon_Umkehr = False
    Kon_Verzoegerung = 0
    Kon_AnfangOderEnde = "A"
    Kon_Filter = ""
    Kon_Route = ""
    Kon_BedSchaltNr = 0
    Kon_BedValue = 0
    P71_KontaktEinfuegen()

'Deaktivierung: Prio-Allgemein-Merker auf allen 1.Prio-Kontakt-Gleisen (vgl. Funktion '38')
    GleisNr = SteuStreck_WSGleisNr(SigSchaltPrio_X, SigSchaltPrio_Y)
    ' Recomputes the same track number and marker number as for activation, so both records point
    ' at the same marker.
    SigLfdNr = SigSchaltPrio_Nr
    Kon_ZielTyp = "M"
    Kon_Typ = "X"
    Kon_ZielNr = SigLfdNr
    Kon_ZielAdresse = GleisNr
		
	'nur benötigt, um Einfügepunkt 		
	Kon_KontaktAdresseTyp = "M"
    ' The deactivation contact sits on the priority switch track itself, one column before the
    ' activation contact.
    Kon_KontaktAdresse = SteuStreck_WSGleisNr(PriSchaltGleis_X, PriSchaltGleis_Y)
    Kon_AdrInGleis = 1
    Kon_Richtung = 0
    ' Function "F" is the only field that differs from the activation record apart from the
    ' contact address.
    Kon_Funktion = "F"
    Kon_Umkehr = False
    Kon_Verzoegerung = 0
    Kon_AnfangOderEnde = "A"
    Kon_Filter = ""
    Kon_Route = ""
    Kon_BedSchaltNr = 0
    Kon_BedValue = 0
    P71_KontaktEinfuegen()

End Sub

End Class
