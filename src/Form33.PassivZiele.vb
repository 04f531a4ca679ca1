' Finds, for switch routes and planned routes, the tracks whose start or target cells a route
' passes while heading against the route's own start direction, and counts them per track. If
' GBS_Gewuenscht is set, the first phase walks the GBS route steps and writes hits into
' GBS_WeiStra_PassZie. The second phase walks each DiPla path and sorts its hits into the Weg1 or
' Weg2 conflict arrays. The third phase merges those arrays into DiPla_KonfliktPassZie and tallies
' Pas_AnzProPassZie, zeroing the entries it consumes, so it needs the second phase to run first.
' Each write uses a shared index field and is followed by a call to the matching P32 routine
' before the next write.
Partial Public Class Form33
    Inherits System.Windows.Forms.Form

    '*****************************************************************************************************************************************************************
    Private GBS_WeiStra_PassZie(255, 0) As Short
    ''' <summary>
    ''' Write slot in GBS_WeiStra_PassZie, used as the second index and followed by a call to P3224
    ''' after each write.
    ''' </summary>
    Private GBS_WeiStra_PassZie_Ind As Short

    '*****************************************************************************************************************************************************************
    Private Sub P24_PassivZieleVerwalten() 'Das WENN erfolgt implizit in Formroutine

        'Eingangs- Ausgangssignale
        'EXTERN: GBS_Gewuenscht, GBS_WeiStra_Dim, GBS_WeiStep_X(), GBS_WeiStep_Y(), GBS_WeiStra_ErstStep(), GBS_WeiStra_Start(), GlAnl_Start(,), GlAnl_Ziel(,), GlAnl_StartZiel(,), StaZi_GleisRicht(), StaZi_Gleis_X(), StaZi_Gleis_Y()
        '                DiPla_Index, DiPla_IndPassZie, DiPla_IndPassZieWeg1, DiPla_IndPassZieWeg2, DiPla_ZielGleisPlus(), DiPla_ZielGleise(,), DiPla_Weg_X(,,), DiPla_Weg_Y(,,), DiPla_StartGleis(), DiPla_DimWeg, DiPla_KonfliktPassZieWeg1(,,), DiPla_KonfliktPassZieWeg2(,,), DiPla_KonfliktPassZie(,,)
        '                Pas_Ind, DiPla_DimPassZieWeg1, DiPla_DimPassZieWeg2, DiPla_DimPassZie, Pas_AnzProPassZie()
        'INTERN: GBS_WeiStra_PassZie(,), GBS_WeiStra_PassZie_Ind
        'EXTERN: X:  -- Y:  -
        'Formular: 31

        Dim x As Short, ZG, z, w, Waggon, v As Byte
        Dim GlSymbol As Char
        Dim i, j, k As Byte
        Dim Bild As Short
        Dim GBS_WeiStEnd As Byte

        If GBS_Gewuenscht Then

            GBS_WeiStEnd = 0
            ' x is 0 on entry, so the first test reads step 1. Later tests read the step after the
            ' last x visited, where a 255 end marker stops the outer loop.
            Do Until GBS_WeiStEnd > GBS_WeiStra_Dim Or GBS_WeiStep_X(x + 1) = 255
                x = GBS_WeiStra_ErstStep(GBS_WeiStEnd)
                ' Both exit tests run before the body, so a route whose start is 255 contributes
                ' no hits.
                Do Until GBS_WeiStep_X(x) = 128 Or GBS_WeiStra_Start(GBS_WeiStEnd) = 255
                    z = GBS_WeiStep_X(x)
                    w = GBS_WeiStep_Y(x)
                    ' In VB "<>" binds tighter than Or, so this reads: symbol 12 and (GlAnl_Ziel
                    ' set or GlAnl_Start nonzero).
                    If GlAnl_GleisSymbol(z, w) = 12 And (GlAnl_Ziel(z, w) Or GlAnl_Start(z, w) <> 0) Then
                        ZG = GBS_WeiStra_Start(GBS_WeiStEnd)
                        GlSymbol = StaZi_GleisRicht(ZG)
                        ' A start track on a cell with symbol 3 is read with its direction
                        ' reversed. For example, "W" on such a cell becomes "O", and a crossing
                        ' track with "W" then differs and is recorded.
                        If GlAnl_GleisSymbol(StaZi_Gleis_X(ZG), StaZi_Gleis_Y(ZG)) = 3 Then
                            If GlSymbol = "W" Then GlSymbol = "O" Else GlSymbol = "W"
                        End If
                        If GlSymbol <> StaZi_GleisRicht(GlAnl_StartZiel(z, w)) Then
                            ZG = GlAnl_StartZiel(z, w)
                            GBS_WeiStra_PassZie(GBS_WeiStEnd, GBS_WeiStra_PassZie_Ind) = ZG
                            P3224_GBSWeiStraPassZieInd_Einstellen()
                        End If
                    End If
                    x = x + 1
                Loop
                GBS_WeiStEnd = GBS_WeiStEnd + 1
            Loop

        End If


        ' The hit indices restart for each planned route.
        For i = 0 To DiPla_Index - 1

            DiPla_IndPassZie = 0
            DiPla_IndPassZieWeg1 = 0
            DiPla_IndPassZieWeg2 = 0

            For k = 0 To 7
                ' Without ZielGleisPlus the indices also restart per target. With it, all targets
                ' keep adding to the same lists.
                If DiPla_ZielGleisPlus(i) = False Then
                    DiPla_IndPassZie = 0
                    DiPla_IndPassZieWeg1 = 0
                    DiPla_IndPassZieWeg2 = 0
                End If

                Bild = 1

                ' 255 ends the target list, so at most 8 targets are read.
                If DiPla_ZielGleise(i, k) = 255 Then Exit For

                For j = 0 To DiPla_DimWeg - 1

                    If DiPla_Weg_X(i, k, j) = 255 Then Exit For

                    ' A 128 entry separates the first path from the second, and every hit after it
                    ' goes to Weg2.
                    If DiPla_Weg_X(i, k, j) = 128 Then Bild = 2

                    If DiPla_Weg_X(i, k, j) <> 128 Then
                        z = DiPla_Weg_X(i, k, j)
                        w = DiPla_Weg_Y(i, k, j)
                        If GlAnl_GleisSymbol(z, w) = 12 And (GlAnl_Ziel(z, w) Or GlAnl_Start(z, w) <> 0) Then
                            ZG = DiPla_StartGleis(i)
                            GlSymbol = StaZi_GleisRicht(ZG)
                            If GlAnl_GleisSymbol(StaZi_Gleis_X(ZG), StaZi_Gleis_Y(ZG)) = 3 Then
                                If GlSymbol = "W" Then GlSymbol = "O" Else GlSymbol = "W"
                            End If
                            ' With ZielGleisPlus, all targets share conflict row 0. Otherwise each
                            ' target k uses row k.
                            If DiPla_ZielGleisPlus(i) Then Waggon = 0 Else Waggon = k
                            If GlSymbol <> StaZi_GleisRicht(GlAnl_StartZiel(z, w)) Then
                                ZG = GlAnl_StartZiel(z, w)
                                If Bild = 1 Then
                                    DiPla_KonfliktPassZieWeg1(i, Waggon, DiPla_IndPassZieWeg1) = ZG
                                    P3212_DiPla_NaechstenIndPassZieWeg1Einstellen()
                                Else
                                    DiPla_KonfliktPassZieWeg2(i, Waggon, DiPla_IndPassZieWeg2) = ZG
                                    P3213_DiPla_NaechstenIndPassZieWeg2Einstellen()
                                End If
                            End If
                        End If
                    End If
                Next j
            Next k
        Next i

        ' The loop body runs before i is checked against DiPla_Index.
        i = 0
        Do

            k = 0
            Do
                DiPla_IndPassZie = 0

                ' With one path, every nonzero Weg1 hit is moved into the merged list and cleared.
                If DiPla_ZweitWeg(i) = False Then
                    For j = 0 To DiPla_DimPassZieWeg1
                        If DiPla_KonfliktPassZieWeg1(i, k, j) <> 0 Then
                            DiPla_KonfliktPassZie(i, k, DiPla_IndPassZie) = DiPla_KonfliktPassZieWeg1(i, k, j)
                            DiPla_KonfliktPassZieWeg1(i, k, j) = 0 'Deaktivieren, damit nicht mehr geprüft wird
                            P3211_DiPla_NaechstenIndPassZieEinstellen()
                        End If
                    Next ' j

                Else
                    j = 0
                    ' With a second path, only hits found in both Weg1 and Weg2 are merged. For
                    ' example, Weg1 {5,7} and Weg2 {7,9} give 7.
                    Do 'Prüfen, ob Durchrutschweg in allen Iteration
                        If DiPla_KonfliktPassZieWeg1(i, k, j) <> 0 Then

                            v = 0
                            Do
                                ' Only the first matching Weg2 entry is taken, and both copies are
                                ' zeroed so later passes skip them.
                                If DiPla_KonfliktPassZieWeg2(i, k, v) = DiPla_KonfliktPassZieWeg1(i, k, j) Then
                                    DiPla_KonfliktPassZie(i, k, DiPla_IndPassZie) = DiPla_KonfliktPassZieWeg1(i, k, j)
                                    P3211_DiPla_NaechstenIndPassZieEinstellen()
                                    DiPla_KonfliktPassZieWeg1(i, k, j) = 0
                                    DiPla_KonfliktPassZieWeg2(i, k, v) = 0
                                    Exit Do

                                End If
                                v += 1
                            Loop While v <= DiPla_DimPassZieWeg2
                        End If
                        j += 1
                    Loop While j <= DiPla_DimPassZieWeg1
                End If

                ' P3214 selects Pas_Ind for each merged track, and that track's count then goes up
                ' by one.
                For j = 0 To DiPla_DimPassZie 'Auflistung passive Gleise pro Passivziel
                    If DiPla_KonfliktPassZie(i, k, j) <> 0 Then
                        P3214_Index_Pas_IndEinstellen(DiPla_KonfliktPassZie(i, k, j))
                        Pas_AnzProPassZie(Pas_Ind) += 1
                    End If
                Next j

                ' The Weg1 and Weg2 hits left after the merge are counted as well. In the example,
                ' 7 is counted once from the merged list, then 5 and 9 once each; matched entries
                ' were zeroed, so none is counted twice.
                If DiPla_ZweitWeg(i) Then

                    For j = 0 To DiPla_DimPassZieWeg1
                        If DiPla_KonfliktPassZieWeg1(i, k, j) <> 0 Then
                            P3214_Index_Pas_IndEinstellen(DiPla_KonfliktPassZieWeg1(i, k, j))
                            Pas_AnzProPassZie(Pas_Ind) += 1
                        End If
                    Next j

                    For j = 0 To DiPla_DimPassZieWeg2
                        If DiPla_KonfliktPassZieWeg2(i, k, j) <> 0 Then
                            P3214_Index_Pas_IndEinstellen(DiPla_KonfliktPassZieWeg2(i, k, j))
                            Pas_AnzProPassZie(Pas_Ind) += 1
                        End If
                    Next j
                End If

                ' OrElse stops at k = 8 before DiPla_ZielGleise(i, 8) is read.
                k += 1
            Loop Until k > 7 OrElse DiPla_ZielGleise(i, k) = 255
            i += 1
        Loop While i < DiPla_Index


    End Sub

    '*****************************************************************************************************************************************************************
End Class
