Option Strict Off
Option Explicit On

Friend Class Form1
    Inherits System.Windows.Forms.Form
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents BtnStartStream As System.Windows.Forms.Button
    Public WithEvents BtnSnap As System.Windows.Forms.Button
    Public LabelFrameCount As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.BtnStartStream = New System.Windows.Forms.Button
        Me.BtnSnap = New System.Windows.Forms.Button
        Me.LabelFrameCount = New System.Windows.Forms.Label
        Me.BtnStartStream.Location = New System.Drawing.Point(16, 16)
        Me.BtnStartStream.Name = "BtnStartStream"
        Me.BtnStartStream.Size = New System.Drawing.Size(97, 25)
        Me.BtnStartStream.TabIndex = 0
        Me.BtnStartStream.Text = "Start stream"
        Me.BtnSnap.Location = New System.Drawing.Point(16, 48)
        Me.BtnSnap.Name = "BtnSnap"
        Me.BtnSnap.Size = New System.Drawing.Size(97, 25)
        Me.BtnSnap.TabIndex = 1
        Me.BtnSnap.Text = "Snap"
        Me.LabelFrameCount.Location = New System.Drawing.Point(128, 21)
        Me.LabelFrameCount.Name = "LabelFrameCount"
        Me.LabelFrameCount.Size = New System.Drawing.Size(81, 17)
        Me.LabelFrameCount.TabIndex = 2
        Me.LabelFrameCount.Text = "0"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(226, 90)
        Me.Controls.Add(Me.BtnStartStream)
        Me.Controls.Add(Me.BtnSnap)
        Me.Controls.Add(Me.LabelFrameCount)
        Me.Location = New System.Drawing.Point(4, 30)
        Me.Name = "Form1"
        Me.Text = "Form1"
    End Sub
End Class
