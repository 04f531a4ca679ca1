' Turns rows of the PlanEx_Main tables (GBS symbols and $TAK contact records) into contact blocks,
' written as name/value pairs into the shared Plx_Kontakte array. Each builder fills a shared
' parameter-value array (MelParmValue, SigParmValue, KonParmValue or UmkParmValue), then writes an
' opening marker such as "*AnfKon*", one pair per parameter name and a closing "*End*", advancing
' Plx_KontInd through P54_Plx_KontIndErhoehen after every pair. Lookup helpers map four-digit
' symbol numbers to ids or contact targets through the SchaSig and StreSig tables, and P46 folds a
' switching condition into one address number. Two further routines patch the "weichenstellung"
' and "stil" entries of the Xml_Name/Xml_Value lists. Failed checks and lookups report through
' P98/P99 and set KzFehler, but the block is still written.
Partial Public Class Form12_Automatic
    Inherits Form

    '08.02.08
    Private Sub P45A_GBS_SymboleAufstellen(ByRef x As Short)

        Dim b As Byte
        Dim KeyId As Short
        Dim s As String
        Dim i As Byte
        Dim LLange As Single : LLange = 100
        'neu

        s = (PlanEx_Main.GBS_PosInGleis(x) * 100).ToString() 'Position Text wandeln
        ' Single.ToString follows the current culture, so a fractional position can come out with
        ' a comma; every numeric text here passes through P11_PunktKommaWandlung with "KtoP"
        ' before it is stored. Example: GBS_PosInGleis 1.5 gives "150".
        P11_PunktKommaWandlung("KtoP", s)  'nur f+r grafische Oberflaeche
        MelParmValue(0) = s

        ' Slots 1 to 3 are fixed; slot 4 is not assigned, so it keeps whatever an earlier call
        ' left in the shared MelParmValue array.
        MelParmValue(1) = "1"
        MelParmValue(2) = "1"
        MelParmValue(3) = "0"

        MelParmValue(5) = Trim(PlanEx_Main.GBS_Name(x))
        MelParmValue(6) = PlanEx_Main.GBS_KeyIdNr(x)

        '10.09.11
        'melden bei 2 hauptsignalstrecken
        SigParmValue(0) = "0"
        ' LLange is fixed at 100, so SigParmValue(1) always becomes "100" after conversion.
        s = LLange.ToString() 'Position Text wandeln
        P11_PunktKommaWandlung("KtoP", s)  'nur f+r grafische Oberflaeche
        SigParmValue(1) = s

        ' Each pair takes two slots, the name at Plx_KontInd and the value at Plx_KontInd + 1; P54
        ' then moves the index on by 2.
        Plx_Kontakte(Plx_KontInd) = "*AnfMel*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        For i = 0 To 6
            Plx_Kontakte(Plx_KontInd) = MelParmName(i)
            Plx_Kontakte(Plx_KontInd + 1) = MelParmValue(i)
            P54_Plx_KontIndErhoehen()
        Next
        ' The "*AnfZie*" pair carries the symbol's KoZiNr as its value and is closed by the
        ' following "*End*".
        Plx_Kontakte(Plx_KontInd) = "*AnfZie*"
        Plx_Kontakte(Plx_KontInd + 1) = PlanEx_Main.GBS_KoZiNr(x)
        P54_Plx_KontIndErhoehen()

        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        Plx_Kontakte(Plx_KontInd) = "*AnfSig*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        For i = 0 To 1
            Plx_Kontakte(Plx_KontInd) = SigParmName(i)
            Plx_Kontakte(Plx_KontInd + 1) = SigParmValue(i)
            P54_Plx_KontIndErhoehen()
        Next

        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        ' Three "*End*" markers balance the three openers: the first closes "*AnfZie*", the second
        ' "*AnfSig*", and this last one closes the outer "*AnfMel*" block, so Zie and Sig sit
        ' nested inside Mel.
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

    End Sub


    '12.09.08
    'Pl. 12.09.08


    '08.02.08
    Private Sub P45B_GBS_SymboleSchalten(ByRef x As Short)

        Dim s As String
        Dim i As Byte
        Dim KonZiel As Short
        'neu 08.02.08
        s = (PlanEx_Main.Tak_AdrInGleis(x) * 100).ToString() 'Position Text wandeln

        P11_PunktKommaWandlung("KtoP", s)  'nur f+r grafische Oberflaeche

        KonParmValue(0) = s
        ' Direction 0 gives 1/0, 1 gives 0/1 and 2 gives 1/1 in slots 2 and 3; any other value
        ' leaves both slots as an earlier call set them.
        Select Case PlanEx_Main.Tak_Richtung(x)             'V51a 1a
            Case 0                                          'V51a 1a
                KonParmValue(2) = "1"
                KonParmValue(3) = "0"
            Case 1
                KonParmValue(2) = "0"                       'V51a 1a
                KonParmValue(3) = "1"
            Case 2                                          'V51a 1a
                KonParmValue(2) = "1"
                KonParmValue(3) = "1"
        End Select

        If PlanEx_Main.Tak_AnfangOderEnde(x) = "A" Then
            KonParmValue(6) = "0"
        Else
            KonParmValue(6) = "1"
        End If
        KonParmValue(7) = "0"      'Effekt
        ' Slot 10 takes the switching delay as text, converted like the position.
        s = PlanEx_Main.Tak_Verzoegerung(x).ToString()  'Schaltverzoegerung ab V 2.1
        P11_PunktKommaWandlung("KtoP", s)  'nur f+r grafische Oberflaeche
        KonParmValue(10) = s
        KonParmValue(19) = PlanEx_Main.Tak_Funktion(x)
        KonParmValue(23) = "" 'Filter

        'V 71a
        'TAK_Funktion darf nur Ziffern 0 ... 9 enthalten
        If KonParmValue(19) < "0" Or KonParmValue(19) > "9" Then    'V71a
            P98_FehlerBehandlungGrundstellen()                      'V71a
            Fehl_Art = "A"                                          'V71a
            Fehl_Code = "A-F12-P4204"
            Fehl_Inserts(0) = x.ToString()                          'V71a
            Fehl_Inserts(1) = KonParmValue(19)                      'V71a
            Fehl_Detail = True                                      'V71a
            P99_FehlerBehandlung()                                  'V71a
            KzFehler = True                                         'V71a
        End If
        ' Condition number 0 means no condition; otherwise P46 returns the combined condition
        ' address in s, which overwrites the delay text already stored in slot 10.
        If PlanEx_Main.Tak_BedSchaltNr(x) = 0 Then            'V14
            KonParmValue(25) = 0                              'V14
        Else
            P46_KontaktBedingungAufbereiten(x, s)  'V14
            P11_PunktKommaWandlung("KtoP", s)  'nur f+r grafische Oberflaeche
            KonParmValue(25) = s                              'V14

        End If
        ' KonZiel is a fresh local that starts at 0 and P50 leaves it unchanged when the target
        ' number is not found, so an unknown target is written as "0".
        P50_KontaktZielAusSybNr(PlanEx_Main.Tak_ZielNr(x), KonZiel)
        s = KonZiel.ToString()
        P11_PunktKommaWandlung("KtoP", s)  'nur f+r grafische Oberflaeche
        KonParmValue(26) = s
        Plx_Kontakte(Plx_KontInd) = "*AnfKon*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        ' Writes all 29 contact parameters 0 to 28, including slots this routine never assigns,
        ' which carry the values left in KonParmValue.
        For i = 0 To 28
            Plx_Kontakte(Plx_KontInd) = KonParmName(i)
            Plx_Kontakte(Plx_KontInd + 1) = KonParmValue(i)
            P54_Plx_KontIndErhoehen()
        Next
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()
    End Sub


    '31.08.08
    Private Sub P46_KontaktBedingungAufbereiten(ByVal x As Short, ByRef s As String)
        'wandelt $TAK-Datensatz mit Bedingung in EEP-Kontakte um
        'V61a Kz_Start
        'x: Index im $TAK-Datensatz
        'EEP_Adres: Ergebnis: Adresse in EEPROM

        'UMK-Tabelle wurde Steueradresse gebildet, jetzt in die Altbedingung
        'Schaltsignal-Sybole (Schaltsignal oder Strassensignal) suchen und
        'SybAdresse speichern, Anzahl bis Strassensignalausgang jetzt ab U29a
        ' (Bereich gesperrt) eliminiert.
        'Die $BOS-Angaben innerhalb des Schaltsignals wurden unter V13 ab
        'sofort ignoriert.
        '*******************************************************************
        '08.02.2008 allgemein 'ID
        Dim n As Short  'Pl. Sym.akt.Nummer in PlanEx_Main.GBS_NR(n, 9)
        Dim Adr As Double 'CC-Adresse
        Dim Zwi As Double 'Zwischen speichern
        Dim Nr As String  'Sym.akt.Klartext Nummer in PlanEx_Main.GBS_NR(Anz, 4)

        '08.02.08
        Nr = PlanEx_Main.Tak_BedSchaltNr(x).ToString("0000")
        ' Type "O" records look up the StreSig table; all others look up the SchaSig table. Nr is
        ' the condition number as four digits, e.g. 42 becomes "0042".
        If PlanEx_Main.Tak_Typ(x) = "O" Then
            For n = 0 To StreSig_Dim
                If StreSigNr(n) = Nr Then
                    Adr = StreSigId(n)
                    GoTo Kz_Str
                End If


            Next
        Else
            For n = 0 To SchaSig_Dim
                If SchaSigNr(n) = Nr Then
                    Adr = SchaSigId(n)
                    ' Because Nr always has four digits, this string comparison matches numeric
                    ' order: numbers 5001 to 8999 take the Kz_SchaSig path, all others the Kz_Str
                    ' path.
                    If Nr > "5000" And Nr < "9000" Then '9.11 Streckenblock
                        GoTo Kz_SchaSig
                    Else
                        GoTo Kz_Str
                    End If
                End If
            Next
        End If

        'V61a
        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "A"
        Fehl_Code = "A-F12-P4601"
        Fehl_Inserts(0) = x.ToString()  'x kann anzahl > 127 sein
        Fehl_Inserts(1) = Nr
        Fehl_Detail = True
        P99_FehlerBehandlung()
        KzFehler = True
        s = 0
        Exit Sub
Kz_Str:
        ' Kz_Str only separates condition values 0 or 1 from all others. Example: id 1234 with
        ' value 2 gives 1234 + 131072 = 132306.
        If PlanEx_Main.Tak_BedValue(x) = 0 Or PlanEx_Main.Tak_BedValue(x) = 1 Then
            Adr = Adr + 65536
        Else
            Adr = Adr + 131072
        End If
        GoTo Kz_Weiter
Kz_SchaSig:
        ' Kz_SchaSig scales the condition value itself. Example: id 1234 with value 3 gives 1234 +
        ' 3 * 65536 = 197842.
        Zwi = PlanEx_Main.Tak_BedValue(x) * 65536
        Adr = Adr + Zwi

Kz_Weiter:
        s = Adr.ToString()
    End Sub


    ''' <summary>
    ''' Returns the SchaSigKonZi entry of the first SchaSigId equal to KeyId; when none matches,
    ''' KontAdr keeps the caller's value.
    ''' </summary>
    Private Sub P47_KontaktAdresseAusKeyId(ByVal KeyId As Long, ByRef KontAdr As Long)
        Dim Ind As Short
        For Ind = 0 To SchaSig_Dim
            If SchaSigId(Ind) = KeyId Then
                KontAdr = SchaSigKonZi(Ind)
                Exit For
            End If
        Next
        Ind = 0

    End Sub


    '12.09.08
    Private Sub P48_KontakteStreckenGeschwindigkeit(ByVal x As Short)
        'x: Anzahl Index $TAK-Tabelle
        'Start in V63a
        Dim i As Short
        Dim Filter As String
        Dim PlxLen As Short
        Dim s As String
        Dim j As Byte
        Dim KontAdr As Single

        ' With neither filter nor route, the record goes straight to block output. With an empty
        ' filter, only the route is checked for a "$" prefix. Otherwise only the filter is
        ' checked.
        If PlanEx_Main.Tak_Filter(x) = "" And PlanEx_Main.Tak_Route(x) = "" Then
            GoTo Kz_Start_Mitte
        End If
        If PlanEx_Main.Tak_Filter(x) = "" Then  'w.o. Start V63a
            GoTo Kz_Start_Ende
        End If
        ' A filter is treated as prefixed only when it is longer than two characters and its third
        ' character is "$"; any other filter is used unchanged.
        If Len(RTrim(PlanEx_Main.Tak_Filter(x))) <= 2 Then 'V63a
            GoTo Kz_Start_Mitte
        End If
        If Mid$(PlanEx_Main.Tak_Filter(x), 3, 1) <> "$" Then 'V63a
            GoTo Kz_Start_Mitte
        End If

        ' PlxLen is the text after the three-character prefix. Example: "xS$ABC" gives PlxLen 3
        ' and remainder "ABC".
        PlxLen = Len(RTrim(PlanEx_Main.Tak_Filter(x))) - 3

        ' A second character "S" means the filter must first match a train in ZugTab; any other
        ' prefix is recorded by P80 and stripped at once.
        If Mid$(PlanEx_Main.Tak_Filter(x), 2, 1) = "S" Then
            GoTo Kz_Str
        End If
        P80_GesetzteKontakteMerken(x, PlanEx_Main.Tak_Filter(x), PlxLen) 'V2.5
        ' The prefix is stripped from the Tak table itself, so a later pass over the same record
        ' no longer sees the "$" marker.
        PlanEx_Main.Tak_Filter(x) = Mid$(PlanEx_Main.Tak_Filter(x), 4, PlxLen)
        GoTo Kz_Start_Mitte

Kz_Str:
        ' Builds "#" plus the remainder and accepts the first ZugTab entry that starts with it.
        ' Example: "#ABC" matches "#ABC_1".
        Filter = "#" + Mid$(PlanEx_Main.Tak_Filter(x), 4, PlxLen)
        For i = 0 To PlanEx_Main.ZugInd - 1
            If Len(Filter) <= Len(RTrim(PlanEx_Main.ZugTab(i))) Then
                If Filter = Mid$(PlanEx_Main.ZugTab(i), 1, Len(Filter)) Then
                    P80_GesetzteKontakteMerken(x, PlanEx_Main.Tak_Filter(x), PlxLen)
                    PlanEx_Main.Tak_Filter(x) = Mid$(PlanEx_Main.Tak_Filter(x), 4, PlxLen)
                    GoTo Kz_Start_Mitte
                End If
            End If
        Next
        'Bei Strassenzuege Filter nicht loeschen
        Exit Sub
Kz_Start_Ende:
        If Len(RTrim(PlanEx_Main.Tak_Route(x))) > 2 Then 'V63a
            If Mid$(PlanEx_Main.Tak_Route(x), 3, 1) = "$" Then
                PlxLen = Len(RTrim(PlanEx_Main.Tak_Route(x))) - 3
                P80_GesetzteKontakteMerken(x, PlanEx_Main.Tak_Route(x), PlxLen) 'V2.4
                PlanEx_Main.Tak_Route(x) = Mid$(PlanEx_Main.Tak_Route(x), 4, PlxLen)
            End If
        End If

Kz_Start_Mitte:

        'Kontaktadresse neu bestimmen
        KontAdr = PlanEx_Main.Tak_AdrInGleis(x) * 100
        s = KontAdr.ToString()
        P11_PunktKommaWandlung("KtoP", s)  'nur f+r grafische Oberflaeche
        UmkParmValue(0) = s

        ' Unlike P45B, any direction other than 0, including 2, gives 0/1.
        If PlanEx_Main.Tak_Richtung(x) = 0 Then     'Fahrtrichtung V51a
            UmkParmValue(2) = "1"
            UmkParmValue(3) = "0"
        Else
            UmkParmValue(2) = "0"
            UmkParmValue(3) = "1"
        End If

        If PlanEx_Main.Tak_AnfangOderEnde(x) = "A" Then 'V14
            UmkParmValue(6) = "0"
        Else
            UmkParmValue(6) = "1"
        End If

        If PlanEx_Main.Tak_Route(x) = "" Then
            UmkParmValue(7) = "0"
        Else
            ' P70 returns the route number through the shared EEP_RoutenNummer field, which is
            ' then copied into slot 7.
            P70_RoutenNummerErmitteln(PlanEx_Main.Tak_Route(x), EEP_RoutenNummer)
            UmkParmValue(7) = EEP_RoutenNummer
        End If

        If RTrim(PlanEx_Main.Tak_Filter(x)) <> "" Then
            UmkParmValue(23) = "#" + RTrim(PlanEx_Main.Tak_Filter(x))    'Filter 'V63a
        Else
            UmkParmValue(23) = "" 'V63a
        End If
        'Start Umkontaktkarte 
        UmkParmValue(8) = "3"   'Strassenanklopfen ???
        UmkParmValue(9) = PlanEx_Main.Tak_BedSchaltNr(x).ToString()
        Plx_Kontakte(Plx_KontInd) = "*AnfKon*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        ' Only the first 27 Umk parameters, 0 to 26, are written, so slots 27 and up never reach
        ' the output.
        For j = 0 To 26   'bis Geschwindigkeit V51a 26
            Plx_Kontakte(Plx_KontInd) = UmkParmName(j)
            Plx_Kontakte(Plx_KontInd + 1) = UmkParmValue(j)
            P54_Plx_KontIndErhoehen()
        Next
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()
    End Sub

    'neu 14.09.08
    Private Sub P49_KontakteSounds(ByVal x As Short)
        'x: Anzahl Index $TAK-Tabelle
        'Start in V63a  'neu v2.6.10
        Dim Filter As String
        Dim PlxLen As Short
        Dim i As Short
        Dim s As String
        Dim j As Byte
        Dim KontAdr As Single
        Dim SoundNr As String

        ' The filter and route handling up to Kz_Start_Mitte is identical to P48, including
        ' stripping the prefix in the Tak tables and skipping the record when no street train
        ' matches.
        If PlanEx_Main.Tak_Filter(x) = "" And PlanEx_Main.Tak_Route(x) = "" Then
            GoTo Kz_Start_Mitte
        End If

        If PlanEx_Main.Tak_Filter(x) = "" Then  'w.o. Start  'neu v2.6.10
            GoTo Kz_Start_Ende
        End If
        If Len(RTrim(PlanEx_Main.Tak_Filter(x))) <= 2 Then 'neu v2.6.10
            GoTo Kz_Start_Mitte
        End If
        If Mid$(PlanEx_Main.Tak_Filter(x), 3, 1) <> "$" Then 'neu v2.6.10
            GoTo Kz_Start_Mitte
        End If

        PlxLen = Len(RTrim(PlanEx_Main.Tak_Filter(x))) - 3

        If Mid$(PlanEx_Main.Tak_Filter(x), 2, 1) = "S" Then
            GoTo Kz_Str
        End If
        P80_GesetzteKontakteMerken(x, PlanEx_Main.Tak_Filter(x), PlxLen) 'V2.5
        PlanEx_Main.Tak_Filter(x) = Mid$(PlanEx_Main.Tak_Filter(x), 4, PlxLen)
        GoTo Kz_Start_Mitte

Kz_Str:
        Filter = "#" + Mid$(PlanEx_Main.Tak_Filter(x), 4, PlxLen)
        For i = 0 To PlanEx_Main.ZugInd - 1
            If Len(Filter) <= Len(RTrim(PlanEx_Main.ZugTab(i))) Then
                If Filter = Mid$(PlanEx_Main.ZugTab(i), 1, Len(Filter)) Then
                    P80_GesetzteKontakteMerken(x, PlanEx_Main.Tak_Filter(x), PlxLen)
                    PlanEx_Main.Tak_Filter(x) = Mid$(PlanEx_Main.Tak_Filter(x), 4, PlxLen)
                    GoTo Kz_Start_Mitte
                End If
            End If
        Next
        'Bei Strassenzuege Filter nicht loeschen
        Exit Sub
Kz_Start_Ende:

        If Len(RTrim(PlanEx_Main.Tak_Route(x))) > 2 Then 'neu v2.6.10
            If Mid$(PlanEx_Main.Tak_Route(x), 3, 1) = "$" Then  'neu v2.6.10
                PlxLen = Len(RTrim(PlanEx_Main.Tak_Route(x))) - 3
                P80_GesetzteKontakteMerken(x, PlanEx_Main.Tak_Route(x), PlxLen) 'V2.4
                PlanEx_Main.Tak_Route(x) = Mid$(PlanEx_Main.Tak_Route(x), 4, PlxLen)
            End If
        End If

Kz_Start_Mitte:

        'Kontaktadresse neu bestimmen
        KontAdr = PlanEx_Main.Tak_AdrInGleis(x) * 100
        s = KontAdr.ToString()
        P11_PunktKommaWandlung("KtoP", s)  'nur f+r grafische Oberflaeche
        UmkParmValue(0) = s

        If PlanEx_Main.Tak_Richtung(x) = 0 Then     'Fahrtrichtung V51a
            UmkParmValue(2) = "1"
            UmkParmValue(3) = "0"
        Else
            UmkParmValue(2) = "0"
            UmkParmValue(3) = "1"
        End If

        If PlanEx_Main.Tak_AnfangOderEnde(x) = "A" Then 'V14
            UmkParmValue(6) = "0"
        Else
            UmkParmValue(6) = "1"
        End If

        If PlanEx_Main.Tak_Route(x) = "" Then
            UmkParmValue(7) = "0"
        Else
            P70_RoutenNummerErmitteln(PlanEx_Main.Tak_Route(x), EEP_RoutenNummer)
            UmkParmValue(7) = EEP_RoutenNummer
        End If

        If RTrim(PlanEx_Main.Tak_Filter(x)) <> "" Then
            UmkParmValue(23) = "#" + RTrim(PlanEx_Main.Tak_Filter(x))    'Filter 'V63a
        Else
            UmkParmValue(23) = "" 'V63a
        End If
        'Start Umkontaktkarte 
        '*****************************************************************
        UmkParmValue(8) = "256"   'Sound
        P52_SoundNrErmitteln(PlanEx_Main.Tak_Signal(x), SoundNr)
        UmkParmValue(9) = SoundNr
        'jetzt Bedingungen testen
        If PlanEx_Main.Tak_BedSchaltNr(x) = 0 Then            'V14
            UmkParmValue(25) = 0                              'V14
        Else
            P46_KontaktBedingungAufbereiten(x, s)  'V14
            P11_PunktKommaWandlung("KtoP", s)  'nur f+r grafische Oberflaeche
            UmkParmValue(25) = s                              'V14

        End If
        Plx_Kontakte(Plx_KontInd) = "*AnfKon*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        For j = 0 To 26   'bis Geschwindigkeit V51a 26

            Plx_Kontakte(Plx_KontInd) = UmkParmName(j)
            Plx_Kontakte(Plx_KontInd + 1) = UmkParmValue(j)
            P54_Plx_KontIndErhoehen()
        Next
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()
    End Sub

    ''' <summary>
    ''' SybNr is formatted as four digits to match the text keys in SchaSigNr; when none matches,
    ''' KonZiel keeps the caller's value.
    ''' </summary>
    Private Sub P50_KontaktZielAusSybNr(ByVal SybNr As Short, ByRef KonZiel As Short)
        Dim Mb4 As String
        Dim Ind As Short
        Mb4 = SybNr.ToString("0000")                 'HIER noch VB6
        For Ind = 0 To SchaSig_Dim
            If SchaSigNr(Ind) = Mb4 Then
                KonZiel = SchaSigKonZi(Ind)
                Exit For
            End If
        Next
        Ind = 0

    End Sub


    Private Sub P51_WeichenGrundstSKMVeraendern() 'Neu 2.7.1

        Dim i As Short

        'Weichengrundstellung bei SKM ausserhalb Streckenbereich auf 1 Stellen
        'oder auf 2 Stellen
        If Plx_GleisNr > PlanEx_Main.AnzStrassen_SKM Then
            Exit Sub
        End If

        ' Setting "A" writes "2" and any other setting writes "1", and only into the first
        ' "weichenstellung" entry; if the list has none, nothing changes.
        If PlanEx_Main.WeichenGrundSt_SKM(Plx_GleisNr) = "A" Then
            For i = 0 To Xml_Index - 1
                If Xml_Name(i) = "weichenstellung" Then
                    Xml_Value(i) = "2"
                    Exit For
                End If
            Next
        Else
            For i = 0 To Xml_Index - 1
                If Xml_Name(i) = "weichenstellung" Then
                    Xml_Value(i) = "1"
                    Exit For
                End If
            Next
        End If
        Exit Sub
    End Sub


    Private Sub P52_SoundNrErmitteln(ByVal s As String, ByRef SoundNr As String)

        Dim i As Byte
        ' The search includes index EEP_SoundAnz; the first name that matches exactly wins and its
        ' index becomes the sound number, e.g. the third entry gives "2".
        For i = 0 To EEP_SoundAnz
            If s = EEP_SoundName(i) Then
                SoundNr = i.ToString()
                Exit Sub
            End If
        Next

        ' Unknown sound names fall back to "1".
        SoundNr = "1"

    End Sub

    Private Sub P53_GleisStilEinsetzen()
        Dim i As Short
        Dim GlAnlStil As String
        Dim StrGlStil As String
        Dim WendeStrGlStil As String
        Dim MuenGlStil As String        '7.2.15
        i = PlanEx_Main.GlAnl_StilId
        ' The "##0" format yields at least one digit and no leading zeros, e.g. 7 becomes "7" and
        ' 0 becomes "0".
        GlAnlStil = i.ToString("##0")
        i = PlanEx_Main.SteuStrId
        StrGlStil = i.ToString("##0")
        i = PlanEx_Main.WendeStrId
        WendeStrGlStil = i.ToString("##0")
        i = PlanEx_Main.GBS_GleisID
        MuenGlStil = i.ToString("##0")

        'Bei Fremdprogrammen Ausgabe von $STI aendern  

        For i = 0 To Xml_Index - 1
            ' Only the first "stil" entry is handled: it is replaced when EEP_Stil equals one of
            ' the three template ids or "320", otherwise it keeps its value, and the routine
            ' returns either way.
            If Xml_Name(i) = "stil" Then
                Select Case EEP_Stil
                    Case PlanEx_Main.TempGleisId
                        Xml_Value(i) = GlAnlStil
                    Case PlanEx_Main.TempStrGlId
                        Xml_Value(i) = StrGlStil
                    Case PlanEx_Main.TempWendeStrId
                        Xml_Value(i) = WendeStrGlStil
                    Case "320"  '7.2.15
                        Xml_Value(i) = MuenGlStil
                End Select
                Exit Sub
            End If
        Next
    End Sub


    Private Sub P54_Plx_KontIndErhoehen() 'Neu Original VB 3

        'Kontakttabelle vergroessern, Index erhoehen
        Dim Max_Baustein As Long
        ' Callers write at Plx_KontInd and Plx_KontInd + 1 before calling, so the array must
        ' already hold that pair. Growing once the index passes Plx_KontDim - 3 ensures the next
        ' pair fits: with Plx_KontDim 30, index 28 triggers growth to 60.
        Max_Baustein = Plx_KontDim - 3                  'Bausteinange ca.
        If Plx_KontInd > Max_Baustein Then
            Plx_KontDim = Plx_KontDim + 30 'Groesse Baustein
            ' Preserve keeps all pairs already written while adding 30 slots.
            ReDim Preserve Plx_Kontakte(Plx_KontDim)
        End If
        Plx_KontInd = Plx_KontInd + 2

    End Sub


End Class
