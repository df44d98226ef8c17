<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Form1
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
    Public WithEvents SyncSnaps As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.SyncSnaps = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'SyncSnaps
        '
        Me.SyncSnaps.BackColor = System.Drawing.SystemColors.Control
        Me.SyncSnaps.Cursor = System.Windows.Forms.Cursors.Default
        Me.SyncSnaps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SyncSnaps.Location = New System.Drawing.Point(56, 24)
        Me.SyncSnaps.Name = "SyncSnaps"
        Me.SyncSnaps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyncSnaps.Size = New System.Drawing.Size(89, 25)
        Me.SyncSnaps.TabIndex = 0
        Me.SyncSnaps.Text = "SyncSnaps"
        Me.SyncSnaps.UseVisualStyleBackColor = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(253, 84)
        Me.Controls.Add(Me.SyncSnaps)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 30)
        Me.Name = "Form1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "VB Sync Snaps"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
