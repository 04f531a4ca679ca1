' Helper routines for the duty-plan form. They toggle and re-mark track slots excluded from route
' programming, reset signal state codes for duty-plan lines whose tracks have no signal functions,
' and resize the instruction list. They also confirm, edit, move and analyse plan lines, write the
' plan as a fixed-column text file, and close the layout. Shared state lives on PlanEx_Main: the
' DiPla_* arrays are indexed by plan line, with DiPla_Index as the line count, and the StaZi_*
' arrays are indexed by track slot. The marking routines store the grid position in Posx/Posy
' before calling P12 and P08, so those calls act on that stored position.
Option Strict Off
Option Explicit On

Imports System.IO
Partial Public Class Form8_DienstPlan
        Inherits System.Windows.Forms.Form
        'hier werden nur Routinen gekapselt, die nicht direkt mit den Dienstplan-Eingaben
        'zusammenhängen
        '
        '
        'hilfsvariablen zur einstellung des Bildschirms
        '
#Region "   1. Gleisutensilien in Plan-Platz, Signale dazu u. SignalSteuerung einstellen"
        Private Sub P51_GBS_WeichenstrassenAusschliessen(ByVal e As System.Windows.Forms.MouseEventArgs)
            'hier werden GBS-Weichenstrassen ausgeschlossen (damit sie von V..W nicht programmiert wird)
            'Gegenstück: P08_SymbolMarkieren('W',...
            'P11          'Umrechnung IST-Pixel                          in Planungseinheiten (Gleis-Koordinaten)
            'P52          'alle GBS-Weichenstrassen in Pixel übersetzen und persanzeigen
            PlanEx_Main.Posx = e.X \ PlanEx_Main.GrPlanQua
            PlanEx_Main.Posy = e.Y \ PlanEx_Main.GrPlanQua
            ' Or evaluates both tests; a click beyond grid unit 100 on either axis only beeps and
            ' changes nothing.
            If PlanEx_Main.Posx > 100 Or PlanEx_Main.Posy > 100 Then Beep() : Exit Sub '             Positions-UEberprüfung
            ' Linear scan of slots 0 to 51 for the one whose stored grid position equals the
            ' click; the first match is handled and the method leaves.
            For i As Byte = 0 To 51 '                                                                 verstecken Pixel nach Planungseinheiten suchen
                If PlanEx_Main.Posx = PlanEx_Main.StaZi_Gleis_X(i) And PlanEx_Main.Posy = PlanEx_Main.StaZi_Gleis_Y(i) Then
                    ' Setting the changed flag here is what later makes P99_ProgrammEnde ask
                    ' whether to save.
                    PlanEx_Main.KzVeraendert = True
                    ' Posx/Posy must already hold the clicked grid position, because P12 and the
                    ' following P08 call work from them.
                    P12_PixelEinstellung()
                    ' Each click toggles the exclusion: an excluded slot is released and redrawn
                    ' with "G", a free slot is excluded and marked with "W".
                    If PlanEx_Main.StaZi_GBS_Ausschluss(i) Then
                        PlanEx_Main.StaZi_GBS_Ausschluss(i) = False
                        P08_SymbolMarkieren("G", PlanEx_Main.GlAnl_StartZiel(PlanEx_Main.Posx, PlanEx_Main.Posy))
                    Else
                        PlanEx_Main.StaZi_GBS_Ausschluss(i) = True
                        P08_SymbolMarkieren("W", PlanEx_Main.GlAnl_StartZiel(PlanEx_Main.Posx, PlanEx_Main.Posy))
                    End If
                    Exit Sub
                End If
            Next i
            ' Reached only when no slot matches the clicked position.
            Beep()
        End Sub 'end sub P51...
        '
        Private Sub P52_GBS_WeiStAusschluesseMarkieren()
            'hier werden vorhandene Ausschlüsse wieder markiert
            'P08_SymbolMarkieren('W',...
            For i As Byte = 0 To 51 '                                                                 verstecken Pixel nach Planungseinheiten suchen
                ' Re-applies the "W" marking for every excluded slot, for example after a redraw;
                ' Posx/Posy are overwritten with each slot's position and keep the last one
                ' afterwards.
                If PlanEx_Main.StaZi_GBS_Ausschluss(i) Then
                    PlanEx_Main.Posx = PlanEx_Main.StaZi_Gleis_X(i)
                    PlanEx_Main.Posy = PlanEx_Main.StaZi_Gleis_Y(i)
                    P12_PixelEinstellung()
                    P08_SymbolMarkieren("W", PlanEx_Main.GlAnl_StartZiel(PlanEx_Main.Posx, PlanEx_Main.Posy))
                End If
            Next i
        End Sub
#End Region
#Region "   2. DienstplanListe"
        Private Sub P53_SignalSteuerungenAktualisieren()
            'alle bisherigen SignalSteuerungen durchlaufen, bei denen
            'KzFunc = false ist (SignalAdresse verwendet) 
            'dort werden die nicht-verwendeten Stati auf De-aktiv geändert
            '
            If PlanEx_Main.DiPla_Index <> 0 Then
                For i As Byte = 0 To PlanEx_Main.DiPla_Index - 1
                    Dim a As Byte = PlanEx_Main.DiPla_StartGleis(i)
                    ' Only lines whose start track has KzFunc False are rewritten to the fixed
                    ' codes 1 and 2; lines using signal functions keep their chosen codes.
                    If PlanEx_Main.StaZi_SigKzFunc(a) = False Then
                        PlanEx_Main.DiPla_SigStFahrt(i) = 1 '         Signal-Funktion zur Freien Fahrt nicht vorhanden
                        PlanEx_Main.DiPla_SigStHalt(i) = 2 '          Signal-Funktion zum Halt nicht vorhanden
                    End If
                    ' The follow-on target signal codes are only touched when the line has
                    ' ZielGleisPlus, and then only the first target track (index 0) is checked.
                    If PlanEx_Main.DiPla_ZielGleisPlus(i) = True Then
                        a = PlanEx_Main.DiPla_ZielGleise(i, 0) '      1. Ziel-Gleis
                        If PlanEx_Main.StaZi_SigKzFunc(a) = False Then
                            PlanEx_Main.DiPla_SigStFoZiFahrt(i) = 1 ' Signal-Funktion zur Freien Fahrt nicht vorhanden
                            PlanEx_Main.DiPla_SigStFoZiHalt(i) = 2 '  Signal-Funktion zum Halt nicht vorhanden
                        End If
                    End If
                Next i
            End If
        End Sub
#End Region
#Region "   3. DienstplanZeile bestätigen, ändern, löschen, analyse"
        ''' <summary>
        ''' Chooses one layout action from the button flags: KzB17 confirms (reset to 0), KzB16
        ''' enlarges, KzB18 restores the last saved size, and no flag shrinks by one step. Each step
        ''' adds 75 pixels to the list height and moves GroupBox6 down by 75, e.g. Dpl_Index 2 gives
        ''' height 247 and location (328, 285).
        ''' </summary>
        Private Sub P90_DienstanweisungsFensterModifizieren()
            Dim a As Point
            ' The empty branch falls through to the confirm block below.
            If KzB17 Then
            ElseIf KzB16 Then
                GoTo Vergroessern
            ElseIf KzB18 Then
                GoTo Wiederherstellen
            Else
                ' Shrinking saves the new size in Dpl_Indalt; the confirm path does not, so a
                ' later restore can return to the size before confirming.
                Dpl_Index -= 1 '                        Index herabsetzen
                ListView1.Height = 97 + Dpl_Index * 75
                a = New Point(328, 135 + Dpl_Index * 75)
                GroupBox6.Location = a
                ListView1.Refresh()
                GroupBox6.Refresh()
                Dpl_Indalt = Dpl_Index
                GoTo 100
            End If
            '
            'Bestätigen
            Dpl_Index = 0 '                             neuen Dienstplan Zeile bearbeiten
            ListView1.Height = 97
            a = New Point(328, 135)
            GroupBox6.Location = a
            ListView1.Refresh()
            GroupBox6.Refresh()
            ' All paths join at label 100, which sets the buttons from the resulting Dpl_Index.
            GoTo 100
            '
            'vergrößern
Vergroessern:
            Dpl_Index += 1 '                            Index hochsetzen
            ListView1.Height = 97 + Dpl_Index * 75
            a = New Point(328, 135 + Dpl_Index * 75)
            GroupBox6.Location = a
            ListView1.Refresh()
            GroupBox6.Refresh()
            Dpl_Indalt = Dpl_Index
            GoTo 100
            '
            'wieder herstellen
Wiederherstellen:
            ' Uses the size saved by the last enlarge or shrink.
            Dpl_Index = Dpl_Indalt  '                   ursprünglicher Index wird nicht bearbeitet, deshalb nur wieder herstellen
            ListView1.Height = 97 + Dpl_Index * 75
            a = New Point(328, 135 + Dpl_Index * 75)
            GroupBox6.Location = a
            ListView1.Refresh()
            GroupBox6.Refresh()
            '
100:        If Dpl_Index = 0 Then
                Button13.Enabled = False
                Button17.Enabled = False
            Else
                Button13.Enabled = True
                Button17.Enabled = True
            End If
            '
            If Dpl_Index = 10 Then
                Button16.Enabled = False
            Else
                If PlanEx_Main.DiPla_Index > 4 Then '                                                        ursprünglich 4
                    Button16.Enabled = True
                Else
                    Button16.Enabled = False
                End If
            End If
            '
            If Dpl_Indalt > 0 Then Button18.Enabled = True
        End Sub 'end sub P90...
        '
        Private Sub P93_DienstplanZeileBestaetigen()
            'kurzer code, weil die übergabe der dienstplanzeile direkt (schon in der vergangenheit)
            'beim OK-öffnen erfolgte. Jetzt passiert das erst hier, obwohl der dpl auch schon vorher gefüllt
            'seine Arbeit macht. Also dort schon kontrolliert, hier nur drin gehalten.
            KzDiePlUeb = False
            KzDiePlLoesch = False
            KzDiePlAend = False
            ' Resets the change and delete modes and their button images before the confirmed line
            ' is counted.
            Button5.Image = PlanEx_Main.Sym_DieZeiAend_Deakt
            Button8.Image = PlanEx_Main.Sym_StaZiLoesch_Deakt
            '                                                                                             DiPla_Inde wurde mit OK um 1 verrkleinert
            TextBox3.Text = ""
            TextBox4.Text = ""
            TextBox5.Text = ""
            '
            P18_DetailAnzeigeVorbereiten()
            P19_DetailsAnzeigen()
            ' The line is counted only after the detail view is rebuilt. When the count passes 100
            ' the error is raised with DiPla_Index already at 101, and KzStop is set.
            PlanEx_Main.DiPla_Index += 1
            PlanEx_Main.KzVeraendert = True
            If PlanEx_Main.DiPla_Index > 100 Then '                                                 dies ist die max.Anz. an Dienstplan einträgen, nicht die
                ' max.Zielgleisanzahl je Eintrag   
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "E"
                PlanEx_Main.Fehl_Code = "E-F08-B0500"
                PlanEx_Main.P99_FehlerBehandlung()
                KzStop = True
                Exit Sub
            End If
            '
            Button14.Image = PlanEx_Main.WeichenAnzeigeAktiv
            Button14.Refresh()
            KzWeichenAnzeige = True
            GroupBox5.Text = PlanEx_Main.GlAnl_Name & "   ...Erwartet wird: Start-Adresse bestimmen (oder Adress-Verlegung betreiben)"
            GroupBox5.ForeColor = Color.Red
            GroupBox5.Refresh()
            KzWeicheSchaltErl = False
            KzStaZiLoesch = False
            Button6.ForeColor = Color.Gray
            Button6.Refresh()
            KzWegZwei = False
            Button7.ForeColor = Color.Gray
            KzDiePlOk = False
            Button4.ForeColor = Color.Gray
        End Sub
        '
        Private Sub P94_DienstplanZeileAendern()
            ' DiPla_Index is temporarily pointed at the focused list row so the change dialog
            ' works on that line, then restored from merk once the dialog closes.
            Dim merk As Byte = PlanEx_Main.DiPla_Index
            ' Editing is refused with a beep while a transfer or a station/target delete is
            ' pending.
            If KzDiePlUeb Or KzStaZiLoesch Then Beep() : Exit Sub
            PlanEx_Main.DiPla_Index = ListView1.FocusedItem.Index
            KzDiePlLoesch = False
            KzDiePlAend = False
            Button8.Image = PlanEx_Main.Sym_StaZiLoesch_Deakt
            Button5.Image = PlanEx_Main.Sym_DieZeiAend_Deakt
            P16_WeichenStrMarkEntfernen()
            PlanEx_Main.FormAendDiePlaZeile.ShowDialog()
            PlanEx_Main.DiPla_Index = merk
            P18_DetailAnzeigeVorbereiten()
            P19_DetailsAnzeigen()
        End Sub
        '
        Private Sub P95_DienstplanProtokollDatei()
            '                                                                                    04.11.15
            '                                                                                    dieser Dpl-Analyse-Text soll genau in eine Protokolldatei 
            '                                                                                    geschrieben werden. Die Sounds werden entsprechend gekürzt.
            If PlanEx_Main.DiPla_Index = 0 Or PlanEx_Main.GlAnl_Name = Nothing Or PlanEx_Main.GlAnl_Name = "[Neu]" Then
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "H"
                PlanEx_Main.Fehl_Code = "H-F08-P9501"
                PlanEx_Main.P99_FehlerBehandlung()
                Exit Sub
            End If
            ' CreateDirectory does nothing if the folder exists; FileMode.Create overwrites an
            ' earlier file of the same layout name.
            Directory.CreateDirectory(PlanEx_Main.Pfad_PlanEx & "Dienstplan") '                       Ordner "Dienstplan" anlegen
            Dim FS_Dpla As String = PlanEx_Main.Pfad_PlanEx & "Dienstplan\" & PlanEx_Main.GlAnl_Name & ".txt"
            Dim fs As New FileStream(FS_Dpla, FileMode.Create)
            ' Declared as Object, so the writer's calls are late-bound under Option Strict Off.
            Dim s As Object = New StreamWriter(fs)
            ' Finally closes the writer, and with it the file stream, even if a row throws.
            Try
            'der Datei die Namen der einzelnen StrukturdatenElemente vorausstellen
            Dim text1 As String = ""
            Dim text2 As String = ""
            Dim text3 As String = ""
            Dim text4 As String = ""
            Dim text5 As String = ""
            text1 = "Dienstplan der Anlage: "
            text2 = "---------------------- "
            text3 = "Lfd.Nr. Von Gleis Ziel(e)         Züge                           Umk. Verz. Prio Signal                                             Zw.Weg Sound bei Halt       Sound bei Fahrt      km/h Strecke "
            text4 = "------- --------- --------------- ------------------------------ ---- ----- ---- -------------------------------------------------- ------ -------------------- -------------------- -------------"

            text1 = text1 & Trim(PlanEx_Main.GlAnl_Name)
            s.WriteLine(text1)
            text1 = text2 '                                                               den Rest in diese Datei schreiben
            s.WriteLine(text1)
            text1 = text3
            s.WriteLine(text1)
            text1 = text4
            s.WriteLine(text1)
            Dim hilftext As String
            ' Rows stop at the first line whose start track or first target is 255, the end
            ' marker.
            For n As Byte = 0 To PlanEx_Main.DiPla_Index - 1 '                                     Plan-Index beinhaltet die Zeilenzahl (Ges)
                If PlanEx_Main.DiPla_StartGleis(n) = 255 Or PlanEx_Main.DiPla_ZielGleise(n, 0) = 255 Then
                    Exit For
                End If
                ' Each row starts as a blank line; the Mid$ statement overwrites characters in
                ' place without changing the length, so every value lands at a fixed 1-based
                ' column and anything past the end is cut off.
                text4 = "                                                                                                                                                                                                  "
                Mid$(text4, 1, 3) = (n + 1).ToString("##0")
                ' The letter code of the start track is returned into cBuchst and placed in column
                ' 13.
                PlanEx_Main.P94_BuchstabenKennungErmitteln(PlanEx_Main.DiPla_StartGleis(n), cBuchst)
                Mid$(text4, 13, 1) = cBuchst
                hilftext = ""
                PlanEx_Main.P94_BuchstabenKennungErmitteln(PlanEx_Main.DiPla_ZielGleise(n, 0), hilftext)
                ' Further targets in slots 1 to 7 are appended with commas until a 255 slot, e.g.
                ' targets A, C, D give "A,C,D".
                For h As Byte = 1 To 7
                    If PlanEx_Main.DiPla_ZielGleise(n, h) = 255 Then Exit For
                    PlanEx_Main.P94_BuchstabenKennungErmitteln(PlanEx_Main.DiPla_ZielGleise(n, h), cBuchst)
                    hilftext &= "," & cBuchst 'alle übrigen Zgl-Stellen
                Next h
                ' With ZielGleisPlus the second character, the first comma, becomes "+", so "A,C"
                ' is written as "A+C".
                If PlanEx_Main.DiPla_ZielGleisPlus(n) Then Mid$(hilftext, 2, 1) = "+"
                Mid$(text4, 19, Len(hilftext)) = hilftext
                '
                If PlanEx_Main.DiPla_StandFilter(n) = True Then '                            Zug-Standort-Filter wird verwendet,   alphabt. Reihenfolge
                    hilftext = "S =  "
                ElseIf PlanEx_Main.DiPla_RoutenFilter(n) = True Then '                       Zug-Routen-Filter  wird verwendet,    alphabt. Reihenfolge
                    hilftext = "R =  "
                Else '                                                                       Rufname-Filter     wird ANGENOMMEN,   alphabt. Reihenfolge
                    hilftext = "I =  "
                End If
                hilftext &= PlanEx_Main.DiPla_Filter(n, 0)
                ' An empty first filter, or one of eight blanks, replaces the whole text, prefix
                ' included, with "Alle Züge".
                If PlanEx_Main.DiPla_Filter(n, 0) = Nothing Or PlanEx_Main.DiPla_Filter(n, 0) = "        " Then
                    hilftext = "Alle Züge"
                Else
                    ' Further filters are appended up to DiPla_DimFilter, stopping at the first
                    ' eight-blank entry.
                    For i3 As Short = 1 To PlanEx_Main.DiPla_DimFilter
                        If PlanEx_Main.DiPla_Filter(n, i3) = "        " Then Exit For
                        hilftext &= "," & PlanEx_Main.DiPla_Filter(n, i3)
                    Next i3
                End If
                ' Texts over 30 characters keep their first 26 characters followed by " ...", so
                ' the column stays 30 wide.
                If Len(hilftext) > 30 Then
                    text5 = Mid$(hilftext, 1, 30)
                    Mid$(text5, 27, 4) = " ..."
                    hilftext = text5
                End If
                Mid$(text4, 35, Len(hilftext)) = hilftext
                ' "ja" and "nein" start at different columns so both sit centred in the same
                ' column.
                If PlanEx_Main.DiPla_RichtUmkehr(n) Then
                    Mid$(text4, 67, 2) = "ja"
                Else
                    Mid$(text4, 66, 4) = "nein"
                End If
                Mid$(text4, 72, 4) = PlanEx_Main.DiPla_Verzoegerung(n).ToString("###0")
                If PlanEx_Main.DiPla_Prioritaet(n) Then
                    Mid$(text4, 78, 2) = "ja"
                Else
                    Mid$(text4, 77, 4) = "nein"
                End If
                ' With signal functions the name of the function chosen for Fahrt is shown in
                ' brackets; otherwise the brackets stay empty. The text is cut to 50 characters in
                ' the same way as the filter text.
                If PlanEx_Main.StaZi_SigKzFunc(PlanEx_Main.DiPla_StartGleis(n)) Then
                    hilftext = PlanEx_Main.StaZi_Signal(PlanEx_Main.DiPla_StartGleis(n)) & " (" & PlanEx_Main.StaZi_SigFunName(PlanEx_Main.DiPla_StartGleis(n), PlanEx_Main.DiPla_SigStFahrt(n)) & ")"
                Else
                    hilftext = PlanEx_Main.StaZi_Signal(PlanEx_Main.DiPla_StartGleis(n)) & " ()"
                End If
                If Len(hilftext) > 50 Then
                    text5 = Mid$(hilftext, 1, 50)
                    Mid$(text5, 47, 4) = " ..."
                    hilftext = text5
                End If
                Mid$(text4, 82, Len(hilftext)) = hilftext
                If PlanEx_Main.DiPla_ZweitWeg(n) Then
                    Mid$(text4, 135, 2) = "ja"
                Else
                    Mid$(text4, 134, 4) = "nein"
                End If
                '
                If PlanEx_Main.DiPla_KzSoundH(n) Then '                                     Sound Halt
                    hilftext = PlanEx_Main.DiPla_SoundNameH(n)
                    If Len(hilftext) > 20 Then
                        text5 = Mid$(hilftext, 1, 20)
                        Mid$(text5, 17, 4) = " ..."
                        hilftext = text5
                    End If
                    Mid$(text4, 140, Len(hilftext)) = hilftext
                Else
                    Mid$(text4, 140, 10) = "kein Sound"
                End If
                If PlanEx_Main.DiPla_KzSoundF(n) Then '                                     Sound Fahrt
                    hilftext = PlanEx_Main.DiPla_SoundNameF(n)
                    If Len(hilftext) > 20 Then
                        text5 = Mid$(hilftext, 1, 20)
                        Mid$(text5, 17, 4) = " ..."
                        hilftext = text5
                    End If
                    Mid$(text4, 161, Len(hilftext)) = hilftext
                Else
                    Mid$(text4, 161, 10) = "kein Sound"
                End If
                '
                If PlanEx_Main.DiPla_StreGesch(n) Then '                                    Geschwindigkeit km/h 
                    Mid$(text4, 185, 3) = PlanEx_Main.DiPla_StreGesch(n).ToString("##0")
                Else
                    Mid$(text4, 182, 14) = "keine Vorgabe"
                End If
                '
                s.WriteLine(text4)
            Next n
            Finally
                s.Close()
            End Try
            '
            ' jetzt Infos in Protokolldatei schreiben
            '
            PlanEx_Main.P98_FehlerBehandlungGrundstellen()
            ' After the file is closed, an information message reports that the plan file was
            ' written.
            PlanEx_Main.Fehl_Art = "H"
            PlanEx_Main.Fehl_Code = "H-F08-P9502"
            PlanEx_Main.P99_FehlerBehandlung()
        End Sub
        Private Sub P96_DienstplanZeileVerschieben()
            ' The move dialog works directly on the plan arrays, so only the detail view is
            ' refreshed afterwards.
            PlanEx_Main.FormMoveDiePlaZeile.ShowDialog()
            P19_DetailsAnzeigen()
        End Sub
        '
        Private Sub P97_DienstplanAnalyse()
            ' Analysis of an empty plan only beeps.
            If PlanEx_Main.DiPla_Index = 0 Then Beep() : Exit Sub
            PlanEx_Main.FormDiPlaAnalyse.ShowDialog()
        End Sub
#End Region
#Region "   4. Programmende"
        Private Sub P99_ProgrammEnde()
            ' Unsaved changes raise a question with the options Ja and Nein, and the layout is
            ' saved only when Ja is chosen.
            If PlanEx_Main.KzVeraendert Then
                'Test, ob Anlage geändert ist und möglicherw.gesichert werden soll
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "F"
                PlanEx_Main.Fehl_Code = "F-F08-P9900"
                PlanEx_Main.Fehl_Inserts(0) = PlanEx_Main.GlAnl_Name
                PlanEx_Main.Fehl_KzOpt1 = True
                PlanEx_Main.Fehl_TextOpt1 = "Ja"
                PlanEx_Main.Fehl_KzOpt2 = True
                PlanEx_Main.Fehl_TextOpt2 = "Nein"
                PlanEx_Main.P99_FehlerBehandlung()
                If PlanEx_Main.Fehl_RetOpt1 Then
                    P24_AnlageSpeichern()
                End If
            End If
            '
            PlanEx_Main.P57_GleisTabellenGrundstellen()
            PlanEx_Main.P55_DienstPlanLoeschen(True)
            P18_DetailAnzeigeVorbereiten()
            ' After the plan is cleared, the end marker 255 is written at slot DiPla_Index. This
            ' is the marker that stops the row loop in P95 and the list of lines.
            PlanEx_Main.DiPla_StartGleis(PlanEx_Main.DiPla_Index) = 255
            PlanEx_Main.KzWunschForm = 0
            GroupBox5.BackColor = Color.LightSteelBlue
            KzDetailAnzeige = False
            KzProgrammEnde = True
        End Sub
#End Region
End Class
