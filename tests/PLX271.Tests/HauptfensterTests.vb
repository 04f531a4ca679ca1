''' <summary>The main window's menus and pictures behind the licence, and the message dialog Form28.</summary>
<Collection("Programm")>
Public Class HauptfensterTests

    ''' <summary>Starts the program behind the licence (the code's own test switch) and runs Aktion on it.</summary>
    Friend Shared Sub Freigeschaltet(Aktion As Action(Of Form3_Main))
        ' Ausfuehren runs the whole block on the shared UI thread and rethrows its exception, so a
        ' failed assertion inside Aktion still fails the test after the Finally below has cleaned
        ' up.
        Programm.Ausfuehren(
            Sub()
                ' Drops queued answers and message records left by an earlier test, which Wachen
                ' would otherwise use on this test's forms.
                Programm.Zuruecksetzen()
                Programm.Schluesseldatei("kein Schluessel")
                ' With this switch set, the start passes the licence check despite the invalid key
                ' file, as StartTests shows; without it, the same file leaves the main window
                ' locked.
                PlanEx_Main.sTest = True
                Dim Haupt = StartTests.Starten()
                Try
                    Aktion(Haupt)
                Finally
                    ' Close only if still alive, because a test may already have ended the window
                    ' through its Beenden menu, which disposes it.
                    If Not Haupt.IsDisposed Then Haupt.Close()
                    ' Disposes the editors the main window made and their large plan pictures,
                    ' which closing alone leaves in memory.
                    Programm.Freigeben(Haupt)
                    ' The switch and key file are shared by every test in the collection, so both
                    ' go back to the keyless state.
                    PlanEx_Main.sTest = False
                    Programm.Schluesseldatei(Nothing)
                End Try
            End Sub)
    End Sub

    ''' <summary>A program that writes its first argument into a protocol file: stands for the PDF reader and the browser.</summary>
    Private Shared Function Protokollant(Protokoll As String) As String
        Dim Skript = Path.Combine(Path.GetTempPath(), "plx271-aufruf.sh")
        ' The script appends its first argument as one line; a call without an argument appends an
        ' empty line, which the browser check relies on.
        File.WriteAllText(Skript, "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & Protokoll & """" & vbLf)
        ' Waits for chmod, so the script can already run when the first menu starts it.
        Process.Start("chmod", "+x " & Skript).WaitForExit()
        ' Removes the previous run's lines so only this test's calls are counted; File.Delete does
        ' nothing when the file is missing.
        File.Delete(Protokoll)
        Return Skript
    End Function

    ''' <summary>
    ''' Polls for up to 1200 × 100 ms = 2 minutes until the started programs have written Anzahl
    ''' lines, then returns what is there, so a missing call fails the assertion rather than
    ''' hanging; if nothing was ever written, the final read throws.
    ''' </summary>
    Private Shared Function Zeilen(Protokoll As String, Anzahl As Integer) As String()
        For i = 1 To 1200
            If File.Exists(Protokoll) AndAlso File.ReadAllLines(Protokoll).Length >= Anzahl Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return File.ReadAllLines(Protokoll)
    End Function

    Private Shared Sub Verlassen(Fenster As Form, Gezeigt As List(Of String))
        ' Records the form's name before leaving it, so the list shows which editor each element
        ' opened.
        Gezeigt.Add(Fenster.Name)
        Programm.Klicken(Fenster, "BeendenToolStripMenuItem")
    End Sub

    <Fact>
    Public Sub MenuesUndBilder_OeffnenEditorenAutomatikUndInfo()
        Freigeschaltet(
            Sub(Haupt)
                Dim Gezeigt As New List(Of String)
                For Each Element In {"GleisplanEditorToolStripMenuItem", "PictureBox1", "DienstplanEditorToolStripMenuItem",
                                     "PictureBox2", "PictureBox3", "AutomatikAktivierenToolStripMenuItem", "PictureBox4"}
                    ' each is left as the user leaves it: its Beenden menu
                    Programm.Dialog(Of Form1_EditMain)(Sub(f) Verlassen(f, Gezeigt))
                    ' All three answers are queued each time because any one element opens only
                    ' one of these editors.
                    Programm.Dialog(Of Form8_DienstPlan)(Sub(f) Verlassen(f, Gezeigt))
                    Programm.Dialog(Of Form12_Automatic)(Sub(f) Verlassen(f, Gezeigt))
                    Programm.Klicken(Haupt, Element)
                    ' Drops the two answers this element left unused, so they cannot pile up and
                    ' answer a later showing.
                    Programm.Zuruecksetzen()
                Next
                ' Element order maps to editors: the Gleisplan menu and PictureBox1 give
                ' Form1_EditMain; the Dienstplan menu, PictureBox2 and PictureBox3 give
                ' Form8_DienstPlan; the Automatik menu and PictureBox4 give Form12_Automatic.
                Assert.Equal({"Form1_EditMain", "Form1_EditMain", "Form8_DienstPlan", "Form8_DienstPlan", "Form8_DienstPlan",
                              "Form12_Automatic", "Form12_Automatic"}, Gezeigt)
                Dim Version As String = Nothing
                Programm.DialogSchliessen(Of Form22)(Sub(f) Version = Programm.Steuerelement(Of Label)(f, "Label3").Text)
                Programm.Klicken(Haupt, "InfoToolStripMenuItem")
                Assert.Equal(PlanEx_Main.Pgm_Version, Version)
            End Sub)
    End Sub

    <Fact>
    Public Sub Handbuecher_StartenDenLeserMitDemPdf_LinksDieAdressenAusDenParametern()
        Freigeschaltet(
            Sub(Haupt)
                Dim Parameter = File.ReadAllLines(Path.Combine(Application.StartupPath, "Einstellungen", "Parameter_20.txt"))
                ' Finds the value of the first line whose name equals the key, parsed as the
                ' program parses it; Nothing if no line matches.
                Dim Adresse = Function(Schluessel As String)
                                  For Each Zeile In Parameter
                                      Dim Name = "", Wert = ""
                                      PlanEx_Main.P45_ParmSeparieren(Zeile, Name, Wert)
                                      If Name = Schluessel Then Return Wert
                                  Next
                                  Return Nothing
                              End Function
                ' The paths the start loaded must equal the file's values, checked before the test
                ' overwrites them below.
                Assert.Equal(Adresse("PathDarkTr"), PlanEx_Main.Pfad_DarkTr)
                Assert.Equal(Adresse("PathShop"), PlanEx_Main.Pfad_Shop)
                Assert.Equal(Adresse("PathFM"), PlanEx_Main.Pfad_FM)

                Dim Protokoll = Path.Combine(Path.GetTempPath(), "plx271-aufrufe.txt")
                ' Each manual menu now starts the script with its PDF path as the argument, one
                ' line per menu.
                PlanEx_Main.Pfad_PDF = Protokollant(Protokoll)
                For Each Menue In {"ÜberbkToolStripMenuItem", "HandbuchToolStripMenuItem", "TechnicalManualToolStripMenuItem", "DemoAnlagenToolStripMenuItem"}
                    Programm.Klicken(Haupt, Menue)
                Next
                ' DarkTrain opens the browser with no argument, so the script writes the fifth,
                ' empty line.
                PlanEx_Main.Pfad_DarkTr = PlanEx_Main.Pfad_PDF
                Programm.Klicken(Haupt, "DarkTrainToolStripMenuItem")
                ' Four manuals and the browser give five lines.
                Dim Aufrufe = Zeilen(Protokoll, 5)
                ' the readers run side by side, so their lines come in any order; the browser gets no argument
                Assert.Equal({"", "PlanEx20.pdf", "PlanExDemoAnl20.pdf", "PlanExKuAnGes20.pdf", "PlanExTeMa20.pdf"},
                             Aufrufe.Select(Function(z) Path.GetFileName(z)).OrderBy(Function(z) z, StringComparer.Ordinal))
                ' Every non-empty line must name an existing file, so the program points each menu
                ' at a real PDF.
                Assert.All(Aufrufe.Where(Function(z) z <> ""), Sub(z) Assert.True(File.Exists(z), z))
            End Sub)
    End Sub

    <Fact>
    Public Sub NeueFreischaltung_LoeschtDenSchluesselNurNachJa_BeendenSchliesst()
        Freigeschaltet(
            Sub(Haupt)
                Dim Schluessel = Path.Combine(Application.StartupPath, "Plx271.fsc")
                ' Answer 2 presses Button5 on this message; the key file must survive it.
                Programm.MeldungsAntwort("F-F03-ME005") = 2
                Programm.Klicken(Haupt, "NeueFreischaltungToolStripMenuItem")
                Assert.True(File.Exists(Schluessel))
                ' Answer 1 presses Button4; only this answer deletes the key.
                Programm.MeldungsAntwort("F-F03-ME005") = 1
                Programm.Klicken(Haupt, "NeueFreischaltungToolStripMenuItem")
                Assert.False(File.Exists(Schluessel))
                Assert.Equal({"F-F03-ME005", "F-F03-ME005"}, Programm.Meldungen)
                ' Beenden disposes the main window, which is why the Finally in Freigeschaltet
                ' checks IsDisposed.
                Programm.Klicken(Haupt, "BeendenToolStripMenuItem")
                Assert.True(Haupt.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub Meldung_TextMitEinfuegung_DetailsUndOptionen()
        ' Needs no main window: the message procedures are called directly.
        Programm.Ausfuehren(
            Sub()
                Programm.Zuruecksetzen()
                ' Points the program folder at the startup folder, ending in a separator, where
                ' the Einstellungen files read below also lie.
                PlanEx_Main.Pfad_PlanEx = Application.StartupPath & Path.DirectorySeparatorChar
                Dim Text As String = Nothing, Details As String = Nothing
                ' A queued answer takes precedence in Wachen, so this message is not recorded in
                ' Meldungen; Button1 switches TextBox2 to the details, and Button5 picks option 2.
                Programm.Dialog(Of Form28)(
                    Sub(f)
                        Text = Programm.Steuerelement(Of TextBox)(f, "TextBox2").Text
                        Programm.Klicken(f, "Button1")
                        Details = Programm.Steuerelement(Of TextBox)(f, "TextBox2").Text
                        Programm.Klicken(f, "Button5")
                    End Sub)
                PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                PlanEx_Main.Fehl_Art = "A"c
                PlanEx_Main.Fehl_Code = "A-C01-P9002"
                PlanEx_Main.Fehl_Inserts(0) = "PlanEx_Wendegleis.ini"
                PlanEx_Main.Fehl_Detail = True
                PlanEx_Main.Fehl_KzOpt1 = True : PlanEx_Main.Fehl_TextOpt1 = "Ja"
                PlanEx_Main.Fehl_KzOpt2 = True : PlanEx_Main.Fehl_TextOpt2 = "Nein"
                PlanEx_Main.P99_FehlerBehandlung()
                Assert.Contains("Es fehlt  [PlanEx_Wendegleis.ini]", Text)
                ' Details are the lines for the code with their first 12 characters (the
                ' 11-character code and one separator) cut off, trimmed and joined: "A-C01-P9002
                ' abc " gives "abc".
                Dim Erwartet = String.Concat(File.ReadAllLines(Path.Combine(Application.StartupPath, "Einstellungen", "HinwDetails_20.txt")).
                    Where(Function(z) z.StartsWith("A-C01-P9002")).Select(Function(z) z.Substring(12).TrimEnd()))
                Assert.Equal(Erwartet, Details)
                ' Button5 sets only the second option's result.
                Assert.True(PlanEx_Main.Fehl_RetOpt2)
                Assert.False(PlanEx_Main.Fehl_RetOpt1)

                ' codes the code raises have their text; an unknown code falls back to entry 0
                Dim Texte As New List(Of String)
                For Each Code In {"E-F02-TB402", "A-C01-P9005", "X-X00-X0000"}
                    ' One closing answer per code, taken by the next Form28 that shows.
                    Programm.DialogSchliessen(Of Form28)(Sub(f) Texte.Add(Programm.Steuerelement(Of TextBox)(f, "TextBox2").Text))
                    PlanEx_Main.P98_FehlerBehandlungGrundstellen()
                    PlanEx_Main.Fehl_Art = "E"c
                    PlanEx_Main.Fehl_Code = Code
                    PlanEx_Main.P99_FehlerBehandlung()
                Next
                Assert.DoesNotContain("Unbekannter Fehler", Texte(0))
                Assert.DoesNotContain("Unbekannter Fehler", Texte(1))
                Assert.Contains("Unbekannter Fehler", Texte(2))
            End Sub)
    End Sub

End Class
