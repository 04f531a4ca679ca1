Imports System.Reflection

''' <summary>The duty-plan editor (Form8_DienstPlan) and its dialogs, run from the main window behind the licence.</summary>
<Collection("Programm")>
Public Class DienstplanTests

    ''' <summary>
    ''' Instance members of any visibility, so Rufen can reach the forms' non-public event handlers
    ''' and procedures; Shared members are not included, so Rufen cannot call them.
    ''' </summary>
    Private Const Alle = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ''' <summary>Calls a handler or procedure of a form by name.</summary>
    Friend Shared Function Rufen(Objekt As Object, Name As String, ParamArray Argumente() As Object) As Object
        ' GetMethod by name alone throws AmbiguousMatchException when the form has several
        ' overloads of that name, and returns Nothing when there is no such instance method, so
        ' the call then fails with a NullReferenceException. The arguments must match the
        ' handler's parameters in count and type. An exception thrown inside the handler arrives
        ' wrapped in a TargetInvocationException.
        Return Objekt.GetType().GetMethod(Name, Alle).Invoke(Objekt, Argumente)
    End Function

    ''' <summary>A mouse click on cell (x, y) of the plan picture PictureBox8 of the editor or the duty plan.</summary>
    Friend Shared Sub Zelle(Fenster As Form, x As Integer, y As Integer, Optional Taste As MouseButtons = MouseButtons.Left)
        ' The cell index times GrPlanQua gives the pixel of the cell's top-left corner, and +1
        ' moves one pixel inside it. With a GrPlanQua of 20, cell (3, 3) becomes pixel (61, 61).
        ' The sender is Nothing, so the handler must not use it.
        Rufen(Fenster, "PictureBox8_MouseDown", Nothing, New MouseEventArgs(Taste, 1, x * PlanEx_Main.GrPlanQua + 1, y * PlanEx_Main.GrPlanQua + 1, 0))
    End Sub

    ''' <summary>
    ''' Runs Aktion on the UI thread once no message (Form28) is open and outside the watcher's
    ''' tick, so the dialogs it opens are answered (a form's Load may still show messages when the
    ''' watcher finds the form).
    ''' </summary>
    Friend Shared Sub Spaeter(Aktion As Action)
        ' A Windows Forms timer ticks on the UI thread through whatever message loop is pumping,
        ' including a modal form's loop, so Aktion runs on the UI thread no sooner than 200 ms
        ' after this call.
        Dim Uhr As New Timer With {.Interval = 200}
        AddHandler Uhr.Tick,
            Sub()
                ' While a Form28 is open the tick returns without doing anything and is retried
                ' 200 ms later, so Aktion waits until every such message has been answered.
                If Application.OpenForms.OfType(Of Form28)().Any() Then Return
                ' The timer is stopped and disposed before Aktion runs, because Aktion may open
                ' modal dialogs with their own message loop, and a further tick inside that loop
                ' would run Aktion a second time.
                Uhr.Stop()
                Uhr.Dispose()
                Aktion()
            End Sub
        Uhr.Start()
    End Sub

    ''' <summary>Copies the sample layout Daten\Beispiel.plx into Anlagen_20\ and returns its path there.</summary>
    Friend Shared Function Beispiel() As String
        ' The copy overwrites any earlier copy, so a layout that an earlier test saved under this
        ' path is replaced and every caller starts from the same sample. File.Copy throws if the
        ' source file or the Anlagen_20 folder is absent.
        Dim Datei = Path.Combine(Application.StartupPath, "Anlagen_20", "Beispiel.plx")
        File.Copy(Path.Combine(Application.StartupPath, "Daten", "Beispiel.plx"), Datei, True)
        Return Datei
    End Function

    ''' <summary>
    ''' Opens the duty plan from the main window (PictureBox2), runs Aktion on it once it is up
    ''' (outside the watcher's tick), then closes it without saving.
    ''' </summary>
    Friend Shared Sub ImDienstplan(Aktion As Action(Of Form8_DienstPlan), Optional Haupt As Form3_Main = Nothing)
        ' Lauf holds one whole duty-plan session for a given main window, so it can run inside
        ' HauptfensterTests.Freigeschaltet or on a main window the caller already holds.
        Dim Lauf = Sub(h As Form3_Main)
                       ' Fehler and Fenster are written by the lambdas on the UI thread while the
                       ' duty plan is open, and read after the PictureBox2 click below has
                       ' returned.
                       Dim Fehler As Exception = Nothing
                       Dim Fenster As Form8_DienstPlan = Nothing
                       ' The handler is registered before the click that opens the form, and it
                       ' only schedules work through Spaeter, so Aktion runs after the form's Load
                       ' and after the messages that Load shows.
                       Programm.Dialog(Of Form8_DienstPlan)(
                           Sub(f8) Spaeter(
                               Sub()
                                   Fenster = f8
                                   Try
                                       ' The exception is kept rather than thrown here, so the
                                       ' form is still closed and the session ends; it is rethrown
                                       ' after the cleanup below.
                                       Aktion(f8)
                                   Catch ex As Exception
                                       Fehler = ex
                                   End Try
                                   ' The answer to F-F08-P9900 is preset before the form is
                                   ' closed, so that question is answered if closing asks it and
                                   ' does not wait for a user.
                                   Programm.MeldungsAntwort("F-F08-P9900") = 2
                                   ' Aktion may already have closed or disposed the form, as the
                                   ' Beenden test does, so Close is only called on a form that is
                                   ' still shown.
                                   If Not f8.IsDisposed AndAlso f8.Visible Then f8.Close()
                               End Sub))
                       ' The reads and the disposal below rely on this click returning only after
                       ' the duty plan has been closed again.
                       Programm.Klicken(h, "PictureBox2")
                       ' closed modal windows are not disposed: free the duty plan and the editor of this
                       ' main window with their 5151x5151 plan pictures (native memory) when the test owns it
                       If Haupt Is Nothing Then
                           ' Fenster stays Nothing if the duty plan was never found, and Form_Edit
                           ' may be Nothing if the editor of this main window was never created;
                           ' both cases are skipped.
                           For Each Fenster2 In {Fenster, Programm.Steuerelement(Of Form)(h, "Form_Edit")}
                               If Fenster2 Is Nothing Then Continue For
                               ' The PictureBox does not dispose the image it shows, so the large
                               ' plan image is disposed explicitly before its form.
                               Programm.Steuerelement(Of PictureBox)(Fenster2, "PictureBox8").Image?.Dispose()
                               Fenster2.Dispose()
                           Next
                       End If
                       ' ExceptionDispatchInfo rethrows the original exception with its original
                       ' stack trace, so the report names the failing assertion inside Aktion. The
                       ' rethrow comes after the disposal, so a failure still frees the forms.
                       If Fehler IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Fehler).Throw()
                   End Sub
        If Haupt Is Nothing Then
            HauptfensterTests.Freigeschaltet(Lauf)
        Else
            Lauf(Haupt)
        End If
    End Sub

    ''' <summary>Loads a layout as the duty plan's menu "PlanEx-Anlage einlesen" does (P23 → P53).</summary>
    Friend Shared Sub Einlesen(f8 As Form8_DienstPlan, Datei As String)
        ' The path is set on the form's own OpenFileDialog1 before the menu item is clicked,
        ' because the menu handler opens that dialog and reads the layout from the file it
        ' returns.
        DateiWaehlen(Programm.Steuerelement(Of OpenFileDialog)(f8, "OpenFileDialog1"), Datei)
        Programm.Klicken(f8, "PlanExAnlageEinlesenToolStripMenuItem")
    End Sub

    ''' <summary>Answers the next form of type T outside the watcher's tick, so the messages it shows are answered too.</summary>
    Friend Shared Sub Antwort(Of T As Form)(Aktion As Action(Of T))
        ' BeginInvoke posts Aktion to the form's message queue, so it runs after the watcher's
        ' callback has returned and while the form's modal loop pumps. Unlike Spaeter, it adds no
        ' 200 ms delay and does not wait for open Form28 messages.
        Programm.Dialog(Of T)(Sub(f) f.BeginInvoke(New MethodInvoker(Sub() Aktion(f))))
    End Sub

    ''' <summary>Reads the sample and deletes its whole duty plan ("Ja" to F-F08-P4001).</summary>
    Private Shared Sub BeispielOhnePlan(f8 As Form8_DienstPlan)
        Einlesen(f8, Beispiel())
        ' The answer must be registered before the click, because the menu asks F-F08-P4001 while
        ' the click is being handled. Afterwards DiPla_Index is 0, as ZeilePlanen asserts.
        Programm.MeldungsAntwort("F-F08-P4001") = 1
        Programm.Klicken(f8, "GanzenDienstplanLöschenToolStripMenuItem")
    End Sub

    ''' <summary>The duty plan on the sample with GBS (licensed separately: the test's own switch); both switches are reset afterwards.</summary>
    Private Shared Sub MitGBS(Aktion As Action(Of Form8_DienstPlan))
        Try
            ImDienstplan(
                Sub(f8)
                    ' GBS_Verfuegbar is switched on inside the opened duty plan and before the
                    ' sample is read, so the GBS menus are available when Aktion starts.
                    PlanEx_Main.GBS_Verfuegbar = True
                    Einlesen(f8, Beispiel())
                    Aktion(f8)
                End Sub)
        Finally
            ' PlanEx_Main keeps both switches in Shared fields, and the tests of the Programm
            ' collection share them. The Finally resets both switches even when the test fails, so
            ' they do not carry over into the next test.
            PlanEx_Main.GBS_Verfuegbar = False
            PlanEx_Main.GlAnl_GBS_DiPlaAnalogie = False
        End Try
    End Sub

    ''' <summary>Form9 "Details zum Dienst-Plan": all standard features chosen, then "bestätigen und übernehmen".</summary>
    Friend Shared Sub DetailsBestaetigen()
        Antwort(Of Form9)(
            Sub(f9)
                ' Button3 must come last, after the three feature buttons. Details_Form9 clicks
                ' Button3 first with no feature chosen to show the rejection.
                For Each Knopf In {"Button4", "Button5", "Button6", "Button3"}
                    Programm.Klicken(f9, Knopf)
                Next
            End Sub)
    End Sub

    ''' <summary>Selects (focuses) row i of the duty-plan list as a click does.</summary>
    Private Shared Sub ZeileWaehlen(f8 As Form8_DienstPlan, i As Integer)
        Dim Liste = Programm.Steuerelement(Of ListView)(f8, "ListView1")
        ' FocusedItem is set as well as Selected, since the selection handler may read either one.
        ' DoEvents then handles the messages the selection queued, so IndexStrMark is updated
        ' before the caller checks it.
        Liste.FocusedItem = Liste.Items(i)
        Liste.Items(i).Selected = True
        Application.DoEvents()
    End Sub

    Private Shared Function Starts() As Integer()
        ' Returns the start track of each of the first DiPla_Index rows as Integer, so
        ' Assert.Equal can compare it with an Integer array. For the four sample rows, deleting
        ' the third row leaves {0, 2, 5}.
        Return Enumerable.Range(0, PlanEx_Main.DiPla_Index).Select(Function(i) CInt(PlanEx_Main.DiPla_StartGleis(i))).ToArray()
    End Function

    <Fact>
    Public Sub AnlageEinlesen_LaedtDieAnlageMitDienstplan()
        ImDienstplan(
            Sub(f8)
                ' No messages are expected, and the four rows of the sample appear as four list
                ' items.
                Einlesen(f8, Beispiel())
                Assert.Empty(Programm.Meldungen)
                Assert.Equal("Beispiel", PlanEx_Main.GlAnl_Name)
                Assert.Equal(4, CInt(PlanEx_Main.DiPla_Index))
                Assert.Equal(4, Programm.Steuerelement(Of ListView)(f8, "ListView1").Items.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub ZeilePlanen_StartZielUndDetails_NachGanzemDienstplanLoeschen()
        ImDienstplan(
            Sub(f8)
                ' The plan must be empty, so the new line becomes row 0 and the indexes asserted
                ' below start at 0.
                BeispielOhnePlan(f8)
                Assert.Equal(0, CInt(PlanEx_Main.DiPla_Index))
                Zelle(f8, 1, 3)                         ' A: Startgleis
                Zelle(f8, 3, 3)                         ' C: Zielgleis, Weg über (2,3)
                Assert.Equal("C", Programm.Steuerelement(Of TextBox)(f8, "TextBox5").Text)
                ' The Form9 answer is registered before Button4, because that click opens Form9
                ' modally. A starts as track 0 and C becomes target track 2, and the first path
                ' cell lies at x = 2, the cell between them.
                DetailsBestaetigen()
                Programm.Klicken(f8, "Button4")         ' Ziel(e) OK → Form9
                Assert.Equal(1, CInt(PlanEx_Main.DiPla_Index))
                Assert.Equal(0, CInt(PlanEx_Main.DiPla_StartGleis(0)))
                Assert.Equal(2, CInt(PlanEx_Main.DiPla_ZielGleise(0, 0)))
                Assert.Equal(2, CInt(PlanEx_Main.DiPla_Weg_X(0, 0, 0)))
                Assert.True(PlanEx_Main.DiPla_StandFilter(0))
                Assert.Equal(1, Programm.Steuerelement(Of ListView)(f8, "ListView1").Items.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub StartUndZiel_Regeln_PB804_PB807_PB808_PB810_PB811()
        ImDienstplan(
            Sub(f8)
                Einlesen(f8, Beispiel())
                ' Each rejected click adds one message and leaves the line being planned
                ' unchanged. The five messages expected below come, in order, from the clicks on
                ' B, E again, B, E as target and C again.
                Zelle(f8, 13, 3)                        ' B ist schon Ziel: kein Start
                Zelle(f8, 11, 3)                        ' E (Signal nach Westen) als Start
                Zelle(f8, 11, 3)                        ' Ziel = Start
                Zelle(f8, 13, 3)                        ' Start E liegt nicht östlich von B
                Programm.Klicken(f8, "Button6")         ' Neuer Start
                Zelle(f8, 1, 3)                         ' A
                Zelle(f8, 11, 3)                        ' Ziel E (nach Westen) von Westen her
                Zelle(f8, 3, 3)                         ' C
                Zelle(f8, 3, 3)                         ' C noch einmal
                Assert.Equal({"E-F08-PB804", "E-F08-PB807", "E-F08-PB811", "E-F08-PB810", "E-F08-PB808"}, Programm.Meldungen.ToArray())
                ' The four sample rows occupy slots 0 to 3, so the line planned here is written to
                ' slot 4 and ends as A (track 0) to C (track 2).
                Assert.Equal(0, CInt(PlanEx_Main.DiPla_StartGleis(4)))
                Assert.Equal(2, CInt(PlanEx_Main.DiPla_ZielGleise(4, 0)))
            End Sub)
    End Sub

    <Fact>
    Public Sub Speichern_UndWiederEinlesen_BehaeltJedesDienstplanFeld()
        ImDienstplan(
            Sub(f8)
                Dim Datei = Beispiel()
                Einlesen(f8, Datei)
                ' These fields are set to values on several rows, so the round trip checks written
                ' values and not just the sample's own. KzVeraendert is set to True so the save
                ' below has a change to clear.
                PlanEx_Main.DiPla_SigFokmh(1) = 45
                PlanEx_Main.DiPla_Sigkmh(1) = 60
                PlanEx_Main.DiPla_StreGesch(1) = 80
                PlanEx_Main.DiPla_Verzoegerung(1) = 12
                PlanEx_Main.DiPla_WendeVerz(1) = 7
                PlanEx_Main.DiPla_RichtUmkehr(1) = True
                PlanEx_Main.DiPla_Prioritaet(1) = True
                PlanEx_Main.DiPla_ZweitWeg(2) = True
                PlanEx_Main.DiPla_SigStFoZiHalt(1) = 1
                PlanEx_Main.DiPla_SigStFoZiFahrt(1) = 3
                PlanEx_Main.DiPla_KzSoundH(3) = True
                PlanEx_Main.DiPla_SoundNameH(3) = "Pfiff"
                PlanEx_Main.DiPla_KzSoundF(3) = True
                PlanEx_Main.DiPla_SoundNameF(3) = "Glocke"
                PlanEx_Main.KzVeraendert = True
                ' The snapshot is taken before saving. The file is deleted first, so File.Exists
                ' proves that PictureBox3 wrote it to the path the layout was read from.
                Dim Vorher = Felder()
                File.Delete(Datei)
                Programm.Klicken(f8, "PictureBox3")     ' PlanEx-Anlage speichern (P24)
                Assert.True(File.Exists(Datei))
                Assert.False(PlanEx_Main.KzVeraendert)
                Einlesen(f8, Datei)
                Dim Nachher = Felder()
                For Each Name In Vorher.Keys
                    ' The field name is passed as the message, so a failed comparison names the
                    ' DiPla_ table that changed.
                    Assert.True(Vorher(Name).SequenceEqual(Nachher(Name)), Name)
                Next
                Assert.Equal(45, CInt(PlanEx_Main.DiPla_SigFokmh(1)))
            End Sub)
    End Sub

    ''' <summary>Every DiPla_* table of the plan rows in use, as text per field.</summary>
    Private Shared Function Felder() As Dictionary(Of String, String())
        Dim Ergebnis As New Dictionary(Of String, String())
        ' Only the rows in use are compared, so stale values in the unused slots behind
        ' DiPla_Index cannot make the comparison fail.
        Dim Zeilen = CInt(PlanEx_Main.DiPla_Index)
        For Each Feld In GetType(PlanEx_Main).GetFields(BindingFlags.Public Or BindingFlags.Static)
            ' Fields outside DiPla_, and DiPla_ fields that are not arrays (such as DiPla_Index),
            ' are skipped.
            If Not Feld.Name.StartsWith("DiPla_") OrElse Not Feld.FieldType.IsArray Then Continue For
            Dim Tabelle = DirectCast(Feld.GetValue(Nothing), Array)
            ' An array whose first dimension is 0 also has length 0 and is skipped here, which
            ' keeps the division below from ever dividing by zero.
            If Tabelle Is Nothing OrElse Tabelle.Length = 0 Then Continue For
            Dim Werte As New List(Of String)
            Dim i = 0
            For Each Wert In Tabelle
                ' the first index is the plan row: keep the rows in use only
                Dim Zeile = If(Tabelle.Rank = 1, i, i \ (Tabelle.Length \ Tabelle.GetLength(0)))
                ' Nothing is recorded as an empty string. Values are compared as text, so
                ' differing types with the same ToString compare equal.
                If Zeile < Zeilen Then Werte.Add(If(Wert Is Nothing, "", Wert.ToString()))
                i += 1
            Next
            Ergebnis(Feld.Name) = Werte.ToArray()
        Next
        Return Ergebnis
    End Function

    <Fact>
    Public Sub EinlesenAbgebrochen_LinksklickWirdNichtAlsVerlegungAbgewiesen()
        ImDienstplan(
            Sub(f8)
                Einlesen(f8, Beispiel())
                ' The sample is read first with a preset file. The second menu click below then
                ' opens the same dialog, which the timer cancels.
                Dim Dialog = Programm.Steuerelement(Of OpenFileDialog)(f8, "OpenFileDialog1")
                Dim Uhr As New Timer With {.Interval = 200}
                AddHandler Uhr.Tick,
                    Sub()
                        ' The timer reaches the dialog's window through CommonDialog's non-public
                        ' field form, and keeps returning until that window is visible. It then
                        ' stops and closes the window, so the read is canceled.
                        Dim Fenster = DirectCast(GetType(CommonDialog).GetField("form", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Dialog), Form)
                        If Fenster Is Nothing OrElse Not Fenster.Visible Then Return
                        Uhr.Stop()
                        Fenster.Close()
                    End Sub
                ' The timer must start before the click, because the click shows the file dialog
                ' modally and the timer only ticks inside that dialog's loop.
                Uhr.Start()
                Programm.Klicken(f8, "PlanExAnlageEinlesenToolStripMenuItem")
                ' After the canceled read, StaZi_VerlVon_X is 255, so the following left click on
                ' A must not produce H-F08-PB801.
                Assert.Equal(255, CInt(PlanEx_Main.StaZi_VerlVon_X))
                Zelle(f8, 1, 3)
                Assert.DoesNotContain("H-F08-PB801", Programm.Meldungen)
            End Sub)
    End Sub

    <Fact>
    Public Sub ZeileWaehlenAbwaehlenUndLoeschen_MitEntfTaste()
        ImDienstplan(
            Sub(f8)
                Einlesen(f8, Beispiel())
                ' no row marked yet: deselecting removes no marks (row 255 does not exist)
                Rufen(f8, "ListView1_SelectedIndexChanged", Nothing, EventArgs.Empty)
                ' Selecting the third row marks it (IndexStrMark 2), and the Delete key sent to
                ' the form removes that marked row. The remaining rows close up from starts {0, 2,
                ' 3, 5} to {0, 2, 5}, and the plan counts as changed.
                ZeileWaehlen(f8, 2)
                Assert.Equal(2, CInt(Programm.Steuerelement(Of Byte)(f8, "IndexStrMark")))
                Rufen(f8, "Form8_DienstPlan_KeyDown", f8, New KeyEventArgs(Keys.Delete))
                Assert.Equal({0, 2, 5}, Starts())
                Assert.Equal(3, Programm.Steuerelement(Of ListView)(f8, "ListView1").Items.Count)
                Assert.True(PlanEx_Main.KzVeraendert)
            End Sub)
    End Sub

    <Fact>
    Public Sub ZeileVerschieben_Form15_OrdnetDieZeilenUm()
        ImDienstplan(
            Sub(f8)
                Einlesen(f8, Beispiel())
                Antwort(Of Form15)(
                    Sub(f)
                        ' Each input pair is tried in turn, and rejected pairs leave the dialog
                        ' open. "a" gives P0101, 9→1 gives TB101, 1→9 gives TB102, and 2→2 gives
                        ' BU101. Only 1→3 is taken.
                        Programm.Steuerelement(Of TextBox)(f, "TextBox1").Text = "a"
                        Programm.Klicken(f, "Button1")
                        Programm.Steuerelement(Of TextBox)(f, "TextBox1").Text = "9"
                        Programm.Steuerelement(Of TextBox)(f, "TextBox2").Text = "1"
                        Programm.Klicken(f, "Button1")
                        Programm.Steuerelement(Of TextBox)(f, "TextBox1").Text = "1"
                        Programm.Steuerelement(Of TextBox)(f, "TextBox2").Text = "9"
                        Programm.Klicken(f, "Button1")
                        Programm.Steuerelement(Of TextBox)(f, "TextBox1").Text = "2"
                        Programm.Steuerelement(Of TextBox)(f, "TextBox2").Text = "2"
                        Programm.Klicken(f, "Button1")
                        Programm.Steuerelement(Of TextBox)(f, "TextBox1").Text = "1"
                        Programm.Steuerelement(Of TextBox)(f, "TextBox2").Text = "3"
                        Programm.Klicken(f, "Button1")
                    End Sub)
                ' The Form15 answer is registered before PictureBox10 opens it. Moving row 1 to
                ' position 3 turns starts {0, 2, 3, 5} into {2, 3, 0, 5}. Target track 2, which
                ' belonged to the first row, now sits in slot 2, and the row count stays 4.
                Programm.Klicken(f8, "PictureBox10")
                Assert.Equal({"E-F15-P0101", "E-F15-TB101", "E-F15-TB102", "E-F15-BU101"}, Programm.Meldungen.ToArray())
                Assert.Equal({2, 3, 0, 5}, Starts())
                Assert.Equal(2, CInt(PlanEx_Main.DiPla_ZielGleise(2, 0)))
                Assert.Equal(4, CInt(PlanEx_Main.DiPla_Index))
            End Sub)
    End Sub

    <Fact>
    Public Sub ZeileAendern_Form21_PrueftUndSchreibtDieMarkierteZeile()
        ImDienstplan(
            Sub(f8)
                Einlesen(f8, Beispiel())
                ' Form21 edits the marked row, so row 3 must be selected before Button5 opens it.
                ZeileWaehlen(f8, 3)
                Antwort(Of Form21)(
                    Sub(f)
                        Dim Verz = Programm.Steuerelement(Of TextBox)(f, "TextBox1")
                        ' "x1" gives BU101, 4000 gives BU102, and 30 with 999 in TextBox4 gives
                        ' BU105. Only 30 with 40 is written: row 3 gets those values, and row 2
                        ' keeps its delay of 5.
                        Verz.Text = "x1"
                        Programm.Klicken(f, "Button1")
                        Verz.Text = "4000"
                        Programm.Klicken(f, "Button1")
                        Verz.Text = "30"
                        Programm.Steuerelement(Of TextBox)(f, "TextBox4").Text = "999"
                        Programm.Klicken(f, "Button1")
                        Programm.Steuerelement(Of TextBox)(f, "TextBox4").Text = "40"
                        Programm.Klicken(f, "Button1")
                    End Sub)
                Programm.Klicken(f8, "Button5")
                Assert.Equal({"E-F21-BU101", "E-F21-BU102", "E-F21-BU105"}, Programm.Meldungen.ToArray())
                Assert.Equal(30, CInt(PlanEx_Main.DiPla_Verzoegerung(3)))
                Assert.Equal(40, CInt(PlanEx_Main.DiPla_Sigkmh(3)))
                Assert.Equal(5, CInt(PlanEx_Main.DiPla_Verzoegerung(2)))
                Assert.Equal(4, CInt(PlanEx_Main.DiPla_Index))
            End Sub)
    End Sub

    <Fact>
    Public Sub Analyse_Form10_ListetZeilen_DoppelklickZeigtKonflikte()
        ImDienstplan(
            Sub(f8)
                Einlesen(f8, Beispiel())
                Dim Zeilen As Integer, Konflikte As Boolean
                ' The Form35 handler is registered before the double click that shows it, so
                ' Konflikte proves that the double click on the third list row opened it.
                Programm.DialogSchliessen(Of Form35)(Sub(f) Konflikte = True)
                Antwort(Of Form10)(
                    Sub(f)
                        Dim Liste = Programm.Steuerelement(Of ListView)(f, "ListView1")
                        Zeilen = Liste.Items.Count
                        Liste.FocusedItem = Liste.Items(2)
                        Rufen(f, "ListView1_DoubleClick", Liste, EventArgs.Empty)
                        ' Form10 is closed by the test so that the PictureBox11 click can return;
                        ' the list had one item per plan row.
                        f.Close()
                    End Sub)
                Programm.Klicken(f8, "PictureBox11")
                Assert.Equal(4, Zeilen)
                Assert.True(Konflikte)
                Assert.Equal(2, CInt(PlanEx_Main.KonfliktZeile))
            End Sub)
    End Sub

    <Fact>
    Public Sub Protokoll_SchreibtDieDienstplanDatei()
        ImDienstplan(
            Sub(f8)
                Einlesen(f8, Beispiel())
                Dim Datei = Path.Combine(Application.StartupPath, "Dienstplan", "Beispiel.txt")
                ' The log file is deleted first, so the content check cannot pass on output from
                ' an earlier run; it is read with the system's default encoding.
                File.Delete(Datei)
                Programm.Klicken(f8, "PictureBox9")
                Assert.Contains("H-F08-P9502", Programm.Meldungen)
                Assert.Contains("D,F", File.ReadAllText(Datei, Text.Encoding.Default))
            End Sub)
    End Sub

    <Fact>
    Public Sub IndividuelleSignale_Form30_SetztSignalUndFahrtstellungZurueck()
        ImDienstplan(
            Sub(f8)
                Einlesen(f8, Beispiel())
                ' DiPla_SigStFahrt(1) is given a value (5) beforehand, so the assertion below can
                ' show that assigning an individual signal resets it.
                PlanEx_Main.DiPla_SigStFahrt(1) = 5
                Antwort(Of Form30)(
                    Sub(f)
                        Dim Liste = Programm.Steuerelement(Of ListView)(f, "ListView1")
                        ' The list item is picked by its Tag, not by its position, so the signal
                        ' is assigned to StaZi entry 2 whatever order the list shows.
                        Liste.Items.Cast(Of ListViewItem).First(Function(z) CInt(z.Tag) = 2).Selected = True
                        Dim Wahl = Programm.Steuerelement(Of ComboBox)(f, "ComboBox1")
                        Wahl.SelectedIndex = Wahl.Items.IndexOf("HP012_Licht")
                        Programm.Klicken(f, "Button1")
                        Programm.Klicken(f, "Button2")
                    End Sub)
                Programm.Klicken(f8, "IndividuelleSignaleToolStripMenuItem")
                Assert.Equal("HP012_Licht", PlanEx_Main.StaZi_Signal(2))
                Assert.Contains("H-F30-P0301", Programm.Meldungen)
                Assert.NotEqual(5, CInt(PlanEx_Main.DiPla_SigStFahrt(1)))
            End Sub)
    End Sub

    <Fact>
    Public Sub Tendenz_FolgezielUndNeuerStart()
        ImDienstplan(
            Sub(f8)
                Einlesen(f8, Beispiel())
                Zelle(f8, 1, 3)                         ' A
                ' The two tendency switches exclude each other: choosing right after left leaves
                ' only KzFahrStr_R set.
                Programm.Klicken(f8, "Button10")        ' Tendenz links
                Programm.Klicken(f8, "Button12")        ' Tendenz rechts (links wieder aus)
                Assert.True(Programm.Steuerelement(Of Boolean)(f8, "KzFahrStr_R"))
                Assert.False(Programm.Steuerelement(Of Boolean)(f8, "KzFahrStr_L"))
                Zelle(f8, 3, 3)                         ' Ziel C
                ' Button9 adds a follow-on target, so the next click extends the line from C to F.
                ' The text shows "C+F", DiPla_ZielGleisPlus is set, and the targets are tracks 2
                ' and 5 in slot 4.
                Programm.Klicken(f8, "Button9")         ' Folgeziel
                Zelle(f8, 7, 4)                         ' von C weiter nach F (Weiche abzweigend)
                Assert.Empty(Programm.Meldungen)
                Assert.Equal("C+F", Programm.Steuerelement(Of TextBox)(f8, "TextBox5").Text)
                Assert.True(PlanEx_Main.DiPla_ZielGleisPlus(4))
                Assert.Equal({2, 5}, {CInt(PlanEx_Main.DiPla_ZielGleise(4, 0)), CInt(PlanEx_Main.DiPla_ZielGleise(4, 1))})
                Assert.Equal(0, CInt(PlanEx_Main.DiPla_StartGleis(4)))
                ' Button6 throws away the unconfirmed line: slot 4's start falls back to 255, and
                ' the row count stays 4.
                Programm.Klicken(f8, "Button6")         ' Neuer Start: die Zeile wird verworfen
                Assert.Equal(255, CInt(PlanEx_Main.DiPla_StartGleis(4)))
                Assert.Equal(4, CInt(PlanEx_Main.DiPla_Index))
            End Sub)
    End Sub

    <Fact>
    Public Sub Anzeige_ListeZoomWeichennummernKoordinaten()
        ImDienstplan(
            Sub(f8)
                Einlesen(f8, Beispiel())
                Dim Liste = Programm.Steuerelement(Of ListView)(f8, "ListView1")
                ' Enlarging and then shrinking the list must give back exactly its earlier height.
                Dim Hoehe = Liste.Height
                Programm.Klicken(f8, "Button16")        ' Anzeigefenster +
                Assert.True(Liste.Height > Hoehe)
                Programm.Klicken(f8, "Button13")        ' Anzeigefenster -
                Assert.Equal(Hoehe, Liste.Height)
                Dim Stufe = PlanEx_Main.ZoomStufe
                ' The zoom button is chosen from the current level so that the click changes it;
                ' the assertion only checks that the level differs afterwards.
                Programm.Klicken(f8, If(Stufe > 0, "PictureBox6", "PictureBox7"))   ' zoom minus (smaller plan picture)
                Assert.NotEqual(Stufe, PlanEx_Main.ZoomStufe)
                ' the drawn plan picture is 32-bit: Mono paints a 24-bit one black
                Assert.Equal(32, Drawing.Image.GetPixelFormatSize(Programm.Steuerelement(Of PictureBox)(f8, "PictureBox8").Image.PixelFormat))
                Dim Weichen = Programm.Steuerelement(Of Boolean)(f8, "KzWeichenAnzeige")
                Programm.Klicken(f8, "Button14")        ' Weichen-Nummern
                Assert.NotEqual(Weichen, Programm.Steuerelement(Of Boolean)(f8, "KzWeichenAnzeige"))
                ' This reverses Zelle's mapping: pixel (9·GrPlanQua+1, 4·GrPlanQua+1) must show x
                ' = 9 in TextBox2 and y = 4 in TextBox1.
                Rufen(f8, "PictureBox8_MouseMove", Nothing, New MouseEventArgs(MouseButtons.None, 0, 9 * PlanEx_Main.GrPlanQua + 1, 4 * PlanEx_Main.GrPlanQua + 1, 0))
                Assert.Equal(9, CInt(Programm.Steuerelement(Of TextBox)(f8, "TextBox2").Text))
                Assert.Equal(4, CInt(Programm.Steuerelement(Of TextBox)(f8, "TextBox1").Text))
            End Sub)
    End Sub

    <Fact>
    Public Sub Dialoge_DetailEinstellungenGrunddatenGleisparameterInfo()
        ImDienstplan(
            Sub(f8)
                Einlesen(f8, Beispiel())
                Dim Gezeigt As New List(Of String)
                ' Each DialogSchliessen is registered right before the click that shows its form,
                ' so the recorded names prove each form appeared, in this order. Form13 comes from
                ' the cell click made while the detail display is on.
                Programm.DialogSchliessen(Of Form13)(Sub(f) Gezeigt.Add(f.Name))
                Programm.Klicken(f8, "DetailAnzeigeEinschaltenToolStripMenuItem")
                Zelle(f8, 5, 3)
                Programm.Klicken(f8, "DetailAnzeigeAusschaltenToolStripMenuItem")
                Programm.DialogSchliessen(Of Form4)(Sub(f) Gezeigt.Add(f.Name))
                Programm.Klicken(f8, "GrunddatenDerAnlageÄndernToolStripMenuItem")
                Programm.DialogSchliessen(Of Form23)(Sub(f) Gezeigt.Add(f.Name))
                Programm.Klicken(f8, "GleisParameterBerechnenToolStripMenuItem")
                Programm.DialogSchliessen(Of Form22)(Sub(f) Gezeigt.Add(f.Name))
                Programm.Klicken(f8, "InfoToolStripMenuItem")
                Assert.Equal({"Form13", "Form4", "Form23", "Form22"}, Gezeigt.ToArray())
                ' Programm-Einstellungen: warning, Form5, then the plan is cleared
                Programm.MeldungsAntwort("W-F08-P4100") = 1
                Programm.DialogSchliessen(Of Form5)(Sub(f) Gezeigt.Add(f.Name))
                Programm.Klicken(f8, "PictureBox5")
                Assert.Contains("Form5", Gezeigt)
                Assert.Equal(0, CInt(PlanEx_Main.DiPla_Index))
            End Sub)
    End Sub

    <Fact>
    Public Sub SpeichernUnter_SchreibtUnterDemGewaehltenNamen()
        ImDienstplan(
            Sub(f8)
                Einlesen(f8, Beispiel())
                Dim Kopie = Path.Combine(Application.StartupPath, "Anlagen_20", "Kopie.plx")
                File.Delete(Kopie)
                DateiWaehlen(Programm.Steuerelement(Of SaveFileDialog)(f8, "SaveFileDialog1"), Kopie)
                Programm.Klicken(f8, "PictureBox4")
                ' Messages beginning with H-C01-P66 are allowed; any other message makes the check
                ' fail.
                Assert.Empty(Programm.Meldungen.Where(Function(m) Not m.StartsWith("H-C01-P66")))
                Assert.Equal("Kopie", PlanEx_Main.GlAnl_Name)
                ' The layout takes the name of the file it was saved under, and the saved file
                ' contains the line Name=Kopie.
                Assert.Contains("Name=Kopie", File.ReadAllLines(Kopie))
            End Sub)
    End Sub

    <Fact>
    Public Sub GBS_AusschlussUndAnalogie()
        MitGBS(
            Sub(f8)
                ' The analogy menu is only available because MitGBS set GBS_Verfuegbar before the
                ' sample was read.
                Assert.True(Programm.Steuerelement(Of ToolStripMenuItem)(f8, "GBSDienstplanAnalogieToolStripMenuItem").Available)
                Programm.Klicken(f8, "GBSWeichenstraßenAusschließenToolStripMenuItem")
                ' While exclusion mode is on, each click on A toggles StaZi_GBS_Ausschluss(0). The
                ' third click leaves it set for the save and reload that follow.
                Zelle(f8, 1, 3)                     ' A wird ausgeschlossen
                Assert.True(PlanEx_Main.StaZi_GBS_Ausschluss(0))
                Zelle(f8, 1, 3)                     ' und wieder zugelassen
                Assert.False(PlanEx_Main.StaZi_GBS_Ausschluss(0))
                Zelle(f8, 1, 3)
                Programm.Klicken(f8, "GBSWeichenstraßenAusschließenToolStripMenuItem")
                ' PictureBox3 saves to the path of the read layout, and reading that same path
                ' back must keep the exclusion of A.
                Programm.Klicken(f8, "PictureBox3")  ' speichern und wieder einlesen: der Ausschluss bleibt
                Einlesen(f8, Path.Combine(Application.StartupPath, "Anlagen_20", "Beispiel.plx"))
                Assert.True(PlanEx_Main.StaZi_GBS_Ausschluss(0))
                Programm.Klicken(f8, "GBSDienstplanAnalogieToolStripMenuItem")
                Assert.True(PlanEx_Main.GlAnl_GBS_DiPlaAnalogie)
            End Sub)
    End Sub

    <Fact>
    Public Sub ZurueckZumGleisEditor_UndBeenden()
        HauptfensterTests.Freigeschaltet(
            Sub(Haupt)
                Dim Editor As Boolean
                ' Both sessions run on the same main window (Haupt is passed), so ImDienstplan
                ' does not dispose its forms between them.
                Programm.DialogSchliessen(Of Form1_EditMain)(Sub(f) Editor = True)
                ImDienstplan(
                    Sub(f8)
                        Einlesen(f8, Beispiel())
                        Programm.Klicken(f8, "Button1")     ' Wechseln zum Gleis-Editor
                    End Sub, Haupt)
                ' Switching to the editor shows Form1_EditMain and leaves the duty plan with 0
                ' rows.
                Assert.True(Editor)
                Assert.Equal(0, CInt(PlanEx_Main.DiPla_Index))
                ' The answer is preset again here, because Beenden asks F-F08-P9900 inside Aktion,
                ' before ImDienstplan presets it on its own. KzVeraendert = True is what makes
                ' Beenden ask.
                Programm.MeldungsAntwort("F-F08-P9900") = 2
                ImDienstplan(
                    Sub(f8)
                        PlanEx_Main.KzVeraendert = True
                        Programm.Klicken(f8, "BeendenToolStripMenuItem")
                        ' Beenden has already hidden the form, so ImDienstplan skips its own
                        ' Close.
                        Assert.False(f8.Visible)
                    End Sub, Haupt)
                Assert.Contains("F-F08-P9900", Programm.Meldungen)
            End Sub)
    End Sub

    <Fact>
    Public Sub Details_Form9_FilterGeschwindigkeitUndWiderspruch()
        ImDienstplan(
            Sub(f8)
                BeispielOhnePlan(f8)
                ' Messages are cleared at the start of each section, so each expected sequence
                ' holds only that section's messages.
                Programm.Meldungen.Clear()
                ' A → C: first without any feature, then all features
                Zelle(f8, 1, 3)
                Zelle(f8, 3, 3)
                Antwort(Of Form9)(
                    Sub(f9)
                        ' Button3 is clicked first with no feature chosen, giving E-F09-B0301. The
                        ' features are then chosen and confirmed, which adds row 0.
                        Programm.Klicken(f9, "Button3")
                        For Each Knopf In {"Button4", "Button5", "Button6", "Button3"}
                            Programm.Klicken(f9, Knopf)
                        Next
                    End Sub)
                Programm.Klicken(f8, "Button4")
                Assert.Equal(1, CInt(PlanEx_Main.DiPla_Index))
                ' C → D with a speed above 400, then one that is no number: the line is not taken
                Zelle(f8, 3, 3)
                Zelle(f8, 7, 3)
                ' Neither speed is taken: 500 gives BU38C and "x" gives BU38B, and the row count
                ' stays at 1 after each.
                For Each Geschwindigkeit In {"500", "x"}
                    Dim Kmh = Geschwindigkeit
                    Antwort(Of Form9)(
                        Sub(f9)
                            Programm.Steuerelement(Of TextBox)(f9, "TextBox8").Text = Kmh
                            Programm.Klicken(f9, "Button3")
                        End Sub)
                    Programm.Klicken(f8, "Button4")
                    Assert.Equal(1, CInt(PlanEx_Main.DiPla_Index))
                Next
                Assert.Equal({"E-F09-B0301", "E-F09-BU38C", "E-F09-BU38B"}, Programm.Meldungen.ToArray())
                ' A → C once more with the same trains: P71 finds the contradiction
                Programm.Meldungen.Clear()
                ' Button6 starts a new line. The same A→C for the same trains is refused with a
                ' single P71 message, and no row is added.
                Programm.Klicken(f8, "Button6")
                Zelle(f8, 1, 3)
                Zelle(f8, 3, 3)
                DetailsBestaetigen()
                Programm.Klicken(f8, "Button4")
                Assert.Single(Programm.Meldungen)
                Assert.StartsWith("E-C01-P71", Programm.Meldungen(0))
                Assert.Equal(1, CInt(PlanEx_Main.DiPla_Index))
                ' D → B: an emptied speed is refused and the stored one shown again
                Programm.Meldungen.Clear()
                Programm.Klicken(f8, "Button6")
                Zelle(f8, 7, 3)
                Zelle(f8, 13, 3)
                Dim Fehler As Exception = Nothing, Vorher As String = Nothing, Nachher As String = Nothing
                Antwort(Of Form9)(
                    Sub(f9)
                        Dim Kmh = Programm.Steuerelement(Of TextBox)(f9, "TextBox5")
                        Vorher = Kmh.Text
                        Kmh.Text = ""
                        Try
                            ' The handler is called directly with the emptied box as sender. It
                            ' must neither throw nor keep the empty text: the stored speed comes
                            ' back, and E-F09-TB501 is the only message.
                            Rufen(f9, "TextBox5_Validating", Kmh, New ComponentModel.CancelEventArgs())
                            Nachher = Kmh.Text
                        Catch ex As Exception
                            Fehler = ex
                            Kmh.Text = Vorher       ' closing the page validates the box once more
                        End Try
                        Programm.Klicken(f9, "Button2")
                    End Sub)
                Programm.Klicken(f8, "Button4")
                Assert.Null(Fehler)
                Assert.Equal({"E-F09-TB501"}, Programm.Meldungen.ToArray())
                Assert.Equal(Vorher, Nachher)
                ' D → B again: a serial number, then filter text; the filter is the text, not the number
                Programm.Klicken(f8, "Button6")
                Zelle(f8, 7, 3)
                Zelle(f8, 13, 3)
                Antwort(Of Form9)(
                    Sub(f9)
                        ' The serial number is validated before the filter is given. The stored
                        ' filter must be the text "ICE" (filter 0 of row 1), not the number, and
                        ' the row is added as row 2.
                        Dim Nr = Programm.Steuerelement(Of TextBox)(f9, "TextBox2")
                        Nr.Text = "7"
                        Rufen(f9, "TextBox2_Validating", Nr, New ComponentModel.CancelEventArgs())
                        Programm.Steuerelement(Of RadioButton)(f9, "RadioButton2").Checked = True
                        Programm.Steuerelement(Of TextBox)(f9, "TextBox3").Text = "ICE"
                        Programm.Klicken(f9, "Button3")
                    End Sub)
                Programm.Klicken(f8, "Button4")
                Assert.Equal(2, CInt(PlanEx_Main.DiPla_Index))
                Assert.Equal("ICE", PlanEx_Main.DiPla_Filter(1, 0))
            End Sub)
    End Sub

    <Fact>
    Public Sub Speichern_Pruefungen_P26_P29_P31_P32_VerhindernDasSchreiben()
        ImDienstplan(
            Sub(f8)
                Dim Datei = Beispiel()
                Einlesen(f8, Datei)
                ' The file is deleted first, so its absence at the end proves that none of the
                ' five refused saves wrote it. Each check changes the plan, clicks save, and then
                ' sets the value back.
                File.Delete(Datei)
                ' P26: D→B and then B→D block each other
                PlanEx_Main.DiPla_StartGleis(3) = 1 : PlanEx_Main.DiPla_ZielGleise(3, 0) = 3
                Programm.Klicken(f8, "PictureBox3")
                PlanEx_Main.DiPla_StartGleis(3) = 5 : PlanEx_Main.DiPla_ZielGleise(3, 0) = 1
                ' P29: the first target D a head track, the second F not
                PlanEx_Main.GlAnl_GleisSymbol(7, 3) = 3
                Programm.Klicken(f8, "PictureBox3")
                PlanEx_Main.GlAnl_GleisSymbol(7, 3) = 12
                ' P31: a start on a head track (A) that no line has as target
                PlanEx_Main.GlAnl_GleisSymbol(1, 3) = 3
                Programm.Klicken(f8, "PictureBox3")
                PlanEx_Main.GlAnl_GleisSymbol(1, 3) = 0
                ' P32: D→B with reversal, F→B without, same trains
                PlanEx_Main.DiPla_RichtUmkehr(2) = True
                Programm.Klicken(f8, "PictureBox3")
                ' P26 reads no further than the last line: B→D in the slot after it is no line
                PlanEx_Main.DiPla_StartGleis(4) = 1 : PlanEx_Main.DiPla_ZielGleise(4, 0) = 5
                Programm.Klicken(f8, "PictureBox3")
                PlanEx_Main.DiPla_StartGleis(4) = 255 : PlanEx_Main.DiPla_ZielGleise(4, 0) = 255
                Assert.Equal({"A-F08-P2401", "E-F08-P2402", "E-F08-P2403", "E-F08-P2404", "E-F08-P2404"}, Programm.Meldungen.ToArray())
                Assert.False(File.Exists(Datei))
            End Sub)
    End Sub

    ''' <summary>Gleisparameter berechnen (Form23): a value out of range, or an empty one, is reported and nothing is calculated for it.</summary>
    <Fact>
    Public Sub Gleisparameter_AbgewiesenerOderLeererWertWirdNichtBerechnet()
        ImDienstplan(
            Sub(f8)
                Dim Meldungen = 0, Zeilen As New List(Of Integer), Fehler As Exception = Nothing
                ' The timer presses the first button of each visible MessageBoxForm. The Tag marks
                ' a box as handled, so a box is counted once while its posted click is still
                ' pending.
                Dim Uhr As New Timer With {.Interval = 200}
                AddHandler Uhr.Tick,
                    Sub()
                        Dim Meldung = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(d) d.Visible AndAlso d.GetType().Name = "MessageBoxForm")
                        If Meldung Is Nothing OrElse Meldung.Tag IsNot Nothing Then Return
                        Meldung.Tag = 1
                        Meldungen += 1
                        Meldung.BeginInvoke(New MethodInvoker(AddressOf Meldung.Controls.OfType(Of Button).First().PerformClick))
                    End Sub
                Uhr.Start()
                Antwort(Of Form23)(
                    Sub(d)
                        Try
                            ' Any exception is kept and rethrown after the dialog has closed, and
                            ' d.Close always runs, so the menu click below returns even when
                            ' something fails.
                            Rufen(d, "PictureBox2_MouseDown", Nothing, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
                            Dim Liste = Programm.Steuerelement(Of ListView)(d, "ListView1")
                            For Each Eingabe In {"", "TextBox3=1500", "TextBox2="}
                                ' "TextBox2=" splits into the name and an empty string, so that
                                ' box is emptied.
                                If Eingabe <> "" Then Programm.Steuerelement(Of TextBox)(d, Eingabe.Split("="c)(0)).Text = Eingabe.Split("="c)(1)
                                ' The first round runs with the dialog's defaults and must list
                                ' rows. After 1500 in TextBox3, and then with TextBox2 emptied,
                                ' the list must be empty and one message must be shown each time,
                                ' two in all.
                                Programm.Klicken(d, "Button1")
                                Zeilen.Add(Liste.Items.Count)
                            Next
                        Catch ex As Exception
                            Fehler = ex
                        End Try
                        d.Close()
                    End Sub)
                Programm.Klicken(f8, "GleisParameterBerechnenToolStripMenuItem")
                ' The timer is stopped only after the dialog has closed, so every message box
                ' shown during the dialog is answered.
                Uhr.Stop()
                Uhr.Dispose()
                If Fehler IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Fehler).Throw()
                Assert.True(Zeilen(0) > 0)
                Assert.Equal({0, 0}, Zeilen.Skip(1).ToArray())
                Assert.Equal(2, Meldungen)
            End Sub)
    End Sub

    <Fact>
    Public Sub RoutenSuche_ZweiterWegWeicheVorschreibenUndVerlegen_Abweisungen()
        ImDienstplan(
            Sub(f8)
                Einlesen(f8, Beispiel())
                ' Of the seven expected messages, four come from clicks in this first part: PB812
                ' (a right click while a plan exists), the P4001 delete question, PB815 (the end
                ' track A) and PB814 (a cell without an address).
                Zelle(f8, 7, 3, MouseButtons.Right)     ' Adresse verlegen nur ohne Dienstplan
                Programm.MeldungsAntwort("F-F08-P4001") = 1
                Programm.Klicken(f8, "GanzenDienstplanLöschenToolStripMenuItem")
                Zelle(f8, 1, 3, MouseButtons.Right)     ' Endgleis: Adresse nicht verlegbar
                Zelle(f8, 2, 3, MouseButtons.Right)     ' keine Adresse
                Zelle(f8, 3, 3)
                Zelle(f8, 7, 3)                         ' C → D über die Weiche (5,3) gerade
                ' C→D runs straight through the switch at (5, 3), so the first three path cells
                ' lie at x = 4, 5 and 6, with the switch cell second.
                Assert.Equal({4, 5, 6}, Enumerable.Range(0, 3).Select(Function(i) CInt(PlanEx_Main.DiPla_Weg_X(0, 0, i))))
                Assert.Equal("M"c, PlanEx_Main.DiPla_Weg_W(0, 0, 1))
                ' The remaining messages follow the last three actions in order: P1700 for the
                ' second way, which does not exist; P11F4 for the diverging switch that makes D
                ' unreachable; and P11F3 for A→B, which would pass through C. No row is added.
                Programm.Klicken(f8, "Button7")         ' 2.Weg: es gibt nur den einen
                Assert.False(PlanEx_Main.DiPla_ZweitWeg(0))
                Zelle(f8, 5, 3)                         ' Weiche abzweigend vorschreiben: D unerreichbar
                Assert.Equal(255, CInt(PlanEx_Main.DiPla_ZielGleise(0, 0)))
                Programm.Klicken(f8, "Button6")
                Zelle(f8, 1, 3)
                Zelle(f8, 13, 3)                        ' A → B: C liegt als Adresse im Weg
                Assert.Equal({"E-F08-PB812", "F-F08-P4001", "E-F08-PB815", "E-F08-PB814", "E-F08-P1700", "A-F08-P11F4", "A-F08-P11F3"}, Programm.Meldungen.ToArray())
                Assert.Equal(0, CInt(PlanEx_Main.DiPla_Index))
            End Sub)
    End Sub

    <Fact>
    Public Sub AbgewiesenerKlick_ZieleBleibenBestaetigbar()
        ImDienstplan(
            Sub(f8)
                BeispielOhnePlan(f8)
                Programm.Meldungen.Clear()
                Zelle(f8, 1, 3)                         ' A
                Zelle(f8, 3, 3)                         ' Ziel C
                ' A rejected click keeps the line being planned: target C stays, Form9 still
                ' confirms it, and E-F08-PB807 is the only message.
                Zelle(f8, 1, 3)                         ' A als Ziel: abgewiesen, die Zeile bleibt
                DetailsBestaetigen()
                Programm.Klicken(f8, "Button4")         ' Ziel(e) OK
                Assert.Equal({"E-F08-PB807"}, Programm.Meldungen.ToArray())
                Assert.Equal(1, CInt(PlanEx_Main.DiPla_Index))
                Assert.Equal(2, CInt(PlanEx_Main.DiPla_ZielGleise(0, 0)))
            End Sub)
    End Sub

    <Fact>
    Public Sub WeicheVorschreiben_NachAbgewiesenemKlick_PlantZumZiel()
        ImDienstplan(
            Sub(f8)
                BeispielOhnePlan(f8)
                ' Saving the emptied plan gives messages of its own, so they are cleared before
                ' the clicks under test.
                Programm.Klicken(f8, "PictureBox3")     ' speichern: A ist kein Startgleis mehr (P34)
                Programm.Meldungen.Clear()
                Zelle(f8, 11, 3)                        ' E
                Zelle(f8, 1, 3)                         ' Ziel A, gerade über D
                ' A cell that is not a switch is refused with E-F08-P3500 only. The route to A
                ' already chosen remains, so the next switch click can still redirect it.
                Zelle(f8, 12, 3)                        ' keine Weiche: abgewiesen
                Zelle(f8, 9, 3)                         ' Weiche abzweigend vorschreiben: über F nach A
                ' The strings cover the whole third dimension of the route array, unused slots
                ' included, so the assertion only checks that cell 8,4 occurs.
                Dim Weg = Enumerable.Range(0, PlanEx_Main.DiPla_Weg_X.GetLength(2)).Select(Function(i) CInt(PlanEx_Main.DiPla_Weg_X(0, 0, i)) & "," & CInt(PlanEx_Main.DiPla_Weg_Y(0, 0, i))).ToArray()
                Assert.Equal({"E-F08-P3500"}, Programm.Meldungen.ToArray())
                Assert.Equal(0, CInt(PlanEx_Main.DiPla_ZielGleise(0, 0)))
                Assert.Contains("8,4", Weg)
            End Sub)
    End Sub

    <Fact>
    Public Sub GBS_Analogie_SchaltetDasAusschliessenMenue()
        MitGBS(
            Sub(f8)
                Programm.Klicken(f8, "GBSWeichenstraßenAusschließenToolStripMenuItem")  ' Ausschluss ein
                ' Turning the analogy on ends exclusion mode, colours GroupBox5 and clears
                ' KzSperreDetailAnz. While the analogy is on, the exclusion menu has no effect.
                Programm.Klicken(f8, "GBSDienstplanAnalogieToolStripMenuItem")          ' Analogie ein: beendet ihn
                Assert.Equal(Drawing.Color.LightSteelBlue, Programm.Steuerelement(Of GroupBox)(f8, "GroupBox5").BackColor)
                Assert.False(Programm.Steuerelement(Of Boolean)(f8, "KzSperreDetailAnz"))
                Programm.Klicken(f8, "GBSWeichenstraßenAusschließenToolStripMenuItem")  ' gesperrt
                Programm.Klicken(f8, "GBSDienstplanAnalogieToolStripMenuItem")          ' Analogie aus
                ' With both modes off, a click on A sets the start of the new line in slot 4 and
                ' excludes nothing.
                Zelle(f8, 1, 3)                     ' A: Startgleis, kein Ausschluss
                Assert.False(PlanEx_Main.StaZi_GBS_Ausschluss(0))
                Assert.Equal(0, CInt(PlanEx_Main.DiPla_StartGleis(4)))
            End Sub)
    End Sub

    <Fact>
    Public Sub SpeichernUnter_AusserhalbAnlagen20_SchreibtNichts()
        ImDienstplan(
            Sub(f8)
                Dim Datei = Beispiel()
                Einlesen(f8, Datei)
                ' The original file is deleted too, so the check also covers a fallback save to
                ' the read path. Saving into a folder outside Anlagen_20 is refused with
                ' A-F08-P2200 and writes neither file.
                File.Delete(Datei)
                Dim Ordner = Path.Combine(Path.GetTempPath(), "plx271-anderer-ordner")
                Directory.CreateDirectory(Ordner)
                Dim Kopie = Path.Combine(Ordner, "Kopie.plx")
                File.Delete(Kopie)
                DateiWaehlen(Programm.Steuerelement(Of SaveFileDialog)(f8, "SaveFileDialog1"), Kopie)
                Programm.Klicken(f8, "PictureBox4")
                Assert.Contains("A-F08-P2200", Programm.Meldungen)
                Assert.False(File.Exists(Datei))
                Assert.False(File.Exists(Kopie))
            End Sub)
    End Sub

    <Fact>
    Public Sub ProgrammEinstellungen_BauTypGiltFuerDieAnlage()
        Dim Datei = Path.Combine(Application.StartupPath, "Einstellungen", "Parameter_20.txt")
        ' The settings file and Vor_Bauausprae are kept here and restored in Finally, so later
        ' tests see them as they were even if this test fails. BauAuspraegung is set back to 0
        ' there as well.
        Dim Vorher = File.ReadAllText(Datei)
        Dim Vorgabe = PlanEx_Main.Vor_Bauausprae
        Try
            ImDienstplan(
                Sub(f8)
                    Einlesen(f8, Beispiel())
                    Programm.MeldungsAntwort("W-F08-P4100") = 1
                    Antwort(Of Form5)(
                        Sub(d)
                            ' The third entry of ComboBox3 (index 2) is chosen. After the warning
                            ' answer and the Form5 confirmation, BauAuspraegung of the layout must
                            ' be 2.
                            Programm.Steuerelement(Of ComboBox)(d, "ComboBox3").SelectedIndex = 2
                            Programm.Klicken(d, "Button1")
                        End Sub)
                    Programm.Klicken(f8, "PictureBox5")
                    Assert.Equal(2, CInt(PlanEx_Main.BauAuspraegung))
                End Sub)
        Finally
            File.WriteAllText(Datei, Vorher)
            PlanEx_Main.Vor_Bauausprae = Vorgabe
            PlanEx_Main.BauAuspraegung = 0
        End Try
    End Sub

    <Fact>
    Public Sub HilfeUndLinks_StartenLeserUndBrowser()
        ImDienstplan(
            Sub(f8)
                Dim Protokoll = Path.Combine(Path.GetTempPath(), "plx271-dienstplan-aufrufe.txt")
                Dim Skript = Path.Combine(Path.GetTempPath(), "plx271-dienstplan-aufruf.sh")
                ' The shell script appends its first argument to the log, and chmod makes it
                ' executable. Pointing Pfad_PDF and Pfad_DarkTr at it makes the five menu items
                ' start the script in place of a reader or browser.
                File.WriteAllText(Skript, "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & Protokoll & """" & vbLf)
                Process.Start("chmod", "+x " & Skript).WaitForExit()
                File.Delete(Protokoll)
                PlanEx_Main.Pfad_PDF = Skript
                PlanEx_Main.Pfad_DarkTr = Skript
                For Each Menue In {"KurzanleitungToolStripMenuItem", "HandbuchToolStripMenuItem", "TechnicalManualToolStripMenuItem", "DemoAnlagenToolStripMenuItem", "DarkTrainToolStripMenuItem"}
                    Programm.Klicken(f8, Menue)
                Next
                ' The processes run on their own, so the log is polled every 100 ms for up to 1200
                ' rounds (120 seconds) until it holds five lines.
                For i = 1 To 1200
                    If File.Exists(Protokoll) AndAlso File.ReadAllLines(Protokoll).Length >= 5 Then Exit For
                    Threading.Thread.Sleep(100)
                Next
                ' Only the file name of each argument is compared, sorted in ordinal order. One
                ' argument yields an empty file name, which therefore sorts first.
                Assert.Equal({"", "PlanEx20.pdf", "PlanExDemoAnl20.pdf", "PlanExKuAnGes20.pdf", "PlanExTeMa20.pdf"},
                             File.ReadAllLines(Protokoll).Select(Function(z) Path.GetFileName(z)).OrderBy(Function(z) z, StringComparer.Ordinal))
            End Sub)
    End Sub

End Class
