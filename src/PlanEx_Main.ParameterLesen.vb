Option Strict Off
Option Explicit On
Partial Public Class PlanEx_Main
    Public Shared Sub P44_ParameterLesen(ByRef KzFehler As Boolean, ByRef MyForm As Form3_Main)



        Dim F1 As String

        Dim Line1 As String
        Dim Parameter As String
        Dim ParmInhalt As String

        ' This sub clears KzFehler and sets it when the settings file is missing.
        KzFehler = False


        If Pfad_PlanEx = vbNullString Or Pfad_PlanEx = "" Then
            F1 = "C:\Programme\PlanEx\Einstellungen\Parameter_20.txt"
        Else
            F1 = Pfad_PlanEx + "Einstellungen\Parameter_20.txt"
        End If

        If Not System.IO.File.Exists(F1) Then
            KzFehler = True
            Exit Sub
        End If

        ' These are reset before reading, so a key missing from the file leaves them empty; all
        ' other globals keep their earlier values.
        Pfad_PDF = ""
        SigNameV_E = Nothing
        SigNameV_A = Nothing
        SigNameV_KoE = Nothing
        SigNameV_KoA = Nothing
        SigNameV_Unsi = Nothing

        Dim srd As System.IO.StreamReader = System.IO.File.OpenText(F1)
        Try
        Do While srd.Peek() > -1

            Line1 = srd.ReadLine()

            Call P45_ParmSeparieren(Line1, Parameter, ParmInhalt)

            Select Case Parameter


                Case "PathPlanEx"                       'Pfad zu PlanEx
                    ' F1 is already built, so a path read here affects only later uses such as the
                    ' frame copy; a Pfad_PlanEx that is already set is never overwritten.
                    If Pfad_PlanEx = vbNullString Or Pfad_PlanEx = "" Then
                        Pfad_PlanEx = ParmInhalt
                    End If
                Case "PathEEP"
                    ' PathEEP is not taken from the file, so Pfad_EEP must already be set before
                    ' the frame copy below.
                    Exit Select

                Case "PathReader"                       'Pfad zu pdf-Reader
                    ' For exactly this reader path Pfad_PDF stays empty.
                    If ParmInhalt <> "C:\Programme\Adobe\Reader 8.0\Reader\AcroRd32.exe" Then
                        Pfad_PDF = ParmInhalt
                    End If

                Case "PathDarkTr"                       'Pfad zu Darkstyle
                    Pfad_DarkTr = ParmInhalt

                Case "PathShop"                         'Pfad zu PlanExShop
                    Pfad_Shop = ParmInhalt

                Case "PathFM"                         'Pfad zu PlanEx_Liste
                    Pfad_FM = ParmInhalt

                Case "PlanColor"
                    GrundFarbeNr = ParmInhalt           'Nummer der Grundfarbe für Plangestaltung

                Case "EigColor"
                    EigColor = ParmInhalt               'Eigene Farbe WAR A CHAR

                Case "KonstRast"
                    ' Only an exact "J" turns a flag on; any other value, including "j" or an
                    ' empty value, turns it off.
                    If ParmInhalt = "J" Then            'konstanter Rasteranteil beim Zoom
                        KonstRaster = True
                    Else
                        KonstRaster = False
                    End If

                Case "ZoomStufe"
                    ZoomStufe = ParmInhalt              'Größe der Zoom-Stufe: 50% mehr, oder 33% mehr

                Case "BSAufl"
                    BSAufl = ParmInhalt                 'Drucknamen-Auflösung

                Case "TempGlId"
                    TempGleisId = ParmInhalt            'Id-Nr des Anlage-GS im Template

                Case "TempStrId"
                    TempStrGlId = ParmInhalt            'Id-Nr des Anlage-Fahrstr-GS im Template

                Case "SteuStrId"
                    SteuStrId = ParmInhalt                  'Id-Nr der Fahrstr-Steuerung

                Case "WendeStrId"
                    WendeStrId = ParmInhalt                 'Id-Nr der Fahrstr-Wendesteuerung

                Case "TemWeStrId"
                    TempWendeStrId = ParmInhalt             'Id-Nr der Fahrstr-Wendesteuerung 22 Seiten

                Case "SigNameE"
                    SigNameV_E = ParmInhalt

                Case "SigNameA"
                    SigNameV_A = ParmInhalt

                Case "SigNameKoE"
                    SigNameV_KoE = ParmInhalt

                Case "SigNameKoA"
                    SigNameV_KoA = ParmInhalt

                Case "SigNameUns"
                    SigNameV_Unsi = ParmInhalt

                Case "WendeVerz"
                    Vor_WendeVerz = ParmInhalt
                    ' The same value fills both the default and the current selection.
                    WendeVerzAuswahl = ParmInhalt       '0101.01.31VB

                Case "AnmeldVerz"
                    Vor_AnmeldeVerz = ParmInhalt
                    AnmeldeVerzAuswahl = ParmInhalt     '0101.01.31VB

                Case "SignalVerz"
                    Vor_SignalFreigVerz = ParmInhalt    '0101.01.02VB
                    SignalFreigVerz = ParmInhalt        '0101.01.31VB

                Case "GlStilId"
                    Vor_GleisId = ParmInhalt

                Case "GlHoehe"
                    Vor_GlHoehe = ParmInhalt

                Case "Winkel"
                    ' Convert.ToSingle uses the current culture, so the decimal separator in the
                    ' file must match the regional settings.
                    Vor_Winkel = Convert.ToSingle(ParmInhalt)     'Vorgabewert für Winkelabstand

                Case "Abstand"
                    Vor_Abstand = Convert.ToSingle(ParmInhalt)    'Vorgabewert für Parallelabstand

                Case "Radius"
                    Vor_Radius = Convert.ToSingle(ParmInhalt)

                Case "LgBahnst"
                    Vor_LgBahnst = ParmInhalt

                Case "MaxLaenge"
                    ' CShort rounds half values to even (2.5 becomes 2) and throws
                    ' OverflowException outside -32768 to 32767.
                    Vor_MaxLaenge = CShort(ParmInhalt)  '791219UB

                Case "MaxBreite"
                    Vor_MaxBreite = CShort(ParmInhalt)  '791219UB

                Case "BauAusPrae"
                    Vor_Bauausprae = ParmInhalt

                Case "Oberleitg"
                    If ParmInhalt = "J" Then            'gibt es eine Oberleitung?
                        Vor_Oberleitg = True
                    Else
                        Vor_Oberleitg = False
                    End If

                Case "GBS"
                    Exit Select

                Case "GBSIdNr"
                    GBS_GleisID = ParmInhalt            'Id-Nr des GBS-Gleisstils

                Case "GBSHoehe"
                    GBS_Hoehe = ParmInhalt              'Vorgabewert für Wahl des GBS-Höhenstils

                Case "GBSSynch"
                    GBS_SynchronZeit = ParmInhalt       'Synchronisierungszeit = Dauer des 'GBS Inputregisterimpulses' (10-fache)

                Case "GBSDiPlaAn"
                    GBS_DiePlaAnalogie = ParmInhalt     'Diepla-Links-PlanEx-Rechts

                Case "PaWeSchalt"
                    If ParmInhalt = "J" Then            'sind alle Weichen immer schaltbar ?
                        KzPassWeichenSchalten = True
                    Else
                        KzPassWeichenSchalten = False
                    End If

                Case "KeineStMkm"
                    ' Inverted: "J" switches the standard features off.
                    If ParmInhalt = "J" Then            'gesetzt, sind alle Standardmerkmale verboten
                        KzStandardMerkmale = False
                    Else
                        KzStandardMerkmale = True
                    End If

                Case "PlxOrdner"
                    If ParmInhalt = "J" Then            'Wenn PlanEx als Oberordner in NewTrackPla erwünscht ist
                        KzPlanExOrdner = True
                    Else
                        KzPlanExOrdner = False
                    End If

                Case "SigStoppA"
                    If ParmInhalt = "J" Then           'Signal hält, wenn Fahrstr-Adr vorhanden
                        KzSignalStopp = True
                    Else
                        KzSignalStopp = False
                    End If

                Case "LateVerst"
                    If ParmInhalt = "J" Then           'Signal-Laternen sind versteckt
                        KzLaternenVerstecken = True
                    Else
                        KzLaternenVerstecken = False
                    End If

                Case "BS1DKWLat"
                    If ParmInhalt = "J" Then           'Laternenstil bei BS1 und DKW in Bahnsteiggeraden stellen
                        BS1_DKW_Laterne = True
                    Else
                        BS1_DKW_Laterne = False
                    End If

            End Select
        Loop
        Finally
            srd.Close()
        End Try

        ' When sTest is set the frame file is not copied.
        If sTest Then
        Else
            If GBS_Verfuegbar Then                      'per einstell. Parameter abgesichert?

                ' Both paths are plain concatenations, so Pfad_PlanEx and Pfad_EEP must end with a
                ' backslash; an existing frame file is overwritten.
                If System.IO.File.Exists(Pfad_PlanEx & "Einstellungen\PlanExGBS_Rahmen.def") Then
                    My.Computer.FileSystem.CopyFile("" & Pfad_PlanEx & "Einstellungen\PlanExGBS_Rahmen.def", "" & Pfad_EEP & "Gleisstile\Gleise\PlanExGBS_Rahmen.def", True)
                End If

            End If                                      '0101.02.10VB
        End If


    End Sub
    Public Shared Sub P45_ParmSeparieren(ByRef Parmsatz As String, ByRef Parameter As String, ByRef ParmInhalt As String)


        Dim I1 As Short
        Dim I2 As Short
        Dim I3 As Short
        Dim I4 As Short
        Dim InText As String


        'Erforderliche Parameter werden aus dem Parmeterstring herausgelöst und in Parameter gespeichert
        'Für alle Parameter muss eine genormte Trennung mittels eines '=' usw vorgenommen werden

        InText = "                    "                 'Als Zwischenfeld InitVariable für dyn. Inhalt

        ' InText holds at most 20 name characters; every name P44 checks is ten characters or
        ' fewer.
        I4 = 1
        ' The name is every character before the first "=" or double space, scanned only up to the
        ' next-to-last character. Example: "ZoomStufe=50  mehr" gives Parameter "ZoomStufe" and
        ' ParmInhalt "50".
        For I1 = 1 To Len(Parmsatz) - 1
            If Mid(Parmsatz, I1, 1) = "=" Or Mid(Parmsatz, I1, 2) = "  " Then   ' Test auf Trennzeichen für Parameter
                Exit For
            End If
            Mid$(InText, I4, 1) = Mid(Parmsatz, I1, 1)   'parameter einander zuweisen
            I4 = I4 + 1
        Next I1
        Parameter = RTrim(InText)            'nachfolgende spaces enfernen

        'sämtliche Parameter werden aus dem Parameterstring reduziert
        '-----------------------------------------------------------------------
        For I2 = I4 To Len(Parmsatz)             'I2 MUß AB POS NACH DEM PARAMETER-NAME ERHALTEN BLIEBEN SEIN
            ' The value starts right after the first "=" and ends at a double space or the end of
            ' the line. Spaces after "=" are kept, trailing spaces are trimmed, and at most 250
            ' characters fit.
            If Mid(Parmsatz, I2, 1) = "=" Then
                InText = " "
                InText = InText.PadRight(250, " ")       ' beschriftung ab hier löschen

                I4 = 1
                For I3 = I2 + 1 To Len(Parmsatz)
                    If Mid(Parmsatz, I3, 2) = "  " Then   ' Test auf Ende des PrimärSegmentes
                        Exit For
                    End If
                    Mid$(InText, I4, 1) = Mid(Parmsatz, I3, 1)  ' untertext aufbauen
                    I4 = I4 + 1
                Next I3
                Exit For
            End If
        Next I2
        ' If no "=" is found, InText still holds the name, so ParmInhalt equals Parameter;
        ' "Radius=" returns an empty ParmInhalt. An empty line returns two empty
        ' strings.
        ParmInhalt = RTrim(InText)           'nachfolgende spaces enfernen

    End Sub
    Public Shared Sub P46_AnzGleiseErmitteln()        ' Vor: NewTrackPla.txt eingelesen

        Dim Glx As Byte
        Dim Gly As Byte

        Dim Status As Byte
        Dim Ausricht As Byte

        ' The count restarts at zero, so repeated calls do not accumulate.
        GlAnl_AnzGleiseAkt = 0

        ' Glx_High and Gly_High must stay below 255, because the Byte counter is stepped past the
        ' upper bound to end the loop.
        For Glx = Glx_Low To Glx_High
            For Gly = Gly_Low To Gly_High

                Status = GlAnl_GleisSymbol(Glx, Gly)       'steht Gleis auf der Matrix ?
                Ausricht = GlAnl_Ausrichtung(Glx, Gly)

                ' 255 marks an empty cell. Any other value indexes GlSym_AnzGlTyp together with
                ' the orientation, so one cell can add more than one track, e.g. 2 when that entry
                ' is 2.
                If Status <> 255 Then
                    GlAnl_AnzGleiseAkt = GlAnl_AnzGleiseAkt + GlSym_AnzGlTyp(Status, Ausricht)
                End If

            Next Gly

        Next Glx

    End Sub

    ''' <summary>
    ''' Loads an image file as a bitmap of its own. Paths are joined with "\", which is turned into
    ''' the platform separator, since libgdiplus opens the raw path under Mono. The copy keeps no lock
    ''' on the file and may be rotated (RotateFlip) any number of times.
    ''' </summary>
    Public Shared Function P48_BildLaden(ByVal Pfad As String) As Bitmap
        Using Bild As Image = Image.FromFile(Pfad.Replace("\"c, IO.Path.DirectorySeparatorChar))
            Return New Bitmap(Bild)
        End Using
    End Function

    Public Shared Sub P47_GBS_SymbolTabelleAufbauen(ByRef KzFehler As Boolean)            'gleicht dem Sub P47_SymbolTabelleAufbauen

        'Legt die GBS-Symboltabelle an und füllt sie
        ' mit Textinhalten aus dem File GBS_Parm_V7.txt- die Inhalte der Tabelle lauten:- Gleisname,GleisTyp

        Dim F1 As String           'Variable für den Pfad zu Datei GBS_Parm_V7.txt
        Dim srd1 As System.IO.StreamReader
        Dim sOneFileLine As String

        Dim ixG As Byte            'Gleis-Nummer
        Dim ixR As Byte            'Richtung

        If Pfad_PlanEx = vbNullString Or Pfad_PlanEx = "" Then
            F1 = "C:\Programme\PlanEx\Einstellungen\GBS_Parm_V7.txt"  'Pfad und File für die Begriffs-Tabelle
        Else
            F1 = Pfad_PlanEx + "Einstellungen\GBS_Parm_V7.txt"
        End If

        ' A missing file sets KzFehler and returns before the tables are cleared, so the previous
        ' tables stay in place. KzFehler is never reset here; the caller must clear it.
        If System.IO.File.Exists(F1) Then
        Else
            KzFehler = True
            Exit Sub
        End If

        ' Symboltabelle einrichten
        ReDim GBSSym_Nr(40, 3)     'enthält die Symbol-Nummern aus der Datei 'GBS_Parm_V7.txt' , dient als Symbol-Tabellen-Index
        ReDim GBSSym_Name(40, 3)   'enthält die Symbol-Namen   aus der Datei 'GBS_Parm_V7.txt'
        ReDim GBSSym_Typ(40, 3)    'enthält die Symbol-Typen   aus der Datei 'GBS_Parm_V7.txt'
        ReDim GBSSym_GGA(40, 3)         'je Index die Anzahl Gleise nach jedem Gleisdefinitionswechsel
        ReDim GBSSym_GWF(40, 3)
        ReDim GBSSym_GWA(40, 3)
        ReDim GBSSym_GWX(40, 3)
        ReDim GBSSym_GKG(40, 3)
        ReDim GBSSym_GKD(40, 3)
        ReDim GBSSym_GKAG(40, 3)
        ReDim GBSSym_GKGA(40, 3)
        ReDim GBSSym_GDO(40, 3)
        ReDim GBSSym_GDU(40, 3)
        ReDim GBSSym_RGA(40, 3)         'je Index die Anzahl Gleise nach jedem Gleisdefinitionswechsel
        ReDim GBSSym_RWF(40, 3)
        ReDim GBSSym_RWA(40, 3)
        ReDim GBSSym_RWX(40, 3)
        ReDim GBSSym_RKG(40, 3)
        ReDim GBSSym_RKD(40, 3)
        ReDim GBSSym_RKAG(40, 3)
        ReDim GBSSym_RKGA(40, 3)
        ReDim GBSSym_RDO(40, 3)
        ReDim GBSSym_RDU(40, 3)

        If Pfad_PlanEx = vbNullString Or Pfad_PlanEx = "" Then
            F1 = "C:\Programme\PlanEx\Einstellungen\GBS_Parm_V7.txt"  'Pfad und File für die Begriffs-Tabelle
        Else
            F1 = Pfad_PlanEx + "Einstellungen\GBS_Parm_V7.txt"  'Pfad und File für die Begriffs-Tabelle
        End If
        'Standard-Dateien zeilenweise lesen und in die BegriffsTabelle strukturiert eintragen
        srd1 = System.IO.File.OpenText(F1)  'Pfad und File für die Begriffs-Tabelle
        Try
        Do While srd1.Peek() > -1
            sOneFileLine = srd1.ReadLine()
            ' Only a leading "-" marks a comment; an empty line is treated as data and fails in
            ' CByte.
            If Mid(sOneFileLine, 1, 1) <> "-" Then  'Kommentarzeile?
                ' Columns 1-2 give the symbol number (0 to 40) and column 3 the direction (0 to
                ' 3), matching the ReDim bounds; larger values fail on the array index.
                ixG = CByte(Mid(sOneFileLine, 1, 2))
                ixR = CByte(Mid(sOneFileLine, 3, 1))

                GBSSym_Nr(ixG, ixR) = Mid(sOneFileLine, 1, 3)     ' Text-Nr
                GBSSym_Name(ixG, ixR) = RTrim(Mid(sOneFileLine, 5, 45))      ' Text-Description
                GBSSym_Typ(ixG, ixR) = Mid(sOneFileLine, 50, 3)    ' Gleis, Weiche, Signal

                ' Each count is a single digit in a fixed column, stored as digit + 1 so that 0 in
                ' the table still means blank; a "0" in column 56 stores 1. Mid past the end of a
                ' line returns an empty string, which passes this test and fails in CByte, so
                ' every data line must reach column 132.
                If Mid(sOneFileLine, 56, 1) <> " " Then GBSSym_GGA(ixG, ixR) = CByte(Mid(sOneFileLine, 56, 1)) + 1
                If Mid(sOneFileLine, 60, 1) <> " " Then GBSSym_GWF(ixG, ixR) = CByte(Mid(sOneFileLine, 60, 1)) + 1
                If Mid(sOneFileLine, 64, 1) <> " " Then GBSSym_GWA(ixG, ixR) = CByte(Mid(sOneFileLine, 64, 1)) + 1
                If Mid(sOneFileLine, 68, 1) <> " " Then GBSSym_GWX(ixG, ixR) = CByte(Mid(sOneFileLine, 68, 1)) + 1
                If Mid(sOneFileLine, 72, 1) <> " " Then GBSSym_GKG(ixG, ixR) = CByte(Mid(sOneFileLine, 72, 1)) + 1
                If Mid(sOneFileLine, 76, 1) <> " " Then GBSSym_GKD(ixG, ixR) = CByte(Mid(sOneFileLine, 76, 1)) + 1
                If Mid(sOneFileLine, 80, 1) <> " " Then GBSSym_GKAG(ixG, ixR) = CByte(Mid(sOneFileLine, 80, 1)) + 1
                If Mid(sOneFileLine, 84, 1) <> " " Then GBSSym_GKGA(ixG, ixR) = CByte(Mid(sOneFileLine, 84, 1)) + 1
                If Mid(sOneFileLine, 88, 1) <> " " Then GBSSym_GDO(ixG, ixR) = CByte(Mid(sOneFileLine, 88, 1)) + 1
                If Mid(sOneFileLine, 92, 1) <> " " Then GBSSym_GDU(ixG, ixR) = CByte(Mid(sOneFileLine, 92, 1)) + 1

                If Mid(sOneFileLine, 96, 1) <> " " Then GBSSym_RGA(ixG, ixR) = CByte(Mid(sOneFileLine, 96, 1)) + 1
                If Mid(sOneFileLine, 100, 1) <> " " Then GBSSym_RWF(ixG, ixR) = CByte(Mid(sOneFileLine, 100, 1)) + 1
                If Mid(sOneFileLine, 104, 1) <> " " Then GBSSym_RWA(ixG, ixR) = CByte(Mid(sOneFileLine, 104, 1)) + 1
                If Mid(sOneFileLine, 108, 1) <> " " Then GBSSym_RWX(ixG, ixR) = CByte(Mid(sOneFileLine, 108, 1)) + 1
                If Mid(sOneFileLine, 112, 1) <> " " Then GBSSym_RKG(ixG, ixR) = CByte(Mid(sOneFileLine, 112, 1)) + 1
                If Mid(sOneFileLine, 116, 1) <> " " Then GBSSym_RKD(ixG, ixR) = CByte(Mid(sOneFileLine, 116, 1)) + 1
                If Mid(sOneFileLine, 120, 1) <> " " Then GBSSym_RKAG(ixG, ixR) = CByte(Mid(sOneFileLine, 120, 1)) + 1
                If Mid(sOneFileLine, 124, 1) <> " " Then GBSSym_RKGA(ixG, ixR) = CByte(Mid(sOneFileLine, 124, 1)) + 1
                If Mid(sOneFileLine, 128, 1) <> " " Then GBSSym_RDO(ixG, ixR) = CByte(Mid(sOneFileLine, 128, 1)) + 1
                If Mid(sOneFileLine, 132, 1) <> " " Then GBSSym_RDU(ixG, ixR) = CByte(Mid(sOneFileLine, 132, 1)) + 1

            End If
        Loop
        Finally
            srd1.Close()
        End Try

    End Sub

End Class
