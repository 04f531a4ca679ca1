Imports System.Reflection
Imports System.Xml.Linq

''' <summary>
''' Automatik (Form12_Automatic and its dialogs Form17-20, 24, 26): its jobs A1-A13 from the main window
''' on the sample layout (tests/PLX271.Tests/Daten/Beispiel_Export.plx) and the stand-in EEP layout
''' (stubs/EEP/Anlagen/Beispiel.anl3), then the rules the build rests on, through the form's own procedures.
''' </summary>
<Collection("Programm")>
Public Class AutomatikTests

    ''' <summary>
    ''' Binding flags covering instance, static, public and non-public members, so reflection
    ''' reaches the forms' private fields and their protected event raisers such as OnValidating and
    ''' OnMouseLeave.
    ''' </summary>
    Private Const Alle = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>
    ''' Looks the field up on the runtime type of Objekt. GetField returns Nothing for a name that
    ''' does not exist, and SetValue on Nothing then throws, so a misspelt or renamed field fails
    ''' the test rather than being skipped.
    ''' </summary>
    Private Shared Sub Setzen(Objekt As Object, Name As String, Wert As Object)
        Objekt.GetType().GetField(Name, Alle).SetValue(Objekt, Wert)
    End Sub

    ''' <summary>
    ''' Every file goes into one shared temp folder. CreateDirectory does nothing if the folder
    ''' already exists, and WriteAllText replaces an earlier file of the same name, so a test that
    ''' reuses a name always reads what it just wrote. With empty Inhalt the file only supplies a
    ''' path and a folder, as in the P60 and P19 tests.
    ''' </summary>
    Private Shared Function Datei(Name As String, Inhalt As String) As String
        Dim Ordner = Path.Combine(Path.GetTempPath(), "plx271-automatik")
        Directory.CreateDirectory(Ordner)
        Dim Voll = Path.Combine(Ordner, Name)
        File.WriteAllText(Voll, Inhalt)
        Return Voll
    End Function

    ''' <summary>A track of style 101 whose Pos z carries the PlanEx code (P21).</summary>
    Private Shared Function Gleis(Id As Integer, Z As String, Optional Innen As String = "") As String
        ' GleisID and Key_Id both receive Id. For example, Gleis(4, "-2000.3") gives GleisID 4 and
        ' Key_Id 4 at x 100, y 200. Innen is placed after Charakteristik, inside the track.
        Return "<Gleis GleisID=""" & Id & """ stil=""101"" Key_Id=""" & Id & """><Dreibein><Vektor x=""100.0"" y=""200.0"" z=""" & Z &
               """>Pos</Vektor></Dreibein><Charakteristik Laenge=""2000"" />" & Innen & "</Gleis>"
    End Function

    ''' <summary>
    ''' PlanEx_Main's Tak_ arrays are shared by all tests. Besides the five given fields, this
    ''' resets route, filter, EEP contact target and both condition fields, so values left in a row
    ''' by an earlier test do not leak into this one. Tak_Index is not touched here; tests that need
    ''' it set it themselves.
    ''' </summary>
    Private Shared Sub TakEintrag(i As Short, Typ As Char, ZielTyp As Char, ZielNr As Short, ZielAdresse As Short, Funktion As Char)
        PlanEx_Main.Tak_Typ(i) = Typ : PlanEx_Main.Tak_ZielTyp(i) = ZielTyp : PlanEx_Main.Tak_ZielNr(i) = ZielNr
        PlanEx_Main.Tak_ZielAdresse(i) = ZielAdresse : PlanEx_Main.Tak_Funktion(i) = Funktion
        PlanEx_Main.Tak_Route(i) = "" : PlanEx_Main.Tak_Filter(i) = "" : PlanEx_Main.Tak_EEPKontaktZiel(i) = 0
        PlanEx_Main.Tak_BedSchaltNr(i) = 0 : PlanEx_Main.Tak_BedValue(i) = 0
    End Sub

    ''' <summary>
    ''' The procedure tests build paths as Pfad_PlanEx &amp; "TempFile/...". That only works if the
    ''' path ends in a separator, which is why one is appended here. A path that was set earlier is
    ''' kept unchanged.
    ''' </summary>
    Private Shared Sub PlanExPfad()
        If PlanEx_Main.Pfad_PlanEx = "" Then PlanEx_Main.Pfad_PlanEx = Application.StartupPath & Path.DirectorySeparatorChar
    End Sub

    ''' <summary>
    ''' Starts the program behind the licence, runs Vorher with the main window, then opens
    ''' Automatik from the main window (menu or picture) and runs Aktion on it.
    ''' </summary>
    Private Shared Sub Automatik(Aktion As Action(Of Form3_Main, Form12_Automatic), Optional Einstieg As String = "AutomatikAktivierenToolStripMenuItem",
                                 Optional Vorher As Action(Of Form3_Main) = Nothing)
        ' Everything runs inside Programm.Ausfuehren. The Finally block undoes each global change
        ' this method makes: main window, sTest, both GBS flags and the key file. The next test
        ' therefore starts from the same shared state even when Vorher or Aktion throws.
        Programm.Ausfuehren(
            Sub()
                Programm.Zuruecksetzen()
                Programm.Schluesseldatei("kein Schluessel")
                PlanEx_Main.sTest = True
                ' The main window returned here is the one passed to both Vorher and Oeffnen. A
                ' Vorher that calls Oeffnen itself therefore opens Automatik a first time on the
                ' same window. The second opening then sees whatever plan, EEP layout or build the
                ' first one left behind.
                Dim Haupt = StartTests.Starten()
                Try
                    If Vorher IsNot Nothing Then Vorher(Haupt)
                    Oeffnen(Haupt, Aktion, Einstieg)
                Finally
                    ' Aktion may already have closed and disposed the main window, so Close is
                    ' only called while it still exists.
                    If Not Haupt.IsDisposed Then Haupt.Close()
                    Programm.Freigeben(Haupt)
                    PlanEx_Main.sTest = False
                    PlanEx_Main.GBS_Verfuegbar = False
                    PlanEx_Main.GBS_Gewuenscht = False
                    Programm.Schluesseldatei(Nothing)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Opens Automatik from the main window and runs Aktion from its own message loop, so that the
    ''' dialogs Aktion opens are answered too; Automatik is closed afterwards if Aktion left it open.
    ''' </summary>
    Private Shared Sub Oeffnen(Haupt As Form3_Main, Aktion As Action(Of Form3_Main, Form12_Automatic), Optional Einstieg As String = "AutomatikAktivierenToolStripMenuItem")
        ' Aktion runs inside a BeginInvoke callback, where a throw would not reach this method. It
        ' is therefore kept in Fehler and rethrown at the end.
        Dim Fehler As Exception = Nothing
        Dim Geoeffnet = False
        ' The handler does not run Aktion directly. It queues Aktion with BeginInvoke, so the
        ' handler returns first and Aktion starts once the form processes its message queue.
        Programm.Dialog(Of Form12_Automatic)(
            Sub(f)
                Geoeffnet = True
                f.BeginInvoke(New MethodInvoker(
                    Sub()
                        Try
                            Aktion(Haupt, f)
                        Catch ex As Exception
                            Fehler = ex
                        Finally
                            ' Closing the form in Finally means a failed Aktion cannot leave
                            ' Automatik open. A form that Aktion has already hidden, for example
                            ' through Beenden or after A-F12-BU200, is left alone.
                            If f.Visible Then f.Close()
                        End Try
                    End Sub))
            End Sub)
        ' Cleared before the click, so an error that ImDialog recorded for an earlier dialog
        ' cannot fail this opening.
        DialogFehler = Nothing
        Programm.Klicken(Haupt, Einstieg)
        ' Checked straight after the click. A click that did not open Automatik fails here,
        ' instead of passing with Aktion never run.
        Assert.True(Geoeffnet)
        ' An exception from Aktion itself takes precedence. An error caught inside a nested
        ' ImDialog is reported only when Aktion itself completed without one.
        If Fehler Is Nothing Then Fehler = DialogFehler
        ' ExceptionDispatchInfo rethrows with the original stack trace, so the failure points into
        ' Aktion rather than to this line.
        If Fehler IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Fehler).Throw()
    End Sub

    ''' <summary>
    ''' Written by ImDialog's callback, which cannot return a value, and read and cleared by
    ''' Oeffnen. As a shared field it outlives a test, which is why Oeffnen resets it before each
    ''' opening.
    ''' </summary>
    Private Shared DialogFehler As Exception

    ''' <summary>
    ''' Like Programm.Dialog, but runs Aktion from the dialog's own message loop, so that the
    ''' dialogs it opens are answered too; an exception closes the dialog and fails the test.
    ''' </summary>
    Private Shared Sub ImDialog(Of T As Form)(Aktion As Action(Of T))
        ' Unlike Oeffnen, nothing here closes the dialog once Aktion succeeds, so Aktion must
        ' leave the dialog through its own buttons. Only an exception closes it; the exception is
        ' recorded in DialogFehler instead of being thrown.
        Programm.Dialog(Of T)(
            Sub(f) f.BeginInvoke(New MethodInvoker(
                Sub()
                    Try
                        Aktion(f)
                    Catch ex As Exception
                        DialogFehler = ex
                        f.Close()
                    End Try
                End Sub)))
    End Sub

    ''' <summary>A program that writes its first argument into a protocol file: stands for the PDF reader and the browser.</summary>
    Private Shared Function Protokollant(Protokoll As String) As String
        ' The script lives at a fixed temp path and appends its first argument, plus a newline, to
        ' Protokoll. When it is called without an argument, echo writes an empty line. A10 relies
        ' on this to tell the link calls apart from the manuals. Running the script needs a Unix
        ' shell and the chmod program.
        Dim Skript = Path.Combine(Path.GetTempPath(), "plx271-automatik-aufruf.sh")
        File.WriteAllText(Skript, "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & Protokoll & """" & vbLf)
        Process.Start("chmod", "+x " & Skript).WaitForExit()
        ' The old protocol is removed so that only this test's calls are counted. File.Delete does
        ' not throw if the file is absent.
        File.Delete(Protokoll)
        Return Skript
    End Function

    ''' <summary>The exported sample layout (tests/PLX271.Tests/Daten), copied to Anlagen_20 where the dialog starts.</summary>
    Private Const Plan = "Beispiel_Export"

    ''' <summary>
    ''' The copy is made again, with overwrite, on every call. Each load therefore starts from the
    ''' unchanged sample, even if an earlier build or test wrote to the copy in Anlagen_20.
    ''' </summary>
    Private Shared Function PlanDatei() As String
        Dim Ziel = Path.Combine(Application.StartupPath, "Anlagen_20", Plan & ".plx")
        File.Copy(Path.Combine(Application.StartupPath, "Daten", Plan & ".plx"), Ziel, True)
        Return Ziel
    End Function

    ''' <summary>The stand-in EEP layout (stubs/EEP/Anlagen) in the test's copy of the EEP tree.</summary>
    Private Shared Function EEPAnlage(Name As String) As String
        ' Only builds the path and does not check that the file exists. A7 relies on this for
        ' Beispiel_Neu, which exists only after a build has written it.
        Return Path.Combine(Programm.EEP, "Anlagen", Name & ".anl3")
    End Function

    ''' <summary>A1 as the user does it: Button1 (or the menu) and the sample layout in the file dialog.</summary>
    Private Shared Sub PlanLaden(F12 As Form12_Automatic, Optional Einstieg As String = "Button1")
        ' The file dialog's answer has to be in place before the click, because the click is what
        ' shows the dialog.
        DateiWaehlen(Programm.Steuerelement(Of OpenFileDialog)(F12, "OpenFileDialog1"), PlanDatei())
        Programm.Klicken(F12, Einstieg)
    End Sub

    ''' <summary>A2 as the user does it: Button2 and the stand-in EEP layout.</summary>
    Private Shared Sub EEPAnlageWaehlen(F12 As Form12_Automatic, Anlage As String)
        ' Same order as in PlanLaden: first the dialog answer, then the click that shows the
        ' dialog.
        DateiWaehlen(Programm.Steuerelement(Of OpenFileDialog)(F12, "OpenFileDialog2"), Anlage)
        Programm.Klicken(F12, "Button2")
    End Sub

    ''' <summary>A1, A2 and A7 as the user does them: the sample layout, the stand-in EEP layout, the green button.</summary>
    Private Shared Sub Einbauen(F12 As Form12_Automatic)
        ' Plan first, then EEP layout, then the build on Button5. A8 uses this from Vorher so that
        ' Beispiel_Neu exists before the second opening.
        PlanLaden(F12)
        EEPAnlageWaehlen(F12, EEPAnlage("Beispiel"))
        ' behind the licence the build runs as without the test switch (P96 included)
        PlanEx_Main.sTest = False
        Programm.Klicken(F12, "Button5")
    End Sub

    <Fact>
    Public Sub A1_AnlageEinlesen_ZeigtDenSchaltplan_MenueWieButton1()
        Automatik(
            Sub(Haupt, F12)
                ' before a plan is read the build refuses
                Programm.Klicken(F12, "Button5")
                ' Button5 is the build. Before any plan has been read it gives only A-F12-BU500.
                Assert.Equal({"A-F12-BU500"}, Programm.Meldungen)
                Programm.Zuruecksetzen()
                ' Turned on so that the loads below take the GBS branch whose results, KzAusricht
                ' and GBS_HoeheOben, are checked.
                PlanEx_Main.GBS_Gewuenscht = True
                Dim Zeilen As New List(Of String)
                For Each Einstieg In {"Button1", "AnlageEinlesenToolStripMenuItem"}
                    ' Reset to zero before every load, so the assertion sees the height computed
                    ' by this pass and not the one left by the Button1 pass.
                    Setzen(F12, "GBS_HoeheOben", 0.0F)
                    PlanLaden(F12, Einstieg)
                    Assert.Equal("Schaltplan der Anlage Beispiel", Programm.Steuerelement(Of GroupBox)(F12, "GroupBox4").Text)
                    Assert.True(Programm.Steuerelement(Of Boolean)(F12, "KzAusricht"))
                    ' Float equality, so the form must produce exactly (GBS_AnzZeilen + 2) times
                    ' 173.20508 plus GBS_Hoehe.
                    Assert.Equal((PlanEx_Main.GBS_AnzZeilen + 2) * 173.20508F + PlanEx_Main.GBS_Hoehe, Programm.Steuerelement(Of Single)(F12, "GBS_HoeheOben"))
                    ' Each ListView row becomes its subitem texts joined by spaces, with NUL
                    ' characters removed. The rows are then joined with semicolons so that both
                    ' passes can be compared as a single string.
                    Zeilen.Add(String.Join(";", Programm.Steuerelement(Of ListView)(F12, "ListView1").Items.Cast(Of ListViewItem).Select(
                        Function(z) String.Join(" ", z.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text.Replace(vbNullChar, ""))))))
                Next
                ' one row per line with one target; line 2 (C to D or F) with a summary row and a row per target
                Assert.Equal("001 A C 1 ***** nein 5 nein ;002 C  1 ***** nein 5 nein siehe Ziel-Zeilen;002 C D       2(M);" &
                             "002 C F       2(S);003 D B 1 ***** nein 5 nein ;004 F B 1 ***** nein 5 nein ", Zeilen(0))
                ' The menu entry must yield the same listing as Button1.
                Assert.Equal(Zeilen(0), Zeilen(1))
                Assert.Empty(Programm.Meldungen)
            End Sub)
    End Sub

    <Fact>
    Public Sub A2_EEPAnlageWaehlen_FuelltDieZugListe_UngueltigesSchaltautoSchliesst()
        Automatik(
            Sub(Haupt, F12)
                For Each Einstieg In {"Button2", "EEPAnlageAuswählenToolStripMenuItem"}
                    ' Cleared before each pass, so the second pass proves that the menu entry set
                    ' the layout path again, rather than reusing the value from the Button2 pass.
                    PlanEx_Main.GlAnl_EEPAnlage = Nothing
                    DateiWaehlen(Programm.Steuerelement(Of OpenFileDialog)(F12, "OpenFileDialog2"), EEPAnlage("Beispiel"))
                    Programm.Klicken(F12, Einstieg)
                    Assert.Equal(EEPAnlage("Beispiel"), PlanEx_Main.GlAnl_EEPAnlage)
                    Assert.Equal("Beispiel", Programm.Steuerelement(Of TextBox)(F12, "TextBox1").Text)
                    ' The sample layout yields one train in the table. HoechsteZugID is 4, and
                    ' HoechsteSchAutoNr is 3, one above the switching car number 002 in the
                    ' layout. A7 later expects exactly these numbers in the new car: ZugID 5 and
                    ' ";003".
                    Assert.Equal(1S, PlanEx_Main.ZugInd)
                    Assert.Equal("#XAEJN001", PlanEx_Main.ZugTab(0))
                    Assert.Equal(4S, Programm.Steuerelement(Of Short)(F12, "HoechsteZugID"))
                    Assert.Equal(CByte(3), Programm.Steuerelement(Of Byte)(F12, "HoechsteSchAutoNr"))
                    Assert.True(Programm.Steuerelement(Of Boolean)(F12, "KzZuege"))
                Next
                ' a switching car whose number is no number: A-F12-BU200, Automatik closes
                File.WriteAllText(EEPAnlage("Schaltauto"), "<sutrackp><Fuhrpark FuhrparkID=""1""><Zugverband ZugID=""1"" name=""#SchaltAuto;x1"" /></Fuhrpark></sutrackp>")
                DateiWaehlen(Programm.Steuerelement(Of OpenFileDialog)(F12, "OpenFileDialog2"), EEPAnlage("Schaltauto"))
                Programm.Klicken(F12, "Button2")
                Assert.Equal({"A-F12-BU200"}, Programm.Meldungen)
                ' Automatik has hidden itself, so Oeffnen's Finally finds nothing left to close.
                Assert.False(F12.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub A3_GrunddatenAendern_UebernimmtStilUndHoehe()
        Automatik(
            Sub(Haupt, F12)
                PlanLaden(F12)
                ' The handler has to be registered before the click that shows Form4 on Button4,
                ' so ImDialog is called first. The same order is used for every dialog below.
                ImDialog(Of Form4)(
                    Sub(f)
                        Programm.Steuerelement(Of TextBox)(f, "TextBox1").Text = "Gleis Holz"
                        Programm.Klicken(f, "Button1")
                        Programm.Steuerelement(Of TextBox)(f, "TextBox2").Text = "0,80"
                        Programm.Klicken(f, "Button2")
                    End Sub)
                Programm.Klicken(F12, "Button4")
                ' H-F04-BT200 is the only message when the inputs are accepted.
                Assert.Equal({"H-F04-BT200"}, Programm.Meldungen)
                Assert.Equal("Gleis Holzschwellen (Platzhalter)", PlanEx_Main.GlAnl_Stil.Trim())
                Assert.Equal(102S, PlanEx_Main.GlAnl_StilId)
                ' The height is entered with a decimal comma. The expectation is that 0,80 is
                ' stored as 80.
                Assert.Equal(80S, PlanEx_Main.GlAnl_GlHoehe)
                Assert.True(PlanEx_Main.KzGruDaAend)
            End Sub)
    End Sub

    <Fact>
    Public Sub A3_LeereHoehe_WirdGemeldetUndDieGeltendeBleibt()
        Automatik(
            Sub(Haupt, F12)
                PlanLaden(F12)
                Dim Vorher = PlanEx_Main.GlAnl_GlHoehe
                ImDialog(Of Form4)(
                    Sub(f)
                        Dim Feld = Programm.Steuerelement(Of TextBox)(f, "TextBox2")
                        Feld.Text = ""
                        ' Setting Text does not raise Validating, so the protected OnValidating is
                        ' called through reflection, just as the box would be validated when it
                        ' loses focus.
                        GetType(Control).GetMethod("OnValidating", Alle).Invoke(Feld, {New ComponentModel.CancelEventArgs()})
                        Programm.Klicken(f, "Button2")
                    End Sub)
                Programm.Klicken(F12, "Button4")
                ' The empty height gives E-F04-TB200, yet acceptance still follows with
                ' H-F04-BT200. GlAnl_GlHoehe keeps the value it had before the dialog.
                Assert.Equal({"E-F04-TB200", "H-F04-BT200"}, Programm.Meldungen)
                Assert.Equal(Vorher, PlanEx_Main.GlAnl_GlHoehe)
            End Sub)
    End Sub

    <Fact>
    Public Sub A3_AbgewieseneGrunddaten_LassenDieWeichenlaengenDerGeltendenDaten()
        Automatik(
            Sub(Haupt, F12)
                PlanLaden(F12)
                ' Read after the load, so the comparison below detects any change made by the
                ' refused dialog.
                Dim Vorher = PlanEx_Main.Weichen_Lng_Gerade_Lang
                ' spacing 3, angle 19, radius 1000: each box accepts its value, the combination is refused
                ImDialog(Of Form4)(
                    Sub(f)
                        For Each Eingabe In {"TextBox3=3", "TextBox4=19", "TextBox5=1000"}
                            Dim Feld = Programm.Steuerelement(Of TextBox)(f, Eingabe.Split("="c)(0))
                            Feld.Text = Eingabe.Split("="c)(1)
                            GetType(Control).GetMethod("OnValidating", Alle).Invoke(Feld, {New ComponentModel.CancelEventArgs()})
                        Next
                        Programm.Klicken(f, "Button2")
                        Programm.Klicken(f, "Button3")
                    End Sub)
                Programm.Klicken(F12, "Button4")
                ' The refused combination gives only E-F04-P0100 and no acceptance message. Both
                ' KzGruDaAend and the switch length show that the data in force were not touched.
                Assert.Equal({"E-F04-P0100"}, Programm.Meldungen)
                Assert.False(PlanEx_Main.KzGruDaAend)
                Assert.Equal(Vorher, PlanEx_Main.Weichen_Lng_Gerade_Lang)
            End Sub)
    End Sub

    <Fact>
    Public Sub A4_Ausrichten_PrueftDieEingabenUndSetztBezugsgleisUndPosition()
        Automatik(
            Sub(Haupt, F12)
                PlanLaden(F12)
                ' The question F-F17-BU100 receives a preset answer, so the dialog does not wait
                ' for a user.
                Programm.MeldungsAntwort("F-F17-BU100") = 2
                Dim Adressen As New List(Of String)
                ImDialog(Of Form17)(
                    Sub(f)
                        Dim Auswahl = Programm.Steuerelement(Of ComboBox)(f, "ComboBox1")
                        Adressen.AddRange(Auswahl.Items.Cast(Of Object).Select(Function(a) a.ToString()))
                        ' Index 1 is address B. The expected Plx_Endgleis of 1 shows that the
                        ' field holds the list index, with A being 0, just as the P10 test sets it
                        ' to 0 for address A.
                        Auswahl.SelectedIndex = 1
                        Dim Eingabe = Sub(x As String, y As String, w As String)
                                          Programm.Steuerelement(Of TextBox)(f, "TextBox1").Text = x
                                          Programm.Steuerelement(Of TextBox)(f, "TextBox2").Text = y
                                          Programm.Steuerelement(Of TextBox)(f, "TextBox3").Text = w
                                          Programm.Klicken(f, "Button1")
                                      End Sub
                        ' Four input triples produce three messages, in the order asserted below.
                        ' Only the last, valid triple ends up in Plx_NeuePos.
                        Eingabe("x1", "5", "0")
                        Eingabe("150,5", "210", "400")
                        Eingabe("0", "", "")
                        Eingabe("150,5", "210", "90")
                    End Sub)
                Programm.Klicken(F12, "Button7")
                Assert.Equal({"A", "B", "C", "D", "E", "F"}, Adressen)
                Assert.Equal({"E-F17-BU101", "E-F17-BU102", "F-F17-BU100"}, Programm.Meldungen)
                Assert.Equal(CByte(1), Form12_Automatic.Plx_Endgleis)
                ' "150,5", typed with a decimal comma, arrives as 150.5.
                Assert.Equal(150.5F, Form12_Automatic.Plx_NeuePos_X)
                Assert.Equal(210.0F, Form12_Automatic.Plx_NeuePos_Y)
                Assert.Equal(90.0F, Form12_Automatic.Plx_NeuePos_W)
                Assert.True(Form12_Automatic.KzAusrichtErfolgt)
            End Sub)
    End Sub

    <Fact>
    Public Sub A5_ZweiteEEPAnlage_Form20ListetNurDerenZuege()
        Automatik(
            Sub(Haupt, F12)
                File.WriteAllText(EEPAnlage("Bahnhof_Nord"), "<sutrackp><Fuhrpark FuhrparkID=""1""><Zugverband ZugID=""1"" name=""#GBDJN012"" />" &
                                  "<Zugverband ZugID=""2"" name=""#PCSNJ007"" /></Fuhrpark></sutrackp>")
                ' The second choice has to replace the trains of the first layout. Form20 and
                ' ZugInd below show only the one train of Beispiel, not the two from Bahnhof_Nord.
                EEPAnlageWaehlen(F12, EEPAnlage("Bahnhof_Nord"))
                EEPAnlageWaehlen(F12, EEPAnlage("Beispiel"))
                Dim Liste As New List(Of String)
                ImDialog(Of Form20)(
                    Sub(f)
                        ' Column 2 of each row holds the train name.
                        Liste.AddRange(Programm.Steuerelement(Of ListView)(f, "ListView1").Items.Cast(Of ListViewItem).Select(Function(z) z.SubItems(2).Text))
                        Programm.Klicken(f, "Button2")
                    End Sub)
                Programm.Klicken(F12, "Button8")
                Assert.Equal({"#XAEJN001"}, Liste)
                Assert.Equal(1S, PlanEx_Main.ZugInd)
            End Sub)
    End Sub

    <Fact>
    Public Sub A5_A6_ZugEinfuegenUndAusschliessen()
        Automatik(
            Sub(Haupt, F12)
                ' before an EEP layout is chosen the button only beeps
                Programm.Klicken(F12, "Button8")
                DateiWaehlen(Programm.Steuerelement(Of OpenFileDialog)(F12, "OpenFileDialog2"), EEPAnlage("Beispiel"))
                Programm.Klicken(F12, "Button2")
                Dim Liste As New List(Of String)
                ImDialog(Of Form20)(
                    Sub(f)
                        Dim Zeilen = Function() Programm.Steuerelement(Of ListView)(f, "ListView1").Items.Cast(Of ListViewItem).Select(Function(z) z.SubItems(2).Text).ToList()
                        ' an incomplete name is refused
                        Programm.Steuerelement(Of RadioButton)(f, "RadioButton5").Checked = True
                        ' This refusal is the only message the test expects: E-F20-BU100.
                        Programm.Klicken(f, "Button1")
                        ' freight (F), direction A, electric (E), J, N, number 34
                        For Each Knopf In {"RadioButton15", "RadioButton21", "RadioButton16", "RadioButton22"}
                            Programm.Steuerelement(Of RadioButton)(f, Knopf).Checked = True
                        Next
                        ' The number 34 appears zero-padded to three digits in the name, giving
                        ' #FAEJN034.
                        Programm.Steuerelement(Of TextBox)(f, "TextBox2").Text = "34"
                        ' The number box's MouseLeave is raised through reflection, just as a user
                        ' leaving the box would raise it, before Button1 inserts the train.
                        f.GetType().GetMethod("OnMouseLeave", Alle).Invoke(Programm.Steuerelement(Of TextBox)(f, "TextBox2"), {EventArgs.Empty})
                        Programm.Klicken(f, "Button1")
                        ' The new train is listed before the existing one, so Items(0) below is
                        ' the new row.
                        Liste.AddRange(Zeilen())
                        ' exclude the new train again: select its row, then "ausschließen"
                        Dim Zeile = Programm.Steuerelement(Of ListView)(f, "ListView1").Items(0)
                        ' Both Focused and Selected are set on the new row before Button3 excludes
                        ' it.
                        Zeile.Focused = True
                        Zeile.Selected = True
                        Programm.Klicken(f, "Button3")
                        Liste.Add("|")
                        Liste.AddRange(Zeilen())
                        Programm.Klicken(f, "Button2")
                    End Sub)
                Programm.Klicken(F12, "Button8")
                ' After the exclusion only the original train remains. ZugInd is back at 1, so
                ' Automatik keeps no trace of the inserted and excluded train.
                Assert.Equal({"#FAEJN034", "#XAEJN001", "|", "#XAEJN001"}, Liste)
                Assert.Equal(1S, PlanEx_Main.ZugInd)
                Assert.Equal({"E-F20-BU100"}, Programm.Meldungen)
            End Sub)
    End Sub

    <Fact>
    Public Sub A7_Einbauen_SchreibtKontakteSignaleUndSchaltautoInDieNeueAnlage()
        Automatik(
            Sub(Haupt, F12)
                ' the EEP layout lies in a folder with a dot in its name
                Dim Ordner = Path.Combine(Programm.EEP, "Anlagen", "EEP7.2")
                Directory.CreateDirectory(Ordner)
                File.Copy(EEPAnlage("Beispiel"), Path.Combine(Ordner, "Beispiel.anl3"), True)
                ' the EEP layout first, then the plan: the switching car still follows the highest ZugID
                EEPAnlageWaehlen(F12, Path.Combine(Ordner, "Beispiel.anl3"))
                PlanLaden(F12)
                ' align the plan: address A (track 1) to 150.5 m / 210 m
                ImDialog(Of Form17)(
                    Sub(f)
                        Programm.Steuerelement(Of TextBox)(f, "TextBox1").Text = "150,5"
                        Programm.Steuerelement(Of TextBox)(f, "TextBox2").Text = "210"
                        Programm.Klicken(f, "Button1")
                    End Sub)
                Programm.Klicken(F12, "Button7")
                Dim Pause = False
                ' The handler only records that Form18 appeared during the build.
                Programm.Dialog(Of Form18)(Sub(f) Pause = True)
                PlanEx_Main.sTest = False
                Programm.Klicken(F12, "Button5")
                Assert.Empty(Programm.Meldungen)
                Assert.True(Pause)
                ' A successful build hides Automatik without any message.
                Assert.False(F12.Visible)

                ' The output is written next to the input, in the folder whose name contains a
                ' dot, as the input name plus "_Neu".
                Dim Neu = XDocument.Load(Path.Combine(Ordner, "Beispiel_Neu.anl3"))
                Dim Gleise = Neu.Descendants("Gleis").ToList()
                ' the two version-stamp tracks are taken out
                Assert.Equal(173, Gleise.Count)
                ' track 1: the user's style and height, moved to the aligned position
                Dim Pos = Gleise(0).Descendants("Vektor").First(Function(v) v.Value = "Pos")
                ' The aligned 150,5 m and 210 m appear in hundredths, as 15050 and 21000.
                Assert.Equal({"100", "15050", "21000", "60"}, {CStr(Gleise(0).@stil), Pos.@x, Pos.@y, Pos.@z})
                ' contact targets are numbered on from the highest in the input (33)
                Dim Ziele = Neu.Descendants("KontaktZiel").Select(Function(k) CInt(k.Value)).
                    Concat(Neu.Descendants("Kontakt").Select(Function(k) CInt(k.@KontaktZiel))).ToList()
                ' Range(34, 28) runs from 34 to 61. Every new contact target is therefore used,
                ' the numbering continues from 33 without gaps, and 61 is the highest value.
                Assert.Equal(61, Ziele.Max())
                Assert.DoesNotContain(Ziele, Function(z) z = 0)
                Assert.Equal(Enumerable.Range(34, 28), Neu.Descendants("Kontakt").Select(Function(k) CInt(k.@KontaktZiel)).Distinct().OrderBy(Function(z) z))
                ' a switch condition (control switch 2, Key_Id 36, "right") and its signal
                Assert.Contains(Neu.Descendants("Kontakt"), Function(k) k.@SignalData = "65572")
                ' Target 56 for Key_Id 36 is the same number that Form19 reports for Key_Id 36 in
                ' A8.
                Assert.Contains(Neu.Descendants("Meldung"), Function(m) m.@Key_Id = "36" AndAlso m.Element("KontaktZiel").Value = "56")
                ' the lamp of track 3 ("V")
                Assert.Equal("3", CStr(Gleise(2).Element("Weiche").@data))
                ' the switching car on control track 48, numbered after "#SchaltAuto;002"
                Dim Auto = Neu.Descendants("Zugverband").Last()
                ' ZugID 5 is one above HoechsteZugID 4, and ";003" is the HoechsteSchAutoNr of 3
                ' that A2 reads from the same layout.
                Assert.Equal({"#SchaltAuto;003", "5", "79"}, {CStr(Auto.@name), Auto.@ZugID, Auto.Element("Gleisort").@gleisID})
                ' Options keep their sounds and the element after them stays
                Assert.Equal({"Options", "Kamera"}, Neu.Root.Elements().Skip(4).Select(Function(e) e.Name.LocalName))
            End Sub)
    End Sub

    <Fact>
    Public Sub A7_Einbauen_NachBeendenUndWiederOeffnen_SetztDasSchaltautoEin()
        Automatik(
            Sub(Haupt, F12)
                ' plan and EEP layout stay chosen from the first opening
                File.Delete(EEPAnlage("Beispiel_Neu"))
                PlanEx_Main.sTest = False
                Programm.Klicken(F12, "Button5")
                Assert.Empty(Programm.Meldungen)
                Dim Auto = XDocument.Load(EEPAnlage("Beispiel_Neu")).Descendants("Zugverband").Last()
                ' Same name and ZugID as the build in A7. Leaving through Beenden and opening
                ' again therefore does not shift the numbering.
                Assert.Equal({"#SchaltAuto;003", "5"}, {CStr(Auto.@name), Auto.@ZugID})
            End Sub,
            Vorher:=Sub(h) Oeffnen(h,
                Sub(hh, f)
                    PlanLaden(f)
                    EEPAnlageWaehlen(f, EEPAnlage("Beispiel"))
                    ' Vorher leaves the first opening through Beenden, so this opening starts with
                    ' the plan and EEP layout still chosen.
                    Programm.Klicken(f, "BeendenToolStripMenuItem")
                End Sub))
    End Sub

    <Fact>
    Public Sub A8_KontakteErmitteln_ListetDieKontakteEinerKeyId()
        Automatik(
            Sub(Haupt, F12)
                ' The EEP layout chosen here is the output that Einbauen wrote in the first
                ' opening (Vorher).
                EEPAnlageWaehlen(F12, EEPAnlage("Beispiel_Neu"))
                Dim Liste As New List(Of String)
                ImDialog(Of Form19)(
                    Sub(f)
                        ' The inputs x, 999, 4 and 36 produce the three messages asserted below.
                        ' Only the result for 36 remains in the label and the list.
                        For Each Eingabe In {"x", "999", "4", "36"}
                            Programm.Steuerelement(Of TextBox)(f, "TextBox1").Text = Eingabe
                            Programm.Klicken(f, "Button1")
                        Next
                        Liste.Add(Programm.Steuerelement(Of Label)(f, "Label2").Text)
                        Liste.AddRange(Programm.Steuerelement(Of ListView)(f, "ListView1").Items.Cast(Of ListViewItem).
                                       Select(Function(z) z.Text & "/" & z.SubItems(1).Text))
                        Programm.Klicken(f, "Button2")
                    End Sub)
                Programm.Klicken(F12, "KontakteErmittelnToolStripMenuItem")
                Assert.Equal({"E-F19-P9900", "H-F19-P9901", "H-F19-P9902"}, Programm.Meldungen)
                ' Target 56 matches the Meldung for Key_Id 36 that A7 finds in the same output.
                Assert.Equal({"Kontaktziel-Nr.: 56", "5/2862", "83/100", "122/100"}, Liste)
            End Sub, Vorher:=Sub(h) Oeffnen(h, Sub(hh, f) Einbauen(f)))
    End Sub

    <Fact>
    Public Sub A9_AnmeldeKontakte_NachDemEinbauImNaechstenAufruf()
        Automatik(
            Sub(Haupt, F12)
                Dim Zeilen As New List(Of String)
                ImDialog(Of Form26)(
                    Sub(f)
                        Zeilen.AddRange(Programm.Steuerelement(Of ListView)(f, "ListView1").Items.Cast(Of ListViewItem).
                                        Select(Function(z) String.Join(" ", z.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))))
                        Programm.Klicken(f, "Button1")
                    End Sub)
                Programm.Klicken(F12, "InfoZuDenAnmeldeKontaktenToolStripMenuItem")
                ' The single row shows line A and the train name that follows "AI$" in the filter
                ' set on row 14.
                Assert.Equal({"A Rufname XAEJN001"}, Zeilen)
            End Sub,
            Vorher:=Sub(h) Oeffnen(h,
                Sub(hh, f)
                    ' before a build the info only beeps
                    Programm.Klicken(f, "InfoZuDenAnmeldeKontaktenToolStripMenuItem")
                    PlanLaden(f)
                    ' the contact of line A that registers the train by its name (filter "AI$")
                    PlanEx_Main.Tak_Filter(14) = "AI$XAEJN001"
                    EEPAnlageWaehlen(f, EEPAnlage("Beispiel"))
                    PlanEx_Main.sTest = False
                    Programm.Klicken(f, "Button5")
                    Assert.Empty(Programm.Meldungen)
                End Sub))
    End Sub

    <Fact>
    Public Sub A10BisA13_BeendenHandbuecherInfoUndLinks()
        Automatik(
            Sub(Haupt, F12)
                Dim Protokoll = Path.Combine(Path.GetTempPath(), "plx271-automatik-aufrufe.txt")
                ' Every program path points to the logging script, so each of the eight menu
                ' entries leaves exactly one line.
                PlanEx_Main.Pfad_PDF = Protokollant(Protokoll)
                PlanEx_Main.Pfad_DarkTr = PlanEx_Main.Pfad_PDF : PlanEx_Main.Pfad_Shop = PlanEx_Main.Pfad_PDF : PlanEx_Main.Pfad_FM = PlanEx_Main.Pfad_PDF
                For Each Menue In {"KurzanleitungToolStripMenuItem", "HandbuchToolStripMenuItem", "TechnicalManualToolStripMenuItem",
                                   "DemoAnlagenToolStripMenuItem", "GBSHandbuchToolStripMenuItem", "DarkTrainToolStripMenuItem",
                                   "EEPShopToolStripMenuItem", "LorvivansHomePageToolStripMenuItem"}
                    Programm.Klicken(F12, Menue)
                Next
                Dim Info = False
                ' The handler closes Form22 at once, so the click on InfoToolStripMenuItem
                ' returns.
                Programm.Dialog(Of Form22)(
                    Sub(f)
                        Info = True
                        f.Close()
                    End Sub)
                Programm.Klicken(F12, "InfoToolStripMenuItem")
                Assert.True(Info)
                Dim Aufrufe As String() = {}
                ' The started programs run on their own, so the protocol is polled every 100 ms,
                ' up to 1200 times, about two minutes, until eight lines are there.
                For i = 1 To 1200
                    If File.Exists(Protokoll) Then Aufrufe = File.ReadAllLines(Protokoll)
                    If Aufrufe.Length >= 8 Then Exit For
                    Threading.Thread.Sleep(100)
                Next
                ' the programs run side by side, so their lines come in any order; the links pass no argument
                Dim Handbuecher = Aufrufe.Where(Function(z) z <> "").ToList()
                ' The names are sorted ordinally, so the expected list is given in that order and
                ' the calls may arrive in any order.
                Assert.Equal({"PlanEx20.pdf", "PlanExDemoAnl20_V7.pdf", "PlanExKuAnGes20.pdf", "PlanExTeMa20.pdf", "PlanEx_GBS_V7.pdf"},
                             Handbuecher.Select(Function(z) Path.GetFileName(z)).OrderBy(Function(z) z, StringComparer.Ordinal))
                Assert.All(Handbuecher, Sub(z) Assert.True(File.Exists(z), z))
                ' Five manual lines plus three empty link lines make eight.
                Assert.Equal(8, Aufrufe.Length)
                ' Beenden closes Automatik and the main window asks for no further form
                Programm.Klicken(F12, "BeendenToolStripMenuItem")
                Assert.False(F12.Visible)
                ' After Beenden, KzWunschForm is 0: no further form is requested.
                Assert.Equal(CByte(0), PlanEx_Main.KzWunschForm)
                Assert.Empty(Programm.Meldungen)
            End Sub, "PictureBox4", Sub(h) PlanEx_Main.GBS_Verfuegbar = True)
    End Sub

    <Fact>
    Public Sub KontaktZielUndKeyId_WerdenAbDemHoechstenDerEingabeVergeben()
        Programm.Ausfuehren(
            Sub()
                Programm.Zuruecksetzen()
                PlanExPfad()
                ' track 5 of circuit G (z -100.5) and track 3 of circuit M (z -2000.3)
                Dim Anlage = Datei("Nummern.anl3", "<sutrackp><Gleissystem GleissystemID=""1"">" &
                    Gleis(12, "-100.5", "<KontaktZiel>0</KontaktZiel>") & Gleis(4, "-2000.3") &
                    "<Gleis GleisID=""7"" stil=""100"" Key_Id=""3""><KontaktZiel>7</KontaktZiel></Gleis></Gleissystem></sutrackp>")
                ' Rows 1 and 2 are the contacts to be numbered. Row 0 has a blank target type.
                PlanEx_Main.Tak_Index = 2
                TakEintrag(0, "S"c, " "c, 0, 0, "F"c)
                TakEintrag(1, "S"c, "G"c, 1, 5, "F"c)
                TakEintrag(2, "X"c, "M"c, 2, 3, "X"c)
                ' P20 compares each G track with the alignment track (address A, in square 0/0 here);
                ' P32 collects the sounds of the one duty-plan row
                Form12_Automatic.Plx_Endgleis = 0
                PlanEx_Main.StaZi_Gleis_X(0) = 0 : PlanEx_Main.StaZi_Gleis_Y(0) = 0
                PlanEx_Main.DiPla_Index = 1 : PlanEx_Main.DiPla_KzSoundH(0) = False : PlanEx_Main.DiPla_KzSoundF(0) = False
                ' The form is created but never shown. Its procedures are called directly, and it
                ' is disposed in Finally.
                Dim F12 As New Form12_Automatic
                Try
                    Aufruf(F12, "P10_ReferenzTabellenAufbauen", Anlage)
                    ' The highest KontaktZiel in the input is 7 and the highest Key_Id is 12, so
                    ' the next free values are 8 and 13.
                    Assert.Equal(8S, Programm.Steuerelement(Of Short)(F12, "EEP_KoZiel_High"))
                    Assert.Equal(13S, Programm.Steuerelement(Of Short)(F12, "EEP_KeyId_High"))
                    ' P10 must run first, because P12 hands out the values that P10 found. Row 1
                    ' receives 8, and row 2 receives 9 and Key_Id 13.
                    Assert.False(Aufruf(F12, "P12_KontaktZieleVergeben", Anlage, False)(1))
                    Assert.Equal(8S, PlanEx_Main.Tak_EEPKontaktZiel(1))
                    Assert.Equal(9S, PlanEx_Main.Tak_EEPKontaktZiel(2))
                    Assert.Equal(13S, PlanEx_Main.Tak_EEPKeyId(2))
                    ' Track 12's KontaktZiel of 0 is replaced by 8 in PlxTemp1, the file that P12
                    ' writes.
                    Assert.Contains("<KontaktZiel>8</KontaktZiel>", File.ReadAllText(PlanEx_Main.Pfad_PlanEx & "TempFile/PlxTemp1.Xml"))
                    ' a second build of the same window numbers from the new input again
                    Aufruf(F12, "P10_ReferenzTabellenAufbauen", Datei("Klein.anl3", "<sutrackp><Gleis GleisID=""1"" stil=""100"" Key_Id=""2""><KontaktZiel>1</KontaktZiel></Gleis></sutrackp>"))
                    Assert.Equal(2S, Programm.Steuerelement(Of Short)(F12, "EEP_KoZiel_High"))
                    Assert.Equal(3S, Programm.Steuerelement(Of Short)(F12, "EEP_KeyId_High"))
                    Assert.Empty(Programm.Meldungen)
                Finally
                    F12.Dispose()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub Wiedergabe_P30SchliesstEinLeeresElementOhneAttribute()
        Programm.Ausfuehren(
            Sub()
                Programm.Zuruecksetzen()
                PlanExPfad()
                ' As in the test above, the form is created but never shown.
                Dim F12 As New Form12_Automatic
                Try
                    ' a track of another style (replayed only) holds an empty child without attributes
                    File.WriteAllText(PlanEx_Main.Pfad_PlanEx & "TempFile/PlxTemp2.Xml",
                        "<sutrackp><Gleissystem GleissystemID=""1""><Gleis GleisID=""7"" stil=""100""><Leer />" &
                        "<Charakteristik Kruemmung=""0"" Torsion=""0"" Fuehrungsverdrehung=""0"" Laenge=""2000"" /></Gleis>" &
                        "<Gleis GleisID=""8"" stil=""100""></Gleis></Gleissystem><Kamera Name=""Standard"" /></sutrackp>")
                    ' HoechsteZugID is given a value before P30 runs.
                    Setzen(F12, "HoechsteZugID", 1S)
                    Aufruf(F12, "P30_NeueEEPAnlageAufbauen", "")
                    Dim Neu = XDocument.Load(PlanEx_Main.Pfad_PlanEx & "TempFile/PlxTemp3.Xml")
                    ' The empty Leer element stays a closed element. The Charakteristik after it
                    ' stays inside track 7, track 8 stays separate, and Kamera stays a sibling of
                    ' Gleissystem.
                    Assert.Equal({"Gleissystem", "Kamera"}, Neu.Root.Elements().Select(Function(e) e.Name.LocalName))
                    Assert.Equal({"7", "8"}, Neu.Root.Element("Gleissystem").Elements("Gleis").Select(Function(g) CStr(g.@GleisID)))
                    Assert.Empty(Neu.Descendants("Leer").Elements())
                Finally
                    F12.Dispose()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub Wiedergabe_P12SchliesstEinLeeresElementOhneAttribute()
        Programm.Ausfuehren(
            Sub()
                Programm.Zuruecksetzen()
                PlanExPfad()
                Dim F12 As New Form12_Automatic
                Try
                    ' P12 reads the layout file and writes PlxTemp1, which is checked below for
                    ' the same nesting as in the P30 test.
                    Dim Anlage = Datei("Leer.anl3", "<sutrackp><Gleissystem GleissystemID=""1""><Gleis GleisID=""7"" stil=""100""><Leer />" &
                        "<Charakteristik Laenge=""2000"" /></Gleis><Gleis GleisID=""8"" stil=""100""></Gleis></Gleissystem><Kamera Name=""Standard"" /></sutrackp>")
                    Assert.False(Aufruf(F12, "P12_KontaktZieleVergeben", Anlage, False)(1))
                    Dim Temp = XDocument.Load(PlanEx_Main.Pfad_PlanEx & "TempFile/PlxTemp1.Xml")
                    Assert.Equal({"Gleissystem", "Kamera"}, Temp.Root.Elements().Select(Function(e) e.Name.LocalName))
                    Assert.Equal({"7", "8"}, Temp.Root.Element("Gleissystem").Elements("Gleis").Select(Function(g) CStr(g.@GleisID)))
                    Assert.Empty(Temp.Descendants("Leer").Elements())
                Finally
                    F12.Dispose()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub Wiedergabe_P60SchliesstEinLeeresElementOhneAttributeImFuhrpark()
        Programm.Ausfuehren(
            Sub()
                Programm.Zuruecksetzen()
                PlanExPfad()
                Dim F12 As New Form12_Automatic
                Try
                    ' The empty file only supplies folder and name. P60 reads PlxTemp3 and writes
                    ' Fuhrpark_Neu.anl3 next to it.
                    PlanEx_Main.GlAnl_EEPAnlage = Datei("Fuhrpark.anl3", "")
                    File.WriteAllText(PlanEx_Main.Pfad_PlanEx & "TempFile/PlxTemp3.Xml",
                        "<sutrackp><Fuhrpark FuhrparkID=""1""><Zugverband ZugID=""1"" name=""#XAEJN001""><Leer />" &
                        "<Rollmaterial name=""Lok"" /></Zugverband><Zugverband ZugID=""2"" name=""#XAEJN002""></Zugverband></Fuhrpark><Kamera Name=""Standard"" /></sutrackp>")
                    ' no switching car: only the replay is written
                    Setzen(F12, "EEP_AdrSchAuto", "0")
                    Aufruf(F12, "P60_SchaltAutosEinfuegen", "")
                    Dim Neu = XDocument.Load(Path.Combine(Path.GetDirectoryName(PlanEx_Main.GlAnl_EEPAnlage), "Fuhrpark_Neu.anl3"))
                    Assert.Equal({"Fuhrpark", "Kamera"}, Neu.Root.Elements().Select(Function(e) e.Name.LocalName))
                    Assert.Equal({"1", "2"}, Neu.Root.Element("Fuhrpark").Elements("Zugverband").Select(Function(z) CStr(z.@ZugID)))
                    ' Leer must not swallow Rollmaterial or the second Zugverband.
                    Assert.Empty(Neu.Descendants("Leer").Elements())
                Finally
                    F12.Dispose()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub Lesefehler_P10UndP12GebenDieDateienFrei()
        Programm.Ausfuehren(
            Sub()
                Programm.Zuruecksetzen()
                PlanExPfad()
                Dim F12 As New Form12_Automatic
                Try
                    ' a Key_Id that is no number makes P10 throw
                    Dim Anlage = Datei("Kaputt.anl3", "<sutrackp><Gleis GleisID=""1"" stil=""101"" Key_Id=""x""><Dreibein><Vektor x=""1"" y=""2"" z=""-100.1"">Pos</Vektor></Dreibein></Gleis><Meldung Key_Id=""x"" /></sutrackp>")
                    Assert.ThrowsAny(Of Exception)(Sub() Aufruf(F12, "P10_ReferenzTabellenAufbauen", Anlage))
                    ' Opening with FileShare.None succeeds only if no handle is still open on the
                    ' file, so each Using checks that the throwing procedure released it.
                    Using Frei = File.Open(Anlage, FileMode.Open, FileAccess.ReadWrite, FileShare.None) : End Using
                    ' a Pos z that is no number makes P12 throw
                    Anlage = Datei("Kaputt2.anl3", "<sutrackp><Gleis GleisID=""1"" stil=""101""><Dreibein><Vektor x=""1"" y=""2"" z=""abc"">Pos</Vektor></Dreibein></Gleis></sutrackp>")
                    Assert.ThrowsAny(Of Exception)(Sub() Aufruf(F12, "P12_KontaktZieleVergeben", Anlage, False))
                    Using Frei = File.Open(Anlage, FileMode.Open, FileAccess.ReadWrite, FileShare.None) : End Using
                    ' P12 also writes PlxTemp1, and the Using checks that this file was released
                    ' after the throw as well.
                    Using Frei = File.Open(PlanEx_Main.Pfad_PlanEx & "TempFile/PlxTemp1.Xml", FileMode.Open, FileAccess.ReadWrite, FileShare.None) : End Using
                Finally
                    F12.Dispose()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub Schaltbedingung_P46KodiertUndP19DekodiertRechtsLinksUndStreckenblock()
        Programm.Ausfuehren(
            Sub()
                Programm.Zuruecksetzen()
                Dim F12 As New Form12_Automatic
                Try
                    ' switches 12 and 13 (Key_Id 5 and 6, contact targets 1 and 3), block signal 6000 (Key_Id 9, target 2)
                    Dim Zeilen = {New Object() {"0012", 5S, 1S}, New Object() {"0013", 6S, 3S}, New Object() {"6000", 9S, 2S}}
                    For z = 0 To 2
                        ' Steuerelement returns the form's arrays themselves, so writing into
                        ' their elements fills the form's own switch and signal table.
                        Programm.Steuerelement(Of String())(F12, "SchaSigNr")(z) = Zeilen(z)(0)
                        Programm.Steuerelement(Of Short())(F12, "SchaSigId")(z) = Zeilen(z)(1)
                        Programm.Steuerelement(Of Short())(F12, "SchaSigKonZi")(z) = Zeilen(z)(2)
                    Next
                    TakEintrag(1, "S"c, "G"c, 1, 1, "F"c)
                    Dim Kodiert As New List(Of String)
                    For Each Bedingung In {New Object() {12S, 1}, New Object() {12S, 2}, New Object() {6000S, 3}}
                        PlanEx_Main.Tak_BedSchaltNr(1) = Bedingung(0) : PlanEx_Main.Tak_BedValue(1) = Bedingung(1)
                        ' Each condition is written into row 1, and P46 is run once per condition.
                        ' The three codes are collected in order and asserted below.
                        Kodiert.Add(Aufruf(F12, "P46_KontaktBedingungAufbereiten", 1S, "")(1))
                    Next
                    Assert.Equal({"65541", "131077", "196617"}, Kodiert)
                    ' P19 reads the written layout back and counts each condition as a use of the
                    ' target of its Key_Id: switch 12 "left" uses target 1, the block signal uses
                    ' target 2, which no KontaktZiel element defines
                    PlanEx_Main.GlAnl_EEPAnlage = Datei("Bedingung.anl3", "")
                    ' P19 reads the "_Neu" file next to GlAnl_EEPAnlage. Datei supplies the path,
                    ' and WriteAllText then replaces the empty content.
                    File.WriteAllText(Datei("Bedingung_Neu.anl3", ""), "<sutrackp>" &
                        "<Gleis GleisID=""1""><KontaktZiel>1</KontaktZiel><Kontakt SignalData=""" & Kodiert(1) & """ /></Gleis>" &
                        "<Gleis GleisID=""3""><KontaktZiel>3</KontaktZiel><Kontakt SignalData=""" & Kodiert(2) & """ /></Gleis></sutrackp>")
                    ' Targets 1 to 3 are treated as handed out.
                    Setzen(F12, "EEP_KoZiel_High", 3S)
                    Assert.True(Aufruf(F12, "P19_ReferenzenAbgleich", PlanEx_Main.GlAnl_EEPAnlage, False)(1))
                    Assert.Equal({"A-F12-P1901"}, Programm.Meldungen)
                    ' Target 2 is the one reported: it is used but never defined.
                    Assert.Equal("2", PlanEx_Main.Fehl_Inserts(0))
                    ' a sound contact takes its condition by the switch number too (value 0 = "right"),
                    ' from the street-signal table
                    Programm.Steuerelement(Of String())(F12, "StreSigNr")(0) = "0012"
                    Programm.Steuerelement(Of Short())(F12, "StreSigId")(0) = 7
                    ' One empty sound name is enough for P49 on row 1.
                    Setzen(F12, "EEP_SoundName", New String() {""})
                    TakEintrag(1, "O"c, "G"c, 1, 1, "O"c)
                    PlanEx_Main.Tak_BedSchaltNr(1) = 12
                    Aufruf(F12, "P49_KontakteSounds", 1S)
                    ' The sound contact's condition is stored at index 25 of UmkParmValue.
                    Assert.Equal("65543", Programm.Steuerelement(Of String())(F12, "UmkParmValue")(25))
                    ' a switch number without a row in the tables: A-F12-P4601 and no condition
                    Programm.Zuruecksetzen()
                    PlanEx_Main.Tak_BedSchaltNr(1) = 99
                    ' An unknown switch number gives condition "0" and only the message
                    ' A-F12-P4601.
                    Assert.Equal("0", Aufruf(F12, "P46_KontaktBedingungAufbereiten", 1S, "")(1))
                    Assert.Equal({"A-F12-P4601"}, Programm.Meldungen)
                Finally
                    F12.Dispose()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub RoutenPruefung_P23FindetDieRouteOhneIhrPraefix()
        Programm.Ausfuehren(
            Sub()
                Dim F12 As New Form12_Automatic
                Try
                    ' Route 0 is unused. Two routes, Nord and Sued, occupy indexes 1 and 2.
                    Setzen(F12, "EEP_RoutenAnz", CByte(2))
                    Setzen(F12, "EEP_RoutenName", New String() {Nothing, "Nord", "Sued"})
                    PlanEx_Main.Tak_Index = 2
                    TakEintrag(1, "S"c, "G"c, 1, 1, "F"c)
                    TakEintrag(2, "S"c, "G"c, 1, 2, "F"c)
                    ' "Sued" is found even with the "AR$" prefix and trailing spaces, so P23
                    ' reports no error.
                    PlanEx_Main.Tak_Route(1) = "AR$Sued  "
                    Dim Ergebnis = Aufruf(F12, "P23_RoutenPruefung", False, "")
                    Assert.False(Ergebnis(0))
                    PlanEx_Main.Tak_Route(2) = "BR$West"
                    Ergebnis = Aufruf(F12, "P23_RoutenPruefung", False, "")
                    ' "West" is not among the routes, so P23 reports an error together with that
                    ' name.
                    Assert.True(Ergebnis(0))
                    Assert.Equal("West", Ergebnis(1))
                Finally
                    ' a load sets a contact's route only where the record has one
                    PlanEx_Main.Tak_Route(1) = Nothing
                    PlanEx_Main.Tak_Route(2) = Nothing
                    F12.Dispose()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub VersionsKontrolle_P96ZeigtForm24MitJedemFtext()
        Programm.Ausfuehren(
            Sub()
                Programm.Zuruecksetzen()
                Dim F12 As New Form12_Automatic
                ' Saved here and restored in Finally, because every case overwrites the shared
                ' version string.
                Dim AlteVersion = PlanEx_Main.Anlage_Version
                Try
                    ' exported 15.12. at 07:20:45: mark "15.315"; one track, one SKA and one SKG block
                    Dim Exportiert = Space(27) & "EX 15.12.2026 07:20:45 01 01 01 00"
                    Dim Faelle = {
                        New Object() {1, Exportiert.Replace("EX", "ED"), 1, 1, 1, "15.315", False},
                        New Object() {2, Exportiert, 2, 1, 1, "15.315", False},
                        New Object() {3, Exportiert, 1, 0, 1, "15.315", False},
                        New Object() {4, Exportiert, 1, 1, 0, "15.315", True},
                        New Object() {6, Exportiert, 1, 1, 1, "15.314", False},
                        New Object() {7, Exportiert, 1, 1, 1, "15.315|15.316", False},
                        New Object() {8, Exportiert, 1, 1, 1, "15.315|15.315|14.315", True},
                        New Object() {0, Exportiert, 1, 1, 1, "15.315", True}}
                    For Each Fall In Faelle
                        ' One mark applies to tracks, SKA and SKG alike. Two marks give SKA and
                        ' SKG the second one. Three marks give each list its own. Case 8, for
                        ' example, differs only in SKG (14.315).
                        Dim Kennung = CStr(Fall(5)).Split("|"c)
                        PlanEx_Main.Anlage_Version = Fall(1)
                        Form12_Automatic.VersKon_Gleise_Ind = Fall(2) : Form12_Automatic.VersKon_Gleise(0) = Kennung(0)
                        ' Case 1 changes EX to ED. Cases 2 to 4 change a count. Cases 6 to 8
                        ' change a mark. Case 0 is the consistent export.
                        Form12_Automatic.VersKon_SKA_Ind = Fall(3) : Form12_Automatic.VersKon_SKA(0) = Kennung(Math.Min(1, Kennung.Length - 1))
                        Form12_Automatic.VersKon_SKG_Ind = Fall(4) : Form12_Automatic.VersKon_SKG(0) = Kennung(Kennung.Length - 1)
                        PlanEx_Main.GBS_Gewuenscht = Fall(6)
                        Dim Gezeigt As Boolean = False, Details As Boolean = False
                        Programm.Dialog(Of Form24)(
                            Sub(f)
                                Gezeigt = True
                                Details = Programm.Steuerelement(Of Button)(f, "Button1").Enabled
                                f.Close()
                            End Sub)
                        Dim Fehler As Boolean = Aufruf(F12, "P96_BlockVersionsKontrolle", False)(0)
                        ' Ftext / error / Form24 shown / its Details button enabled
                        Assert.Equal(Fall(0) & "/" & (Fall(0) <> 0) & (Fall(0) <> 0) & (Fall(0) > 1), Fall(0) & "/" & Fehler & Gezeigt & Details)
                        If Fehler Then Assert.Equal(CByte(Fall(0)), Form12_Automatic.Ftext)
                        Programm.Zuruecksetzen()
                    Next
                    ' Plx_Kennung still holds the consistent export mark, 15.315, after every case
                    ' has run.
                    Assert.Equal("15.315", Form12_Automatic.Plx_Kennung)
                Finally
                    ' Anlage_Version and GBS_Gewuenscht are shared values that the cases changed,
                    ' so they are restored for later tests.
                    PlanEx_Main.Anlage_Version = AlteVersion
                    PlanEx_Main.GBS_Gewuenscht = False
                    F12.Dispose()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub SchaltAutoNummer_P94ZaehltUeberDemHoechstenImNamenWeiter()
        Programm.Ausfuehren(
            Sub()
                Dim F12 As New Form12_Automatic
                Try
                    Dim Fehler As Boolean = False
                    ' The highest number seen is 7, so the next number is 8. The later 003 does
                    ' not lower it, and the name without a number causes no error.
                    For Each Name In {"#SchaltAuto", "#SchaltAuto;007", "#SchaltAuto;003"}
                        Aufruf(F12, "P94_NaechsteSchAutoNr", Name, Fehler)
                    Next
                    Assert.Equal(CByte(8), Programm.Steuerelement(Of Byte)(F12, "HoechsteSchAutoNr"))
                    Assert.False(Fehler)
                    ' P61 names the next switching car with that number
                    Setzen(F12, "EEP_AdrSchAuto", "17")
                    Aufruf(F12, "P61_SchaltAutosErstellen")
                    ' With a switching car at address 17, P61 names it with HoechsteSchAutoNr,
                    ' which is 8.
                    Assert.Contains("#SchaltAuto;008", Programm.Steuerelement(Of String())(F12, "Plx_Kontakte"))
                    Assert.True(Aufruf(F12, "P94_NaechsteSchAutoNr", "#SchaltAuto;x1", False)(1))
                    ' 255 also reports an error. One above it, 256, lies beyond the Byte range of
                    ' HoechsteSchAutoNr.
                    Assert.True(Aufruf(F12, "P94_NaechsteSchAutoNr", "#SchaltAuto;255", False)(1))
                Finally
                    F12.Dispose()
                End Try
            End Sub)
    End Sub

End Class
