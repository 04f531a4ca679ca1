' Builds EEP parameter blocks for one track entry at index x of the PlanEx_Main Tak_ arrays,
' covering contacts, messages, targets and signals, and appends them as name/value pairs to the
' shared Plx_Kontakte array. Each pair sits at Plx_KontInd and Plx_KontInd+1 and is followed by
' P54_Plx_KontIndErhoehen, so the index must advance after every pair or the next one overwrites
' it. Blocks are framed by marker names such as "*AnfKon*", "*AnfMel*", "*AnfZie*", "*AnfSig*" and
' a closing "*End*". P43 supplies the effect distance used by P41 and P42, and P11 with "KtoP" is
' applied to numeric strings before they are stored. The KonParmValue, MelParmValue, SigParmValue
' and UmkParmValue arrays are shared, so slots not written here keep whatever they already hold.
Option Explicit On
Imports System.IO

Partial Public Class Form12_Automatic
    Inherits Form

   '----------------------------------------------------------------------------------
    Private Sub P41_SignalUndKontaktAufbereiten(ByRef x As Short)
        Dim KzStart As Boolean
        Dim i As Byte
        Dim StringHelp As String
        Dim IndexKonParmValue As Byte
        ' Filled by P43 through ByRef; for a function code that P43 does not handle, it keeps its
        ' initial 0.
        Dim Distanz As Single
        Dim DistanzString As String
        '
        P43_WirkungsDistanzErmitteln(x, Distanz, KzStart)
        '
        Select Case PlanEx_Main.Tak_Funktion(x)
            ' "N" emits no contact block, but it still reaches the single-signal branch below,
            ' because "N" is not one of the route codes F, 1, 2, 3 or 4.
            Case "N"
            Case Else
                If PlanEx_Main.Tak_Funktion(x) = "O" Then
                    ' Function "O" uses a fixed contact distance of 100, whatever the address and
                    ' the direction.
                    DistanzString = "100"
                Else
                    If PlanEx_Main.Tak_Richtung(x) = 0 Then
                        ' The position is the address times 100, shifted by the effect distance in
                        ' the travel direction; e.g. address 3 and Distanz 600 give "900" for
                        ' direction 0 and "-300" for any other direction.
                        DistanzString = (PlanEx_Main.Tak_AdrInGleis(x) * 100 + Distanz).ToString
                    Else
                        DistanzString = (PlanEx_Main.Tak_AdrInGleis(x) * 100 - Distanz).ToString
                    End If
                End If
                '
                If PlanEx_Main.Tak_Typ(x) = "Y" Then
                    ' For type "Y" the straight-track length times 100 is subtracted; e.g. "900"
                    ' with length 2 becomes "700". This runs before P11, so CDbl parses the string
                    ' exactly as ToString produced it.
                    DistanzString = CStr(CDbl(DistanzString) - PlanEx_Main.Weichen_Lng_Gerade_Lang * 100)
                End If
                '
                P11_PunktKommaWandlung("KtoP", DistanzString)
                KonParmValue(0) = DistanzString
                '
                '     Schalterrichtung:
                '
                If PlanEx_Main.Tak_Richtung(x) = 0 Then
                    ' Direction 0 sets the switch direction to + and the train direction to -;
                    ' every other direction value swaps both.
                    KonParmValue(2) = "1"                'Schalterrichtung  1:+ , 0:-
                    KonParmValue(3) = "0"                'Zugfahrtrichtung 1:+ , 0:-
                Else
                    KonParmValue(2) = "0"                'Schalterrichtung  1:+ , 0:-
                    KonParmValue(3) = "1"                'Zugfahrtrichtung 1:+ , 0:-
                End If
                '
                '     AnfangOderEndeKontakt:
                '
                If PlanEx_Main.Tak_AnfangOderEnde(x) = "A" Then
                    ' "A" maps to 0 and any other value maps to 1, using the meaning given in the
                    ' inline comment.
                    KonParmValue(6) = "0"           'Positionstyp 1:Start, 0:Ende
                Else
                    KonParmValue(6) = "1"           'Positionstyp 1:Start, 0:Ende
                End If
                '
                '     FahrstrasseNummer:  (zum Schalten des Kontaktes)
                '
                If PlanEx_Main.Tak_Route(x) = "" Then
                    KonParmValue(7) = "0"
                Else
                    ' P70 resolves the route name into the shared EEP_RoutenNummer, which is then
                    ' copied into slot 7; an empty route name means 0.
                    P70_RoutenNummerErmitteln(PlanEx_Main.Tak_Route(x), EEP_RoutenNummer)
                    KonParmValue(7) = EEP_RoutenNummer
                End If
                ' The delay is formatted and converted like the other numbers before it goes into
                ' slot 10.
                StringHelp = PlanEx_Main.Tak_Verzoegerung(x).ToString
                P11_PunktKommaWandlung("KtoP", StringHelp)
                KonParmValue(10) = StringHelp
                '
                '     WirksamAufSignal:         (zum Schalten des Kontaktes)
                '
                Select Case PlanEx_Main.Tak_Funktion(x)
                    ' "F" takes the signal's Fahrt function number and "H" takes its Halt number.
                    ' Any other code is used directly as the function number, so it is expected to
                    ' be a digit.
                    Case "F"c
                        KonParmValue(19) = PlanEx_Main.Tak_SigFahrt(x)
                    Case "H"c
                        KonParmValue(19) = PlanEx_Main.Tak_SigHalt(x)
                    Case Else
                        KonParmValue(19) = PlanEx_Main.Tak_Funktion(x)
                End Select
                ' This is a string comparison, so a single digit passes and a letter fails; "12"
                ' also passes, because it sorts between "0" and "9". On failure the error
                ' A-F12-P4101 is reported with x and the value, and KzFehler is set, but the block
                ' is still written.
                If (KonParmValue(19) < "0" Or KonParmValue(19) > "9") Then
                    PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                    PlanEx_Main.Fehl_Art = "A"
                    PlanEx_Main.Fehl_Code = "A-F12-P4101"
                    PlanEx_Main.Fehl_Inserts(0) = x.ToString
                    PlanEx_Main.Fehl_Inserts(1) = KonParmValue(19)
                    PlanEx_Main.Fehl_Detail = True
                    PlanEx_Main.P99_FehlerBehandlung()
                    PlanEx_Main.KzFehler = True
                End If
                '
                KonParmValue(23) = ""
                '
                '     BedingungSchaltNrL3: (zum Schalten des Kontaktes)
                '
                If PlanEx_Main.Tak_BedSchaltNr(x) = 0 Then
                    ' Zero means no switching condition. Otherwise P46 writes the condition into
                    ' DistanzString, which is reused here after the distance has already been
                    ' stored in slot 0.
                    KonParmValue(25) = 0
                Else
                    P46_KontaktBedingungAufbereiten(x, DistanzString)
                    P11_PunktKommaWandlung("KtoP", DistanzString)
                    KonParmValue(25) = DistanzString
                End If
                '
                '     Kontakt - Zielnummer
                '
                DistanzString = PlanEx_Main.Tak_EEPKontaktZiel(x).ToString
                ' DistanzString is reused once more, this time for the contact target number.
                P11_PunktKommaWandlung("KtoP", DistanzString)
                KonParmValue(26) = DistanzString
                '
                '  KONTAKT - Parameter setzen auf PLX - Ebene
                '
                Plx_Kontakte(Plx_KontInd) = "*AnfKon*"
                ' A contact block is one "*AnfKon*" pair, then 29 name/value pairs for indices 0
                ' to 28, then an "*End*" pair.
                Plx_Kontakte(Plx_KontInd + 1) = ""
                P54_Plx_KontIndErhoehen()
                ' KonParmName and KonParmValue must both hold at least 29 entries.
                For IndexKonParmValue = 0 To 28
                    Plx_Kontakte(Plx_KontInd) = KonParmName(IndexKonParmValue)
                    Plx_Kontakte(Plx_KontInd + 1) = KonParmValue(IndexKonParmValue)
                    P54_Plx_KontIndErhoehen()
                Next IndexKonParmValue
                Plx_Kontakte(Plx_KontInd) = "*End*"
                Plx_Kontakte(Plx_KontInd + 1) = ""
                P54_Plx_KontIndErhoehen()
        End Select
        '
        '     Fahrstasse Befehl
        '
        If PlanEx_Main.Tak_Funktion(x) = "F" Or PlanEx_Main.Tak_Funktion(x) = "1" Or PlanEx_Main.Tak_Funktion(x) = "2" Or
            PlanEx_Main.Tak_Funktion(x) = "3" Or PlanEx_Main.Tak_Funktion(x) = "4" Then    '==> Fahrstrasse
        Else                                                            '==> Einzelsignal
            '
            '     Mel1 ModelId (Adresse des Objektes in EEP)
            '
            StringHelp = (PlanEx_Main.Tak_AdrInGleis(x) * 100).ToString
            ' The route codes F and 1 to 4 emit nothing more here, because the Then branch is
            ' empty. All other codes, "N" included, add a message, target and signal block, with
            ' the model id set to the address times 100.
            P11_PunktKommaWandlung("KtoP", StringHelp)
            MelParmValue(0) = StringHelp
            '
            '     Mel2 HoldSignal, Mel3 ModelState, Mel4 ZielSchalterrichtung
            '
            If PlanEx_Main.Tak_Richtung(x) = 0 Then
                ' Only HoldSignal depends on the direction; ModelState is 1 and the target switch
                ' direction is 0 in both branches.
                MelParmValue(1) = "1"           'HoldSignal, Schalterrichtung 1:+ , 0:-
                MelParmValue(2) = "1"           'ModelState,1=Meldung erhalten,0=Meldung loeschen
                MelParmValue(3) = "0"           'ZielSchalterrichtung 1:+ , 0:-
            Else
                MelParmValue(1) = "0"           'HoldSignal, Schalterrichtung 1:+ , 0:-
                MelParmValue(2) = "1"           'ModelState,1=Meldung erhalten,0=Meldung loeschen
                MelParmValue(3) = "0"           'ZielSchalterrichtung 1:+ , 0:-
            End If
            '
            '     Mel6 ModelName
            '
            MelParmValue(5) = PlanEx_Main.Tak_Signal(x)
            '
            '     Melnr7 ModelZielNummer
            DistanzString = EEP_KeyId_High.ToString
            ' DistanzString is preloaded with the running key id before P26 gets the zero-padded
            ' target number, e.g. ZielNr 42 becomes "0042".
            P26_TabelleStreckenSignale(PlanEx_Main.Tak_ZielNr(x).ToString("0000"), DistanzString)
            P11_PunktKommaWandlung("KtoP", DistanzString)
            MelParmValue(6) = DistanzString
            ' The counter is advanced so that the next message built gets a new key id.
            EEP_KeyId_High = EEP_KeyId_High + 1
            '
            '     Sig1 StandModelFunc
            '
            SigParmValue(0) = PlanEx_Main.Tak_SigHalt(x)
            '
            '     Sig2 WirkungsDistanz
            '
            If PlanEx_Main.Tak_Typ(x) = "Y" Then
                ' The "Y" correction is applied to Distanz separately, because the earlier one
                ' changed only DistanzString; e.g. H with GlAnl_LaengeObj 2000 gives 1400, and
                ' with length 2 this becomes 1200.
                Distanz = Distanz - PlanEx_Main.Weichen_Lng_Gerade_Lang * 100
            End If
            StringHelp = Distanz.ToString
            P11_PunktKommaWandlung("KtoP", StringHelp)
            SigParmValue(1) = StringHelp
            '
            Plx_Kontakte(Plx_KontInd) = "*AnfMel*"                 ' Meldung - Parameter setzen auf PLX - Ebene
            ' A message block is one "*AnfMel*" pair followed by seven name/value pairs, indices 0
            ' to 6.
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()
            For i = 0 To 6
                Plx_Kontakte(Plx_KontInd) = MelParmName(i)
                Plx_Kontakte(Plx_KontInd + 1) = MelParmValue(i)
                P54_Plx_KontIndErhoehen()
            Next i
            ' Unlike the other markers, "*AnfZie*" carries the target number as its value in the
            ' same pair, and its block holds only that pair before "*End*".
            Plx_Kontakte(Plx_KontInd) = "*AnfZie*"          ' Ziel - Parameter setzen auf PLX - Ebene
            '
            '     Ziel Zielnummer
            '
            DistanzString = PlanEx_Main.Tak_EEPKontaktZiel(x).ToString
            P11_PunktKommaWandlung("KtoP", DistanzString)
            Plx_Kontakte(Plx_KontInd + 1) = DistanzString
            P54_Plx_KontIndErhoehen()
            Plx_Kontakte(Plx_KontInd) = "*End*"
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()
            Plx_Kontakte(Plx_KontInd) = "*AnfSig*"          ' Signal - Parameter setzen auf PLX - Ebene
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()
            ' The signal block carries two pairs: the stand function and the effect distance.
            For i = 0 To 1
                Plx_Kontakte(Plx_KontInd) = SigParmName(i)
                Plx_Kontakte(Plx_KontInd + 1) = SigParmValue(i)
                P54_Plx_KontIndErhoehen()
            Next i
            Plx_Kontakte(Plx_KontInd) = "*End*"
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()
            ' The first "*End*" closes the signal block; this second one closes the "*AnfMel*"
            ' block, which holds the target and signal blocks.
            Plx_Kontakte(Plx_KontInd) = "*End*"
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()
        End If
    End Sub

   '----------------------------------------------------------------------------------
    Private Sub P42_KopfSignalAufbereiten(ByRef x As Short)
        Dim c As Byte
        Dim i As Byte
        Dim SigFunktion As Byte
        Dim StreamR As StreamReader
        Dim StringHelp As String
        Dim DistanzString As String
        Dim Distanz As Single
        Dim FileName As String
        Dim KzStart As Boolean
        '
AA:     '
        ' The path is built by plain concatenation, so Pfad_EEP_Unp must already end with a path
        ' separator.
        FileName = PlanEx_Main.Pfad_EEP_Unp + "Signale" & "\" & "Signale" & "\" & PlanEx_Main.Tak_Signal(x) & ".ini"
        ' A missing ini file is first reported at level H. The signal name is then replaced in
        ' Tak_Signal(x) by SigNameV_KoA and the lookup is retried. If the fallback file is missing
        ' too, error A-F12-P4205 is raised, KzFehler is set and nothing is emitted. The second
        ' pass cannot loop, because the name then equals the fallback.
        If File.Exists(FileName) = False Then
            '
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            PlanEx_Main.Fehl_Art = "H"
            PlanEx_Main.Fehl_Code = "H-F12-P4201"
            PlanEx_Main.Fehl_Inserts(0) = PlanEx_Main.Tak_Signal(x)
            PlanEx_Main.Fehl_Inserts(1) = PlanEx_Main.SigNameV_KoA
            PlanEx_Main.Fehl_Detail = True
            PlanEx_Main.P99_FehlerBehandlung()
            '
            If PlanEx_Main.Tak_Signal(x) = PlanEx_Main.SigNameV_KoA Then
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "A"
                PlanEx_Main.Fehl_Code = "A-F12-P4205"
                PlanEx_Main.Fehl_Inserts(0) = PlanEx_Main.Tak_Signal(x)
                PlanEx_Main.Fehl_Inserts(1) = PlanEx_Main.SigNameV_KoA
                PlanEx_Main.Fehl_Detail = True
                PlanEx_Main.P99_FehlerBehandlung()
                PlanEx_Main.KzFehler = True
                Exit Sub
            Else
                PlanEx_Main.Tak_Signal(x) = PlanEx_Main.SigNameV_KoA
                GoTo AA
            End If
        End If
        StreamR = File.OpenText(FileName)
        ' The default function number is 2. It becomes 1 if any line of the file starts with
        ' "[Model_SignalFunc]"; Mid on a shorter line just returns the shorter text.
        SigFunktion = 2
        Do While StreamR.Peek() > -1
            StringHelp = StreamR.ReadLine()
            If Mid(StringHelp, 1, 18) = "[Model_SignalFunc]" Then
                SigFunktion = 1
            End If
        Loop
        StreamR.Close()
        '
        P43_WirkungsDistanzErmitteln(x, Distanz, KzStart)
        '
        If PlanEx_Main.Tak_Funktion(x) = "K" Then
            'KoechelAnzeiger
        Else
            '
            '     Schalter normal
            '
            KonParmValue(0) = "100"         'Distanz
            ' Except for function "K", two contact blocks with fixed values are emitted: a normal
            ' contact at distance 100 that triggers function SigFunktion, and a reverse switch at
            ' distance 200.
            KonParmValue(2) = "0"           'Schalterrichtung  1:+ , 0:-
            KonParmValue(3) = "1"           'Zugfahrtrichtung 1:+ , 0:-
            KonParmValue(6) = "1"           'Positionstyp 1:Start, 0:Ende
            KonParmValue(7) = "0"     'zuSchaltendeFahrstrasse 1..255 fuer Positionstyp 1, 0 sonst
            KonParmValue(10) = "0"          'Verzoegerungszeit
            KonParmValue(19) = CStr(SigFunktion)   'FunktionsNummerZielSignal
            KonParmValue(23) = ""           'BedingungFunktionL4
            If (KonParmValue(19) < "0" Or KonParmValue(19) > "9") Then
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "A"
                PlanEx_Main.Fehl_Code = "A-F12-P4202"
                PlanEx_Main.Fehl_Inserts(0) = x.ToString
                PlanEx_Main.Fehl_Inserts(1) = KonParmValue(19)
                PlanEx_Main.Fehl_Detail = True
                PlanEx_Main.P99_FehlerBehandlung()
                PlanEx_Main.KzFehler = True
            End If
            'BedingungSchaltNrL3
            If PlanEx_Main.Tak_BedSchaltNr(x) = 0 Then
                KonParmValue(25) = 0
            Else
                ' The switching condition is built the same way as in P41, with DistanzString as
                ' the output of P46.
                P46_KontaktBedingungAufbereiten(x, DistanzString)
                P11_PunktKommaWandlung("KtoP", DistanzString)
                KonParmValue(25) = DistanzString
            End If
            DistanzString = PlanEx_Main.Tak_EEPKontaktZiel(x).ToString
            P11_PunktKommaWandlung("KtoP", DistanzString)
            KonParmValue(26) = DistanzString
            '
            '  KONTAKT - Parameter setzen auf PLX - Ebene
            '
            Plx_Kontakte(Plx_KontInd) = "*AnfKon*"
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()
            For c = 0 To 28
                Plx_Kontakte(Plx_KontInd) = KonParmName(c)
                Plx_Kontakte(Plx_KontInd + 1) = KonParmValue(c)
                P54_Plx_KontIndErhoehen()
            Next c
            Plx_Kontakte(Plx_KontInd) = "*End*"
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()
            '
            '     Umkehrschalter
            '
            UmkParmValue(0) = "200"      'Distanz
            ' The reverse switch puts its route value "5" in slot 8 rather than slot 7, and its
            ' condition slot 25 is always 0.
            UmkParmValue(2) = "1"        'Schalterrichtung  1:+ , 0:-
            UmkParmValue(3) = "0"        'Zugfahrtrichtung 1:+ , 0:-
            UmkParmValue(6) = "0"        'Positionstyp 1:Start, 0:Ende
            UmkParmValue(8) = "5"        'Fahrstrassen 1..255 fuer Positionstyp 1, 0 sonst
            UmkParmValue(9) = "0"        'Verzoegerungszeit 
            UmkParmValue(23) = ""        'BedingungFunktionL4
            'BedingungSchaltNrL3
            UmkParmValue(25) = 0
            '
            '  KONTAKT - Parameter setzen auf PLX - Ebene
            '
            Plx_Kontakte(Plx_KontInd) = "*AnfKon*"
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()
            ' The reverse-switch block holds 27 pairs, indices 0 to 26, two fewer than the normal
            ' contact block.
            For c = 0 To 26
                Plx_Kontakte(Plx_KontInd) = UmkParmName(c)
                Plx_Kontakte(Plx_KontInd + 1) = UmkParmValue(c)
                P54_Plx_KontIndErhoehen()
            Next c
            Plx_Kontakte(Plx_KontInd) = "*End*"
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()
        End If
        '
        '     Mel1 ModelId (Adresse des Objektes in EEP)
        '
        MelParmValue(0) = "300"
        '
        '     Mel2 HoldSignal, Schalterrichtung   1:+ , 0:-
        '
        MelParmValue(1) = "1"
        '
        '     Mel3 ModelState,1=Meldung erhalten,0=Meldung loeschen
        '
        MelParmValue(2) = "1"
        '
        '     Mel4 ZielSchalterrichtung  1:+ , 0:-
        '
        MelParmValue(3) = "0"
        '
        '     Mel6 ModelName 
        '
        MelParmValue(5) = PlanEx_Main.Tak_Signal(x)
        '
        '     Melnr7 ModelZielNummer
        DistanzString = EEP_KeyId_High.ToString
        ' The head signal gets the fixed model id "300". The running key id is used directly as
        ' the target number, without the P26 lookup that P41 performs, and is then advanced.
        P11_PunktKommaWandlung("KtoP", DistanzString)
        MelParmValue(6) = DistanzString
        EEP_KeyId_High = EEP_KeyId_High + 1
        '
        '     Sig1 StandModelFunc
        '
        SigParmValue(0) = CStr(SigFunktion)
        '
        '     Sig2 WirkungsDistanz
        '
        If PlanEx_Main.Tak_Typ(x) = "Y" Then
            ' Distanz comes straight from P43; e.g. "K" with GlAnl_LaengeObj 2000 gives 1200, and
            ' type "Y" subtracts the straight-track length times 100 from that.
            Distanz = Distanz - PlanEx_Main.Weichen_Lng_Gerade_Lang * 100
        End If
        '
        DistanzString = Distanz.ToString
        P11_PunktKommaWandlung("KtoP", DistanzString)
        SigParmValue(1) = DistanzString
        '
        '     Meldung - Parameter
        '
        Plx_Kontakte(Plx_KontInd) = "*AnfMel*"
        ' The message, target and signal blocks use the same layout and nesting as in P41.
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()
        For i = 0 To 6
            Plx_Kontakte(Plx_KontInd) = MelParmName(i)
            Plx_Kontakte(Plx_KontInd + 1) = MelParmValue(i)
            P54_Plx_KontIndErhoehen()
        Next i
        Plx_Kontakte(Plx_KontInd) = "*AnfZie*"          ' Ziel - Parameter setzen auf PLX - Ebene
        '
        '     Ziel Zielnummer
        '
        DistanzString = PlanEx_Main.Tak_EEPKontaktZiel(x).ToString
        P11_PunktKommaWandlung("KtoP", DistanzString)
        Plx_Kontakte(Plx_KontInd + 1) = DistanzString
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
        Next i
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()
        ' This closes the enclosing "*AnfMel*" block.
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

    End Sub

    '----------------------------------------------------------------------------
    'WirkungsDistanz ermitteln
    '----------------------------------------------------------------------------
    Private Sub P43_WirkungsDistanzErmitteln(ByRef x As Short, ByRef w As Single, ByRef KzStart As Boolean)

        Dim Index As Byte

        ' Sets w from the function code. Codes other than H, K, U, W, O and N leave w untouched,
        ' so the caller's value stays as it was.
        Select Case PlanEx_Main.Tak_Funktion(x)
            Case "H"c
                ' e.g. GlAnl_LaengeObj 2000 gives w = 1400 for "H"; "K" and "U" subtract 800
                ' instead and give 1200.
                w = PlanEx_Main.GlAnl_LaengeObj - 600
            Case "K"c, "U"c
                w = PlanEx_Main.GlAnl_LaengeObj - 800
            Case "W"c
                ' The loop scans at most 10 entries and stops at the first zero, so w ends as the
                ' last nonzero entry times 100 minus 200; e.g. [5, 8, 0] gives 600. If entry 0 is
                ' zero, w is not set.
                For Index = 0 To 9
                    If PlanEx_Main.GlSym_BahnstGlTeile(Index) = 0 Then Exit For
                    w = PlanEx_Main.GlSym_BahnstGlTeile(Index) * 100 - 200
                Next Index
            Case "O"c
                ' "O" always uses entry 0; if that entry is 0 the result is -200.
                w = PlanEx_Main.GlSym_BahnstGlTeile(0) * 100 - 200
            Case "N"c
                w = 1
        End Select

    End Sub

    '----------------------------------------------------------------------------
    'KontaktSignaleSteuerstreckenGrenzen aufbereiten
    '----------------------------------------------------------------------------
    Private Sub P44_SchalterSignaleSteuerstrecken(ByRef x As Short)

        Dim i As Byte
        Dim StringHelp As String
        ' Short with a default of 0; "K" with a ZielTyp other than "M" leaves it at 0 for the
        ' signal block.
        Dim Distanz As Short
        Dim EEPKontaktZiel As String

        ' "K" and "X" only choose a distance and emit no contact block; all other codes emit a
        ' contact block at distance 100.
        Select Case PlanEx_Main.Tak_Funktion(x)
            Case "K"c
                Select Case PlanEx_Main.Tak_ZielTyp(x)
                    Case "M"c
                        Distanz = 800
                End Select
            Case "X"c
                Select Case PlanEx_Main.Tak_ZielNr(x)
                    ' The target numbers 9900 and 9901 get the distances 1000 and 3000; any other
                    ' "X" target gets 100.
                    Case 9900
                        Distanz = 1000
                    Case 9901
                        Distanz = 3000
                    Case Else
                        Distanz = 100
                End Select
            Case Else
                '-----------------------------------------------
                Distanz = 100
                StringHelp = "100"
                P11_PunktKommaWandlung("KtoP", StringHelp)
                KonParmValue(0) = StringHelp
                KonParmValue(2) = "1"           'Schalterrichtung  1:+ , 0:-
                KonParmValue(3) = "0"           'Zugfahrtrichtung 1:+ , 0:-
                KonParmValue(6) = "0"           'Positionstyp 1:Start, 0:Ende
                KonParmValue(7) = "0"     'Fahrstrasse 1..255 fuer Positionstyp 1, 0 sonst
                KonParmValue(10) = "0"          'Verzoegerungszeit
                ' "F" triggers function 1 of the target signal; every other code in this branch
                ' triggers function 2.
                If PlanEx_Main.Tak_Funktion(x) = "F" Then
                    KonParmValue(19) = "1"      'FunktionsNummerZielSignal
                Else
                    KonParmValue(19) = "2"      'FunktionsNummerZielSignal
                End If
                If (KonParmValue(19) < "0" Or KonParmValue(19) > "9") Then
                    PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                    PlanEx_Main.Fehl_Art = "A"
                    PlanEx_Main.Fehl_Code = "A-F12-P4401"
                    PlanEx_Main.Fehl_Inserts(0) = x.ToString
                    PlanEx_Main.Fehl_Inserts(1) = KonParmValue(19)
                    PlanEx_Main.Fehl_Detail = True
                    PlanEx_Main.P99_FehlerBehandlung()
                    PlanEx_Main.KzFehler = True
                End If
                KonParmValue(23) = ""           'BedingungFunktionL4
                If PlanEx_Main.Tak_BedSchaltNr(x) = 0 Then
                    KonParmValue(25) = 0
                Else
                    ' P46 writes the condition into StringHelp, which replaces the "100" that was
                    ' used for slot 0.
                    P46_KontaktBedingungAufbereiten(x, StringHelp)
                    P11_PunktKommaWandlung("KtoP", StringHelp)
                    KonParmValue(25) = StringHelp
                End If
                EEPKontaktZiel = PlanEx_Main.Tak_EEPKontaktZiel(x).ToString
                P11_PunktKommaWandlung("KtoP", EEPKontaktZiel)
                KonParmValue(26) = EEPKontaktZiel
                '-----------------------------------------------
                '
                '  KONTAKT - Parameter setzen auf PLX - Ebene
                '
                Plx_Kontakte(Plx_KontInd) = "*AnfKon*"
                Plx_Kontakte(Plx_KontInd + 1) = ""
                P54_Plx_KontIndErhoehen()
                For i = 0 To 28
                    Plx_Kontakte(Plx_KontInd) = KonParmName(i)
                    Plx_Kontakte(Plx_KontInd + 1) = KonParmValue(i)
                    P54_Plx_KontIndErhoehen()
                Next i
                Plx_Kontakte(Plx_KontInd) = "*End*"
                Plx_Kontakte(Plx_KontInd + 1) = ""
                P54_Plx_KontIndErhoehen()
        End Select
        ' "F" and "H" stop after the contact block. Every other code, including "K" and "X", adds
        ' a message that uses the model name SigName_Unsi and the entry's own Tak_EEPKeyId; the
        ' running counter EEP_KeyId_High is not advanced here.
        If (PlanEx_Main.Tak_Funktion(x) = "F" Or PlanEx_Main.Tak_Funktion(x) = "H") Then
            'braucht keine SignalDefinition, da diese genutzt wird
        Else
            'Signalmeldung haben wir !
            'Signaldefinition haben wir nicht !!!!!!

            MelParmValue(0) = "050" 'ModelId
            MelParmValue(1) = "1" 'HoldSignal, Schalterrichtung   1:+ , 0:-
            MelParmValue(2) = "1" 'ModelState,1=Meldung erhalten,0=Meldung loeschen
            MelParmValue(3) = "0" 'ZielSchalterrichtung  1:+ , 0:-
            MelParmValue(5) = PlanEx_Main.SigName_Unsi
            StringHelp = (PlanEx_Main.Tak_EEPKeyId(x)).ToString
            P11_PunktKommaWandlung("KtoP", StringHelp)
            MelParmValue(6) = StringHelp   'ModelZielNummer
            ' When reversing is set, stand function 2 is chosen; otherwise 1.
            If PlanEx_Main.Tak_Umkehr(x) = True Then
                SigParmValue(0) = "2"         'StandModelFunc
            Else
                SigParmValue(0) = "1"         'StandModelFunc
            End If
            ' e.g. "X" with ZielNr 9901 gives "3000", "K" with ZielTyp "M" gives "800", and other
            ' codes reaching this point give "100".
            StringHelp = Distanz.ToString
            P11_PunktKommaWandlung("KtoP", StringHelp)
            SigParmValue(1) = StringHelp         'WirkungsDistanz

            Plx_Kontakte(Plx_KontInd) = "*AnfMel*"            ' Meldung - Parameter setzen auf PLX - Ebene
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()
            For i = 0 To 6
                Plx_Kontakte(Plx_KontInd) = MelParmName(i)
                Plx_Kontakte(Plx_KontInd + 1) = MelParmValue(i)
                P54_Plx_KontIndErhoehen()
            Next i
            ' The target pair again carries the contact target number as its value, in the same
            ' pair as the "*AnfZie*" marker.
            Plx_Kontakte(Plx_KontInd) = "*AnfZie*"          ' Ziel - Parameter setzen auf PLX - Ebene
            StringHelp = PlanEx_Main.Tak_EEPKontaktZiel(x).ToString
            P11_PunktKommaWandlung("KtoP", StringHelp)
            Plx_Kontakte(Plx_KontInd + 1) = StringHelp
            P54_Plx_KontIndErhoehen()
            Plx_Kontakte(Plx_KontInd) = "*End*"
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()
            Plx_Kontakte(Plx_KontInd) = "*AnfSig*"          ' Signal - Parameter setzen auf PLX - Ebene
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()
            For i = 0 To 1
                Plx_Kontakte(Plx_KontInd) = SigParmName(i)
                Plx_Kontakte(Plx_KontInd + 1) = SigParmValue(i)
                P54_Plx_KontIndErhoehen()
            Next i
            Plx_Kontakte(Plx_KontInd) = "*End*"
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()
            ' The second "*End*" closes the "*AnfMel*" block, as in P41 and P42.
            Plx_Kontakte(Plx_KontInd) = "*End*"
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()
        End If
    End Sub

End Class
