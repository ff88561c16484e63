Partial Class Form1
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not isTerminated = True Then
				Form_Terminate()
				isTerminated = True
			End If
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents OpHiCo As System.Windows.Forms.RadioButton
	Public WithEvents OpLoCo As System.Windows.Forms.RadioButton
	Public WithEvents cbTrack As System.Windows.Forms.ComboBox
	Public WithEvents cmdAbort As System.Windows.Forms.Button
	Public WithEvents cmdWrite As System.Windows.Forms.Button
	Public WithEvents Text3 As System.Windows.Forms.TextBox
	Public WithEvents Text2 As System.Windows.Forms.TextBox
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents cbModel As System.Windows.Forms.ComboBox
	Public WithEvents cbCom As System.Windows.Forms.ComboBox
	Public WithEvents btAttiva As System.Windows.Forms.Button
	Public WithEvents btDisattiva As System.Windows.Forms.Button
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.OpHiCo = New System.Windows.Forms.RadioButton
		Me.OpLoCo = New System.Windows.Forms.RadioButton
		Me.cbTrack = New System.Windows.Forms.ComboBox
		Me.cmdAbort = New System.Windows.Forms.Button
		Me.cmdWrite = New System.Windows.Forms.Button
		Me.Text3 = New System.Windows.Forms.TextBox
		Me.Text2 = New System.Windows.Forms.TextBox
		Me.Text1 = New System.Windows.Forms.TextBox
		Me.cbModel = New System.Windows.Forms.ComboBox
		Me.cbCom = New System.Windows.Forms.ComboBox
		Me.btAttiva = New System.Windows.Forms.Button
		Me.btDisattiva = New System.Windows.Forms.Button
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'OpHiCo
		'
		Me.OpHiCo.BackColor = System.Drawing.SystemColors.Control
		Me.OpHiCo.Cursor = System.Windows.Forms.Cursors.Default
		Me.OpHiCo.Enabled = False
		Me.OpHiCo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OpHiCo.Location = New System.Drawing.Point(560, 48)
		Me.OpHiCo.Name = "OpHiCo"
		Me.OpHiCo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OpHiCo.Size = New System.Drawing.Size(65, 17)
		Me.OpHiCo.TabIndex = 19
		Me.OpHiCo.TabStop = True
		Me.OpHiCo.Text = "Hi-Co"
		'
		'OpLoCo
		'
		Me.OpLoCo.BackColor = System.Drawing.SystemColors.Control
		Me.OpLoCo.Checked = True
		Me.OpLoCo.Cursor = System.Windows.Forms.Cursors.Default
		Me.OpLoCo.Enabled = False
		Me.OpLoCo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OpLoCo.Location = New System.Drawing.Point(496, 48)
		Me.OpLoCo.Name = "OpLoCo"
		Me.OpLoCo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OpLoCo.Size = New System.Drawing.Size(56, 13)
		Me.OpLoCo.TabIndex = 18
		Me.OpLoCo.TabStop = True
		Me.OpLoCo.Text = "Lo-Co"
		'
		'cbTrack
		'
		Me.cbTrack.BackColor = System.Drawing.SystemColors.Window
		Me.cbTrack.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbTrack.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbTrack.Enabled = False
		Me.cbTrack.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cbTrack.Location = New System.Drawing.Point(368, 40)
		Me.cbTrack.Name = "cbTrack"
		Me.cbTrack.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbTrack.Size = New System.Drawing.Size(105, 21)
		Me.cbTrack.TabIndex = 17
		'
		'cmdAbort
		'
		Me.cmdAbort.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAbort.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAbort.Enabled = False
		Me.cmdAbort.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAbort.Location = New System.Drawing.Point(496, 184)
		Me.cmdAbort.Name = "cmdAbort"
		Me.cmdAbort.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAbort.Size = New System.Drawing.Size(105, 25)
		Me.cmdAbort.TabIndex = 16
		Me.cmdAbort.Text = "Annulla Scrittura"
		'
		'cmdWrite
		'
		Me.cmdWrite.BackColor = System.Drawing.SystemColors.Control
		Me.cmdWrite.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdWrite.Enabled = False
		Me.cmdWrite.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdWrite.Location = New System.Drawing.Point(360, 184)
		Me.cmdWrite.Name = "cmdWrite"
		Me.cmdWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdWrite.Size = New System.Drawing.Size(105, 25)
		Me.cmdWrite.TabIndex = 15
		Me.cmdWrite.Text = "Scrivi Tessera"
		'
		'Text3
		'
		Me.Text3.AcceptsReturn = True
		Me.Text3.AutoSize = False
		Me.Text3.BackColor = System.Drawing.SystemColors.Window
		Me.Text3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text3.Location = New System.Drawing.Point(72, 144)
		Me.Text3.MaxLength = 0
		Me.Text3.Name = "Text3"
		Me.Text3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text3.Size = New System.Drawing.Size(569, 25)
		Me.Text3.TabIndex = 13
		Me.Text3.Text = ""
		'
		'Text2
		'
		Me.Text2.AcceptsReturn = True
		Me.Text2.AutoSize = False
		Me.Text2.BackColor = System.Drawing.SystemColors.Window
		Me.Text2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text2.Location = New System.Drawing.Point(72, 112)
		Me.Text2.MaxLength = 0
		Me.Text2.Name = "Text2"
		Me.Text2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text2.Size = New System.Drawing.Size(569, 25)
		Me.Text2.TabIndex = 11
		Me.Text2.Text = ""
		'
		'Text1
		'
		Me.Text1.AcceptsReturn = True
		Me.Text1.AutoSize = False
		Me.Text1.BackColor = System.Drawing.SystemColors.Window
		Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text1.Location = New System.Drawing.Point(72, 80)
		Me.Text1.MaxLength = 0
		Me.Text1.Name = "Text1"
		Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text1.Size = New System.Drawing.Size(569, 25)
		Me.Text1.TabIndex = 9
		Me.Text1.Text = ""
		'
		'cbModel
		'
		Me.cbModel.BackColor = System.Drawing.SystemColors.Window
		Me.cbModel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbModel.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cbModel.Items.AddRange(New Object() {"USB ANY", "COM1", "COM2", "COM3", "COM4"})
		Me.cbModel.Location = New System.Drawing.Point(128, 8)
		Me.cbModel.Name = "cbModel"
		Me.cbModel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbModel.Size = New System.Drawing.Size(137, 21)
		Me.cbModel.TabIndex = 7
		'
		'cbCom
		'
		Me.cbCom.BackColor = System.Drawing.SystemColors.Window
		Me.cbCom.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbCom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbCom.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cbCom.Items.AddRange(New Object() {"USB ANY", "COM1", "COM2", "COM3", "COM4"})
		Me.cbCom.Location = New System.Drawing.Point(368, 7)
		Me.cbCom.Name = "cbCom"
		Me.cbCom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbCom.Size = New System.Drawing.Size(137, 21)
		Me.cbCom.TabIndex = 2
		'
		'btAttiva
		'
		Me.btAttiva.BackColor = System.Drawing.SystemColors.Control
		Me.btAttiva.Cursor = System.Windows.Forms.Cursors.Default
		Me.btAttiva.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btAttiva.Location = New System.Drawing.Point(16, 40)
		Me.btAttiva.Name = "btAttiva"
		Me.btAttiva.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btAttiva.Size = New System.Drawing.Size(107, 25)
		Me.btAttiva.TabIndex = 1
		Me.btAttiva.Text = "&Attiva"
		'
		'btDisattiva
		'
		Me.btDisattiva.BackColor = System.Drawing.SystemColors.Control
		Me.btDisattiva.Cursor = System.Windows.Forms.Cursors.Default
		Me.btDisattiva.Enabled = False
		Me.btDisattiva.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btDisattiva.Location = New System.Drawing.Point(136, 40)
		Me.btDisattiva.Name = "btDisattiva"
		Me.btDisattiva.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btDisattiva.Size = New System.Drawing.Size(107, 25)
		Me.btDisattiva.TabIndex = 0
		Me.btDisattiva.Text = "&Disattiva"
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(264, 41)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(105, 17)
		Me.Label8.TabIndex = 14
		Me.Label8.Text = "Working Track"
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(16, 152)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(57, 17)
		Me.Label7.TabIndex = 12
		Me.Label7.Text = "Track 3"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(16, 120)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(57, 17)
		Me.Label3.TabIndex = 10
		Me.Label3.Text = "Track 2"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(16, 88)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(57, 17)
		Me.Label1.TabIndex = 8
		Me.Label1.Text = "Track 1"
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(16, 9)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(105, 17)
		Me.Label6.TabIndex = 6
		Me.Label6.Text = "Modello dispositivo"
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(80, 192)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(217, 17)
		Me.Label5.TabIndex = 5
		Me.Label5.Text = "Disabilitato"
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(8, 192)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(65, 17)
		Me.Label4.TabIndex = 4
		Me.Label4.Text = "Stato:"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(288, 8)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(65, 17)
		Me.Label2.TabIndex = 3
		Me.Label2.Text = "collegato a"
		'
		'Form1
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(648, 227)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.OpHiCo, Me.OpLoCo, Me.cbTrack, Me.cmdAbort, Me.cmdWrite, Me.Text3, Me.Text2, Me.Text1, Me.cbModel, Me.cbCom, Me.btAttiva, Me.btDisattiva, Me.Label8, Me.Label7, Me.Label3, Me.Label1, Me.Label6, Me.Label5, Me.Label4, Me.Label2})
		Me.Location = New System.Drawing.Point(4, 23)
		Me.Name = "Form1"
		Me.Text = "Form1"
		Me.ResumeLayout(False)
	End Sub
#End Region 
End Class
