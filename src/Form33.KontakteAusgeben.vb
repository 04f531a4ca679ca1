' Writes the contact table and the track-diagram settings to the layout file, keeps the contact
' table and the switch tables up to date, and grows the arrays behind them. The contact data is
' held in parallel Tak_ arrays: Tak_Index counts the entries in use and Tak_Dimension is their
' current upper bound. P71 appends the pending Kon_ values at Tak_Index. P7099 later writes
' entries 0 to Tak_Index-1 as fixed-column text lines. P72 records one allowed travel case per
' switch in a six-character J/N string, and P73 advances the WeichenTab index, growing the table
' in steps of 10.
Partial Public Class Form33
    Inherits Form

    ''' <summary>
    ''' Row and column passed to SteuStreck_WSGleisNr when the SchAutos line is written in P7099.
    ''' </summary>
    Public Shared AdrSchaltAuto_X As Byte
    Public Shared AdrSchaltAuto_Y As Byte

    Private GBS_AnzZeilen As Short           ' optimale Anzahl der Gleisbildseiten

    ''' <summary>
    ''' Upper bound of WeichenTab; P73 raises it by 10 each time WeichenTab_Ind reaches it.
    ''' </summary>
    Private WeichenTab_Dim As Short          ' max. Dimension

#Region " - Kontakt - WICHTIG DIE INDEXIERTE TABELLE NEU ANLEGEN"
    ''' <summary>
    ''' Sets the version flags at columns 54, 57 and 60 of Anlage_Version and calls P56 and P66. It
    ''' then appends text lines to GlAnl_PfadName and finally clears KzVeraendert.
    ''' </summary>
    Private Sub P7099_KontakteAusgeben()

        ' Gleisbilder
        Mid(Anlage_Version, 54, 2) = "01"                 ' allgemein für Datenstämme ab Version 2.7.01
        If GBS_Gewuenscht Then                            ' nur bei Verwendung von GBS !!
            Mid(Anlage_Version, 57, 2) = "01"
        Else
            Mid(Anlage_Version, 57, 2) = "00"
        End If
        Mid(Anlage_Version, 60, 2) = "00"                 ' reserve1 für Datenstämme ab Version 2.7.01

        P56_EditTeileAusgeben()
        P66_DienstPlanErgaenzen(False)                    ' offenen Güterbahnhof im DP_Tab ergänzen
        ' Append mode keeps the existing file content and creates the file if it is missing. The
        ' writer is typed As Object, so its calls are late-bound.
        Dim liFileStream As New IO.FileStream(GlAnl_PfadName, IO.FileMode.Append)
        Dim liStreamWriter As Object = New IO.StreamWriter(liFileStream)
        Dim Zeile As String
        ' Nothing about the track diagram is written unless it is available. GBSAnzZeilen is
        ' written only when it is also wanted, as three digits, e.g. 7 gives "007".
        If GBS_Verfuegbar Then
            Zeile = "GBSVerfuegbar=J"
            liStreamWriter.WriteLine(Zeile)
            If GBS_Gewuenscht Then
                Zeile = "GBSGewuenscht=J"
                liStreamWriter.WriteLine(Zeile)
                Zeile = "GBSAnzZeilen=" & PlanEx_Main.GBS_AnzZeilen.ToString("000")
                liStreamWriter.WriteLine(Zeile)
            Else
                Zeile = "GBSGewuenscht=N"
                liStreamWriter.WriteLine(Zeile)
            End If
        End If
        ' Template whose placeholders are overwritten in place by Mid at fixed 1-based columns, so
        ' the widths below must match the placeholder widths. "Kontakt=Nr=" is 11 characters long,
        ' so the number starts at column 12.
        Dim KontaktZeile As String = "Kontakt=Nr=nnnnn,ZielTyp=x,KontTyp=x,ZielNr=nnnnn,ZielAdr=nnnnn,KontAdrTyp=x,KontAdr=nnnnn,AdrInGl=nn.nn,Richt=n,Funkt=x,AOderE=x,Verz=nnnn,Umkehr=x,BedSchaltNr=0000,BedValue=n"
        Dim SigZeile As String = ",SigHalt=n,SigFahrt=n,Signal=                              "

        For ind As Short = 0 To Tak_Index - 1  ' alle Kontakte bearbeiten

            ' Mid writes at most the given length, so contact 42 gives "00042".
            Mid(KontaktZeile, 12, 5) = ind.ToString("00000")
            Mid(KontaktZeile, 26, 1) = Tak_ZielTyp(ind)
            Mid(KontaktZeile, 36, 1) = Tak_Typ(ind)
            Mid(KontaktZeile, 45, 5) = Tak_ZielNr(ind).ToString("00000")
            Mid(KontaktZeile, 59, 5) = Tak_ZielAdresse(ind).ToString("00000")
            Mid(KontaktZeile, 76, 1) = Tak_KontaktAdresseTyp(ind)
            Mid(KontaktZeile, 86, 5) = Tak_KontaktAdresse(ind).ToString("00000")
            ' Format "00.00" turns 3.5 into "03.50". The decimal separator follows the current
            ' culture, and a value of 100 or more is cut to five characters.
            Mid(KontaktZeile, 100, 5) = Tak_AdrInGleis(ind).ToString("00.00")
            Mid(KontaktZeile, 112, 1) = Tak_Richtung(ind).ToString("0")
            Mid(KontaktZeile, 120, 1) = Tak_Funktion(ind)
            Mid(KontaktZeile, 129, 1) = Tak_AnfangOderEnde(ind)
            Mid(KontaktZeile, 136, 4) = Tak_Verzoegerung(ind).ToString("0000")
            ' The boolean reversal flag is stored as J or N.
            If Tak_Umkehr(ind) Then
                Mid(KontaktZeile, 148, 1) = "J"
            Else
                Mid(KontaktZeile, 148, 1) = "N"
            End If
            Mid(KontaktZeile, 162, 4) = Tak_BedSchaltNr(ind).ToString("0000")
            Mid(KontaktZeile, 176, 1) = Tak_BedValue(ind).ToString("0")
            Zeile = KontaktZeile
            'Signal
            If Tak_Typ(ind) = "S" Or Tak_Typ(ind) = "Y" Or Tak_Typ(ind) = "O" Then
                Mid(SigZeile, 10, 1) = Tak_SigHalt(ind).ToString("0")
                Mid(SigZeile, 21, 1) = Tak_SigFahrt(ind).ToString("0")
                ' SigZeile is reused for every contact, so the name field is blanked first.
                ' Otherwise a shorter name would keep the tail of the previous one. Names longer
                ' than 30 characters are cut.
                Mid(SigZeile, 30, 30) = "                              "
                Mid(SigZeile, 30, 30) = RTrim(Tak_Signal(ind))
                Zeile = Zeile & RTrim(SigZeile)
            End If
            ' In VB an unset string compares equal to "", so Filter and Route are added only when
            ' they have content, after trailing blanks are removed.
            If Tak_Filter(ind) <> "" Then
                Zeile = RTrim(Zeile) & ",Filter=" & Tak_Filter(ind)
            End If
            If Tak_Route(ind) <> "" Then
                Zeile = RTrim(Zeile) & ",Route=" & Tak_Route(ind)
            End If
            liStreamWriter.WriteLine(Zeile)
        Next

        'schaltbare Automaten von Weiche
        Zeile = "SchAutos=nnnn"
        ' Four-digit value taken from SteuStreck_WSGleisNr at AdrSchaltAuto_X, AdrSchaltAuto_Y.
        Mid(Zeile, 10, 4) = SteuStreck_WSGleisNr(AdrSchaltAuto_X, AdrSchaltAuto_Y).ToString("0000")
        liStreamWriter.WriteLine(Zeile)

        ' Closing flushes the buffered lines to the file. KzVeraendert is then reset, marking the
        ' data as saved.
        liStreamWriter.Close()
        KzVeraendert = False
    End Sub
    ''' <summary>
    ''' Appends the current Kon_ values as a new contact at Tak_Index. When Tak_Index has reached
    ''' Tak_Dimension, every Tak_ array grows by 10 and keeps its contents, e.g. index 10 with
    ''' dimension 10 gives arrays with bound 20.
    ''' </summary>
    Private Sub P71_KontaktEinfuegen()

        'Neuen Index in Kontakttabelle generieren und Tabellen ggf. vergrößern
        If Not (Tak_Index < Tak_Dimension) Then
            Tak_Dimension = Tak_Dimension + 10
            ReDim Preserve Tak_ZielTyp(Tak_Dimension)
            ReDim Preserve Tak_Typ(Tak_Dimension)
            ReDim Preserve Tak_ZielNr(Tak_Dimension)
            ReDim Preserve Tak_ZielAdresse(Tak_Dimension)
            ReDim Preserve Tak_EEPKontaktZiel(Tak_Dimension)
            ReDim Preserve Tak_EEPKeyId(Tak_Dimension)
            ReDim Preserve Tak_KontaktAdresseTyp(Tak_Dimension)
            ReDim Preserve Tak_KontaktAdresse(Tak_Dimension)
            ReDim Preserve Tak_AdrInGleis(Tak_Dimension)
            ReDim Preserve Tak_Richtung(Tak_Dimension)
            ReDim Preserve Tak_Funktion(Tak_Dimension)
            ReDim Preserve Tak_AnfangOderEnde(Tak_Dimension)
            ReDim Preserve Tak_Verzoegerung(Tak_Dimension)
            ReDim Preserve Tak_Umkehr(Tak_Dimension)
            ReDim Preserve Tak_Filter(Tak_Dimension)
            ReDim Preserve Tak_Route(Tak_Dimension)
            ReDim Preserve Tak_Signal(Tak_Dimension)
            ReDim Preserve Tak_SigHalt(Tak_Dimension)
            ReDim Preserve Tak_SigFahrt(Tak_Dimension)
            ReDim Preserve Tak_BedSchaltNr(Tak_Dimension)
            ReDim Preserve Tak_BedValue(Tak_Dimension)
        End If
        'neue Werte in Tak-Tabelle eintragen 
        Tak_ZielTyp(Tak_Index) = Kon_ZielTyp          ' Tak_ZielTyp zum Editieren
        Tak_Typ(Tak_Index) = Kon_Typ                  ' Tak_Typ zum Editieren
        Tak_ZielNr(Tak_Index) = Kon_ZielNr            ' Tak_ZielNr zum Editieren
        Tak_ZielAdresse(Tak_Index) = Kon_ZielAdresse
        ' New contacts start without EEP link data.
        Tak_EEPKontaktZiel(Tak_Index) = 0
        Tak_EEPKeyId(Tak_Index) = 0
        Tak_KontaktAdresseTyp(Tak_Index) = Kon_KontaktAdresseTyp
        Tak_KontaktAdresse(Tak_Index) = Kon_KontaktAdresse
        Tak_AdrInGleis(Tak_Index) = Kon_AdrInGleis    ' Tak_AdrInGleis zum Editieren
        Tak_Richtung(Tak_Index) = Kon_Richtung        ' Tak_Richtung zum Editieren
        Tak_Funktion(Tak_Index) = Kon_Funktion
        Tak_AnfangOderEnde(Tak_Index) = Kon_AnfangOderEnde
        Tak_Verzoegerung(Tak_Index) = Kon_Verzoegerung ' Tak_Verzoegerung zum Editieren
        Tak_Umkehr(Tak_Index) = Kon_Umkehr
        Tak_Filter(Tak_Index) = Kon_Filter
        Tak_Route(Tak_Index) = Kon_Route
        Tak_BedSchaltNr(Tak_Index) = Kon_BedSchaltNr
        Tak_BedValue(Tak_Index) = Kon_BedValue

        ' Other contact types store no signal name and zero stop and go values.
        If Kon_Typ = "S" Or Kon_Typ = "Y" Or Kon_Typ = "O" Then
            Tak_Signal(Tak_Index) = Kon_Signal
            Tak_SigHalt(Tak_Index) = Kon_SigHalt
            Tak_SigFahrt(Tak_Index) = Kon_SigFahrt
        Else
            Tak_Signal(Tak_Index) = Nothing
            Tak_SigHalt(Tak_Index) = 0
            Tak_SigFahrt(Tak_Index) = 0
        End If

        ' Tak_Index is the entry count that P7099 loops over.
        Tak_Index = Tak_Index + 1

    End Sub
#End Region
#Region " - Weiche bearbeiten"
    ''' <summary>
    ''' Marks one position of the six-character travel scheme with J. Rich O gives a base of 0 and W
    ''' a base of 3; Verz N, M or S adds 1, 2 or 3, so W with M sets position 5. If Rich is O and
    ''' Verz is none of N, M or S, Pos stays 0 and Mid raises an exception.
    ''' </summary>
    Private Sub P72_WeichenFahrSchemaVerwalten(ByVal DA As Short, ByVal WeicheNr As Short, _
                                               ByVal Symbol As Byte, ByVal Ausrichtung As Byte, _
                                               ByVal Rich As Char, ByVal Verz As Char)

        P3210_Index_Wei_IndEinstellen(WeicheNr)

        ' For strings, = Nothing is also true for "", so a missing or empty scheme starts as all
        ' N.
        If Wei_FahrSchema(WeicheNr) = Nothing Then
            Wei_FahrSchema(WeicheNr) = "NNNNNN"
        End If
        Dim Pos As Byte
        Select Case Rich
            Case "O" : Pos = 0
            Case "W" : Pos = 3
        End Select
        Select Case Verz
            Case "N" : Pos = Pos + 1
            Case "M" : Pos = Pos + 2
            Case "S" : Pos = Pos + 3
        End Select
        Mid(Wei_FahrSchema(WeicheNr), Pos, 1) = "J"
        Wei_Symbol(WeicheNr) = Symbol
        Wei_Ausrichtung(WeicheNr) = Ausrichtung
        Wei_KzFrei(WeicheNr) = False
    End Sub
    ''' <summary>
    ''' Moves WeichenTab_Ind on by one and grows WeichenTab by 10 first when the index has reached
    ''' the bound. Since ReDim(n) allows indices 0 to n, index 10 with bound 10 gives bound 20 and
    ''' index 11.
    ''' </summary>
    Private Sub P73_WeichenTabErhoehen()
        If WeichenTab_Ind = WeichenTab_Dim Then
            WeichenTab_Dim = WeichenTab_Dim + 10
            ReDim Preserve WeichenTab(WeichenTab_Dim)
        End If
        WeichenTab_Ind = WeichenTab_Ind + 1
    End Sub
#End Region
End Class
