Imports Microsoft.VisualBasic.ControlChars
Partial Public Class Form33
    Inherits System.Windows.Forms.Form

    Private WeichenNr As Int16 'lfd. Weichennummer ab 1
    Private SteuStreGlNr As Int16 'lfd Teilstreckennummer ab 1.
    Public Shared SteuStr_X_High As Byte 'höchster Wert in x-richtung. 1 <= X <= SteuStr_X_High
    Public Shared SteuStr_Y_High As Byte 'höchster Wert in Y-richtung.
    ''' <summary>
    ''' Indexed by the track number assigned in P52. Entry 0 is not used.
    ''' </summary>
    Private LfdSigNrSK(100) As Int32 ' Sp-Nr. Steuerstreckenkonzept
    Private Dim_LfdSigNrSK As Int16 = 100 'Anzahl Eleemnte Array LfdSigNrSK

    'Steuerstreckentabellen für die Komponeten des Stw.

#Region "Steuerbausteine"
    'Die einzelnen Baustein als Unterroutinen. Die Basisparameter sind StX u. StY
    'sie stellen das Begin des Bausteins dar. StX u. StY bleibt immer im Baustein gleich.

    Private Sub P4303_Prio_Sync() 'Bausteinsymbole
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1  'Balken horizontal
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 1  'Balken horizontal
        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0  'Rechtsschalter nach oben
        SteuStreck_Symbol(StX + 1, StY + 1) = 10 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 1  'Linksschalter nach oben
    End Sub

    Private Sub P4304_Prio_Ende() 'Bausteinsymbole
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1 'Balken horizontal
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 1 'Balken horizontal
        SteuStreck_Symbol(StX, StY + 1) = 10 : SteuStreck_Ausrichtung(StX, StY + 1) = 0 'Linksschalter nach unten
        SteuStreck_Symbol(StX + 1, StY + 1) = 5 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0 'Andreaskreuz
        SteuStreck_Symbol(StX, StY + 2) = 1 : SteuStreck_Ausrichtung(StX, StY + 2) = 1 'Balken horizontal
    End Sub

    Private Sub P4401_LinkeBegrenzung() 'Bausteinsymbole
        SteuStreck_Symbol(StX, StY) = 11 : SteuStreck_Ausrichtung(StX, StY) = 0 'Teilstrecken- oder Weichengrenze nach links
    End Sub

    Private Sub P4402_RechteBegrenzung(ByVal anz As Byte)
        SteuStreck_Symbol(StX + anz, StY) = 11 : SteuStreck_Ausrichtung(StX + anz, StY) = 1 'Teilstrecken- oder Weichengrenze nach rechts
    End Sub

    Private Sub P4403_BasisTeile(ByVal Anz As Byte)
        'Durch übergebenes Datum Anzahl der Basisteile auslösen.
        For x As Byte = 1 To Anz
            SteuStreck_Symbol(StX + x, StY) = 0 : SteuStreck_Ausrichtung(StX + x, StY) = 0 'Feste Basisteile
        Next x
    End Sub

    Private Sub P4501_StartSchleifenElement()
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 1 'Balken horizontal
        SteuStreck_Symbol(StX + 3, StY) = 1 : SteuStreck_Ausrichtung(StX + 3, StY) = 0 'Balken horizontal
        SteuStreck_Symbol(StX + 1, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0 'Rechtsschalter nach unten
        SteuStreck_Symbol(StX + 2, StY + 1) = 0 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 0 'Feste Basisteile
        SteuStreck_Symbol(StX + 3, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 3, StY + 1) = 1 'Rechtsschalter nach oben
    End Sub

    Private Sub P4502_StartSchleifenElement_Ende()
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 1 'Balken horizontal
        SteuStreck_Symbol(StX + 3, StY) = 1 : SteuStreck_Ausrichtung(StX + 3, StY) = 0 'Balken horizontal
        SteuStreck_Symbol(StX + 1, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0 'Rechtsschalter nach unten
        SteuStreck_Symbol(StX + 2, StY + 1) = 0 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 0 'Feste Basisteile
        SteuStreck_Symbol(StX + 3, StY + 1) = 5 : SteuStreck_Ausrichtung(StX + 3, StY + 1) = 1 'Andreaskreuz
    End Sub

    Private Sub P4503_StartSchleifenElement_Ausgang()
        SteuStreck_Symbol(StX + 1, StY) = 9 : SteuStreck_Ausrichtung(StX + 1, StY) = 0 'Rechtsschalter nach unten
        SteuStreck_Symbol(StX + 2, StY) = 0 : SteuStreck_Ausrichtung(StX + 2, StY) = 0 'Feste Basisteile
        SteuStreck_Symbol(StX + 3, StY) = 0 : SteuStreck_Ausrichtung(StX + 3, StY) = 0 'Feste Basisteile
        SteuStreck_Symbol(StX + 1, StY + 1) = 1 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 1 'Balken horizontal
        SteuStreck_Symbol(StX, StY + 2) = 0 : SteuStreck_Ausrichtung(StX, StY + 2) = 1 'Feste Basisteile
        SteuStreck_Symbol(StX + 1, StY + 2) = 9 : SteuStreck_Ausrichtung(StX + 1, StY + 2) = 1 'Rechtsschalter nach unten
        SteuStreck_Symbol(StX + 1, StY + 3) = 10 : SteuStreck_Ausrichtung(StX + 1, StY + 3) = 0 'Linksschalter nach unten
        SteuStreck_Symbol(StX + 2, StY + 3) = 0 : SteuStreck_Ausrichtung(StX + 2, StY + 3) = 1 'Feste Basisteile
        SteuStreck_Symbol(StX + 1, StY + 4) = 10 : SteuStreck_Ausrichtung(StX + 1, StY + 4) = 0 'Linksschalter nach unten
        SteuStreck_Symbol(StX + 2, StY + 4) = 0 : SteuStreck_Ausrichtung(StX + 2, StY + 4) = 1 'Feste Basisteile
        SteuStreck_Symbol(StX + 1, StY + 5) = 1 : SteuStreck_Ausrichtung(StX + 1, StY + 5) = 1 'Balken horizontal
    End Sub

    Private Sub P4504_ZielSchleifenStart(ByVal v As Byte, ByVal KzErsteZiel As Boolean)
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1 'Balken horizontal
        If KzErsteZiel = False Then
            ' Only targets after the first get the two bars that join them to the previous target
            ' in row StY.
            SteuStreck_Symbol(StX + v + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + v + 1, StY) = 1 'Balken horizontal
            SteuStreck_Symbol(StX + v + 2, StY) = 1 : SteuStreck_Ausrichtung(StX + v + 2, StY) = 0 'Balken vertikal
        End If
        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0 'Rechtsschalter nach unten
        SteuStreck_Symbol(StX, StY + 2) = 1 : SteuStreck_Ausrichtung(StX, StY + 2) = 1 'Balken horizontal
        SteuStreck_Symbol(StX, StY + 3) = 1 : SteuStreck_Ausrichtung(StX, StY + 3) = 1 'Balken horizontal
    End Sub

    Private Sub P4505_ErsteUndLetzteStartImZiel(ByVal v As Byte, ByVal KzErsteZiel As Boolean, ByVal KzLetzteZiel As Boolean)

        Dim x As Byte 'HilfsIndex für das Kopieren werte in der Steuerstreckentabelle
        x = 1
        SteuStreck_Symbol(StX, StY + 1) = 7 : SteuStreck_Ausrichtung(StX, StY + 1) = 0 'Link. Bedienbares Ziel
        SteuStreck_Symbol(StX + x, StY + 1) = 0 : SteuStreck_Ausrichtung(StX + x, StY + 1) = 0 'Feste Basisteile

        ' With v = 1 the cell StX + v - 1 would be the target symbol at StX itself, so neither a
        ' base part nor a jump link is written. With v = 4, cells StX+1 and StX+3 are linked
        ' across the empty StX+2, and the switch or break symbol sits at StX+4.
        If v > 1 Then
            SteuStreck_Symbol(StX + v - 1, StY + 1) = 0 : SteuStreck_Ausrichtung(StX + v - 1, StY + 1) = 0 'Feste Basisteile
            P46_SprungTabelleVerwalten(StX + 1, StY + 1, StX + v - 1, StY + 1) 'Feste Sprungverknüpfung
        End If
        If KzErsteZiel = True Then
            SteuStreck_Symbol(StX + v, StY + 1) = 3 : SteuStreck_Ausrichtung(StX + v, StY + 1) = 1 'Unterbrechung vertikal
        Else
            SteuStreck_Symbol(StX + v, StY + 1) = 10 : SteuStreck_Ausrichtung(StX + v, StY + 1) = 1 'Linksschalter nach oben
        End If
        SteuStreck_Symbol(StX + v + 1, StY + 1) = 1 : SteuStreck_Ausrichtung(StX + v + 1, StY + 1) = 0 'Balken vertikal
        SteuStreck_Symbol(StX, StY + 2) = 1 : SteuStreck_Ausrichtung(StX, StY + 2) = 1 'Balken horizontal
        SteuStreck_Symbol(StX + v, StY + 2) = 1 : SteuStreck_Ausrichtung(StX + v, StY + 2) = 1 'Balken vertikal
        SteuStreck_Symbol(StX + v + 1, StY + 2) = 1 : SteuStreck_Ausrichtung(StX + v + 1, StY + 2) = 0 'Balken vertikal
        SteuStreck_Symbol(StX, StY + 3) = 4 : SteuStreck_Ausrichtung(StX, StY + 3) = 0 'Bedienbares Ziel vertikal u. oben
        SteuStreck_Symbol(StX + x, StY + 3) = 0 : SteuStreck_Ausrichtung(StX + 1, StY + 3) = 0 'Feste Basisteile
        If v > 1 Then
            SteuStreck_Symbol(StX + v - 1, StY + 3) = 0 : SteuStreck_Ausrichtung(StX + v - 1, StY + 3) = 0 'Feste Basisteile
            P46_SprungTabelleVerwalten(StX + 1, StY + 3, StX + v - 1, StY + 3) 'Feste Sprungverknüpfung
        End If
        SteuStreck_Symbol(StX + v, StY + 3) = 6 : SteuStreck_Ausrichtung(StX + v, StY + 3) = 1 'Block von FSK
        ' The last target also writes at columns StX-1 and StX-2, so StX must be at least 2 here.
        If KzLetzteZiel = True Then
            SteuStreck_Symbol(StX - 1, StY + 3) = 9 : SteuStreck_Ausrichtung(StX - 1, StY + 3) = 1 'Rechtsschalter nach oben
            SteuStreck_BedGrust(StX - 1, StY + 3) = "F" 'Festlegung der Ziels. Alternative
            SteuStreck_Symbol(StX - 2, StY + 3) = 0 : SteuStreck_Ausrichtung(StX - 2, StY + 3) = 1 'Feste Basisteile
            SteuStreck_Symbol(StX + v + 1, StY + 3) = 5 : SteuStreck_Ausrichtung(StX + v + 1, StY + 3) = 1 'Andreaskreuz
            SteuStreck_Symbol(StX - 1, StY + 4) = 1 : SteuStreck_Ausrichtung(StX - 1, StY + 4) = 1 'Balken horizontal
            SteuStreck_Symbol(StX + v, StY + 4) = 1 : SteuStreck_Ausrichtung(StX + v, StY + 4) = 1 'Balken horizontal
        Else
            SteuStreck_Symbol(StX + v + 1, StY + 3) = 9 : SteuStreck_Ausrichtung(StX + v + 1, StY + 3) = 1 'Rechtsschalter nach oben
        End If
    End Sub

    Private Sub P4506_ErsteStartImZiel()
        SteuStreck_Symbol(StX, StY + 1) = 7 : SteuStreck_Ausrichtung(StX, StY + 1) = 0 'Link. Bedienbares Ziel
        SteuStreck_Symbol(StX, StY + 2) = 1 : SteuStreck_Ausrichtung(StX, StY + 2) = 1 'Balken horizontal
        SteuStreck_Symbol(StX, StY + 3) = 4 : SteuStreck_Ausrichtung(StX, StY + 3) = 0 'Bedienbares Ziel vertikal u. oben
    End Sub

    Private Sub P4507_LetzteStartImZiel(ByVal v As Byte, ByVal a As Byte, ByVal KzErsteZiel As Boolean, ByVal KzLetzteZiel As Boolean)

        Dim x As Byte 'HilfsIndex für das Kopieren werte in der Steuerstreckentabelle
        x = 1
        SteuStreck_Symbol(StX, StY + 1) = 7 : SteuStreck_Ausrichtung(StX, StY + 1) = 0 'Link. Bedienbares Ziel
        SteuStreck_Symbol(StX + x, StY + 1) = 0 : SteuStreck_Ausrichtung(StX + x, StY + 1) = 0 'Feste Basisteile

        If v > 1 Then
            SteuStreck_Symbol(StX + v - 1, StY + 1) = 0 : SteuStreck_Ausrichtung(StX + v - 1, StY + 1) = 0 'Feste Basisteile
            P46_SprungTabelleVerwalten(StX + 1, StY + 1, StX + v - 1, StY + 1) 'Feste Sprungverknüpfung
        End If
        If KzErsteZiel = True Then
            SteuStreck_Symbol(StX + v, StY + 1) = 3 : SteuStreck_Ausrichtung(StX + v, StY + 1) = 1 'Unterbrechung vertikal
        Else
            SteuStreck_Symbol(StX + v, StY + 1) = 10 : SteuStreck_Ausrichtung(StX + v, StY + 1) = 1 'Linksschalter nach oben
        End If
        SteuStreck_Symbol(StX + v + 1, StY + 1) = 1 : SteuStreck_Ausrichtung(StX + v + 1, StY + 1) = 0 'Balken vertikal
        SteuStreck_Symbol(StX, StY + 2) = 1 : SteuStreck_Ausrichtung(StX, StY + 2) = 1 'Balken horizontal
        SteuStreck_Symbol(StX + v, StY + 2) = 1 : SteuStreck_Ausrichtung(StX + v, StY + 2) = 1 'Balken vertikal
        SteuStreck_Symbol(StX + v + 1, StY + 2) = 1 : SteuStreck_Ausrichtung(StX + v + 1, StY + 2) = 0 'Balken vertikal
        SteuStreck_Symbol(StX, StY + 3) = 8 : SteuStreck_Ausrichtung(StX, StY + 3) = 1 'Bedienbares Ziel horizontal u. links
        SteuStreck_Symbol(StX + x, StY + 3) = 0 : SteuStreck_Ausrichtung(StX + 1, StY + 3) = 0 'Feste Basisteile
        If v > 1 Then
            SteuStreck_Symbol(StX + v - 1, StY + 3) = 0 : SteuStreck_Ausrichtung(StX + v - 1, StY + 3) = 0 'Feste Basisteile
            P46_SprungTabelleVerwalten(StX + 1, StY + 3, StX + v - 1, StY + 3) 'Feste Sprungverknüpfung
        End If
        SteuStreck_Symbol(StX + v, StY + 3) = 6 : SteuStreck_Ausrichtung(StX + v, StY + 3) = 1 'Block von FSK

        ' Here the alternative switch goes to the given column a instead of StX-1, and a-1 is also
        ' written, so a must be at least 1.
        If KzLetzteZiel = True Then
            SteuStreck_Symbol(a, StY + 3) = 9 : SteuStreck_Ausrichtung(a, StY + 3) = 1 'Rechtsschalter nach oben
            SteuStreck_BedGrust(a, StY + 3) = "F" 'Festlegung der Ziels. Alternative
            SteuStreck_Symbol(a - 1, StY + 3) = 0 : SteuStreck_Ausrichtung(a - 1, StY + 3) = 1 'Feste Basisteile
            SteuStreck_Symbol(StX + v + 1, StY + 3) = 5 : SteuStreck_Ausrichtung(StX + v + 1, StY + 3) = 1 'Andreaskreuz
            SteuStreck_Symbol(a, StY + 4) = 1 : SteuStreck_Ausrichtung(a, StY + 4) = 1 'Balken horizontal
            SteuStreck_Symbol(StX + v, StY + 4) = 1 : SteuStreck_Ausrichtung(StX + v, StY + 4) = 1 'Balken horizontal
        Else
            SteuStreck_Symbol(StX + v + 1, StY + 3) = 9 : SteuStreck_Ausrichtung(StX + v + 1, StY + 3) = 1 'Rechtsschalter nach oben
        End If
    End Sub

    Private Sub P4508_StartImZiel()
        SteuStreck_Symbol(StX, StY + 1) = 7 : SteuStreck_Ausrichtung(StX, StY + 1) = 0 'Link. Bedienbares Ziel
        SteuStreck_Symbol(StX, StY + 2) = 1 : SteuStreck_Ausrichtung(StX, StY + 2) = 1 'Balken horizontal
        SteuStreck_Symbol(StX, StY + 3) = 8 : SteuStreck_Ausrichtung(StX, StY + 3) = 1 'Bedienbares Ziel horizontal u. links
    End Sub

    Private Sub P4509_GBSZiel()
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1 'Balken horizontal
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0 'Balken vertikal
        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0 'Rechtsschalter nach unten
        SteuStreck_Symbol(StX + 1, StY + 1) = 5 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 1 'Andreaskreuz
    End Sub

    Private Sub P4510_WaitAufSignal()
        ' Writes one row above the block, so StY must be at least 1.
        SteuStreck_Symbol(StX + 1, StY - 1) = 1 : SteuStreck_Ausrichtung(StX + 1, StY - 1) = 0 'Balken vertikal
        SteuStreck_Symbol(StX, StY) = 10 : SteuStreck_Ausrichtung(StX, StY) = 0 'Linksschalter nach unten
        SteuStreck_Symbol(StX + 1, StY) = 10 : SteuStreck_Ausrichtung(StX + 1, StY) = 1 : SteuStreck_BedGrust(StX + 1, StY) = "A" 'Linksschalter nach oben
        SteuStreck_Symbol(StX, StY + 1) = 1 : SteuStreck_Ausrichtung(StX, StY + 1) = 1 'Balken horizontal
        SteuStreck_Symbol(StX + 1, StY + 1) = 1 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0 'Balken vertikal
        SteuStreck_Symbol(StX, StY + 2) = 9 : SteuStreck_Ausrichtung(StX, StY + 2) = 0 'Rechtsschalter nach oben
        SteuStreck_Symbol(StX + 1, StY + 2) = 5 : SteuStreck_Ausrichtung(StX + 1, StY + 2) = 1 'Andreaskreuz
        SteuStreck_Symbol(StX, StY + 3) = 1 : SteuStreck_Ausrichtung(StX, StY + 3) = 1 'Balken horizontal
    End Sub

    Private Sub P4511_Signal(ByRef KzErsteWeiStra As Boolean, ByVal v As Byte)
        SteuStreck_Symbol(StX, StY + v) = 1 : SteuStreck_Ausrichtung(StX, StY + v) = 1 'isolierschiene
        SteuStreck_Symbol(StX, StY + 1 + v) = 10 : SteuStreck_Ausrichtung(StX, StY + 1 + v) = 0 'Linksschalter nach unten u. Block v. SS
        SteuStreck_Symbol(StX + 1, StY + 1 + v) = 0 : SteuStreck_Ausrichtung(StX + 1, StY + 1 + v) = 1 'Fester Basisteil
        SteuStreck_OhneNaba(StX + 1, StY + 1 + v) = "J"
        SteuStreck_Symbol(StX, StY + 2 + v) = 1 : SteuStreck_Ausrichtung(StX, StY + 2 + v) = 1 'Balken horizontal
        ' ByRef: only the first signal of a series gets the vertical symbol 4. The caller's flag
        ' is cleared here, so every later call draws symbol 8.
        If KzErsteWeiStra = True Then
            SteuStreck_Symbol(StX, StY + 3 + v) = 4 : SteuStreck_Ausrichtung(StX, StY + 3 + v) = 0 'Signal vertikal
            KzErsteWeiStra = False
        Else
            SteuStreck_Symbol(StX, StY + 3 + v) = 8 : SteuStreck_Ausrichtung(StX, StY + 3 + v) = 1 'Signal horizontal
        End If
        SteuStreck_Symbol(StX + 1, StY + 3 + v) = 0 : SteuStreck_Ausrichtung(StX + 1, StY + 3 + v) = 0 'Fester Basisteil

        ' StY must be at least 1 for the row above.
        P46_SprungTabelleVerwalten(StX, StY - 1, StX, StY + v) 'Feste Sprungverknüpfung zum und vom Bild Weichenstraße.
        ' The jump link starts five rows above the block. StY must be at least 5 (and StX at most
        ' 254), otherwise the Byte parameters of P46 overflow.
        P46_SprungTabelleVerwalten(StX + 1, StY - 5, StX + 1, StY + 1 + v) 'Feste Sprungverknüpfung zum und vom Bild Weichenstraße.
    End Sub

    Private Sub P4512_GBS_Schalt()
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1         'Balken horizontal
        SteuStreck_Symbol(StX, StY + 1) = 1 : SteuStreck_Ausrichtung(StX, StY + 1) = 1 'Balken horizontal
    End Sub

    'Stellt die Verbindungen zwischen leeren Kompononten dar. Die Verbindungen werden in einer speziellen Tabelle abgelegt,
    'die dann bei der Verschieberoutine abgearbeitet wird.
    Private Sub P46_SprungTabelleVerwalten(ByVal AusX As Byte, ByVal AusY As Byte, ByVal EinX As Byte, ByVal EinY As Byte)

        SprArbAus_X(SprArbInd) = AusX
        SprArbAus_Y(SprArbInd) = AusY
        SprArbEin_X(SprArbInd) = EinX
        SprArbEin_Y(SprArbInd) = EinY
        SprArbInd = SprArbInd + 1
        ' SprArbInd always names the next free slot. The arrays have upper bound SprArbDim, so
        ' they grow by 5 as soon as the index passes that bound and the next write always fits.
        ' For example, a write at index 5 with SprArbDim = 5 leaves SprArbInd = 6, so SprArbDim
        ' becomes 10. The arrays must already be allocated with an upper bound of at least
        ' SprArbInd before the first call.
        If SprArbInd > SprArbDim Then
            SprArbDim = SprArbDim + 5
            ReDim Preserve SprArbAus_X(SprArbDim)
            ReDim Preserve SprArbAus_Y(SprArbDim)
            ReDim Preserve SprArbEin_X(SprArbDim)
            ReDim Preserve SprArbEin_Y(SprArbDim)
        End If

    End Sub

    Private Sub P47_SprungVerknuepfungAusgang(ByVal x As Byte, ByVal y As Byte)
        'Suche in der Tabelle SprArb... alle Daten die den Ausgang dieser Komponente betrifft. Nur die erste gefundene 
        'Komponente am Eingang ist von Interesse. Die Prozedur ist eine Kopie der Prozedur SprungTestel auf Seite 29 
        ' des Steuerstreckenkonzeptes. Eine zweite Schleife in x-Richtung wird nicht benötigt.
        For index As Short = 0 To SprArbInd - 1
            If x = SprArbAus_X(index) And y = SprArbAus_Y(index) Then
                ' The track number taken from the target cell is used directly as an index into
                ' LfdSigNrSK. P52 must therefore have run, so that this number lies in 1 to
                ' AnzSteuerGleise.
                VerbEnd_ID = SteuStreck_WSGleisNr(SprArbEin_X(index), SprArbEin_Y(index))
                VerbEnd_Sig = LfdSigNrSK(VerbEnd_ID)
                ErstFolge2 = 1
                Exit For
            End If
        Next
    End Sub

    Private Sub P48_SprungVerknuepfungEingang(ByVal x As Byte, ByVal y As Byte)
        'Suche in der Tabelle SprArb... alle Daten die den Eingang dieser Komponente betrifft. Nur die erste gefundene 
        'Komponente am Eingang ist von Interesse. Die Prozedur ist eine Kopie der Prozedur SprungTestel auf Seite 29 
        'des Steuerstreckenkonzeptes. Eine zweite Schleife in x-Richtung wird nicht benötigt.
        For index As Short = 0 To SprArbInd - 1
            If x = SprArbEin_X(index) And y = SprArbEin_Y(index) Then
                VerbAnf_ID = SteuStreck_WSGleisNr(SprArbAus_X(index), SprArbAus_Y(index))
                VerbAnf_Sig = LfdSigNrSK(VerbAnf_ID)
                ErstFolge1 = 2
                Exit For
            End If
        Next
    End Sub

#End Region

    Private Sub P50_SteuerBloeckeGenerieren()
        'Nachdem die Steuerstrecke intern beschrieben wurde, werden die einzelnen Bausteine generiert.
        ProgressBar2.Maximum = SteuStr_Y_High + 1 'Aus größe des Rechteck die Progressbar berechnen
        ProgressBar2.Value = 0
        ZProgBar = 0

        Dim Dateiname As String = PlanEx_Main.GlAnl_Name & "_STA" 'Name fuer SteuerstreckenAufruf

        P51_EinzelSteuerBlock() 'Aufbau der Programm- u. Textverzeichniseinträge und die bausteinewiese Text speicherung.

        'Es folgt die Komutierung der SSK-Version in Versionsattribute
        If KzFehler = True Then
        Else
            ' The Mid statement overwrites characters 57 and 58 in place and never lengthens the
            ' string, so Anlage_Version must be at least 57 characters long. The version is set
            ' only when KzFehler is False.
            Mid(PlanEx_Main.Anlage_Version, 57, 2) = "01"
        End If
    End Sub

    Private Sub P51_EinzelSteuerBlock()
        'Der Steuerstreckenkonzept wird durchlaufen, bis die Bausteine komplett sind u. dann auf ein Bildschirm 
        'dargestellt bzw. weggespeichert.
        'Zuvor müssen die Symbole umbenannt werden, damit alle 3 Bausteinarten identifziert werden können. (P52_SymbolNumerierung)
        'Die Weichennummer werden vergeben, damit die Fehlermeldungssuche erleichtert wird. Die Route im Fehlerfall beginnt stets über
        'die Weichenelemente. (P53_WeichenNumerierung)
        'Wenn die Steuerstreckentabelle sortiert werden muß, wo müße das vorher geschehen, da der numerierung der Bausteine über verschiedene
        'Teilstreckenelemente verarbeitet werden. Auch manche Weichenelemente sind schon vergeben. z.B. eine GBS-Schalt bezieht sich auf zwei
        'verschiedene Teilstrecken. Die GBS-Schalt von der einen Seite kann auch als Weichenelement weiterverwendet werden.
        SteuStreGlNr = 1 'Teilstrecken-Elementnummer starten bei 1.
        WeichenNr = 1 'Weichennummer festlegen auf 1.

        'Symbole versehen und Sortierung infolge von Zwangsbedingungen durchführen. (P52_SymbolNumerierung)
        P52_SymbolNumerierung()
        'Numerierung aller Weichenelemente. Durch diese Nummer wird erkennbar, wie die Reihenfolge und Suchauftrag in der 
        'Weichentabelle vorgenommen werden muß, um die richtige Abhängigkeit zu berücksichtigen.(P53_WeichenNumerierung)
        P53_WeichenNumerierung()

        P54_GleisBlock(1, SteuStr_X_High, 1, SteuStr_Y_High)
    End Sub

    Private Sub P52_SymbolNumerierung()
        'Die komplette Steuerstrecke wird von P51_ einmal durchlaufen, bis alle Bausteine erkannt worden sind. Die Symbole werden 
        'umbenannt. Lessen der Symbole, Numerisierung der Anzahle der Teilstückelemente und Umsortierung infolge Zwangsbedingungen. 
        Dim Symbolnr As Byte
        ' Anz_Symb advances exactly like SteuStreGlNr. Because P51 also starts SteuStreGlNr at 1,
        ' both end equal, and the loop below fills one entry per track number.
        Dim Anz_Symb As Int16 'Anzahl der Teilstreckenelemente. Startwert ist 1, um den Offset von ST_ auszugtleichen.
        Anz_Symb = 1
        ' The scan includes row 0 and column 0. With Byte counters, SteuStr_X_High and
        ' SteuStr_Y_High must stay below 255, because stepping past 255 overflows.
        For y As Byte = 0 To SteuStr_Y_High
            For x As Byte = 0 To SteuStr_X_High
                Symbolnr = SteuStreck_Symbol(x, y)
                If Symbolnr <> 255 Then 'Es liegt ein Symbol vor.
                    'Teilstückelemententabellennummer geführt in der Weichentabelle
                    SteuStreck_WSGleisNr(x, y) = SteuStreGlNr
                    ' Each symbol reserves a block of track numbers, and the cell gets the first
                    ' one. Symbols 0, 1 and 11 take 1, symbols 2 to 6 take 2, and symbols 7 to 10
                    ' take 3. For example, a row holding 11, 9, 1 gives the numbers 1, 2 and 5,
                    ' and SteuStreGlNr ends at 6. Any other non-255 value gets the current number
                    ' without advancing it, so the next symbol shares that number.
                    Select Case Symbolnr
                        Case 0, 1, 11
                            Anz_Symb = Anz_Symb + 1
                            SteuStreGlNr = SteuStreGlNr + 1
                        Case 2, 3, 4, 5, 6
                            Anz_Symb = Anz_Symb + 2
                            SteuStreGlNr = SteuStreGlNr + 2
                        Case 7, 8, 9, 10
                            Anz_Symb = Anz_Symb + 3
                            SteuStreGlNr = SteuStreGlNr + 3
                    End Select
                End If
            Next
        Next
        ' Subtract 1 because SteuStreGlNr already points past the last number handed out. In the
        ' example above the result is 5.
        PlanEx_Main.AnzSteuerGleise = SteuStreGlNr - 1 'In Clientfile transportieren.
        'Die erforderlich Anzahl von Eintragen in der Teilstreckentabellen füllen.
        'Ab der ersten Position übertragen.
        'Dim_LfdSigNrSK kann die Anzahl der Komponenten überschreiten. Immer 100 mehr generieren, wenn ein neuer Baustein dazukommt.
        For sp As Int16 = 1 To Anz_Symb - 1
            ' The array grows by 100 when sp reaches the upper bound minus 1, before writing. That
            ' index still exists, so there is always at least one spare slot. This relies on
            ' LfdSigNrSK having been allocated with upper bound Dim_LfdSigNrSK beforehand.
            If sp = Dim_LfdSigNrSK - 1 Then
                Dim_LfdSigNrSK = Dim_LfdSigNrSK + 100
                ReDim Preserve LfdSigNrSK(Dim_LfdSigNrSK)
            End If
            ' Every track number gets its own signal number, including the numbers inside a 2 or 3
            ' wide block, in steps of 60. Signr is not reset here, so starting at 10 gives 10, 70,
            ' 130 and so on. Index 0 stays unused.
            LfdSigNrSK(sp) = Signr : Signr = Signr + 60
        Next
    End Sub

    Private Sub P53_WeichenNumerierung()
        'Innerhalb der Steuerstreckentabelle werden alle Weichenelemente gesucht und numeriert. Die Suche läuft zeilenweise
        'von oben nach unten und innerhalb einer Zeile von links nach rechts.
        Dim Indexweiche As Int16 = 0
        Dim Symbolnr As Byte
        ReDim PlanEx_Main.WeiGleisNr(PlanEx_Main.WeiGleisNrDim)
        ReDim PlanEx_Main.WeiGleisGrust(PlanEx_Main.WeiGleisNrDim)
        For y As Byte = 0 To SteuStr_Y_High '   y = 0, 1, 2... (1,2... lfd. Gleisbelegung in y-Richtung)
            For x As Byte = 0 To SteuStr_X_High '   x = 0, 1, 2... (1,2... lfd. Gleisbelegung in x-Richtung)
                Symbolnr = SteuStreck_Symbol(x, y)
                ' Only symbols 7 to 10 count as switches. They are numbered row by row from the
                ' top, left to right within a row, starting at the WeichenNr set in P51.
                If Symbolnr < 11 And Symbolnr > 6 Then '    Es ist ein Weiche!!!
                    SteuStreck_WSWeicheNr(x, y) = WeichenNr
                    WeichenNr = WeichenNr + 1
                    PlanEx_Main.WeiGleisNr(Indexweiche) = SteuStreck_WSGleisNr(x, y)
                    PlanEx_Main.WeiGleisGrust(Indexweiche) = SteuStreck_BedGrust(x, y)
                    ' This method never increments Indexweiche itself. Any move to the next table
                    ' slot comes only from this call.
                    P3218_WeiGleisNrIndErhoehen(Indexweiche)
                End If
            Next x
        Next y
    End Sub

End Class
