' Holds flags and indexes set at construction, together with a PlanEx_Main and a Form9 instance;
' on load it points the open and save dialogs at .plx files in the Anlagen_20 folder under
' PlanEx_Main.Pfad_PlanEx, then lets the base class raise Load.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class Form8_DienstPlan
    Inherits System.Windows.Forms.Form

    Dim P As New PlanEx_Main

    '##Modul Dienstplanung
    Dim DiDetailForm As New Form9
    Dim Grau = Color.Gray
    Dim Rot = Color.Red
    Dim KzStop As Boolean = False
    Dim KzFolgeZiel As Boolean = False
    Dim KzFolgeZielDefiniert = False
    Dim IndexStrMark As Byte = 255
    Dim KzWeicheSchaltErl As Boolean = False
    Dim KzWeichenAnzLoeschen As Boolean = False
    Dim KzSperreDetailAnz As Boolean = False
    Dim KzProgrammEnde As Boolean = False
    ''' <summary>
    ''' Holds 84 entries, indices 0 to 83.
    ''' </summary>
    Dim WechselWahl(83) As String
    Dim KzB13 As Boolean = False
    Dim KzB17 As Boolean = False
    Dim KzB16 As Boolean = False
    Dim KzB18 As Boolean = False
    Dim Dpl_Index As Byte = 0
    Dim Dpl_Indalt As Byte = 0

    'Für die Komponentenverwaltung (Designer) erforderlich

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Frees designer components only on an explicit Dispose, not from the finalizer; the base call
    ''' always runs.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        With OpenFileDialog1
            .DefaultExt = "plx"
            .Filter = "PlanEx-Anlagen-Dateien (*.plx)|*.plx"
            .CheckFileExists = True
            ' Built by plain concatenation, so Pfad_PlanEx must end with a path separator.
            .InitialDirectory = PlanEx_Main.Pfad_PlanEx & "Anlagen_20\"
            .Title = "PlanEx-Anlagen-Datei laden"
        End With
        With SaveFileDialog1
            .DefaultExt = "plx"
            ' Preselects the current name; AddExtension appends .plx if the user omits it.
            .FileName = PlanEx_Main.GlAnl_Name
            .AddExtension = True
            .OverwritePrompt = True
            .ValidateNames = True
            .Filter = "PlanEx-Anlagen-Dateien (*.plx)|*.plx"
            .InitialDirectory = PlanEx_Main.Pfad_PlanEx & "Anlagen_20\"
            .Title = "PlanEx-Anlagen-Datei speichern"
        End With
        MyBase.OnLoad(e)
    End Sub
End Class
