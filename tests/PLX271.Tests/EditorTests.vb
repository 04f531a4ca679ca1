Imports System.Reflection
Imports System.Runtime.ExceptionServices

''' <summary>
''' The track-plan editor (Form1_EditMain) and its dialogs, opened from the main window behind the
''' licence (PlanEx_Main.sTest) as the program does; layouts are built with the editor itself.
''' </summary>
<Collection("Programm")>
Public Class EditorTests

    ''' <summary>
    ''' Reaches non-public members of the forms and controls through reflection: the protected
    ''' OnMouseDown, OnMouseMove and OnKeyDown of Control, and the event handlers of Form2_EditNeu
    ''' such as TextBox4_Validating and TextBox10_Enter.
    ''' </summary>
    Private Const Alle = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

#Region "Hilfen"

    ''' <summary>The first exception of a dialog answer; it fails the test at its end.</summary>
    Private Shared Fehler As Exception
    ''' <summary>The answer timers of the running test; those left over are stopped at its end.</summary>
    Private Shared ReadOnly Uhren As New List(Of Timer)

    ''' <summary>Starts the main window behind the licence and runs Aktion with it.</summary>
    Private Shared Sub MitHauptfenster(Aktion As Action(Of Form3_Main))
        ' Each test's session runs inside the delegate handed to Programm.Ausfuehren. The steps
        ' before StartTests.Starten set up the licence bypass and clear the shared state, and the
        ' Finally block undoes them in reverse, so one test's layout or answers cannot leak into
        ' the next.
        Programm.Ausfuehren(
            Sub()
                Programm.Zuruecksetzen()
                Programm.Schluesseldatei("kein Schluessel")
                PlanEx_Main.sTest = True
                ' Clears the layout name a previous test may have left behind, so the editor opens
                ' as a new layout; E01 expects "[Neu]".
                PlanEx_Main.GlAnl_Name = Nothing
                ' Fehler is shared by all tests, so it is cleared before any answer timer of this
                ' test can set it.
                Fehler = Nothing
                Dim Haupt = StartTests.Starten()
                Try
                    ' If Aktion throws while a dialog answer has already failed, the Catch filter
                    ' swallows the later exception. The first failure is then rethrown after
                    ' cleanup. Any other exception from Aktion passes through after the Finally
                    ' block has run.
                    Aktion(Haupt)
                Catch ex As Exception When Fehler IsNot Nothing
                    ' the failure inside a dialog came first
                Finally
                    ' Timers whose form never appeared are still polling; disposing them keeps a
                    ' stale answer from firing on a form of a later test.
                    For Each Uhr In Uhren
                        Uhr.Dispose()
                    Next
                    Uhren.Clear()
                    ' The main window is closed and released only after the timers are gone, so no
                    ' answer can act on a form that is being torn down.
                    Haupt.Close()
                    Programm.Freigeben(Haupt)
                    PlanEx_Main.sTest = False
                    Programm.Schluesseldatei(Nothing)
                End Try
                ' Failures raised through MethodInfo.Invoke, as in Pruefen or Maus, arrive wrapped
                ' in TargetInvocationException. Unwrapping them reports the assertion itself, and
                ' ExceptionDispatchInfo rethrows it with its original stack trace.
                If TypeOf Fehler Is TargetInvocationException Then Fehler = Fehler.InnerException
                If Fehler IsNot Nothing Then ExceptionDispatchInfo.Capture(Fehler).Throw()
            End Sub)
    End Sub

    ''' <summary>
    ''' Runs Aktion once on the next visible form of type T, from a timer of its own: Mono never
    ''' fires a timer again while its tick runs, so each answer (and Programm's answers to Form28)
    ''' can still come while an answer before it waits in a modal dialog.
    ''' </summary>
    Private Shared Sub Antwort(Of T As Form)(Aktion As Action(Of T))
        ' The timer polls every 100 ms until a visible form of type T is open, so the answer can
        ' be registered before the click that opens the form.
        Dim Uhr As New Timer With {.Interval = 100}
        Uhren.Add(Uhr)
        AddHandler Uhr.Tick,
            Sub()
                ' Only visible forms count, so a hidden form of the same type left over from
                ' earlier is skipped. If several are visible, the first in Application.OpenForms
                ' is taken.
                Dim d = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible)
                If d Is Nothing Then Return
                ' The timer stops before Aktion runs, so the answer is given exactly once, even
                ' when Aktion itself opens a modal dialog and the tick does not return for a
                ' while.
                Uhr.Stop()
                Try
                    Aktion(d)
                Catch ex As Exception
                    ' Only the first failure is kept, because later ones are usually its
                    ' consequences.
                    If Fehler Is Nothing Then Fehler = ex
                    ' Closing the form ends its modal loop, so the click that opened it returns
                    ' and the test finishes with the recorded failure instead of hanging.
                    If d.Visible Then d.Close()
                End Try
            End Sub
        Uhr.Start()
    End Sub

    ''' <summary>
    ''' Opens the editor through the main window's PictureBox1 and runs Aktion while it is shown; an
    ''' editor still open afterwards is closed without saving.
    ''' </summary>
    Private Shared Sub Oeffnen(Haupt As Form3_Main, Aktion As Action(Of Form1_EditMain))
        ' The answer is registered before the click, because Aktion has to run while the editor
        ' opened by that click is shown.
        Antwort(Of Form1_EditMain)(
            Sub(f)
                Try
                    Aktion(f)
                Finally
                    If f.Visible Then
                        ' Clearing the changed flag lets the close skip the unsaved-edits question
                        ' (F-F01-P9900, tested in E16), so leftover edits never block the close.
                        PlanEx_Main.KzVeraendert = False
                        f.Close()
                    End If
                End Try
            End Sub)
        Programm.Klicken(Haupt, "PictureBox1")
    End Sub

    ''' <summary>
    ''' Shortest path for most tests: a fresh main window with the editor opened once.
    ''' </summary>
    Private Shared Sub ImEditor(Aktion As Action(Of Form1_EditMain))
        MitHauptfenster(Sub(h) Oeffnen(h, Aktion))
    End Sub

    ''' <summary>A mouse button pressed on plan square x, y.</summary>
    Private Shared Sub Maus(f As Form1_EditMain, x As Integer, y As Integer, Optional Knopf As MouseButtons = MouseButtons.Left)
        ' The plan is drawn on PictureBox8. GrPlanQua is the size of one square in pixels at the
        ' current zoom, so square x, y starts at pixel x * q, y * q. With q = 12, square 20, 20 is
        ' hit at 241, 241, one pixel inside its top-left corner.
        Dim Bild = Programm.Steuerelement(Of PictureBox)(f, "PictureBox8")
        Dim q = PlanEx_Main.GrPlanQua
        ' OnMouseDown is protected, so it is invoked through reflection; it raises the same
        ' MouseDown handlers a real press would.
        GetType(Control).GetMethod("OnMouseDown", Alle).Invoke(Bild, {New MouseEventArgs(Knopf, 1, x * q + 1, y * q + 1, 0)})
    End Sub

    ''' <summary>Picks symbol s from the palette (Button1-12: 0-11, Button25-28: 12-15) and places it on x, y.</summary>
    Private Shared Sub Setzen(f As Form1_EditMain, s As Integer, x As Integer, y As Integer)
        ' Maps palette index to button: s = 0 gives Button1, s = 11 gives Button12, s = 12 gives
        ' Button25, s = 13 gives Button26, s = 15 gives Button28.
        Programm.Klicken(f, "Button" & If(s < 12, s + 1, s + 13))
        Maus(f, x, y)
    End Sub

    ''' <summary>Marks square x, y as copy source (a click toggles the mark).</summary>
    Private Shared Sub Markieren(f As Form1_EditMain, x As Integer, y As Integer)
        Maus(f, x, y)
        ' A click on a square that is already marked (E05 shows placing a symbol marks it) removes
        ' the mark, so a second click is needed. Either way the square ends up marked.
        If PlanEx_Main.GlAnl_Markiert(x, y) = 0 Then Maus(f, x, y)
        Assert.Equal(1, CInt(PlanEx_Main.GlAnl_Markiert(x, y)))
    End Sub

    ''' <summary>Sets the palette orientation with the radio buttons: West/Ost (1/2), Links/Rechts (3/4).</summary>
    Private Shared Sub Ausrichten(f As Form1_EditMain, OstWest As String, LinksRechts As String)
        ' The two radio clicks together give the orientation; E02 checks the four combinations
        ' West+Links 0, Ost+Links 3, Ost+Rechts 2, West+Rechts 1.
        Programm.Klicken(f, OstWest)
        Programm.Klicken(f, LinksRechts)
    End Sub

    ''' <summary>A straight row 10..12 in row y: a west end, a middle and an east end.</summary>
    Private Shared Sub GeradeReihe(f As Form1_EditMain, y As Integer)
        ' Three straight pieces (symbol 0) in columns 10 to 12 of row y, a connected row that the
        ' plan check accepts; E14 and E16 save it without an error list.
        Setzen(f, 0, 10, y)
        Setzen(f, 0, 11, y)
        Setzen(f, 0, 12, y)
    End Sub

    ''' <summary>
    ''' Answers the next file dialog (Mono's dialog form) with Pfad, as a user types the name and
    ''' presses Save/Open.
    ''' </summary>
    Private Shared Sub DateiDialog(Pfad As String)
        ' Like Antwort this polls, but it keeps running through several stages: confirm the
        ' dialog's own message box, fill in and press the button once, then wait for the dialog to
        ' go away. Geklickt and Warten are captured by the tick handler and carry its state
        ' between ticks.
        Dim Uhr As New Timer With {.Interval = 100}
        Uhren.Add(Uhr)
        Dim Geklickt As Boolean, Warten As Integer
        AddHandler Uhr.Tick,
            Sub()
                Dim Offen = Application.OpenForms.Cast(Of Form).Where(Function(d) d.Visible).ToList()
                ' Mono's message box and file dialog are internal types, so they are recognised by
                ' type name and not by a Visual Basic type.
                Dim Meldung = Offen.FirstOrDefault(Function(d) d.GetType().Name = "MessageBoxForm")
                Dim Dialog = Offen.FirstOrDefault(Function(d) d.GetType().FullName = "System.Windows.Forms.CommonDialog+DialogForm")
                If Meldung IsNot Nothing Then
                    ' the file dialog's own question ("... does not exist. Do you want to create it?"): OK
                    Dim Ok = Meldung.Controls.OfType(Of Button).First(Function(b) b.Text = "OK")
                    ' BeginInvoke queues the click so it runs after this tick returns, instead of
                    ' the tick blocking inside whatever modal loop the click starts.
                    Meldung.BeginInvoke(New MethodInvoker(AddressOf Ok.PerformClick))
                ElseIf Dialog IsNot Nothing And Not Geklickt Then
                    Geklickt = True
                    ' The exact-type check skips ComboBox subclasses, and the *.plx test skips the
                    ' combo box showing the file filter. The remaining box receives the path as
                    ' typed text.
                    Dialog.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("*.plx")).Text = Pfad
                    Dim Knopf = Dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "Save" Or b.Text = "Open")
                    Dialog.BeginInvoke(New MethodInvoker(AddressOf Knopf.PerformClick))
                ElseIf Dialog IsNot Nothing Then
                    ' If the dialog is still shown after the click, it is given 20 more ticks
                    ' (about 2 s at 100 ms) before being closed, so a refused name cannot hang the
                    ' test.
                    Warten += 1
                    If Warten > 20 Then Dialog.Close()
                ElseIf Geklickt Then
                    ' The timer stops only after it has clicked and no dialog or message box
                    ' remains. Before the dialog first appears, every branch is skipped and
                    ' polling continues.
                    Uhr.Stop()
                End If
            End Sub
        Uhr.Start()
    End Sub

    Private Shared Function Anlagendatei(Name As String) As String
        ' Layout files live in Anlagen_20 under the program's start folder, named after the layout
        ' with the extension .plx; E14 saves "[Neu]" to "[Neu].plx".
        Return Path.Combine(Application.StartupPath, "Anlagen_20", Name & ".plx")
    End Function

    Private Shared Function Text(f As Form, Name As String) As String
        Return Programm.Steuerelement(Of Control)(f, Name).Text
    End Function

    Private Shared Sub Pruefen(d As Form, Name As String)
        ' Calls the box's Validating handler of Form2_EditNeu directly, as leaving the box would.
        ' The fresh CancelEventArgs is discarded, so only the handler's effects are checked: the
        ' corrected text, the messages and, for TextBox7, Fehl_Inserts.
        GetType(Form2_EditNeu).GetMethod(Name & "_Validating", Alle).Invoke(d, {Programm.Steuerelement(Of TextBox)(d, Name), New ComponentModel.CancelEventArgs()})
    End Sub

#End Region

#Region "Gleisplan-Editor"

    <Fact>
    Public Sub E01_OeffnenLeer_VorgabeStilUndLeereStatistik()
        ImEditor(
            Sub(f)
                Assert.True(f.Visible)
                Assert.Equal("[Neu]", Text(f, "GroupBox4"))
                ' Style id "100" is the default track style at Vor_GleisId_X, and the editor shows
                ' its text in TextBox8; TextBox6 counts pieces and is "0" on an empty plan.
                Assert.Equal("100", PlanEx_Main.GleisStileId(PlanEx_Main.Vor_GleisId_X).ToString.Trim)
                Assert.Equal(PlanEx_Main.GleisStile(PlanEx_Main.Vor_GleisId_X), PlanEx_Main.GlAnl_Stil)
                Assert.Equal(PlanEx_Main.GlAnl_Stil, Text(f, "TextBox8"))
                Assert.Equal("0", Text(f, "TextBox6"))
            End Sub)
    End Sub

    <Fact>
    Public Sub E02_E04_SymbolWaehlenAusrichtenUndSetzen()
        ImEditor(
            Sub(f)
                ' Each pair of radio clicks sets Symbol_Ausrichtung; the four asserts record the
                ' mapping of west/east and left/right to orientations 0 to 3.
                Ausrichten(f, "RadioButton1", "RadioButton3")
                Assert.Equal(0, CInt(PlanEx_Main.Symbol_Ausrichtung))
                Ausrichten(f, "RadioButton2", "RadioButton3")
                Assert.Equal(3, CInt(PlanEx_Main.Symbol_Ausrichtung))
                Ausrichten(f, "RadioButton2", "RadioButton4")
                Assert.Equal(2, CInt(PlanEx_Main.Symbol_Ausrichtung))
                Ausrichten(f, "RadioButton1", "RadioButton4")
                Assert.Equal(1, CInt(PlanEx_Main.Symbol_Ausrichtung))

                ' Button2 selects symbol 1. Placing it consumes the selection, which drops back to
                ' 255, the value used for "nothing" in the symbol and block fields.
                Programm.Klicken(f, "Button2")
                Assert.Equal(1, CInt(PlanEx_Main.Symbol_Auswahl))
                Maus(f, 20, 20)
                Assert.Equal(1, CInt(PlanEx_Main.GlAnl_GleisSymbol(20, 20)))
                Assert.Equal(1, CInt(PlanEx_Main.GlAnl_Ausrichtung(20, 20)))
                Assert.Equal(255, CInt(PlanEx_Main.Symbol_Auswahl))
                Assert.True(PlanEx_Main.KzVeraendert)
                ' After the first placement the piece count in TextBox6 equals
                ' GlSym_AnzGlTyp(symbol, orientation), here for symbol 1 in orientation 1.
                Assert.Equal(PlanEx_Main.GlSym_AnzGlTyp(1, 1).ToString, Text(f, "TextBox6"))

                Ausrichten(f, "RadioButton1", "RadioButton3")
                ' Palette index 13 is Button26, from the second palette range; orientation 0
                ' follows from West+Links just chosen.
                Setzen(f, 13, 22, 20)
                Assert.Equal(13, CInt(PlanEx_Main.GlAnl_GleisSymbol(22, 20)))
                Assert.Equal(0, CInt(PlanEx_Main.GlAnl_Ausrichtung(22, 20)))
            End Sub)
    End Sub

    ''' <summary>P21: platforms (14, 15), separating tracks (13) and tracks never share a column, also when copied.</summary>
    <Fact>
    Public Sub E04_E06_BahnsteigSpaltenPruefung()
        ImEditor(
            Sub(f)
                ' One track in column 30 is what every later placement and copy into that column
                ' is tested against.
                Setzen(f, 0, 30, 30)
                Dim Anzahl = PlanEx_Main.GlAnl_AnzGleiseAkt

                ' Both refusals leave the squares empty (255) and the piece count unchanged, so
                ' nothing is partly placed.
                Setzen(f, 14, 30, 32)
                Assert.Contains("E-C01-P2102", Programm.Meldungen)
                Setzen(f, 13, 30, 33)
                Assert.Contains("E-C01-P2101", Programm.Meldungen)
                Assert.Equal(255, CInt(PlanEx_Main.GlAnl_GleisSymbol(30, 32)))
                Assert.Equal(255, CInt(PlanEx_Main.GlAnl_GleisSymbol(30, 33)))
                Assert.Equal(Anzahl, PlanEx_Main.GlAnl_AnzGleiseAkt)

                ' The platform goes in first this time, so the later track in its column raises a
                ' different code, P2100.
                Setzen(f, 14, 32, 31)
                Setzen(f, 0, 32, 33)
                Assert.Contains("E-C01-P2100", Programm.Meldungen)
                Assert.Equal(255, CInt(PlanEx_Main.GlAnl_GleisSymbol(32, 33)))

                ' a copy of the track into the platform's column is refused as well
                Programm.Meldungen.Clear()
                Markieren(f, 30, 30)
                ' Button35 copies the marked square one column east. The copy moves the current
                ' square to 31, 30 (see E06), so the second click copies from there to 32, the
                ' platform's column, and only that one is refused.
                Programm.Klicken(f, "Button35")
                Assert.Equal(0, CInt(PlanEx_Main.GlAnl_GleisSymbol(31, 30)))
                Programm.Klicken(f, "Button35")
                Assert.Equal(New String() {"E-C01-P2100"}, Programm.Meldungen.ToArray)
                Assert.Equal(255, CInt(PlanEx_Main.GlAnl_GleisSymbol(32, 30)))
            End Sub)
    End Sub

    ''' <summary>P20: length and width warn above their warning value and refuse the square above the maximum.</summary>
    <Fact>
    Public Sub E04_GrenzenWarnenUndStoppen()
        ImEditor(
            Sub(f)
                ' One straight's length divided by 100 is the base unit. The limits are set to 1.5
                ' and 2.5 units, so the first square gives no message, the second (2 units) warns
                ' and the third (3 units) is refused.
                Dim Laenge As Decimal = PlanEx_Main.GlAnl_LaengeObj / 100
                Assert.True(Laenge > 0)
                ' The warning flags and limits are globals written directly; the test sets them
                ' rather than relying on the configured values.
                PlanEx_Main.GlAnl_LaengeWarnKz = True
                PlanEx_Main.GlAnl_LaengeWarnung = Laenge * 1.5D
                PlanEx_Main.GlAnl_LaengeMax = Laenge * 2.5D
                PlanEx_Main.GlAnl_BreiteWarnKz = True
                PlanEx_Main.GlAnl_BreiteWarnung = PlanEx_Main.GlAnl_Abstand * 1.5D
                PlanEx_Main.GlAnl_BreiteMax = PlanEx_Main.GlAnl_Abstand * 2.5D

                Setzen(f, 0, 40, 40)
                Assert.Empty(Programm.Meldungen)
                Setzen(f, 0, 41, 40)
                Assert.Equal(New String() {"W-C01-P2001"}, Programm.Meldungen.ToArray)
                Dim Anzahl = PlanEx_Main.GlAnl_AnzGleiseAkt
                Setzen(f, 0, 42, 40)
                Assert.Contains("E-C01-P2000", Programm.Meldungen)
                Assert.Equal(255, CInt(PlanEx_Main.GlAnl_GleisSymbol(42, 40)))
                ' A refused square adds nothing: the piece count taken before the attempt is
                ' unchanged.
                Assert.Equal(Anzahl, PlanEx_Main.GlAnl_AnzGleiseAkt)

                Programm.Meldungen.Clear()
                ' The length warning is switched off so that stacking rows in column 40 reports
                ' only the width: two rows warn with P2003, the third is refused with P2002.
                PlanEx_Main.GlAnl_LaengeWarnKz = False
                Setzen(f, 0, 40, 41)
                Assert.Equal(New String() {"W-C01-P2003"}, Programm.Meldungen.ToArray)
                Anzahl = PlanEx_Main.GlAnl_AnzGleiseAkt
                Setzen(f, 0, 40, 42)
                Assert.Contains("E-C01-P2002", Programm.Meldungen)
                Assert.Equal(255, CInt(PlanEx_Main.GlAnl_GleisSymbol(40, 42)))
                Assert.Equal(Anzahl, PlanEx_Main.GlAnl_AnzGleiseAkt)
                ' The count display follows the refused placement as well; it still shows the
                ' count before the attempt.
                Assert.Equal(Anzahl.ToString, Text(f, "TextBox6"))
            End Sub)
    End Sub

    <Fact>
    Public Sub E05_MarkierenUndAufheben()
        ImEditor(
            Sub(f)
                Setzen(f, 0, 10, 10)
                ' Placing a symbol marks its square at once; each further click on it toggles the
                ' mark.
                Assert.Equal(1, CInt(PlanEx_Main.GlAnl_Markiert(10, 10)))
                Maus(f, 10, 10)
                Assert.Equal(0, CInt(PlanEx_Main.GlAnl_Markiert(10, 10)))
                ' KoSym_KzAktiviert(6) and KzLoeschen follow the mark: they are off while the
                ' square is unmarked and on again once it is marked.
                Assert.False(PlanEx_Main.KoSym_KzAktiviert(6))
                Maus(f, 10, 10)
                Assert.Equal(1, CInt(PlanEx_Main.GlAnl_Markiert(10, 10)))
                Assert.True(PlanEx_Main.KoSym_KzAktiviert(6))
                Assert.True(PlanEx_Main.KzLoeschen)
                ' an empty square keeps the last one as the current square
                Maus(f, 15, 15)
                ' Posx is still 10 after the click on empty square 15, 15, and TextBox9 shows it
                ' with three digits, "010".
                Assert.Equal(10, CInt(PlanEx_Main.Posx))
                Assert.Equal("010", Text(f, "TextBox9"))
            End Sub)
    End Sub

    <Fact>
    Public Sub E06_KopierenInAlleAchtNachbarn()
        ImEditor(
            Sub(f)
                Setzen(f, 0, 50, 50)
                ' Copy buttons and their targets around 50, 50: Button37 NW, Button34 N, Button38
                ' NE, Button33 W, Button35 E, Button39 SW, Button36 S, Button40 SE.
                Dim Richtungen = {("Button37", 49, 49), ("Button34", 50, 49), ("Button38", 51, 49), ("Button33", 49, 50),
                                  ("Button35", 51, 50), ("Button39", 49, 51), ("Button36", 50, 51), ("Button40", 51, 51)}
                Dim Gezeichnet As Integer
                ' Counting Paint events on the plan picture checks that each copy is redrawn
                ' immediately, not only on the next unrelated repaint.
                AddHandler Programm.Steuerelement(Of PictureBox)(f, "PictureBox8").Paint, Sub() Gezeichnet += 1
                For Each r In Richtungen
                    ' Each copy moves the current square to its target (asserted through Posx and
                    ' Posy), so the source is marked again before every click.
                    Markieren(f, 50, 50)
                    Gezeichnet = 0
                    Programm.Klicken(f, r.Item1)
                    Assert.True(Gezeichnet > 0, "the copy shows on the plan at once")
                    Assert.Equal(0, CInt(PlanEx_Main.GlAnl_GleisSymbol(r.Item2, r.Item3)))
                    Assert.Equal(PlanEx_Main.GlAnl_Ausrichtung(50, 50), PlanEx_Main.GlAnl_Ausrichtung(r.Item2, r.Item3))
                    Assert.Equal(r.Item2, CInt(PlanEx_Main.Posx))
                    Assert.Equal(r.Item3, CInt(PlanEx_Main.Posy))
                Next
                ' The original and eight copies make nine straights, each adding GlSym_AnzGlTyp(0,
                ' orientation) pieces; with no message, no copy was refused.
                Assert.Equal(9 * PlanEx_Main.GlSym_AnzGlTyp(0, PlanEx_Main.GlAnl_Ausrichtung(50, 50)), PlanEx_Main.GlAnl_AnzGleiseAkt)
                Assert.Empty(Programm.Meldungen)
            End Sub)
    End Sub

    <Fact>
    Public Sub E07_DrehenSpiegelnUndBlockSpiegeln()
        ImEditor(
            Sub(f)
                Ausrichten(f, "RadioButton1", "RadioButton3")
                Setzen(f, 1, 60, 60)
                ' Starting from orientation 0, each button sets a fixed orientation: Button19
                ' gives 2, Button20 3, Button17 0, Button18 1.
                For Each k In {("Button19", 2), ("Button20", 3), ("Button17", 0), ("Button18", 1)}
                    Programm.Klicken(f, k.Item1)
                    Assert.Equal(k.Item2, CInt(PlanEx_Main.GlAnl_Ausrichtung(60, 60)))
                Next

                ' a block of two rows mirrored horizontally: rows swap, orientations 0 and 1 swap
                Setzen(f, 1, 60, 62)
                Setzen(f, 0, 61, 62)
                ' Two right clicks set the block corners 60, 62 and 61, 63. With a block set,
                ' Button19 acts on the whole block instead of one square.
                Maus(f, 60, 62, MouseButtons.Right)
                Maus(f, 61, 63, MouseButtons.Right)
                Programm.Klicken(f, "Button19")
                Assert.Equal(255, CInt(PlanEx_Main.GlAnl_GleisSymbol(60, 62)))
                Assert.Equal(1, CInt(PlanEx_Main.GlAnl_GleisSymbol(60, 63)))
                Assert.Equal(1, CInt(PlanEx_Main.GlAnl_Ausrichtung(60, 63)))
                Assert.Equal(0, CInt(PlanEx_Main.GlAnl_GleisSymbol(61, 63)))
                ' Blockx_Low back at 255 shows the block selection is cleared after the operation.
                Assert.Equal(255, CInt(PlanEx_Main.Blockx_Low))
            End Sub)
    End Sub

    <Fact>
    Public Sub E08_LoeschenQuadratTasteUndBlock()
        ImEditor(
            Sub(f)
                GeradeReihe(f, 70)
                ' Button16 deletes only the current square, the one just placed at 10, 71. The
                ' count left, three straights' pieces, shows the row in row 70 is untouched.
                Setzen(f, 0, 10, 71)
                Programm.Klicken(f, "Button16")
                Assert.Equal(255, CInt(PlanEx_Main.GlAnl_GleisSymbol(10, 71)))
                Assert.Equal(3 * PlanEx_Main.GlSym_AnzGlTyp(0, 0), PlanEx_Main.GlAnl_AnzGleiseAkt)

                Markieren(f, 12, 70)
                ' The Delete key is delivered to the form's OnKeyDown and removes the marked
                ' square 12, 70.
                GetType(Control).GetMethod("OnKeyDown", Alle).Invoke(f, {New KeyEventArgs(Keys.Delete)})
                Assert.Equal(255, CInt(PlanEx_Main.GlAnl_GleisSymbol(12, 70)))

                ' The block 9..11 by 69..71 covers the two remaining straights plus empty squares;
                ' Button16 clears all of them and the count falls to 0.
                Maus(f, 9, 69, MouseButtons.Right)
                Maus(f, 11, 71, MouseButtons.Right)
                Programm.Klicken(f, "Button16")
                Assert.Equal(255, CInt(PlanEx_Main.GlAnl_GleisSymbol(10, 70)))
                Assert.Equal(255, CInt(PlanEx_Main.GlAnl_GleisSymbol(11, 70)))
                Assert.Equal(0, PlanEx_Main.GlAnl_AnzGleiseAkt)
                Assert.Equal("0", Text(f, "TextBox6"))
            End Sub)
    End Sub

    ''' <summary>
    ''' Three right clicks (two corners, target) and Form6's choice move or copy the block, mirrored
    ''' as chosen: 0 none, 1 horizontal (rows), 2 vertical (columns), 3 both.
    ''' </summary>
    <Theory>
    <InlineData(False, 0)>
    <InlineData(False, 1)>
    <InlineData(True, 2)>
    <InlineData(True, 3)>
    Public Sub E09_BlockVerschiebenKopierenSpiegeln(Kopieren As Boolean, Spiegeln As Integer)
        ImEditor(
            Sub(f)
                Ausrichten(f, "RadioButton1", "RadioButton3")
                Setzen(f, 1, 10, 10)
                Setzen(f, 0, 11, 10)
                ' The third right click opens Form6, so its answer is registered first. Form6
                ' shows the source column 10 in TextBox1 and the target 20 in TextBox5.
                ' RadioButton1 moves, RadioButton2 copies, and RadioButton3 to 6 pick the
                ' mirroring 0 to 3.
                Antwort(Of Form6)(
                    Sub(d)
                        Assert.Equal("10", Text(d, "TextBox1"))
                        Assert.Equal("20", Text(d, "TextBox5"))
                        Programm.Steuerelement(Of RadioButton)(d, If(Kopieren, "RadioButton2", "RadioButton1")).Checked = True
                        Programm.Steuerelement(Of RadioButton)(d, "RadioButton" & (3 + Spiegeln)).Checked = True
                        Programm.Klicken(d, "Button1")
                    End Sub)
                Maus(f, 10, 10, MouseButtons.Right)
                Maus(f, 11, 11, MouseButtons.Right)
                Maus(f, 20, 20, MouseButtons.Right)

                ' Block_Funkt is 1 plus the mirroring for a move and 5 plus the mirroring for a
                ' copy; copying mirrored both ways gives 5 + 3 = 8.
                Assert.Equal(CByte(If(Kopieren, 5, 1) + Spiegeln), PlanEx_Main.Block_Funkt)
                ' where the curve (orientation 0) and the straight end up, with their orientation
                Dim Ziel = {((20, 20, 0), (21, 20, 0)), ((20, 21, 1), (21, 21, 1)), ((21, 20, 2), (20, 20, 2)), ((21, 21, 3), (20, 21, 3))}(Spiegeln)
                Assert.Equal(1, CInt(PlanEx_Main.GlAnl_GleisSymbol(Ziel.Item1.Item1, Ziel.Item1.Item2)))
                Assert.Equal(Ziel.Item1.Item3, CInt(PlanEx_Main.GlAnl_Ausrichtung(Ziel.Item1.Item1, Ziel.Item1.Item2)))
                Assert.Equal(0, CInt(PlanEx_Main.GlAnl_GleisSymbol(Ziel.Item2.Item1, Ziel.Item2.Item2)))
                Assert.Equal(Ziel.Item2.Item3, CInt(PlanEx_Main.GlAnl_Ausrichtung(Ziel.Item2.Item1, Ziel.Item2.Item2)))
                Assert.Equal(If(Kopieren, 1, 255), CInt(PlanEx_Main.GlAnl_GleisSymbol(10, 10)))
                Assert.Equal(If(Kopieren, 0, 255), CInt(PlanEx_Main.GlAnl_GleisSymbol(11, 10)))
                Dim Teile = PlanEx_Main.GlSym_AnzGlTyp(1, 0) + PlanEx_Main.GlSym_AnzGlTyp(0, 0)
                ' A copy keeps the source, so the piece count doubles; a move leaves it as it was.
                Assert.Equal(If(Kopieren, 2, 1) * Teile, PlanEx_Main.GlAnl_AnzGleiseAkt)
                Assert.Equal(255, CInt(PlanEx_Main.BloZix))
            End Sub)
    End Sub

    ''' <summary>Form6 refuses a target beyond square 100 and clears an occupied target on request.</summary>
    <Fact>
    Public Sub E09_BlockZielAusserhalbUndZielLoeschen()
        ImEditor(
            Sub(f)
                Setzen(f, 0, 10, 10)
                Setzen(f, 0, 11, 10)
                Antwort(Of Form6)(Sub(d) Programm.Klicken(d, "Button1"))
                Maus(f, 10, 10, MouseButtons.Right)
                Maus(f, 11, 10, MouseButtons.Right)
                ' The block is two squares wide and 100 is the last square (the plan is 101
                ' squares across, see E10), so target 100 does not fit. The move is refused and
                ' nothing changes.
                Maus(f, 100, 20, MouseButtons.Right)
                Assert.Contains("F-F06-MSG01", Programm.Meldungen)
                Assert.Equal(0, CInt(PlanEx_Main.Block_Funkt))
                Assert.Equal(0, CInt(PlanEx_Main.GlAnl_GleisSymbol(10, 10)))
                Assert.Equal(255, CInt(PlanEx_Main.GlAnl_GleisSymbol(100, 20)))

                ' Symbol 2 at 31, 20 occupies part of the next target. CheckBox1 clears it, so the
                ' move succeeds and only the two straights' pieces remain in the count.
                Setzen(f, 2, 31, 20)
                Antwort(Of Form6)(
                    Sub(d)
                        Programm.Steuerelement(Of CheckBox)(d, "CheckBox1").Checked = True
                        Programm.Klicken(d, "Button1")
                    End Sub)
                Maus(f, 10, 10, MouseButtons.Right)
                Maus(f, 11, 10, MouseButtons.Right)
                Maus(f, 30, 20, MouseButtons.Right)
                Assert.True(PlanEx_Main.Block_ZielBerLoeschen)
                Assert.Equal(0, CInt(PlanEx_Main.GlAnl_GleisSymbol(31, 20)))
                Assert.Equal(255, CInt(PlanEx_Main.GlAnl_GleisSymbol(10, 10)))
                Assert.Equal(2 * PlanEx_Main.GlSym_AnzGlTyp(0, 0), PlanEx_Main.GlAnl_AnzGleiseAkt)
            End Sub)
    End Sub

    <Fact>
    Public Sub E10_E11_ZoomenUndPositionsanzeige()
        ImEditor(
            Sub(f)
                Dim Start = PlanEx_Main.ZoomStufe
                Dim Bild = Programm.Steuerelement(Of PictureBox)(f, "PictureBox8")
                Try
                    Setzen(f, 0, 5, 5)
                    ' PictureBox6 zooms in up to level 3 and PictureBox5 zooms out down to 0. At
                    ' level 3 a square is 51 pixels and the plan 101 × 51 = 5151 pixels wide; at
                    ' level 0 the figures are 12 and 1212.
                    While PlanEx_Main.ZoomStufe < 3
                        Programm.Klicken(f, "PictureBox6")
                    End While
                    Assert.Equal(51, CInt(PlanEx_Main.GrPlanQua))
                    Assert.Equal(5151, Bild.Width)
                    ' the drawn plan picture is 32-bit: Mono paints a 24-bit one black
                    Assert.Equal(32, Drawing.Image.GetPixelFormatSize(Bild.Image.PixelFormat))
                    ' A further zoom-in click at level 3 leaves the level at 3.
                    Programm.Klicken(f, "PictureBox6")
                    Assert.Equal(3, CInt(PlanEx_Main.ZoomStufe))
                    While PlanEx_Main.ZoomStufe > 0
                        Programm.Klicken(f, "PictureBox5")
                    End While
                    Assert.Equal(12, CInt(PlanEx_Main.GrPlanQua))
                    Assert.Equal(1212, Bild.Width)
                    Assert.Equal(0, CInt(PlanEx_Main.GlAnl_GleisSymbol(5, 5)))

                    ' At 12 pixels a square, pixel 147 falls in square 12 and pixel 411 in square
                    ' 34.
                    GetType(Control).GetMethod("OnMouseMove", Alle).Invoke(Bild, {New MouseEventArgs(MouseButtons.None, 0, 12 * 12 + 3, 34 * 12 + 3, 0)})
                    Assert.Equal("012", Text(f, "TextBox9"))
                    Assert.Equal("034", Text(f, "TextBox10"))
                    ' dragged with the button held beyond the left and the top edge
                    GetType(Control).GetMethod("OnMouseMove", Alle).Invoke(Bild, {New MouseEventArgs(MouseButtons.Left, 0, -2 * 12, 5 * 12, 0)})
                    Assert.Equal("005", Text(f, "TextBox10"))
                    GetType(Control).GetMethod("OnMouseMove", Alle).Invoke(Bild, {New MouseEventArgs(MouseButtons.Left, 0, 7 * 12, -2 * 12, 0)})
                    Assert.Equal("007", Text(f, "TextBox9"))
                Finally
                    ' The zoom level is a global, so it is restored here even on failure; the loop
                    ' ends at level 0, so it climbs back to Start.
                    While PlanEx_Main.ZoomStufe < Start
                        Programm.Klicken(f, "PictureBox6")
                    End While
                End Try
            End Sub)
    End Sub

#End Region

#Region "Neue Anlage (Form2_EditNeu)"

    <Fact>
    Public Sub E12_NeueAnlageUebernehmen()
        ImEditor(
            Sub(f)
                Setzen(f, 0, 10, 10)
                ' Answer 2 to F-C01-P2600 lets the new layout replace the current plan; afterwards
                ' 10, 10 is empty.
                Programm.MeldungsAntwort("F-C01-P2600") = 2
                Antwort(Of Form2_EditNeu)(
                    Sub(d)
                        Programm.Steuerelement(Of TextBox)(d, "TextBox1").Text = "Bahnhof"
                        Programm.Steuerelement(Of TextBox)(d, "TextBox9").Text = "Gleis Holz"
                        ' After Button4, with "Gleis Holz" in TextBox9, the style starts with
                        ' "Gleis Holzschwellen" and has id 102.
                        Programm.Klicken(d, "Button4")
                        ' The text "1,25" ends up as GlAnl_GlHoehe 125, and RadioButton5 ends up
                        ' as BauAuspraegung 1.
                        Programm.Steuerelement(Of TextBox)(d, "TextBox3").Text = "1,25"
                        Programm.Steuerelement(Of RadioButton)(d, "RadioButton5").Checked = True
                        Dim Signal = Programm.Steuerelement(Of ComboBox)(d, "ComboBox2")
                        Signal.SelectedIndex = Signal.Items.IndexOf("HP012_Licht")
                        Programm.Klicken(d, "Button1")
                    End Sub)
                Programm.Klicken(f, "NeuePlanExAnlageToolStripMenuItem")
                Assert.Equal(New String() {"F-C01-P2600", "H-F02-PB001"}, Programm.Meldungen.ToArray)
                Assert.Equal("Bahnhof", PlanEx_Main.GlAnl_Name)
                Assert.Equal("Bahnhof", Text(f, "GroupBox4"))
                Assert.Equal(255, CInt(PlanEx_Main.GlAnl_GleisSymbol(10, 10)))
                Assert.StartsWith("Gleis Holzschwellen", PlanEx_Main.GlAnl_Stil)
                Assert.Equal("102", PlanEx_Main.GlAnl_StilId.Trim)
                Assert.Equal(PlanEx_Main.GlAnl_Stil, Text(f, "TextBox8"))
                Assert.Equal(125, CInt(PlanEx_Main.GlAnl_GlHoehe))
                Assert.Equal(1, CInt(PlanEx_Main.BauAuspraegung))
                Assert.Equal("HP012_Licht", PlanEx_Main.SigName_E)
                Assert.False(PlanEx_Main.KzSymbolFehler)
            End Sub)
    End Sub

    ''' <summary>Field checks fall back to values inside their own limits; a corrected value is taken over with the next click.</summary>
    <Fact>
    Public Sub N7_FeldpruefungenUndKorrektur()
        ImEditor(
            Sub(f)
                Antwort(Of Form2_EditNeu)(
                    Sub(d)
                        ' Each out-of-range value is replaced by one inside that field's own
                        ' limits: 50 for the platform length is raised into 100..1000, and 1000 in
                        ' TextBox7 is cut to 101 times Gleis_Abstand.
                        Programm.Steuerelement(Of TextBox)(d, "TextBox4").Text = "50"
                        Pruefen(d, "TextBox4")
                        Dim Bahnsteig = CDec(Text(d, "TextBox4"))
                        Assert.InRange(Bahnsteig, 100D, 1000D)

                        Programm.Steuerelement(Of TextBox)(d, "TextBox7").Text = "1000"
                        Pruefen(d, "TextBox7")
                        Assert.Equal(CDec(Form2_EditNeu.Gleis_Abstand) * 101D, CDec(Text(d, "TextBox7")))
                        ' Fehl_Inserts(1) carries the corrected value into the message text.
                        Assert.Equal(Programm.Steuerelement(Of TextBox)(d, "TextBox7").Text, PlanEx_Main.Fehl_Inserts(1))

                        Programm.Steuerelement(Of TextBox)(d, "TextBox8").Text = "100000"
                        Pruefen(d, "TextBox8")
                        Assert.True(CDec(Text(d, "TextBox8")) <= PlanEx_Main.GlAnl_BreiteMax / 5 * 4)

                        ' a minimum length above 4/5 of the maximum is corrected, the next click takes it over
                        Programm.Steuerelement(Of TextBox)(d, "TextBox6").Text = (CDec(Text(d, "TextBox2")) + 1).ToString
                        Programm.Klicken(d, "Button1")
                        Assert.True(d.Visible)
                        Programm.Klicken(d, "Button1")
                        Assert.False(d.Visible)
                        Assert.Equal(Bahnsteig, CDec(PlanEx_Main.GlAnl_LaengeBahnst))
                    End Sub)
                Programm.Klicken(f, "PictureBox1")
                ' The messages in order: one per field check, then P0100 from the first
                ' Übernehmen, then PB001.
                Assert.Equal(New String() {"E-F02-TB401", "E-F02-TB701", "E-F02-TB801", "E-F02-P0100", "H-F02-PB001"}, Programm.Meldungen.ToArray)
            End Sub)
    End Sub

    ''' <summary>A number box its check refused (here: emptied) is refused by Übernehmen with the same message.</summary>
    <Fact>
    Public Sub N7_UebernehmenMitAbgewiesenemZahlfeld()
        ImEditor(
            Sub(f)
                Antwort(Of Form2_EditNeu)(
                    Sub(d)
                        ' Emptying TextBox2 gives TB200 twice: once from its check and once more
                        ' from Übernehmen, which keeps the dialog open.
                        Programm.Steuerelement(Of TextBox)(d, "TextBox2").Text = ""
                        Pruefen(d, "TextBox2")
                        Programm.Klicken(d, "Button1")
                        Assert.True(d.Visible)
                        Assert.Equal(New String() {"E-F02-TB200", "E-F02-TB200"}, Programm.Meldungen.ToArray)
                        ' Rechnen with a parameter box its check refused: the same message, nothing calculated
                        Dim Abstand = Programm.Steuerelement(Of TextBox)(d, "TextBox10")
                        ' TextBox10_Enter is called first as it would run on focus, before the box
                        ' gets the refused value "x". Rechnen (Button5) then repeats the check's
                        ' TB102 without calculating.
                        GetType(Form2_EditNeu).GetMethod("TextBox10_Enter", Alle).Invoke(d, {Abstand, EventArgs.Empty})
                        Abstand.Text = "x"
                        Pruefen(d, "TextBox10")
                        Programm.Klicken(d, "Button5")
                        Assert.Equal(New String() {"E-F02-TB200", "E-F02-TB200", "E-F02-TB102", "E-F02-TB102"}, Programm.Meldungen.ToArray)
                        ' Button3 is Abbruch; it closes the dialog and takes nothing over.
                        Programm.Klicken(d, "Button3")
                    End Sub)
                Programm.Klicken(f, "PictureBox1")
            End Sub)
    End Sub

    ''' <summary>
    ''' The plan-square tab; Rechnen checks the geometry with P95, Vorschlagen finds values P95
    ''' accepts; Grundstellung and Abbruch.
    ''' </summary>
    <Fact>
    Public Sub N5_RechnenVorschlagenGrundstellungAbbruch()
        ImEditor(
            Sub(f)
                Antwort(Of Form2_EditNeu)(
                    Sub(d)
                        ' plan-square tab: the angle for a wished square length of 30 m
                        Programm.Steuerelement(Of RadioButton)(d, "RadioButton2").Checked = True
                        Programm.Steuerelement(Of TextBox)(d, "TextBox13").Text = "30"
                        Pruefen(d, "TextBox13")
                        Programm.Klicken(d, "Button10")
                        Dim a = CDbl(Form2_EditNeu.Gleis_Abstand)
                        Assert.Equal(Math.Asin(a / Math.Sqrt(900 + a * a)) * 180 / Math.PI, CDbl(Text(d, "TextBox15")), 3)

                        Dim Abstand = Programm.Steuerelement(Of TextBox)(d, "TextBox10")
                        GetType(Form2_EditNeu).GetMethod("TextBox10_Enter", Alle).Invoke(d, {Abstand, EventArgs.Empty})
                        ' Rechnen with the default values passes P95 without any message.
                        Programm.Klicken(d, "Button5")
                        Assert.False(PlanEx_Main.KzSymbolFehler)
                        Assert.Empty(Programm.Meldungen)

                        GetType(Form2_EditNeu).GetMethod("TextBox10_Enter", Alle).Invoke(d, {Abstand, EventArgs.Empty})
                        Abstand.Text = "15"
                        Programm.Steuerelement(Of TextBox)(d, "TextBox11").Text = "3"
                        ' Distance 15 and angle 3 fail P95 with PB500 and set KzSymbolFehler.
                        ' After Button7, Vorschlagen (Button9) finds values P95 accepts and clears
                        ' the flag.
                        Programm.Klicken(d, "Button5")
                        Assert.Equal(New String() {"E-F02-PB500"}, Programm.Meldungen.ToArray)
                        Assert.True(PlanEx_Main.KzSymbolFehler)
                        Programm.Klicken(d, "Button7")
                        Programm.Klicken(d, "Button9")
                        Assert.False(PlanEx_Main.KzSymbolFehler)
                        ' the same failed run from the angle box, Vorschlagen with no direction chosen:
                        ' the sweep runs upward from its lower bound, as after one click
                        Dim Winkel = Programm.Steuerelement(Of TextBox)(d, "TextBox11")
                        Dim Gefunden = Winkel.Text
                        GetType(Form2_EditNeu).GetMethod("TextBox11_Enter", Alle).Invoke(d, {Winkel, EventArgs.Empty})
                        Abstand.Text = "15"
                        Winkel.Text = "3"
                        ' Here Button9 follows the failed run with no Button7 click, and still
                        ' reaches the same angle as the run before.
                        Programm.Klicken(d, "Button5")
                        Programm.Klicken(d, "Button9")
                        Assert.False(PlanEx_Main.KzSymbolFehler)
                        Assert.Equal(Gefunden, Winkel.Text)

                        Programm.Steuerelement(Of TextBox)(d, "TextBox1").Text = "Anders"
                        ' Grundstellung (Button2) restores the defaults, the name "[Neu]" among
                        ' them; Abbruch then leaves GlAnl_Name unchanged.
                        Programm.Klicken(d, "Button2")
                        Assert.Equal("[Neu]", Text(d, "TextBox1"))
                        Programm.Klicken(d, "Button3")
                    End Sub)
                Programm.Klicken(f, "PictureBox1")
                Assert.Equal("[Neu]", PlanEx_Main.GlAnl_Name)
            End Sub)
    End Sub

#End Region

#Region "Dateien"

    ''' <summary>Save as, then open: symbols, orientations, marks and lanterns come back (P56 → P53).</summary>
    <Fact>
    Public Sub E13_E15_SpeichernUnterUndEinlesen()
        ' The files are deleted before and after the test, so an earlier run cannot make
        ' File.Exists pass.
        Dim Datei = Anlagendatei("Rundreise"), Lang = Anlagendatei(New String("L"c, 50))
        File.Delete(Datei)
        File.Delete(Lang)
        ImEditor(
            Sub(f)
                GeradeReihe(f, 10)
                Ausrichten(f, "RadioButton2", "RadioButton4")
                Setzen(f, 3, 10, 12)
                Setzen(f, 0, 11, 12)
                Ausrichten(f, "RadioButton1", "RadioButton3")
                Setzen(f, 3, 12, 12)
                ' Lantern texts are written straight into the global array; there is no editor
                ' control for them here.
                PlanEx_Main.GlAnl_Laterne(11, 10) = "ABAB----"
                ' Copies taken before saving, so the comparison after loading is against the state
                ' the save started from.
                Dim Symbole = CType(PlanEx_Main.GlAnl_GleisSymbol.Clone(), Byte(,))
                Dim Ausrichtungen = CType(PlanEx_Main.GlAnl_Ausrichtung.Clone(), Byte(,))

                ' The dialog answer is registered before the click that opens the dialog;
                ' PictureBox4 is "save as".
                DateiDialog(Datei)
                Programm.Klicken(f, "PictureBox4")
                Assert.True(File.Exists(Datei), String.Join(",", Programm.Meldungen))
                Assert.Equal("Rundreise", PlanEx_Main.GlAnl_Name)
                Assert.False(PlanEx_Main.KzVeraendert)
                ' The marks are copied after the save, since they may differ from those before it;
                ' the load must bring back the saved ones.
                Dim Markierungen = CType(PlanEx_Main.GlAnl_Markiert.Clone(), Byte(,))

                DateiDialog(Datei)
                Programm.Klicken(f, "PlanExAnlageEinlesenToolStripMenuItem")
                Assert.Equal("Rundreise", Text(f, "GroupBox4"))
                ' The 9..13 window covers every placed square plus a ring of empty ones, so an
                ' extra symbol beside the layout would also be caught.
                For x = 9 To 13
                    For y = 9 To 13
                        Assert.Equal(Symbole(x, y), PlanEx_Main.GlAnl_GleisSymbol(x, y))
                        Assert.Equal(Ausrichtungen(x, y), PlanEx_Main.GlAnl_Ausrichtung(x, y))
                        Assert.Equal(Markierungen(x, y), PlanEx_Main.GlAnl_Markiert(x, y))
                    Next
                Next
                Assert.Equal("ABAB----", PlanEx_Main.GlAnl_Laterne(11, 10))
                ' Square 10, 10 got no lantern from the test and comes back with "AAAA----".
                Assert.Equal("AAAA----", PlanEx_Main.GlAnl_Laterne(10, 10))
                Assert.Equal(PlanEx_Main.GlAnl_AnzGleiseAkt.ToString, Text(f, "TextBox6"))

                ' a name over 50 characters is cut to 50
                DateiDialog(Anlagendatei(New String("L"c, 60)))
                Programm.Klicken(f, "PictureBox4")
                Assert.Equal(New String("L"c, 50), PlanEx_Main.GlAnl_Name)
                Assert.True(File.Exists(Lang))
            End Sub)
        File.Delete(Datei)
        File.Delete(Lang)
    End Sub

    ''' <summary>Save (menu) writes Anlagen_20\&lt;Name&gt;.plx after the plan check; an error list in Form7 stops it.</summary>
    <Fact>
    Public Sub E14_SpeichernNachPlanpruefung()
        ' Save from the menu uses the layout's name, so the new layout is written to "[Neu].plx".
        Dim Datei = Anlagendatei("[Neu]")
        File.Delete(Datei)
        ImEditor(
            Sub(f)
                ' A single straight has two open ends. The plan check lists them in Form7, as
                ' finding Nr.002 here, and the file is not written.
                Setzen(f, 0, 10, 10)
                Dim Liste As String() = Nothing
                Antwort(Of Form7)(
                    Sub(d)
                        Liste = Programm.Steuerelement(Of ListBox)(d, "ListBox1").Items.Cast(Of String).ToArray
                        Assert.Equal("H-C01-P5201", Text(d, "TextBox1"))
                        Programm.Klicken(d, "Button1")
                    End Sub)
                Programm.Klicken(f, "PlanExAnlageSpeichernToolStripMenuItem")
                Assert.StartsWith("Nr.002;X=010;Y=010;Nicht angeschlossenes, westliches", Liste(0))
                Assert.False(File.Exists(Datei))

                ' A second straight joins the first into a pair the check accepts: the file is
                ' written, H-C01-P5100 reported, and the square appears as
                ' "GleisSymbol=X=011,Y=010,Sym=00".
                Setzen(f, 0, 11, 10)
                Programm.Klicken(f, "PlanExAnlageSpeichernToolStripMenuItem")
                Assert.True(File.Exists(Datei))
                Assert.Contains("H-C01-P5100", Programm.Meldungen)
                Assert.Contains("GleisSymbol=X=011,Y=010,Sym=00", File.ReadAllText(Datei))

                ' more findings than the list's 101 slots (60 lone tracks, two ends each): a full list
                File.Delete(Datei)
                ' Writing the array directly places 60 lone tracks without the editor's column
                ' checks, giving 120 open ends, more than the list holds.
                For y = 20 To 79
                    PlanEx_Main.GlAnl_GleisSymbol(30, y) = 0
                Next
                Antwort(Of Form7)(
                    Sub(d)
                        Liste = Programm.Steuerelement(Of ListBox)(d, "ListBox1").Items.Cast(Of String).ToArray
                        Programm.Klicken(d, "Button1")
                    End Sub)
                Programm.Klicken(f, "PlanExAnlageSpeichernToolStripMenuItem")
                Assert.Equal(101, Liste.Length)
                Assert.False(File.Exists(Datei))
            End Sub)
        File.Delete(Datei)
    End Sub

    ''' <summary>P61 (run by every save) numbers each block from its first occupied row, also row 0.</summary>
    <Fact>
    Public Sub E14_GleisNumerierung_ZeileNullUndTrennerAmRechtenRand()
        ImEditor(
            Sub(f)
                Ausrichten(f, "RadioButton1", "RadioButton3")
                ' Two straights at rows 0 and 1 of column 10 are numbered from 1, the second after
                ' the first one's GlSym_AnzGlTyp(0, 0) pieces, so row 0 is not skipped.
                Setzen(f, 0, 10, 0)
                Setzen(f, 0, 10, 1)
                PlanEx_Main.P61_EinzelGleisNumerierung()
                Assert.Equal(1, CInt(PlanEx_Main.GlAnl_GleisNummer(10, 0)))
                Assert.Equal(1 + PlanEx_Main.GlSym_AnzGlTyp(0, 0), CInt(PlanEx_Main.GlAnl_GleisNummer(10, 1)))
                ' a separator in the rightmost column leaves the last block empty: rows 0 to 0
                Setzen(f, 13, 11, 0)
                PlanEx_Main.P61_EinzelGleisNumerierung()
                Dim n = PlanEx_Main.AnzBl
                Assert.True(PlanEx_Main.GleisTeilY_High(n) >= PlanEx_Main.GleisTeilY_Low(n))
            End Sub)
    End Sub

    ''' <summary>P52's kinds of errors, each from a small layout, as Form7 lists them.</summary>
    <Theory>
    <InlineData(1, "0:10,10 0:11,10 0:12,10 14:11,12")>
    <InlineData(2, "0:10,10")>
    <InlineData(4, "2:10,0")>
    <InlineData(6, "3:0,10")>
    <InlineData(8, "0:10,10 2:11,10 0:12,10")>
    <InlineData(9, "3/2:10,10 2:11,10")>
    <InlineData(10, "14:10,10 14:11,10")>
    <InlineData(11, "12:1,10")>
    Public Sub P52_FehlerArtenInForm7(Art As Integer, Plan As String)
        ImEditor(
            Sub(f)
                ' Each part reads "symbol[/orientation]:x,y", with orientation 0 when omitted;
                ' "3/2:10,10" puts symbol 3 in orientation 2 on square 10, 10. Writing the arrays
                ' directly allows layouts the editor would refuse, such as two platforms side by
                ' side (Art 10).
                For Each Teil In Plan.Split(" "c)
                    Dim Symbol = Teil.Split(":"c)(0).Split("/"c)
                    Dim Ort = Teil.Split(":"c)(1).Split(","c)
                    PlanEx_Main.GlAnl_GleisSymbol(CInt(Ort(0)), CInt(Ort(1))) = CByte(Symbol(0))
                    PlanEx_Main.GlAnl_Ausrichtung(CInt(Ort(0)), CInt(Ort(1))) = CByte(If(Symbol.Length > 1, Symbol(1), "0"))
                Next
                Dim Liste As String() = Nothing
                Antwort(Of Form7)(
                    Sub(d)
                        Liste = Programm.Steuerelement(Of ListBox)(d, "ListBox1").Items.Cast(Of String).ToArray
                        d.Close()
                    End Sub)
                ' P52 is called directly, not through a save. KzSaveStop must be set, and Form7's
                ' list must hold an entry starting with the three-digit kind, such as "Nr.008;"
                ' for Art 8.
                PlanEx_Main.P52_AnlagenValidierung(f)
                Assert.True(PlanEx_Main.KzSaveStop)
                Assert.Contains(Liste, Function(z) z.StartsWith("Nr." & Art.ToString("000") & ";"))
            End Sub)
    End Sub

#End Region

#Region "Beenden, Wechsel, Details, Einstellungen, Hilfe"

    ''' <summary>
    ''' The menu Beenden asks before unsaved edits are dropped; a second session in the same main
    ''' window opens with the loaded layout and asks again, and "Ja" with a failing plan check
    ''' keeps the layout.
    ''' </summary>
    <Fact>
    Public Sub E16_E01_ZweiteSitzungMitAnlageFragtVorDemSchliessen()
        Dim Datei = Anlagendatei("[Neu]")
        MitHauptfenster(
            Sub(h)
                ' Answer 2 to the unsaved-edits question drops the edits: the straight added after
                ' the save at 20, 20 is gone once the editor is closed.
                Programm.MeldungsAntwort("F-F01-P9900") = 2
                Oeffnen(h,
                    Sub(f)
                        GeradeReihe(f, 10)
                        Programm.Klicken(f, "PlanExAnlageSpeichernToolStripMenuItem")
                        Setzen(f, 0, 20, 20)
                        Programm.Klicken(f, "BeendenToolStripMenuItem")
                        Assert.False(f.Visible)
                    End Sub)
                Assert.Equal(1, Programm.Meldungen.Where(Function(m) m = "F-F01-P9900").Count())
                Assert.Equal(255, CInt(PlanEx_Main.GlAnl_GleisSymbol(20, 20)))

                ' P53 reloads the saved file into the globals, as if the main window already had a
                ' layout, and the second editor session must open with it.
                PlanEx_Main.P53_AnlagenLaden(Datei, "F01")
                PlanEx_Main.KzVeraendert = False
                ' This time the answer is 1 ("Ja"). The close then saves, the plan check finds the
                ' lone straight at 20, 20, Form7 is shown, and the file keeps its previous
                ' content.
                Programm.MeldungsAntwort("F-F01-P9900") = 1
                Dim Fehlerliste As Boolean
                Oeffnen(h,
                    Sub(f)
                        Assert.Equal("[Neu]", Text(f, "GroupBox4"))
                        Assert.Equal(0, CInt(PlanEx_Main.GlAnl_GleisSymbol(11, 10)))
                        Assert.Equal(PlanEx_Main.GlAnl_AnzGleiseAkt.ToString, Text(f, "TextBox6"))
                        Setzen(f, 0, 20, 20)
                        Antwort(Of Form7)(
                            Sub(d)
                                Fehlerliste = True
                                d.Close()
                            End Sub)
                        ' Closing the form directly, not through the menu, also asks the question,
                        ' which makes the count 2.
                        f.Close()
                    End Sub)
                Assert.Equal(2, Programm.Meldungen.Where(Function(m) m = "F-F01-P9900").Count())
                ' "Ja" with a plan that fails the check saves nothing and keeps the layout
                Assert.True(Fehlerliste)
                Assert.DoesNotContain("X=020,Y=020", File.ReadAllText(Datei))
                Assert.Equal(0, CInt(PlanEx_Main.GlAnl_GleisSymbol(20, 20)))
            End Sub)
        File.Delete(Datei)
    End Sub

    ''' <summary>Beenden with unsaved edits and a failing plan check: "Ja" is asked once, the list shown once.</summary>
    <Fact>
    Public Sub E16_BeendenMitFehlerhafterAnlageFragtEinmal()
        ImEditor(
            Sub(f)
                Setzen(f, 0, 10, 10)
                Programm.MeldungsAntwort("F-F01-P9900") = 1
                Dim Listen As Integer
                ' Two Form7 answers are set up, so a second list would be answered as well and
                ' show in the count; Listen = 1 proves the list appeared only once.
                Programm.DialogSchliessen(Of Form7)(Sub(d) Listen += 1)
                Programm.DialogSchliessen(Of Form7)(Sub(d) Listen += 1)
                Programm.Klicken(f, "BeendenToolStripMenuItem")
                Assert.False(f.Visible)
                Assert.Equal(1, Programm.Meldungen.Where(Function(m) m = "F-F01-P9900").Count())
                Assert.Equal(1, Listen)
            End Sub)
    End Sub

    ''' <summary>The switch saves first; a plan with errors stays in the editor, a valid one goes on to the duty plan.</summary>
    <Fact>
    Public Sub E17_WechselZumDienstplan()
        Dim Datei = Anlagendatei("[Neu]")
        File.Delete(Datei)
        Dim Dienstplan As Boolean
        MitHauptfenster(
            Sub(h)
                ' The duty-plan answer is set before the editor opens, since Form8 appears only
                ' after the switch from within the editor.
                Antwort(Of Form8_DienstPlan)(
                    Sub(d)
                        Dienstplan = True
                        Assert.Equal("[Neu]", PlanEx_Main.GlAnl_Name)
                        Assert.Equal(0, CInt(PlanEx_Main.GlAnl_GleisSymbol(11, 10)))
                        d.Close()
                    End Sub)
                Oeffnen(h,
                    Sub(f)
                        Setzen(f, 0, 10, 10)
                        ' With one lone straight the switch stops at the plan check. After its
                        ' list is closed the editor stays open and no file is written.
                        Antwort(Of Form7)(Sub(d) d.Close())
                        Programm.Klicken(f, "Button13")
                        Assert.True(f.Visible)
                        Assert.False(File.Exists(Datei))
                        Setzen(f, 0, 11, 10)
                        ' With the pair connected, the switch saves "[Neu].plx" and goes on to
                        ' Form8_DienstPlan, which sees the saved layout.
                        Programm.Klicken(f, "Button13")
                    End Sub)
            End Sub)
        Assert.True(Dienstplan)
        Assert.True(File.Exists(Datei))
        File.Delete(Datei)
    End Sub

    <Fact>
    Public Sub E18_DetailAnzeigeMitBauplanUndWeiche()
        ImEditor(
            Sub(f)
                ' Symbol 4 is the one Form32 reports as "Weiche Nr.". With detail view on, a left
                ' click on its square opens Form13 and places nothing.
                Setzen(f, 4, 30, 30)
                Programm.Klicken(f, "DetailAnzeigeEinschaltenToolStripMenuItem")
                Assert.Equal("Detail-Anzeige ist eingeschaltet", Text(f, "GroupBox4"))
                Dim Bauplan As Drawing.Image = Nothing, Weiche As String = Nothing
                Antwort(Of Form13)(
                    Sub(d)
                        ' The nested answers are registered inside Form13's answer, each just
                        ' before the button that opens its dialog: Button2 opens Form14 with the
                        ' build plan, Button3 opens Form32.
                        Antwort(Of Form14)(
                            Sub(b)
                                Bauplan = Programm.Steuerelement(Of PictureBox)(b, "PictureBox1").Image
                                b.Close()
                            End Sub)
                        Programm.Klicken(d, "Button2")
                        Antwort(Of Form32)(
                            Sub(w)
                                Weiche = Text(w, "Label1")
                                w.Close()
                            End Sub)
                        Programm.Klicken(d, "Button3")
                        d.Close()
                    End Sub)
                Maus(f, 30, 30)
                Assert.NotNull(Bauplan)
                Assert.StartsWith("Weiche Nr.", Weiche)
                Programm.Klicken(f, "DetailAnzeigeAusschaltenToolStripMenuItem")
                Assert.Equal("[Neu]", Text(f, "GroupBox4"))
            End Sub)
    End Sub

    <Fact>
    Public Sub E19_ProgrammEinstellungenSchreibenParameterDatei()
        ' The parameter file and the Vor_LgBahnst global are saved first and restored in Finally,
        ' whatever the test outcome.
        Dim Datei = Path.Combine(Application.StartupPath, "Einstellungen", "Parameter_20.txt")
        Dim Vorher = File.ReadAllText(Datei)
        Dim Laenge = PlanEx_Main.Vor_LgBahnst
        Try
            ImEditor(
                Sub(f)
                    Antwort(Of Form5)(
                        Sub(d)
                            Programm.Steuerelement(Of TextBox)(d, "TextBox7").Text = "300"
                            Programm.Klicken(d, "Button1")
                        End Sub)
                    Programm.Klicken(f, "ProgrammEinstellungenToolStripMenuItem")
                End Sub)
            Assert.Equal(300, CInt(PlanEx_Main.Vor_LgBahnst))
            Dim Neu = File.ReadAllLines(Datei)
            ' The changed value is written in place: the line count is unchanged, so lines are
            ' rewritten, not appended.
            Assert.Contains(Neu, Function(z) z.StartsWith("LgBahnst=300  Länge"))
            Assert.Contains(Neu, Function(z) z.StartsWith("PathPlanEx="))
            Assert.Equal(Vorher.Split(ChrW(10)).Length, File.ReadAllText(Datei).Split(ChrW(10)).Length)
        Finally
            File.WriteAllText(Datei, Vorher)
            PlanEx_Main.Vor_LgBahnst = Laenge
        End Try
    End Sub

    <Fact>
    Public Sub E20_E22_HilfeInfoUndLinks()
        Dim Reader = PlanEx_Main.Pfad_PDF, Link = PlanEx_Main.Pfad_DarkTr
        Try
            ImEditor(
                Sub(f)
                    ' A reader path that does not exist gives E-C01-P9200. /bin/true starts and
                    ' exits at once, so the manual adds no second message.
                    PlanEx_Main.Pfad_PDF = "/kein/Reader"
                    Programm.Klicken(f, "KurzanleitungToolStripMenuItem")
                    Assert.Equal(New String() {"E-C01-P9200"}, Programm.Meldungen.ToArray)
                    PlanEx_Main.Pfad_PDF = "/bin/true"
                    Programm.Klicken(f, "HandbuchToolStripMenuItem")
                    Assert.Single(Programm.Meldungen)

                    Dim Info As Boolean
                    Antwort(Of Form22)(
                        Sub(d)
                            Info = True
                            d.Close()
                        End Sub)
                    Programm.Klicken(f, "InfoToolStripMenuItem")
                    Assert.True(Info)

                    ' No assert follows; the link started with /bin/true only has to run without
                    ' an exception or message box stopping the test.
                    PlanEx_Main.Pfad_DarkTr = "/bin/true"
                    Programm.Klicken(f, "DarkTrainToolStripMenuItem")
                End Sub)
        Finally
            PlanEx_Main.Pfad_PDF = Reader
            PlanEx_Main.Pfad_DarkTr = Link
        End Try
    End Sub

#End Region

End Class
