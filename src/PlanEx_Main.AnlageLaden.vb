' Reads a layout file line by line into the shared state of PlanEx_Main and then recomputes the
' derived layout values. Each line is split into a key and a value; simple keys set single fields,
' and record keys are decoded by fixed character columns into arrays indexed by track position,
' DienstPlan number, contact number and so on. Some array sizes are set by earlier header records
' (AnzStrassenSKM, DienstPlanKonflDim, DienstPlanAnzKnoRef, DienstPlanAnzWeiRef), so those must
' come before the records that fill them. An unknown key or an empty contact function stops the
' read with an error report; the post-processing after label Err4 still runs. Files whose version
' text starts with "MTS" get defaults and column offsets of their own, and outside KzAutoForm they
' end with the Form16 dialog.
Imports System.IO

Partial Public Class PlanEx_Main
#Region "Anlagen aus Datei einlesen"
    ''' <summary>
    ''' Loads the file named by P53_AnlaName; FName is only compared with "F12" to decide whether
    ''' the message for old MTS contact records is shown. Results go to shared fields, not to a
    ''' return value, and KzGeneralStop is set when reading stopped on an error.
    ''' </summary>
    Public Shared Sub P53_AnlagenLaden(ByVal P53_AnlaName As String, ByVal FName As String)
        Dim Sr As StreamReader, Zeile As String, Schluessel As String, Wert As String
        Dim StaZiKzFirst As Boolean, KzOldAnlVersion As Boolean, DummyWert As Object
        Dim Glxy As Int16, Ind2 As Byte, SKMInd As Int16, StrZiInd As Byte, AdrSKS As Byte, WegInd As Byte
        Dim DiPlaGemZiele As Byte = 0, DiPlaWeg2Ziele As Byte = 0, DiPlaLaufIndex As Byte, DiPlaStartN As Byte
        Dim WKZielInd As Byte, DiAnpaFilter As Byte, DiParm As String, ZielParm As String
        Dim VorgName As String, DimExpFehler As String, ExportForm As Form16

        ' DiPlaStartN and WKZielInd start at 255 so that the first DienstPlan record and its first
        ' target index differ from the "previous" value and trigger their resets.
        DiPlaLaufIndex = 0
        DiPlaStartN = 255
        WKZielInd = 255
        StrZiInd = 0
        StaZiKzFirst = False
        KzOldAnlVersion = False

        ' Clears the DienstPlan data before anything is read, so nothing from a previously loaded
        ' file survives; the same call is repeated at the end after the Form16 dialog.
        P55_DienstPlanLoeschen(True)
        ' The lamp records (LaterneNr) are counted afresh for each file read.
        Lat_Ind = 0
        KzRel1X_Anlage = False
        ' ExportErfolgt goes back to False here and only a DienstPlanKonflDim record sets it to
        ' True again.
        ExportErfolgt = False
        ' The reader is opened before the Try, so a failure to open propagates at once with
        ' nothing left to close.
        Sr = File.OpenText(P53_AnlaName)
        Try
        ' Peek returns -1 at end of file, so the loop runs once per remaining line, including
        ' empty ones.
        Do While Sr.Peek() > -1
            Zeile = Sr.ReadLine
            ' P45_ParmSeparieren fills Schluessel and Wert from the line; all dispatch below is on
            ' Schluessel, with the record keys handled in the Case Else chain.
            P45_ParmSeparieren(Zeile, Schluessel, Wert)
            Select Case Schluessel
                Case "Name"
                    GlAnl_Name = Wert
                Case "Stil"
                    GlAnl_Stil = Wert
                Case "StilId"
                    GlAnl_StilId = Wert
                Case "Oberleitung"
                    ' CType to Boolean accepts text such as "True" or "False"; text it cannot
                    ' convert throws, which reaches the Catch below.
                    GlAnl_Oberleitung = CType(Wert, Boolean)
                Case "GlHoehe"
                    GlAnl_GlHoehe = CType(Wert, Int16)
                Case "Winkel"
                    ' Convert.ToSingle and Convert.ToDecimal parse with the current culture
                    ' settings, so the decimal separator in the file matters.
                    GlAnl_Winkel = Convert.ToSingle(Wert)
                Case "Abstand"
                    GlAnl_Abstand = Convert.ToSingle(Wert)
                Case "Radius"
                    GlAnl_Radius = Convert.ToSingle(Wert)
                Case "LaengeObj"
                    P54_KommaPunktWandlung(Wert)
                    ' The stored value is the file value divided by 100, e.g. "1250" becomes 12.5;
                    ' LaengeMax, LaengeWarnung, BreiteMax and BreiteWarnung are scaled the same
                    ' way.
                    GlAnl_LaengeObj = Convert.ToDecimal(Wert) / 100
                Case "LaengeBahnst"
                    P54_KommaPunktWandlung(Wert)
                    ' Unlike LaengeObj the result is converted to Int16, and VB rounds half to
                    ' even: 1250 gives 12.5 and then 12, while 1350 gives 13.5 and then 14.
                    GlAnl_LaengeBahnst = CType(Convert.ToDecimal(Wert) / 100, Int16)
                Case "LaengeMax"
                    P54_KommaPunktWandlung(Wert)
                    GlAnl_LaengeMax = Convert.ToDecimal(Wert) / 100
                Case "LaengeWarnKz"
                    GlAnl_LaengeWarnKz = CType(Wert, Boolean)
                Case "LaengeWarnung"
                    P54_KommaPunktWandlung(Wert)
                    GlAnl_LaengeWarnung = Convert.ToDecimal(Wert) / 100
                Case "BreiteMax"
                    P54_KommaPunktWandlung(Wert)
                    GlAnl_BreiteMax = Convert.ToDecimal(Wert) / 100
                Case "BreiteWarnKZ"
                    GlAnl_BreiteWarnKz = CType(Wert, Boolean)
                Case "BreiteWarnung"
                    P54_KommaPunktWandlung(Wert)
                    GlAnl_BreiteWarnung = Convert.ToDecimal(Wert) / 100
                Case "GlxLow"
                    ' Byte fields take 0 to 255; a larger or negative value throws an
                    ' OverflowException that ends the load through the Catch.
                    Glx_Low = CType(Wert, Byte)
                Case "GlxHigh"
                    Glx_High = CType(Wert, Byte)
                Case "GlyLow"
                    Gly_Low = CType(Wert, Byte)
                Case "GlyHigh"
                    Gly_High = CType(Wert, Byte)
                Case "Posx"
                    Posx = CType(Wert, Byte)
                Case "Posy"
                    Posy = CType(Wert, Byte)
                Case "PosxAlt"
                    Posx_Alt = CType(Wert, Byte)
                Case "PosyAlt"
                    Posy_Alt = CType(Wert, Byte)
                Case "AnzGleiseAkt"
                    GlAnl_AnzGleiseAkt = CType(Wert, Int16)
                Case "LaengeAkt"
                    P54_KommaPunktWandlung(Wert)
                    ' LaengeAkt and BreiteAkt are divided by 1000, not 100, e.g. "2500" becomes
                    ' 2.5.
                    GlAnl_LaengeAkt = Convert.ToDecimal(Wert) / 1000
                Case "BreiteAkt"
                    P54_KommaPunktWandlung(Wert)
                    GlAnl_BreiteAkt = Convert.ToDecimal(Wert) / 1000
                Case "AnzBahnst"
                    GlAnl_AnzBahnst_XAchse = CType(Wert, Byte)
                Case "AnzSKS"
                    DummyWert = 0
                Case "AnzSKR"
                    DummyWert = 0
                Case "AnzSKM"
                    DummyWert = 0
                Case "AnzSX"
                    AnzSX_Aktuell = CType(Wert, Byte)
                Case "AnzSY"
                    AnzSY_Aktuell = CType(Wert, Byte)
                Case "GrAnzElemente"
                    DummyWert = CType(Wert, Byte)
                Case "BauAuspraegung"
                    BauAuspraegung = CType(Wert, Byte)
                Case "SigNameE"
                    SigName_E = Wert
                Case "SigNameA"
                    SigName_A = Wert
                Case "SigNameKoE"
                    SigName_KoE = Wert
                Case "SigNameKoA"
                    SigName_KoA = Wert
                Case "SigNameUnsi"
                    SigName_Unsi = Wert
                Case "GBSDiAnalogie"
                    GlAnl_GBS_DiPlaAnalogie = CType(Wert, Boolean)
                Case "Version"
                    Anlage_Version = Wert
                    ' A version starting with "V" gets the prefix "MTS000-", e.g. "V1.07" becomes
                    ' "MTS000-V1.07"; any version then starting with "MTS" marks the file as
                    ' KzRel1X_Anlage, which later changes how contacts are read and triggers the
                    ' Form16 dialog.
                    If Mid$(Wert, 1, 1) = "V" Then
                        Anlage_Version = "MTS000" & "-" & Wert
                    Else
                        Anlage_Version = Wert
                    End If
                    If Mid$(Anlage_Version, 1, 3) = "MTS" Then
                        KzRel1X_Anlage = True
                    End If
                Case Else
                    ' §§§ Gleisbild ' §§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§
                    If Schluessel = "GleisSymbol" Then
                        ' GleisSymbol values are fixed-column: the first index comes from columns
                        ' 3 to 5, the second from 9 to 11, the symbol from 17 to 18 and the
                        ' orientation from column 25.
                        Glxy = CType(Mid$(Wert, 3, 3), Int16) : Ind2 = CType(Mid$(Wert, 9, 3), Byte)
                        GlAnl_GleisSymbol(Glxy, Ind2) = CType(Mid$(Wert, 17, 2), Byte)
                        GlAnl_Ausrichtung(Glxy, Ind2) = CType(Mid$(Wert, 25, 1), Byte)
                        ' This remapping depends on Anlage_Version, so it only works if the
                        ' Version line comes before the GleisSymbol lines.
                        If GlAnl_GleisSymbol(Glxy, Ind2) = 12 Then ' VSicht-Linien und Bahnübergänge hier nur als "drehbar" 
                            ' For symbol 12 in PLX260 or PLX270 files, orientation 1 becomes 0 and
                            ' 3 becomes 2; 0 and 2 stay as they are.
                            If Mid$(Anlage_Version, 1, 6) = "PLX260" Or Mid$(Anlage_Version, 1, 6) = "PLX270" Then
                                Select Case GlAnl_Ausrichtung(Glxy, Ind2)   ' Achtung MTS-Symbolik ist hier:
                                    Case 1 : GlAnl_Ausrichtung(Glxy, Ind2) = 0     ' der verwendeten zweiten um drei Stufen verdreht
                                    Case 3 : GlAnl_Ausrichtung(Glxy, Ind2) = 2
                                End Select
                            End If
                        End If
                        GlAnl_Markiert(Glxy, Ind2) = CType(Mid$(Wert, 32, 1), Byte)
                        GlAnl_FehlerNr(Glxy, Ind2) = CType(Mid$(Wert, 39, 3), Byte)
                        GlAnl_StartZiel(Glxy, Ind2) = CType(Mid$(Wert, 53, 3), Byte)
                        ' Only the character "1" in column 74 marks a target; any other character,
                        ' or a line shorter than 74, gives False.
                        If Mid$(Wert, 74, 1) = "1" Then
                            GlAnl_Ziel(Glxy, Ind2) = True
                        Else
                            GlAnl_Ziel(Glxy, Ind2) = False
                        End If
                        ' MTS lines keep the switch id and start value five columns further left
                        ' than other files (100 and 122 instead of 105 and 127) and carry no lamp,
                        ' node, track number or DKW fields, so those get fixed defaults.
                        If Mid$(Anlage_Version, 1, 3) = "MTS" Then
                            GlAnl_LfdWeicheId(Glxy, Ind2) = CType(Mid$(Wert, 100, 3), Int16)
                            GlAnl_Start(Glxy, Ind2) = CType(Mid$(Wert, 122, 1), Byte)
                            ' In MTS files symbols 12 and 13 are both stored as 14.
                            If GlAnl_GleisSymbol(Glxy, Ind2) = 12 Or GlAnl_GleisSymbol(Glxy, Ind2) = 13 _
                                                                        Then GlAnl_GleisSymbol(Glxy, Ind2) = 14
                            GlAnl_Laterne(Glxy, Ind2) = "AAAA----"
                            GlAnl_Knoten(Glxy, Ind2) = "------------"
                            GlAnl_GleisNummer(Glxy, Ind2) = 0
                            GlAnl_DKWLat(Glxy, Ind2) = "A"c
                            GlAnl_DKWLatNr(Glxy, Ind2) = 0
                        Else
                            GlAnl_LfdWeicheId(Glxy, Ind2) = CType(Mid$(Wert, 105, 3), Int16)
                            GlAnl_Start(Glxy, Ind2) = CType(Mid$(Wert, 127, 1), Byte)
                            ' The fields after column 135 are optional; each is read only if the
                            ' line is long enough, otherwise a default is used, so shorter lines
                            ' written by older versions still load.
                            If Len(Wert) > 135 Then
                                GlAnl_Laterne(Glxy, Ind2) = Mid$(Wert, 137, 8)
                            Else
                                GlAnl_Laterne(Glxy, Ind2) = "AAAA----"
                            End If
                            If Len(Wert) > 150 Then
                                GlAnl_GleisNummer(Glxy, Ind2) = CType(Mid$(Wert, 154, 5), Int16)
                            Else
                                GlAnl_GleisNummer(Glxy, Ind2) = 0
                            End If
                            If Len(Wert) > 170 Then : GlAnl_GleisNrBlock(Glxy, Ind2) = CType(Mid$(Wert, 172, 5), Int16)
                            Else : GlAnl_GleisNrBlock(Glxy, Ind2) = 0
                            End If
                            ' 28.11.08 §§§5
                            If Len(Wert) > 178 Then : GlAnl_DKWLat(Glxy, Ind2) = CType(Mid$(Wert, 185, 1), Char)
                                ' DKWLat comes from column 185 and DKWLatNr from columns 196 to
                                ' 199, both only when the line is longer than 178 characters.
                                GlAnl_DKWLatNr(Glxy, Ind2) = CType(Mid$(Wert, 196, 4), Int16)
                            Else
                                GlAnl_DKWLat(Glxy, Ind2) = "A"c : GlAnl_DKWLatNr(Glxy, Ind2) = 0
                            End If
                            ' 28.11.08 §§§5
                        End If

                        ' §§§ Endgleise ' §§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§
                    ElseIf Schluessel = "EndGleiseOst" Then
                        ' EndGleiseOst and EndGleiseWest both take the index from columns 1 to 3
                        ' and the value from columns 5 to 7.
                        Glxy = CType(Mid$(Wert, 1, 3), Int16) : GlAnl_EndGleiseOst(Glxy) = CType(Mid$(Wert, 5, 3), Byte)
                    ElseIf Schluessel = "EndGleiseWest" Then
                        Glxy = CType(Mid$(Wert, 1, 3), Int16) : GlAnl_EndGleiseWest(Glxy) = CType(Mid$(Wert, 5, 3), Byte)

                        ' §§§ Standort- und Ziel- /Rangier- /Kontaktpunkt - Gleise  
                    ElseIf Schluessel = "StaZiGleis" Then
                        ' StaZiKzFirst records that position or DienstPlan data was present; it
                        ' feeds the warning check after loading.
                        StaZiKzFirst = True
                        StaZi_Gleis_X(StrZiInd) = CType(Mid$(Wert, 3, 3), Byte) : StaZi_Gleis_Y(StrZiInd) = CType(Mid$(Wert, 9, 3), Byte)
                        ' Short StaZiGleis lines carry only coordinates; longer ones add the
                        ' direction (column 22), an "M" flag (column 31) and the signal name,
                        ' which is everything from column 40 on, trimmed.
                        If Len(Wert) > 12 Then
                            StaZi_GleisRicht(StrZiInd) = CType(Mid$(Wert, 22, 1), Char)
                            If Mid$(Wert, 31, 1) = "M" Then
                                StaZi_SigKzFunc(StrZiInd) = True
                            Else
                                StaZi_SigKzFunc(StrZiInd) = False
                            End If
                            StaZi_Signal(StrZiInd) = Trim$(Mid$(Wert, 40, Len(Wert) - 39))
                        End If
                        ' StrZiInd is a Byte, so StaZiGleis lines fill consecutive slots in file
                        ' order starting at 0.
                        StrZiInd += 1

                        ' §§§ GBS-Ausschluss-Gleise ' §§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§
                    ElseIf Schluessel = "GBSAusschlGleis" Then
                        ' The index here is only two characters wide, columns 1 and 2.
                        Glxy = CType(Mid$(Wert, 1, 2), Int16) : StaZi_GBS_Ausschluss(Glxy) = True
                    ElseIf Schluessel = "AnzStrassenSKM" Then
                        ' ReDim without Preserve discards any previous WeichenGrundSt_SKM contents
                        ' and makes indexes 0 to SKMInd valid, so AnzStrassenSKM must precede the
                        ' WchenGrdStMFuer lines.
                        SKMInd = CType(Wert, Int16) : ReDim WeichenGrundSt_SKM(SKMInd)
                        AnzStrassen_SKM = SKMInd
                    ElseIf Schluessel = "AnzStrassenSKS" Then
                        DummyWert = 0
                    ElseIf Schluessel = "WchenGrdStMFuer" Then
                        ' A value shorter than 5 characters is the index alone and gets the
                        ' default "A"c; otherwise the index is in columns 1 to 5 and the character
                        ' in column 7.
                        If Len(Wert) < 5 Then
                            SKMInd = CType(Wert, Int16) : WeichenGrundSt_SKM(SKMInd) = "A"c
                        Else
                            SKMInd = CType(Mid$(Wert, 1, 5), Int16) : WeichenGrundSt_SKM(SKMInd) = CType(Mid$(Wert, 7, 1), Char)
                        End If
                    ElseIf Schluessel = "WchenGrdStSFuer" Then
                        DummyWert = 0

                        ' §§§ Dienstpläne ' §§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§
                    ElseIf Schluessel = "DienstPlanNextIndex" Then
                        ' DiPla_Index comes from the file header; its being non-zero is part of
                        ' the warning condition after loading.
                        StaZiKzFirst = True : DiPla_Index = CType(Wert, Int16)

                    ElseIf Schluessel = "DienstPlanKonflDim" Then
                        ExportErfolgt = True ' Dann Anlagen-interne Dimensionierung hier nicht vornehmen !
                        ' Twelve size values are read from fixed columns in four groups; each
                        ' sizes the last dimension of the matching conflict arrays below.
                        DiPla_DimKnoten = CType(Mid$(Wert, 3, 3), Byte) : DiPla_DimGemKnoten = CType(Mid$(Wert, 7, 3), Byte)
                        DiPla_DimKnoWeg1 = CType(Mid$(Wert, 11, 3), Byte) : DiPla_DimKnoWeg2 = CType(Mid$(Wert, 15, 3), Byte)
                        DiPla_DimWeichen = CType(Mid$(Wert, 21, 3), Byte) : DiPla_DimGemWeichen = CType(Mid$(Wert, 25, 3), Byte)
                        DiPla_DimWeichWeg1 = CType(Mid$(Wert, 29, 3), Byte) : DiPla_DimWeichWeg2 = CType(Mid$(Wert, 33, 3), Byte)
                        DiPla_DimPassZie = CType(Mid$(Wert, 39, 3), Byte) : DiPla_DimGemPassZie = CType(Mid$(Wert, 43, 3), Byte)
                        DiPla_DimPassZieWeg1 = CType(Mid$(Wert, 47, 3), Byte) : DiPla_DimPassZieWeg2 = CType(Mid$(Wert, 51, 3), Byte)
                        ' The first dimension 100 is indexed by the DienstPlan number and the
                        ' middle dimension 7 by the target index, so these records only fit plan
                        ' numbers up to 100 and target indexes up to 7; every ReDim also clears
                        ' earlier contents, so this line must come before the conflict records.
                        ReDim DiPla_KonfliktKnoten(100, 7, DiPla_DimKnoten) : ReDim DiPla_GemKnotenKonflikte(100, DiPla_DimGemKnoten)
                        ReDim DiPla_KonfliktKnoWeg1(100, 7, DiPla_DimKnoWeg1) : ReDim DiPla_KonfliktKnoWeg2(100, 7, DiPla_DimKnoWeg2)
                        ReDim DiPla_KonfliktWeichen(100, 7, DiPla_DimWeichen) : ReDim DiPla_KonfliktWeiStat(100, 7, DiPla_DimWeichen)
                        ReDim DiPla_KonfliktWeiRich(100, 7, DiPla_DimWeichen) : ReDim DiPla_KonfliktWeiVerz(100, 7, DiPla_DimWeichen)
                        ReDim DiPla_KonfliktWeiSymb(100, 7, DiPla_DimWeichen) : ReDim DiPla_KonfliktWeiAusr(100, 7, DiPla_DimWeichen)
                        ReDim DiPla_GemWeichenKonflikte(100, DiPla_DimGemWeichen) : ReDim DiPla_GemWeiKonStat(100, DiPla_DimGemWeichen)
                        ReDim DiPla_GemWeiKonRich(100, DiPla_DimGemWeichen) : ReDim DiPla_GemWeiKonVerz(100, DiPla_DimGemWeichen)
                        ReDim DiPla_GemWeiKonSymb(100, DiPla_DimGemWeichen) : ReDim DiPla_GemWeiKonAusr(100, DiPla_DimGemWeichen)
                        ReDim DiPla_KonfliktWeichWeg1(100, 7, DiPla_DimWeichWeg1) : ReDim DiPla_KonfliktWeiStatWeg1(100, 7, DiPla_DimWeichWeg1)
                        ReDim DiPla_KonfliktWeiRichWeg1(100, 7, DiPla_DimWeichWeg1) : ReDim DiPla_KonfliktWeiVerzWeg1(100, 7, DiPla_DimWeichWeg1)
                        ReDim DiPla_KonfliktWeiSymbWeg1(100, 7, DiPla_DimWeichWeg1) : ReDim DiPla_KonfliktWeiAusrWeg1(100, 7, DiPla_DimWeichWeg1)
                        ReDim DiPla_KonfliktWeichWeg2(100, 7, DiPla_DimWeichWeg2) : ReDim DiPla_KonfliktWeiStatWeg2(100, 7, DiPla_DimWeichWeg2)
                        ReDim DiPla_KonfliktWeiRichWeg2(100, 7, DiPla_DimWeichWeg2) : ReDim DiPla_KonfliktWeiVerzWeg2(100, 7, DiPla_DimWeichWeg2)
                        ReDim DiPla_KonfliktWeiSymbWeg2(100, 7, DiPla_DimWeichWeg2) : ReDim DiPla_KonfliktWeiAusrWeg2(100, 7, DiPla_DimWeichWeg2)
                        ReDim DiPla_KonfliktPassZie(100, 7, DiPla_DimPassZie) : ReDim DiPla_GemPassZieKonflikte(100, DiPla_DimGemPassZie)
                        ReDim DiPla_KonfliktPassZieWeg1(100, 7, DiPla_DimPassZieWeg1) : ReDim DiPla_KonfliktPassZieWeg2(100, 7, DiPla_DimPassZieWeg2)

                    ElseIf Schluessel = "DienstPlanAnzKnoRef" Then
                        ' Kno_Dim sizes all Kno_ arrays to indexes 0 to Kno_Dim and is also copied
                        ' to KnotenAnzGes; KnotenReferenz records need this line first.
                        Kno_Dim = CType(Mid$(Wert, 1, 4), Int16) : KnotenAnzGes = Kno_Dim
                        ReDim Kno_AnzProKnoten(Kno_Dim) : ReDim Kno_LoeQA_PosX(Kno_Dim) : ReDim Kno_LoeQA_PosY(Kno_Dim)
                        ReDim Kno_LoeQB_PosX(Kno_Dim) : ReDim Kno_LoeQB_PosY(Kno_Dim)
                        ReDim Kno_LoeQC_PosX(Kno_Dim) : ReDim Kno_LoeQC_PosY(Kno_Dim)
                        ReDim Kno_LoeQD_PosX(Kno_Dim) : ReDim Kno_LoeQD_PosY(Kno_Dim) : ReDim Kno_KzFrei(Kno_Dim)
                    ElseIf Schluessel = "DienstPlanAnzWeiRef" Then
                        ' Wei_Dim sizes the Wei_ arrays the same way and must come before the
                        ' WeichenReferenz records.
                        Wei_Dim = CType(Mid$(Wert, 1, 4), Int16)
                        ReDim Wei_AnzProWeiche(Wei_Dim) : ReDim Wei_FahrSchema(Wei_Dim) : ReDim Wei_Symbol(Wei_Dim) : ReDim Wei_Ausrichtung(Wei_Dim)
                        ReDim Wei_PosX(Wei_Dim) : ReDim Wei_PosY(Wei_Dim) : ReDim Wei_Status(Wei_Dim) : ReDim Wei_KzFrei(Wei_Dim)

                    ElseIf Schluessel = "KnotenReferenz" Then : Glxy = CType(Mid$(Wert, 10, 3), Int16)
                        ' The node index is taken from columns 10 to 12; the four position pairs
                        ' then follow at steps of ten columns.
                        Kno_AnzProKnoten(Glxy) = CType(Mid$(Wert, 21, 4), Byte)
                        Kno_LoeQA_PosX(Glxy) = CType(Mid$(Wert, 32, 3), Byte) : Kno_LoeQA_PosY(Glxy) = CType(Mid$(Wert, 42, 3), Byte)
                        Kno_LoeQB_PosX(Glxy) = CType(Mid$(Wert, 52, 3), Byte) : Kno_LoeQB_PosY(Glxy) = CType(Mid$(Wert, 62, 3), Byte)
                        Kno_LoeQC_PosX(Glxy) = CType(Mid$(Wert, 72, 3), Byte) : Kno_LoeQC_PosY(Glxy) = CType(Mid$(Wert, 82, 3), Byte)
                        Kno_LoeQD_PosX(Glxy) = CType(Mid$(Wert, 92, 3), Byte) : Kno_LoeQD_PosY(Glxy) = CType(Mid$(Wert, 102, 3), Byte)

                    ElseIf Schluessel = "WeichenReferenz" Then : Glxy = CType(Mid$(Wert, 10, 3), Int16)
                        ' The switch index is again taken from columns 10 to 12; only the count
                        ' and one position pair are read.
                        Wei_AnzProWeiche(Glxy) = CType(Mid$(Wert, 21, 4), Byte)
                        Wei_PosX(Glxy) = CType(Mid$(Wert, 31, 3), Byte) : Wei_PosY(Glxy) = CType(Mid$(Wert, 40, 3), Byte)

                    ElseIf Schluessel = "DienstPlan" Then
                        StaZiKzFirst = True
                        ' The DienstPlan number sits in columns 7 to 9 and selects the entry in
                        ' every DiPla_ array written by this record.
                        Glxy = CType(Mid$(Wert, 7, 3), Int16)
                        ' In a single-line If every colon-separated statement is conditional, so
                        ' all four counters and P67_WegeTabelleGrundstellen run only when the plan
                        ' number changes; records of one plan must therefore be contiguous, or the
                        ' counters restart.
                        If DiPlaStartN <> Glxy Then DiAnpaFilter = 0 : DiPlaGemZiele = 0 : DiPlaWeg2Ziele = 0 : DiPlaLaufIndex = 0 : P67_WegeTabelleGrundstellen(Glxy)
                        DiPlaStartN = CType(Glxy, Byte)
                        ' The record kind is the six characters from column 11, and each kind
                        ' reads its value from its own column.
                        DiParm = Mid$(Wert, 11, 6)
                        If DiParm = "StartG" Then
                            DiPla_StartGleis(Glxy) = CType(Mid$(Wert, 22, 3), Byte)
                        ElseIf DiParm = "RichtU" Then
                            If Mid$(Wert, 23, 4) = "True" Then
                                DiPla_RichtUmkehr(Glxy) = True
                            Else
                                DiPla_RichtUmkehr(Glxy) = False
                            End If
                        ElseIf DiParm = "Priori" Then
                            If Mid$(Wert, 22, 4) = "True" Then
                                DiPla_Prioritaet(Glxy) = True
                            Else
                                DiPla_Prioritaet(Glxy) = False
                            End If
                        ElseIf DiParm = "Standa" Then
                            If Mid$(Wert, 26, 4) = "True" Then
                                DiPla_StandFilter(Glxy) = True
                            Else
                                DiPla_StandFilter(Glxy) = False
                            End If
                        ElseIf DiParm = "Routen" Then
                            If Mid$(Wert, 24, 4) = "True" Then
                                DiPla_RoutenFilter(Glxy) = True
                            Else
                                DiPla_RoutenFilter(Glxy) = False
                            End If
                        ElseIf DiParm = "WendeV" Then
                            DiPla_WendeVerz(Glxy) = CType(Mid$(Wert, 24, 4), Int16)
                        ElseIf DiParm = "Verzoe" Then
                            DiPla_Verzoegerung(Glxy) = CType(Mid$(Wert, 24, 4), Int16)
                        ElseIf DiParm = "StrKmh" Then
                            DiPla_StreGesch(Glxy) = CType(Mid$(Wert, 18, 3), Int16)
                        ElseIf DiParm = "SigFoKmh" Then
                            DiPla_SigFokmh(Glxy) = CType(Mid$(Wert, 18, 3), Int16)
                        ElseIf DiParm = "SigKmh" Then
                            DiPla_Sigkmh(Glxy) = CType(Mid$(Wert, 18, 3), Int16)
                        ElseIf DiParm = "GemZie" Then
                            ' Only the counters are advanced; the value read is discarded.
                            DummyWert = CType(Mid$(Wert, 28, 2), Byte) : DiPlaGemZiele += 1
                        ElseIf DiParm = "Weg2Zi" Then
                            DummyWert = CType(Mid$(Wert, 29, 2), Byte) : DiPlaWeg2Ziele += 1
                        ElseIf DiParm = "ZielGl" Then
                            ' ZielGl records carry either a "Plus" flag or an "Inde" entry,
                            ' selected by the four characters from column 20.
                            ZielParm = Mid$(Wert, 20, 4)
                            If ZielParm = "Plus" Then
                                If Mid$(Wert, 25, 4) = "True" Then
                                    DiPla_ZielGleisPlus(Glxy) = True
                                Else
                                    DiPla_ZielGleisPlus(Glxy) = False
                                End If
                            ElseIf ZielParm = "Inde" Then
                                ' Ind2 is the target index from columns 26 to 28; the three
                                ' characters from column 30 then pick which array the record
                                ' fills.
                                Ind2 = CType(Mid$(Wert, 26, 3), Byte)
                                ' DiPlaLaufIndex restarts whenever the target index changes from
                                ' the previous ZielGl record.
                                If WKZielInd <> Ind2 Then DiPlaLaufIndex = 0 : WKZielInd = Ind2
                                If Mid$(Wert, 30, 3) = "Zie" Then : DiPla_ZielGleise(Glxy, Ind2) = CType(Mid$(Wert, 40, 3), Byte) : End If
                                If Mid$(Wert, 30, 3) = "Weg" Then
                                    WegInd = CType(Mid$(Wert, 39, 3), Byte)
                                    ' When WegInd reaches DiPla_DimWeg - 2, P60_DimDiAnpassenWege
                                    ' runs before the write, e.g. with DiPla_DimWeg at 20 the
                                    ' growth happens as the record with index 18 arrives.
                                    If WegInd = DiPla_DimWeg - 2 Then P60_DimDiAnpassenWege()
                                    DiPla_Weg_X(Glxy, Ind2, WegInd) = CType(Mid$(Wert, 45, 3), Byte)
                                    DiPla_Weg_Y(Glxy, Ind2, WegInd) = CType(Mid$(Wert, 51, 3), Byte)
                                    If Mid$(Wert, 57, 1) = "1" Then : DiPla_Weg_N(Glxy, Ind2, WegInd) = True : Else : DiPla_Weg_N(Glxy, Ind2, WegInd) = False : End If
                                    If Mid$(Wert, 61, 1) = "1" Then : DiPla_Weg_M(Glxy, Ind2, WegInd) = True : Else : DiPla_Weg_M(Glxy, Ind2, WegInd) = False : End If
                                    If Mid$(Wert, 65, 1) = "1" Then : DiPla_Weg_S(Glxy, Ind2, WegInd) = True : Else : DiPla_Weg_S(Glxy, Ind2, WegInd) = False : End If
                                    DiPla_Weg_V(Glxy, Ind2, WegInd) = CType(Mid$(Wert, 69, 1), Char)
                                    DiPla_Weg_W(Glxy, Ind2, WegInd) = CType(Mid$(Wert, 73, 1), Char)
                                    DiPla_Weg_R(Glxy, Ind2, WegInd) = CType(Mid$(Wert, 77, 1), Char)
                                End If
                                ' The conflict records all read their index from columns 39 to 41
                                ' and their value from 52 to 54; the "G" kinds are two-dimensional
                                ' and ignore Ind2.
                                If Mid$(Wert, 30, 3) = "KKA" Then : WegInd = CType(Mid$(Wert, 39, 3), Byte)
                                    DiPla_KonfliktKnoten(Glxy, Ind2, WegInd) = CType(Mid$(Wert, 52, 3), Int16)
                                End If
                                If Mid$(Wert, 30, 3) = "KKG" Then : WegInd = CType(Mid$(Wert, 39, 3), Byte)
                                    DiPla_GemKnotenKonflikte(Glxy, WegInd) = CType(Mid$(Wert, 52, 3), Int16)
                                End If
                                If Mid$(Wert, 30, 3) = "KK1" Then : WegInd = CType(Mid$(Wert, 39, 3), Byte)
                                    DiPla_KonfliktKnoWeg1(Glxy, Ind2, WegInd) = CType(Mid$(Wert, 52, 3), Int16)
                                End If
                                If Mid$(Wert, 30, 3) = "KK2" Then : WegInd = CType(Mid$(Wert, 39, 3), Byte)
                                    DiPla_KonfliktKnoWeg2(Glxy, Ind2, WegInd) = CType(Mid$(Wert, 52, 3), Int16)
                                End If
                                If Mid$(Wert, 30, 3) = "KWA" Then : WegInd = CType(Mid$(Wert, 39, 3), Byte)
                                    DiPla_KonfliktWeichen(Glxy, Ind2, WegInd) = CType(Mid$(Wert, 52, 3), Int16)
                                End If
                                If Mid$(Wert, 30, 3) = "KWG" Then : WegInd = CType(Mid$(Wert, 39, 3), Byte)
                                    DiPla_GemWeichenKonflikte(Glxy, WegInd) = CType(Mid$(Wert, 52, 3), Int16)
                                End If
                                If Mid$(Wert, 30, 3) = "KW1" Then : WegInd = CType(Mid$(Wert, 39, 3), Byte)
                                    DiPla_KonfliktWeichWeg1(Glxy, Ind2, WegInd) = CType(Mid$(Wert, 52, 3), Int16)
                                End If
                                If Mid$(Wert, 30, 3) = "KW2" Then : WegInd = CType(Mid$(Wert, 39, 3), Byte)
                                    DiPla_KonfliktWeichWeg2(Glxy, Ind2, WegInd) = CType(Mid$(Wert, 52, 3), Int16)
                                End If
                                If Mid$(Wert, 30, 3) = "KPA" Then : WegInd = CType(Mid$(Wert, 39, 3), Byte)
                                    DiPla_KonfliktPassZie(Glxy, Ind2, WegInd) = CType(Mid$(Wert, 52, 3), Int16)
                                End If
                                If Mid$(Wert, 30, 3) = "KPG" Then : WegInd = CType(Mid$(Wert, 39, 3), Byte)
                                    DiPla_GemPassZieKonflikte(Glxy, WegInd) = CType(Mid$(Wert, 52, 3), Int16)
                                End If
                                If Mid$(Wert, 30, 3) = "KP1" Then : WegInd = CType(Mid$(Wert, 39, 3), Byte)
                                    DiPla_KonfliktPassZieWeg1(Glxy, Ind2, WegInd) = CType(Mid$(Wert, 52, 3), Int16)
                                End If
                                If Mid$(Wert, 30, 3) = "KP2" Then : WegInd = CType(Mid$(Wert, 39, 3), Byte)
                                    DiPla_KonfliktPassZieWeg2(Glxy, Ind2, WegInd) = CType(Mid$(Wert, 52, 3), Int16)
                                End If
                            End If

                        ElseIf DiParm = "ZweitW" Then
                            If Mid$(Wert, 20, 4) = "True" Then
                                DiPla_ZweitWeg(Glxy) = True
                            Else
                                DiPla_ZweitWeg(Glxy) = False
                            End If
                        ElseIf DiParm = "Filter" Then
                            ' DiAnpaFilter is the next free filter slot for the current plan and
                            ' resets when the plan number changes; the filter text is 30
                            ' characters, right-trimmed.
                            DiPla_Filter(Glxy, DiAnpaFilter) = RTrim$(Mid$(Wert, 18, 30)) : DiAnpaFilter += 1
                            ' The check follows the increment, e.g. with DiPla_DimFilter at 10 the
                            ' eighth filter (slot 7) raises the counter to 8 and triggers
                            ' P79_DimDiAnpassenFilter before slot 8 is needed.
                            If DiAnpaFilter = DiPla_DimFilter - 2 Then P79_DimDiAnpassenFilter()
                        ElseIf DiParm = "SigStH" Then
                            DiPla_SigStHalt(Glxy) = CType(Mid$(Wert, 21, 1), Byte)
                        ElseIf DiParm = "SigStF" Then
                            DiPla_SigStFahrt(Glxy) = CType(Mid$(Wert, 22, 1), Byte)
                        ElseIf DiParm = "Sigkmh" Then
                            DiPla_Sigkmh(Glxy) = CType(Mid$(Wert, 18, 3), Int16)
                        ElseIf DiParm = "SFoZiH" Then
                            DiPla_SigStFoZiHalt(Glxy) = CType(Mid$(Wert, 21, 1), Byte)
                        ElseIf DiParm = "SFoZiF" Then
                            DiPla_SigStFoZiFahrt(Glxy) = CType(Mid$(Wert, 22, 1), Byte)
                        ElseIf DiParm = "SigFok" Then
                            DiPla_SigFokmh(Glxy) = CType(Mid$(Wert, 20, 3), Int16)
                        ElseIf DiParm = "SoundH" Then
                            ' The name runs from column 18 to the trimmed length of the line, e.g.
                            ' a trimmed length of 30 gives the 13 characters in columns 18 to 30.
                            DiPla_SoundNameH(Glxy) = Mid$(Wert, 18, Len(Trim$(Wert)) - 17) : DiPla_KzSoundH(Glxy) = True
                        ElseIf DiParm = "SoundF" Then
                            DiPla_SoundNameF(Glxy) = Mid$(Wert, 18, Len(Trim$(Wert)) - 17) : DiPla_KzSoundF(Glxy) = True
                        End If

                        ' §§§ Kontakte ' §§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§
                    ElseIf Schluessel = "Kontakt" Then
                        ' This is a text comparison of the three characters from position 13 of
                        ' Anlage_Version, e.g. "108" passes and "099" does not; a shorter version
                        ' text yields fewer or no characters, which compare below "107".
                        If Mid$(Anlage_Version, 13, 3) > "107" Then ' § MTS-Anlage nach V. 1.07 
                            ' The contact number from columns 4 to 8 indexes every Tak_ array;
                            ' P69_KontaktTabelleDimensionieren is called when it exceeds
                            ' Tak_Dimension, so contacts may arrive in any order.
                            Tak_Index = CType(Mid$(Wert, 4, 5), Int16)
                            If Tak_Index > Tak_Dimension Then P69_KontaktTabelleDimensionieren()
                            Tak_ZielTyp(Tak_Index) = CType(Mid$(Wert, 18, 1), Char)
                            Tak_Typ(Tak_Index) = CType(Mid$(Wert, 28, 1), Char)
                            Tak_ZielNr(Tak_Index) = CType(Mid$(Wert, 37, 5), Int16)
                            Tak_ZielAdresse(Tak_Index) = CType(Mid$(Wert, 51, 5), Int16)
                            Tak_KontaktAdresseTyp(Tak_Index) = CType(Mid$(Wert, 68, 1), Char)
                            Tak_KontaktAdresse(Tak_Index) = CType(Mid$(Wert, 78, 5), Int16)
                            Tak_AdrInGleis(Tak_Index) = Convert.ToSingle(Mid$(Wert, 92, 5))
                            Tak_Richtung(Tak_Index) = CType(Mid$(Wert, 104, 1), Byte)
                            Tak_Funktion(Tak_Index) = CType(Mid$(Wert, 112, 1), Char)
                            ' 28.11.08 §§§5
                            If Trim$(Mid$(Wert, 112, 1)) = "" Then
                                ' An empty function column aborts the whole load through
                                ' AbbruchDimFehler, reporting the contact number and the message
                                ' text.
                                VorgName = "Kontakt-Nr " & Tak_Index.ToString
                                DimExpFehler = "Parameter 'Funktion' ist leer" : GoTo AbbruchDimFehler
                            End If
                            Tak_AnfangOderEnde(Tak_Index) = CType(Mid$(Wert, 121, 1), Char)
                            Tak_Verzoegerung(Tak_Index) = CType(Mid$(Wert, 128, 4), Int16)
                            If Mid$(Wert, 140, 1) = "J" Then
                                Tak_Umkehr(Tak_Index) = True
                            Else
                                Tak_Umkehr(Tak_Index) = False
                            End If
                            ' MTS files carry no condition fields, so both are zeroed instead of
                            ' read from columns 154 and 168.
                            If Mid$(Anlage_Version, 1, 3) = "MTS" Then
                                Tak_BedSchaltNr(Tak_Index) = 0 : Tak_BedValue(Tak_Index) = 0
                            Else
                                Tak_BedSchaltNr(Tak_Index) = CType(Mid$(Wert, 154, 4), Int16) : Tak_BedValue(Tak_Index) = CType(Mid$(Wert, 168, 1), Byte)
                            End If
                            ' 28.11.08 §§§5
                            Tak_EEPKontaktZiel(Tak_Index) = 0
                            ' Only contact types S, Y and O carry signal data; all other types
                            ' take the branch that reads Filter= or Route= at column 170.
                            If Tak_Typ(Tak_Index) = "S" Or Tak_Typ(Tak_Index) = "Y" Or Tak_Typ(Tak_Index) = "O" Then
                                If Tak_Typ(Tak_Index) = "O" Then AdrSKS = 0
                                ' For KzRel1X_Anlage files the signal fields get fixed values, and
                                ' Filter= or Route= is looked for at column 142.
                                If KzRel1X_Anlage Then
                                    Tak_SigHalt(Tak_Index) = 0 : Tak_SigFahrt(Tak_Index) = 0 : Tak_Signal(Tak_Index) = "***Rel.1***"
                                    If Mid$(Wert, 142, 7) = "Filter=" Then Tak_Filter(Tak_Index) = RTrim$(Mid$(Wert, 149, Len(Wert) - 148))
                                    If Mid$(Wert, 142, 6) = "Route=" Then Tak_Route(Tak_Index) = RTrim$(Mid$(Wert, 148, Len(Wert) - 147))
                                Else
                                    Tak_SigHalt(Tak_Index) = CType(Mid$(Wert, 178, 1), Byte) : Tak_SigFahrt(Tak_Index) = CType(Mid$(Wert, 189, 1), Byte)
                                    Tak_Signal(Tak_Index) = ""
                                    ' The signal name is collected one character at a time from
                                    ' column 198 until a comma or two spaces, at most 31
                                    ' characters; if neither is found, Glxy is 31 when the loop
                                    ' ends.
                                    For Glxy = 0 To 30
                                        If Mid$(Wert, 198 + Glxy, 1) = "," Or Mid$(Wert, 198 + Glxy, 2) = "  " Then Exit For
                                        Tak_Signal(Tak_Index) += Mid$(Wert, 198 + Glxy, 1)
                                    Next Glxy
                                    If Mid$(Wert, 229, 7) = "Filter=" Then Tak_Filter(Tak_Index) = RTrim$(Mid$(Wert, 236, Len(Wert) - 235))
                                    ' The filter may also follow the signal name directly, e.g.
                                    ' name "Sig1," stops the loop at Glxy 4, so "Filter=" is
                                    ' expected at column 203 and its text starts at column 210;
                                    ' the later assignment wins if both positions match.
                                    If Mid$(Wert, 198 + Glxy + 1, 7) = "Filter=" Then
                                        Tak_Filter(Tak_Index) = RTrim$(Mid$(Wert, 198 + Glxy + 8, Len(Wert) - (198 + Glxy + 7)))
                                    End If

                                    ' Route= is handled like Filter=, at column 229 or directly
                                    ' after the signal name.
                                    If Mid$(Wert, 229, 6) = "Route=" Then Tak_Route(Tak_Index) = RTrim$(Mid$(Wert, 235, Len(Wert) - 234))
                                    If Mid$(Wert, 198 + Glxy + 1, 6) = "Route=" Then Tak_Route(Tak_Index) = RTrim$(Mid$(Wert, 198 + Glxy + 7, Len(Wert) - (198 + Glxy + 6)))
                                End If
                            Else
                                Tak_Signal(Tak_Index) = Nothing : Tak_SigHalt(Tak_Index) = 0 : Tak_SigFahrt(Tak_Index) = 0
                                If Mid$(Wert, 170, 7) = "Filter=" Then Tak_Filter(Tak_Index) = RTrim$(Mid$(Wert, 177, Len(Wert) - 176))
                                If Mid$(Wert, 170, 6) = "Route=" Then Tak_Route(Tak_Index) = RTrim$(Mid$(Wert, 176, Len(Wert) - 175))
                            End If
                        Else ' §§ MTS-Anlage älter als V. 1.07 
                            ' Contacts in MTS files up to version 1.07 are not stored; only when
                            ' FName is "F12" is a message shown, and KzOldAnlVersion limits it to
                            ' one per load.
                            If FName = "F12" Then
                                If Not KzOldAnlVersion Then
                                    P98_FehlerBehandlungGrundstellen()
                                    Fehl_Art = "H"c : Fehl_Code = "H-C01-P5302" : Fehl_Detail = True : Fehl_Inserts(0) = RTrim$(Schluessel)
                                    P99_FehlerBehandlung() : KzOldAnlVersion = True
                                End If
                            End If
                        End If
                    ElseIf Schluessel = "SchAutos" Then
                        ' A value starting with "SKS" gives address 0; otherwise the address is
                        ' the number in columns 1 to 4.
                        If Mid$(Wert, 1, 3) = "SKS" Then
                            AdrSchaltAuto = 0
                        Else
                            AdrSchaltAuto = CType(Mid$(Wert, 1, 4), Int16)
                        End If
                    ElseIf Schluessel = "LaterneNr" Then
                        ' P75_Naechster_Lat_Index advances Lat_Ind before the write, so each
                        ' LaterneNr line fills a new slot.
                        P75_Naechster_Lat_Index() : Lat_GleisNr(Lat_Ind) = CType(Mid$(Wert, 14, 5), Int16)
                        Lat_Parm(Lat_Ind) = CType(Mid$(Wert, 30, 1), Char)

                        ' §§§ Grenz-Begrenzte Strecken ' §§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§§
                    ElseIf Schluessel = "GBSPlan" Then
                        If GBS_Verfuegbar Then
                            ' GBS records are read only when GBS_Verfuegbar is already True;
                            ' otherwise all GBS lines are skipped.
                            GBS_Index = CType(Mid$(Wert, 4, 4), Int16)
                            If GBS_Dimension = 0 Or GBS_Index > GBS_Dimension Then
                                P97_Naechster_GBS_Index()
                                ' The index is read again after P97_Naechster_GBS_Index, so the
                                ' entry is written at the index from the file whatever that call
                                ' leaves in GBS_Index.
                                GBS_Index = CType(Mid$(Wert, 4, 4), Int16)
                            End If
                            GBS_GleisNr(GBS_Index) = CType(Mid$(Wert, 18, 5), Int16)
                            GBS_PosInGleis(GBS_Index) = CType(Mid$(Wert, 32, 5), Single)
                            GBS_SigNr(GBS_Index) = CType(Mid$(Wert, 44, 4), Int16)
                            GBS_Name(GBS_Index) = RTrim$(Mid$(Wert, 57, 45))
                        End If

                    ElseIf Schluessel = "GBSHoehe" Then
                        If GBS_Verfuegbar Then
                            ' A negative height is multiplied by 10, e.g. -5 is stored as -50;
                            ' positive values are kept.
                            GBS_Hoehe = CType(Mid$(Wert, 1, 5), Int16) : If GBS_Hoehe < 0 Then GBS_Hoehe = GBS_Hoehe * 10
                        End If
                    ElseIf Schluessel = "GBSVerfuegbar" Then
                        ' The GBSVerfuegbar line is read but not evaluated; the jump goes straight
                        ' to the end of the loop and the next line.
                        GoTo GBSVerfueg
                    ElseIf Schluessel = "GBSGewuenscht" Then
                        If GBS_Verfuegbar Then
                            If Mid$(Wert, 1, 1) = "J" Then : GBS_Gewuenscht = True : Else : GBS_Gewuenscht = False : End If
                        End If

                    ElseIf Schluessel = "GBSAnzZeilen" Then
                        If GBS_Verfuegbar Then GBS_AnzZeilen = CType(Mid(Wert, 1, 3), Byte)
                    Else
                        ' Any key not handled above stops reading: error A-C01-P5300 is reported
                        ' with the key, KzGeneralStop is set and the remaining lines are ignored.
                        P98_FehlerBehandlungGrundstellen()
                        Fehl_Art = "A"c : Fehl_Code = "A-C01-P5300" : Fehl_Detail = True
                        Fehl_Inserts(0) = RTrim$(Schluessel) : P99_FehlerBehandlung()
                        ' GoTo may leave a Try block, so this jump to Err4 still closes the reader
                        ' and runs the post-processing.
                        KzGeneralStop = True : GoTo Err4
                    End If
            End Select
' This label sits just before Loop, so a jump here only moves on to the next line.
GBSVerfueg:
        Loop
        ' Normal end of file skips the error block below and goes on to the post-processing.
        GoTo Err4
' Reached only from an empty contact function; after the report control falls out of the Try into
' Err4, so the layout read so far is still processed.
AbbruchDimFehler:
        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "A"c : Fehl_Code = "A-C01-P5303" : Fehl_Detail = True
        Fehl_Inserts(0) = RTrim$(Schluessel) : Fehl_Inserts(1) = VorgName : Fehl_Inserts(2) = DimExpFehler
        P99_FehlerBehandlung()
        ' KzGeneralStop set here and for unknown keys is how callers can tell the load stopped
        ' early.
        KzGeneralStop = True
        Catch
            ' Any conversion or index error in the loop ends here; the reader is closed and the
            ' exception is passed on, so the post-processing below does not run.
            Sr.Close()
            Throw
        End Try

Err4:
        ' Everything after this label runs for a full read and for both error stops, but not after
        ' an exception.
        Sr.Close() : KzEckpunkte = True ' §§§ für Weichen und Signale (in Testsitation)
        ' 20.08. §§§B
        If Mid$(Anlage_Version, 1, 3) = "MTS" Then
            ' For MTS files the Winkel value read from the file is a code: 0 becomes 3.2 with
            ' radius 1000, 1 becomes 6.4 with radius 190, 2 becomes 9.6 with radius 100, and any
            ' other value keeps the angle and radius as read.
            GlAnl_Abstand = 4.5
            Select Case GlAnl_Winkel
                Case 0 : GlAnl_Winkel = 3.2F : GlAnl_Radius = 1000
                Case 1 : GlAnl_Winkel = 6.4F : GlAnl_Radius = 190
                Case 2 : GlAnl_Winkel = 9.6F : GlAnl_Radius = 100
            End Select
        End If
        ' These calls run only after the geometry defaults above, so they see the final Winkel,
        ' Radius and Abstand values.
        P18_EckpunkteErmitteln(0) : P24_BahnstBerechnen()
        P59_AnzGleiseAktualisieren()
        ' A freshly loaded layout counts as unchanged, so KzVeraendert is cleared after all the
        ' shared fields have been set.
        AnzZiele = 0 : KzVeraendert = False
        ' The warning needs all three conditions: position or DienstPlan data was read, the edit
        ' form is active and the header carried a non-zero DiPla_Index.
        If StaZiKzFirst And KzEditForm And DiPla_Index <> 0 Then ' weil DiPla_Index im Anla-Header abgelegt wird
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "W"c : Fehl_Code = "W-C01-P5301" : Fehl_Detail = True : P99_FehlerBehandlung()
        End If

        ' The dialog is skipped when KzAutoForm is set, so automatic loads of KzRel1X_Anlage files
        ' keep the DienstPlan data they read.
        If Not KzAutoForm Then
            If KzRel1X_Anlage Then
                ' ShowDialog blocks until Form16 closes; only then is the DienstPlan data cleared
                ' with the same call used before reading.
                ExportForm = New Form16() : ExportForm.ShowDialog() : P55_DienstPlanLoeschen(True)
            End If
        End If
    End Sub


#End Region
End Class
