' Builds the contact records that control how a route (Weichenstrasse) is released, waited for and
' lit up on the panel. Each method fills the shared Kon_* fields and then calls
' P71_KontaktEinfuegen, which stores one contact built from them; a method can store several
' contacts in a row by changing only some fields between calls. Fields not set before a call keep
' the values of the previous contact. P7085W and P7085Z depend on WSGleisNr and WSWeicheNr being
' set just before P7086 runs. P7087 walks a route's steps and can record the yellow-lit signals
' through P7087A into the Leucht_* arrays.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class Form33
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Running number given to start tracks that do not yet have a stop signal number. P7085S
	''' stores it in StaZi_StopSignalNr and then adds 1, so each start track receives its own number
	''' once.
	''' </summary>
	Dim KopfgleisZielNr As Short
	
	'---------------------------------------------------------------------------------------
	'Werte für Leuchtanzeigen im Programm: zum Aus dem Bedienpult vor LS-Umstellung
	Dim Leucht_Dim As Short
	
    ''' <summary>
    ''' Stores the release contacts for route xw, all triggered by the track contact at (x, y). In
    ''' order they unlock the Meldeweiche at (x, y-1) and set the start signal. Next come the
    ''' level-crossing, head-track and alternative-turnaround cases, then the red panel lighting and
    ''' signal states. The last contact covers the Meldeweiche at the route's registration point.
    ''' </summary>
    Private Sub P7085S_SignalFreigabe(ByVal x As Byte, ByVal y As Byte, ByVal xw As Short)
        'Hier erfolgt die Freigabe des Startsignals.

        Dim Weg As String
        Dim WegW As Char
        Dim WegEingang As Char
        Dim Schritt As Short
        Dim AlternativStartSym, AlternativStartAus As Byte
        Dim StartGleis As Byte
        Dim StartGleisSym As Byte
        Dim Schalt As String
        Dim FahrStrID As Short

        Schalt = "      "
        Weg = "   "

        ' StartGleis and ZielGleis are station-track indices. ZielGleis is not declared in this
        ' method, so this assignment also changes the value other code reads.
        StartGleis = PlanEx_Main.GBS_WeiStra_Start(xw)
        ZielGleis = PlanEx_Main.GBS_WeiStra_Ziel(xw)

        '----------- KONTAKT in Klassenmodul sichern ------------------------------
        'Kontakt zur Anmeldung in Meldeweiche
        KOGleisNr = SteuStreck_WSGleisNr(x, y)
        ' Here the Meldeweiche is the row above the contact (y - 1), while the W, X and Z methods
        ' use the row below (y + 1).
        WSGleisNr = SteuStreck_WSGleisNr(x, y - 1)
        WSWeicheNr = SteuStreck_WSWeicheNr(x, y - 1)
        WSBedGrust = SteuStreck_BedGrust(x, y - 1)

        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr

        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "A"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        ' Kon_Signal, Kon_SigHalt and Kon_SigFahrt are not set for this contact, so it carries
        ' whatever values the last stored contact left in them.
        P71_KontaktEinfuegen()

        Kon_ZielTyp = "G"
        Kon_Typ = "S"

        Dim StartGleisX, StartGleisY, ZielGleisX, ZielGleisY As Byte 'GleisX und Y für Busadresse ermitteln
        StartGleisX = PlanEx_Main.StaZi_Gleis_X(PlanEx_Main.GBS_WeiStra_Start(xw))
        StartGleisY = PlanEx_Main.StaZi_Gleis_Y(PlanEx_Main.GBS_WeiStra_Start(xw))
        ZielGleisX = PlanEx_Main.StaZi_Gleis_X(PlanEx_Main.GBS_WeiStra_Ziel(xw))
        ZielGleisY = PlanEx_Main.StaZi_Gleis_Y(PlanEx_Main.GBS_WeiStra_Ziel(xw))

        Dim StSym As Byte
        StSym = PlanEx_Main.GlAnl_GleisSymbol(StartGleisX, StartGleisY)

        Dim StAusri, ZielAusri As Byte
        StAusri = PlanEx_Main.GlAnl_Ausrichtung(StartGleisX, StartGleisY)
        Dim ZiSym As Byte
        ZiSym = PlanEx_Main.GlAnl_GleisSymbol(ZielGleisX, ZielGleisY)
        ZielAusri = PlanEx_Main.GlAnl_Ausrichtung(ZielGleisX, ZielGleisY)

        ' The signal's target address depends on the start track's symbol. Symbol 3 and symbol 12
        ' shift the address. Every other symbol uses the start track's own track number.
        Select Case StSym
            Case 3 'Weichenstrasse
                Kon_ZielNr = PlanEx_Main.GBS_WeiStra_Start(xw) + 1
                Kon_ZielAdresse = PlanEx_Main.GlAnl_GleisNummer(StartGleisX, StartGleisY)
                ' Orientation 0 or 1 looks at the neighbour on the left (X - 1), otherwise the one
                ' on the right. Example: track number 40, orientation 0, left neighbour not symbol
                ' 14 gives address 39. If the neighbour is symbol 14, GlSym_AnzGlTyp(14, 0) is
                ' subtracted instead of 1.
                If StAusri = 0 Or StAusri = 1 Then
                    If PlanEx_Main.GlAnl_GleisSymbol(StartGleisX - 1, StartGleisY) = 14 Then 'Ausfahrt Symbol
                        Kon_ZielAdresse = Kon_ZielAdresse - PlanEx_Main.GlSym_AnzGlTyp(14, 0)
                    Else
                        Kon_ZielAdresse = Kon_ZielAdresse - 1
                    End If
                    ' StAusri is replaced by the neighbour's orientation, so later uses in this
                    ' method see the neighbour's value.
                    StAusri = PlanEx_Main.GlAnl_Ausrichtung(StartGleisX - 1, StartGleisY)
                Else
                    If PlanEx_Main.GlAnl_GleisSymbol(StartGleisX + 1, StartGleisY) = 14 Then 'Ausfahrt Symbol
                        Kon_ZielAdresse = Kon_ZielAdresse + PlanEx_Main.GlSym_AnzGlTyp(14, 0)
                    Else
                        Kon_ZielAdresse = Kon_ZielAdresse + 1
                    End If
                    StAusri = PlanEx_Main.GlAnl_Ausrichtung(StartGleisX + 1, StartGleisY)
                End If
            Case 12 'Bahnübergangsschranke
                ' Orientation 0 or 2 adds 2 to the track number, for example 20 becomes 22. Other
                ' orientations use the number as it is.
                If StAusri = 0 Or StAusri = 2 Then 'Fahrtrichtung links
                    Kon_ZielAdresse = PlanEx_Main.GlAnl_GleisNummer(StartGleisX, StartGleisY) + 2
                Else
                    Kon_ZielAdresse = PlanEx_Main.GlAnl_GleisNummer(StartGleisX, StartGleisY)
                End If
                Kon_ZielNr = PlanEx_Main.GBS_WeiStra_Start(xw) + 1
            Case Else 'Alle N-Fahrstrassen, die nicht über Weichenstrasse führen
                Kon_ZielNr = PlanEx_Main.GBS_WeiStra_Start(xw) + 1
                Kon_ZielAdresse = PlanEx_Main.GlAnl_GleisNummer(StartGleisX, StartGleisY)
        End Select

        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "F"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_Signal = ""
        ' The start track's StaZi_SigKzFunc flag decides the coding. True stores halt as 1 and go
        ' as 2. False swaps them.
        If PlanEx_Main.StaZi_SigKzFunc(PlanEx_Main.GBS_WeiStra_Start(xw)) Then
            Kon_SigHalt = 1
            Kon_SigFahrt = 2
        Else
            Kon_SigHalt = 2
            Kon_SigFahrt = 1
        End If
        P71_KontaktEinfuegen()

        ' Adds contacts only when the target is symbol 12 with orientation 0 or 2. They switch the
        ' target's W-type element and reuse the signal fields from the contact above.
        If ZiSym = 12 Then
            If ZielAusri = 0 Or ZielAusri = 2 Then 'Fahrtrichtung links
                WeicheNr = PlanEx_Main.GlAnl_LfdWeicheId(ZielGleisX, ZielGleisY)
                GleisNr = PlanEx_Main.GlAnl_GleisNummer(ZielGleisX, ZielGleisY)

                Kon_ZielTyp = "G"
                Kon_Typ = "W"
                Kon_ZielNr = WeicheNr
                Kon_ZielAdresse = GleisNr

                Kon_KontaktAdresseTyp = "M"
                Kon_KontaktAdresse = KOGleisNr
                Kon_AdrInGleis = 1
                Kon_Richtung = 0
                Kon_Funktion = "F"
                Kon_AnfangOderEnde = "A"
                Kon_Verzoegerung = 0
                Kon_Umkehr = False
                Kon_Filter = ""
                Kon_Route = ""
                ' With the GBS panel active, no DiPlaAnalogie and a target whose Gleis_P is not
                ' 255, two contacts are stored. The first uses function F, conditional on the
                ' target's GBS signal having value 1. The second uses function A, conditional on
                ' value 2. Otherwise one unconditional contact is stored.
                If PlanEx_Main.GlAnl_GBS_DiPlaAnalogie = False And PlanEx_Main.GBS_Gewuenscht = True And Not PlanEx_Main.StaZi_Gleis_P(PlanEx_Main.GBS_WeiStra_Ziel(xw)) = 255 Then
                    Kon_BedSchaltNr = PlanEx_Main.GBS_SigNr(PlanEx_Main.StaZi_GBS_RiUm(ZielGleis)) 'Bedingung: Signal HP
                    Kon_BedValue = 1
                    P71_KontaktEinfuegen()
                    Kon_Funktion = "A"
                    Kon_BedValue = 2 'Signal ZS3--> Automat
                    P71_KontaktEinfuegen()
                Else
                    Kon_BedSchaltNr = 0
                    Kon_BedValue = 1
                    P71_KontaktEinfuegen()
                End If
            End If
        End If

        ' A start track that is itself a Weichenstrasse gets an extra signal contact for its stop
        ' signal. It is delayed by WendeVerzAuswahl, and SigFuncBock picks the halt/go coding.
        If StSym = 3 Then 'Startgleis ist Weichenstrasse
            'Ausfahrtsignal weitergeleitet
            Kon_ZielTyp = "G"
            Kon_Typ = "S"

            ' A stop signal number of 0 means none has been assigned yet. The current
            ' KopfgleisZielNr is used and saved, so later calls for the same start track take the
            ' stored number.
            If PlanEx_Main.StaZi_StopSignalNr(PlanEx_Main.GBS_WeiStra_Start(xw)) = 0 Then
                Kon_ZielNr = KopfgleisZielNr
                PlanEx_Main.StaZi_StopSignalNr(PlanEx_Main.GBS_WeiStra_Start(xw)) = KopfgleisZielNr
                KopfgleisZielNr = KopfgleisZielNr + 1
            Else
                Kon_ZielNr = PlanEx_Main.StaZi_StopSignalNr(PlanEx_Main.GBS_WeiStra_Start(xw))
            End If

            Kon_ZielAdresse = PlanEx_Main.GlAnl_GleisNummer(StartGleisX, StartGleisY)
            Kon_KontaktAdresseTyp = "M"
            Kon_KontaktAdresse = KOGleisNr
            Kon_AdrInGleis = 1
            Kon_Richtung = 0
            Kon_Funktion = "F"
            Kon_AnfangOderEnde = "A"
            Kon_Verzoegerung = PlanEx_Main.WendeVerzAuswahl
            Kon_Umkehr = False
            Kon_Filter = ""
            Kon_Route = ""
            Kon_Signal = ""
            Kon_BedSchaltNr = 0
            Kon_BedValue = 0
            If PlanEx_Main.SigFuncBock Then
                Kon_SigHalt = 1
                Kon_SigFahrt = 2
            Else
                Kon_SigHalt = 2
                Kon_SigFahrt = 1
            End If
            P71_KontaktEinfuegen()

        End If

        '"Wendefahrt: Hilfsbedingung Signal an Wendegleis" unterscheidet sich von "Hilfsbedingung Wendefahrt an Wendegleis"
        '"Hilfsbedingungen alternative Wendefahrt"
        'Koppelgruppe mit Prozess 779 geht nicht, da nur für 2ten Fahrweg zulässig
StartAlternativeWendefahrt:
        StartGleisSym = PlanEx_Main.StaZi_Gleis_P(StartGleis) 'Wird als Zwischenspeicher zur Ermittlung der Startsymbole verwendet
        ' A Gleis_P value of 255 means the start track has no alternative track. Both alternative
        ' blocks below are skipped then, and so is the old-route block after the lighting.
        If StartGleisSym <> 255 Then
            StartGleisX = PlanEx_Main.StaZi_Gleis_X(StartGleisSym)
            StartGleisY = PlanEx_Main.StaZi_Gleis_Y(StartGleisSym)
            If PlanEx_Main.GlAnl_GBS_DiPlaAnalogie = False And PlanEx_Main.GBS_Gewuenscht Then
                AlternativStartSym = PlanEx_Main.GlAnl_GleisSymbol(StartGleisX, StartGleisY)
                AlternativStartAus = PlanEx_Main.GlAnl_Ausrichtung(StartGleisX, StartGleisY)
                ' The turnaround signal contact is stored only when the alternative track is
                ' symbol 12 with orientation 0 or 2.
                If AlternativStartSym = 12 And (AlternativStartAus = 0 Or AlternativStartAus = 2) Then
                    '----------- KONTAKT in Klassenmodul sichern -------------------------------------------------------------------------
                    Kon_ZielTyp = "G"
                    Kon_Typ = "S"

                    Dim StartGleisSymX, StartGleisSymY As Byte 'SymbolX und Y für Kontaktgleis ermitteln
                    StartGleisSymX = PlanEx_Main.StaZi_Gleis_X(StartGleisSym)
                    StartGleisSymY = PlanEx_Main.StaZi_Gleis_Y(StartGleisSym)

                    Kon_ZielNr = StartGleisSym
                    ' The contact points one address past the alternative track's number. Its
                    ' condition is the alternative's GBS signal reaching value 2.
                    Kon_ZielAdresse = PlanEx_Main.GlAnl_GleisNummer(StartGleisSymX, StartGleisSymY) + 1
                    Kon_KontaktAdresseTyp = "M"
                    Kon_KontaktAdresse = KOGleisNr
                    Kon_AdrInGleis = 1
                    Kon_Richtung = 0
                    Kon_Funktion = "F"
                    Kon_AnfangOderEnde = "A"
                    Kon_Verzoegerung = PlanEx_Main.WendeVerzAuswahl
                    Kon_Umkehr = False
                    Kon_Filter = ""
                    Kon_Route = ""
                    Kon_Signal = ""

                    Kon_BedSchaltNr = PlanEx_Main.GBS_SigNr(PlanEx_Main.StaZi_GBS_RiUm(StartGleisSym))
                    Kon_BedValue = 2
                    Kon_SigHalt = 2
                    Kon_SigFahrt = 1

                    P71_KontaktEinfuegen()
                End If
            End If
        End If

        'Beliebigen Zug anmelden, der in die FREIE Alternative gelangt
        If StartGleisSym <> 255 Then
            StartGleisX = PlanEx_Main.StaZi_Gleis_X(StartGleisSym)
            StartGleisY = PlanEx_Main.StaZi_Gleis_Y(StartGleisSym)
            ' Skipped when the alternative's GBS start has track number 0.
            If PlanEx_Main.GlAnl_GBS_DiPlaAnalogie = False And PlanEx_Main.GBS_Gewuenscht And Not PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Start(StartGleisSym)) = 0 Then
                SigLfdNr = PlanEx_Main.GBS_SigNr(PlanEx_Main.StaZi_GBS_RiUm(StartGleisSym))
                '----------- KONTAKT in Klassenmodul sichern -------------------------------------------------------------------------
                Kon_ZielTyp = "M"
                Kon_Typ = "B"
                Kon_ZielNr = PlanEx_Main.GBS_SigNr(PlanEx_Main.StaZi_GBS_RiUm(StartGleisSym))
                Kon_ZielAdresse = PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Start(StartGleisSym))
                Kon_KontaktAdresseTyp = "M"
                Kon_KontaktAdresse = KOGleisNr
                Kon_AdrInGleis = 1
                Kon_Richtung = 0
                Kon_Funktion = "1"
                Kon_Umkehr = False
                ' One unit more delay than the turnaround contacts above, so this function-1
                ' contact comes after them.
                Kon_Verzoegerung = PlanEx_Main.WendeVerzAuswahl + 1
                Kon_AnfangOderEnde = "A"
                Kon_Filter = ""
                Kon_Route = ""
                Kon_BedSchaltNr = 0
                Kon_BedValue = 0
                P71_KontaktEinfuegen()
            End If
        End If

        '=================================Startgleis=====================================
        '"Hilfsbedingung FREI an Startgleis"
        P7087_GBSAusleuchten_Aktiv(xw, StartGleis, ZielGleis, StSym, StAusri, WegW, WegEingang, Schalt, "R") 'Signalstellung ermitteln und aufzeichnen
        ' KzFehler is checked when P7087 returns. If it is set, the target/start signal contacts
        ' and the final Meldeweiche contact are not stored.
        If KzFehler Then Exit Sub
        ' The signal at the target track is set to function 3. Its address is the start track's
        ' GBS track number, as in the next two blocks.
        SigLfdNr = PlanEx_Main.GBS_SigNr(PlanEx_Main.GlAnl_GBS_Symbol(PlanEx_Main.StaZi_Gleis_X(ZielGleis), PlanEx_Main.StaZi_Gleis_Y(ZielGleis)))
        '----------- KONTAKT in Klassenmodul sichern -------------------------------------------------------------------------
        Kon_ZielTyp = "M"
        Kon_Typ = "B"
        Kon_ZielNr = SigLfdNr
        Kon_ZielAdresse = PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Start(StartGleis))
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "3" 'Signal auf frei
        Kon_Umkehr = False
        Kon_Verzoegerung = 0
        Kon_AnfangOderEnde = "A"
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        P71_KontaktEinfuegen()
        '"Hilfsbedingung Signal an Zielgleis" nur, wenn an Zielgleis Automat ist
        SigLfdNr = PlanEx_Main.GBS_SigNr(PlanEx_Main.GlAnl_GBS_Symbol(PlanEx_Main.StaZi_Gleis_X(StartGleis), PlanEx_Main.StaZi_Gleis_Y(StartGleis))) 'Ergibt leider ein Automatsignal (siehe unten)
        '----------- KONTAKT in Klassenmodul sichern ------------------------------------------------------------------------------
        Kon_ZielTyp = "M"
        Kon_Typ = "B"
        Kon_ZielNr = SigLfdNr
        Kon_ZielAdresse = PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Start(StartGleis)) '<--- Startgleis
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "1" 'Signal auf Halt
        Kon_Umkehr = False
        Kon_Verzoegerung = 5
        Kon_AnfangOderEnde = "A"
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        P71_KontaktEinfuegen()
        If Not StartGleisSym = 255 Then
            StartGleisX = PlanEx_Main.StaZi_Gleis_X(StartGleisSym)
            StartGleisY = PlanEx_Main.StaZi_Gleis_Y(StartGleisSym)
            ' A non-zero GlAnl_Start on the alternative track sends the same delayed function-1
            ' contact to that track's GBS signal.
            If Not PlanEx_Main.GlAnl_Start(StartGleisX, StartGleisY) = 0 Then 'Alte GBS-Fahrstrasse aktiv
                SigLfdNr = PlanEx_Main.GBS_SigNr(PlanEx_Main.GlAnl_GBS_Symbol(StartGleisX, StartGleisY))
                Kon_ZielTyp = "M"
                Kon_Typ = "B"
                Kon_ZielNr = SigLfdNr
                Kon_ZielAdresse = PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Start(StartGleisSym))
                Kon_KontaktAdresseTyp = "M"
                Kon_KontaktAdresse = KOGleisNr
                Kon_AdrInGleis = 1
                Kon_Richtung = 0
                Kon_Funktion = "1"
                Kon_Umkehr = False
                Kon_Verzoegerung = 5
                Kon_AnfangOderEnde = "A"
                Kon_Filter = ""
                Kon_Route = ""
                Kon_BedSchaltNr = 0
                Kon_BedValue = 0
                P71_KontaktEinfuegen()
            End If
        End If
        'Hilfsbedingung Meldeweiche (Einfahrrichtung) gestellt---------------------------------------------------
        WSGleisNr = SteuStreck_WSGleisNr(PlanEx_Main.GBS_WeiStra_AnmWeich_X(xw), PlanEx_Main.GBS_WeiStra_AnmWeich_Y(xw))
        WSWeicheNr = SteuStreck_WSWeicheNr(PlanEx_Main.GBS_WeiStra_AnmWeich_X(xw), PlanEx_Main.GBS_WeiStra_AnmWeich_Y(xw))
        WSBedGrust = SteuStreck_BedGrust(PlanEx_Main.GBS_WeiStra_AnmWeich_X(xw), PlanEx_Main.GBS_WeiStra_AnmWeich_Y(xw))

        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr

        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "F"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        P71_KontaktEinfuegen()
    End Sub
    ''' <summary>
    ''' Stores a contact at (x, y) that switches the Meldeweiche at (x, y + 1), conditional on
    ''' switch WeiRef_SchaZiNr(xw). P7086 then uses the WSGleisNr and WSWeicheNr set here for the
    ''' reset contact.
    ''' </summary>
    Private Sub P7085W_BedingungWeiche(ByVal x As Byte, ByVal y As Byte, ByVal xw As Short)
        'Bedingung vor einlaufender Weichenstrasse: letzte Weiche auf frei

        Dim Schritt As Short
        Schritt = xw
        '----------- KONTAKT in Klassenmodul sichern -------------------------------------------------------------------------
        'Kontakt zur Anmeldung in Meldeweiche
        KOGleisNr = SteuStreck_WSGleisNr(x, y)
        WSGleisNr = SteuStreck_WSGleisNr(x, y + 1)
        WSWeicheNr = SteuStreck_WSWeicheNr(x, y + 1)
        WSBedGrust = SteuStreck_BedGrust(x, y + 1)

        Kon_ZielTyp = "M"
        Kon_Typ = "W"

        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr

        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr 'Meldeweiche
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "F"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        ' BedValue 0 together with a non-zero switch number makes the contact wait for that
        ' switch.
        Kon_BedSchaltNr = PlanEx_Main.WeiRef_SchaZiNr(Schritt)
        Kon_BedValue = 0

        P71_KontaktEinfuegen()

        P7086_BedingungZuruecksetzen()

    End Sub
    ''' <summary>
    ''' Stores one contact that switches the Meldeweiche below (x, y). It is conditional on the
    ''' start track's GBS signal having value 2.
    ''' </summary>
    Private Sub P7085X_WartenAufSignalFreigabe(ByVal x As Byte, ByVal y As Byte, ByVal xw As Short)
        Dim StartGleis As Byte
        StartGleis = PlanEx_Main.GBS_WeiStra_Start(xw)
        'Kontakt zur Abmeldung vom Startsignal
        KOGleisNr = SteuStreck_WSGleisNr(x, y)
        WSGleisNr = SteuStreck_WSGleisNr(x, y + 1)
        WSWeicheNr = SteuStreck_WSWeicheNr(x, y + 1)
        WSBedGrust = SteuStreck_BedGrust(x, y + 1)

        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr

        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr 'Nächster Belegtgleiskontakt
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "F"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""

        Kon_BedSchaltNr = PlanEx_Main.GBS_SigNr(PlanEx_Main.StaZi_GBS_Signal(StartGleis)) 'Beliebigen Zug anmelden, der zum Signal am Startgleis fährt (Automat)
        Kon_BedValue = 2
        P71_KontaktEinfuegen()

    End Sub
    ''' <summary>
    ''' Unlike the other P7085 methods, xw here is the target track index. It is used directly in
    ''' ZielRef to look up the condition switch.
    ''' </summary>
    Private Sub P7085Z_BedingungZiel(ByVal x As Byte, ByVal y As Byte, ByVal xw As Short)
        Dim ZielGleis As Byte
        ZielGleis = xw


        '----------- KONTAKT in Klassenmodul sichern -------------------------------------------------------------------------
        'Kontakt zur Anmeldung in Meldeweiche
        KOGleisNr = SteuStreck_WSGleisNr(x, y)
        WSGleisNr = SteuStreck_WSGleisNr(x, y + 1)
        WSWeicheNr = SteuStreck_WSWeicheNr(x, y + 1)
        WSBedGrust = SteuStreck_BedGrust(x, y + 1)

        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr

        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "F"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""

        Kon_BedSchaltNr = PlanEx_Main.ZielRef(ZielGleis)
        Kon_BedValue = 0

        P71_KontaktEinfuegen()
        ' Must follow the contact above, because it reads the WSGleisNr and WSWeicheNr that this
        ' method just set.
        P7086_BedingungZuruecksetzen()
    End Sub
    ''' <summary>
    ''' Stores an unconditional function-A contact on the same Meldeweiche. Its trigger is halfway
    ''' (0.5) into the next track (WSGleisNr + 1), so the element is released again once a train
    ''' moves on. Callers must set WSGleisNr and WSWeicheNr first.
    ''' </summary>
    Private Sub P7086_BedingungZuruecksetzen()
        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = WSGleisNr + 1
        Kon_AdrInGleis = 0.5
        Kon_Richtung = 0
        Kon_Funktion = "A" 'Immer entkoppeln
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""

        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        P71_KontaktEinfuegen()
    End Sub
    '===============================================================================================================================================
    Private Sub P7087_GBSAusleuchten_Aktiv(ByVal xw As Short, ByVal StartGleis As Byte, ByVal ZielGleis As Byte, ByVal StartGleisSym As Byte, ByVal StartGleisAus As Byte, ByVal WegW As Char, ByVal WegEingang As Char, ByVal Schalt As String, ByVal Farbe As Char)
        Dim Weg As String
        Dim Wert As Char
        Dim GleisAus As Byte
        Dim VWeg As Char
        Dim Schritt, SchrittLfdNr, ZielSchrittLfdNr, GleisSym As Short

        ' For yellow lighting the route's record count starts again at 0, so P7087A overwrites
        ' earlier entries from column 0 on.
        If Farbe = "G" Then Leucht_Ind(xw) = 0

        SchrittLfdNr = PlanEx_Main.GBS_WeiStra_ErstStep(xw)
        ' The loop covers at most 256 steps from the route's first step.
        ZielSchrittLfdNr = PlanEx_Main.GBS_WeiStra_ErstStep(xw) + 255
        For Schritt = SchrittLfdNr To ZielSchrittLfdNr
            ' An X value of 128 or 255 ends the step list. Exit Sub leaves the whole method, so
            ' steps after the marker are never read.
            If PlanEx_Main.GBS_WeiStep_X(Schritt) = 128 Or PlanEx_Main.GBS_WeiStep_X(Schritt) = 255 Then Exit Sub
            Symbol = PlanEx_Main.GlAnl_GleisSymbol(PlanEx_Main.GBS_WeiStep_X(Schritt), PlanEx_Main.GBS_WeiStep_Y(Schritt))
            Ausrichtung = PlanEx_Main.GlAnl_Ausrichtung(PlanEx_Main.GBS_WeiStep_X(Schritt), PlanEx_Main.GBS_WeiStep_Y(Schritt))
            StartGleisSym = PlanEx_Main.GlAnl_GleisSymbol(PlanEx_Main.StaZi_Gleis_X(PlanEx_Main.GBS_WeiStra_Start(xw)), PlanEx_Main.StaZi_Gleis_Y(PlanEx_Main.GBS_WeiStra_Start(xw)))
            StartGleisAus = PlanEx_Main.GlAnl_Ausrichtung(PlanEx_Main.StaZi_Gleis_X(PlanEx_Main.GBS_WeiStra_Start(xw)), PlanEx_Main.StaZi_Gleis_Y(PlanEx_Main.GBS_WeiStra_Start(xw)))
            ' Only symbols 0, 1, 2, 12, 13 and 14 get a contact using the Farbe value. Other
            ' symbols reach only the V-marker check below.
            If Symbol = 0 Or Symbol = 1 Or Symbol = 2 Or Symbol = 12 Or Symbol = 13 Or Symbol = 14 Then
                Select Case Farbe
                    Case Is = "A" 'Rote Ausleuchtung
                        Wert = "1"
                    Case Is = "G" 'Gelbe Ausleuchtung
                        Wert = "2"
                    Case Else
                        Wert = "3"
                End Select
                SigLfdNr = PlanEx_Main.GBS_SigNr(PlanEx_Main.GlAnl_GBS_Symbol(PlanEx_Main.GBS_WeiStep_X(Schritt), PlanEx_Main.GBS_WeiStep_Y(Schritt)))
                '----------- KONTAKT in Klassenmodul sichern -------------------------------------------------------------------------
                Kon_ZielTyp = "M"
                Kon_Typ = "B"
                Kon_ZielNr = SigLfdNr
                Kon_ZielAdresse = PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Start(StartGleis))
                Kon_KontaktAdresseTyp = "M"
                Kon_KontaktAdresse = KOGleisNr
                Kon_AdrInGleis = 1
                Kon_Richtung = 0
                Kon_Funktion = Wert
                Kon_Umkehr = False
                Kon_Verzoegerung = 0
                Kon_AnfangOderEnde = "A"
                Kon_Filter = ""
                Kon_Route = ""
                Kon_BedSchaltNr = 0
                Kon_BedValue = 0
                P71_KontaktEinfuegen()
                If Farbe = "G" Then P7087A_GelbAusleuchtungSpeichern(xw, SigLfdNr, Kon_ZielAdresse)
            End If
            ' Steps marked A, V or P get a second contact. Its function comes from
            ' P7090_GBS_LeuchtKzErmitteln, based on the step's R and W values and the entry
            ' direction.
            If PlanEx_Main.GBS_WeiStep_V(Schritt) = "A" Or PlanEx_Main.GBS_WeiStep_V(Schritt) = "V" Or PlanEx_Main.GBS_WeiStep_V(Schritt) = "P" Then
                ' The first step has no previous step, so it uses "M" and a GleisSym of 0. Later
                ' steps take the W value of the step before and their own step number.
                If Not Schritt = PlanEx_Main.GBS_WeiStra_ErstStep(xw) Then
                    WegW = PlanEx_Main.GBS_WeiStep_W(Schritt - 1)
                    GleisSym = Schritt
                Else
                    WegW = "M"
                    GleisSym = 0
                End If
                P79_WegEingangErmitteln(GleisSym, StartGleisSym, StartGleisAus, PlanEx_Main.GBS_WeiStep_R(Schritt), WegW, WegEingang)
                ' Wert is passed into P7090 and used as it stands afterwards as the contact's
                ' function. This can differ from the value set in the symbol block above.
                P7090_GBS_LeuchtKzErmitteln(PlanEx_Main.GBS_WeiStep_R(Schritt), PlanEx_Main.GBS_WeiStep_W(Schritt), Schalt, WegEingang, Weg, Farbe, Wert)
                SigLfdNr = PlanEx_Main.GBS_SigNr(PlanEx_Main.GlAnl_GBS_Symbol(PlanEx_Main.GBS_WeiStep_X(Schritt), PlanEx_Main.GBS_WeiStep_Y(Schritt)))
                '----------- KONTAKT in Klassenmodul sichern -------------------------------------------------------------------------
                Kon_ZielTyp = "M"
                Kon_Typ = "B"
                Kon_ZielNr = SigLfdNr
                Kon_ZielAdresse = PlanEx_Main.GBS_GleisNr(PlanEx_Main.StaZi_GBS_Start(StartGleis))
                Kon_KontaktAdresseTyp = "M"
                Kon_KontaktAdresse = KOGleisNr
                Kon_AdrInGleis = 1
                Kon_Richtung = 0
                Kon_Funktion = Wert
                Kon_Umkehr = False
                Kon_Verzoegerung = 0
                Kon_AnfangOderEnde = "A"
                Kon_Filter = ""
                Kon_Route = ""
                Kon_BedSchaltNr = 0
                Kon_BedValue = 0
                P71_KontaktEinfuegen()
                If Farbe = "G" Then P7087A_GelbAusleuchtungSpeichern(xw, SigLfdNr, Kon_ZielAdresse)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Stores the signal number and target address of one yellow contact for route xw at column
    ''' Leucht_Ind(xw), then advances the column.
    ''' </summary>
    Private Sub P7087A_GelbAusleuchtungSpeichern(ByVal xw As Short, ByVal SigLfdNr As Short, ByVal ZielAdresse As Short)
        Leucht_SigLfdNr(xw, Leucht_Ind(xw)) = SigLfdNr
        Leucht_ZielAdresse(xw, Leucht_Ind(xw)) = ZielAdresse
        Leucht_Ind(xw) = Leucht_Ind(xw) + 1
        ' Once the column index passes Leucht_Dim, the bound grows by 5. Example: Leucht_Dim 10
        ' and index now 11 gives Leucht_Dim 15, so columns 11 to 15 can be written. ReDim Preserve
        ' keeps the stored entries and changes only the last dimension. The first dimension stays
        ' at 300 routes.
        If Leucht_Ind(xw) > Leucht_Dim Then
            Leucht_Dim = Leucht_Dim + 5
            ReDim Preserve Leucht_SigLfdNr(300, Leucht_Dim)
            ReDim Preserve Leucht_ZielAdresse(300, Leucht_Dim)
        End If
    End Sub
End Class
