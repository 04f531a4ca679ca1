<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form21
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(616, 22)
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 40)
        Me.GroupBox1.Size = New System.Drawing.Size(200, 60)
        Me.GroupBox1.Text = "Anmeldung"
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 25)
        Me.Label2.Size = New System.Drawing.Size(110, 18)
        Me.Label2.Text = "Verzögerung (s):"
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 0
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(125, 22)
        Me.TextBox1.Size = New System.Drawing.Size(60, 20)
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBox1.ForeColor = System.Drawing.Color.Blue
        Me.TextBox1.MaxLength = 5
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RadioButton1)
        Me.GroupBox2.Controls.Add(Me.RadioButton2)
        Me.GroupBox2.Location = New System.Drawing.Point(222, 40)
        Me.GroupBox2.Size = New System.Drawing.Size(200, 60)
        Me.GroupBox2.Text = "Richtungs-Umkehr"
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabIndex = 2
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(15, 23)
        Me.RadioButton1.Size = New System.Drawing.Size(70, 22)
        Me.RadioButton1.Text = "ja"
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.TabIndex = 0
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(100, 23)
        Me.RadioButton2.Size = New System.Drawing.Size(80, 22)
        Me.RadioButton2.Text = "nein"
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.TabIndex = 1
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RadioButton3)
        Me.GroupBox3.Controls.Add(Me.RadioButton4)
        Me.GroupBox3.Location = New System.Drawing.Point(432, 40)
        Me.GroupBox3.Size = New System.Drawing.Size(196, 60)
        Me.GroupBox3.Text = "Priorität"
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabIndex = 3
        '
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(15, 23)
        Me.RadioButton3.Size = New System.Drawing.Size(70, 22)
        Me.RadioButton3.Text = "ja"
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.TabIndex = 0
        '
        'RadioButton4
        '
        Me.RadioButton4.Location = New System.Drawing.Point(100, 23)
        Me.RadioButton4.Size = New System.Drawing.Size(80, 22)
        Me.RadioButton4.Text = "nein"
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.TabIndex = 1
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.TextBox2)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 108)
        Me.GroupBox4.Size = New System.Drawing.Size(616, 55)
        Me.GroupBox4.Text = "Strecken-Geschwindigkeit"
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 25)
        Me.Label3.Size = New System.Drawing.Size(150, 18)
        Me.Label3.Text = "km/h nach Ausfahrt:"
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 0
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(165, 22)
        Me.TextBox2.Size = New System.Drawing.Size(60, 20)
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBox2.ForeColor = System.Drawing.Color.Blue
        Me.TextBox2.MaxLength = 3
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.TabIndex = 1
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TextBox3)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.ComboBox1)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.TextBox4)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 170)
        Me.GroupBox5.Size = New System.Drawing.Size(616, 60)
        Me.GroupBox5.Text = "Signal am Start-Gleis"
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabIndex = 5
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(10, 22)
        Me.TextBox3.Size = New System.Drawing.Size(230, 20)
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.TextBox3.ForeColor = System.Drawing.Color.Blue
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.TabStop = False
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(250, 25)
        Me.Label4.Size = New System.Drawing.Size(70, 18)
        Me.Label4.Text = "Fahrt mit:"
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 1
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(325, 22)
        Me.ComboBox1.Size = New System.Drawing.Size(150, 21)
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.ForeColor = System.Drawing.Color.Blue
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(485, 25)
        Me.Label5.Size = New System.Drawing.Size(45, 18)
        Me.Label5.Text = "km/h:"
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 3
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(535, 22)
        Me.TextBox4.Size = New System.Drawing.Size(60, 20)
        Me.TextBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBox4.ForeColor = System.Drawing.Color.Blue
        Me.TextBox4.MaxLength = 3
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.TabIndex = 4
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.TextBox5)
        Me.GroupBox6.Controls.Add(Me.Label6)
        Me.GroupBox6.Controls.Add(Me.ComboBox2)
        Me.GroupBox6.Controls.Add(Me.Label7)
        Me.GroupBox6.Controls.Add(Me.TextBox6)
        Me.GroupBox6.Location = New System.Drawing.Point(12, 238)
        Me.GroupBox6.Size = New System.Drawing.Size(616, 60)
        Me.GroupBox6.Text = "Signal am Ziel-Gleis (Folgeziel)"
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabIndex = 6
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(10, 22)
        Me.TextBox5.Size = New System.Drawing.Size(230, 20)
        Me.TextBox5.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.TextBox5.ForeColor = System.Drawing.Color.Blue
        Me.TextBox5.ReadOnly = True
        Me.TextBox5.TabStop = False
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(250, 25)
        Me.Label6.Size = New System.Drawing.Size(70, 18)
        Me.Label6.Text = "Fahrt mit:"
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 1
        '
        'ComboBox2
        '
        Me.ComboBox2.Location = New System.Drawing.Point(325, 22)
        Me.ComboBox2.Size = New System.Drawing.Size(150, 21)
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.ForeColor = System.Drawing.Color.Blue
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(485, 25)
        Me.Label7.Size = New System.Drawing.Size(45, 18)
        Me.Label7.Text = "km/h:"
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 3
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(535, 22)
        Me.TextBox6.Size = New System.Drawing.Size(60, 20)
        Me.TextBox6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBox6.ForeColor = System.Drawing.Color.Blue
        Me.TextBox6.MaxLength = 3
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.TabIndex = 4
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.CheckBox1)
        Me.GroupBox7.Controls.Add(Me.ComboBox3)
        Me.GroupBox7.Controls.Add(Me.CheckBox2)
        Me.GroupBox7.Controls.Add(Me.ComboBox4)
        Me.GroupBox7.Location = New System.Drawing.Point(12, 306)
        Me.GroupBox7.Size = New System.Drawing.Size(616, 85)
        Me.GroupBox7.Text = "Sound"
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabIndex = 7
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(10, 21)
        Me.CheckBox1.Size = New System.Drawing.Size(145, 22)
        Me.CheckBox1.Text = "Sound bei Halt"
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.TabIndex = 0
        '
        'ComboBox3
        '
        Me.ComboBox3.Location = New System.Drawing.Point(160, 22)
        Me.ComboBox3.Size = New System.Drawing.Size(440, 21)
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.ForeColor = System.Drawing.Color.Blue
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.TabIndex = 1
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(10, 51)
        Me.CheckBox2.Size = New System.Drawing.Size(145, 22)
        Me.CheckBox2.Text = "Sound bei Fahrt"
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.TabIndex = 2
        '
        'ComboBox4
        '
        Me.ComboBox4.Location = New System.Drawing.Point(160, 52)
        Me.ComboBox4.Size = New System.Drawing.Size(440, 21)
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.ForeColor = System.Drawing.Color.Blue
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.TabIndex = 3
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 402)
        Me.Button1.Size = New System.Drawing.Size(230, 34)
        Me.Button1.Text = "Änderung übernehmen"
        Me.Button1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 8
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(508, 402)
        Me.Button2.Size = New System.Drawing.Size(120, 34)
        Me.Button2.Text = "Abbrechen"
        Me.Button2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 9
        '
        'Form21
        '
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 448)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form21"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Dienstplan-Zeile ändern (F-21)"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
