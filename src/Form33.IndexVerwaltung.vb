Partial Public Class Form33
    Inherits Form
#Region "Deklaration"
                                                '    2. Ind = FJ-Strassennr. (0-127 sind
                                                '             Rangierstrassen, 128-255 sind Zugstrassen)
                                                '    2. Ind = FJ-Strassennr. (0-127 sind
                                                '             Rangierstrassen, 128-255 sind Zugstrassen)
                                                '2 = unteren Abzweig nach links)
                                                'Speicher fr Anzahl des Vorkommens der Weichen in den Strassen
    Private GBS_Weichen_AnzVerwend_Dim As Short    ' 1. Dimension von GBS_Weichen_AnzVerwend
                                                '    2. Ind = FJ-Strassennr. (0-127 sind
                                                '             Rangierstrassen, 128-255 sind Zugstrassen)
    Private GBS_WeiStra_PassZie_Dim As Short     ' 1. Dimension von GBS_WeiStra_PassZie
    ' neu
    Private PrioWeiche_X(0) As Byte       ' Priowechsel in der Schleife der alten Eingangsweichen: Koordinate X
    Private PrioWeiche_Y(0) As Byte       ' Priowechsel in der Schleife der alten Eingangsweichen: Koordinate Y
    Private PrioWeicheDim As Byte        ' 1. Dimension des Feldes
    Private WeicheNr As Short
#End Region
    ''' <summary>
    ''' Advances the caller's index by one. Once the index passes the upper bound, it grows
    ''' DiPla_GemKnotenKonflikte in steps of 10. The returned xK is then a valid second index,
    ''' provided it came in no higher than DiPla_DimGemKnoten. xK is a Byte, so it must come in
    ''' below 255. Example: bound 10, xK 10 becomes 11, bound becomes 20.
    ''' </summary>
    Private Sub P3205_GemKnotenIndErhoehen(ByRef xK As Byte)
        '-------------------------------------------------------------------------------
        ' Datum   : 27.01.2007
        ' Funktion: Berprft, ob der bergebene Index zu grer die Dimension 
        '           der Positionsstruktur wird. Erweitert die Strucktur bei berschreitung um 10 Elemente
        ' Parameter(e)
        '   - xK    : Index der Struktur zur Knotenpunktposition
        '-------------------------------------------------------------------------------
        'DiPla_GemKnotenKonflikte(101, DiPla_DimGemKnoten), DiPla_DimGemKnoten, xK, DiPla_AnzGemKnoten
        xK = xK + 1
        With Me
            If xK > DiPla_DimGemKnoten Then
                DiPla_DimGemKnoten = DiPla_DimGemKnoten + 10
                ' ReDim Preserve may change only the last bound, so the leading bound 100 has to
                ' match the bound the array already has, or the call fails at run time.
                ReDim Preserve DiPla_GemKnotenKonflikte(100, DiPla_DimGemKnoten)
            End If
        End With
    End Sub    ' P3205_GemKnotenIndErhoehen
    ''' <summary>
    ''' When d exceeds PrioWeicheDim, grows both coordinate arrays to upper bound d. It never
    ''' shrinks them and keeps X and Y at the same bound, so one index addresses a pair.
    ''' </summary>
    Private Sub P3206_PrioWeicheEinstellen(ByVal d As Byte)
        If d > PrioWeicheDim Then
            ReDim Preserve PrioWeiche_X(d), PrioWeiche_Y(d)
            PrioWeicheDim = d
        End If
    End Sub
    ''' <summary>
    ''' Moves DiPla_IndWeichen to the next slot. When the index passes DiPla_DimWeichen, all six
    ''' conflict arrays grow by 5 along their last dimension. The six arrays are parallel, so one
    ''' slot must exist in each, and any array added to this group needs the same ReDim here.
    ''' Example: index 5, bound 5 gives index 6, bound 10.
    ''' </summary>
    Private Sub P3207_DiPla_NaechstenIndWeichenEinstellen()
        '-------------------------------------------------------------------------------
        ' Datum   : 29.07.2007
        ' Funktion: Erhht den Index fr den aktuellen Index zum Speichern der Weiche
        '-------------------------------------------------------------------------------
        'DiPla_KonfliktWeichen(101, 8, DiPla_DimWeichen), DiPla_DimWeichen, DiPla_IndWeichen
        DiPla_IndWeichen = DiPla_IndWeichen + 1
        ' Feldelemente freistellen
        If DiPla_IndWeichen > DiPla_DimWeichen Then
            DiPla_DimWeichen = DiPla_DimWeichen + 5   ' Das Dimensionieren je Durchlauf eins, knnte sehr langwierig sein !
            ' Bounds 100 and 7 give 101 by 8 entries per slot. Only the last bound may change
            ' under ReDim Preserve.
            ReDim Preserve DiPla_KonfliktWeichen(100, 7, DiPla_DimWeichen)
            ReDim Preserve DiPla_KonfliktWeiStat(100, 7, DiPla_DimWeichen)
            ReDim Preserve DiPla_KonfliktWeiRich(100, 7, DiPla_DimWeichen)
            ReDim Preserve DiPla_KonfliktWeiVerz(100, 7, DiPla_DimWeichen)
            ReDim Preserve DiPla_KonfliktWeiSymb(100, 7, DiPla_DimWeichen)
            ReDim Preserve DiPla_KonfliktWeiAusr(100, 7, DiPla_DimWeichen)
        End If
    End Sub
    ''' <summary>
    ''' Same scheme as P3207 for the Weg1 arrays, with their own index and bound.
    ''' </summary>
    Private Sub P3208_DiPla_NaechstenIndWeichWeg1Einstellen()
        '-------------------------------------------------------------------------------
        ' Datum   : 29.07.2007
        ' Funktion: Erhht den Index fr den aktuellen Index zum Speichern der Weiche
        '-------------------------------------------------------------------------------
        DiPla_IndWeichWeg1 = DiPla_IndWeichWeg1 + 1
        ' Feldelemente freistellen
        If DiPla_IndWeichWeg1 > DiPla_DimWeichWeg1 Then
            DiPla_DimWeichWeg1 = DiPla_DimWeichWeg1 + 5   ' Das Dimensionieren je Durchlauf eins, knnte sehr langwierig sein !
            ReDim Preserve DiPla_KonfliktWeichWeg1(100, 7, DiPla_DimWeichWeg1)
            ReDim Preserve DiPla_KonfliktWeiStatWeg1(100, 7, DiPla_DimWeichWeg1)
            ReDim Preserve DiPla_KonfliktWeiRichWeg1(100, 7, DiPla_DimWeichWeg1)
            ReDim Preserve DiPla_KonfliktWeiVerzWeg1(100, 7, DiPla_DimWeichWeg1)
            ReDim Preserve DiPla_KonfliktWeiSymbWeg1(100, 7, DiPla_DimWeichWeg1)
            ReDim Preserve DiPla_KonfliktWeiAusrWeg1(100, 7, DiPla_DimWeichWeg1)
        End If
    End Sub
    ''' <summary>
    ''' Same scheme as P3207 for the Weg2 arrays, with their own index and bound.
    ''' </summary>
    Private Sub P3209_DiPla_NaechstenIndWeichWeg2Einstellen()
        '-------------------------------------------------------------------------------
        ' Datum   : 29.07.2007
        ' Funktion: Erhht den Index fr den aktuellen Index zum Speichern der Weiche
        '-------------------------------------------------------------------------------
        DiPla_IndWeichWeg2 = DiPla_IndWeichWeg2 + 1
        ' Feldelemente freistellen
        If DiPla_IndWeichWeg2 > DiPla_DimWeichWeg2 Then
            DiPla_DimWeichWeg2 = DiPla_DimWeichWeg2 + 5   ' Das Dimensionieren je Durchlauf eins, knnte sehr langwierig sein !
            ReDim Preserve DiPla_KonfliktWeichWeg2(100, 7, DiPla_DimWeichWeg2)
            ReDim Preserve DiPla_KonfliktWeiStatWeg2(100, 7, DiPla_DimWeichWeg2)
            ReDim Preserve DiPla_KonfliktWeiRichWeg2(100, 7, DiPla_DimWeichWeg2)
            ReDim Preserve DiPla_KonfliktWeiVerzWeg2(100, 7, DiPla_DimWeichWeg2)
            ReDim Preserve DiPla_KonfliktWeiSymbWeg2(100, 7, DiPla_DimWeichWeg2)
            ReDim Preserve DiPla_KonfliktWeiAusrWeg2(100, 7, DiPla_DimWeichWeg2)
        End If
    End Sub
    ''' <summary>
    ''' If i exceeds Wei_Dim, grows the eight parallel Wei_ arrays to exactly i, with no headroom. A
    ''' smaller i only moves the index back; the arrays are never shrunk.
    ''' </summary>
    Private Sub P3210_Index_Wei_IndEinstellen(ByVal i As Short)
        '-------------------------------------------------------------------------------
        ' Datum   : 12.02.2007
        ' Funktion: Erhht den Index fr den aktuellen Index zum Speichern der Weichen
        ' Parameter(e)
        '   - i    : Neuer aktueller Index
        '-------------------------------------------------------------------------------
        If Wei_Dim < i Then
            Wei_Dim = i
            ReDim Preserve Wei_AnzProWeiche(Wei_Dim), Wei_FahrSchema(Wei_Dim), Wei_Symbol(Wei_Dim)
            ReDim Preserve Wei_Ausrichtung(Wei_Dim), Wei_PosX(Wei_Dim), Wei_PosY(Wei_Dim)
            ReDim Preserve Wei_Status(Wei_Dim), Wei_KzFrei(Wei_Dim)
        End If
        ' Set whether or not the arrays grew.
        Wei_Ind = i
    End Sub
    ''' <summary>
    ''' Same step-of-5 scheme as P3207, for the single passive-target array.
    ''' </summary>
    Private Sub P3211_DiPla_NaechstenIndPassZieEinstellen()
        '-------------------------------------------------------------------------------
        ' Datum   : 29.07.2007
        ' Funktion: Erhht den Index fr den aktuellen Index zum Speichern des passiven Ziels
        '-------------------------------------------------------------------------------
        DiPla_IndPassZie = DiPla_IndPassZie + 1
        ' Feldelemente freistellen
        If DiPla_IndPassZie > DiPla_DimPassZie Then
            DiPla_DimPassZie = DiPla_DimPassZie + 5   ' Das Dimensionieren je Durchlauf eins, knnte sehr langwierig sein !
            ReDim Preserve DiPla_KonfliktPassZie(100, 7, DiPla_DimPassZie)
        End If
    End Sub
    ''' <summary>
    ''' Same step-of-5 scheme for the Weg1 passive-target array.
    ''' </summary>
    Private Sub P3212_DiPla_NaechstenIndPassZieWeg1Einstellen()
        '-------------------------------------------------------------------------------
        ' Datum   : 29.07.2007
        ' Funktion: Erhht den Index fr den aktuellen Index zum Speichern des passiven Ziels
        '-------------------------------------------------------------------------------
        DiPla_IndPassZieWeg1 = DiPla_IndPassZieWeg1 + 1
        ' Feldelemente freistellen
        If DiPla_IndPassZieWeg1 > DiPla_DimPassZieWeg1 Then
            DiPla_DimPassZieWeg1 = DiPla_DimPassZieWeg1 + 5   ' Das Dimensionieren je Durchlauf eins, knnte sehr langwierig sein !
            ReDim Preserve DiPla_KonfliktPassZieWeg1(100, 7, DiPla_DimPassZieWeg1)
        End If
    End Sub
    ''' <summary>
    ''' Same step-of-5 scheme for the Weg2 passive-target array.
    ''' </summary>
    Private Sub P3213_DiPla_NaechstenIndPassZieWeg2Einstellen()
        '-------------------------------------------------------------------------------
        ' Datum   : 29.07.2007
        ' Funktion: Erhht den Index fr den aktuellen Index zum Speichern des passiven Ziels
        '-------------------------------------------------------------------------------
        DiPla_IndPassZieWeg2 = DiPla_IndPassZieWeg2 + 1
        ' Feldelemente freistellen
        If DiPla_IndPassZieWeg2 > DiPla_DimPassZieWeg2 Then
            DiPla_DimPassZieWeg2 = DiPla_DimPassZieWeg2 + 5   ' Das Dimensionieren je Durchlauf eins, knnte sehr langwierig sein !
            ReDim Preserve DiPla_KonfliktPassZieWeg2(100, 7, DiPla_DimPassZieWeg2)
        End If
    End Sub
    ''' <summary>
    ''' Like P3210, but for Pas_AnzProPassZie: grows it to exactly i, never shrinks it, and always
    ''' sets Pas_Ind.
    ''' </summary>
    Private Sub P3214_Index_Pas_IndEinstellen(ByVal i As Short)
        '-------------------------------------------------------------------------------
        ' Datum   : 04.08.2007
        ' Funktion: Erhht den Index fr den aktuellen Index zum Speichern der Passiven Ziele
        ' Parameter(e)
        '   - i    : Neuer aktueller Index
        '-------------------------------------------------------------------------------
        If Pas_Dim < i Then
            Pas_Dim = i
            ReDim Preserve Pas_AnzProPassZie(i)
        End If
        Pas_Ind = i
    End Sub
    ''' <summary>
    ''' Same as P3205, but grows six parallel arrays that must keep one common last bound. xK is a
    ''' Byte, so it must come in below 255.
    ''' </summary>
    Private Sub P3215_GemWeichenIndErhoehen(ByRef xK As Byte)
        '-------------------------------------------------------------------------------
        ' Datum   : 15.02.2007
        ' Funktion: Berprft, ob der bergebene Index zu grer die Dimension 
        '           der Positionsstruktur wird. Erweitert die Strucktur bei berschreitung um 10 Elemente
        ' Parameter(e)
        '   - xK    : Index der Struktur zur Knotenpunktposition
        '-------------------------------------------------------------------------------
        'DiPla_GemWeichenKonflikte(101, DiPla_DimGemWeichen), DiPla_DimGemWeichen, xK, DiPla_AnzGemWeichen
        xK = xK + 1
        With Me
            If xK > DiPla_DimGemWeichen Then
                DiPla_DimGemWeichen = DiPla_DimGemWeichen + 10
                ReDim Preserve DiPla_GemWeichenKonflikte(100, DiPla_DimGemWeichen)
                ReDim Preserve DiPla_GemWeiKonStat(100, DiPla_DimGemWeichen)
                ReDim Preserve DiPla_GemWeiKonRich(100, DiPla_DimGemWeichen)
                ReDim Preserve DiPla_GemWeiKonVerz(100, DiPla_DimGemWeichen)
                ReDim Preserve DiPla_GemWeiKonSymb(100, DiPla_DimGemWeichen)
                ReDim Preserve DiPla_GemWeiKonAusr(100, DiPla_DimGemWeichen)
            End If
        End With
    End Sub    ' P3215_GemWeichenIndErhoehen
    ''' <summary>
    ''' Same as P3205, but with a Short index, so it is not limited to 255.
    ''' </summary>
    Private Sub P3216_GemPassZieIndErhoehen(ByRef xK As Short)
        '-------------------------------------------------------------------------------
        ' Datum   : 16.05.2007
        ' Funktion: Berprft, ob der bergebene Index zu grer die Dimension 
        '           der Positionsstruktur wird. Erweitert die Strucktur bei berschreitung um 10 Elemente
        ' Parameter(e)
        '   - xK    : Index der Struktur zur Knotenpunktposition
        '-------------------------------------------------------------------------------
        'DiPla_GemPassZieKonflikte(101, DiPla_DimGemPassZie), DiPla_DimGemPassZie, xK
        xK = xK + 1
        With Me
            If xK > DiPla_DimGemPassZie Then
                DiPla_DimGemPassZie = DiPla_DimGemPassZie + 10
                ReDim Preserve DiPla_GemPassZieKonflikte(100, DiPla_DimGemPassZie)
            End If
        End With
    End Sub    ' P3216_GemPassZieIndErhoehen
    ''' <summary>
    ''' Grows AnzWeiVerw to exactly w so the largest switch number can index it directly. The array
    ''' is never shrunk.
    ''' </summary>
    Private Sub P3217_AnzWeiVerwEinstellen(ByVal w As Short)
        '-------------------------------------------------------------------------------
        ' Datum   : 26.01.2007
        ' Funktion: Anzahl verwendeter Weichen einstellen
        ' Parameter:
        '   w : Ist gleich, die grte verwendete Weichen-Nr.
        '-------------------------------------------------------------------------------

        If w > AnzWeiVerwDim Then
            ReDim Preserve AnzWeiVerw(w)
            AnzWeiVerwDim = w
        End If
    End Sub    ' P3217_AnzWeiVerwEinstellen
    ''' <summary>
    ''' Advances xW and grows WeiGleisNr and WeiGleisGrust together in steps of 10, so both keep one
    ''' bound and one index per entry.
    ''' </summary>
    Private Sub P3218_WeiGleisNrIndErhoehen(ByRef xW As Short)
        '-------------------------------------------------------------------------------
        ' Datum   : 24.07.2007
        ' Funktion: Berprft, ob der bergebene Index zu grer die Dimension 
        '           der Positionsstruktur wird. Erweitert die Strucktur bei berschreitung um 10 Elemente
        ' Parameter(e)
        '   - xW    : Index der Struktur zur Weichengleisnummer
        '-------------------------------------------------------------------------------
        'WeiGleisNr(WeiGleisNrDim), WeiGleisNrDim, xW, WeiGleisGrust(WeiGleisNrDim)
        xW = xW + 1
        With Me
            If xW > WeiGleisNrDim Then
                WeiGleisNrDim = WeiGleisNrDim + 10
                ReDim Preserve WeiGleisNr(WeiGleisNrDim)
                ReDim Preserve WeiGleisGrust(WeiGleisNrDim)
            End If
        End With
    End Sub    ' P3218_WeiGleisNrIndErhoehen
    ''' <summary>
    ''' Grows AnzKnoVerw when k passes its bound: by 5, or straight to k if k lies further out. k is
    ''' not changed despite ByRef. Example: bound 3 and k 4 give 8; k 12 gives 12. The bound is a
    ''' Byte, so k and the new bound must stay at or below 255.
    ''' </summary>
    Private Sub P3219_AnzKnoVerwIndEinstellen(ByRef k As Short)
        '-------------------------------------------------------------------------------
        ' Datum   : 09.08.2007
        ' Funktion: Erhht den Index fr den aktuellen Index zum Speichern der Verwendung je Knoten
        ' Parameter(e)
        '   - k    : Neuer aktueller Index
        '-------------------------------------------------------------------------------
        If k > AnzKnoVerw_Dim Then
            AnzKnoVerw_Dim = AnzKnoVerw_Dim + 5
            If k > AnzKnoVerw_Dim Then
                AnzKnoVerw_Dim = k
            End If
            ReDim Preserve AnzKnoVerw(AnzKnoVerw_Dim)
        End If
    End Sub
    ''' <summary>
    ''' Advances the counter and grows the second bound by 5. The first bound stays 255, so 256 rows
    ''' are kept.
    ''' </summary>
    Private Sub P3220_GBSWeiStraKnotenInd_Einstellen()
        '-------------------------------------------------------------------------------
        ' Datum   : 02.02.2007
        ' Funktion: Erhht den Index fr den aktuellen Index zum Speichern der Knoten 
        '-------------------------------------------------------------------------------
        ' GBS_WeiStra_Knoten(,), GBS_WeiStra_Knoten_Dim, GBS_WeiStra_Knoten_Ind, FJ_StrasaNr, Letzter_FJ_StrasaNr
        ' 1. Ind = Nr. der Weiche - 1
        ' 2. Ind = FJ-Strassennr. (0-127 sind Rangierstrassen, 128-255 sind Zugstrassen)
        GBS_WeiStra_Knoten_Ind = GBS_WeiStra_Knoten_Ind + 1
        If GBS_WeiStra_Knoten_Ind > GBS_WeiStra_Knoten_Dim Then
            GBS_WeiStra_Knoten_Dim = GBS_WeiStra_Knoten_Dim + 5
            ' Only the second bound may change under ReDim Preserve, so 255 must match the
            ' existing first bound.
            ReDim Preserve GBS_WeiStra_Knoten(255, GBS_WeiStra_Knoten_Dim)
        End If
    End Sub
    ''' <summary>
    ''' Same scheme for the six parallel GBS_WeiStra_Wei arrays. They share one counter, so they
    ''' must keep one common second bound.
    ''' </summary>
    Private Sub P3221_GBSWeiStraWeichenInd_Einstellen()
        '-------------------------------------------------------------------------------
        ' Datum   : 02.02.2007
        ' Funktion: Erhht den Index fr den aktuellen Index zum Speichern der Weichen 
        '-------------------------------------------------------------------------------
        ' GBS_WeiStra_Weichen(,), GBS_WeiStra_Weichen_Dim, GBS_WeiStra_Weichen_Ind, FJ_StrasaNr, Letzter_FJ_StrasaNr
        ' 1. Ind = Nr. der Weiche - 1
        ' 2. Ind = FJ-Strassennr. (0-127 sind Rangierstrassen, 128-255 sind Zugstrassen)
        GBS_WeiStra_Weichen_Ind = GBS_WeiStra_Weichen_Ind + 1
        If GBS_WeiStra_Weichen_Ind > GBS_WeiStra_Weichen_Dim Then
            GBS_WeiStra_Weichen_Dim = GBS_WeiStra_Weichen_Dim + 5
            ReDim Preserve GBS_WeiStra_Weichen(255, GBS_WeiStra_Weichen_Dim)
            ReDim Preserve GBS_WeiStra_WeiStat(255, GBS_WeiStra_Weichen_Dim)
            ReDim Preserve GBS_WeiStra_WeiRich(255, GBS_WeiStra_Weichen_Dim)
            ReDim Preserve GBS_WeiStra_WeiVerz(255, GBS_WeiStra_Weichen_Dim)
            ReDim Preserve GBS_WeiStra_WeiSymb(255, GBS_WeiStra_Weichen_Dim)
            ReDim Preserve GBS_WeiStra_WeiAusr(255, GBS_WeiStra_Weichen_Dim)
        End If
    End Sub
    ''' <summary>
    ''' Counts one more use of a node. If needed, it first grows the counter array to exactly
    ''' KnotenNr, then increments. The parameter hides the KnotenNr field, so the field is neither
    ''' read nor written here. GBS_Knoten_AnzVerwend_Dim is a Byte, so node numbers above 255 cannot
    ''' be stored, and each count is a Byte as well.
    ''' </summary>
    Private Sub P3222_GBS_Knoten_AnzVerwendEinstellen(ByVal KnotenNr As Short)
        '-------------------------------------------------------------------------------
        ' Datum   : 20.02.2007
        ' Funktion: Erhht den Index fr den aktuellen Index zum Speichern fr den Eintrag, wie oft ein Knoten
        '           in den Strassen verwendet wird 
        ' Parameter(e)
        '   - KnotenNr    : Knoteneintrag
        '-------------------------------------------------------------------------------
        ' GBS_Knoten_AnzVerwend(), GBS_Knoten_AnzVerwend_Dim Speicher fr das Verwenden der Knoten
        If KnotenNr > GBS_Knoten_AnzVerwend_Dim Then
            ReDim Preserve GBS_Knoten_AnzVerwend(KnotenNr)
            GBS_Knoten_AnzVerwend_Dim = KnotenNr
        End If
        ' Elements added by ReDim Preserve start at 0, so a node's first use gives a count of 1.
        GBS_Knoten_AnzVerwend(KnotenNr) = GBS_Knoten_AnzVerwend(KnotenNr) + 1
    End Sub
    ''' <summary>
    ''' Same as P3222, but for switches. The parameter hides the WeicheNr field. The bound is a
    ''' Short, but each count is still a Byte.
    ''' </summary>
    Private Sub P3223_GBS_Weichen_AnzVerwendEinstellen(ByVal WeicheNr As Short)
        '-------------------------------------------------------------------------------
        ' Datum   : 20.02.2007
        ' Funktion: Erhht den Index fr den aktuellen Index zum Speichern fr den Eintrag, wie oft ein Weiche
        '           in den Strassen verwendet wird 
        ' Parameter(e)
        '   - WeicheNr    : Weicheneintrag
        '-------------------------------------------------------------------------------
        ' GBS_Weichen_AnzVerwend(), GBS_Weichen_AnzVerwend_Dim Speicher fr das Verwenden der Weichen
        If WeicheNr > GBS_Weichen_AnzVerwend_Dim Then
            ReDim Preserve GBS_Weichen_AnzVerwend(WeicheNr)
            GBS_Weichen_AnzVerwend_Dim = WeicheNr
        End If
        GBS_Weichen_AnzVerwend(WeicheNr) = GBS_Weichen_AnzVerwend(WeicheNr) + 1
    End Sub
    ''' <summary>
    ''' Same scheme as P3220, for passive targets.
    ''' </summary>
    Private Sub P3224_GBSWeiStraPassZieInd_Einstellen()
        '-------------------------------------------------------------------------------
        ' Datum   : 09.08.2007
        ' Funktion: Erhht den Index fr den aktuellen Index zum Speichern der passiven Ziele 
        '-------------------------------------------------------------------------------
        ' GBS_WeiStra_PassZie(,), GBS_WeiStra_PassZie_Dim, GBS_WeiStra_PassZie_Ind, FJ_StrasaNr, Letzter_FJ_StrasaNr
        ' 1. Ind = Nr. der Weiche - 1
        ' 2. Ind = FJ-Strassennr. (0-127 sind Rangierstrassen, 128-255 sind Zugstrassen)
        GBS_WeiStra_PassZie_Ind = GBS_WeiStra_PassZie_Ind + 1
        If GBS_WeiStra_PassZie_Ind > GBS_WeiStra_PassZie_Dim Then
            GBS_WeiStra_PassZie_Dim = GBS_WeiStra_PassZie_Dim + 5
            ReDim Preserve GBS_WeiStra_PassZie(255, GBS_WeiStra_PassZie_Dim)
        End If
    End Sub
    ''' <summary>
    ''' Lays out the entry control circuit in the shared symbol grid. Every write goes to the
    ''' current StX, StY as left by the preceding P96_SteuStreckYErhoehen(-1) call, so the order of
    ''' calls and writes is the layout itself. The grid's first bound must reach at least StX + 13.
    ''' </summary>
    Private Sub P4000A_SteuerkreisEingang_OhneGBS()
        ' Symbol 1 is written here, once after the next call, and once after each of the seven
        ' loop calls: nine writes in all.
        SteuStreck_Symbol(StX, StY) = 1
        SteuStreck_Ausrichtung(StX, StY) = 0
        P96_SteuStreckYErhoehen(-1)
        SteuStreck_Symbol(StX, StY) = 1
        SteuStreck_Ausrichtung(StX, StY) = 0
        ' Runs seven times, since 0 To 6 is inclusive.
        For i As Byte = 0 To 6
            P96_SteuStreckYErhoehen(-1)
            SteuStreck_Symbol(StX, StY) = 1
            SteuStreck_Ausrichtung(StX, StY) = 0
        Next
        SteuStreck_Symbol(StX, StY) = 10  ' Bahnbergang zollen
        SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 0  ' leer
        SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2, StY) = 5  ' X-Weiche ist ja Doppel-T
        ' The only orientation 1 in this row, matching the switch cell of the next row.
        SteuStreck_Ausrichtung(StX + 2, StY) = 1
        P96_SteuStreckYErhoehen(-1)
        SteuStreck_Symbol(StX, StY) = 2    ' Blocksignal
        SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 0  ' leer
        SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2, StY) = 7  ' X-Weiche
        SteuStreck_Ausrichtung(StX + 2, StY) = 1
        SteuStreck_Symbol(StX + 3, StY) = 0  ' leer
        SteuStreck_Ausrichtung(StX + 3, StY) = 0
        ' Writing 0 into StX + 3 to StX + 13 overwrites whatever an earlier layout left in these
        ' cells of this row.
        SteuStreck_Symbol(StX + 4, StY) = 0  ' Weiche frei
        SteuStreck_Ausrichtung(StX + 4, StY) = 0
        SteuStreck_Symbol(StX + 5, StY) = 0  ' leer
        SteuStreck_Ausrichtung(StX + 5, StY) = 0
        SteuStreck_Symbol(StX + 6, StY) = 0  ' aufgehendes Signal
        SteuStreck_Ausrichtung(StX + 6, StY) = 0
        SteuStreck_Symbol(StX + 7, StY) = 0  ' leer
        SteuStreck_Ausrichtung(StX + 7, StY) = 0
        SteuStreck_Symbol(StX + 8, StY) = 0  ' leer
        SteuStreck_Ausrichtung(StX + 8, StY) = 0
        SteuStreck_Symbol(StX + 9, StY) = 0
        SteuStreck_Ausrichtung(StX + 9, StY) = 0
        SteuStreck_Symbol(StX + 10, StY) = 0  ' ProSi
        SteuStreck_Ausrichtung(StX + 10, StY) = 0
        SteuStreck_Symbol(StX + 11, StY) = 0  ' leer
        SteuStreck_Ausrichtung(StX + 11, StY) = 0
        SteuStreck_Symbol(StX + 12, StY) = 0  ' leer
        SteuStreck_Ausrichtung(StX + 12, StY) = 0
        SteuStreck_Symbol(StX + 13, StY) = 0  ' leer
        SteuStreck_Ausrichtung(StX + 13, StY) = 0
    End Sub

End Class
