' Declares this window's controls and its per-form state. The controls are WithEvents fields for
' buttons, picture boxes, text boxes, labels, menus, tooltips and file dialogs. The state is a set
' of Byte, Short, Char, Color and Boolean fields used as working values and flags. The only
' behaviour here is the Refresh override, which repaints the form and then PictureBox8 explicitly.
Imports System.Drawing.Drawing2D


Partial Public Class Form8_DienstPlan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets methods of this partial class bind to the control's events with Handles
    ''' clauses, and assigning a different control to the field moves those bindings to it.
    ''' </summary>
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Button8 As System.Windows.Forms.Button
    ''' <summary>
    ''' Class-level Dim fields are Private and start at zero. Breite and Höhe are Byte, so they stay
    ''' within 0 to 255, and a larger result throws OverflowException under default integer overflow
    ''' checking.
    ''' </summary>
    Dim Breite As Byte
    Dim Höhe As Byte
    ''' <summary>
    ''' Short holds -32768 to 32767, and assigning a wider result outside that range throws
    ''' OverflowException rather than wrapping.
    ''' </summary>
    Dim Pixx As Short
    Dim Pixy As Short
    ''' <summary>
    ''' Color is a structure, so both fields hold Color.Empty until assigned and are compared by
    ''' value.
    ''' </summary>
    Dim FarbeAlt As System.Drawing.Color
    Dim FarbeNeu As System.Drawing.Color
    ''' <summary>
    ''' A Char field starts as the null character ChrW(0), not as a space.
    ''' </summary>
    Dim cBuchst As Char
    ''' <summary>
    ''' These Boolean flags start False and keep their value between event handlers, so a flag set
    ''' in one handler is still seen by the next until it is cleared.
    ''' </summary>
    Dim KzFehler As Boolean
    Dim KzStaZiLoesch As Boolean
    Dim KzWegZwei As Boolean
    Dim KzDiePlOk As Boolean
    Dim KzDiePlUeb As Boolean
    Dim KzDiePlAend As Boolean
    Dim KzDiePlLoesch As Boolean
    ''' <summary>
    ''' Both direction Char fields also start as ChrW(0) until assigned.
    ''' </summary>
    Dim KzZielRicht_WO As Char
    Dim KzZielRicht_NS As Char
    Dim StrX As Short
    Dim StrY As Short
    Dim StrY_Alt As Short
    Dim StrStepX As Short
    Dim StrStepY As Short
    Dim xWeg As Byte
    Dim Weg_Nord As Boolean
    Dim Weg_Mitte As Boolean
    Dim Weg_Süd As Boolean
    ''' <summary>
    ''' Byte index fields throw OverflowException when assigned a value below 0 or above 255.
    ''' </summary>
    Dim DiePlLoeIndex As Byte
    Dim StartBeiFolgeziel As Byte
    Dim StartBeiFolgeUrspr As Byte
    Dim KzFahrStr_L As Boolean
    Dim KzFahrStr_M As Boolean
    Dim KzFahrStr_R As Boolean
    Dim KzFahrStrWahl As Boolean
    Dim KzDiPlaAnalyse As Boolean
    Dim KzDiZeileMove As Boolean
    Dim WegVorschrift As Boolean
    Dim WegVorsch_X As Byte
    Dim WegVorsch_Y As Byte
    Dim xWeg_Aufsatz As Byte
    Dim KzWiderspruch As Boolean
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ExtrasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetailAnzeigeEinschaltenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetailAnzeigeAusschaltenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DarkTrainToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EEPShopToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LorvivansHomePageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ProgrammEinstellungenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button

    'Erforderlich für den Designer.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The dialogs are form members, so values such as FileName persist from one use to the next
    ''' while the form lives.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button

    ''' <summary>
    ''' Under Mono the form's Refresh does not repaint PictureBox8 inside Panel1, so a plan change
    ''' would not show until something else repaints it; it is refreshed here too.
    ''' </summary>
    Public Overrides Sub Refresh()
        ' The base call runs first so the form and its child controls are invalidated and
        ' repainted. PictureBox8 must already be assigned at this point, or the next call throws
        ' NullReferenceException.
        MyBase.Refresh()
        PictureBox8.Refresh()
    End Sub

End Class
