' Loads block parameters and signal descriptions from text and ini files into shared arrays of
' PlanEx_Main. It also builds angle and curvature lookup tables from the layout settings, grows
' dynamic arrays in steps of ten, and checks an edited grid cell against the stored duty plans.
' P76 reads two fixed-column files under Pfad_PlanEx. P80 and P80A look for each signal ini first
' under Pfad_EEP_Unp, then under Pfad_EEP, and P80 normalises lines through P81. Every error
' report first resets the Fehl_ fields with P98, then fills them and calls P99. P77 and P78 read
' GlAnl_Winkel and GlAnl_Radius, so those values must be set before the tables are built.
Imports System.IO

Partial Public Class PlanEx_Main

    ' Declarationen Kap.x

    ' Unterprogramme Block
    Public Shared Sub P75_Naechster_Lat_Index()

        ' The index is advanced first, so after the call Lat_Ind is the slot the caller writes
        ' into Lat_GleisNr and Lat_Parm.
        Lat_Ind = Lat_Ind + 1

        ' Both arrays grow together by ten while keeping their contents. Example: with Lat_Dim 10,
        ' Lat_Ind becomes 11, Lat_Dim becomes 20 and both upper bounds become 20.
        If Lat_Ind > Lat_Dim Then
            Lat_Dim = Lat_Dim + 10
            ReDim Preserve Lat_GleisNr(Lat_Dim)
            ReDim Preserve Lat_Parm(Lat_Dim)
        End If

    End Sub

    ' Kap.8

    Public Shared Sub P76_BlockParameterLesen()

        ' Blockparameter aus Ini-Dateien lesen

        Dim Lies_Ini As StreamReader

        Dim Inhalt_Zeile As String
        Dim Datei As String = "_W _20"

        ' The Mid statement overwrites the third character in place, so "_W _20" becomes "_WS_20"
        ' and the file read is Blockparm_WS_20.txt.
        Mid(Datei, 3, 1) = "S"
        Datei = Pfad_PlanEx + "Einstellungen\Blockparm" + Datei + ".txt"

        Lies_Ini = File.OpenText(Datei)

        ' Peek returns -1 only at the end of the stream, so every line of the file is processed.
        Do While Lies_Ini.Peek() > -1

            Inhalt_Zeile = Lies_Ini.ReadLine()

            ' Lines whose first character is a dash are skipped, and every other line is read by
            ' fixed columns.
            If Not Mid$(Inhalt_Zeile, 1, 1) = "-" Then

                Dim Vorwort, Teilsystem, Block As Byte
                Dim Param As Single

                ' Column layout: columns 1-2 give Vorwort, column 4 gives Teilsystem and column 6
                ' gives the block number. The block number is 1-based in the file and stored
                ' 0-based, so a "3" in column 6 writes to index 2.
                Vorwort = CByte(Mid(Inhalt_Zeile, 1, 2))
                Teilsystem = CByte(Mid(Inhalt_Zeile, 4, 1))
                Block = CByte(Mid(Inhalt_Zeile, 6, 1)) - 1

                ' Columns 8-16 and 18-26 are nine-character numbers parsed with the current
                ' culture's decimal separator.
                Param = Convert.ToSingle(Mid(Inhalt_Zeile, 8, 9))
                SBlock_Adresse(Vorwort, Teilsystem, Block) = Param

                Param = Convert.ToSingle(Mid(Inhalt_Zeile, 18, 9))
                SBlock_Laenge(Vorwort, Teilsystem, Block) = Param

            End If

        Loop

        Lies_Ini.Close()

        ' The second file uses its own layout. Teilsystem is in column 5 and the block number is
        ' in column 10.
        Datei = Pfad_PlanEx + "Einstellungen\Blockparm_STEU_20.txt"
        Lies_Ini = File.OpenText(Datei)

        Do While Lies_Ini.Peek() > -1

            Inhalt_Zeile = Lies_Ini.ReadLine()

            If Not Mid$(Inhalt_Zeile, 1, 1) = "-" Then

                Dim Vorwort, Teilsystem, Block As Byte

                Vorwort = CByte(Mid(Inhalt_Zeile, 1, 2))
                Teilsystem = CByte(Mid(Inhalt_Zeile, 5, 1))
                Block = CByte(Mid(Inhalt_Zeile, 10, 1)) - 1

                ' Column 10 is read twice. It is stored unchanged as SBlock_LfdGlNr and minus one
                ' as the index, so a "4" puts LfdGlNr 4 at block index 3.
                SBlock_LfdGlNr(Vorwort, Teilsystem, Block) = CByte(Mid(Inhalt_Zeile, 10, 1))
                ' The remaining fields are single digits four columns apart, with one extra column
                ' between the groups: 15-27, 32-36, 41-53 and 58-70.
                SBlock_GleisTyp(Vorwort, Teilsystem, Block) = CByte(Mid(Inhalt_Zeile, 15, 1))
                SBlock_KzHoehe(Vorwort, Teilsystem, Block) = CByte(Mid(Inhalt_Zeile, 19, 1))
                SBlock_KzWinkel(Vorwort, Teilsystem, Block) = CByte(Mid(Inhalt_Zeile, 23, 1))
                SBlock_Kruemmung(Vorwort, Teilsystem, Block) = CByte(Mid(Inhalt_Zeile, 27, 1))

                SBlock_Ext_Anf(Vorwort, Teilsystem, Block) = CByte(Mid(Inhalt_Zeile, 32, 1))
                SBlock_Ext_End(Vorwort, Teilsystem, Block) = CByte(Mid(Inhalt_Zeile, 36, 1))

                SBlock_Int_Anf(Vorwort, Teilsystem, Block) = CByte(Mid(Inhalt_Zeile, 41, 1))
                SBlock_Int_End(Vorwort, Teilsystem, Block) = CByte(Mid(Inhalt_Zeile, 45, 1))
                SBlock_Int_Abz(Vorwort, Teilsystem, Block) = CByte(Mid(Inhalt_Zeile, 49, 1))
                SBlock_Int_Koa(Vorwort, Teilsystem, Block) = CByte(Mid(Inhalt_Zeile, 53, 1))

                SBlock_Fol_Anf(Vorwort, Teilsystem, Block) = CByte(Mid(Inhalt_Zeile, 58, 1))
                SBlock_Fol_End(Vorwort, Teilsystem, Block) = CByte(Mid(Inhalt_Zeile, 62, 1))
                SBlock_Fol_Abz(Vorwort, Teilsystem, Block) = CByte(Mid(Inhalt_Zeile, 66, 1))
                SBlock_Fol_Koa(Vorwort, Teilsystem, Block) = CByte(Mid(Inhalt_Zeile, 70, 1))

            End If

        Loop

        Lies_Ini.Close()

    End Sub

    Public Shared Sub P77_AbzweigWinkelEinstellungen()

        ' The angle is converted from degrees to radians. Example: 30 gives about 0.5236, so
        ' cosine is about 0.866 and sine 0.5.
        Winkel_BogenMass = GlAnl_Winkel * Math.PI / 180
        Winkel_Cos = Math.Cos(Winkel_BogenMass)
        Winkel_Sin = Math.Sin(Winkel_BogenMass)

        ' Zeile 1

        BlockTab_AbzwWinkel(0, 0) = 1
        ' Each row holds four values in the order of a 2x2 matrix. Row 0 is the identity and row 1
        ' its negation.
        BlockTab_AbzwWinkel(0, 1) = 0
        BlockTab_AbzwWinkel(0, 2) = 0
        BlockTab_AbzwWinkel(0, 3) = 1

        ' Zeile 2

        BlockTab_AbzwWinkel(1, 0) = -1
        BlockTab_AbzwWinkel(1, 1) = 0
        BlockTab_AbzwWinkel(1, 2) = 0
        BlockTab_AbzwWinkel(1, 3) = -1

        ' Zeile 3

        BlockTab_AbzwWinkel(2, 0) = Winkel_Cos
        ' Rows 2 and 3 differ only in the sign of the sine terms, so they turn by the same angle
        ' in opposite directions.
        BlockTab_AbzwWinkel(2, 1) = Winkel_Sin
        BlockTab_AbzwWinkel(2, 2) = Winkel_Sin * -1
        BlockTab_AbzwWinkel(2, 3) = Winkel_Cos

        ' Zeile 4

        BlockTab_AbzwWinkel(3, 0) = Winkel_Cos
        BlockTab_AbzwWinkel(3, 1) = Winkel_Sin * -1
        BlockTab_AbzwWinkel(3, 2) = Winkel_Sin
        BlockTab_AbzwWinkel(3, 3) = Winkel_Cos

        ' Zeile 5

        BlockTab_AbzwWinkel(4, 0) = Winkel_Cos * -1
        ' Row 4 is row 2 negated and row 5 is row 3 negated.
        BlockTab_AbzwWinkel(4, 1) = Winkel_Sin * -1
        BlockTab_AbzwWinkel(4, 2) = Winkel_Sin
        BlockTab_AbzwWinkel(4, 3) = Winkel_Cos * -1

        ' Zeile 6

        BlockTab_AbzwWinkel(5, 0) = Winkel_Cos * -1
        BlockTab_AbzwWinkel(5, 1) = Winkel_Sin
        BlockTab_AbzwWinkel(5, 2) = Winkel_Sin * -1
        BlockTab_AbzwWinkel(5, 3) = Winkel_Cos * -1

    End Sub

    Public Shared Sub P78_KruemmungsWinkelEinstellungen()

        ' Index 0 means no curvature. Indices 1 and 2 hold the same magnitude with opposite signs.
        ' Example: GlAnl_Radius 5 gives 1/500 = 0.002, so index 1 holds -0.002 and index 2 holds
        ' 0.002.
        BlockTab_Kruemmung(0) = 0

        BlockTab_Kruemmung(1) = (1 / (GlAnl_Radius * 100)) * -1
        BlockTab_Kruemmung(2) = 1 / (GlAnl_Radius * 100)

    End Sub

    Public Shared Sub P79_DimDiAnpassenFilter()

        Dim zs As Byte
        Dim Vorsig, Zsx As Byte

        ' The old size is kept so that only the columns added by this call are filled.
        zs = DiPla_DimFilter

        DiPla_DimFilter = DiPla_DimFilter + 10
        ' ReDim Preserve may only change the last dimension, so the first dimension stays 100 and
        ' the column count grows by ten.
        ReDim Preserve DiPla_Filter(100, DiPla_DimFilter)

        For Vorsig = 0 To 100

            ' A 255 start track marks the first unused row. From that row on, the new columns stay
            ' Nothing as ReDim Preserve leaves them.
            If DiPla_StartGleis(Vorsig) = 255 Then Exit For

            For Zsx = zs + 1 To DiPla_DimFilter
                ' Example: growing from 20 to 30 fills columns 21 to 30 of each used row with
                ' eight spaces.
                DiPla_Filter(Vorsig, Zsx) = "        "
            Next Zsx

        Next Vorsig

    End Sub

    Public Shared Sub P80_SignalDetailsErmitteln()

        Dim Such_Datei As String
        Dim Signal_Datei As StreamReader
        Dim Signal_Zeile, Signal_Param As String

        Dim Fehler_ausgegeben As Boolean = False
        Dim Wiederholungsflag As Boolean

        Dim Such_Satz, FktCode, Ind As Byte
        Dim Paramyx As Byte

        ' Entries are processed until the first one whose StaZi_Gleis_X is 255, with at most 52
        ' entries.
        For Such_Satz = 0 To 51

            If StaZi_Gleis_X(Such_Satz) = 255 Then Exit For

            For Ind = 0 To 10
                StaZi_SigFunCode(Such_Satz, Ind) = 0
                StaZi_SigFunName(Such_Satz, Ind) = Nothing
            Next Ind

            ' Function 1 starts as code 2 "Halt". Any line read before a [Model_SignalFunc] header
            ' switches it to code 1 "Fahrt", so only an empty file keeps "Halt".
            StaZi_SigFunCode(Such_Satz, 1) = 2
            StaZi_SigFunName(Such_Satz, 1) = "Halt"

            ' The retry flag is reset for each entry, so every signal gets one retry with the
            ' default name.
            Wiederholungsflag = False

Signal_einlesen:

            Such_Datei = Pfad_EEP_Unp + "Signale\Signale\" + StaZi_Signal(Such_Satz) + ".ini"

            ' Prüfe ob in EEP_Unp-Verzeichnis vorhanden, non standard

            If File.Exists(Such_Datei) Then
            Else
                Such_Datei = Pfad_EEP + "Signale\Signale\" + StaZi_Signal(Such_Satz) + ".ini"
                ' Prüfe ob Std-Signal-Ini vorhanden

                If File.Exists(Such_Datei) Then
                Else
                    ' Only the first missing file in a run reports H-C01-P8000, and later entries
                    ' switch to the default without a message.
                    If Fehler_ausgegeben = False Then

                        P98_FehlerBehandlungGrundstellen()
                        Fehl_Art = "H"c
                        Fehl_Code = "H-C01-P8000"
                        Fehl_Detail = True
                        P99_FehlerBehandlung()
                        KzFehler = True
                        Fehler_ausgegeben = True

                    End If

                    ' The entry's signal name is replaced by SigNameV_KoA and the search repeats.
                    ' If that file is missing too, wrapup stops the whole run, and the remaining
                    ' entries are left as they are.
                    StaZi_Signal(Such_Satz) = SigNameV_KoA

                    If Wiederholungsflag = True Then
                        GoTo wrapup
                    Else
                        Wiederholungsflag = True
                        GoTo Signal_einlesen
                    End If

                End If

            End If

            Signal_Datei = File.OpenText(Such_Datei)
            ' Lines are taken as function lines only from the section header onward, because the
            ' flag stays True once set.
            StaZi_SigKzFunc(Such_Satz) = False

            Do While Signal_Datei.Peek() > -1

                Signal_Zeile = Signal_Datei.ReadLine()

                If Mid$(Signal_Zeile, 1, 18) = "[Model_SignalFunc]" Then StaZi_SigKzFunc(Such_Satz) = True

                If StaZi_SigKzFunc(Such_Satz) Then

                    ' hier ermitteln musgelegte Signalfunktionen und Parameter
                    P81_SignalParameterSeparieren(Signal_Zeile, Signal_Param)

                    ' P81 output has no spaces or quotes and is uppercase. Characters 4-5 give a
                    ' two-digit code, so "03" becomes 3, and that code also serves as the column
                    ' index for code and name.
                    If Mid$(Signal_Param, 7, 11) = "FN_NAME_GER" Then
                        FktCode = CByte(Mid$(Signal_Param, 4, 2))
                        StaZi_SigFunCode(Such_Satz, FktCode) = FktCode
                        ' The "=" is searched in the raw line, not the normalised one. Without an
                        ' "=", the next loop starts past the end, and the name stays as it was
                        ' reset.
                        For Paramyx = 1 To Len(Signal_Zeile)
                            If Mid$(Signal_Zeile, Paramyx, 1) = "=" Then
                                Paramyx = Paramyx + 1
                                Exit For
                            End If
                        Next Paramyx
                        Signal_Param = Nothing
                        ' Everything after "=" is kept except double quotes (character 34). Unlike
                        ' P81, inner spaces are kept, and only leading spaces are trimmed.
                        ' Example: = "Hp 1" gives Hp 1.
                        For Paramyx = Paramyx To Len(Signal_Zeile)
                            If Not Asc(Mid$(Signal_Zeile, Paramyx, 1)) = 34 Then
                                Signal_Param = Signal_Param + Mid(Signal_Zeile, Paramyx, 1)
                            End If
                            StaZi_SigFunName(Such_Satz, FktCode) = LTrim$(Signal_Param)
                        Next Paramyx
                    End If

                Else

                    StaZi_SigFunCode(Such_Satz, 1) = 1
                    StaZi_SigFunName(Such_Satz, 1) = "Fahrt"

                End If

            Loop

            Signal_Datei.Close()

        Next Such_Satz

        ' Normal completion must leave here so that the wrapup report is not raised.
        Exit Sub

wrapup:
        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "H"c
        Fehl_Code = "H-C01-P8001"
        ' Such_Satz still points to the failing entry, whose name is now the default that was also
        ' not found.
        Fehl_Inserts(0) = StaZi_Signal(Such_Satz)
        Fehl_Detail = True
        P99_FehlerBehandlung()
        KzFehler = True

    End Sub

    Public Shared Sub P80A_SignalDetailBockSignal()


        Dim Such_Datei As String
        Dim Signal_Datei As StreamReader
        Dim Signal_Zeile As String

        ' The flag is reset on every call, so it only reflects the file read now.
        SigFuncBock = False

        ' As in P80, the EEP_Unp directory is searched first, then the EEP directory. When the file
        ' is missing in both, SigName_KoE falls back to SigNameV_KoE and SigFuncBock stays False.
        Such_Datei = Pfad_EEP_Unp + "Signale\Signale\" + SigName_KoE + ".ini"

        ' Prüfe ob in EEP_Unp-Verzeichnis vorhanden, non standard
        If Not File.Exists(Such_Datei) Then Such_Datei = Pfad_EEP + "Signale\Signale\" + SigName_KoE + ".ini"

        If File.Exists(Such_Datei) Then
        Else
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "H"c
            Fehl_Code = "H-C01-P80A0"
            Fehl_Inserts(0) = SigName_KoE
            Fehl_Inserts(1) = SigNameV_KoE
            P99_FehlerBehandlung()
            KzFehler = True
            SigName_KoE = SigNameV_KoE
            Exit Sub
        End If

        Signal_Datei = File.OpenText(Such_Datei)

        ' The whole file is read only to learn whether it contains a [Model_SignalFunc] header
        ' line.
        Do While Signal_Datei.Peek() > -1
            Signal_Zeile = Signal_Datei.ReadLine()
            If Mid$(Signal_Zeile, 1, 18) = "[Model_SignalFunc]" Then SigFuncBock = True
        Loop

        Signal_Datei.Close()

    End Sub

    Public Shared Sub P81_SignalParameterSeparieren(ByVal Fkt_Zeile As String, ByRef Param As String)

        ' Entfernt Leerstellen und Anführungszeichen und gibt den Rest in Großbuchstaben zurück

        Dim Zeile_Lauf As Byte
        ' Example: "  Fn 1 = "Halt" " becomes FN1=HALT.
        Fkt_Zeile = RTrim$(Fkt_Zeile)                        ' lösche Leerstellen hinter letztem Zchn
        Fkt_Zeile = LTrim$(Fkt_Zeile)                        ' lösche Leerstellen vor erstem Zchn
        ' Param is ByRef, so the caller's variable is rebuilt from scratch on each call.
        Param = Nothing

        For Zeile_Lauf = 1 To Len(Fkt_Zeile)

            If Not (Mid$(Fkt_Zeile, Zeile_Lauf, 1) = " ") And
            Not (Asc(Mid$(Fkt_Zeile, Zeile_Lauf, 1)) = 34) Then
                Param = Param + (UCase(Mid$(Fkt_Zeile, Zeile_Lauf, 1)))
            End If

        Next Zeile_Lauf

    End Sub

    Public Shared Sub P82_AllgemeineWeichenstrassenErmittlung()

        Dim Such_Lauf, Such_Lauf2 As Byte

        For Such_Lauf = 0 To 51

            If StaZi_Gleis_X(Such_Lauf) = 255 Then Exit For

            If StaZi_GleisRicht(Such_Lauf) = "W" Then

                For Such_Lauf2 = 0 To 51
                    If StaZi_Gleis_X(Such_Lauf2) = 255 Then Exit For
                    If Not Such_Lauf = Such_Lauf2 And StaZi_GleisRicht(Such_Lauf2) = "W" Then
                    End If
                Next Such_Lauf2

            End If

        Next Such_Lauf

    End Sub

    Public Shared Sub P83_DienstplanKonfliktePruefen()

        Dim Such_Lauf, Such_Lauf1 As Byte
        Dim Weg_Lauf As Byte
        Dim Ausgabe As String
        Dim Alpha As Char
        Dim Helpstring As String
        Dim Einfgen As Boolean

        ' The neighbours checked for a 255 value follow the cell's symbol. Symbol 0 uses the
        ' horizontal neighbours. Symbol 2 uses one of the two diagonals, chosen by orientation 0
        ' or 3 versus any other value.
        If GlAnl_GleisSymbol(Posx, Posy) = 0 Then
            If GlAnl_GleisSymbol(Posx + 1, Posy) = 255 _
            Or GlAnl_GleisSymbol(Posx - 1, Posy) = 255 Then
                ' If P85 returns True, the warning path is taken instead of the plan search.
                P85_EinfuegungPruefen(Einfgen)
                If Einfgen Then GoTo Dienstplaneinfgenochmal
            End If
        End If

        If GlAnl_GleisSymbol(Posx, Posy) = 2 Then
            If GlAnl_Ausrichtung(Posx, Posy) = 0 Or GlAnl_Ausrichtung(Posx, Posy) = 3 Then
                If GlAnl_GleisSymbol(Posx + 1, Posy - 1) = 255 _
                Or GlAnl_GleisSymbol(Posx - 1, Posy + 1) = 255 Then
                    P85_EinfuegungPruefen(Einfgen)
                    If Einfgen Then GoTo Dienstplaneinfgenochmal
                End If
            Else
                If GlAnl_GleisSymbol(Posx + 1, Posy + 1) = 255 _
                Or GlAnl_GleisSymbol(Posx - 1, Posy - 1) = 255 Then
                    P85_EinfuegungPruefen(Einfgen)
                    If Einfgen Then GoTo Dienstplaneinfgenochmal
                End If
            End If

        End If

        ' Any change of the cell to or from symbol 3 or 12, or a changed orientation of a symbol
        ' 12 cell, takes the warning path. These checks run before the search, so such edits never
        ' produce the conflict message.
        If Symbol_Alt = 3 And Not GlAnl_GleisSymbol(Posx, Posy) = 3 Then GoTo Dienstplaneinfgenochmal
        If Not Symbol_Alt = 3 And GlAnl_GleisSymbol(Posx, Posy) = 3 Then GoTo Dienstplaneinfgenochmal
        If Symbol_Alt = 12 And Not GlAnl_GleisSymbol(Posx, Posy) = 12 Then GoTo Dienstplaneinfgenochmal
        If Not Symbol_Alt = 12 And GlAnl_GleisSymbol(Posx, Posy) = 12 Then GoTo Dienstplaneinfgenochmal

        If GlAnl_GleisSymbol(Posx, Posy) = 12 Then
            If Not Ausrichtung_Alt = GlAnl_Ausrichtung(Posx, Posy) Then
                GoTo Dienstplaneinfgenochmal
            End If
        End If

        ' For each stored plan, the search checks the start track, then each target track until a
        ' 255 marker (at most eight), and then every waypoint from 0 to DiPla_DimWeg. Waypoints
        ' have no end marker.
        For Such_Lauf = 0 To DiPla_Index - 1

            If StaZi_Gleis_X(DiPla_StartGleis(Such_Lauf)) = Posx And StaZi_Gleis_Y(DiPla_StartGleis(Such_Lauf)) = Posy Then GoTo Konflikt_gefunden

            For Such_Lauf1 = 0 To 7

                If DiPla_ZielGleise(Such_Lauf, Such_Lauf1) = 255 Then Exit For
                If StaZi_Gleis_X(DiPla_ZielGleise(Such_Lauf, Such_Lauf1)) = Posx And StaZi_Gleis_Y(DiPla_ZielGleise(Such_Lauf, Such_Lauf1)) = Posy Then GoTo Konflikt_gefunden

                For Weg_Lauf = 0 To DiPla_DimWeg
                    If DiPla_Weg_X(Such_Lauf, Such_Lauf1, Weg_Lauf) = Posx And DiPla_Weg_Y(Such_Lauf, Such_Lauf1, Weg_Lauf) = Posy Then GoTo Konflikt_gefunden
                Next Weg_Lauf

            Next Such_Lauf1

        Next Such_Lauf

        Exit Sub

Konflikt_gefunden:

        ' The message uses letters from P94. Targets are shown as "B+C" when DiPla_ZielGleisPlus
        ' is set, which uses only the first two. Otherwise they are comma-separated, as in
        ' "B,C,D".
        P94_BuchstabenKennungErmitteln(DiPla_StartGleis(Such_Lauf), Alpha)
        Ausgabe = Alpha

        P94_BuchstabenKennungErmitteln(DiPla_ZielGleise(Such_Lauf, 0), Alpha)
        Helpstring = Alpha

        If DiPla_ZielGleisPlus(Such_Lauf) = True Then
            Helpstring = Helpstring + "+"
            P94_BuchstabenKennungErmitteln(DiPla_ZielGleise(Such_Lauf, 1), Alpha)
            Helpstring = Helpstring + Alpha
        Else
            For Such_Lauf1 = 1 To 7
                If DiPla_ZielGleise(Such_Lauf, Such_Lauf1) = 255 Then Exit For
                P94_BuchstabenKennungErmitteln(DiPla_ZielGleise(Such_Lauf, Such_Lauf1), Alpha)
                Helpstring = Helpstring + "," + Alpha
            Next Such_Lauf1

        End If

        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "M"c
        Fehl_Code = "M-C01-P8301"
        Fehl_Detail = True
        ' The plan number is shown 1-based, so Such_Lauf 0 appears as "1".
        Fehl_Inserts(0) = (Such_Lauf + 1).ToString
        Fehl_Inserts(1) = Ausgabe
        Fehl_Inserts(2) = Helpstring
        P99_FehlerBehandlung()
        ' The jump leaves all loops, so only the first conflicting plan is reported and flagged.
        DiPlaLoeschZeilen(Such_Lauf) = True

        Exit Sub

Dienstplaneinfgenochmal:

        ' While KzDiPlaLoeschen stays True, later calls return here silently, so W-C01-P8302
        ' appears once per setting of the flag.
        If KzDiPlaLoeschen = True Then Exit Sub
        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "W"c
        Fehl_Code = "W-C01-P8302"
        Fehl_Detail = True
        P99_FehlerBehandlung()
        KzDiPlaLoeschen = True
        Exit Sub

    End Sub

End Class
