Imports System.Reflection

''' <summary>
''' The export (P50_Export in the Dienstplan window, Form33 and its dialogs Form27, Form29, Form34,
''' Form36): its jobs from the main window and the rules they rest on.
''' </summary>
<Collection("Programm")>
Public Class ExportTests

    Private Const Alle = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>
    ''' Starts the program behind the licence, opens the Dienstplan window from the main window's
    ''' menu and runs Aktion on it; the window is closed afterwards without saving.
    ''' </summary>
    Private Shared Sub Dienstplan(Aktion As Action(Of Form8_DienstPlan), Optional Gbs As Boolean = False)
        Programm.Ausfuehren(
            Sub()
                Programm.Zuruecksetzen()
                Programm.Schluesseldatei("kein Schluessel")
                PlanEx_Main.sTest = True
                Dim Haupt = StartTests.Starten()
                Dim Fehler As Exception = Nothing
                Try
                    PlanEx_Main.GBS_Verfuegbar = Gbs
                    PlanEx_Main.GBS_Gewuenscht = False
                    Dim Geoeffnet = False
                    ' The window's work runs after the watcher's answer has returned, so the
                    ' watcher can answer the dialogs it opens.
                    Programm.Dialog(Of Form8_DienstPlan)(
                        Sub(f)
                            Geoeffnet = True
                            f.BeginInvoke(New MethodInvoker(
                                Sub()
                                    Try
                                        Aktion(f)
                                    Catch ex As Exception
                                        Fehler = ex
                                    Finally
                                        PlanEx_Main.KzVeraendert = False
                                        Programm.MeldungsAntwort("F-F08-P9900") = 2
                                        If f.Visible Then f.Close()
                                    End Try
                                End Sub))
                        End Sub)
                    Programm.Klicken(Haupt, "DienstplanEditorToolStripMenuItem")
                    Assert.True(Geoeffnet)
                Finally
                    PlanEx_Main.GBS_Verfuegbar = False
                    PlanEx_Main.GBS_Gewuenscht = False
                    If Not Haupt.IsDisposed Then Haupt.Close()
                    Programm.Freigeben(Haupt)
                    PlanEx_Main.sTest = False
                    Programm.Schluesseldatei(Nothing)
                End Try
                If Fehler IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Fehler).Throw()
            End Sub)
    End Sub

    ''' <summary>
    ''' Loads the sample layout with its duty plan through the window's Datei menu, from the
    ''' program's layout folder (where an export rewrites it).
    ''' </summary>
    Private Shared Sub BeispielLaden(f As Form8_DienstPlan)
        Dim Anlage = Path.Combine(Application.StartupPath, "Anlagen_20", "Beispiel.plx")
        File.Copy(Path.Combine(Application.StartupPath, "Daten", "Beispiel.plx"), Anlage, True)
        DateiWaehlen(Programm.Steuerelement(Of FileDialog)(f, "OpenFileDialog1"), Anlage)
        Programm.Klicken(f, "PlanExAnlageEinlesenToolStripMenuItem")
        Assert.Equal("Beispiel", PlanEx_Main.GlAnl_Name)
        Assert.Equal(4, PlanEx_Main.DiPla_Index)
    End Sub

    ''' <summary>Starts the export as the user does and closes Form33 when it is done; returns its result list.</summary>
    Private Shared Function Exportieren(f As Form8_DienstPlan) As List(Of String)
        Dim Liste As New List(Of String)
        Programm.Dialog(Of Form33)(
            Sub(d)
                For Each Eintrag As ListViewItem In Programm.Steuerelement(Of ListView)(d, "ListView1").Items
                    Liste.Add(Eintrag.SubItems(1).Text & Eintrag.SubItems(2).Text)
                Next
                Liste.Add(Programm.Steuerelement(Of TextBox)(d, "TextBox1").Text)
                Liste.Add(Programm.Steuerelement(Of TextBox)(d, "TextBox2").Text)
                Assert.True(Programm.Steuerelement(Of Button)(d, "Button1").Enabled)
                Programm.Klicken(d, "Button1")
            End Sub)
        Programm.Klicken(f, "GroupBox2")
        Return Liste
    End Function

    Private Shared Function Bloecke() As String
        Return Path.Combine(Programm.EEP, "Blocks", "Track_objects_Track", "PlanEx_Anlagen", "Beispiel")
    End Function

    ''' <summary>The contact table 0..Bis; the file keeps the position in the track to 2 decimals.</summary>
    Private Shared Function Kontakte(Bis As Integer) As List(Of String)
        Dim Liste As New List(Of String)
        For i = 0 To Bis
            Liste.Add(String.Join("|", PlanEx_Main.Tak_Typ(i), PlanEx_Main.Tak_ZielTyp(i), PlanEx_Main.Tak_ZielNr(i), PlanEx_Main.Tak_ZielAdresse(i),
                                  PlanEx_Main.Tak_KontaktAdresseTyp(i), PlanEx_Main.Tak_KontaktAdresse(i), PlanEx_Main.Tak_AdrInGleis(i).ToString("0.00"),
                                  PlanEx_Main.Tak_Funktion(i), PlanEx_Main.Tak_AnfangOderEnde(i), PlanEx_Main.Tak_Verzoegerung(i)))
        Next
        Return Liste
    End Function

    ''' <summary>Header (5 Int32) and record count (148 bytes each) of a block file.</summary>
    Private Shared Function Kopf(Datei As String) As Integer()
        Dim Inhalt = File.ReadAllBytes(Datei)
        Return Enumerable.Range(0, 5).Select(Function(i) BitConverter.ToInt32(Inhalt, i * 4)).
            Concat({(Inhalt.Length - 20) \ 148, (Inhalt.Length - 20) Mod 148}).ToArray()
    End Function

    ''' <summary>The records of a block file, 37 four-byte fields each (23 signature, 24 id, 25/26 start signal/id, 28/29 end signal/id).</summary>
    Private Shared Function Saetze(Datei As String) As List(Of Integer())
        Dim Inhalt = File.ReadAllBytes(Datei)
        Return Enumerable.Range(0, (Inhalt.Length - 20) \ 148).
            Select(Function(k) Enumerable.Range(0, 37).Select(Function(f) BitConverter.ToInt32(Inhalt, 20 + k * 148 + f * 4)).ToArray()).ToList()
    End Function

    <Fact>
    Public Sub Export_Bau0_SchreibtBloeckeSteuerkreisUndKontakteInDieAnlage()
        Dienstplan(
            Sub(f)
                BeispielLaden(f)
                PlanEx_Main.BauAuspraegung = 0
                If Directory.Exists(Bloecke()) Then Directory.Delete(Bloecke(), True)
                Dim Liste = Exportieren(f)
                Assert.Empty(Programm.Meldungen)
                ' no separator symbol 13: one block with every track of the layout plus the extra track
                Assert.Equal(1, PlanEx_Main.AnzBl)
                Assert.Equal({"Beispiel_01.bl6"}, Directory.GetFiles(Bloecke()).Select(Function(d) Path.GetFileName(d)))
                Dim Bl6 = Kopf(Path.Combine(Bloecke(), "Beispiel_01.bl6"))
                Assert.Equal({6, 0, PlanEx_Main.GlAnl_AnzGleiseAkt + 1, PlanEx_Main.GlAnl_AnzGleiseAkt + 1, 0}, {Bl6(0), Bl6(3), Bl6(4), Bl6(5), Bl6(6)})
                Dim Sta = Kopf(Path.Combine(Programm.EEP, "Blocks", "Track_objects_waterway", "PlanEx_StKreise", "Beispiel", "Beispiel_STA.bl9"))
                Assert.Equal({9, PlanEx_Main.AnzSteuerGleise, PlanEx_Main.AnzSteuerGleise, 0}, {Sta(0), Sta(4), Sta(5), Sta(6)})
                ' the result list names the files written
                Assert.Contains(Liste, Function(z) z.EndsWith("PlanEx_Anlagen\Beispiel\Beispiel_01.bl6"))
                Assert.Contains(Liste, Function(z) z.EndsWith("PlanEx_StKreise\Beispiel\ Beispiel_STA.bl9"))
                ' P20/P25: every duty-plan line gets a control section that releases it ("G")
                Dim Freigaben As New SortedSet(Of Short)
                For x = 0 To Form33.SteuStr_X_High
                    For y = 0 To Form33.SteuStr_Y_High
                        If Form33.SteuStreck_BedArt(x, y) = "G"c Then Freigaben.Add(Form33.SteuStreck_BedValue1(x, y))
                    Next
                Next
                Assert.Equal({0S, 1S, 2S, 3S}, Freigaben)
                ' the layout file is rewritten with contacts and lanterns; P53 reads the contacts back unchanged
                Dim Anlage = File.ReadAllLines(PlanEx_Main.GlAnl_PfadName)
                Assert.Contains(Anlage, Function(z) z.StartsWith("LaterneNr="))
                ' the export counts its contacts in Tak_Index (0..Tak_Index-1); P53 leaves the last Nr there
                Dim Geschrieben = Kontakte(PlanEx_Main.Tak_Index - 1)
                Assert.Equal(Anlage.Count(Function(z) z.StartsWith("Kontakt=")), Geschrieben.Count)
                DateiWaehlen(Programm.Steuerelement(Of FileDialog)(f, "OpenFileDialog1"), PlanEx_Main.GlAnl_PfadName)
                Programm.Klicken(f, "PlanExAnlageEinlesenToolStripMenuItem")
                Assert.Equal(Geschrieben, Kontakte(PlanEx_Main.Tak_Index))
                Assert.Empty(Programm.Meldungen)
            End Sub)
    End Sub

    <Fact>
    Public Sub Export_Bau1UndBau2_Bau1OhneKontakte_Bau2NurGleisbloecke_TrenngleisTeiltBloecke()
        Dienstplan(
            Sub(f)
                BeispielLaden(f)
                Dim Sta = Path.Combine(Programm.EEP, "Blocks", "Track_objects_waterway", "PlanEx_StKreise", "Beispiel")
                Dim Anlage = Path.Combine(Application.StartupPath, "Anlagen_20", "Beispiel.plx")
                For Each Bau As Byte In {1, 2}
                    PlanEx_Main.BauAuspraegung = Bau
                    For Each Ordner In {Bloecke(), Sta}
                        If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
                    Next
                    File.Delete(Anlage)
                    Exportieren(f)
                    Assert.Empty(Programm.Meldungen)
                    Assert.True(File.Exists(Path.Combine(Bloecke(), "Beispiel_01.bl6")))
                    Assert.Equal(Bau = 1, File.Exists(Path.Combine(Sta, "Beispiel_STA.bl9")))
                    ' contacts and the rewritten layout file come only with BauAuspraegung 0
                    Assert.False(File.Exists(Anlage))
                Next
                ' block split: a separator (13) ends a block at its column, the next block starts after it
                PlanEx_Main.GlAnl_GleisSymbol(14, 3) = 13 : PlanEx_Main.GlAnl_Ausrichtung(14, 3) = 0
                PlanEx_Main.GlAnl_GleisSymbol(15, 3) = 0 : PlanEx_Main.GlAnl_Ausrichtung(15, 3) = 0
                PlanEx_Main.Glx_High = 15
                PlanEx_Main.P61_EinzelGleisNumerierung()
                Directory.Delete(Bloecke(), True)
                Exportieren(f)
                Assert.Equal({"Beispiel_01.bl6", "Beispiel_02.bl6"}, Directory.GetFiles(Bloecke()).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(d) d))
                Dim Erster = Kopf(Path.Combine(Bloecke(), "Beispiel_01.bl6"))
                Dim Zweiter = Kopf(Path.Combine(Bloecke(), "Beispiel_02.bl6"))
                Assert.Equal({Erster(4), 0}, {Erster(5), Erster(6)})
                Assert.Equal({1, 1, 0}, {Zweiter(4), Zweiter(5), Zweiter(6)})
                PlanEx_Main.P59_AnzGleiseAktualisieren()
                Assert.Equal(PlanEx_Main.GlAnl_AnzGleiseAkt, Erster(4) + Zweiter(4))
            End Sub)
    End Sub

    <Fact>
    Public Sub Export_Zweimal_ZweiterExportSchreibtNurSeineWeichenUndDieAnlageLaesstSichLaden()
        Dienstplan(
            Sub(f)
                BeispielLaden(f)
                PlanEx_Main.BauAuspraegung = 0
                Exportieren(f)
                ' lines 3 and 4 deleted (their targets D and F stay without a start: "Ja", export anyway)
                PlanEx_Main.DiPla_Index = 2
                Programm.MeldungsAntwort("W-F08-P0205") = 1
                Exportieren(f)
                Assert.Equal({"W-F08-P0205"}, Programm.Meldungen)
                ' every switch default lies within the control sections of this export
                Dim Anlage = File.ReadAllLines(PlanEx_Main.GlAnl_PfadName)
                Dim Anzahl = CInt(Anlage.Single(Function(z) z.StartsWith("AnzStrassenSKM=")).Substring(15))
                Assert.All(Anlage.Where(Function(z) z.StartsWith("WchenGrdStMFuer=")), Sub(z) Assert.InRange(CInt(z.Substring(16, 5)), 0, Anzahl))
                DateiWaehlen(Programm.Steuerelement(Of FileDialog)(f, "OpenFileDialog1"), PlanEx_Main.GlAnl_PfadName)
                Programm.Klicken(f, "PlanExAnlageEinlesenToolStripMenuItem")
                Assert.Equal(2, PlanEx_Main.DiPla_Index)
                Assert.Equal({"W-F08-P0205"}, Programm.Meldungen)
            End Sub)
    End Sub

    ''' <summary>The start/target pairs of the GBS switch routes the last export found.</summary>
    Private Shared Function GbsStrassen() As List(Of String)
        Dim Liste As New List(Of String)
        For i = 0 To PlanEx_Main.GBS_WeiStra_Ind - 1
            If PlanEx_Main.GBS_WeiStra_Start(i) <> 255 Then Liste.Add(PlanEx_Main.GBS_WeiStra_Start(i) & "-" & PlanEx_Main.GBS_WeiStra_Ziel(i))
        Next
        Return Liste
    End Function

    <Fact>
    Public Sub Export_MitGbs_GbsBlockUndPlan_DanachAnzeigenUndAusschlussBeimNaechstenExport()
        Dienstplan(
            Sub(f)
                BeispielLaden(f)
                ' a GBS licence makes the start build the GBS symbol table
                PlanEx_Main.P47_GBS_SymbolTabelleAufbauen(False)
                PlanEx_Main.BauAuspraegung = 0
                Programm.Dialog(Of Form29)(
                    Sub(d)
                        Programm.Steuerelement(Of RadioButton)(d, "RadioButton1").Checked = True
                        Programm.Klicken(d, "Button1")
                    End Sub)
                Dim Liste = Exportieren(f)
                Assert.Empty(Programm.Meldungen)
                Assert.True(PlanEx_Main.GBS_Gewuenscht)
                Dim Gbs = Path.Combine(Programm.EEP, "Blocks", "Track_objects_waterway", "PlanEx_GBS", "Beispiel", "Beispiel_GBS.bl9")
                Assert.True(File.Exists(Gbs))
                Assert.EndsWith("PlanEx_GBS\Beispiel\ Beispiel_GBS.bl9", Liste.Last())
                Dim Kopfdaten = Kopf(Gbs)
                Assert.Equal({9, Kopfdaten(5), 0}, {Kopfdaten(0), Kopfdaten(4), Kopfdaten(6)})
                ' P66: every link carries its neighbour's own signature; a row's first track has no predecessor
                Dim Gleise = Saetze(Gbs)
                Dim Signatur = Gleise.ToDictionary(Function(g) g(24), Function(g) g(23))
                Assert.All(Gleise, Sub(g) Assert.Equal({If(g(26) = 0, 0, Signatur(g(26))), If(g(29) = 0, 0, Signatur(g(29)))}, {g(25), g(28)}))
                Assert.All(Gleise.Take(Gleise.Count - 1), Sub(g) Assert.Contains(g(26), {0, g(24) - 1}))
                Dim Anlage = File.ReadAllLines(PlanEx_Main.GlAnl_PfadName)
                Assert.Contains("GBSGewuenscht=J", Anlage)
                Assert.Contains(Anlage, Function(z) z.StartsWith("GBSPlan="))
                ' each GBSPlan record carries its symbol's name from the table, from column 65, where the
                ' record's template holds "x" (a record without a name is blank from column 65)
                Dim Namen = Anlage.Where(Function(z) z.StartsWith("GBSPlan=")).Select(Function(z) z.Substring(64).Trim()).ToList()
                Assert.Equal({"Anschaltgleis", "Reset", "Status", "Logo"}, Namen.Take(4))
                Dim Tabelle = File.ReadAllLines(Path.Combine(Application.StartupPath, "Einstellungen", "GBS_Parm_V7.txt")).
                    Where(Function(z) Not z.StartsWith("-")).Select(Function(z) z.Substring(4, 45).Trim()).ToList()
                Assert.All(Namen, Sub(n) Assert.Contains(n, Tabelle))

                ' after the export: node and conflict displays, control sections (Form34), GBS routes (Form36)
                Assert.NotEqual("------------", PlanEx_Main.GlAnl_Knoten(5, 3))
                Programm.Klicken(f, "Button3")
                Programm.Klicken(f, "Button15")
                Dim Groesse As Drawing.Size
                Programm.DialogSchliessen(Of Form34)(Sub(d) Groesse = Programm.Steuerelement(Of PictureBox)(d, "PictureBox1").Size)
                Programm.Klicken(f, "SteuerStreckenAnzeigenToolStripMenuItem")
                Assert.Equal(New Drawing.Size((Form33.SteuStr_X_High + 1) * 35, (Form33.SteuStr_Y_High + 1) * 35), Groesse)
                Dim Vorher = GbsStrassen()
                Assert.NotEmpty(Vorher)
                Dim Zeilen = 0
                PlanEx_Main.AllgWeiAus_Ind = 0
                Programm.DialogSchliessen(Of Form36)(
                    Sub(d)
                        Dim Lv = Programm.Steuerelement(Of ListView)(d, "ListView1")
                        Zeilen = Lv.Items.Count
                        Lv.Items(0).Focused = True
                        Lv.Items(0).Selected = True
                        Programm.Klicken(d, "Button2")
                    End Sub)
                Programm.Klicken(f, "GBSWeichenstraßenToolStripMenuItem")
                Assert.Equal(Vorher.Count, Zeilen)
                Assert.Empty(Programm.Meldungen)

                ' the next export (Form29 asks again) leaves the excluded route out (P68C)
                Programm.Dialog(Of Form29)(Sub(d) Programm.Klicken(d, "Button1"))
                Exportieren(f)
                Assert.Equal(Vorher.Skip(1), GbsStrassen())
                PlanEx_Main.AllgWeiAus_Ind = 0
            End Sub, Gbs:=True)
    End Sub

    <Fact>
    Public Sub P97_GbsPlanZeileOhneNamen_IstAbSpalte65Leer()
        Programm.Ausfuehren(
            Sub()
                Programm.Zuruecksetzen()
                Dim Datei = Path.GetTempFileName()
                Dim AltPfad = PlanEx_Main.GlAnl_PfadName, AltInd = PlanEx_Main.GBS_Index, AltVerf = PlanEx_Main.GBS_Verfuegbar
                Dim AltN = PlanEx_Main.GBS_Name, AltG = PlanEx_Main.GBS_GleisNr, AltP = PlanEx_Main.GBS_PosInGleis, AltS = PlanEx_Main.GBS_SigNr
                Try
                    ' two symbols, the second without a name
                    PlanEx_Main.GlAnl_PfadName = Datei
                    PlanEx_Main.GBS_Verfuegbar = False
                    PlanEx_Main.GBS_Index = 2
                    PlanEx_Main.GBS_Name = {"", "Reset", ""}
                    PlanEx_Main.GBS_GleisNr = New Short(2) {} : PlanEx_Main.GBS_PosInGleis = New Single(2) {} : PlanEx_Main.GBS_SigNr = New Short(2) {}
                    Using F33 As New Form33
                        Aufruf(F33, "P97_GBS_GleisPlanAusgeben")
                    End Using
                    Assert.Equal({"Reset", ""}, File.ReadAllLines(Datei).Select(Function(z) z.Substring(64).Trim()))
                Finally
                    PlanEx_Main.GlAnl_PfadName = AltPfad : PlanEx_Main.GBS_Index = AltInd : PlanEx_Main.GBS_Verfuegbar = AltVerf
                    PlanEx_Main.GBS_Name = AltN : PlanEx_Main.GBS_GleisNr = AltG : PlanEx_Main.GBS_PosInGleis = AltP : PlanEx_Main.GBS_SigNr = AltS
                    File.Delete(Datei)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub Export_Pruefungen_EinfahrtOhneAusfahrt_KopfgleisAmTrenngleis_WiderspruchInForm27()
        Dienstplan(
            Sub(f)
                Dim Export = False
                Programm.Dialog(Of Form33)(Sub(d) Export = True)
                ' lines 3 and 4 removed: targets D and F are entered but never left (P33); "Nein" stops
                BeispielLaden(f)
                PlanEx_Main.DiPla_Index = 2
                Programm.MeldungsAntwort("W-F08-P0205") = 2
                Programm.Klicken(f, "GroupBox2")
                Assert.Equal({"W-F08-P0205"}, Programm.Meldungen)
                ' an end track (symbol 3) open towards a separator (13): Form33 stops before any block (P89)
                Programm.Meldungen.Clear()
                BeispielLaden(f)
                PlanEx_Main.GlAnl_GleisSymbol(12, 3) = 3 : PlanEx_Main.GlAnl_Ausrichtung(12, 3) = 2
                PlanEx_Main.GlAnl_GleisSymbol(13, 3) = 13
                If Directory.Exists(Bloecke()) Then Directory.Delete(Bloecke(), True)
                Programm.Klicken(f, "GroupBox2")
                Assert.Equal({"E-F33-P0101"}, Programm.Meldungen)
                Assert.False(Directory.Exists(Bloecke()))
                ' two lines from the same start for all trains contradict each other (P71): Form27 lists them
                Programm.Meldungen.Clear()
                BeispielLaden(f)
                PlanEx_Main.DiPla_StartGleis(3) = PlanEx_Main.DiPla_StartGleis(2)
                Dim Zeilen As New List(Of String)
                Programm.DialogSchliessen(Of Form27)(
                    Sub(d)
                        For Each Eintrag As ListViewItem In Programm.Steuerelement(Of ListView)(d, "ListView1").Items
                            Zeilen.Add(Eintrag.Text & "/" & Eintrag.SubItems(2).Text)
                        Next
                    End Sub)
                Programm.Klicken(f, "GroupBox2")
                Assert.Equal({"3/4"}, Zeilen)
                Assert.False(Programm.Steuerelement(Of GroupBox)(f, "GroupBox2").Enabled)
                Assert.False(Export)
                Assert.Empty(Programm.Meldungen)
            End Sub)
    End Sub

    <Fact>
    Public Sub Form29_AbbrechenUndSchliessenHaltenDenExportAn_FortsetzenSetztGbsWunsch()
        Dienstplan(
            Sub(f)
                ' cancel: the export stops before its first check
                Programm.Dialog(Of Form29)(Sub(d) Programm.Klicken(d, "Button2"))
                Programm.Klicken(f, "GroupBox2")
                Assert.True(PlanEx_Main.KzExportAbbruch)
                Assert.Empty(Programm.Meldungen)
                ' closing with X counts as cancel, even after an earlier "continue"
                PlanEx_Main.KzExportAbbruch = False
                Programm.Dialog(Of Form29)(Sub(d) d.Close())
                Programm.Klicken(f, "GroupBox2")
                Assert.True(PlanEx_Main.KzExportAbbruch)
                Assert.Empty(Programm.Meldungen)
                ' continue without GBS: P50 goes on to its checks (no duty plan: B0200)
                PlanEx_Main.GBS_Gewuenscht = True
                Programm.Dialog(Of Form29)(
                    Sub(d)
                        Programm.Steuerelement(Of RadioButton)(d, "RadioButton2").Checked = True
                        Programm.Klicken(d, "Button1")
                    End Sub)
                Programm.Klicken(f, "GroupBox2")
                Assert.False(PlanEx_Main.KzExportAbbruch)
                Assert.False(PlanEx_Main.GBS_Gewuenscht)
                Assert.Equal({"E-F08-B0200"}, Programm.Meldungen)
            End Sub, Gbs:=True)
    End Sub

    ''' <summary>P62 counts a line's common pass-target conflicts from the common list, not from way 1's.</summary>
    <Fact>
    Public Sub P62_GemeinsamePassivzielKonflikteAusDerGemeinsamenListe()
        Programm.Ausfuehren(
            Sub()
                Dim Alt = {PlanEx_Main.DiPla_KonfliktPassZie, PlanEx_Main.DiPla_KonfliktPassZieWeg1}
                Dim AltDim = PlanEx_Main.DiPla_DimPassZie, AltDim1 = PlanEx_Main.DiPla_DimPassZieWeg1
                Try
                    ' line 0, target 0: two common conflicts, none on way 1
                    PlanEx_Main.DiPla_KonfliktPassZie = New Short(100, 7, 2) {}
                    PlanEx_Main.DiPla_KonfliktPassZieWeg1 = New Short(100, 7, 2) {}
                    PlanEx_Main.DiPla_DimPassZie = 2 : PlanEx_Main.DiPla_DimPassZieWeg1 = 2
                    PlanEx_Main.DiPla_KonfliktPassZie(0, 0, 0) = 4 : PlanEx_Main.DiPla_KonfliktPassZie(0, 0, 2) = 7
                    Using F33 As New Form33
                        Aufruf(F33, "P62_ErmittelnAnzahlZielkonflikte", CByte(0), CByte(0))
                        Assert.Equal(2, CInt(Programm.Steuerelement(Of Byte)(F33, "AnzPassZieKonflikte")))
                    End Using
                Finally
                    PlanEx_Main.DiPla_KonfliktPassZie = Alt(0) : PlanEx_Main.DiPla_KonfliktPassZieWeg1 = Alt(1)
                    PlanEx_Main.DiPla_DimPassZie = AltDim : PlanEx_Main.DiPla_DimPassZieWeg1 = AltDim1
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub Form36_AusschlussEinesKleinbuchstabenGleisesErreichtP68C()
        Programm.Ausfuehren(
            Sub()
                Programm.Zuruecksetzen()
                ' one GBS route from track 30 ('e') to track 2 ('C') over one switch step
                ' the route tables as the export leaves them (P68); restored afterwards
                Dim Alt = {PlanEx_Main.GBS_WeiStra_Start, PlanEx_Main.GBS_WeiStra_Ziel, PlanEx_Main.GBS_WeiStep_X, PlanEx_Main.GBS_WeiStep_Y}
                Dim AltErst = PlanEx_Main.GBS_WeiStra_ErstStep, AltDim = PlanEx_Main.GBS_WeiStep_Dim
                PlanEx_Main.GBS_WeiStra_Start = New Byte(0) {} : PlanEx_Main.GBS_WeiStra_Ziel = New Byte(0) {}
                PlanEx_Main.GBS_WeiStra_ErstStep = New Short(0) {}
                PlanEx_Main.GBS_WeiStep_X = New Byte(2) {} : PlanEx_Main.GBS_WeiStep_Y = New Byte(2) {}
                PlanEx_Main.GBS_WeiStep_Dim = 2
                PlanEx_Main.GBS_WeiStra_Ind = 1
                PlanEx_Main.GBS_WeiStra_Start(0) = 30
                PlanEx_Main.GBS_WeiStra_Ziel(0) = 2
                PlanEx_Main.GBS_WeiStra_ErstStep(0) = 0
                PlanEx_Main.GBS_WeiStep_X(0) = 5 : PlanEx_Main.GBS_WeiStep_Y(0) = 3
                PlanEx_Main.GBS_WeiStep_X(1) = &H80
                PlanEx_Main.AllgWeiAus_Ind = 0
                Dim Zeile As String = Nothing
                Programm.DialogSchliessen(Of Form36)(
                    Sub(d)
                        Dim Liste = Programm.Steuerelement(Of ListView)(d, "ListView1")
                        Zeile = Liste.Items(0).SubItems(2).Text & Liste.Items(0).SubItems(3).Text
                        Liste.Items(0).Focused = True
                        Liste.Items(0).Selected = True
                        Programm.Klicken(d, "Button2")
                    End Sub)
                Dim F36 As New Form36
                F36.ShowDialog()
                Assert.Equal("eC", Zeile)
                Assert.Equal(1, PlanEx_Main.AllgWeiAus_Ind)
                Using F33 As New Form33
                    Assert.True(CBool(Aufruf(F33, "P68C_WeichenstrassenAusschlussPruefen", CByte(30), CByte(2), False)(2)))
                    Assert.False(CBool(Aufruf(F33, "P68C_WeichenstrassenAusschlussPruefen", CByte(31), CByte(2), False)(2)))
                End Using
                PlanEx_Main.AllgWeiAus_Ind = 0
                PlanEx_Main.GBS_WeiStra_Ind = 0
                PlanEx_Main.GBS_WeiStra_Start = Alt(0) : PlanEx_Main.GBS_WeiStra_Ziel = Alt(1)
                PlanEx_Main.GBS_WeiStep_X = Alt(2) : PlanEx_Main.GBS_WeiStep_Y = Alt(3)
                PlanEx_Main.GBS_WeiStra_ErstStep = AltErst : PlanEx_Main.GBS_WeiStep_Dim = AltDim
            End Sub)
    End Sub

End Class
