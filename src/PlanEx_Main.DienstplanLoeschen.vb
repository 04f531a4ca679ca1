' Holds two shared routines: one swaps the first comma or period in a string in place, and one
' resets every DiPla_ timetable array and counter to an empty state. The reset routine discards
' the conflict arrays by reallocating them without Preserve and zeroes their counters. It then
' fills entries 0 to 100 with the markers 255, False, 0, "X" and blank filters. The start and
' target track arrays are reset only on request.
Option Strict Off
Option Explicit On

Partial Public Class PlanEx_Main

    ''' <summary>
    ''' Swaps only the first comma or period found, then exits. For example "1.234,5" becomes
    ''' "1,234,5". An empty string changes nothing, and a length over 255 overflows the Byte
    ''' counter.
    ''' </summary>
    Public Shared Sub P54_KommaPunktWandlung(ByRef Feld As String)
        'von "," nach "." oder umgekehrt
        Dim Zs, l_Feld As Byte
        l_Feld = Len(Feld)
        For Zs = 1 To l_Feld
            If Mid(Feld, Zs, 1) = "," Then
                ' The Mid statement writes into the string itself, and ByRef hands the change back
                ' to the caller.
                Mid(Feld, Zs, 1) = "."
                Exit Sub
            ElseIf Mid(Feld, Zs, 1) = "." Then
                Mid(Feld, Zs, 1) = ","
                Exit Sub
            End If
        Next
    End Sub

    Public Shared Sub P55_DienstPlanLoeschen(ByVal KzSignaleLoeschen As Boolean)
        Dim Gs As Byte
        Dim Zs As Short
        Dim Wert As Byte

        ' A third-dimension bound of 0 leaves one slot per (0..100, 0..7) pair. Reallocating
        ' without Preserve drops the old contents.
        ReDim DiPla_KonfliktKnoten(100, 7, 0)
        ReDim DiPla_KonfliktKnoWeg1(100, 7, 0)
        ReDim DiPla_KonfliktKnoWeg2(100, 7, 0)
        DiPla_DimKnoten = 0
        DiPla_DimKnoWeg1 = 0
        DiPla_DimKnoWeg2 = 0

        ReDim DiPla_KonfliktWeichen(100, 7, 0)
        ReDim DiPla_KonfliktWeichWeg1(100, 7, 0)
        ReDim DiPla_KonfliktWeichWeg2(100, 7, 0)
        ReDim DiPla_KonfliktWeiStat(100, 7, 0)
        ReDim DiPla_KonfliktWeiRich(100, 7, 0)
        ReDim DiPla_KonfliktWeiVerz(100, 7, 0)
        ReDim DiPla_KonfliktWeiStatWeg1(100, 7, 0)
        ReDim DiPla_KonfliktWeiRichWeg1(100, 7, 0)
        ReDim DiPla_KonfliktWeiVerzWeg1(100, 7, 0)
        ReDim DiPla_KonfliktWeiAusrWeg1(100, 7, 0)
        ReDim DiPla_KonfliktWeiSymbWeg1(100, 7, 0)
        ReDim DiPla_KonfliktWeiStatWeg2(100, 7, 0)
        ReDim DiPla_KonfliktWeiRichWeg2(100, 7, 0)
        ReDim DiPla_KonfliktWeiVerzWeg2(100, 7, 0)
        ReDim DiPla_KonfliktWeiSymbWeg2(100, 7, 0)
        ReDim DiPla_KonfliktWeiAusrWeg2(100, 7, 0)
        DiPla_DimWeichen = 0
        DiPla_DimWeichWeg1 = 0
        DiPla_DimWeichWeg2 = 0

        ReDim DiPla_KonfliktPassZie(100, 7, 0)
        ReDim DiPla_KonfliktPassZieWeg1(100, 7, 0)
        ReDim DiPla_KonfliktPassZieWeg2(100, 7, 0)
        DiPla_DimPassZie = 0
        DiPla_DimPassZieWeg1 = 0
        DiPla_DimPassZieWeg2 = 0

        ' Leaves a single element holding 0, so index 0 stays valid while Wei_Ind and Wei_Dim read
        ' zero.
        ReDim Wei_AnzProWeiche(0)
        Wei_AnzProWeiche(0) = 0
        Wei_Ind = 0
        Wei_Dim = 0

        ReDim Kno_AnzProKnoten(0)
        Kno_AnzProKnoten(0) = 0
        Kno_Ind = 0
        Kno_Dim = 0

        ' Covers 0 to 100, the same range as the first dimension of the conflict arrays. The value
        ' 255 marks an unset track or coordinate.
        For Zs = 0 To 100
            DiPla_StartGleis(Zs) = 255
            DiPla_ZielGleisPlus(Zs) = False

            DiPla_ZweitWeg(Zs) = False
            DiPla_RichtUmkehr(Zs) = False
            DiPla_Verzoegerung(Zs) = 0
            DiPla_WendeVerz(Zs) = 0
            DiPla_Prioritaet(Zs) = False
            DiPla_StandFilter(Zs) = False
            DiPla_RoutenFilter(Zs) = False

            DiPla_KzSoundH(Zs) = False
            DiPla_SoundNameH(Zs) = Nothing
            DiPla_KzSoundF(Zs) = False
            DiPla_SoundNameF(Zs) = Nothing

            DiPla_SigStHalt(Zs) = 0
            DiPla_SigStFahrt(Zs) = 0
            DiPla_Sigkmh(Zs) = 0

            DiPla_SigStFoZiHalt(Zs) = 0
            DiPla_SigStFoZiFahrt(Zs) = 0
            DiPla_SigFokmh(Zs) = 0

            DiPla_StreGesch(Zs) = 0
            For Gs = 0 To 7
                DiPla_ZielGleise(Zs, Gs) = 255
                ' Bounded by DiPla_DimWeg, so the Weg arrays must already be sized to at least
                ' that index.
                For Wert = 0 To DiPla_DimWeg
                    DiPla_Weg_X(Zs, Gs, Wert) = 255
                    DiPla_Weg_Y(Zs, Gs, Wert) = 255
                    DiPla_Weg_N(Zs, Gs, Wert) = False
                    DiPla_Weg_M(Zs, Gs, Wert) = False
                    DiPla_Weg_S(Zs, Gs, Wert) = False
                    DiPla_Weg_V(Zs, Gs, Wert) = "X"
                    DiPla_Weg_W(Zs, Gs, Wert) = "X"
                    DiPla_Weg_R(Zs, Gs, Wert) = "X"
                Next
            Next
            ' Each filter slot is reset to eight spaces, not to an empty string.
            For Gs = 0 To DiPla_DimFilter
                DiPla_Filter(Zs, Gs) = "        "
            Next
        Next
        ' Only 52 entries, 0 to 51, are reset, and only when the flag is set.
        If KzSignaleLoeschen = True Then       '02.16 Flag aufgenommen, Signale werden wohl nicht geloescht
            For Zs = 0 To 51
                StaZi_Gleis_X(Zs) = 255
                StaZi_Gleis_Y(Zs) = 255
                StaZi_Gleis_P(Zs) = 255
                StaZi_SchaSi_X(Zs) = 255
                StaZi_SchaSi_Y(Zs) = 255
            Next
        End If
        ' These two are reset whether or not the flag is set.
        StaZi_VerlVon_X = 255
        StaZi_VerlVon_Y = 255

        DiPla_Index = 0
        AnzZiele = 0        '22-03-02
        AnzSteuerGleise = 0 '22-03-02
    End Sub


End Class
