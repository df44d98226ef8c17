Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.cmdOpenCamera = New System.Windows.Forms.Button()
        Me.cmdStopPreview = New System.Windows.Forms.Button()
        Me.TrackBarExposure = New System.Windows.Forms.TrackBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdGetFormat = New System.Windows.Forms.Button()
        Me.txtExposure = New System.Windows.Forms.TextBox()
        Me.cmdTakeImage = New System.Windows.Forms.Button()
        Me.cmdGetCurrentResolution = New System.Windows.Forms.Button()
        Me.cmdStartPreview = New System.Windows.Forms.Button()
        Me.cmdCloseCamera = New System.Windows.Forms.Button()
        Me.pnlPreview = New System.Windows.Forms.Panel()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.ButtonSnapshot = New System.Windows.Forms.Button()
        CType(Me.TrackBarExposure, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOpenCamera
        '
        Me.cmdOpenCamera.Location = New System.Drawing.Point(16, 16)
        Me.cmdOpenCamera.Name = "cmdOpenCamera"
        Me.cmdOpenCamera.Size = New System.Drawing.Size(104, 24)
        Me.cmdOpenCamera.TabIndex = 0
        Me.cmdOpenCamera.Text = "Open Camera"
        '
        'cmdStopPreview
        '
        Me.cmdStopPreview.Location = New System.Drawing.Point(128, 48)
        Me.cmdStopPreview.Name = "cmdStopPreview"
        Me.cmdStopPreview.Size = New System.Drawing.Size(104, 24)
        Me.cmdStopPreview.TabIndex = 1
        Me.cmdStopPreview.Text = "Stop Preview"
        '
        'TrackBarExposure
        '
        Me.TrackBarExposure.LargeChange = 1
        Me.TrackBarExposure.Location = New System.Drawing.Point(24, 464)
        Me.TrackBarExposure.Maximum = 50000
        Me.TrackBarExposure.Name = "TrackBarExposure"
        Me.TrackBarExposure.Size = New System.Drawing.Size(200, 45)
        Me.TrackBarExposure.TabIndex = 3
        Me.TrackBarExposure.TickFrequency = 2000
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(32, 440)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 24)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Exposure"
        '
        'cmdGetFormat
        '
        Me.cmdGetFormat.Location = New System.Drawing.Point(238, 16)
        Me.cmdGetFormat.Name = "cmdGetFormat"
        Me.cmdGetFormat.Size = New System.Drawing.Size(96, 24)
        Me.cmdGetFormat.TabIndex = 5
        Me.cmdGetFormat.Text = "GetFormat"
        '
        'txtExposure
        '
        Me.txtExposure.Location = New System.Drawing.Point(88, 440)
        Me.txtExposure.Name = "txtExposure"
        Me.txtExposure.Size = New System.Drawing.Size(72, 20)
        Me.txtExposure.TabIndex = 9
        '
        'cmdTakeImage
        '
        Me.cmdTakeImage.Location = New System.Drawing.Point(264, 440)
        Me.cmdTakeImage.Name = "cmdTakeImage"
        Me.cmdTakeImage.Size = New System.Drawing.Size(80, 24)
        Me.cmdTakeImage.TabIndex = 10
        Me.cmdTakeImage.Text = "TakeImage"
        '
        'cmdGetCurrentResolution
        '
        Me.cmdGetCurrentResolution.Location = New System.Drawing.Point(238, 46)
        Me.cmdGetCurrentResolution.Name = "cmdGetCurrentResolution"
        Me.cmdGetCurrentResolution.Size = New System.Drawing.Size(128, 24)
        Me.cmdGetCurrentResolution.TabIndex = 11
        Me.cmdGetCurrentResolution.Text = "Get Current Resolution"
        '
        'cmdStartPreview
        '
        Me.cmdStartPreview.Location = New System.Drawing.Point(128, 16)
        Me.cmdStartPreview.Name = "cmdStartPreview"
        Me.cmdStartPreview.Size = New System.Drawing.Size(104, 24)
        Me.cmdStartPreview.TabIndex = 12
        Me.cmdStartPreview.Text = "Start preview"
        '
        'cmdCloseCamera
        '
        Me.cmdCloseCamera.Location = New System.Drawing.Point(16, 48)
        Me.cmdCloseCamera.Name = "cmdCloseCamera"
        Me.cmdCloseCamera.Size = New System.Drawing.Size(104, 24)
        Me.cmdCloseCamera.TabIndex = 13
        Me.cmdCloseCamera.Text = "Close camera"
        '
        'pnlPreview
        '
        Me.pnlPreview.Location = New System.Drawing.Point(24, 88)
        Me.pnlPreview.Name = "pnlPreview"
        Me.pnlPreview.Size = New System.Drawing.Size(416, 336)
        Me.pnlPreview.TabIndex = 14
        '
        'txtPath
        '
        Me.txtPath.Location = New System.Drawing.Point(264, 488)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(144, 20)
        Me.txtPath.TabIndex = 15
        Me.txtPath.Text = "C:\SampleImage.bmp"
        '
        'lblPath
        '
        Me.lblPath.Location = New System.Drawing.Point(264, 472)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(160, 16)
        Me.lblPath.TabIndex = 16
        Me.lblPath.Text = "Path where to save file:"
        '
        'ButtonSnapshot
        '
        Me.ButtonSnapshot.Location = New System.Drawing.Point(350, 440)
        Me.ButtonSnapshot.Name = "ButtonSnapshot"
        Me.ButtonSnapshot.Size = New System.Drawing.Size(90, 24)
        Me.ButtonSnapshot.TabIndex = 17
        Me.ButtonSnapshot.Text = "TakeSnapshot"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(464, 526)
        Me.Controls.Add(Me.ButtonSnapshot)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.pnlPreview)
        Me.Controls.Add(Me.cmdCloseCamera)
        Me.Controls.Add(Me.cmdStartPreview)
        Me.Controls.Add(Me.cmdGetCurrentResolution)
        Me.Controls.Add(Me.cmdTakeImage)
        Me.Controls.Add(Me.txtExposure)
        Me.Controls.Add(Me.cmdGetFormat)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TrackBarExposure)
        Me.Controls.Add(Me.cmdStopPreview)
        Me.Controls.Add(Me.cmdOpenCamera)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "COM Object VB.Net Sample Application"
        CType(Me.TrackBarExposure, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdGetFormat As System.Windows.Forms.Button
    Friend WithEvents txtExposure As System.Windows.Forms.TextBox
    Friend WithEvents cmdOpenCamera As System.Windows.Forms.Button
    Friend WithEvents cmdStopPreview As System.Windows.Forms.Button
    Friend WithEvents cmdStartPreview As System.Windows.Forms.Button
    Friend WithEvents cmdCloseCamera As System.Windows.Forms.Button
    Friend WithEvents pnlPreview As System.Windows.Forms.Panel
    Friend WithEvents TrackBarExposure As System.Windows.Forms.TrackBar
    Friend WithEvents cmdTakeImage As System.Windows.Forms.Button
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents ButtonSnapshot As System.Windows.Forms.Button
    Friend WithEvents cmdGetCurrentResolution As System.Windows.Forms.Button

End Class
