<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.statusBox = New System.Windows.Forms.TextBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.dayBox = New System.Windows.Forms.TextBox
        Me.monthBox = New System.Windows.Forms.TextBox
        Me.yearBox = New System.Windows.Forms.TextBox
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker
        Me.DateTimePicker3 = New System.Windows.Forms.DateTimePicker
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.LoggerBugFix = New System.Windows.Forms.CheckBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.CheckBox8 = New System.Windows.Forms.CheckBox
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.saveLocation = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TB_L1Name = New System.Windows.Forms.TextBox
        Me.TB_L1Kurzbezeichnung = New System.Windows.Forms.TextBox
        Me.CB_L1_Quelle = New System.Windows.Forms.ComboBox
        Me.TB_L1PVLogNummer = New System.Windows.Forms.TextBox
        Me.TB_L1FreeSolURL = New System.Windows.Forms.TextBox
        Me.CB_L1LoggerAktiv = New System.Windows.Forms.CheckBox
        Me.CB_L1FreeSolEinlesen = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TB_L2Name = New System.Windows.Forms.TextBox
        Me.TB_L2Kurzbezeichnung = New System.Windows.Forms.TextBox
        Me.CB_L2_Quelle = New System.Windows.Forms.ComboBox
        Me.TB_L2PVLogNummer = New System.Windows.Forms.TextBox
        Me.TB_L2FreeSolURL = New System.Windows.Forms.TextBox
        Me.CB_L2LoggerAktiv = New System.Windows.Forms.CheckBox
        Me.CB_L2FreeSolEinlesen = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TB_L3Name = New System.Windows.Forms.TextBox
        Me.TB_L3Kurzbezeichnung = New System.Windows.Forms.TextBox
        Me.CB_L3_Quelle = New System.Windows.Forms.ComboBox
        Me.TB_L3PVLogNummer = New System.Windows.Forms.TextBox
        Me.TB_L3FreeSolURL = New System.Windows.Forms.TextBox
        Me.CB_L3LoggerAktiv = New System.Windows.Forms.CheckBox
        Me.CB_L3FreeSolEinlesen = New System.Windows.Forms.CheckBox
        Me.TB_L1Anlagenleistung = New System.Windows.Forms.TextBox
        Me.TB_L1Jahressollertrag = New System.Windows.Forms.TextBox
        Me.CB_L1PVLogEinlesen = New System.Windows.Forms.CheckBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'statusBox
        '
        Me.statusBox.Location = New System.Drawing.Point(12, 12)
        Me.statusBox.Name = "statusBox"
        Me.statusBox.Size = New System.Drawing.Size(760, 20)
        Me.statusBox.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Location = New System.Drawing.Point(12, 38)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(776, 400)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.RadioButton4)
        Me.TabPage1.Controls.Add(Me.dayBox)
        Me.TabPage1.Controls.Add(Me.monthBox)
        Me.TabPage1.Controls.Add(Me.yearBox)
        Me.TabPage1.Controls.Add(Me.DateTimePicker1)
        Me.TabPage1.Controls.Add(Me.DateTimePicker2)
        Me.TabPage1.Controls.Add(Me.DateTimePicker3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(768, 374)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.CheckedListBox1)
        Me.TabPage2.Controls.Add(Me.CheckBox2)
        Me.TabPage2.Controls.Add(Me.LoggerBugFix)
        Me.TabPage2.Controls.Add(Me.TextBox1)
        Me.TabPage2.Controls.Add(Me.CheckBox8)
        Me.TabPage2.Controls.Add(Me.TextBox13)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(768, 374)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.saveLocation)
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.TB_L1Name)
        Me.TabPage3.Controls.Add(Me.TB_L1Kurzbezeichnung)
        Me.TabPage3.Controls.Add(Me.CB_L1_Quelle)
        Me.TabPage3.Controls.Add(Me.TB_L1PVLogNummer)
        Me.TabPage3.Controls.Add(Me.TB_L1FreeSolURL)
        Me.TabPage3.Controls.Add(Me.CB_L1LoggerAktiv)
        Me.TabPage3.Controls.Add(Me.CB_L1FreeSolEinlesen)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.TB_L2Name)
        Me.TabPage3.Controls.Add(Me.TB_L2Kurzbezeichnung)
        Me.TabPage3.Controls.Add(Me.CB_L2_Quelle)
        Me.TabPage3.Controls.Add(Me.TB_L2PVLogNummer)
        Me.TabPage3.Controls.Add(Me.TB_L2FreeSolURL)
        Me.TabPage3.Controls.Add(Me.CB_L2LoggerAktiv)
        Me.TabPage3.Controls.Add(Me.CB_L2FreeSolEinlesen)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.TB_L3Name)
        Me.TabPage3.Controls.Add(Me.TB_L3Kurzbezeichnung)
        Me.TabPage3.Controls.Add(Me.CB_L3_Quelle)
        Me.TabPage3.Controls.Add(Me.TB_L3PVLogNummer)
        Me.TabPage3.Controls.Add(Me.TB_L3FreeSolURL)
        Me.TabPage3.Controls.Add(Me.CB_L3LoggerAktiv)
        Me.TabPage3.Controls.Add(Me.CB_L3FreeSolEinlesen)
        Me.TabPage3.Controls.Add(Me.TB_L1Anlagenleistung)
        Me.TabPage3.Controls.Add(Me.TB_L1Jahressollertrag)
        Me.TabPage3.Controls.Add(Me.CB_L1PVLogEinlesen)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(768, 374)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(6, 6)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.TabIndex = 0
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "Anlage 1"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'dayBox
        '
        Me.dayBox.Location = New System.Drawing.Point(6, 29)
        Me.dayBox.Name = "dayBox"
        Me.dayBox.Size = New System.Drawing.Size(40, 20)
        Me.dayBox.TabIndex = 1
        '
        'monthBox
        '
        Me.monthBox.Location = New System.Drawing.Point(52, 29)
        Me.monthBox.Name = "monthBox"
        Me.monthBox.Size = New System.Drawing.Size(40, 20)
        Me.monthBox.TabIndex = 2
        '
        'yearBox
        '
        Me.yearBox.Location = New System.Drawing.Point(98, 29)
        Me.yearBox.Name = "yearBox"
        Me.yearBox.Size = New System.Drawing.Size(60, 20)
        Me.yearBox.TabIndex = 3
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(6, 55)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(200, 20)
        Me.DateTimePicker1.TabIndex = 4
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Location = New System.Drawing.Point(6, 81)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(200, 20)
        Me.DateTimePicker2.TabIndex = 5
        '
        'DateTimePicker3
        '
        Me.DateTimePicker3.Location = New System.Drawing.Point(6, 107)
        Me.DateTimePicker3.Name = "DateTimePicker3"
        Me.DateTimePicker3.Size = New System.Drawing.Size(200, 20)
        Me.DateTimePicker3.TabIndex = 6
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Items.AddRange(New Object() {"Solar", "Bezug", "Einspeisung", "Verbrauch", "Solarverbrauch", "Basisverbrauch"})
        Me.CheckedListBox1.Location = New System.Drawing.Point(6, 6)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(150, 94)
        Me.CheckedListBox1.TabIndex = 0
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(6, 106)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "Minutenaktualisierung nur bei vollständigen Daten"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'LoggerBugFix
        '
        Me.LoggerBugFix.AutoSize = True
        Me.LoggerBugFix.Location = New System.Drawing.Point(6, 129)
        Me.LoggerBugFix.Name = "LoggerBugFix"
        Me.LoggerBugFix.TabIndex = 2
        Me.LoggerBugFix.Text = "LoggerBugFix"
        Me.LoggerBugFix.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(6, 152)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(150, 20)
        Me.TextBox1.TabIndex = 3
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Location = New System.Drawing.Point(6, 178)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.TabIndex = 4
        Me.CheckBox8.Text = "Portal aktiv"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(6, 201)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(300, 20)
        Me.TextBox13.TabIndex = 5
        '
        'saveLocation
        '
        Me.saveLocation.Location = New System.Drawing.Point(6, 6)
        Me.saveLocation.Name = "saveLocation"
        Me.saveLocation.Size = New System.Drawing.Size(300, 20)
        Me.saveLocation.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 1
        '
        'TB_L1Name
        '
        Me.TB_L1Name.Location = New System.Drawing.Point(80, 32)
        Me.TB_L1Name.Name = "TB_L1Name"
        Me.TB_L1Name.Size = New System.Drawing.Size(80, 20)
        Me.TB_L1Name.TabIndex = 2
        '
        'TB_L1Kurzbezeichnung
        '
        Me.TB_L1Kurzbezeichnung.Location = New System.Drawing.Point(166, 32)
        Me.TB_L1Kurzbezeichnung.Name = "TB_L1Kurzbezeichnung"
        Me.TB_L1Kurzbezeichnung.Size = New System.Drawing.Size(30, 20)
        Me.TB_L1Kurzbezeichnung.TabIndex = 3
        '
        'CB_L1_Quelle
        '
        Me.CB_L1_Quelle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_L1_Quelle.FormattingEnabled = True
        Me.CB_L1_Quelle.Items.AddRange(New Object() {"PV-Log", "FreeSol"})
        Me.CB_L1_Quelle.Location = New System.Drawing.Point(202, 32)
        Me.CB_L1_Quelle.Name = "CB_L1_Quelle"
        Me.CB_L1_Quelle.Size = New System.Drawing.Size(75, 21)
        Me.CB_L1_Quelle.TabIndex = 4
        '
        'TB_L1PVLogNummer
        '
        Me.TB_L1PVLogNummer.Location = New System.Drawing.Point(283, 32)
        Me.TB_L1PVLogNummer.Name = "TB_L1PVLogNummer"
        Me.TB_L1PVLogNummer.Size = New System.Drawing.Size(60, 20)
        Me.TB_L1PVLogNummer.TabIndex = 5
        '
        'TB_L1FreeSolURL
        '
        Me.TB_L1FreeSolURL.Location = New System.Drawing.Point(349, 32)
        Me.TB_L1FreeSolURL.Name = "TB_L1FreeSolURL"
        Me.TB_L1FreeSolURL.Size = New System.Drawing.Size(160, 20)
        Me.TB_L1FreeSolURL.TabIndex = 6
        '
        'CB_L1LoggerAktiv
        '
        Me.CB_L1LoggerAktiv.AutoSize = True
        Me.CB_L1LoggerAktiv.Location = New System.Drawing.Point(515, 34)
        Me.CB_L1LoggerAktiv.Name = "CB_L1LoggerAktiv"
        Me.CB_L1LoggerAktiv.TabIndex = 7
        Me.CB_L1LoggerAktiv.Text = "Logger aktiv"
        Me.CB_L1LoggerAktiv.UseVisualStyleBackColor = True
        '
        'CB_L1FreeSolEinlesen
        '
        Me.CB_L1FreeSolEinlesen.AutoSize = True
        Me.CB_L1FreeSolEinlesen.Location = New System.Drawing.Point(605, 34)
        Me.CB_L1FreeSolEinlesen.Name = "CB_L1FreeSolEinlesen"
        Me.CB_L1FreeSolEinlesen.TabIndex = 8
        Me.CB_L1FreeSolEinlesen.Text = "FreeSol einlesen"
        Me.CB_L1FreeSolEinlesen.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 61)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 9
        '
        'TB_L2Name
        '
        Me.TB_L2Name.Location = New System.Drawing.Point(80, 58)
        Me.TB_L2Name.Name = "TB_L2Name"
        Me.TB_L2Name.Size = New System.Drawing.Size(80, 20)
        Me.TB_L2Name.TabIndex = 10
        '
        'TB_L2Kurzbezeichnung
        '
        Me.TB_L2Kurzbezeichnung.Location = New System.Drawing.Point(166, 58)
        Me.TB_L2Kurzbezeichnung.Name = "TB_L2Kurzbezeichnung"
        Me.TB_L2Kurzbezeichnung.Size = New System.Drawing.Size(30, 20)
        Me.TB_L2Kurzbezeichnung.TabIndex = 11
        '
        'CB_L2_Quelle
        '
        Me.CB_L2_Quelle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_L2_Quelle.FormattingEnabled = True
        Me.CB_L2_Quelle.Items.AddRange(New Object() {"PV-Log", "FreeSol"})
        Me.CB_L2_Quelle.Location = New System.Drawing.Point(202, 58)
        Me.CB_L2_Quelle.Name = "CB_L2_Quelle"
        Me.CB_L2_Quelle.Size = New System.Drawing.Size(75, 21)
        Me.CB_L2_Quelle.TabIndex = 12
        '
        'TB_L2PVLogNummer
        '
        Me.TB_L2PVLogNummer.Location = New System.Drawing.Point(283, 58)
        Me.TB_L2PVLogNummer.Name = "TB_L2PVLogNummer"
        Me.TB_L2PVLogNummer.Size = New System.Drawing.Size(60, 20)
        Me.TB_L2PVLogNummer.TabIndex = 13
        '
        'TB_L2FreeSolURL
        '
        Me.TB_L2FreeSolURL.Location = New System.Drawing.Point(349, 58)
        Me.TB_L2FreeSolURL.Name = "TB_L2FreeSolURL"
        Me.TB_L2FreeSolURL.Size = New System.Drawing.Size(160, 20)
        Me.TB_L2FreeSolURL.TabIndex = 14
        '
        'CB_L2LoggerAktiv
        '
        Me.CB_L2LoggerAktiv.AutoSize = True
        Me.CB_L2LoggerAktiv.Location = New System.Drawing.Point(515, 60)
        Me.CB_L2LoggerAktiv.Name = "CB_L2LoggerAktiv"
        Me.CB_L2LoggerAktiv.TabIndex = 15
        Me.CB_L2LoggerAktiv.Text = "Logger aktiv"
        Me.CB_L2LoggerAktiv.UseVisualStyleBackColor = True
        '
        'CB_L2FreeSolEinlesen
        '
        Me.CB_L2FreeSolEinlesen.AutoSize = True
        Me.CB_L2FreeSolEinlesen.Location = New System.Drawing.Point(605, 60)
        Me.CB_L2FreeSolEinlesen.Name = "CB_L2FreeSolEinlesen"
        Me.CB_L2FreeSolEinlesen.TabIndex = 16
        Me.CB_L2FreeSolEinlesen.Text = "FreeSol einlesen"
        Me.CB_L2FreeSolEinlesen.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 87)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 17
        '
        'TB_L3Name
        '
        Me.TB_L3Name.Location = New System.Drawing.Point(80, 84)
        Me.TB_L3Name.Name = "TB_L3Name"
        Me.TB_L3Name.Size = New System.Drawing.Size(80, 20)
        Me.TB_L3Name.TabIndex = 18
        '
        'TB_L3Kurzbezeichnung
        '
        Me.TB_L3Kurzbezeichnung.Location = New System.Drawing.Point(166, 84)
        Me.TB_L3Kurzbezeichnung.Name = "TB_L3Kurzbezeichnung"
        Me.TB_L3Kurzbezeichnung.Size = New System.Drawing.Size(30, 20)
        Me.TB_L3Kurzbezeichnung.TabIndex = 19
        '
        'CB_L3_Quelle
        '
        Me.CB_L3_Quelle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_L3_Quelle.FormattingEnabled = True
        Me.CB_L3_Quelle.Items.AddRange(New Object() {"PV-Log", "FreeSol"})
        Me.CB_L3_Quelle.Location = New System.Drawing.Point(202, 84)
        Me.CB_L3_Quelle.Name = "CB_L3_Quelle"
        Me.CB_L3_Quelle.Size = New System.Drawing.Size(75, 21)
        Me.CB_L3_Quelle.TabIndex = 20
        '
        'TB_L3PVLogNummer
        '
        Me.TB_L3PVLogNummer.Location = New System.Drawing.Point(283, 84)
        Me.TB_L3PVLogNummer.Name = "TB_L3PVLogNummer"
        Me.TB_L3PVLogNummer.Size = New System.Drawing.Size(60, 20)
        Me.TB_L3PVLogNummer.TabIndex = 21
        '
        'TB_L3FreeSolURL
        '
        Me.TB_L3FreeSolURL.Location = New System.Drawing.Point(349, 84)
        Me.TB_L3FreeSolURL.Name = "TB_L3FreeSolURL"
        Me.TB_L3FreeSolURL.Size = New System.Drawing.Size(160, 20)
        Me.TB_L3FreeSolURL.TabIndex = 22
        '
        'CB_L3LoggerAktiv
        '
        Me.CB_L3LoggerAktiv.AutoSize = True
        Me.CB_L3LoggerAktiv.Location = New System.Drawing.Point(515, 86)
        Me.CB_L3LoggerAktiv.Name = "CB_L3LoggerAktiv"
        Me.CB_L3LoggerAktiv.TabIndex = 23
        Me.CB_L3LoggerAktiv.Text = "Logger aktiv"
        Me.CB_L3LoggerAktiv.UseVisualStyleBackColor = True
        '
        'CB_L3FreeSolEinlesen
        '
        Me.CB_L3FreeSolEinlesen.AutoSize = True
        Me.CB_L3FreeSolEinlesen.Location = New System.Drawing.Point(605, 86)
        Me.CB_L3FreeSolEinlesen.Name = "CB_L3FreeSolEinlesen"
        Me.CB_L3FreeSolEinlesen.TabIndex = 24
        Me.CB_L3FreeSolEinlesen.Text = "FreeSol einlesen"
        Me.CB_L3FreeSolEinlesen.UseVisualStyleBackColor = True
        '
        'TB_L1Anlagenleistung
        '
        Me.TB_L1Anlagenleistung.Location = New System.Drawing.Point(80, 110)
        Me.TB_L1Anlagenleistung.Name = "TB_L1Anlagenleistung"
        Me.TB_L1Anlagenleistung.Size = New System.Drawing.Size(80, 20)
        Me.TB_L1Anlagenleistung.TabIndex = 25
        '
        'TB_L1Jahressollertrag
        '
        Me.TB_L1Jahressollertrag.Location = New System.Drawing.Point(166, 110)
        Me.TB_L1Jahressollertrag.Name = "TB_L1Jahressollertrag"
        Me.TB_L1Jahressollertrag.Size = New System.Drawing.Size(80, 20)
        Me.TB_L1Jahressollertrag.TabIndex = 26
        '
        'CB_L1PVLogEinlesen
        '
        Me.CB_L1PVLogEinlesen.AutoSize = True
        Me.CB_L1PVLogEinlesen.Location = New System.Drawing.Point(252, 112)
        Me.CB_L1PVLogEinlesen.Name = "CB_L1PVLogEinlesen"
        Me.CB_L1PVLogEinlesen.TabIndex = 27
        Me.CB_L1PVLogEinlesen.Text = "PVLog einlesen"
        Me.CB_L1PVLogEinlesen.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.statusBox)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents statusBox As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents dayBox As System.Windows.Forms.TextBox
    Friend WithEvents monthBox As System.Windows.Forms.TextBox
    Friend WithEvents yearBox As System.Windows.Forms.TextBox
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker3 As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents LoggerBugFix As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents saveLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TB_L1Name As System.Windows.Forms.TextBox
    Friend WithEvents TB_L1Kurzbezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents CB_L1_Quelle As System.Windows.Forms.ComboBox
    Friend WithEvents TB_L1PVLogNummer As System.Windows.Forms.TextBox
    Friend WithEvents TB_L1FreeSolURL As System.Windows.Forms.TextBox
    Friend WithEvents CB_L1LoggerAktiv As System.Windows.Forms.CheckBox
    Friend WithEvents CB_L1FreeSolEinlesen As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TB_L2Name As System.Windows.Forms.TextBox
    Friend WithEvents TB_L2Kurzbezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents CB_L2_Quelle As System.Windows.Forms.ComboBox
    Friend WithEvents TB_L2PVLogNummer As System.Windows.Forms.TextBox
    Friend WithEvents TB_L2FreeSolURL As System.Windows.Forms.TextBox
    Friend WithEvents CB_L2LoggerAktiv As System.Windows.Forms.CheckBox
    Friend WithEvents CB_L2FreeSolEinlesen As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TB_L3Name As System.Windows.Forms.TextBox
    Friend WithEvents TB_L3Kurzbezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents CB_L3_Quelle As System.Windows.Forms.ComboBox
    Friend WithEvents TB_L3PVLogNummer As System.Windows.Forms.TextBox
    Friend WithEvents TB_L3FreeSolURL As System.Windows.Forms.TextBox
    Friend WithEvents CB_L3LoggerAktiv As System.Windows.Forms.CheckBox
    Friend WithEvents CB_L3FreeSolEinlesen As System.Windows.Forms.CheckBox
    Friend WithEvents TB_L1Anlagenleistung As System.Windows.Forms.TextBox
    Friend WithEvents TB_L1Jahressollertrag As System.Windows.Forms.TextBox
    Friend WithEvents CB_L1PVLogEinlesen As System.Windows.Forms.CheckBox
End Class
