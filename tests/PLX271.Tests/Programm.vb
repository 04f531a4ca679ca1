Imports System.Reflection
Imports System.Threading

''' <summary>
''' Test support: runs the program's code on one UI thread with a message loop, prepares the EEP
''' stand-in (stubs/EEP) as stubs/start.sh does, answers the program's dialogs and reaches its
''' controls and handlers.
''' </summary>
Public Module Programm

    Private UiThread As Thread
    Private UiMarke As Control
    Private Waechter As System.Windows.Forms.Timer
    Private ReadOnly Antworten As New List(Of KeyValuePair(Of Type, Action(Of Form)))

    ''' <summary>Codes of the messages Form28 showed since the last Zuruecksetzen.</summary>
    Public ReadOnly Meldungen As New List(Of String)
    ''' <summary>The option Form28 answers with for a code: 1 (Button4), 2 (Button5); else it closes.</summary>
    Public ReadOnly MeldungsAntwort As New Dictionary(Of String, Integer)
    Public EEP As String

    ''' <summary>
    ''' Runs Aktion on the UI thread and waits for it; its exception fails the test. The guard catches
    ''' a hang, not a slow machine: one export with GBS takes about a minute on a busy one.
    ''' </summary>
    Public Sub Ausfuehren(Aktion As Action)
        Starten()
        Dim Fertig As New ManualResetEvent(False)
        Dim Fehler As Exception = Nothing
        UiMarke.BeginInvoke(New MethodInvoker(
            Sub()
                Try
                    Aktion()
                Catch ex As Exception
                    Fehler = ex
                Finally
                    Fertig.Set()
                End Try
            End Sub))
        If Not Fertig.WaitOne(TimeSpan.FromMinutes(10)) Then
            Throw New TimeoutException("UI-Aktion hängt; Meldungen: " & String.Join(",", Meldungen) & "; offen: " &
                String.Join(",", Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).Select(Function(f) f.GetType().Name)))
        End If
        If Fehler IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Fehler).Throw()
    End Sub

    Private Sub Starten()
        If UiThread IsNot Nothing Then Return
        EEPVorbereiten()
        Dim Bereit As New ManualResetEvent(False)
        UiThread = New Thread(
            Sub()
                UiMarke = New Control
                UiMarke.CreateControl()
                Waechter = New System.Windows.Forms.Timer With {.Interval = 100}
                AddHandler Waechter.Tick, AddressOf Wachen
                Waechter.Start()
                Bereit.Set()
                Application.Run()
            End Sub)
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.IsBackground = True
        UiThread.Start()
        Bereit.WaitOne()
    End Sub

    ''' <summary>
    ''' Copies stubs/EEP into a fresh folder, writes the registry values P90 reads into Mono's file
    ''' registry there and sets the Windows variables P29 reads.
    ''' </summary>
    Private Sub EEPVorbereiten()
        Dim Basis = AppDomain.CurrentDomain.BaseDirectory
        Dim Quelle = Path.GetFullPath(Path.Combine(Basis, "..", "..", "..", "..", "..", "stubs", "EEP"))
        Dim Ziel = Path.Combine(Path.GetTempPath(), "plx271-test-" & Process.GetCurrentProcess().Id)
        EEP = Path.Combine(Ziel, "Resourcen")
        Kopieren(Quelle, EEP)
        Dim Reg = Path.Combine(Ziel, "registry", "LocalMachine", "software", "trend", "eep 7.00", "eexp")
        Directory.CreateDirectory(Reg)
        File.WriteAllText(Path.Combine(Reg, "values.xml"),
            "<values><value name=""ResBase"" type=""string"">" & EEP & "</value>" &
            "<value name=""VERSION"" type=""int"">458754</value></values>")
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Ziel, "registry"))
        For Each Wert In {"SYSTEMDRIVE=/", "SYSTEMROOT=/", "NUMBER_OF_PROCESSORS=1", "PROCESSOR_ARCHITECTURE=AMD64"}
            Environment.SetEnvironmentVariable(Wert.Split("="c)(0), Wert.Split("="c)(1))
        Next
    End Sub

    Private Sub Kopieren(Quelle As String, Ziel As String)
        Directory.CreateDirectory(Ziel)
        For Each Datei In Directory.GetFiles(Quelle)
            File.Copy(Datei, Path.Combine(Ziel, Path.GetFileName(Datei)), True)
        Next
        For Each Ordner In Directory.GetDirectories(Quelle)
            Kopieren(Ordner, Path.Combine(Ziel, Path.GetFileName(Ordner)))
        Next
    End Sub

    ''' <summary>Forgets answers and messages of the test before.</summary>
    Public Sub Zuruecksetzen()
        Antworten.Clear()
        Meldungen.Clear()
        MeldungsAntwort.Clear()
    End Sub

    ''' <summary>Runs Aktion once on the next form of type T the program shows (also a modal one).</summary>
    Public Sub Dialog(Of T As Form)(Aktion As Action(Of T))
        Antworten.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) Aktion(DirectCast(f, T))))
    End Sub

    ''' <summary>Like Dialog, then closes the form.</summary>
    Public Sub DialogSchliessen(Of T As Form)(Aktion As Action(Of T))
        Dialog(Of T)(
            Sub(f)
                Aktion(f)
                f.Close()
            End Sub)
    End Sub

    ''' <summary>Answers the form shown last (the active modal one), once its Load has run.</summary>
    Private Sub Wachen(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(o) o.Visible).Reverse().Take(1).ToList()
            Dim i = Antworten.FindIndex(Function(a) a.Key Is f.GetType())
            If i >= 0 Then
                Dim Aktion = Antworten(i).Value
                Antworten.RemoveAt(i)
                Aktion(f)
                Return
            End If
            If TypeOf f Is Form28 Then
                Dim Code = Steuerelement(Of TextBox)(f, "TextBox1").Text
                Meldungen.Add(Code)
                Dim Wahl As Integer
                MeldungsAntwort.TryGetValue(Code, Wahl)
                If Wahl = 1 Then
                    Steuerelement(Of Button)(f, "Button4").PerformClick()
                ElseIf Wahl = 2 Then
                    Steuerelement(Of Button)(f, "Button5").PerformClick()
                Else
                    f.Close()
                End If
                Return
            End If
        Next
    End Sub

    ''' <summary>The control, or other member, of that name of a form.</summary>
    Public Function Steuerelement(Of T)(Objekt As Object, Name As String) As T
        Const Alle = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim Eigenschaft = Objekt.GetType().GetProperty(Name, Alle)
        If Eigenschaft IsNot Nothing Then Return DirectCast(Eigenschaft.GetValue(Objekt), T)
        Return DirectCast(Objekt.GetType().GetField(Name, Alle).GetValue(Objekt), T)
    End Function

    ''' <summary>Answers the next showing of a file dialog with a path (Mono's FileDialog: name box and open/save button).</summary>
    Public Sub DateiWaehlen(Dialog As FileDialog, Pfad As String)
        Const Intern = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim Uhr As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler Uhr.Tick,
            Sub()
                Dim Fenster = DirectCast(GetType(CommonDialog).GetField("form", Intern).GetValue(Dialog), Form)
                If Fenster Is Nothing OrElse Not Fenster.Visible Then Return
                Uhr.Stop()
                Uhr.Dispose()
                DirectCast(GetType(FileDialog).GetField("fileNameComboBox", Intern).GetValue(Dialog), ComboBox).Text = Pfad
                DirectCast(GetType(FileDialog).GetField("openSaveButton", Intern).GetValue(Dialog), Button).PerformClick()
            End Sub
        Uhr.Start()
    End Sub

    ''' <summary>Calls a procedure of an object; ByRef arguments come back in the array.</summary>
    Public Function Aufruf(Objekt As Object, Name As String, ParamArray Argumente() As Object) As Object()
        Objekt.GetType().GetMethod(Name, BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).Invoke(Objekt, Argumente)
        Return Argumente
    End Function

    ''' <summary>Clicks a control as the user does (a menu item, button or picture box).</summary>
    Public Sub Klicken(Objekt As Object, Name As String)
        Dim Element = Steuerelement(Of Object)(Objekt, Name)
        If TypeOf Element Is ToolStripItem Then
            DirectCast(Element, ToolStripItem).PerformClick()
        Else
            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Element, {EventArgs.Empty})
        End If
    End Sub

    ''' <summary>
    ''' Frees a main window with the editors it created: closed modal windows are not disposed, and
    ''' their 5151 x 5151 plan pictures hold native memory.
    ''' </summary>
    Public Sub Freigeben(Haupt As Form)
        For Each Name In {"Form_Edit", "Form_DienstPlan", "Form_Automatic"}
            Dim Fenster = Steuerelement(Of Form)(Haupt, Name)
            Dim Plan = Fenster.GetType().GetProperty("PictureBox8", BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
            If Plan IsNot Nothing Then DirectCast(Plan.GetValue(Fenster), PictureBox).Image?.Dispose()
            Fenster.Dispose()
        Next
        Haupt.Dispose()
    End Sub

    ''' <summary>Writes Plx271.fsc next to the program (the text is never a valid key), or deletes it.</summary>
    Public Sub Schluesseldatei(Text As String)
        Dim Datei = Path.Combine(Application.StartupPath, "Plx271.fsc")
        If Text Is Nothing Then
            File.Delete(Datei)
        Else
            File.WriteAllText(Datei, Text)
        End If
    End Sub

End Module
