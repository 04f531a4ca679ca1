' Main editing form for PlanEx layouts, declared as a partial class whose controls are created by
' InitializeComponent in the constructor. Before the base load runs, OnLoad prepares the open and
' save dialogs for .plx files in the layouts subfolder. Refresh also repaints the plan picture
' box, and Dispose releases the designer component list. The form keeps its own PlanEx_Main
' instance, two flags that start False, and the German prompt texts about switching functions.
Option Strict Off
Option Explicit On
Partial Public Class Form1_EditMain
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Each form gets its own PlanEx_Main instance, while the paths and the layout name below are
	''' read through the type, so they are shared values.
	''' </summary>
	Dim P As New PlanEx_Main
	Dim KzProgrammEnde As Boolean = False
	Dim KzProgrammUebergabe As Boolean = False
	''' <summary>
	''' The four WechselText strings are pieces of prompt text about leaving the normal work order
	''' for another function; the first ends mid-sentence.
	''' </summary>
	Dim WechselText1 As String = "Es ist grundsätzlich mögich, von hier aus in eine der Folge-Funktionen zu wechseln. Sie wollen das allerdings außerhalb der 'Regel-Arbeits-Folge tun. Deshalb ist dieser Wechsel nur  dann sinnvoll, wenn Sie dort mit einer anderen PlanEx-Anlage fortfahren wollen und wenn für diese andere PlanEx-Anlage zuvor schon die Funktion"
	Dim WechselText2 As String = " ausgeführt - und diese andere PlanEx-Anlage, sowie die Steuer-Kreise in die EEP-Anlage eingefügt sind!"
	Dim WechselText3 As String = " Mit 'OK' wechseln Sie in die gewünschte Funktion - mit 'Abbrechen' bleiben Sie hier."
	''' <summary>
	''' This piece explains the Yes/No/Cancel choice: save and switch, switch without saving, or
	''' stay.
	''' </summary>
	Dim WechselText4 As String = " Wenn Sie beabsichtigen, in die gewünschte Funktion zu wechseln, sollten Sie diese Anlage hier vorher noch sichern! Mit 'Ja' sichern Sie diese Anlage und wechseln in die gewünschte Funktion -  mit 'Nein' wechseln Sie ohne Sicherung in die gewünschte Funktion -  mit 'Abbrechen' bleiben Sie hier."
	
	''' <summary>
	''' Under Mono the form's Refresh does not repaint PictureBox8 inside Panel1, so a plan change
	''' would not show until something else repaints it; it is refreshed here too.
	''' </summary>
	Public Overrides Sub Refresh()
		MyBase.Refresh()
		PictureBox8.Refresh()
	End Sub
	
	''' <summary>
	''' Runs before the Load event is raised, because MyBase.OnLoad comes last, so Load handlers
	''' already find both dialogs set up.
	''' </summary>
	Protected Overrides Sub OnLoad(ByVal e As EventArgs)
		
		With OpenFileDialog1
			.DefaultExt = "plx"
			' Only .plx files are offered, and CheckFileExists makes the dialog reject a typed
			' name that does not exist.
			.Filter = "PlanEx-Anlagen-Dateien (*.plx)|*.plx"
			.CheckFileExists = True
			' The folder is joined by plain concatenation, so Pfad_PlanEx must already end in a
			' backslash or the subfolder name runs into the last path segment.
			.InitialDirectory = PlanEx_Main.Pfad_PlanEx & "Anlagen_20\"
			.Title = "PlanEx-Gleis-Plan einlesen"
		End With
		
		With SaveFileDialog1
			.DefaultExt = "plx"
			' The proposed file name is copied once, at load; if GlAnl_Name changes later, the
			' dialog still shows the old name unless it is set again.
			.FileName = PlanEx_Main.GlAnl_Name
			' AddExtension appends .plx when the user types a name without an extension, and
			' OverwritePrompt asks before an existing file is replaced.
			.AddExtension = True
			.OverwritePrompt = True
			.ValidateNames = True
			.Filter = "PlanEx-Anlagen-Dateien (*.plx)|*.plx"
			.InitialDirectory = PlanEx_Main.Pfad_PlanEx & "Anlagen_20\"
			.Title = "PlanEx-Anlagen-Datei speichern"
		End With
		
		MyBase.OnLoad(e)
		
	End Sub
	
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	
	'Component overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		' Managed components are released only on an explicit Dispose, not during finalization,
		' but the base class is always called so it can free the window handle.
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
		
	End Sub
	''' <summary>
	''' WithEvents lets Handles clauses in the other parts of this partial class attach to these
	''' controls; InitializeComponent assigns them.
	''' </summary>
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
	Friend WithEvents Button25 As System.Windows.Forms.Button
	Friend WithEvents Button26 As System.Windows.Forms.Button
	Friend WithEvents Button27 As System.Windows.Forms.Button
	Friend WithEvents Button28 As System.Windows.Forms.Button
	Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
	Friend WithEvents Button39 As System.Windows.Forms.Button
	Friend WithEvents Button37 As System.Windows.Forms.Button
	Friend WithEvents Button38 As System.Windows.Forms.Button
	Friend WithEvents Button40 As System.Windows.Forms.Button
	Friend WithEvents Button34 As System.Windows.Forms.Button
	Friend WithEvents Button36 As System.Windows.Forms.Button
	Friend WithEvents Button33 As System.Windows.Forms.Button
	Friend WithEvents Button35 As System.Windows.Forms.Button
	Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents Button2 As System.Windows.Forms.Button
	Friend WithEvents Button3 As System.Windows.Forms.Button
	Friend WithEvents Button4 As System.Windows.Forms.Button
	Friend WithEvents Button5 As System.Windows.Forms.Button
	Friend WithEvents Button6 As System.Windows.Forms.Button
	Friend WithEvents Button7 As System.Windows.Forms.Button
	Friend WithEvents Button8 As System.Windows.Forms.Button
	Friend WithEvents Button9 As System.Windows.Forms.Button
	Friend WithEvents Button10 As System.Windows.Forms.Button
	Friend WithEvents Button11 As System.Windows.Forms.Button
	Friend WithEvents Button12 As System.Windows.Forms.Button
	Friend WithEvents KurzanleitungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents HandbuchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents TechnicalManualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents DemoAnlagenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents InfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents GBSHandbuchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	''' <summary>
	''' Panel1 contains PictureBox8, the control that the Refresh override repaints explicitly.
	''' </summary>
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
