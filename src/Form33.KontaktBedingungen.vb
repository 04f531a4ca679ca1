' Builds contact records from cells of the SteuStreck grid and inserts each one through
' P71_KontaktEinfuegen. Each routine reads cell (x,y), and for condition cells also the neighbour
' to its right or below. It fills the shared Kon_ fields and then inserts. Since every insert
' takes the Kon_ values as they stand, a routine that sets only some of them relies on earlier
' assignments. Condition routines insert two "W" contacts: one at the operating cell's track that
' sets the target away from its base letter under a condition number, and one at the target's own
' track that sets the base letter again. Signal routines insert "X" contacts with halt and go
' codes 2 and 1.
Option Strict Off
Option Explicit On
Partial Public Class Form33
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Grid cell whose track number P7010S_SchalterSignale uses as the address of its second
    ''' contact.
    ''' </summary>
    Dim Reset_X, Reset_Y As Byte


    ''' <summary>
    ''' Condition number placed in the first contact of every priority condition built by
    ''' P7010P_BedingungPrioritaet.
    ''' </summary>
    Public Shared SigSchaltPrio_Nr As Short

    ''' <summary>
    ''' Set to 2 (halt) and 1 (go) just before each "X" contact is inserted.
    ''' </summary>
    Private Kon_SigHalt As Byte
    Private Kon_SigFahrt As Byte
    ''' <summary>
    ''' One row per index xw from 0 to 300. The second dimension grows in steps of 5 through
    ''' P7010G_Reset.
    ''' </summary>
    Private Reset_ZielNr(300, 0) As Object
    Private Reset_ZielAdresse(300, 0) As Object
    ''' <summary>
    ''' Number of entries already stored in each row, which is also the column for that row's next
    ''' entry.
    ''' </summary>
    Private Reset_Ind(300) As Short
    ''' <summary>
    ''' Current upper bound of the second dimension. It is shared by all rows, so whichever row
    ''' first runs past it makes every row grow.
    ''' </summary>
    Private Reset_Dim As Short
    ''' <summary>
    ''' Base letter, "A" or "F", of the element being processed. It selects the function letters and
    ''' the track offset of the return contact.
    ''' </summary>
    Private WSBedGrust As Char
    Private SchaltSigNr As Short
    Private SchaltSigGleis As Short
    Private KOGleisNr As Short
    Private SigGleisNr As Short

	' --------------------------------------------------------------------------------
	Private Sub P7010G_KonBauenUndEinfuegen_TypX(ByVal KzGBS As Boolean, ByVal xw As Short)

        '---------------------------------------------------------------------------
        Kon_ZielTyp = "M"
        Kon_Typ = "X"
        Kon_ZielNr = SchaltSigNr
        Kon_ZielAdresse = SchaltSigGleis
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "H"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        Kon_SigHalt = 2
		Kon_SigFahrt = 1
		P71_KontaktEinfuegen()

        If KzGBS = True Then
            ' P7010G_Reset copies Kon_ZielNr and Kon_ZielAdresse, so it must run after these
            ' fields are filled for this contact.
            P7010G_Reset(xw)
        End If


    End Sub
    '-----------------------------------------------------------------------------------

    Private Sub P7010G_Reset(ByVal xw As Short)

        Reset_ZielNr(xw, Reset_Ind(xw)) = Kon_ZielNr
        Reset_ZielAdresse(xw, Reset_Ind(xw)) = Kon_ZielAdresse
        ' Example: with Reset_Dim 0, the first entry goes to column 0 and the index becomes 1.
        ' Since 1 > 0, Reset_Dim becomes 5, giving columns 0 to 5. The sixth entry, at column 5,
        ' lifts the bound to 10. After every call the next write therefore stays in range.
        Reset_Ind(xw) = Reset_Ind(xw) + 1
        If Reset_Ind(xw) > Reset_Dim Then
            Reset_Dim = Reset_Dim + 5
            ' ReDim Preserve may only change the last dimension, which is why the growing index is
            ' the second one and the 300 rows stay fixed.
            ReDim Preserve Reset_ZielNr(300, Reset_Dim)
            ReDim Preserve Reset_ZielAdresse(300, Reset_Dim)
        End If
    End Sub
    '-----------------------------------------------------------------------------------------------

    Private Sub P7010G_KonBauenUndEinfuegen_TypW(ByRef Funkt As Char)

        '---------------------------------------------------------------------------
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = Funkt
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        P71_KontaktEinfuegen()


    End Sub
    '-----------------------------------------------------------------------------------
    Private Sub P7010K_BedingungKnoten(ByVal x As Byte, ByVal y As Byte, ByVal DA As Short, ByVal B2 As Short)

        Dim Fkz As Char
        Dim WSBedGrust_invers As Char
        Dim i As Byte
        Dim j As Byte

        '---------------------------------------------------------------------------------------------------
        Select Case SteuStreck_BedRicht(x, y)

            ' For any direction other than "X" or "Y", i and j stay 0, so the lookups below read
            ' cell (0,0).
            Case "X" : i = x + 1 : j = y ' bedingungen stehen rechts
            Case "Y" : i = x : j = y + 1 ' bedingungen stehen darunter
        End Select

        WSGleisNr = SteuStreck_WSGleisNr(i, j)
        WSWeicheNr = SteuStreck_WSWeicheNr(i, j)
        WSBedGrust = SteuStreck_BedGrust(x, y)
        KOGleisNr = SteuStreck_WSGleisNr(x, y)

        ' Fkz is the letter opposite the base, and WSBedGrust_invers is the base letter itself.
        ' For any other base letter both keep their default Char value.
        Select Case WSBedGrust
            Case "A" : Fkz = "F" : WSBedGrust_invers = "A"
            Case "F" : Fkz = "A" : WSBedGrust_invers = "F"
        End Select

        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = Fkz
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = PlanEx_Main.KnoRef_SchaZiNr(SteuStreck_BedValue1(x, y))
        Kon_BedValue = 0
        '---------------------------------------------------------------------------------------------------------
        P71_KontaktEinfuegen()

        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        ' Example: with WSGleisNr 40, base "A" puts the return contact on track 41, and base "F"
        ' puts it on track 42. In both cases it sits half way into that track.
        If WSBedGrust = "A" Then Kon_KontaktAdresse = WSGleisNr + 1 Else Kon_KontaktAdresse = WSGleisNr + 2
        Kon_AdrInGleis = 0.5
        Kon_Richtung = 0
        Kon_Funktion = WSBedGrust_invers
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        P71_KontaktEinfuegen()


    End Sub
    '-----------------------------------------------------------------------------------------------
    Private Sub P7010P_BedingungPrioritaet(ByVal x As Byte, ByVal y As Byte, ByVal DA As Short, ByVal B2 As Short)
        '---------------------------------------------------------------------------------------------------

        Dim Fkz As Char
        Dim WSBedGrust_invers As Char
        Dim j As Byte

        '----------------------------------------------------------------------------------------------------------------------------------
        j = y + 1 ' Weichen under aktuell linje

        WSGleisNr = SteuStreck_WSGleisNr(x, j)
        WSWeicheNr = SteuStreck_WSWeicheNr(x, j)
        WSBedGrust = SteuStreck_BedGrust(x, y)
        KOGleisNr = SteuStreck_WSGleisNr(x, y)

        Kon_ZielTyp = "M" : Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "F"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = SigSchaltPrio_Nr
        Kon_BedValue = 0
        '--------------------------------------------------------------------------------------------------------
        P71_KontaktEinfuegen()

        Kon_ZielTyp = "M" : Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = WSGleisNr + 1
        Kon_AdrInGleis = 0.5
        Kon_Richtung = 0
        Kon_Funktion = "A"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        P71_KontaktEinfuegen()


    End Sub
    '------------------------------------------------------------------------------------------------------------------
    Private Sub P7010Q_PrioWeichenGrundstellung(ByVal x As Byte, ByVal y As Byte, ByVal DA As Short, ByVal B2 As Short)

        '--------------------------------------------------------------------------
        WSGleisNr = SteuStreck_WSGleisNr(x, y)
        PlanEx_Main.WeichenGrundSt_SKM(WSGleisNr) = SteuStreck_BedGrust(x, y)


    End Sub
    '----------------------------------------------------------------------
    Private Sub P7010S_SchalterSignale(ByVal x As Byte, ByVal y As Byte, ByVal DA As Short, ByVal B2 As Short)
        'zur Verbindung der Bedienelemente mit den Signalen

        '-----------------
        SigGleisNr = SteuStreck_WSGleisNr(x, y)
        SigLfdNr = SteuStreck_BedValue1(x, y)

        ' Kon bauen und einfügen
        Kon_ZielTyp = "M" : Kon_Typ = "X"
        Kon_ZielNr = SigLfdNr
        Kon_ZielAdresse = SigGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = Kon_ZielAdresse
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "X"
        Kon_Umkehr = False
        Kon_Verzoegerung = 0
        Kon_AnfangOderEnde = "A"
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        Kon_SigHalt = 2
		Kon_SigFahrt = 1
		P71_KontaktEinfuegen()
		'---------------------------------------------------
		'---------------------------------------------------
		Kon_KontaktAdresse = SteuStreck_WSGleisNr(Reset_X, Reset_Y)
		Kon_Funktion = "F"
		Kon_Verzoegerung = 0
		P71_KontaktEinfuegen()

	End Sub
	'--------------------------------------------------------------------------
    Private Sub P7010W_BedingungWeichen(ByVal x As Byte, ByVal y As Byte, ByVal DA As Short, ByVal B2 As Short)

        Dim WSBedGrust_invers As Char
        Dim i As Byte
        Dim j As Byte
        Dim Fkz As Char

        '---------------------------------------------------------------------------------------------------
        Select Case SteuStreck_BedRicht(x, y)

            Case "X" : i = x + 1 : j = y ' bedingungen stehen rechts
            Case "Y" : i = x : j = y + 1 ' bedingungen stehen darunter
        End Select

        WSGleisNr = SteuStreck_WSGleisNr(i, j)
        WSWeicheNr = SteuStreck_WSWeicheNr(i, j)
        WSBedGrust = SteuStreck_BedGrust(x, y)
        KOGleisNr = SteuStreck_WSGleisNr(x, y)

        Select Case WSBedGrust
            Case "A" : Fkz = "F" : WSBedGrust_invers = "A"
            Case "F" : Fkz = "A" : WSBedGrust_invers = "F"
        End Select

        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = Fkz
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = PlanEx_Main.WeiRef_SchaZiNr(SteuStreck_BedValue1(x, y))
        Kon_BedValue = 0
        '------------------------------------------------------------------------------------------------
        P71_KontaktEinfuegen()


        Kon_ZielTyp = "M" : Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        If WSBedGrust = "A" Then Kon_KontaktAdresse = WSGleisNr + 1 Else Kon_KontaktAdresse = WSGleisNr + 2
        Kon_AdrInGleis = 0.5
        Kon_Richtung = 0
        Kon_Funktion = WSBedGrust_invers
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        '-------------------------------------------------------------------------
        P71_KontaktEinfuegen()


    End Sub
    '-----------------------------------------------------------------------------------------------------------

    Private Sub P7010Z_BedingungZiele(ByVal x As Byte, ByVal y As Byte, ByVal DA As Short, ByVal B2 As Short)

        Dim i, j As Byte
        Dim WSBedGrust_invers, Fkz As Char

        '----------------------------------------------------------------------------------------------------
        Select Case SteuStreck_BedRicht(x, y)

            Case "X" : i = x + 1 : j = y ' bedingungen stehen rechts
            Case "Y" : i = x : j = y + 1 ' bedingungen stehen darunter
        End Select

        WSGleisNr = SteuStreck_WSGleisNr(i, j)
        WSWeicheNr = SteuStreck_WSWeicheNr(i, j)
        WSBedGrust = SteuStreck_BedGrust(i, j)
        KOGleisNr = SteuStreck_WSGleisNr(x, y)

        Select Case WSBedGrust
            Case "A" : Fkz = "F" : WSBedGrust_invers = "A"
            Case "F" : Fkz = "A" : WSBedGrust_invers = "F"
        End Select


        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = Fkz
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = PlanEx_Main.ZielRef(SteuStreck_BedValue1(x, y))
        Kon_BedValue = 0
        '-----------------------------------------------------------------------------
        P71_KontaktEinfuegen()

        Kon_ZielTyp = "M" : Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        ' Because the base letter now comes from cell (i,j), that cell decides whether the return
        ' contact goes on track WSGleisNr + 1 or WSGleisNr + 2.
        If WSBedGrust = "A" Then Kon_KontaktAdresse = WSGleisNr + 1 Else Kon_KontaktAdresse = WSGleisNr + 2
        Kon_AdrInGleis = 0.5
        Kon_Richtung = 0
        Kon_Funktion = WSBedGrust_invers
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        '-----------------------------------------------------------------------------
        P71_KontaktEinfuegen()
    End Sub
End Class
