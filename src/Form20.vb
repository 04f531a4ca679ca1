''' <summary>
''' The form works directly on the shared PlanEx_Main.ZugTab, ZugInd and ZugDim. ZugTab runs from 0
''' to ZugDim inclusive. An insert grows it by ten slots once ZugInd reaches ZugDim: with ZugDim 20
''' and ZugInd 20, the name goes to slot 20, then ZugDim becomes 30 and ZugInd 21, so the next write
''' stays in bounds.
''' </summary>
Public Class Form20

    'zu verwendende Variable:
    ' *************************************************************************
    Private P As New PlanEx_Main
    ''' <summary>
    ''' Set after a successful insert, when TextBox4 has been emptied. It tells P04 to restore eight
    ''' blanks before the next feature letter is written.
    ''' </summary>
    Dim KzEinf As Boolean = False                   '1 = Kennzeichen für 'Zug-Name neu-einfügen'
    ''' <summary>
    ''' While False, the exclude button only beeps. It becomes True on a list selection and goes
    ''' back to False after one exclusion, so each exclusion needs a fresh selection.
    ''' </summary>
    Dim KzAusschl As Boolean = False                '1 = Kennzeichen für 'Zug-Name ausschließen
    ''' <summary>
    ''' A ListView item index, used unchanged as the ZugTab index in Button3_Click.
    ''' </summary>
    Dim ZugAusschl As Int16                         '2 = Index des auszuschließenden Zuges
    ''' <summary>
    ''' Number of empty ZugTab slots after the last listing. With ZugDim 9 and 7 names, the loop
    ''' ends with i = 10, so ZugDiff = 10 - 7 = 3. As a Byte, it throws once more than 255 slots are
    ''' empty.
    ''' </summary>
    Dim ZugDiff As Byte                             'Differenz zwischen ZugTab - Auflisten versus Zählen
    ' ************************************************************************


    ' Laden der Form
    ' ************************************************************************

    Private Sub Form20_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Vorbereiten der Anzeige
        P01_AnzeigenVorbereiten()

        ' In der EEP-Anlage vorhandene Züge durchsuchen und alphabetisch sortiert auflisten
        ' (davor zuzu vorhandenen Zugnamen den vorangehenden "#"-Zeichen von TextBox4 anfügen)
        P02_ZuegeAnzeigen()

        ' ausschließen-Button Farbe grau
        Button3.ForeColor = Color.DarkGray

    End Sub


    ' Einen Zug EINFÜGEN
    ' ************************************************************************

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim i As Byte

        ' wurde infrage kommender Zugname richtig erfasst ?
        If RadioButton1.Checked = True Then         'Bedingung: PlanEx-StndMerkmal

            ' Länge des Zugname = genau 8 Stellen NICHT erfüllt ?
            If Len(RTrim(TextBox4.Text)) <> 8 Then
                ' A standard name has exactly eight characters: category, direction, locomotive
                ' type, J/N direction independence, J/N over-length, then the three-digit number,
                ' e.g. XAEJN034. Trailing blanks are trimmed, so a missing number makes the length
                ' short.
                GoTo 10
            End If

        Else                                        'Bedingung: keine StndMerkmal

            ' auf KEINE Eingabe prüfen
            If Len(RTrim(TextBox4.Text)) = 0 Then
                ' This empty check is reached only when RadioButton1 is not checked. It is the
                ' only radio button directly in GroupBox2, so the user cannot uncheck it by
                ' clicking.
                GoTo 20
            End If

        End If

        ' unzulässiger HOCHKOMMA-Buchstabe
        For i = 1 To 8
            ' TextBox4 starts as eight blanks and each choice overwrites one position, so a
            ' remaining blank means a feature was not chosen. Mid past the end returns "", so in
            ' the non-standard branch shorter names pass unless they contain a blank.
            If Mid(TextBox4.Text, i, 1) = " " Then
                GoTo 10
            End If
        Next

        ' neueingefügten Zugname auf die letzte Position (ZugInd-Wert) eintragen
        ' ("#" vorangehen) Achtung: neuen Namen NICHT sortieren, erst bei
        ' nächster Anzeige wird sortiert
        ' ("#" vorgesetzt, wg. ursprünglicher P01-Sortierung)
        PlanEx_Main.ZugTab(PlanEx_Main.ZugInd) = "#" + RTrim(TextBox4.Text)

        ' Index auf den nächstfolgenden Wert springen lassen
        P03_ZugIndexErhoehen()

        ' vorherige Anzeige löschen
        ListView1.Clear()

        ' Anzeige vorbereiten
        P01_AnzeigenVorbereiten()

        ' In der EEP-Anlage vorhandene Züge durchsuchen und alphabetisch sortiert auflisten
        ' (davor zuzu vorhandenen Zugnamen den vorangehenden "#"-Zeichen von TextBox4 anfügen)
        P02_ZuegeAnzeigen()

        ' StandardMerkmalsbuttons schließen und auf Grundstellung
        P07_StandardMerkmaleGrundstellen()

        ' Neueingabe abgeschlossen
        KzEinf = True

        ' textbox4 löschen (=Eingabefeld Zugname)
        TextBox4.Text = ""

        ' Position = Programm zu Ende!
        Exit Sub

        ' **********************************************************************
        ' *** Bereich Fehlerbehandlung **************************************** *
        ' **********************************************************************

10:     ' Fehler-Nr. 100
        '     E-F20-BU100
        '     unzulässiger HOCHKOMMA-Buchstabe
        PlanEx_Main.P98_FehlerBehandlungGrundstellen()              ' Grundstellen

        PlanEx_Main.Fehl_Art = "E"c
        PlanEx_Main.Fehl_Code = "E-F20-BU100"                       ' Fehler-Nr. 100
        PlanEx_Main.Fehl_Detail = True                              ' Fehler anzeigen = 1

        PlanEx_Main.P99_FehlerBehandlung()

        ' Without this exit the code would fall through into the error 101 block.
        Exit Sub

20:     ' Fehler-Nr. 101
        '     E-F20-BU101
        '     KEIN Name als Eingabe
        PlanEx_Main.P98_FehlerBehandlungGrundstellen()              ' Grundstellen

        PlanEx_Main.Fehl_Art = "E"c
        PlanEx_Main.Fehl_Code = "E-F20-BU101"                       ' Fehler-Nr. 101
        ' Error 100 is reported with detail display on; this one with it off.
        PlanEx_Main.Fehl_Detail = False                             ' Fehler anzeigen = 0

        PlanEx_Main.P99_FehlerBehandlung()

        Exit Sub

    End Sub


    ' Vorgang BEENDEN (Text-Button2)
    ' ************************************************************************

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Form beenden
        Me.Close()

    End Sub


    ' ausgewählten Zug ausschließen von Anzeige (und Berücksichtigung)
    ' ************************************************************************

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' Kontroll-Info :  1 = es wird tatsächlich ein auszuschließender Zug markiert
        '                  0 = alles o.k. , es kann ausgeschlossen  werden ...
        If KzAusschl = False Then               ' KzWarningKeineZugWahl ("warning", wg. "Beep")
            ' Alarm
            Beep()
        Else
            ' Zug-Name ausschließen von Anzeige für Ergänzungen und daher Neusortierung
            PlanEx_Main.ZugTab(ZugAusschl) = ""

            ' ZugInd-Wert wird um 1 verringert: ZugInd - 1 (Subtraktion 1 hinter '-' Zeichen)
            PlanEx_Main.ZugInd = PlanEx_Main.ZugInd - 1

            ' Zugname-Löschung abgeschlossen
            KzAusschl = False

            ' ausschließen-Button Farbe grau
            Button3.ForeColor = Color.DarkGray

            ' vorherige Anzeige löschen
            ListView1.Clear()

            ' Anzeige vorbereiten
            P01_AnzeigenVorbereiten()

            ' In der EEP-Anlage vorhandene Züge durchsuchen und alphabetisch sortiert auflisten
            ' (davor zu vorhandenen Zugnamen den vorangehenden "#"-Zeichen von TextBox4 anfügen)
            P02_ZuegeAnzeigen()

        End If

    End Sub


    ' Radio-Button1 : GRUNDSTELLUNG
    ' *************************************************************************
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged

        ' The designer sets Checked = True inside InitializeComponent, after TextBox2 and TextBox4
        ' exist. That raises this handler during construction, which is how TextBox4 first gets
        ' its eight blanks and the feature buttons get enabled.
        If RadioButton1.Checked = True Then

            ' Textbox-Ergänzung  -  löschen
            TextBox2.Text = ""

            ' Textbox-Ergänzung  -  Eingabe
            TextBox2.Enabled = True

            ' Textbox-Zugname   -  löschen
            TextBox4.Text = "        "

            ' Radiobuttons von "Standard-Merkmale" öffnen
            P05_StandardMerkmaleOeffnen()

        End If

    End Sub


    ' RadioButtons von "Standard-Merkmale" setzen:  paraAnteilsNr und TextBox4-Char
    '     setzen von Gruppe:   Kategorie, Ziel-Richtung, Lok-Typ, allgemeine Merkmale
    ' *************************************************************************


    ' Radio-Button4 : Kategorie :  X     ICE/TEE
    ' *************************************************************************
    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        ' The Mid$ statement replaces characters in place and never changes the string's length.
        ' It therefore needs TextBox4 to already hold eight characters. This handler also runs
        ' when the button loses its check, writing its letter again.
        Mid$(TextBox4.Text, 1, 1) = "X"

    End Sub


    ' Radio-Button5 : Kategorie :  F     IC/F-Zug
    ' *************************************************************************
    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 1, 1) = "F"

    End Sub


    ' Radio-Button6 : Kategorie :  S     IR/D-Zug
    ' *************************************************************************
    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 1, 1) = "S"

    End Sub


    ' Radio-Button7 : Kategorie : E       REa/Eil-Zug
    ' *************************************************************************
    Private Sub RadioButton7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton7.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 1, 1) = "E"

    End Sub


    ' Radio-Button8 : Kategorie : P       REb/P-Zug
    ' *************************************************************************
    Private Sub RadioButton8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton8.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 1, 1) = "P"

    End Sub


    ' Radio-Button9 : Kategorie : G       Güterzug
    ' *************************************************************************
    Private Sub RadioButton9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton9.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 1, 1) = "G"

    End Sub


    ' Radio-Button15 : Ziel-Richtung :  A      Nord-West
    '*************************************************************************
    Private Sub RadioButton15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton15.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 2, 1) = "A"

    End Sub


    ' Radio-Button14 : Ziel-Richtung :  B      West
    '*************************************************************************
    Private Sub RadioButton14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton14.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 2, 1) = "B"

    End Sub


    ' Radio-Button13 : Ziel-Richtung :  C      Süd-West
    '*************************************************************************
    Private Sub RadioButton13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton13.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 2, 1) = "C"

    End Sub


    ' Radio-Button12 : Ziel-Richtung :  D      Nord-Ost
    '*************************************************************************
    Private Sub RadioButton12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton12.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 2, 1) = "D"

    End Sub


    ' Radio-Button11 : Ziel-Richtung :  E      Ost
    '*************************************************************************
    Private Sub RadioButton11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton11.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 2, 1) = "E"

    End Sub


    ' Radio-Button10 : Ziel-Richtung :  F      Süd-Ost
    '*************************************************************************
    Private Sub RadioButton10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton10.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 2, 1) = "F"

    End Sub


    ' Radio-Button21 : Lok-Typ :  E       Elektrisch
    ' *************************************************************************
    Private Sub RadioButton21_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton21.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 3, 1) = "E"

    End Sub


    ' Radio-Button20 : Lok-Typ :  S       Dampf/Schleppt.
    ' *************************************************************************
    Private Sub RadioButton20_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton20.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 3, 1) = "S"

    End Sub


    ' Radio-Button19 : Lok-Typ :  T       Dampf/Tender
    ' *************************************************************************
    Private Sub RadioButton19_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton19.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 3, 1) = "T"

    End Sub


    ' Radio-Button18 : Lok-Typ :  D       Diesel
    ' *************************************************************************
    Private Sub RadioButton18_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton18.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 3, 1) = "D"

    End Sub


    ' Radio-Button16 :    Richtungs-Unabhängigkeit :   wenn ja
    ' *************************************************************************
    Private Sub RadioButton16_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton16.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 4, 1) = "J"

    End Sub


    ' Radio-Button17 :    Richtungs-Unabhängigkeit :    wenn nein
    ' *************************************************************************
    Private Sub RadioButton17_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton17.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 4, 1) = "N"

    End Sub


    ' Radio-Button23 :    Überlänge:   wenn ja                    j
    ' *************************************************************************
    Private Sub RadioButton23_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton23.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 5, 1) = "J"

    End Sub


    ' Radio-Button22 :    Überlänge:   nein                      n
    ' *************************************************************************
    Private Sub RadioButton22_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton22.CheckedChanged

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        Mid$(TextBox4.Text, 5, 1) = "N"

    End Sub


    ' Ergänzungsfeld: Lfd.Nr.
    ' ************************************************************************

    Private Sub TextBox2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox2.Validating

        ' Neueingabe der lfd. Zugnummer bearbeiten und eintragen
        P08_LfdZugNrNBearbeiten()

    End Sub

    ''' <summary>
    ''' MouseLeave repeats the Validating work. Reformatting "034" gives "034" again, so repeated
    ''' runs leave the name unchanged.
    ''' </summary>
    Private Sub TextBox2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.MouseLeave

        ' Neueingabe der lfd. Zugnummer bearbeiten und eintragen
        P08_LfdZugNrNBearbeiten()

    End Sub


    ' 'SELECTED_CHANGED' in 'ListView1' löst aus!
    ' ************************************************************************

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

        ' grundsätzlich muss ein Element ausgewählt werden ...
        If ListView1.SelectedItems.Count > 0 Then
            ' The list index matches the ZugTab index only because P02 sorts the names to the
            ' front of ZugTab and lists them in the same order without gaps.
            ZugAusschl = ListView1.FocusedItem.Index
            KzAusschl = True            '1 Zug soll ausgeschlossen werden
            ' ausschließen-Button Farbe schwarz
            Button3.ForeColor = Color.Black
        End If

    End Sub


    ' Vorbereiten der Anzeige
    ' ************************************************************************
    Private Sub P01_AnzeigenVorbereiten()

        ' Clear removes the columns as well as the items, so the columns are rebuilt on every
        ' refresh.
        With ListView1
            ' vorherige Anzeige löschen
            .Clear()

            ' Anzeige vorbereiten
            .Columns.Add("", 0, HorizontalAlignment.Center)
            ' Column 0 is zero-width and holds the item text. The visible Nr. and Name columns are
            ' subitems 1 and 2.
            .Columns.Add("Nr.", 35, HorizontalAlignment.Center)
            .Columns.Add("Name", 135, HorizontalAlignment.Center)

        End With

    End Sub


    ' In der EEP-Anlage vorhandene Züge durchsuchen und alphabetisch sortiert auflisten
    ' (davor zu vorhandenen Zugnamen den vorangehenden "#"-Zeichen von TextBox4 anfügen)
    ' ************************************************************************
    Private Sub P02_ZuegeAnzeigen()

        ' Counts listed names only, giving 1-based numbering without gaps even when empty slots
        ' lie between names.
        Dim a As Int16 = 0          'Zähler für die Nummerierung
        Dim i, ii As Int16          'Zähler für die Listenmerkmale
        Dim y As ListViewItem

        ' leere Zugtabellen-Elemente generieren, um später eine vollständige
        ' Listensortierung zu gewährleisten
        ' ------------------------------------------------------------------------

        ' leere Tabellenelemente mit Füllzeichen belegen
        For i = 0 To PlanEx_Main.ZugDim
            ' Catches both slots never assigned (Nothing) and slots emptied by an exclusion.
            ' Without the filler, empty entries would sort ahead of the names.
            If PlanEx_Main.ZugTab(i) = "" Or PlanEx_Main.ZugTab(i) = Nothing Then
                ' aufzufüllende Zellen (mit max. möglichem Zeichen)
                PlanEx_Main.ZugTab(i) = Chr(255)
            End If
        Next i

        ' Tabellenelemente u. generierte Leerstellen sortieren
        Array.Sort(PlanEx_Main.ZugTab)

        ' Auffüllzeichen mit orginalem Leerzeichen ersetzen
        For ii = 0 To PlanEx_Main.ZugDim
            ' Any entry whose first character is Chr(255) is treated as filler and emptied.
            ' Provided the filler sorts after every name, the names now occupy ZugTab(0) onward
            ' with the empties behind them. A new name written at ZugInd lands in the first empty
            ' slot only while ZugInd equals the number of names.
            If Mid(PlanEx_Main.ZugTab(ii), 1, 1) = Chr(255) Then
                PlanEx_Main.ZugTab(ii) = ""
            End If
        Next ii


        ' Tabellenelemente anzeigen (mit Index-Sortierung)
        ' ------------------------------------------------------------------------

        ' ohne leere Elemente anzeigen
        For i = 0 To PlanEx_Main.ZugDim
            With ListView1
                ' nur nicht-leere Elemente anzeigen
                If PlanEx_Main.ZugTab(i) <> "" Then
                    ' Zähler für die Nummerierung
                    a = a + 1
                    ' The item text goes to hidden column 0, and the same number is repeated in
                    ' the Nr. column.
                    y = New ListViewItem(CStr(a))
                    ListView1.Columns(1).TextAlign = HorizontalAlignment.Left
                    ListView1.Columns(2).TextAlign = HorizontalAlignment.Left
                    y.SubItems.Add(a.ToString("###0"))
                    y.SubItems.Add(PlanEx_Main.ZugTab(i))
                    ListView1.Items.Add(y)
                End If
            End With
        Next i

        ' aktuellen Index ermitteln (durch z.B. neueingef. Zugnamen)
        ZugDiff = (i - a)

    End Sub


    ' Zug-Index erhöhen (ggf. ZugTab vergrößern)
    ' ************************************************************************
    Private Sub P03_ZugIndexErhoehen()


        ' ist Ziel-Index im Bereich (ZugTab - Anzahl) gefährdet?
        ' ----------------------------------------------
        If PlanEx_Main.ZugInd > PlanEx_Main.ZugDim - 1 Then

            ' Ziel-Index überschreitet ZugTab --> ZugTab vergrößern
            ' ------------------------------------------------------

            ' Tabelle erweitern  -  oberen ZugTab-Grenzswert deklarieren
            PlanEx_Main.ZugDim = PlanEx_Main.ZugDim + 10

            ' Dimension auf neuen Wert erweitern
            ' (inklusive Datenübernahme, 'ZugDim' ohne As-Anweisung!)
            ReDim Preserve PlanEx_Main.ZugTab(PlanEx_Main.ZugDim)

        End If

        ' Index auf den nächstfolgenden Wert springen lassen
        PlanEx_Main.ZugInd = PlanEx_Main.ZugInd + 1

    End Sub


    ' Textbox4_Grundstellen - Eingabefeld Standardmerkmalen / Zugname löschen (Sterne *)
    ' ************************************************************************
    Private Sub P04_TextBox4_Grundstellen()

        ' After an insert TextBox4 is "", and a Mid$ assignment on "" changes nothing. The eight
        ' blanks must be restored here before any feature letter or number can be written.
        If KzEinf = True Then
            ' nach Neueingabe erstmals Standardomerkmal gewählt, lösche ev. EEP-Merkmale ...
            TextBox4.Text = ""
            TextBox4.Text = "        "
            KzEinf = False
        End If

    End Sub


    ' StandardMerkmaleOeffnen
    ' ************************************************************************
    Private Sub P05_StandardMerkmaleOeffnen()

        ' Radiobuttons - "Standard-Merkmale" öffnen
        RadioButton4.Enabled = True
        RadioButton5.Enabled = True
        RadioButton6.Enabled = True
        RadioButton7.Enabled = True
        RadioButton8.Enabled = True
        RadioButton9.Enabled = True
        RadioButton10.Enabled = True
        RadioButton11.Enabled = True
        RadioButton12.Enabled = True
        RadioButton13.Enabled = True
        RadioButton14.Enabled = True
        RadioButton15.Enabled = True
        RadioButton16.Enabled = True
        RadioButton17.Enabled = True
        RadioButton18.Enabled = True
        RadioButton19.Enabled = True
        RadioButton20.Enabled = True
        RadioButton21.Enabled = True
        RadioButton22.Enabled = True
        RadioButton23.Enabled = True

    End Sub


    ' StandardMerkmaleSchließen
    ' ************************************************************************
    Private Sub P06_StandardMerkmaleSchliessen()

        ' Radiobuttons - "Standard-Merkmale"  - SCHLIEßEN ("enabled = false")
        RadioButton4.Enabled = False
        RadioButton5.Enabled = False
        RadioButton6.Enabled = False
        RadioButton7.Enabled = False
        RadioButton8.Enabled = False
        RadioButton9.Enabled = False
        RadioButton10.Enabled = False
        RadioButton11.Enabled = False
        RadioButton12.Enabled = False
        RadioButton13.Enabled = False
        RadioButton14.Enabled = False
        RadioButton15.Enabled = False
        RadioButton16.Enabled = False
        RadioButton17.Enabled = False
        RadioButton18.Enabled = False
        RadioButton19.Enabled = False
        RadioButton20.Enabled = False
        RadioButton21.Enabled = False
        RadioButton22.Enabled = False
        RadioButton23.Enabled = False

    End Sub


    ' StandardMerkmaleGrundstellen
    ' ************************************************************************
    Private Sub P07_StandardMerkmaleGrundstellen()

        ' Radiobuttons - "Standard-Merkmale"  - Grundstellung ("checked = false")
        RadioButton4.Checked = False
        ' Each button that was checked raises its CheckedChanged handler when set to False here,
        ' writing its letter into TextBox4 again. Button1 empties TextBox4 only after this call.
        RadioButton5.Checked = False
        RadioButton6.Checked = False
        RadioButton7.Checked = False
        RadioButton8.Checked = False
        RadioButton9.Checked = False
        RadioButton10.Checked = False
        RadioButton11.Checked = False
        RadioButton12.Checked = False
        RadioButton13.Checked = False
        RadioButton14.Checked = False
        RadioButton15.Checked = False
        RadioButton16.Checked = False
        RadioButton17.Checked = False
        RadioButton18.Checked = False
        RadioButton19.Checked = False
        RadioButton20.Checked = False
        RadioButton21.Checked = False
        RadioButton22.Checked = False
        RadioButton23.Checked = False

        ' TextBox ergänzung löschen
        TextBox2.Text = ""

    End Sub


    ' Lfd.Zug-Nummer - Neueingabe bearbeiten und eintragen
    ' Ziffern-Eingabe (34)   -->  3 Ziffern (034)
    ' ************************************************************************

    Private Sub P08_LfdZugNrNBearbeiten()

        ' vorhandene Sterne löschen
        P04_TextBox4_Grundstellen()

        ' MaxLength 3 on TextBox2 keeps the loop count far below the Byte limit.
        Dim i As Byte
        Dim pub_Int16 As Int16
        Dim pub_Str3 As String

        ' Test auf leere Eingabe (irgendein Fehler könnte ohne Textlöschung wiederholt werden)
        If Len(Trim(TextBox2.Text)) = 0 Then
            ' Abbruch, falls keine Eingabe erfolgt ist
            ' (keine Fehlerbehandlung nötig)
        Else
            ' Test auf ungültigen Zeichen-Eingaben (ausser Ziffern '0' bis '9')
            For i = 1 To Len(Trim(TextBox2.Text))
                ' Only the digits 0 to 9 are accepted. A blank, sign or letter anywhere in the
                ' field clears it and beeps.
                If Mid(TextBox2.Text, i, 1) < "0" Or Mid(TextBox2.Text, i, 1) > "9" Then
                    Beep()
                    TextBox2.Text = ""
                    ' The jump skips the conversion but still refreshes both boxes. TextBox4 keeps
                    ' whatever number it had before.
                    GoTo 10
                End If
            Next i


            ' 'Ergänzung' Textbox2 in Variable konvertieren, mit 3 vorgesetzten Stellen
            pub_Int16 = Convert.ToInt16(Trim(TextBox2.Text))
            ' Pads to three digits so the number always fills positions 6 to 8: 34 gives "034" and
            ' 7 gives "007". With at most three digits the value stays within 0 to 999 and fits
            ' Int16.
            pub_Str3 = pub_Int16.ToString("000")


            ' Textbox2 mit gleichen in Variable übereinstimmen
            TextBox2.Text = pub_Str3


            ' Textbox4 mit neuen Variablenwerten (Textbox2) überschreiben
            Mid$(TextBox4.Text, 6, 3) = pub_Str3

10:         ' Refresh ,damit Label sofort angezeigt werden
            ' Refreshing immediately makes the reformatted number visible in both boxes before the
            ' event returns.
            TextBox2.Refresh()
            TextBox4.Refresh()

        End If

    End Sub

End Class
