Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class FormMain
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents CommandRefresh As System.Windows.Forms.Button
	Public WithEvents CheckFlipVertical As System.Windows.Forms.CheckBox
	Public WithEvents CheckFlipHorizontal As System.Windows.Forms.CheckBox
	Public WithEvents CommandPreview As System.Windows.Forms.Button
	Public WithEvents CommandUpdate As System.Windows.Forms.Button
	Public WithEvents CommandConnect As System.Windows.Forms.Button
	Public WithEvents PicturePreview As System.Windows.Forms.PictureBox
	Public WithEvents TextCamGain As System.Windows.Forms.TextBox
	Public WithEvents TextCamExposure As System.Windows.Forms.TextBox
	Public WithEvents TextCamYOffset As System.Windows.Forms.TextBox
	Public WithEvents TextCamXOffset As System.Windows.Forms.TextBox
	Public WithEvents TextCamHeight As System.Windows.Forms.TextBox
	Public WithEvents TextCamWidth As System.Windows.Forms.TextBox
	Public WithEvents LabelCamGain As System.Windows.Forms.Label
	Public WithEvents LabelCamExposure As System.Windows.Forms.Label
	Public WithEvents LabelCamYOffset As System.Windows.Forms.Label
	Public WithEvents LabelCamXOffset As System.Windows.Forms.Label
	Public WithEvents LabelCamHeight As System.Windows.Forms.Label
	Public WithEvents LabelCamWidth As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormMain))
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.CommandRefresh = New System.Windows.Forms.Button
		Me.CheckFlipVertical = New System.Windows.Forms.CheckBox
		Me.CheckFlipHorizontal = New System.Windows.Forms.CheckBox
		Me.CommandPreview = New System.Windows.Forms.Button
		Me.CommandUpdate = New System.Windows.Forms.Button
		Me.CommandConnect = New System.Windows.Forms.Button
		Me.PicturePreview = New System.Windows.Forms.PictureBox
		Me.TextCamGain = New System.Windows.Forms.TextBox
		Me.TextCamExposure = New System.Windows.Forms.TextBox
		Me.TextCamYOffset = New System.Windows.Forms.TextBox
		Me.TextCamXOffset = New System.Windows.Forms.TextBox
		Me.TextCamHeight = New System.Windows.Forms.TextBox
		Me.TextCamWidth = New System.Windows.Forms.TextBox
		Me.LabelCamGain = New System.Windows.Forms.Label
		Me.LabelCamExposure = New System.Windows.Forms.Label
		Me.LabelCamYOffset = New System.Windows.Forms.Label
		Me.LabelCamXOffset = New System.Windows.Forms.Label
		Me.LabelCamHeight = New System.Windows.Forms.Label
		Me.LabelCamWidth = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.Text = "Picture Flip"
		Me.ClientSize = New System.Drawing.Size(622, 336)
		Me.Location = New System.Drawing.Point(4, 30)
		Me.Icon = CType(resources.GetObject("FormMain.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
		Me.ControlBox = True
		Me.Enabled = True
		Me.KeyPreview = False
		Me.MinimizeBox = True
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = True
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "FormMain"
		Me.CommandRefresh.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.CommandRefresh.Text = "Refresh"
		Me.CommandRefresh.Enabled = False
		Me.CommandRefresh.Size = New System.Drawing.Size(73, 25)
		Me.CommandRefresh.Location = New System.Drawing.Point(8, 208)
		Me.CommandRefresh.TabIndex = 18
		Me.CommandRefresh.BackColor = System.Drawing.SystemColors.Control
		Me.CommandRefresh.CausesValidation = True
		Me.CommandRefresh.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CommandRefresh.Cursor = System.Windows.Forms.Cursors.Default
		Me.CommandRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CommandRefresh.TabStop = True
		Me.CommandRefresh.Name = "CommandRefresh"
		Me.CheckFlipVertical.Text = "Flip Vertical"
		Me.CheckFlipVertical.Enabled = False
		Me.CheckFlipVertical.Size = New System.Drawing.Size(73, 25)
		Me.CheckFlipVertical.Location = New System.Drawing.Point(96, 248)
		Me.CheckFlipVertical.TabIndex = 17
		Me.CheckFlipVertical.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.CheckFlipVertical.FlatStyle = System.Windows.Forms.FlatStyle.Standard
		Me.CheckFlipVertical.BackColor = System.Drawing.SystemColors.Control
		Me.CheckFlipVertical.CausesValidation = True
		Me.CheckFlipVertical.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CheckFlipVertical.Cursor = System.Windows.Forms.Cursors.Default
		Me.CheckFlipVertical.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CheckFlipVertical.Appearance = System.Windows.Forms.Appearance.Normal
		Me.CheckFlipVertical.TabStop = True
		Me.CheckFlipVertical.CheckState = System.Windows.Forms.CheckState.Unchecked
		Me.CheckFlipVertical.Visible = True
		Me.CheckFlipVertical.Name = "CheckFlipVertical"
		Me.CheckFlipHorizontal.Text = "Flip Horizonal"
		Me.CheckFlipHorizontal.Enabled = False
		Me.CheckFlipHorizontal.Size = New System.Drawing.Size(81, 25)
		Me.CheckFlipHorizontal.Location = New System.Drawing.Point(8, 248)
		Me.CheckFlipHorizontal.TabIndex = 16
		Me.CheckFlipHorizontal.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.CheckFlipHorizontal.FlatStyle = System.Windows.Forms.FlatStyle.Standard
		Me.CheckFlipHorizontal.BackColor = System.Drawing.SystemColors.Control
		Me.CheckFlipHorizontal.CausesValidation = True
		Me.CheckFlipHorizontal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CheckFlipHorizontal.Cursor = System.Windows.Forms.Cursors.Default
		Me.CheckFlipHorizontal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CheckFlipHorizontal.Appearance = System.Windows.Forms.Appearance.Normal
		Me.CheckFlipHorizontal.TabStop = True
		Me.CheckFlipHorizontal.CheckState = System.Windows.Forms.CheckState.Unchecked
		Me.CheckFlipHorizontal.Visible = True
		Me.CheckFlipHorizontal.Name = "CheckFlipHorizontal"
		Me.CommandPreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.CommandPreview.Text = "Preview"
		Me.CommandPreview.Enabled = False
		Me.CommandPreview.Size = New System.Drawing.Size(73, 25)
		Me.CommandPreview.Location = New System.Drawing.Point(96, 296)
		Me.CommandPreview.TabIndex = 15
		Me.CommandPreview.BackColor = System.Drawing.SystemColors.Control
		Me.CommandPreview.CausesValidation = True
		Me.CommandPreview.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CommandPreview.Cursor = System.Windows.Forms.Cursors.Default
		Me.CommandPreview.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CommandPreview.TabStop = True
		Me.CommandPreview.Name = "CommandPreview"
		Me.CommandUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.CommandUpdate.Text = "Update"
		Me.CommandUpdate.Enabled = False
		Me.CommandUpdate.Size = New System.Drawing.Size(73, 25)
		Me.CommandUpdate.Location = New System.Drawing.Point(96, 208)
		Me.CommandUpdate.TabIndex = 14
		Me.CommandUpdate.BackColor = System.Drawing.SystemColors.Control
		Me.CommandUpdate.CausesValidation = True
		Me.CommandUpdate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CommandUpdate.Cursor = System.Windows.Forms.Cursors.Default
		Me.CommandUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CommandUpdate.TabStop = True
		Me.CommandUpdate.Name = "CommandUpdate"
		Me.CommandConnect.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.CommandConnect.Text = "Connect"
		Me.CommandConnect.Size = New System.Drawing.Size(73, 25)
		Me.CommandConnect.Location = New System.Drawing.Point(8, 296)
		Me.CommandConnect.TabIndex = 13
		Me.CommandConnect.BackColor = System.Drawing.SystemColors.Control
		Me.CommandConnect.CausesValidation = True
		Me.CommandConnect.Enabled = True
		Me.CommandConnect.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CommandConnect.Cursor = System.Windows.Forms.Cursors.Default
		Me.CommandConnect.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CommandConnect.TabStop = True
		Me.CommandConnect.Name = "CommandConnect"
		Me.PicturePreview.Enabled = False
		Me.PicturePreview.Size = New System.Drawing.Size(427, 320)
		Me.PicturePreview.Location = New System.Drawing.Point(184, 8)
		Me.PicturePreview.TabIndex = 12
		Me.PicturePreview.Dock = System.Windows.Forms.DockStyle.None
		Me.PicturePreview.BackColor = System.Drawing.SystemColors.Control
		Me.PicturePreview.CausesValidation = True
		Me.PicturePreview.ForeColor = System.Drawing.SystemColors.ControlText
		Me.PicturePreview.Cursor = System.Windows.Forms.Cursors.Default
		Me.PicturePreview.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.PicturePreview.TabStop = True
		Me.PicturePreview.Visible = True
		Me.PicturePreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me.PicturePreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PicturePreview.Name = "PicturePreview"
		Me.TextCamGain.AutoSize = False
		Me.TextCamGain.Enabled = False
		Me.TextCamGain.Size = New System.Drawing.Size(73, 25)
		Me.TextCamGain.Location = New System.Drawing.Point(96, 176)
		Me.TextCamGain.TabIndex = 10
		Me.TextCamGain.Text = "1.5"
		Me.TextCamGain.AcceptsReturn = True
		Me.TextCamGain.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.TextCamGain.BackColor = System.Drawing.SystemColors.Window
		Me.TextCamGain.CausesValidation = True
		Me.TextCamGain.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextCamGain.HideSelection = True
		Me.TextCamGain.ReadOnly = False
		Me.TextCamGain.MaxLength = 0
		Me.TextCamGain.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextCamGain.MultiLine = False
		Me.TextCamGain.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextCamGain.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.TextCamGain.TabStop = True
		Me.TextCamGain.Visible = True
		Me.TextCamGain.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.TextCamGain.Name = "TextCamGain"
		Me.TextCamExposure.AutoSize = False
		Me.TextCamExposure.Enabled = False
		Me.TextCamExposure.Size = New System.Drawing.Size(73, 25)
		Me.TextCamExposure.Location = New System.Drawing.Point(96, 144)
		Me.TextCamExposure.TabIndex = 8
		Me.TextCamExposure.Text = "50"
		Me.TextCamExposure.AcceptsReturn = True
		Me.TextCamExposure.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.TextCamExposure.BackColor = System.Drawing.SystemColors.Window
		Me.TextCamExposure.CausesValidation = True
		Me.TextCamExposure.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextCamExposure.HideSelection = True
		Me.TextCamExposure.ReadOnly = False
		Me.TextCamExposure.MaxLength = 0
		Me.TextCamExposure.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextCamExposure.MultiLine = False
		Me.TextCamExposure.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextCamExposure.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.TextCamExposure.TabStop = True
		Me.TextCamExposure.Visible = True
		Me.TextCamExposure.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.TextCamExposure.Name = "TextCamExposure"
		Me.TextCamYOffset.AutoSize = False
		Me.TextCamYOffset.Enabled = False
		Me.TextCamYOffset.Size = New System.Drawing.Size(73, 25)
		Me.TextCamYOffset.Location = New System.Drawing.Point(96, 104)
		Me.TextCamYOffset.TabIndex = 6
		Me.TextCamYOffset.Text = "240"
		Me.TextCamYOffset.AcceptsReturn = True
		Me.TextCamYOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.TextCamYOffset.BackColor = System.Drawing.SystemColors.Window
		Me.TextCamYOffset.CausesValidation = True
		Me.TextCamYOffset.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextCamYOffset.HideSelection = True
		Me.TextCamYOffset.ReadOnly = False
		Me.TextCamYOffset.MaxLength = 0
		Me.TextCamYOffset.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextCamYOffset.MultiLine = False
		Me.TextCamYOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextCamYOffset.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.TextCamYOffset.TabStop = True
		Me.TextCamYOffset.Visible = True
		Me.TextCamYOffset.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.TextCamYOffset.Name = "TextCamYOffset"
		Me.TextCamXOffset.AutoSize = False
		Me.TextCamXOffset.Enabled = False
		Me.TextCamXOffset.Size = New System.Drawing.Size(73, 25)
		Me.TextCamXOffset.Location = New System.Drawing.Point(96, 72)
		Me.TextCamXOffset.TabIndex = 4
		Me.TextCamXOffset.Text = "320"
		Me.TextCamXOffset.AcceptsReturn = True
		Me.TextCamXOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.TextCamXOffset.BackColor = System.Drawing.SystemColors.Window
		Me.TextCamXOffset.CausesValidation = True
		Me.TextCamXOffset.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextCamXOffset.HideSelection = True
		Me.TextCamXOffset.ReadOnly = False
		Me.TextCamXOffset.MaxLength = 0
		Me.TextCamXOffset.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextCamXOffset.MultiLine = False
		Me.TextCamXOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextCamXOffset.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.TextCamXOffset.TabStop = True
		Me.TextCamXOffset.Visible = True
		Me.TextCamXOffset.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.TextCamXOffset.Name = "TextCamXOffset"
		Me.TextCamHeight.AutoSize = False
		Me.TextCamHeight.Enabled = False
		Me.TextCamHeight.Size = New System.Drawing.Size(73, 25)
		Me.TextCamHeight.Location = New System.Drawing.Point(96, 40)
		Me.TextCamHeight.TabIndex = 2
		Me.TextCamHeight.Text = "480"
		Me.TextCamHeight.AcceptsReturn = True
		Me.TextCamHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.TextCamHeight.BackColor = System.Drawing.SystemColors.Window
		Me.TextCamHeight.CausesValidation = True
		Me.TextCamHeight.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextCamHeight.HideSelection = True
		Me.TextCamHeight.ReadOnly = False
		Me.TextCamHeight.MaxLength = 0
		Me.TextCamHeight.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextCamHeight.MultiLine = False
		Me.TextCamHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextCamHeight.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.TextCamHeight.TabStop = True
		Me.TextCamHeight.Visible = True
		Me.TextCamHeight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.TextCamHeight.Name = "TextCamHeight"
		Me.TextCamWidth.AutoSize = False
		Me.TextCamWidth.Enabled = False
		Me.TextCamWidth.Size = New System.Drawing.Size(73, 25)
		Me.TextCamWidth.Location = New System.Drawing.Point(96, 8)
		Me.TextCamWidth.TabIndex = 0
		Me.TextCamWidth.Text = "640"
		Me.TextCamWidth.AcceptsReturn = True
		Me.TextCamWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.TextCamWidth.BackColor = System.Drawing.SystemColors.Window
		Me.TextCamWidth.CausesValidation = True
		Me.TextCamWidth.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextCamWidth.HideSelection = True
		Me.TextCamWidth.ReadOnly = False
		Me.TextCamWidth.MaxLength = 0
		Me.TextCamWidth.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextCamWidth.MultiLine = False
		Me.TextCamWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextCamWidth.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.TextCamWidth.TabStop = True
		Me.TextCamWidth.Visible = True
		Me.TextCamWidth.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.TextCamWidth.Name = "TextCamWidth"
		Me.LabelCamGain.Text = "Gain:"
		Me.LabelCamGain.Enabled = False
		Me.LabelCamGain.Size = New System.Drawing.Size(41, 17)
		Me.LabelCamGain.Location = New System.Drawing.Point(8, 176)
		Me.LabelCamGain.TabIndex = 11
		Me.LabelCamGain.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.LabelCamGain.BackColor = System.Drawing.SystemColors.Control
		Me.LabelCamGain.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelCamGain.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelCamGain.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelCamGain.UseMnemonic = True
		Me.LabelCamGain.Visible = True
		Me.LabelCamGain.AutoSize = False
		Me.LabelCamGain.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.LabelCamGain.Name = "LabelCamGain"
		Me.LabelCamExposure.Text = "Exposure:"
		Me.LabelCamExposure.Enabled = False
		Me.LabelCamExposure.Size = New System.Drawing.Size(57, 17)
		Me.LabelCamExposure.Location = New System.Drawing.Point(8, 144)
		Me.LabelCamExposure.TabIndex = 9
		Me.LabelCamExposure.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.LabelCamExposure.BackColor = System.Drawing.SystemColors.Control
		Me.LabelCamExposure.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelCamExposure.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelCamExposure.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelCamExposure.UseMnemonic = True
		Me.LabelCamExposure.Visible = True
		Me.LabelCamExposure.AutoSize = False
		Me.LabelCamExposure.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.LabelCamExposure.Name = "LabelCamExposure"
		Me.LabelCamYOffset.Text = "Y Offset:"
		Me.LabelCamYOffset.Enabled = False
		Me.LabelCamYOffset.Size = New System.Drawing.Size(41, 17)
		Me.LabelCamYOffset.Location = New System.Drawing.Point(8, 104)
		Me.LabelCamYOffset.TabIndex = 7
		Me.LabelCamYOffset.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.LabelCamYOffset.BackColor = System.Drawing.SystemColors.Control
		Me.LabelCamYOffset.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelCamYOffset.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelCamYOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelCamYOffset.UseMnemonic = True
		Me.LabelCamYOffset.Visible = True
		Me.LabelCamYOffset.AutoSize = False
		Me.LabelCamYOffset.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.LabelCamYOffset.Name = "LabelCamYOffset"
		Me.LabelCamXOffset.Text = "X Offset:"
		Me.LabelCamXOffset.Enabled = False
		Me.LabelCamXOffset.Size = New System.Drawing.Size(41, 17)
		Me.LabelCamXOffset.Location = New System.Drawing.Point(8, 72)
		Me.LabelCamXOffset.TabIndex = 5
		Me.LabelCamXOffset.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.LabelCamXOffset.BackColor = System.Drawing.SystemColors.Control
		Me.LabelCamXOffset.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelCamXOffset.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelCamXOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelCamXOffset.UseMnemonic = True
		Me.LabelCamXOffset.Visible = True
		Me.LabelCamXOffset.AutoSize = False
		Me.LabelCamXOffset.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.LabelCamXOffset.Name = "LabelCamXOffset"
		Me.LabelCamHeight.Text = "Height:"
		Me.LabelCamHeight.Enabled = False
		Me.LabelCamHeight.Size = New System.Drawing.Size(41, 17)
		Me.LabelCamHeight.Location = New System.Drawing.Point(8, 40)
		Me.LabelCamHeight.TabIndex = 3
		Me.LabelCamHeight.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.LabelCamHeight.BackColor = System.Drawing.SystemColors.Control
		Me.LabelCamHeight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelCamHeight.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelCamHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelCamHeight.UseMnemonic = True
		Me.LabelCamHeight.Visible = True
		Me.LabelCamHeight.AutoSize = False
		Me.LabelCamHeight.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.LabelCamHeight.Name = "LabelCamHeight"
		Me.LabelCamWidth.Text = "Width:"
		Me.LabelCamWidth.Enabled = False
		Me.LabelCamWidth.Size = New System.Drawing.Size(41, 17)
		Me.LabelCamWidth.Location = New System.Drawing.Point(8, 8)
		Me.LabelCamWidth.TabIndex = 1
		Me.LabelCamWidth.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.LabelCamWidth.BackColor = System.Drawing.SystemColors.Control
		Me.LabelCamWidth.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelCamWidth.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelCamWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelCamWidth.UseMnemonic = True
		Me.LabelCamWidth.Visible = True
		Me.LabelCamWidth.AutoSize = False
		Me.LabelCamWidth.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.LabelCamWidth.Name = "LabelCamWidth"
		Me.Controls.Add(CommandRefresh)
		Me.Controls.Add(CheckFlipVertical)
		Me.Controls.Add(CheckFlipHorizontal)
		Me.Controls.Add(CommandPreview)
		Me.Controls.Add(CommandUpdate)
		Me.Controls.Add(CommandConnect)
		Me.Controls.Add(PicturePreview)
		Me.Controls.Add(TextCamGain)
		Me.Controls.Add(TextCamExposure)
		Me.Controls.Add(TextCamYOffset)
		Me.Controls.Add(TextCamXOffset)
		Me.Controls.Add(TextCamHeight)
		Me.Controls.Add(TextCamWidth)
		Me.Controls.Add(LabelCamGain)
		Me.Controls.Add(LabelCamExposure)
		Me.Controls.Add(LabelCamYOffset)
		Me.Controls.Add(LabelCamXOffset)
		Me.Controls.Add(LabelCamHeight)
		Me.Controls.Add(LabelCamWidth)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
