''' <summary>The program's start (Form3_Main_Load) on the EEP stand-in, with and without a key.</summary>
<Collection("Programm")>
Public Class StartTests

    ''' <summary>
    ''' Starts the main window as the program does (Application.Run shows it); Load runs inside
    ''' Show. A Load that ends the program closes the form, and Show must then end quietly.
    ''' </summary>
    Friend Shared Function Starten() As Form3_Main
        ' Shows the window without a message loop of its own; the UI thread's Application.Run
        ' already pumps messages.
        Dim Haupt As New Form3_Main
        Haupt.Show()
        Return Haupt
    End Function

    <Fact>
    Public Sub OhneSchluessel_EndetNachDerFreischaltAnfrage()
        Programm.Ausfuehren(
            Sub()
                ' No key file and no test switch: the licence request path.
                Programm.Zuruecksetzen()
                Programm.Schluesseldatei(Nothing)
                PlanEx_Main.sTest = False
                Dim Anfrage As Boolean, Startbild As Boolean
                ' Only records that the start picture appeared; the action leaves the form open.
                Programm.Dialog(Of Form41)(Sub(f) Startbild = True)
                Programm.Dialog(Of Form37)(
                    Sub(f)
                        Anfrage = True
                        ' Button1 answers the licence request, after which Form38 appears and is
                        ' closed.
                        Programm.Klicken(f, "Button1")
                    End Sub)
                Programm.Dialog(Of Form38)(Sub(f) f.Close())
                Dim Haupt = Starten()
                Assert.True(Startbild)
                Assert.True(Anfrage)
                Assert.Equal("M"c, PlanEx_Main.CIDArt)
                ' Load ended the program, so Show returned with the window already disposed.
                Assert.True(Haupt.IsDisposed)
                ' Freigeben is still needed for the editors the window created before it ended.
                Programm.Freigeben(Haupt)
            End Sub)
    End Sub

    <Fact>
    Public Sub FalscherSchluessel_HauptfensterNichtFreigeschaltet()
        Programm.Ausfuehren(
            Sub()
                Programm.Zuruecksetzen()
                Programm.Schluesseldatei("kein Schluessel")
                PlanEx_Main.sTest = False
                ' Cleared so the Null check below proves this start loaded no track styles.
                PlanEx_Main.GleisStile = Nothing
                Dim Haupt = Starten()
                Try
                    Assert.False(Haupt.IsDisposed)
                    ' Label13 is visible while the window is locked.
                    Assert.True(Programm.Steuerelement(Of Label)(Haupt, "Label13").Visible)
                    Assert.Null(PlanEx_Main.GleisStile)
                    ' the guarded pictures only beep: no editor opens
                    Dim Editor = Programm.Steuerelement(Of Form)(Haupt, "Form_Edit")
                    ' The click must not open the editor created at start.
                    Programm.Klicken(Haupt, "PictureBox1")
                    Assert.False(Editor.Visible)
                Finally
                    Haupt.Close()
                    Programm.Freigeben(Haupt)
                    Programm.Schluesseldatei(Nothing)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub HinterDerFreischaltung_LaedtDieEEPStandIn()
        Programm.Ausfuehren(
            Sub()
                Programm.Zuruecksetzen()
                Programm.Schluesseldatei("kein Schluessel")
                PlanEx_Main.sTest = True
                Dim Haupt = Starten()
                Try
                    ' An empty list means no Form28 message appeared during the start.
                    Assert.Empty(Programm.Meldungen)
                    Assert.False(Haupt.IsDisposed)
                    ' Entries are compared trimmed because the read values may carry surrounding
                    ' spaces.
                    Assert.Contains(PlanEx_Main.GleisStile, Function(s) s.Trim() = "PlanEx_Rohbaugleis")
                    Assert.Contains("HP01_Form", PlanEx_Main.Signale)
                    Assert.NotEmpty(PlanEx_Main.Sounds)
                Finally
                    Haupt.Close()
                    Programm.Freigeben(Haupt)
                    PlanEx_Main.sTest = False
                    Programm.Schluesseldatei(Nothing)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub HinterDerFreischaltung_LiestAuchDieEntpacktenSounds()
        Programm.Ausfuehren(
            Sub()
                ' EEP's unpacked resources (<ResBase>.Unp) with one more contact sound
                Dim Unp = Programm.EEP & ".Unp"
                ' Adds Zusatz.wav only under the unpacked folder, so finding it proves that folder
                ' is read alongside the normal resources.
                Dim Ordner = Path.Combine(Unp, "Sounds", "Kontakt")
                Directory.CreateDirectory(Ordner)
                File.Copy(Path.Combine(Programm.EEP, "Sounds", "Kontakt", "Pfiff.wav"), Path.Combine(Ordner, "Zusatz.wav"), True)
                Programm.Zuruecksetzen()
                Programm.Schluesseldatei("kein Schluessel")
                PlanEx_Main.sTest = True
                ' Stays Nothing if Starten throws, so the Finally closes only a window that
                ' exists.
                Dim Haupt As Form3_Main = Nothing
                Try
                    Haupt = Starten()
                    Assert.Empty(Programm.Meldungen)
                    Assert.False(Haupt.IsDisposed)
                    Assert.Contains("Pfiff.wav", PlanEx_Main.Sounds)
                    Assert.Contains("Zusatz.wav", PlanEx_Main.Sounds)
                Finally
                    If Haupt IsNot Nothing Then
                        Haupt.Close()
                        Programm.Freigeben(Haupt)
                    End If
                    PlanEx_Main.sTest = False
                    Programm.Schluesseldatei(Nothing)
                    Directory.Delete(Unp, True)
                End Try
            End Sub)
    End Sub

End Class
