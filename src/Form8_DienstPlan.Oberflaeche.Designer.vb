Partial Class Form8_DienstPlan
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form8_DienstPlan))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlanExAnlageEinlesenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlanExAnlageSpeichernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlanExAnlageSpeichernUnterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GanzenDienstplanLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.DienstplanProtokollDateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExtrasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetailAnzeigeEinschaltenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetailAnzeigeAusschaltenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProgrammEinstellungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.IndividuelleSignaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.GrunddatenDerAnlageÄndernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.GleisParameterBerechnenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.SteuerStreckenAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.DienstplanZeileVerschiebenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.DienstplanAnalyseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.GBSWeichenstraßenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GBSWeichenstraßenAusschließenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GBSDienstplanAnalogieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DarkTrainToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EEPShopToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LorvivansHomePageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HilfeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KurzanleitungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HandbuchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TechnicalManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DemoAnlagenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator()
        Me.GBSHandbuchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.White
        Me.Button4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Location = New System.Drawing.Point(327, 14)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(69, 22)
        Me.Button4.TabIndex = 26
        Me.Button4.Text = "Ziel(e) OK"
        Me.ToolTip1.SetToolTip(Me.Button4, "Drücken, wenn zu einem Start-Gleis alle alternativen, oder nachfolgenden Gleise g" & _
                "enannt sind")
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.White
        Me.Button6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.Location = New System.Drawing.Point(186, 14)
        Me.Button6.Name = "Button6"
        Me.Button6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button6.Size = New System.Drawing.Size(77, 22)
        Me.Button6.TabIndex = 29
        Me.Button6.Text = "Neuer Start"
        Me.ToolTip1.SetToolTip(Me.Button6, "Wählt ein neues Start-Gleis; löscht die Einträge zu diesem Start-Gleis")
        Me.Button6.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.White
        Me.Button7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.Location = New System.Drawing.Point(269, 14)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(52, 22)
        Me.Button7.TabIndex = 30
        Me.Button7.Text = "2.Weg "
        Me.ToolTip1.SetToolTip(Me.Button7, "Wählt eine alternative Weichen-Straße zum Ziel-Gleis, sofern möglich.")
        Me.Button7.UseVisualStyleBackColor = False
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.Color.White
        Me.TextBox3.Cursor = System.Windows.Forms.Cursors.No
        Me.TextBox3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox3.Location = New System.Drawing.Point(6, 14)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(38, 21)
        Me.TextBox3.TabIndex = 20
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.TextBox3, "Laufende Nummer der Dienstanweisung")
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.Color.White
        Me.Button9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button9.Location = New System.Drawing.Point(402, 14)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(65, 22)
        Me.Button9.TabIndex = 34
        Me.Button9.Text = "Folgeziel"
        Me.ToolTip1.SetToolTip(Me.Button9, "Erforderlich zur Auswahl eines Folgeziels")
        Me.Button9.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Lime
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GroupBox2.Location = New System.Drawing.Point(120, 74)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(194, 56)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox2, "Wechselt zum Export")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 19)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "starten"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 19)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Export"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.White
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.Image = My.Resources.Resources.Sym_Toolbox_06
        Me.Button2.Location = New System.Drawing.Point(104, 10)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 40)
        Me.Button2.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.Button2, "Wechselt zur Export-Funktion")
        Me.Button2.UseVisualStyleBackColor = False
        '
        'PictureBox11
        '
        Me.PictureBox11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox11.Image = My.Resources.Resources.SymDiPla_Analyse_Aktiv
        Me.PictureBox11.Location = New System.Drawing.Point(244, 149)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox11.TabIndex = 46
        Me.PictureBox11.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox11, "Analysen zum Dienstplan")
        '
        'Button3
        '
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.Image = My.Resources.Resources.Sym_Knoten_Inaktiv1
        Me.Button3.Location = New System.Drawing.Point(92, 157)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(43, 23)
        Me.Button3.TabIndex = 41
        Me.ToolTip1.SetToolTip(Me.Button3, "Zeigt die aktiven Parallel-Konflikte an (wenn Export erfolgt ist)")
        Me.Button3.UseVisualStyleBackColor = True
        '
        'PictureBox10
        '
        Me.PictureBox10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox10.Image = My.Resources.Resources.SymDiPla_Move
        Me.PictureBox10.Location = New System.Drawing.Point(282, 149)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox10.TabIndex = 45
        Me.PictureBox10.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox10, "Dienstplan-Zeile verschieben")
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = My.Resources.Resources.sym_Print
        Me.PictureBox9.Location = New System.Drawing.Point(168, 33)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox9.TabIndex = 44
        Me.PictureBox9.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox9, "Erstellt eine Protokoll-Datei des Dienstplans")
        '
        'Button18
        '
        Me.Button18.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button18.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button18.Image = My.Resources.Resources.Sym_AnzDieplaMax_Aktiv
        Me.Button18.Location = New System.Drawing.Point(960, 108)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(36, 22)
        Me.Button18.TabIndex = 35
        Me.ToolTip1.SetToolTip(Me.Button18, "Vergrößert das Fenster auf die max. gewählte Größe")
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button17.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button17.Image = My.Resources.Resources.Sym_AnzDieplaGrund_Aktiv
        Me.Button17.Location = New System.Drawing.Point(960, 58)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(36, 22)
        Me.Button17.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.Button17, "Stellt die Grundeinstellung des Anzeigefensters für Dienstanweisungen (5 Zeilen) " & _
                "wieder her")
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button16.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button16.Image = My.Resources.Resources.Sym_AnzDieplaPlus_Aktiv
        Me.Button16.Location = New System.Drawing.Point(960, 83)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(36, 22)
        Me.Button16.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.Button16, "Vergrößert das Fenster zur Anzeige der Dienstanweisungen schrittweise um 5 Zeilen" & _
                "")
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button13.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button13.Image = My.Resources.Resources.Sym_AnzDieplaMinus_Aktiv
        Me.Button13.Location = New System.Drawing.Point(960, 33)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(36, 22)
        Me.Button13.TabIndex = 43
        Me.ToolTip1.SetToolTip(Me.Button13, "Verkleinert das Fenster zur Anzeige der Dienstanweisungen schrittweise um 5 Zeile" & _
                "n")
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button8.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button8.Image = My.Resources.Resources.Sym_StaZiLoesch_Deakt
        Me.Button8.Location = New System.Drawing.Point(630, 8)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(36, 32)
        Me.Button8.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.Button8, "Markierte Dienstanweisung löschen")
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button12.Image = My.Resources.Resources.FaStrIna_R1
        Me.Button12.Location = New System.Drawing.Point(554, 15)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(28, 22)
        Me.Button12.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.Button12, "Weichenstraße mit Tendenz ""rechts""")
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.White
        Me.Button5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.ForeColor = System.Drawing.Color.Red
        Me.Button5.Image = My.Resources.Resources.Sym_DieZeiAend_Deakt
        Me.Button5.Location = New System.Drawing.Point(588, 8)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(36, 32)
        Me.Button5.TabIndex = 27
        Me.ToolTip1.SetToolTip(Me.Button5, "Markierte Dienstanweisung ändern")
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Button11
        '
        Me.Button11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button11.Image = My.Resources.Resources.FaStrIna_M1
        Me.Button11.Location = New System.Drawing.Point(520, 15)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(28, 22)
        Me.Button11.TabIndex = 36
        Me.ToolTip1.SetToolTip(Me.Button11, "Weichenstraße mit Tendenz ""Mitte""")
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button10.Image = My.Resources.Resources.FaStrIna_L1
        Me.Button10.Location = New System.Drawing.Point(486, 15)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(28, 22)
        Me.Button10.TabIndex = 35
        Me.ToolTip1.SetToolTip(Me.Button10, "Weichenstraße mit Tendenz ""links""")
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button15.Image = My.Resources.Resources.Sym_Knoten_Inaktiv2
        Me.Button15.Location = New System.Drawing.Point(140, 157)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(43, 23)
        Me.Button15.TabIndex = 40
        Me.ToolTip1.SetToolTip(Me.Button15, "Zeigt die aktiven Konflikt-Punkte an (wenn Export erfolgt ist)")
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button14.Image = My.Resources.Resources.Sym_Weichen_Inaktiv
        Me.Button14.Location = New System.Drawing.Point(189, 157)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(43, 23)
        Me.Button14.TabIndex = 39
        Me.ToolTip1.SetToolTip(Me.Button14, "Zeigt die Nummern aller Weichen (wenn aktiv)")
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.White
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(8, 10)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 40)
        Me.Button1.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.Button1, "Wechselt zum Gleis- Editor")
        Me.Button1.UseVisualStyleBackColor = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(282, 33)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox7.TabIndex = 6
        Me.PictureBox7.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox7, "Zoom plus")
        '
        'PictureBox6
        '
        Me.PictureBox6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(244, 33)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox6.TabIndex = 5
        Me.PictureBox6.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox6, "Zoom minus")
        '
        'PictureBox5
        '
        Me.PictureBox5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(206, 33)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox5.TabIndex = 4
        Me.PictureBox5.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox5, "Einstellungen")
        '
        'PictureBox4
        '
        Me.PictureBox4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(130, 33)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox4.TabIndex = 3
        Me.PictureBox4.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox4, "Gleis-Anlage speichern unter ...")
        '
        'PictureBox3
        '
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(92, 33)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox3.TabIndex = 2
        Me.PictureBox3.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox3, "Gleis-Anlage speichern")
        '
        'PictureBox2
        '
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(54, 33)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox2, "Gleis-Anlage laden")
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(16, 33)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox1, "Vorhandenen Dienst-Plan löschen und zum vorliegenden Gleisplan neuen Dienstplan e" & _
                "rstellen")
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 74)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(90, 56)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.LightSteelBlue
        Me.GroupBox5.Controls.Add(Me.Panel1)
        Me.GroupBox5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(16, 185)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(984, 552)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        '
        'PictureBox8
        '
        Me.PictureBox8.BackColor = System.Drawing.Color.Black
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(5151, 5151)
        Me.PictureBox8.TabIndex = 2
        Me.PictureBox8.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.Cursor = System.Windows.Forms.Cursors.No
        Me.TextBox1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.ForeColor = System.Drawing.Color.Red
        Me.TextBox1.Location = New System.Drawing.Point(54, 158)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(30, 22)
        Me.TextBox1.TabIndex = 13
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(25, 135)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 20)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "X"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(60, 135)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 20)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Y"
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.White
        Me.TextBox2.Cursor = System.Windows.Forms.Cursors.No
        Me.TextBox2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.ForeColor = System.Drawing.Color.Red
        Me.TextBox2.Location = New System.Drawing.Point(18, 158)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(30, 22)
        Me.TextBox2.TabIndex = 16
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.Color.White
        Me.TextBox4.Cursor = System.Windows.Forms.Cursors.No
        Me.TextBox4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox4.Location = New System.Drawing.Point(50, 14)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(38, 21)
        Me.TextBox4.TabIndex = 21
        Me.TextBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox5
        '
        Me.TextBox5.BackColor = System.Drawing.Color.White
        Me.TextBox5.Cursor = System.Windows.Forms.Cursors.No
        Me.TextBox5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox5.Location = New System.Drawing.Point(94, 14)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.ReadOnly = True
        Me.TextBox5.Size = New System.Drawing.Size(86, 21)
        Me.TextBox5.TabIndex = 22
        '
        'ListView1
        '
        Me.ListView1.Alignment = System.Windows.Forms.ListViewAlignment.Left
        Me.ListView1.BackColor = System.Drawing.Color.White
        Me.ListView1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(328, 33)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(624, 97)
        Me.ListView1.TabIndex = 32
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.White
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ExtrasToolStripMenuItem, Me.DarkTrainToolStripMenuItem, Me.EEPShopToolStripMenuItem, Me.LorvivansHomePageToolStripMenuItem, Me.HilfeToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1016, 24)
        Me.MenuStrip1.TabIndex = 41
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PlanExAnlageEinlesenToolStripMenuItem, Me.PlanExAnlageSpeichernToolStripMenuItem, Me.PlanExAnlageSpeichernUnterToolStripMenuItem, Me.ToolStripMenuItem2, Me.GanzenDienstplanLöschenToolStripMenuItem, Me.ToolStripMenuItem8, Me.DienstplanProtokollDateiToolStripMenuItem, Me.ToolStripMenuItem9, Me.BeendenToolStripMenuItem})
        Me.ToolStripMenuItem1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(46, 20)
        Me.ToolStripMenuItem1.Text = "Datei"
        '
        'PlanExAnlageEinlesenToolStripMenuItem
        '
        Me.PlanExAnlageEinlesenToolStripMenuItem.Image = My.Resources.Resources.Sym_Toolbox_02
        Me.PlanExAnlageEinlesenToolStripMenuItem.Name = "PlanExAnlageEinlesenToolStripMenuItem"
        Me.PlanExAnlageEinlesenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.PlanExAnlageEinlesenToolStripMenuItem.Size = New System.Drawing.Size(298, 22)
        Me.PlanExAnlageEinlesenToolStripMenuItem.Text = "PlanEx-Anlage einlesen"
        '
        'PlanExAnlageSpeichernToolStripMenuItem
        '
        Me.PlanExAnlageSpeichernToolStripMenuItem.Image = My.Resources.Resources.Sym_Toolbox_03
        Me.PlanExAnlageSpeichernToolStripMenuItem.Name = "PlanExAnlageSpeichernToolStripMenuItem"
        Me.PlanExAnlageSpeichernToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.PlanExAnlageSpeichernToolStripMenuItem.Size = New System.Drawing.Size(298, 22)
        Me.PlanExAnlageSpeichernToolStripMenuItem.Text = "PlanEx-Anlage speichern"
        '
        'PlanExAnlageSpeichernUnterToolStripMenuItem
        '
        Me.PlanExAnlageSpeichernUnterToolStripMenuItem.Image = My.Resources.Resources.Sym_Toolbox_04
        Me.PlanExAnlageSpeichernUnterToolStripMenuItem.Name = "PlanExAnlageSpeichernUnterToolStripMenuItem"
        Me.PlanExAnlageSpeichernUnterToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.PlanExAnlageSpeichernUnterToolStripMenuItem.Size = New System.Drawing.Size(298, 22)
        Me.PlanExAnlageSpeichernUnterToolStripMenuItem.Text = "PlanEx-Anlage speichern unter ..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(295, 6)
        '
        'GanzenDienstplanLöschenToolStripMenuItem
        '
        Me.GanzenDienstplanLöschenToolStripMenuItem.Image = My.Resources.Resources.Sym_StaZiLoesch_Aktiv
        Me.GanzenDienstplanLöschenToolStripMenuItem.Name = "GanzenDienstplanLöschenToolStripMenuItem"
        Me.GanzenDienstplanLöschenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Delete), System.Windows.Forms.Keys)
        Me.GanzenDienstplanLöschenToolStripMenuItem.Size = New System.Drawing.Size(298, 22)
        Me.GanzenDienstplanLöschenToolStripMenuItem.Text = "Ganzen Dienstplan löschen"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(295, 6)
        '
        'DienstplanProtokollDateiToolStripMenuItem
        '
        Me.DienstplanProtokollDateiToolStripMenuItem.Image = CType(resources.GetObject("DienstplanProtokollDateiToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DienstplanProtokollDateiToolStripMenuItem.Name = "DienstplanProtokollDateiToolStripMenuItem"
        Me.DienstplanProtokollDateiToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.DienstplanProtokollDateiToolStripMenuItem.Size = New System.Drawing.Size(298, 22)
        Me.DienstplanProtokollDateiToolStripMenuItem.Text = "Dienstplan-Protokoll-Datei"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(295, 6)
        '
        'BeendenToolStripMenuItem
        '
        Me.BeendenToolStripMenuItem.Image = My.Resources.Resources.Sym_Toolbox_Ende
        Me.BeendenToolStripMenuItem.Name = "BeendenToolStripMenuItem"
        Me.BeendenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.[End]), System.Windows.Forms.Keys)
        Me.BeendenToolStripMenuItem.Size = New System.Drawing.Size(298, 22)
        Me.BeendenToolStripMenuItem.Text = "Beenden"
        '
        'ExtrasToolStripMenuItem
        '
        Me.ExtrasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DetailAnzeigeEinschaltenToolStripMenuItem, Me.DetailAnzeigeAusschaltenToolStripMenuItem, Me.ToolStripMenuItem3, Me.ProgrammEinstellungenToolStripMenuItem, Me.ToolStripMenuItem4, Me.IndividuelleSignaleToolStripMenuItem, Me.ToolStripMenuItem5, Me.GrunddatenDerAnlageÄndernToolStripMenuItem, Me.ToolStripMenuItem6, Me.GleisParameterBerechnenToolStripMenuItem, Me.ToolStripMenuItem7, Me.SteuerStreckenAnzeigenToolStripMenuItem, Me.ToolStripMenuItem10, Me.DienstplanZeileVerschiebenToolStripMenuItem, Me.ToolStripMenuItem11, Me.DienstplanAnalyseToolStripMenuItem, Me.ToolStripMenuItem12, Me.GBSWeichenstraßenToolStripMenuItem, Me.GBSWeichenstraßenAusschließenToolStripMenuItem, Me.GBSDienstplanAnalogieToolStripMenuItem})
        Me.ExtrasToolStripMenuItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExtrasToolStripMenuItem.Name = "ExtrasToolStripMenuItem"
        Me.ExtrasToolStripMenuItem.Size = New System.Drawing.Size(53, 20)
        Me.ExtrasToolStripMenuItem.Text = "Extras"
        '
        'DetailAnzeigeEinschaltenToolStripMenuItem
        '
        Me.DetailAnzeigeEinschaltenToolStripMenuItem.Image = My.Resources.Resources.Sym_Toolbox_DetailsEin
        Me.DetailAnzeigeEinschaltenToolStripMenuItem.Name = "DetailAnzeigeEinschaltenToolStripMenuItem"
        Me.DetailAnzeigeEinschaltenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.DetailAnzeigeEinschaltenToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.DetailAnzeigeEinschaltenToolStripMenuItem.Text = "Detail-Anzeige einschalten"
        Me.DetailAnzeigeEinschaltenToolStripMenuItem.ToolTipText = "Bei eingeschalteter Detail-Anzeige liefert ein Klick auf ein Plan-Quadrat Detail" & _
            "s zu dessen Inhalt."
        '
        'DetailAnzeigeAusschaltenToolStripMenuItem
        '
        Me.DetailAnzeigeAusschaltenToolStripMenuItem.Image = My.Resources.Resources.Sym_Toolbox_DetailsAus
        Me.DetailAnzeigeAusschaltenToolStripMenuItem.Name = "DetailAnzeigeAusschaltenToolStripMenuItem"
        Me.DetailAnzeigeAusschaltenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.DetailAnzeigeAusschaltenToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.DetailAnzeigeAusschaltenToolStripMenuItem.Text = "Detail-Anzeige ausschalten"
        Me.DetailAnzeigeAusschaltenToolStripMenuItem.ToolTipText = "Bei ausgeschalteter Detail-Anzeige sind wieder die üblichen Funktionen wirksam."
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(318, 6)
        '
        'ProgrammEinstellungenToolStripMenuItem
        '
        Me.ProgrammEinstellungenToolStripMenuItem.Image = My.Resources.Resources.Sym_Toolbox_09
        Me.ProgrammEinstellungenToolStripMenuItem.Name = "ProgrammEinstellungenToolStripMenuItem"
        Me.ProgrammEinstellungenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ProgrammEinstellungenToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.ProgrammEinstellungenToolStripMenuItem.Text = "Programm-Einstellungen"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(318, 6)
        '
        'IndividuelleSignaleToolStripMenuItem
        '
        Me.IndividuelleSignaleToolStripMenuItem.Image = My.Resources.Resources.SymSigKlein
        Me.IndividuelleSignaleToolStripMenuItem.Name = "IndividuelleSignaleToolStripMenuItem"
        Me.IndividuelleSignaleToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.IndividuelleSignaleToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.IndividuelleSignaleToolStripMenuItem.Text = "Individuelle Signal-Wahl"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(318, 6)
        '
        'GrunddatenDerAnlageÄndernToolStripMenuItem
        '
        Me.GrunddatenDerAnlageÄndernToolStripMenuItem.Image = My.Resources.Resources.Sym_Toolbox_12
        Me.GrunddatenDerAnlageÄndernToolStripMenuItem.Name = "GrunddatenDerAnlageÄndernToolStripMenuItem"
        Me.GrunddatenDerAnlageÄndernToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.GrunddatenDerAnlageÄndernToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.GrunddatenDerAnlageÄndernToolStripMenuItem.Text = "Grunddaten der Anlage ändern"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(318, 6)
        '
        'GleisParameterBerechnenToolStripMenuItem
        '
        Me.GleisParameterBerechnenToolStripMenuItem.Image = My.Resources.Resources.Sym_Zirkel
        Me.GleisParameterBerechnenToolStripMenuItem.Name = "GleisParameterBerechnenToolStripMenuItem"
        Me.GleisParameterBerechnenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.GleisParameterBerechnenToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.GleisParameterBerechnenToolStripMenuItem.Text = "Gleis-Parameter berechnen"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(318, 6)
        '
        'SteuerStreckenAnzeigenToolStripMenuItem
        '
        Me.SteuerStreckenAnzeigenToolStripMenuItem.Image = CType(resources.GetObject("SteuerStreckenAnzeigenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SteuerStreckenAnzeigenToolStripMenuItem.Name = "SteuerStreckenAnzeigenToolStripMenuItem"
        Me.SteuerStreckenAnzeigenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.SteuerStreckenAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.SteuerStreckenAnzeigenToolStripMenuItem.Text = "Steuer-Strecke anzeigen"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(318, 6)
        '
        'DienstplanZeileVerschiebenToolStripMenuItem
        '
        Me.DienstplanZeileVerschiebenToolStripMenuItem.Image = My.Resources.Resources.SymDiPla_Move
        Me.DienstplanZeileVerschiebenToolStripMenuItem.Name = "DienstplanZeileVerschiebenToolStripMenuItem"
        Me.DienstplanZeileVerschiebenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.DienstplanZeileVerschiebenToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.DienstplanZeileVerschiebenToolStripMenuItem.Text = "Dienstplan-Zeile verschieben"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(318, 6)
        '
        'DienstplanAnalyseToolStripMenuItem
        '
        Me.DienstplanAnalyseToolStripMenuItem.Image = My.Resources.Resources.SymDiPla_Analyse_Aktiv
        Me.DienstplanAnalyseToolStripMenuItem.Name = "DienstplanAnalyseToolStripMenuItem"
        Me.DienstplanAnalyseToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.DienstplanAnalyseToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.DienstplanAnalyseToolStripMenuItem.Text = "Dienstplan-Analyse"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(318, 6)
        '
        'GBSWeichenstraßenToolStripMenuItem
        '
        Me.GBSWeichenstraßenToolStripMenuItem.Image = My.Resources.Resources.GBS
        Me.GBSWeichenstraßenToolStripMenuItem.Name = "GBSWeichenstraßenToolStripMenuItem"
        Me.GBSWeichenstraßenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.GBSWeichenstraßenToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.GBSWeichenstraßenToolStripMenuItem.Text = "GBS-Weichenstraßen"
        '
        'GBSWeichenstraßenAusschließenToolStripMenuItem
        '
        Me.GBSWeichenstraßenAusschließenToolStripMenuItem.Image = My.Resources.Resources.GBS
        Me.GBSWeichenstraßenAusschließenToolStripMenuItem.Name = "GBSWeichenstraßenAusschließenToolStripMenuItem"
        Me.GBSWeichenstraßenAusschließenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.GBSWeichenstraßenAusschließenToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.GBSWeichenstraßenAusschließenToolStripMenuItem.Text = "GBS-Weichenstraßen ausschließen"
        '
        'GBSDienstplanAnalogieToolStripMenuItem
        '
        Me.GBSDienstplanAnalogieToolStripMenuItem.Image = My.Resources.Resources.GBS
        Me.GBSDienstplanAnalogieToolStripMenuItem.Name = "GBSDienstplanAnalogieToolStripMenuItem"
        Me.GBSDienstplanAnalogieToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.GBSDienstplanAnalogieToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.GBSDienstplanAnalogieToolStripMenuItem.Text = "GBS-Dienstplan-Analogie"
        Me.GBSDienstplanAnalogieToolStripMenuItem.Visible = False
        '
        'DarkTrainToolStripMenuItem
        '
        Me.DarkTrainToolStripMenuItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DarkTrainToolStripMenuItem.Name = "DarkTrainToolStripMenuItem"
        Me.DarkTrainToolStripMenuItem.Size = New System.Drawing.Size(75, 20)
        Me.DarkTrainToolStripMenuItem.Text = "Dark Train"
        '
        'EEPShopToolStripMenuItem
        '
        Me.EEPShopToolStripMenuItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EEPShopToolStripMenuItem.Name = "EEPShopToolStripMenuItem"
        Me.EEPShopToolStripMenuItem.Size = New System.Drawing.Size(70, 20)
        Me.EEPShopToolStripMenuItem.Text = "EEP-Shop"
        '
        'LorvivansHomePageToolStripMenuItem
        '
        Me.LorvivansHomePageToolStripMenuItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LorvivansHomePageToolStripMenuItem.Name = "LorvivansHomePageToolStripMenuItem"
        Me.LorvivansHomePageToolStripMenuItem.Size = New System.Drawing.Size(129, 20)
        Me.LorvivansHomePageToolStripMenuItem.Text = "Lorvivan's HomePage"
        '
        'HilfeToolStripMenuItem
        '
        Me.HilfeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KurzanleitungToolStripMenuItem, Me.HandbuchToolStripMenuItem, Me.TechnicalManualToolStripMenuItem, Me.DemoAnlagenToolStripMenuItem, Me.InfoToolStripMenuItem, Me.ToolStripMenuItem13, Me.GBSHandbuchToolStripMenuItem})
        Me.HilfeToolStripMenuItem.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HilfeToolStripMenuItem.Name = "HilfeToolStripMenuItem"
        Me.HilfeToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.HilfeToolStripMenuItem.Text = "Hilfe"
        '
        'KurzanleitungToolStripMenuItem
        '
        Me.KurzanleitungToolStripMenuItem.Image = My.Resources.Resources.LogoKlein
        Me.KurzanleitungToolStripMenuItem.Name = "KurzanleitungToolStripMenuItem"
        Me.KurzanleitungToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.K), System.Windows.Forms.Keys)
        Me.KurzanleitungToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.KurzanleitungToolStripMenuItem.Text = "Kurzanleitung"
        '
        'HandbuchToolStripMenuItem
        '
        Me.HandbuchToolStripMenuItem.Image = My.Resources.Resources.LogoKlein
        Me.HandbuchToolStripMenuItem.Name = "HandbuchToolStripMenuItem"
        Me.HandbuchToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.HandbuchToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.HandbuchToolStripMenuItem.Text = "Handbuch"
        '
        'TechnicalManualToolStripMenuItem
        '
        Me.TechnicalManualToolStripMenuItem.Image = My.Resources.Resources.Sym_Zirkel
        Me.TechnicalManualToolStripMenuItem.Name = "TechnicalManualToolStripMenuItem"
        Me.TechnicalManualToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.TechnicalManualToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.TechnicalManualToolStripMenuItem.Text = "Technical Manual"
        '
        'DemoAnlagenToolStripMenuItem
        '
        Me.DemoAnlagenToolStripMenuItem.Image = My.Resources.Resources.Sym_Toolbox_Info
        Me.DemoAnlagenToolStripMenuItem.Name = "DemoAnlagenToolStripMenuItem"
        Me.DemoAnlagenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.DemoAnlagenToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.DemoAnlagenToolStripMenuItem.Text = "Demo-Anlagen"
        '
        'InfoToolStripMenuItem
        '
        Me.InfoToolStripMenuItem.Image = My.Resources.Resources.Sym_Toolbox_Info
        Me.InfoToolStripMenuItem.Name = "InfoToolStripMenuItem"
        Me.InfoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.InfoToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.InfoToolStripMenuItem.Text = "Info"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(208, 6)
        '
        'GBSHandbuchToolStripMenuItem
        '
        Me.GBSHandbuchToolStripMenuItem.Enabled = False
        Me.GBSHandbuchToolStripMenuItem.Image = My.Resources.Resources.GBS
        Me.GBSHandbuchToolStripMenuItem.Name = "GBSHandbuchToolStripMenuItem"
        Me.GBSHandbuchToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.GBSHandbuchToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.GBSHandbuchToolStripMenuItem.Text = "GBS-Handbuch"
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.LightSteelBlue
        Me.GroupBox6.Controls.Add(Me.TextBox3)
        Me.GroupBox6.Controls.Add(Me.TextBox4)
        Me.GroupBox6.Controls.Add(Me.TextBox5)
        Me.GroupBox6.Controls.Add(Me.Button8)
        Me.GroupBox6.Controls.Add(Me.Button12)
        Me.GroupBox6.Controls.Add(Me.Button6)
        Me.GroupBox6.Controls.Add(Me.Button5)
        Me.GroupBox6.Controls.Add(Me.Button11)
        Me.GroupBox6.Controls.Add(Me.Button7)
        Me.GroupBox6.Controls.Add(Me.Button10)
        Me.GroupBox6.Controls.Add(Me.Button4)
        Me.GroupBox6.Controls.Add(Me.Button9)
        Me.GroupBox6.Location = New System.Drawing.Point(328, 135)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(672, 46)
        Me.GroupBox6.TabIndex = 42
        Me.GroupBox6.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.PictureBox8)
        Me.Panel1.Location = New System.Drawing.Point(8, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(967, 527)
        Me.Panel1.TabIndex = 0
        '
        'Form8_DienstPlan
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.ClientSize = New System.Drawing.Size(1016, 751)
        Me.Controls.Add(Me.PictureBox11)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.PictureBox10)
        Me.Controls.Add(Me.PictureBox9)
        Me.Controls.Add(Me.Button18)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PictureBox7)
        Me.Controls.Add(Me.PictureBox6)
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(700, 500)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form8_DienstPlan"
        Me.Text = "PlanEx 2.71  Dienst-Plan"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
