' Appends the current layout and service-plan tables, all held in shared fields of PlanEx_Main, to
' the file at GlAnl_PfadName as "Key=value" text lines. Most lines come from fixed-width templates
' whose placeholder characters are overwritten in place with the Mid statement, so every value
' lands at a known column. The order is fixed: track definitions, GBS exclusions, the street
' switch-module table, the plan index and conflict dimensions, node and switch references, then
' per plan entry its settings, targets, route steps, conflict lists and filters. Apart from the
' message fields Fehl_Art and Fehl_Code, which are set only when KzMeldung is True, the routine
' changes no shared state.
Partial Public Class PlanEx_Main

    '******************************************************************************
    '* Subb    : P66_DienstPlanErgaenzen                                          *
    '******************************************************************************
    Public Shared Sub P66_DienstPlanErgaenzen(ByVal KzMeldung As Boolean)

        ' Eight spaces, matching a blank fixed-width filter entry; together with vbNullString it
        ' marks the end of a plan's filter list in the last loop.
        Const Leer As String = "        "
        Dim fstr As System.IO.FileStream
        ' Declared As Object, so WriteLine and Close are resolved late at run time rather than
        ' checked at compile time.
        Dim sw As Object

        Dim StaZiGleis As String
        Dim DiPlaIndex As String
        Dim Dipla_ZielGleis As String
        Dim Dipla_Weg As String
        Dim Dipla_KonflDim As String
        Dim Dipla_KnoKonfKA As String
        Dim Dipla_KnoKonfKG As String
        Dim Dipla_KnoKonfK1 As String
        Dim Dipla_KnoKonfK2 As String
        Dim Dipla_WeiKonfKA As String
        Dim Dipla_WeiKonfKG As String
        Dim Dipla_WeiKonfK1 As String
        Dim Dipla_WeiKonfK2 As String
        Dim Dipla_PassZiKonfKA As String
        Dim Dipla_PassZiKonfKG As String
        Dim Dipla_PassZiKonfK1 As String
        Dim Dipla_PassZiKonfK2 As String
        Dim Dipla_KnoRef As String
        Dim Dipla_WeiRef As String
        ' z is Int16 and formats to three digits ("000") for plan and reference indexes; SkmIndex
        ' formats to five digits to match the street table count.
        Dim z As System.Int16
        Dim SkmIndex As System.Int16
        ' y and x are Byte (0 to 255), so the target and route loops, and every conflict dimension
        ' they run up to, must fit in a Byte.
        Dim y As Byte
        Dim x As Byte

        '-----------------------------------------------------------------------------
        '- Oeffnen der Datei GLEISANL.TXT                                            -
        '-----------------------------------------------------------------------------
        fstr = New System.IO.FileStream(GlAnl_PfadName, System.IO.FileMode.Append)
        ' FileMode.Append creates the file if it is missing and otherwise adds to its end, so each
        ' call adds a full further copy of this data. StreamWriter over a Stream writes UTF-8
        ' without a byte-order mark, and closing sw at the end also closes fstr.
        sw = New System.IO.StreamWriter(fstr)

        '-----------------------------------------------------------------------------
        '- Sichern des StaZi-Gleis-Arrays                                           -
        '-----------------------------------------------------------------------------
        StaZiGleis = "StaZiGleis=X=nnn,Y=nnn,Richtung=W"

        ' At most 52 track slots are read; the first slot whose X value is 255 ends the list, so
        ' tracks must be stored contiguously from slot 0.
        For z = 0 To 51                  'Maximale Gleisdefinition
            If StaZi_Gleis_X(z) = 255 Then Exit For

            'Gleisdefinition sachern
            StaZiGleis = "StaZiGleis=X=nnn,Y=nnn,Richtung=x"
            ' The template is 33 characters long: X fills columns 14-16, Y fills 20-22 and the
            ' direction fills column 33. For X=7, Y=12 and direction "R" the line becomes
            ' "StaZiGleis=X=007,Y=012,Richtung=R". The Mid statement never lengthens a string, so
            ' a value of four or more digits keeps only its first three.
            Mid(StaZiGleis, 14, 3) = StaZi_Gleis_X(z).ToString("000")     'X-Wert
            Mid(StaZiGleis, 20, 3) = StaZi_Gleis_Y(z).ToString("000")     'Y-Wert
            ' Only one character is copied here, because Mid is given a length of 1.
            Mid(StaZiGleis, 33, 1) = StaZi_GleisRicht(z)                  'Richtung

            'Signalzuweisungsanweisung sichern
            If StaZi_Signal(z) <> vbNullString Then
                ' Adds 65 spaces, bringing the line from 33 to 98 characters, because Mid cannot
                ' write past the current end of a string. This padding gives room for the signal
                ' fields that follow.
                StaZiGleis = StaZiGleis + "                                                                 "
                ' Layout after the padding: ",SigTyp=" in columns 34-41, the type letter in 42,
                ' ",Signal=" in 43-50, and the name from column 51.
                Mid(StaZiGleis, 34, 8) = ",SigTyp="
                'Signaltyp & Signaldefinition sichern
                If StaZi_SigKzFunc(z) = True Then
                    Mid(StaZiGleis, 42, 1) = "M"                    'Mast
                Else
                    Mid(StaZiGleis, 42, 1) = "E"                    'Schildsignal
                End If
                Mid(StaZiGleis, 43, 8) = ",Signal="
                ' The name is written at its trimmed length starting at column 51, so at most 48
                ' characters fit (columns 51-98). Unused padding stays in the line as trailing
                ' spaces.
                Mid(StaZiGleis, 51, Len(Trim(StaZi_Signal(z)))) = StaZi_Signal(z)           'Signalname
            End If

            ' A track with no signal gives a 33-character line; a track with a signal gives a
            ' 98-character line that includes trailing spaces.
            sw.WriteLine(StaZiGleis)

        Next

        '----------------------------------------------------------------------------
        '- Sichern des GBS_Ausschluss-Arrays                                        -
        '----------------------------------------------------------------------------
        For z = 0 To 51                                 'Maximale Gleisdefinition
            ' This loop checks every one of the 52 slots and ignores the 255 terminator used
            ' above. Each flagged slot is written as its two-digit number; slot 5, for example,
            ' gives "GBSAusschlGleis=05".
            If StaZi_GBS_Ausschluss(z) = True Then
                StaZiGleis = "GBSAusschlGleis=" & z.ToString("00")
                sw.WriteLine(StaZiGleis)
            End If
        Next

        '----------------------------------------------------------------------------
        '- Sichern der Strassen-Schaltmodul-Tabelle                                 -
        '----------------------------------------------------------------------------
        StaZiGleis = "AnzStrassenSKM=" & AnzSteuerGleise.ToString("00000")              'Strassenanzahl
        ' The count line is always written, even when it is zero ("AnzStrassenSKM=00000"), so a
        ' reader can always expect it.
        sw.WriteLine(StaZiGleis)

        ' The table is written only when there are street tracks. Within it, only entries holding
        ' "A" or "X" produce a line, and every other value is skipped.
        If AnzSteuerGleise <> 0 Then
            ' The loop runs from 0 up to and including WeiGruSt_SKM_Dim, with each index written
            ' as five digits. Index 42 holding "A", for example, gives "WchenGrdStMFuer=00042,A".
            For SkmIndex = 0 To WeiGruSt_SKM_Dim                            '0000 - 9999
                'Weichengrundstellungstabelle maskieren
                If WeichenGrundSt_SKM(SkmIndex) = "A" Then                             'Abzweig
                    StaZiGleis = "WchenGrdStMFuer=" & SkmIndex.ToString("00000") & ",A"
                    sw.WriteLine(StaZiGleis)
                End If

                ' An "X" entry is written with the code F, not X.
                If WeichenGrundSt_SKM(SkmIndex) = "X" Then                            'Freie Fahrt
                    StaZiGleis = "WchenGrdStMFuer=" & SkmIndex.ToString("00000") & ",F"
                    sw.WriteLine(StaZiGleis)
                End If
            Next SkmIndex
        End If

        '-----------------------------------------------------------------------------
        '- Feststellen der Dimension des DiPla_Index                                 -
        '-----------------------------------------------------------------------------
        StaZiGleis = "DienstPlanNextIndex=" & DiPla_Index.ToString("000")
        ' DiPla_Index is also the exclusive upper bound of the plan loop below. Plans 0 to
        ' DiPla_Index-1 are candidates, and an index of 0 writes no plan records.
        sw.WriteLine(StaZiGleis)

        ' These templates are reused for every record. Each later Mid call overwrites the same
        ' columns, so every field position must be written anew before each WriteLine. DiPlaIndex,
        ' ending in a comma, is the prefix of every per-plan line.
        DiPlaIndex = "DienstPlan=Index=nnn,"
        Dipla_ZielGleis = "ZielGleisIndex=nnn,"
        Dipla_Weg = "WegIndex=nnn,X=nnn,Y=nnn,N=n,M=n,S=n,V=x,W=x,R=x,K=nnn"
        Dipla_KonflDim = "K=nnn,nnn,nnn,nnn,W=nnn,nnn,nnn,nnn,P=nnn,nnn,nnn,nnn"
        Dipla_KnoKonfKA = "KKAIndex=nnn,KnotenNr=nnn"
        Dipla_KnoKonfKG = "KKGIndex=nnn,KnotenNr=nnn"
        Dipla_KnoKonfK1 = "KK1Index=nnn,KnotenNr=nnn"
        Dipla_KnoKonfK2 = "KK2Index=nnn,KnotenNr=nnn"
        Dipla_WeiKonfKA = "KWAIndex=nnn,WeicheNr=nnn"
        Dipla_WeiKonfKG = "KWGIndex=nnn,WeicheNr=nnn"
        Dipla_WeiKonfK1 = "KW1Index=nnn,WeicheNr=nnn"
        Dipla_WeiKonfK2 = "KW2Index=nnn,WeicheNr=nnn"
        Dipla_PassZiKonfKA = "KPAIndex=nnn,PassZiNr=nnn"
        Dipla_PassZiKonfKG = "KPGIndex=nnn,PassZiNr=nnn"
        Dipla_PassZiKonfK1 = "KP1Index=nnn,PassZiNr=nnn"
        Dipla_PassZiKonfK2 = "KP2Index=nnn,PassZiNr=nnn"
        Dipla_KnoRef = "KReIndex=nnn,KnoAnz=nnnn,KnoAX=nnn,KnoAY=nnn,KnoBX=nnn,KnoBY=nnn,KnoCX=nnn,KnoCY=nnn,KnoDX=nnn,KnoDY=nnn"
        Dipla_WeiRef = "WReIndex=nnn,WeiAnz=nnnn,WeiX=nnn,WeiY=nnn"

        ' Twelve dimensions in three groups of four: K (nodes) in columns 3, 7, 11 and 15, W
        ' (switches) in 21, 25, 29 and 33, and P (passive targets) in 39, 43, 47 and 51. Within
        ' each group the order is own list, common list, way 1 and way 2, and each value is three
        ' digits.
        Mid(Dipla_KonflDim, 3, 3) = DiPla_DimKnoten.ToString("000")
        Mid(Dipla_KonflDim, 7, 3) = DiPla_DimGemKnoten.ToString("000")
        Mid(Dipla_KonflDim, 11, 3) = DiPla_DimKnoWeg1.ToString("000")
        Mid(Dipla_KonflDim, 15, 3) = DiPla_DimKnoWeg2.ToString("000")
        Mid(Dipla_KonflDim, 21, 3) = DiPla_DimWeichen.ToString("000")
        Mid(Dipla_KonflDim, 25, 3) = DiPla_DimGemWeichen.ToString("000")
        Mid(Dipla_KonflDim, 29, 3) = DiPla_DimWeichWeg1.ToString("000")
        Mid(Dipla_KonflDim, 33, 3) = DiPla_DimWeichWeg2.ToString("000")
        Mid(Dipla_KonflDim, 39, 3) = DiPla_DimPassZie.ToString("000")
        Mid(Dipla_KonflDim, 43, 3) = DiPla_DimGemPassZie.ToString("000")
        Mid(Dipla_KonflDim, 47, 3) = DiPla_DimPassZieWeg1.ToString("000")
        Mid(Dipla_KonflDim, 51, 3) = DiPla_DimPassZieWeg2.ToString("000")

        '-----------------------------------------------------------------------------
        '- Feststellen der reelen Konfliktgroessen des DiPla_Index                   -
        '- sichern der tatsaechlich vorkommenden Konflikte (reelle Dimensionen)     -
        '-----------------------------------------------------------------------------
        StaZiGleis = "DienstPlanKonflDim=" & Dipla_KonflDim
        ' The twelve dimensions are written before any conflict entries, so a reader can size its
        ' arrays first.
        sw.WriteLine(StaZiGleis)

        '-----------------------------------------------------------------------------
        '- Sichern der Referenzweichenanzahl für DiPla-Basisroutinen                -
        '-----------------------------------------------------------------------------
        StaZiGleis = "DienstPlanAnzWeiRef=" & Wei_Dim.ToString("0000")
        ' The switch reference count is written as four digits, ahead of the WeichenReferenz
        ' lines.
        sw.WriteLine(StaZiGleis)

        '-----------------------------------------------------------------------------
        '- Sichern der Referenzknotenanzahl für DiPla-Basisroutinen                 -
        '-----------------------------------------------------------------------------
        StaZiGleis = "DienstPlanAnzKnoRef=" & Kno_Dim.ToString("0000")
        ' The node reference count is written as four digits, ahead of the KnotenReferenz lines.
        sw.WriteLine(StaZiGleis)

        '-----------------------------------------------------------------------------
        '- Bestimmen des maximalen Dimension der Knotenreferenz                     -
        '-----------------------------------------------------------------------------
        If Kno_Dim > 0 Then
            ' The loop includes Kno_Dim itself, and only nodes with more than one occurrence are
            ' written. When Kno_Dim is 0 the outer If skips the loop entirely, so entry 0 alone
            ' never produces a line.
            For z = 0 To Kno_Dim                 'Maximale Referenzknotendimensionen
                If Kno_AnzProKnoten(z) > 1 Then                     'Referenz vorhanden?
                    ' Column layout: index 10-12, count 21-24, then the X and Y pairs for A, B, C
                    ' and D at columns 32/42, 52/62, 72/82 and 92/102. Node 3 with a count of 2,
                    ' for example, begins "KnotenReferenz=KReIndex=003,KnoAnz=0002,KnoAX=".
                    Mid(Dipla_KnoRef, 10, 3) = z.ToString("000")
                    Mid(Dipla_KnoRef, 21, 4) = Kno_AnzProKnoten(z).ToString("0000")
                    Mid(Dipla_KnoRef, 32, 3) = Kno_LoeQA_PosX(z).ToString("000")
                    Mid(Dipla_KnoRef, 42, 3) = Kno_LoeQA_PosY(z).ToString("000")
                    Mid(Dipla_KnoRef, 52, 3) = Kno_LoeQB_PosX(z).ToString("000")
                    Mid(Dipla_KnoRef, 62, 3) = Kno_LoeQB_PosY(z).ToString("000")
                    Mid(Dipla_KnoRef, 72, 3) = Kno_LoeQC_PosX(z).ToString("000")
                    Mid(Dipla_KnoRef, 82, 3) = Kno_LoeQC_PosY(z).ToString("000")
                    Mid(Dipla_KnoRef, 92, 3) = Kno_LoeQD_PosX(z).ToString("000")
                    Mid(Dipla_KnoRef, 102, 3) = Kno_LoeQD_PosY(z).ToString("000")

                    StaZiGleis = "KnotenReferenz=" & Dipla_KnoRef
                    sw.WriteLine(StaZiGleis)
                End If
            Next z
        End If

        '-----------------------------------------------------------------------------
        '- Bestimmen des maximalen Dimension der Weichenreferenz                    -
        '-----------------------------------------------------------------------------
        If Wei_Dim > 0 Then
            ' Works the same way as the node references, running inclusive to Wei_Dim and writing
            ' only switches with a count above 1.
            For z = 0 To Wei_Dim                 'Maximale Referenzweichendimensionen
                If Wei_AnzProWeiche(z) > 1 Then                      'Referenz vorhanden?
                    ' Column layout: index 10-12, count 21-24, X 31-33 and Y 40-42, each
                    ' zero-padded.
                    Mid(Dipla_WeiRef, 10, 3) = z.ToString("000")
                    Mid(Dipla_WeiRef, 21, 4) = Wei_AnzProWeiche(z).ToString("0000")
                    Mid(Dipla_WeiRef, 31, 3) = Wei_PosX(z).ToString("000")
                    Mid(Dipla_WeiRef, 40, 3) = Wei_PosY(z).ToString("000")

                    StaZiGleis = "WeichenReferenz=" & Dipla_WeiRef
                    sw.WriteLine(StaZiGleis)
                End If
            Next z
        End If

        '-----------------------------------------------------------------------------
        '- Austesten des maximalen Dimension des DiPla_Index                         -
        '-----------------------------------------------------------------------------
        If DiPla_Index <> 0 Then
            ' Plan entries are written in index order. The first entry whose StartGleis is 255
            ' ends the loop, even if DiPla_Index is larger.
            For z = 0 To DiPla_Index - 1                 'Maximale Dienstplandefinition
                '------------------------------------------------------------------------
                '- Austesten, ob der Index gueltig ist?                               -
                '------------------------------------------------------------------------
                If DiPla_StartGleis(z) = 255 Then Exit For

                '------------------------------------------------------------------------
                '- Ja, Index gesetzt -> Routinen sichern                             -
                '------------------------------------------------------------------------
                '- Startgleis                                                           -
                '------------------------------------------------------------------------
                Mid(DiPlaIndex, 18, 3) = z.ToString("000")
                ' "DienstPlan=Index=" is 17 characters, so the index occupies columns 18-20. Plan
                ' 4 starting on track 12, for example, gives
                ' "DienstPlan=Index=004,StartGleis=012".
                StaZiGleis = DiPlaIndex & "StartGleis=" & DiPla_StartGleis(z).ToString("000")
                sw.WriteLine(StaZiGleis)

                '------------------------------------------------------------------------
                '- Alle Zielgleise fuer das Startgleis[z]                              -
                '------------------------------------------------------------------------
                '- ZielgleisPlus sichern                                              -
                StaZiGleis = DiPlaIndex & "ZielGleisPlus=" & DiPla_ZielGleisPlus(z)
                ' Values joined with & and no format string (such as ZielGleisPlus, ZweitWeg,
                ' RichtUmkehr, Prioritaet and the filters) appear in the default text form of
                ' their type, not at a fixed width.
                sw.WriteLine(StaZiGleis)
                '- Zweitrouten sichern                                                 -
                StaZiGleis = DiPlaIndex & "ZweitWeg=" & DiPla_ZweitWeg(z)
                sw.WriteLine(StaZiGleis)
                '- Richtungsumkehrflag sichern                                         -
                StaZiGleis = DiPlaIndex & "RichtUmkehr=" & DiPla_RichtUmkehr(z)
                sw.WriteLine(StaZiGleis)
                '- SetzVerzoegerung sichern                                            -
                StaZiGleis = DiPlaIndex & "Verzoegerung=" & DiPla_Verzoegerung(z).ToString("0000")
                ' Both delay values are written as four digits, padded with leading zeros.
                sw.WriteLine(StaZiGleis)
                '- WendeVerzoegerung sichern                                           -
                StaZiGleis = DiPlaIndex & "WendeVerz=" & DiPla_WendeVerz(z).ToString("0000")
                sw.WriteLine(StaZiGleis)
                '- Prioritaet sichern                                                  -
                StaZiGleis = DiPlaIndex & "Prioritaet=" & DiPla_Prioritaet(z)
                sw.WriteLine(StaZiGleis)
                '------------------------------------------------------------------------
                '- StandardFilter sichern                                              -
                StaZiGleis = DiPlaIndex & "StandardFilter=" & DiPla_StandFilter(z)
                sw.WriteLine(StaZiGleis)
                '------------------------------------------------------------------------
                '- RoutenFilter sichern                                                -
                StaZiGleis = DiPlaIndex & "RoutenFilter=" & DiPla_RoutenFilter(z)
                sw.WriteLine(StaZiGleis)
                '------------------------------------------------------------------------
                '- Signalhalt_SigTyp_Aufnahme                                          -
                StaZiGleis = DiPlaIndex & "SigStHalt=" & DiPla_SigStHalt(z).ToString("0")
                ' The "0" format forces at least one digit, and values of 10 or more produce more
                ' characters.
                sw.WriteLine(StaZiGleis)
                '------------------------------------------------------------------------
                '- Signalfahrt_SigTyp_Aufnahme                                         -
                StaZiGleis = DiPlaIndex & "SigStFahrt=" & DiPla_SigStFahrt(z).ToString("0")
                sw.WriteLine(StaZiGleis)
                '------------------------------------------------------------------------
                '- Signalfahrt Geschwindigkeit sichern                                 -
                StaZiGleis = DiPlaIndex & "Sigkmh=" & DiPla_Sigkmh(z).ToString("000")
                ' Speeds are written as three digits; the same applies to SigFokmh and StrKmh
                ' below.
                sw.WriteLine(StaZiGleis)
                '------------------------------------------------------------------------
                '- Sonderfahrt_SigTyp_Aufnahme                                         -
                StaZiGleis = DiPlaIndex & "SFoZiHalt=" & DiPla_SigStFoZiHalt(z).ToString("0")
                sw.WriteLine(StaZiGleis)
                '------------------------------------------------------------------------
                '- Sonderfahrt_SigTyp_Aufnahme                                         -
                StaZiGleis = DiPlaIndex & "SFoZiFahrt=" & DiPla_SigStFoZiFahrt(z).ToString("0")
                sw.WriteLine(StaZiGleis)
                '------------------------------------------------------------------------
                '- Sonderfahrt Geschwindigkeit sichern                                 -
                StaZiGleis = DiPlaIndex & "SigFokmh=" & DiPla_SigFokmh(z).ToString("000")
                sw.WriteLine(StaZiGleis)
                '------------------------------------------------------------------------
                '- Geschwindigkeitsdatensatz Sichern                                   -
                StaZiGleis = DiPlaIndex & "StrKmh=" & DiPla_StreGesch(z).ToString("000")
                sw.WriteLine(StaZiGleis)
                '------------------------------------------------------------------------
                '- Soundertweiterungen sichern?                                        -
                If DiPla_KzSoundH(z) = True Then
                    ' The sound lines are written only when their flags are set, so a plan record
                    ' may contain neither, one or both of them.
                    StaZiGleis = DiPlaIndex & "SoundH=" & DiPla_SoundNameH(z)
                    sw.WriteLine(StaZiGleis)
                End If

                If DiPla_KzSoundF(z) = True Then
                    StaZiGleis = DiPlaIndex & "SoundF=" & DiPla_SoundNameF(z)
                    sw.WriteLine(StaZiGleis)
                End If

                ' A plan has at most 8 target tracks, and a target value of 255 ends the list
                ' early.
                For y = 0 To 7
                    '------------------------------------------------------------------------
                    '- Maximale Zielgleisdefinition fuer das DiPla_StartGleis              -
                    If DiPla_ZielGleise(z, y) = 255 Then Exit For
                    '------------------------------------------------------------------------
                    '- Zielgleis sichern                                                   -
                    Mid(Dipla_ZielGleis, 16, 3) = y.ToString("000")
                    ' "ZielGleisIndex=" is 15 characters, so the target index sits at columns
                    ' 16-18. A full line looks like
                    ' "DienstPlan=Index=004,ZielGleisIndex=001,ZielGleis=020".
                    StaZiGleis = DiPlaIndex & Dipla_ZielGleis & "ZielGleis=" & DiPla_ZielGleise(z, y).ToString("000")
                    sw.WriteLine(StaZiGleis)
                    '------------------------------------------------------------------------
                    '- Maximale Wegdimension fuer DiPla_Weg() ermitteln                    -
                    For x = 0 To DiPla_DimWeg - 1
                        '--------------------------------------------------------------------
                        '- Index gesetzt? das Wegende ist mit dem Element X=255 definiert  -
                        Mid(Dipla_Weg, 10, 3) = x.ToString("000")
                        ' Route template layout: step index 10-12, X 16-18, Y 22-24, N 28, M 32, S
                        ' 36, V 40, W 44, R 48, and K at 52-54.
                        Mid(Dipla_Weg, 16, 3) = DiPla_Weg_X(z, y, x).ToString("000")
                        Mid(Dipla_Weg, 22, 3) = DiPla_Weg_Y(z, y, x).ToString("000")
                        ' Each of the Boolean flags N, M and S is written as "0" or "1".
                        If DiPla_Weg_N(z, y, x) = False Then
                            Mid(Dipla_Weg, 28, 1) = "0"
                        Else
                            Mid(Dipla_Weg, 28, 1) = "1"
                        End If
                        If DiPla_Weg_M(z, y, x) = False Then
                            Mid(Dipla_Weg, 32, 1) = "0"
                        Else
                            Mid(Dipla_Weg, 32, 1) = "1"
                        End If
                        If DiPla_Weg_S(z, y, x) = False Then
                            Mid(Dipla_Weg, 36, 1) = "0"
                        Else
                            Mid(Dipla_Weg, 36, 1) = "1"
                        End If
                        ' V, W and R each contribute only their first character, because the Mid
                        ' length here is 1.
                        Mid(Dipla_Weg, 40, 1) = DiPla_Weg_V(z, y, x)
                        Mid(Dipla_Weg, 44, 1) = DiPla_Weg_W(z, y, x)
                        Mid(Dipla_Weg, 48, 1) = DiPla_Weg_R(z, y, x)
                        'Strassenschaltmodulklasse
                        Mid(Dipla_Weg, 52, 3) = "000"
                        '--------------------------------------------------------------------
                        '- Weg sichern                                                     -
                        StaZiGleis = DiPlaIndex & Dipla_ZielGleis & Dipla_Weg
                        ' The step is written before the terminator test, so the step with X=255
                        ' is written too. A route with three steps, for example, produces four Weg
                        ' lines. If no terminator comes before DiPla_DimWeg, the loop stops after
                        ' the last step.
                        sw.WriteLine(StaZiGleis)
                        If DiPla_Weg_X(z, y, x) = 255 Then Exit For
                    Next x

                    '------------------------------------------------------------------------
                    '- Maximale Knotenkonfliktdimension feststellen                        -
                    For x = 0 To DiPla_DimKnoten
                        ' Zero marks an empty slot, so only nonzero conflict entries are written,
                        ' while the loop runs inclusive to DiPla_DimKnoten. Each of these
                        ' templates puts the slot index in columns 10-12 and the number in columns
                        ' 23-25.
                        If DiPla_KonfliktKnoten(z, y, x) <> 0 Then
                            Mid(Dipla_KnoKonfKA, 10, 3) = x.ToString("000")
                            Mid(Dipla_KnoKonfKA, 23, 3) = DiPla_KonfliktKnoten(z, y, x).ToString("000")
                            '--------------------------------------------------------------------
                            '- KnotenKA-Konflikteintrag vorhanden, Konflikt sichern            -
                            StaZiGleis = DiPlaIndex & Dipla_ZielGleis & Dipla_KnoKonfKA
                            sw.WriteLine(StaZiGleis)
                        End If
                    Next x

                    '------------------------------------------------------------------------
                    '- Maximale Konfliktdimension 4er-Knotenliste feststellen              -
                    'Die Konfliktliste 4er-Knoten wird 1 mal Pro DiPla_Definition abgesichert
                    If y = 0 Then
                        '- Filterweichenkonflikttabelle sichern                              -
                        For x = 0 To DiPla_DimGemKnoten
                            ' The common lists are indexed by plan only, not by target, so they
                            ' are written once, during the y=0 pass. These lines therefore always
                            ' carry the prefix ZielGleisIndex=000.
                            If DiPla_GemKnotenKonflikte(z, x) <> 0 Then
                                Mid(Dipla_KnoKonfKG, 10, 3) = x.ToString("000")
                                Mid(Dipla_KnoKonfKG, 23, 3) = DiPla_GemKnotenKonflikte(z, x).ToString("000")
                                '--------------------------------------------------------------------
                                '- Konflikteintrag vorhanden, Z,C-Konflikt sichern                 -
                                StaZiGleis = DiPlaIndex & Dipla_ZielGleis & Dipla_KnoKonfKG
                                sw.WriteLine(StaZiGleis)
                            End If
                        Next x
                    End If

                    '------------------------------------------------------------------------
                    '- KnoKonf-Weg1 sichern                                                -
                    For x = 0 To DiPla_DimKnoWeg1
                        ' Way-1 and way-2 conflicts are stored per plan and per target, like the
                        ' main node list, and they follow the same rule of writing nonzero entries
                        ' only.
                        If DiPla_KonfliktKnoWeg1(z, y, x) <> 0 Then
                            Mid(Dipla_KnoKonfK1, 10, 3) = x.ToString("000")
                            Mid(Dipla_KnoKonfK1, 23, 3) = DiPla_KonfliktKnoWeg1(z, y, x).ToString("000")
                            '--------------------------------------------------------------------
                            '- Weg1-Konflikteintrag vorhanden, Konflikt sichern                -
                            StaZiGleis = DiPlaIndex & Dipla_ZielGleis & Dipla_KnoKonfK1
                            sw.WriteLine(StaZiGleis)
                        End If
                    Next x

                    '------------------------------------------------------------------------
                    '- KnoKonf-Weg2 sichern                                                -
                    For x = 0 To DiPla_DimKnoWeg2
                        If DiPla_KonfliktKnoWeg2(z, y, x) <> 0 Then
                            Mid(Dipla_KnoKonfK2, 10, 3) = x.ToString("000")
                            Mid(Dipla_KnoKonfK2, 23, 3) = DiPla_KonfliktKnoWeg2(z, y, x).ToString("000")
                            '--------------------------------------------------------------------
                            '- Weg2-Konflikteintrag vorhanden, Konflikt sichern                -
                            StaZiGleis = DiPlaIndex & Dipla_ZielGleis & Dipla_KnoKonfK2
                            sw.WriteLine(StaZiGleis)
                        End If
                    Next x

                    '------------------------------------------------------------------------
                    '- Maximale Konfliktdimension Weichenliste feststellen                 -
                    For x = 0 To DiPla_DimWeichen
                        ' Switch conflicts follow the same layout as the node conflicts but use
                        ' the WeicheNr field, and they run inclusive to DiPla_DimWeichen.
                        If DiPla_KonfliktWeichen(z, y, x) <> 0 Then
                            Mid(Dipla_WeiKonfKA, 10, 3) = x.ToString("000")
                            Mid(Dipla_WeiKonfKA, 23, 3) = DiPla_KonfliktWeichen(z, y, x).ToString("000")
                            '------------------------------------------------------------------------
                            '- WeichenKA-Konflikteintrag vorhanden, Konflikt sichern               -
                            StaZiGleis = DiPlaIndex & Dipla_ZielGleis & Dipla_WeiKonfKA
                            sw.WriteLine(StaZiGleis)
                        End If
                    Next x


                    '------------------------------------------------------------------------
                    '- Maximale Konfliktdimension Gemeinsame Weichenliste feststellen      -
                    'Gemeinsame Weiche wird nur am Index[0] abgesichert
                    If y = 0 Then
                        '- Filterweichenkonflikttabelle sichern                              -
                        For x = 0 To DiPla_DimGemWeichen
                            ' Common switch conflicts, like the common node list, are emitted only
                            ' in the y=0 pass.
                            If DiPla_GemWeichenKonflikte(z, x) <> 0 Then
                                Mid(Dipla_WeiKonfKG, 10, 3) = x.ToString("000")
                                Mid(Dipla_WeiKonfKG, 23, 3) = DiPla_GemWeichenKonflikte(z, x).ToString("000")
                                '------------------------------------------------------------------------
                                '- Konflikteintrag vorhanden, Z,C-Konflikt sichern                -
                                StaZiGleis = DiPlaIndex & Dipla_ZielGleis & Dipla_WeiKonfKG
                                sw.WriteLine(StaZiGleis)
                            End If
                        Next x
                    End If

                    '------------------------------------------------------------------------
                    '- Maximale Weichen-Weg1-Konfliktdimension feststellen                 -
                    For x = 0 To DiPla_DimWeichWeg1
                        ' Switch way-1 entries run inclusive to DiPla_DimWeichWeg1, and only
                        ' nonzero slots are written.
                        If DiPla_KonfliktWeichWeg1(z, y, x) <> 0 Then
                            Mid(Dipla_WeiKonfK1, 10, 3) = x.ToString("000")
                            Mid(Dipla_WeiKonfK1, 23, 3) = DiPla_KonfliktWeichWeg1(z, y, x).ToString("000")
                            '--------------------------------------------------------------------
                            '- Weg1-Konflikteintrag vorhanden, Konflikt sichern                -
                            StaZiGleis = DiPlaIndex & Dipla_ZielGleis & Dipla_WeiKonfK1
                            sw.WriteLine(StaZiGleis)
                        End If
                    Next x

                    '------------------------------------------------------------------------
                    '- Maximale Weichen-Weg2-Konfliktdimension feststellen                 -
                    For x = 0 To DiPla_DimWeichWeg2
                        ' Switch way-2 entries run inclusive to DiPla_DimWeichWeg2, and only
                        ' nonzero slots are written.
                        If DiPla_KonfliktWeichWeg2(z, y, x) <> 0 Then
                            Mid(Dipla_WeiKonfK2, 10, 3) = x.ToString("000")
                            Mid(Dipla_WeiKonfK2, 23, 3) = DiPla_KonfliktWeichWeg2(z, y, x).ToString("000")
                            '--------------------------------------------------------------------
                            '- Weg2-Konflikteintrag vorhanden, Konflikt sichern                -
                            StaZiGleis = DiPlaIndex & Dipla_ZielGleis & Dipla_WeiKonfK2
                            sw.WriteLine(StaZiGleis)
                        End If
                    Next x

                    '------------------------------------------------------------------------
                    '- Maximale Konfliktdimension Passiver-Zielist feststellen             -
                    For x = 0 To DiPla_DimPassZie
                        ' Passive-target conflicts use the PassZiNr field and run inclusive to
                        ' DiPla_DimPassZie.
                        If DiPla_KonfliktPassZie(z, y, x) <> 0 Then
                            Mid(Dipla_PassZiKonfKA, 10, 3) = x.ToString("000")
                            Mid(Dipla_PassZiKonfKA, 23, 3) = DiPla_KonfliktPassZie(z, y, x).ToString("000")
                            '--------------------------------------------------------------------
                            '- Passive-Zielknoten Konflikteintrag vorhanden, Konflikt sichern  -
                            StaZiGleis = DiPlaIndex & Dipla_ZielGleis & Dipla_PassZiKonfKA
                            sw.WriteLine(StaZiGleis)
                        End If
                    Next x

                    '------------------------------------------------------------------------
                    '- Maximale Konfliktdimension Gemeinsamer-Passiver-Zielist feststellen -
                    'Gemein. Passiver-Zielknoten Konflikteintr. wird nur am Index[0] abgesichert
                    If y = 0 Then
                        '- Filterpassivezielkonflikttabelle sichern                          -
                        For x = 0 To DiPla_DimGemPassZie
                            ' Common passive-target conflicts are written only once per plan,
                            ' during the y=0 pass.
                            If DiPla_GemPassZieKonflikte(z, x) <> 0 Then
                                Mid(Dipla_PassZiKonfKG, 10, 3) = x.ToString("000")
                                Mid(Dipla_PassZiKonfKG, 23, 3) = DiPla_GemPassZieKonflikte(z, x).ToString("000")
                                '--------------------------------------------------------------------
                                '- Konflikteintrag vorhanden, Z,C-Konflikt sichern                 -
                                StaZiGleis = DiPlaIndex & Dipla_ZielGleis & Dipla_PassZiKonfKG
                                sw.WriteLine(StaZiGleis)
                            End If
                        Next x
                    End If

                    '------------------------------------------------------------------------
                    '- Maximale Konfliktdimension Passiver-Zielweg1-Eintrag feststellen    -
                    For x = 0 To DiPla_DimPassZieWeg1
                        ' Passive-target way-1 entries run inclusive to DiPla_DimPassZieWeg1,
                        ' writing nonzero slots only.
                        If DiPla_KonfliktPassZieWeg1(z, y, x) <> 0 Then
                            Mid(Dipla_PassZiKonfK1, 10, 3) = x.ToString("000")
                            Mid(Dipla_PassZiKonfK1, 23, 3) = DiPla_KonfliktPassZieWeg1(z, y, x).ToString("000")
                            '--------------------------------------------------------------------
                            '- Weg1-Konflikteintrag vorhanden, Konflikt sichern                -
                            StaZiGleis = DiPlaIndex & Dipla_ZielGleis & Dipla_PassZiKonfK1
                            sw.WriteLine(StaZiGleis)
                        End If
                    Next x

                    '------------------------------------------------------------------------
                    '- Maximale Konfliktdimension Passiver-Zielweg2-Eintrag feststellen    -
                    For x = 0 To DiPla_DimPassZieWeg2
                        ' Passive-target way-2 entries run inclusive to DiPla_DimPassZieWeg2,
                        ' writing nonzero slots only.
                        If DiPla_KonfliktPassZieWeg2(z, y, x) <> 0 Then
                            Mid(Dipla_PassZiKonfK2, 10, 3) = x.ToString("000")
                            Mid(Dipla_PassZiKonfK2, 23, 3) = DiPla_KonfliktPassZieWeg2(z, y, x).ToString("000")
                            '--------------------------------------------------------------------
                            '- Weg2-Konflikteintrag vorhanden, Konflikt sichern                -
                            StaZiGleis = DiPlaIndex & Dipla_ZielGleis & Dipla_PassZiKonfK2
                            sw.WriteLine(StaZiGleis)
                        End If
                    Next x
                Next y

                '-----------------------------------------------------------------------------
                '- Filter sichern                                                           -
                For y = 0 To DiPla_DimFilter
                    '------------------------------------------------------------------------
                    '- Ende des Datenblocks erkennen?                                     -
                    If (DiPla_Filter(z, y) = Leer Or DiPla_Filter(z, y) = vbNullString) Then Exit For

                    ' Filters come after all target blocks and carry only the plan prefix. The
                    ' list ends at the first entry that is eight spaces or empty, or after
                    ' DiPla_DimFilter inclusive.
                    StaZiGleis = DiPlaIndex & "Filter=" & DiPla_Filter(z, y)        'Objektname
                    sw.WriteLine(StaZiGleis)
                Next y
            Next z
        End If

        '-----------------------------------------------------------------------------
        '- Datei abschliessen                                                        -
        '-----------------------------------------------------------------------------
        sw.Close()

        '-----------------------------------------------------------------------------
        '- PlanErgaenzunges wurde durchlaufen und die Datei abgesichert, Meldung     -
        '- ausdrucken?                                                               -
        '-----------------------------------------------------------------------------
        If KzMeldung = True Then
            ' This runs only after the file has been closed. The message fields are set between
            ' the two calls, so P99_FehlerBehandlung sees Fehl_Art "H" and Fehl_Code "H-C01-P6600"
            ' after P98_FehlerBehandlungGrundstellen has run.
            Call P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "H"c
            Fehl_Code = "H-C01-P6600"
            Call P99_FehlerBehandlung()
        End If

    End Sub
End Class
