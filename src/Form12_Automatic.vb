' Holds the declarations and setup of a Windows form class. The constructor builds the designer
' controls, and Dispose releases the designer component container before the base form cleans up.
' Fields marked Shared hold one value for every instance, and other code can read or set them
' through the class name. The other fields belong to each form. Several groups of arrays have
' matching bounds, and each group comes with index and bound fields.
Imports System ' Konsolen-Ein-Ausgabe
Imports System.IO
Imports System.Text
Imports System.Collections ' für ArrayList
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form12_Automatic
    Inherits System.Windows.Forms.Form

    'Form überschreibt Dispose, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing when the designer placed no components, so the check avoids
            ' a null call. The check only runs on explicit disposal, not from the finalizer path
            ' where disposing is False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form is still disposed even if releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

#Region " Deklarationen"
    ''' <summary>
    ''' A new PlanEx_Main is created for each form instance, before the constructor body runs.
    ''' </summary>
    Dim P As New PlanEx_Main()

    ''' <summary>
    ''' Shared fields have a single copy for all instances, so a value set here stays readable after
    ''' this form is closed.
    ''' </summary>
    Public Shared Plx_Endgleis As Byte
    Public Shared Plx_NeuePos_X As Single
    Public Shared Plx_NeuePos_Y As Single
    Public Shared Plx_NeuePos_W As Single

    Public Shared KzAusrichtErfolgt As Boolean

    Public Shared Ftext As Byte
    Public Shared FDetails As Boolean

    Public Shared Koinf_Dim As Byte

    Dim EEPSatzNeu As StreamWriter
    Dim FZaehl As Short
    Dim BZaehl As Long
    Dim PZaehl As Short

    Dim EEP_XMLObjektName As String = ""
    Dim EEP_GleisSystemId As String = ""
    Dim EEP_GleisId As String = ""
    Dim EEP_KeyId As String = ""
    Dim EEP_Stil As String = ""
    Dim EEP_Vektor As String = ""
    Dim EEP_KontaktZiel As String = ""
    Dim EEP_X As String = ""
    Dim EEP_Y As String = ""
    Dim EEP_Z As String = ""

    Dim EEP_KoZiel_High As Short = 0
    Dim EEP_KeyId_High As Short = 0

    Dim EEP_AdrSchAuto As String

    Dim Plx_GleisId As String = ""
    Dim Plx_Pos_X As Single
    Dim Plx_Pos_Y As Single
    Dim Plx_GleisNr As Short
    Dim Plx_GleisSystem As Char
    Dim Plx_SchaltKreis As Char
    Dim Plx_AnschlussGleisNr As Short
    Dim Plx_Diff_X As Single = 0
    Dim Plx_Diff_Y As Single = 0
    Dim Plx_VersNr As String

    Dim KzAusricht As Boolean
    Dim KzZuege As Boolean
    Dim HoechsteZugID As Short = 0

    Dim HoechsteSchAutoNr As Byte = 0

    Dim AnzReads As Long = 0

    Dim KzFensterAnmKont As Boolean = False

    ''' <summary>
    ''' A UTF8Encoding built with the default constructor emits no byte order mark as its preamble.
    ''' </summary>
    Dim XMLCodeAuswahl As New UTF8Encoding()

    Dim cBuchst1, cBuchst2 As Char

    Dim EEP_RoutenAnz As Byte
    ''' <summary>
    ''' This array is declared without bounds, so it is Nothing until it is sized with ReDim. The
    ''' sound arrays below work the same way.
    ''' </summary>
    Dim EEP_RoutenName() As String
    Dim EEP_RoutenNummer As String

    Dim EEP_SoundAnz As Byte = 0
    Dim EEP_SoundName() As String
    Dim EEP_SoundNeu() As Boolean

    ''' <summary>
    ''' A bound of 10 gives 11 elements, indices 0 to 10, which matches the 10 held in Xml_Dim.
    ''' </summary>
    Dim Xml_NodeType(10) As Byte
    Dim Xml_Name(10) As String
    Dim Xml_Value(10) As String
    Dim Xml_KzLeer(10) As Boolean

    Dim Xml_Index As Long = 0
    Dim Xml_Dim As Long = 10

    Dim SchaSigNr(10) As String
    Dim SchaSigId(10) As Short
    Dim SchaSigGlNr(10) As Short
    Dim SchaSigKonZi(10) As Short
    Dim SchaSig_Index As Short = 0
    Dim SchaSig_Dim As Short = 10

    Dim StreSigNr(10) As String
    Dim StreSigId(10) As Short
    Dim StreSig_Index As Short = 0
    Dim StreSig_Dim As Short = 10

    ''' <summary>
    ''' Each name array has the same bound as its value array, so a bound of 28 gives 29 slots in
    ''' each, and slot i of the value array lines up with slot i of the name array.
    ''' </summary>
    Dim KonParmName(28) As String
    Dim KonParmValue(28) As String
    Dim MelParmName(6) As String
    Dim MelParmValue(6) As String
    Dim SigParmName(1) As String
    Dim SigParmValue(1) As String
    Dim UmkParmName(26) As String
    Dim UmkParmValue(26) As String
    Dim FuhParmName(1) As String
    Dim FuhParmValue(1) As String
    Dim ZvbParmName(11) As String
    Dim ZvbParmValue(11) As String
    Dim OrtParmName(3) As String
    Dim OrtParmValue(3) As String
    Dim RolParmName(15) As String
    Dim RolParmValue(15) As String
    Dim ZgmParmName(1) As String
    Dim ZgmParmValue(1) As String
    Dim MotParmName(3) As String
    Dim MotParmValue(3) As String

    Dim GtrParmName As String
    Dim GtrParmValue As String
    Dim GngParmName As String
    Dim GngParmValue As String
    Dim AchParmName(1) As String
    Dim AchParmValue(1) As String

    ''' <summary>
    ''' A bound of 30 gives 31 slots, which matches the 30 in Plx_KontDim.
    ''' </summary>
    Dim Plx_Kontakte(30) As String
    Dim Plx_KontInd As Long
    Dim Plx_KontDim As Long = 30

    Dim GBS_HoeheOben As Single

    Dim GBS_NeueZeile As Boolean
    Dim TestStop As Byte
#End Region

    ''' <summary>
    ''' InitializeComponent creates and lays out the designer controls, and it must run before any
    ''' control on the form is used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
