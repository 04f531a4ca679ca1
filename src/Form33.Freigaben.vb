' Builds switching contacts for the layout: release contacts for target tracks, turnouts and
' crossing nodes, a start and reset pair on the start signal's track, and speed contacts for line
' blocks and signals. Every method fills the shared Kon_* fields and then calls
' P71_KontaktEinfuegen, which reads them. Any field a contact needs must therefore be set before
' that call; a field left unset carries over from the previous contact. Positions come from the
' GlAnl_ grid arrays and from helpers such as P76, P75, P84 and P85, which hand back offsets,
' direction and GleisKap through passed or shared variables. P7040 keeps a fixed order: target
' tracks first, then turnouts, then nodes.
Option Strict Off
Option Explicit On
Partial Public Class Form33
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' These hold the orientations of the east and west neighbours of the current cell in P7040. At
	''' the grid edges (X = 100 and X = 0) they are set to 0 instead of being read.
	''' </summary>
	Dim GleisAusrPlus As Byte
	Dim GleisAusrMinus As Byte
	
	''' <summary>
	''' These are the grid coordinates of the start signal. P7050 turns them into the module track
	''' that is the target of both the start contact and the reset contact.
	''' </summary>
	Public Shared StartSig_X As Byte
	Public Shared StartSig_Y As Byte





    'Kon_Zieltyp: ' "G" = Gleis

    'Kon_Zieltyp: ' "M" = Modul

    'Kon_Typ: ' "B" = Bedientischsignal(oder?)

    'Kon_Typ: ' "G" = Strecken Geschwindigkeit

    'Kon_Typ: ' "S" = Schaltsignal

    'Kon_Typ: ' "X" = Schaltsignal(? oder war das Start / Verzögerung)


    '------------------Kontaktdefinitionen---------------------------------------------------------------------------------

    '------------------Signalzuordnung Signal-> Kontakt--------------------------------------------------------------

    Dim ZielNr As Short

    '-----------------------Streckenblock Ein/Ausfahrt--------------------------------------------------

    Private Sub P7040_ResourcenFreigeben()
        ' First, target marks are spread to partner tracks. Then each marked cell that has a
        ' start-target entry gets a release contact aimed at that entry's switching signal. After
        ' that, turnouts and then nodes are released. Helpers pass Richtung, GleisNr, Symbol and
        ' GleisKap to each other through shared variables.
        Dim f As Short
        Dim g As Char

        Dim Gl_PosX, Gl_PosY As Short

        ' 7030 Gleisziel freigabe
        For Gl_PosX = 0 To 51
            ' A value of 255 in StaZi_Gleis_P marks an entry without a partner. When the entry's
            ' own track is a target, its partner track is marked as one too. There is one pass in
            ' index order, so a chain i to j to k carries through only when j comes after i.
            If StaZi_Gleis_P(Gl_PosX) <> 255 Then
                If GlAnl_Ziel(StaZi_Gleis_X(Gl_PosX), StaZi_Gleis_Y(Gl_PosX)) Then
                    GlAnl_Ziel(StaZi_Gleis_X(StaZi_Gleis_P(Gl_PosX)), StaZi_Gleis_Y(StaZi_Gleis_P(Gl_PosX))) = True
                End If
            End If
        Next Gl_PosX

        Dim GlX As Short
        Dim GlY As Short
        Dim GleisSym As Byte

        For GlX = Glx_Low To Glx_High
            For GlY = Gly_Low To Gly_High
                ' A cell qualifies when it is a target, or for every cell when GBS is wanted
                ' without the DiPla analogy. In both cases it also needs a start-target entry (255
                ' means none) whose switching signal has an X coordinate other than 255.
                If (GlAnl_Ziel(GlX, GlY) Or (GlAnl_GBS_DiPlaAnalogie = False And GBS_Gewuenscht = True)) And GlAnl_StartZiel(GlX, GlY) <> 255 Then
                    If StaZi_SchaSi_X(GlAnl_StartZiel(GlX, GlY)) <> 255 Then
                        Kon_ZielTyp = "M"
                        Kon_Typ = "S"

                        ' The contact's target is the signal number from ZielRef for this entry,
                        ' addressed on the module track found at the signal's coordinates.
                        ZielNr = GlAnl_StartZiel(GlX, GlY)
                        SchaltSigNr = ZielRef(ZielNr)
                        SchaltSigGleis = SteuStreck_WSGleisNr(StaZi_SchaSi_X(ZielNr), StaZi_SchaSi_Y(ZielNr))

                        Kon_ZielNr = SchaltSigNr
                        Kon_ZielAdresse = SchaltSigGleis

                        GleisSym = GlAnl_GleisSymbol(GlX, GlY)

                        GleisAusr = GlAnl_Ausrichtung(GlX, GlY)

                        If GlX = 100 Then
                            GleisAusrPlus = 0
                        Else
                            GleisAusrPlus = GlAnl_Ausrichtung(GlX + 1, GlY)
                        End If

                        If GlX = 0 Then
                            GleisAusrMinus = 0
                        Else
                            GleisAusrMinus = GlAnl_Ausrichtung(GlX - 1, GlY)
                        End If

                        GleisNr = GlAnl_GleisNummer(GlX, GlY)
                        ' The contact address is the track number offset by f, which is read only
                        ' after this call. For example, track 120 with f = 2 gives address 122.
                        ' Richtung goes into the call and is later copied to Kon_Richtung.
                        P76_AdrGleisZiele(GlX, GlY, GleisSym, GleisAusr, Richtung, g, f)
                        Kon_KontaktAdresseTyp = "G"
                        Kon_KontaktAdresse = GleisNr + f
                        ' "A" puts the contact at position 1 of the track. Any other value puts it
                        ' one before the end, at GleisKap - 1 once P85 has set GleisKap; with
                        ' GleisKap 8 that is position 7. Symbol 3 with an offset above 1 uses
                        ' length type "X", and all other cases use "B".
                        If g = "A" Then
                            Kon_AdrInGleis = 1
                        Else
                            If f > 1 And GleisSym = 3 Then
                                P85_GleisendenFestlegen(GleisSym, "X")
                            Else
                                P85_GleisendenFestlegen(GleisSym, "B")
                            End If

                            Kon_AdrInGleis = GleisKap - 1
                        End If

                        Kon_Richtung = Richtung
                        Kon_Funktion = "F"
                        Kon_Umkehr = False
                        Kon_Verzoegerung = SignalFreigVerz
                        Kon_AnfangOderEnde = "E"
                        Kon_Filter = ""
                        Kon_Route = ""
                        Kon_BedSchaltNr = 0
                        Kon_BedValue = 0
                        Kon_Signal = ""
                        Kon_SigHalt = 2
                        Kon_SigFahrt = 1
                        P71_KontaktEinfuegen()

                        ' A symbol-12 track flagged as a turning track gets a second contact. It
                        ' sits at position 1 of the unshifted track number, with direction fixed
                        ' at 1. Target type, target number and target address stay as set for the
                        ' first contact.
                        If GleisSym = 12 And GlAnl_WendeGleis(GlX, GlY) Then
                            Kon_KontaktAdresseTyp = "G"
                            Kon_KontaktAdresse = GleisNr
                            Kon_AdrInGleis = 1
                            Kon_Richtung = 1
                            Kon_Funktion = "F"
                            Kon_Umkehr = False
                            Kon_Verzoegerung = SignalFreigVerz

                            Kon_AnfangOderEnde = "E"
                            Kon_Filter = ""
                            Kon_Route = ""
                            Kon_BedSchaltNr = 0
                            Kon_BedValue = 0
                            Kon_Signal = ""
                            Kon_SigHalt = 2
                            Kon_SigFahrt = 1

                            P71_KontaktEinfuegen()
                        End If
                    End If
                End If

            Next GlY
        Next GlX

        '7030 endet hier

        '7031
        P77_WeichenReferenzErstellen()

        ' P77 runs before this check, and the WeiRef_ arrays read in P7041 follow it. When Wei_Dim
        ' is 0 the routine ends here, so index 0 is not handled and the node step below is skipped
        ' as well.
        If Wei_Dim = 0 Then Exit Sub
        Dim x As Short
        Dim WeiAusrichtung As Byte
        Dim FahrSchema As String
        For x = 0 To Wei_Dim
            ' A turnout is released only when more than one entry refers to it, or always in GBS
            ' mode without the DiPla analogy. Wei_KzFrei is set only for the turnouts handled.
            If Wei_AnzProWeiche(x) > 1 Or (GlAnl_GBS_DiPlaAnalogie = False And GBS_Gewuenscht = True) Then
                Symbol = Wei_Symbol(x)
                WeiAusrichtung = Wei_Ausrichtung(x)
                FahrSchema = Wei_FahrSchema(x)
                WeicheNr = x
                P7041_WeichenFreigeben(x, Symbol, WeiAusrichtung, FahrSchema, WeicheNr)
                Wei_KzFrei(x) = True
            End If
        Next x
        Dim AnfEnde As String
        Dim LoeQ As String
        LoeQ = "   "
        ' 7032 Knoten freigeben
        ' Wenn Kno_Dim=0 ist, ist keine Weiche in der Anlage vorhanden
        If Kno_Dim = 0 Then Exit Sub
        Dim y As Short
        ' Unlike the turnout loop, this loop sets Kno_KzFrei for every node index, whether or not
        ' a contact was written for it.
        For y = 0 To Kno_Dim
            If Kno_AnzProKnoten(y) > 1 Or (GlAnl_GBS_DiPlaAnalogie = False And GBS_Gewuenscht = True) Then
                KnotenNr = y
                P7042_KnotenFreigeben(y, KnotenNr)
            End If
            Kno_KzFrei(y) = True
        Next y

    End Sub

    ''' <summary>
    ''' Each "J" among the first six characters of FahrSchema gives one release contact for that
    ''' route index. Mid returns an empty string past the end, so a shorter schema simply gives
    ''' fewer contacts. P75 maps symbol, orientation and route index to an address offset, a
    ''' start/end flag and a length type. In GBS mode a second contact of type "B" follows, aimed at
    ''' the GBS signal of the turnout's cell, with function "1" and no delay. It reuses the address,
    ''' position and direction of the first contact.
    ''' </summary>
    Private Sub P7041_WeichenFreigeben(ByVal x As Short, ByVal Symbol As Byte, ByVal Ausrichtung As Byte, ByVal FahrSchema As String, ByVal WeicheNr As Short)
        Dim KzAnfEnde, GleisLaengenTyp As Char
        Dim KontaktAdressePosition As Byte
        Dim KnotenQuadrant As Byte
        Dim Zaehler As Byte
        For Zaehler = 1 To 6
            If Mid(FahrSchema, Zaehler, 1) = "J" Then
                Kon_ZielTyp = "M"
                Kon_Typ = "S"
                SchaltSigNr = WeiRef_SchaZiNr(WeicheNr)
                SchaltSigGleis = SteuStreck_WSGleisNr(WeiRef_SchaZiGl_X(WeicheNr), WeiRef_SchaZiGl_Y(WeicheNr))
                Kon_ZielNr = SchaltSigNr
                Kon_ZielAdresse = SchaltSigGleis
                P75_FreigabeKontaktPosition(Symbol, Ausrichtung, Zaehler, KontaktAdressePosition, KzAnfEnde, GleisLaengenTyp)
                GleisNr = GlAnl_GleisNummer(Wei_PosX(x), Wei_PosY(x)) + KontaktAdressePosition
                Kon_KontaktAdresseTyp = "G"
                Kon_KontaktAdresse = GleisNr
                If KzAnfEnde = "A" Then
                    Kon_AdrInGleis = 1
                Else
                    P85_GleisendenFestlegen(Symbol, GleisLaengenTyp)
                    Kon_AdrInGleis = GleisKap - 1
                End If
                Kon_Richtung = Richtung
                Kon_Funktion = "F"
                Kon_Umkehr = False
                Kon_Verzoegerung = SignalFreigVerz
                Kon_AnfangOderEnde = "E"
                Kon_Filter = ""
                Kon_Route = ""
                Kon_BedSchaltNr = 0
                Kon_BedValue = 0
                Kon_Signal = ""
                Kon_SigHalt = 2
                Kon_SigFahrt = 1
                P71_KontaktEinfuegen()
                If GBS_Gewuenscht Then
                    Kon_ZielTyp = "M"
                    Kon_Typ = "B"
                    SchaltSigNr = GBS_SigNr(GlAnl_GBS_Symbol(Wei_PosX(x), Wei_PosY(x)))
                    SchaltSigGleis = GBS_GleisNr(GlAnl_GBS_Symbol(Wei_PosX(x), Wei_PosY(x)))
                    Kon_ZielNr = SchaltSigNr
                    Kon_ZielAdresse = SchaltSigGleis
                    Kon_Funktion = "1"
                    Kon_Verzoegerung = 0
                    Kon_AnfangOderEnde = "E"
                    P71_KontaktEinfuegen()
                End If
            End If
        Next Zaehler
    End Sub

    ''' <summary>
    ''' A node is released through up to four slots, A to D; a slot whose X coordinate is 0 is
    ''' skipped. The target signal and its track are set once from KnoRef and serve all of the
    ''' node's contacts, because P7043 leaves them alone. Kon_ZielTyp and Kon_Typ are not set here,
    ''' so they keep the values of the contact written before. Each slot builds a three-character
    ''' key from two digits of symbol and one digit of orientation; symbol 7 with orientation 2
    ''' gives "072". P84 turns the slot letter and key into offset, start/end flag, direction and
    ''' length type.
    ''' </summary>
    Private Sub P7042_KnotenFreigeben(ByVal x As Short, ByVal KnotenNr As Short)
        Dim KzAnfEnde, GleisLaengenTyp As Char
        Dim KontaktAdressePosition As Byte

        Dim LoeQ As String
        ' The three spaces fix the key's length, and the Mid statements below overwrite it in
        ' place.
        LoeQ = "   "
        SchaltSigNr = KnoRef_SchaZiNr(KnotenNr)
        SchaltSigGleis = SteuStreck_WSGleisNr(KnoRef_SchaZiGl_X(KnotenNr), KnoRef_SchaZiGl_Y(KnotenNr))
        Kon_ZielNr = SchaltSigNr
        Kon_ZielAdresse = SchaltSigGleis

        If Kno_LoeQA_PosX(x) <> 0 Then
            Symbol = GlAnl_GleisSymbol(Kno_LoeQA_PosX(x), Kno_LoeQA_PosY(x))
            Ausrichtung = GlAnl_Ausrichtung(Kno_LoeQA_PosX(x), Kno_LoeQA_PosY(x)).ToString("00")
            Mid(LoeQ, 1, 2) = Symbol.ToString("00")
            Mid(LoeQ, 3, 1) = Ausrichtung.ToString("0")
            P84_KonPosKnotenErmitteln("A", LoeQ, KontaktAdressePosition, KzAnfEnde, Richtung, GleisLaengenTyp)
            GleisNr = GlAnl_GleisNummer(Kno_LoeQA_PosX(x), Kno_LoeQA_PosY(x)) + KontaktAdressePosition
            P7043_KnotenKontakteAusgeben(KzAnfEnde, GleisLaengenTyp)
        End If

        If Kno_LoeQB_PosX(x) <> 0 Then
            Symbol = GlAnl_GleisSymbol(Kno_LoeQB_PosX(x), Kno_LoeQB_PosY(x))
            Ausrichtung = GlAnl_Ausrichtung(Kno_LoeQB_PosX(x), Kno_LoeQB_PosY(x))
            Mid(LoeQ, 1, 2) = Symbol.ToString("00")
            Mid(LoeQ, 3, 1) = Ausrichtung.ToString("0")
            P84_KonPosKnotenErmitteln("B", LoeQ, KontaktAdressePosition, KzAnfEnde, Richtung, GleisLaengenTyp)
            GleisNr = GlAnl_GleisNummer(Kno_LoeQB_PosX(x), Kno_LoeQB_PosY(x)) + KontaktAdressePosition
            P7043_KnotenKontakteAusgeben(KzAnfEnde, GleisLaengenTyp)
        End If

        If Kno_LoeQC_PosX(x) <> 0 Then
            Symbol = GlAnl_GleisSymbol(Kno_LoeQC_PosX(x), Kno_LoeQC_PosY(x))
            Ausrichtung = GlAnl_Ausrichtung(Kno_LoeQC_PosX(x), Kno_LoeQC_PosY(x))
            Mid(LoeQ, 1, 2) = Symbol.ToString("00")
            Mid(LoeQ, 3, 1) = Ausrichtung.ToString("0")
            P84_KonPosKnotenErmitteln("C", LoeQ, KontaktAdressePosition, KzAnfEnde, Richtung, GleisLaengenTyp)
            GleisNr = GlAnl_GleisNummer(Kno_LoeQC_PosX(x), Kno_LoeQC_PosY(x)) + KontaktAdressePosition
            P7043_KnotenKontakteAusgeben(KzAnfEnde, GleisLaengenTyp)
        End If

        If Kno_LoeQD_PosX(x) <> 0 Then
            Symbol = GlAnl_GleisSymbol(Kno_LoeQD_PosX(x), Kno_LoeQD_PosY(x))
            Ausrichtung = GlAnl_Ausrichtung(Kno_LoeQD_PosX(x), Kno_LoeQD_PosY(x))
            Mid(LoeQ, 1, 2) = Symbol.ToString("00")
            Mid(LoeQ, 3, 1) = Ausrichtung.ToString("0")
            P84_KonPosKnotenErmitteln("D", LoeQ, KontaktAdressePosition, KzAnfEnde, Richtung, GleisLaengenTyp)
            GleisNr = GlAnl_GleisNummer(Kno_LoeQD_PosX(x), Kno_LoeQD_PosY(x)) + KontaktAdressePosition
            P7043_KnotenKontakteAusgeben(KzAnfEnde, GleisLaengenTyp)
        End If
    End Sub



    ''' <summary>
    ''' Writes one node contact from the GleisNr, Symbol and Richtung left by the current slot in
    ''' P7042, using the same start/end placement rule as track contacts. It uses function "1" where
    ''' track and turnout release contacts use "F".
    ''' </summary>
    Private Sub P7043_KnotenKontakteAusgeben(ByVal KzAnfEnde As Char, ByVal GleisLaengenTyp As Char)
        Kon_KontaktAdresseTyp = "G"
        Kon_KontaktAdresse = GleisNr

        If KzAnfEnde = "A" Then
            Kon_AdrInGleis = 1
        Else
            P85_GleisendenFestlegen(Symbol, GleisLaengenTyp)
            Kon_AdrInGleis = GleisKap - 1
        End If
        Kon_Richtung = Richtung
        Kon_Funktion = "1"
        Kon_Umkehr = False
        Kon_Verzoegerung = SignalFreigVerz
        Kon_AnfangOderEnde = "E"
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        Kon_Signal = ""
        Kon_SigHalt = 2
        Kon_SigFahrt = 1

        P71_KontaktEinfuegen()
    End Sub

    ''' <summary>
    ''' Writes two module contacts that share the start signal's track as their target. The first
    ''' has function "X", reversal on and the "A" marker, and its contact address equals its target
    ''' address. The second has function "H", sits on the reset position's track, uses target number
    ''' 9900 instead of 9901, and keeps Kon_ZielTyp and Kon_Typ from the first.
    ''' </summary>
    Private Sub P7050_StartSignalUndSchaltauto()
        'Startsignal+Schaltauto
        Kon_ZielTyp = "M"
        Kon_Typ = "X"
        SigGleisNr = SteuStreck_WSGleisNr(StartSig_X, StartSig_Y)
        Kon_ZielNr = 9901
        Kon_ZielAdresse = SigGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = Kon_ZielAdresse
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "X"
        Kon_Umkehr = True
        Kon_Verzoegerung = 0
        Kon_AnfangOderEnde = "A"
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        Kon_SigHalt = 2
        Kon_SigFahrt = 1
        P71_KontaktEinfuegen()
        'Resetschaltung
        SigGleisNr = SteuStreck_WSGleisNr(StartSig_X, StartSig_Y)
        Kon_ZielNr = 9900
        Kon_ZielAdresse = SigGleisNr
        KOGleisNr = SteuStreck_WSGleisNr(Reset_X, Reset_Y)
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "H"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        Kon_SigHalt = 2
        Kon_SigFahrt = 1
        P71_KontaktEinfuegen()
    End Sub


    '-------------------Ausgeben der Geschwindigkeiten-------------------------
    Private Sub P7060_StreckenGeschwindigkeiten()
        ' Each DiPla entry with a nonzero line speed gets speed contacts on those of its target
        ' tracks that are end tracks; tracks classed "N" are skipped. With DiPla_ZielGleisPlus
        ' set, only index 1 of DiPla_ZielGleise is used. Otherwise up to eight entries are read,
        ' stopping at the 255 end marker.
        Dim d As Byte       'DiPla-Ziel, für das die Geschwindigkeiten ausgegeben werden sollen.
        Dim PosX As Byte    'Anlagenbildkoordinate (X) des Gleises, für das die Geschwindigkeit ausgegeben werden soll
        Dim PosY As Byte    'Anlagenbildkoordinate (Y) des Gleises, für das die Geschwindigkeit ausgegeben werden soll
        Dim KzEndGleis As Char
        Dim Zaehler As Byte


        For d = 0 To DiPla_Index - 1
            If DiPla_StreGesch(d) Then
                If DiPla_ZielGleisPlus(d) Then
                    PosX = StaZi_Gleis_X(DiPla_ZielGleise(d, 1))
                    PosY = StaZi_Gleis_Y(DiPla_ZielGleise(d, 1))
                    P7061_FeststellenObEndgleis(PosX, KzEndGleis)
                    If KzEndGleis <> "N" Then P7062_KontaktFuerGeschwindigkeitAusgaben("G", d, PosX, PosY, KzEndGleis)
                End If
                If DiPla_ZielGleisPlus(d) = False Then
                    For Zaehler = 0 To 7
                        If DiPla_ZielGleise(d, Zaehler) = 255 Then Exit For
                        PosX = StaZi_Gleis_X(DiPla_ZielGleise(d, Zaehler))
                        PosY = StaZi_Gleis_Y(DiPla_ZielGleise(d, Zaehler))
                        P7061_FeststellenObEndgleis(PosX, KzEndGleis)
                        If KzEndGleis <> "N" Then P7062_KontaktFuerGeschwindigkeitAusgaben("G", d, PosX, PosY, KzEndGleis)
                    Next Zaehler
                End If

            End If
        Next d

    End Sub


    ''' <summary>
    ''' Classifies a track by its X coordinate alone: "O" if it is in the east list, else "W" if it
    ''' is in the west list, else "N". The east list is searched first, so an X found in both lists
    ''' counts as east.
    ''' </summary>
    Private Sub P7061_FeststellenObEndgleis(ByVal PosX As Byte, ByRef KzEndgleis As Char)
        KzEndgleis = "N"
        Dim x As Byte
        For x = 0 To 100
            If GlAnl_EndGleiseOst(x) = PosX Then
                KzEndgleis = "O"
                Exit Sub
            End If
        Next x
        For x = 0 To 100
            If GlAnl_EndGleiseWest(x) = PosX Then
                KzEndgleis = "W"
                Exit For
            End If
        Next x
    End Sub

    ''' <summary>
    ''' Writes one speed contact per filter entry for DiPla entry d, storing the speed in
    ''' Kon_BedSchaltNr. The position in the track and the direction follow from the end side and
    ''' the drawn orientation. For "S" the direction is inverted at the end.
    ''' </summary>
    Private Sub P7062_KontaktFuerGeschwindigkeitAusgaben(ByVal Fu As Char, ByVal d As Byte, ByVal PosX As Byte, ByVal PosY As Byte, ByVal KzEndgleis As Char)
        'Fu:   Funktion: "G" = Geschwindigkeit, "S" = Signalgeschwindigkeit
        'd:    DiPla_Geschwindigkeit er zu bearbeitenden Start-Ziel-Relation
        Dim j As Short
        Dim PosX_Length As Short    'Länge der horizontalen Anlagenbildkoordinate von PosX
        Dim KzAnfEnde As Char
        Dim KontaktAdresse As Short
        Dim Geschwindigkeit As Short
        Dim AnzZu As Short

        'Initialisierung des Fahrtrichtungsparameters:
        ' - "Richtung" = 0 --> Kontaktadresse zweiter Hälfte des Abschnitts
        ' - "Richtung" = 1 --> Kontaktadresse erster Hälfte des Abschnitts
        KontaktAdresse = GlAnl_GleisNummer(PosX, PosY)
        GleisSymbol = GlAnl_GleisSymbol(PosX, PosY)
        GleisAusr = GlAnl_Ausrichtung(PosX, PosY)

        If Fu = "S" Then
            Geschwindigkeit = DiPla_Sigkmh(d)
            ' Under "S", a symbol-12 track skips the end-side rules and the inversion. Orientation
            ' 0 or 2 moves the address two tracks on (40 becomes 42) and uses length type "S". In
            ' every case the contact goes to GleisKap - 1 with direction 0.
            If GleisSymbol = 12 Then
                If GleisAusr = 0 Or GleisAusr = 2 Then
                    KzAnfEnde = "S"         'entspricht dem Element <Start> des Schaltwerts zur Gleisbelegung in der PLC
                    KontaktAdresse = KontaktAdresse + 2
                Else
                    KzAnfEnde = " "
                End If
                P85_GleisendenFestlegen(GleisSymbol, KzAnfEnde)
                Kon_AdrInGleis = GleisKap - 1
                Richtung = 0
                GoTo KontaktAusgeben
            Else
                KzAnfEnde = " "
            End If
        Else
            Geschwindigkeit = DiPla_StreGesch(d)
            KzAnfEnde = " "
        End If

        P85_GleisendenFestlegen(GleisSymbol, KzAnfEnde)

        ' The contact sits three steps in from one end of the track. With GleisKap 10, the
        ' position is 7 with direction 1 or 3 with direction 0, depending on the end side and the
        ' orientation. A flag of "N" matches neither case, so Kon_AdrInGleis and Richtung keep
        ' their earlier values.
        Select Case KzEndgleis
            Case "W"c  'Blockende ist am Westende
                If GleisAusr = 0 Or GleisAusr = 1 Then   'Gleiszeichnung nach links offen --> Kontaktadresse erster Hälfte des Abschnitts statt zweiter
                    Kon_AdrInGleis = GleisKap - 3
                    Richtung = 1
                Else
                    Kon_AdrInGleis = 3
                    Richtung = 0
                End If

            Case "O"c  'Blockende ist am Ostende
                If GleisAusr = 0 Or GleisAusr = 1 Then   'Gleiszeichnung nach links offen --> Kontaktadresse zweiter Hälfte des Abschnitts statt erster
                    Kon_AdrInGleis = 3
                    Richtung = 0
                Else
                    Kon_AdrInGleis = GleisKap - 3
                    Richtung = 1
                End If
        End Select

        If Fu = "S" Then
            If Richtung = 1 Then Richtung = 0 Else Richtung = 1     '"Richtung" wird invertiert
        End If

KontaktAusgeben:
        ' The target is the same track the contact lies on, including the +2 of the symbol-12
        ' case.
        Kon_ZielTyp = "G"
        Kon_Typ = "G"
        Kon_ZielNr = 9900
        Kon_ZielAdresse = KontaktAdresse

        Kon_KontaktAdresseTyp = "G"
        ' P93 fills FilterTab for d, and "*END*" closes the list. At j = 0 it means there is no
        ' filter, so one contact without route or filter is written and the routine exits. At a
        ' later j it stops without writing. Entries go to Kon_Route when DiPla_RoutenFilter is set
        ' and to Kon_Filter otherwise, so {"R1","R2","*END*"} gives two contacts.
        P93_FilterTabAufbereiten(d, AnzZu)
        For j = 0 To FilterTabDim
            If FilterTab(j) = "*END*" And j <> 0 Then Exit Sub
            Kon_KontaktAdresse = KontaktAdresse
            Kon_Richtung = Richtung
            Kon_Funktion = "F"
            Kon_AnfangOderEnde = "E"
            Kon_Verzoegerung = 0
            Kon_Umkehr = False
            If DiPla_RoutenFilter(d) Then
                If FilterTab(j) <> "*END*" Then Kon_Route = FilterTab(j) Else Kon_Route = ""
                Kon_Filter = ""
            Else
                If FilterTab(j) = "*END*" Then Kon_Filter = "" Else Kon_Filter = FilterTab(j)
                Kon_Route = ""
            End If
            Kon_BedSchaltNr = Geschwindigkeit
            P71_KontaktEinfuegen()
            If FilterTab(j) = "*END*" Then Exit Sub
        Next j
    End Sub

    ''' <summary>
    ''' Writes a signal-speed contact on the start track of each DiPla entry with a nonzero signal
    ''' speed. Unlike P7060, it passes the end-track flag on even when the flag is "N".
    ''' </summary>
    Private Sub P7065_SignalFolgeGeschwindigkeiten()
        Dim d As Byte
        Dim PosX, PosY As Byte
        Dim KzEndGleis As Char
        For d = 0 To DiPla_Index - 1
            If DiPla_Sigkmh(d) Then
                PosX = StaZi_Gleis_X(DiPla_StartGleis(d))
                PosY = StaZi_Gleis_Y(DiPla_StartGleis(d))
                P7061_FeststellenObEndgleis(PosX, KzEndGleis)
                P7062_KontaktFuerGeschwindigkeitAusgaben("S", d, PosX, PosY, KzEndGleis)
            End If
        Next d
    End Sub

End Class
