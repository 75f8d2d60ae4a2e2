<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgress
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProgress))
        Me.proMainProcess = New System.Windows.Forms.ProgressBar()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.proSubProcess = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'proMainProcess
        '
        Me.proMainProcess.Location = New System.Drawing.Point(10, 66)
        Me.proMainProcess.Name = "proMainProcess"
        Me.proMainProcess.Size = New System.Drawing.Size(250, 15)
        Me.proMainProcess.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.proMainProcess.TabIndex = 0
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(10, 10)
        Me.lblMessage.MinimumSize = New System.Drawing.Size(250, 50)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(250, 50)
        Me.lblMessage.TabIndex = 1
        Me.lblMessage.Text = "Message"
        '
        'proSubProcess
        '
        Me.proSubProcess.Location = New System.Drawing.Point(10, 47)
        Me.proSubProcess.Name = "proSubProcess"
        Me.proSubProcess.Size = New System.Drawing.Size(250, 15)
        Me.proSubProcess.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.proSubProcess.TabIndex = 2
        Me.proSubProcess.Visible = False
        '
        'frmProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(270, 87)
        Me.ControlBox = False
        Me.Controls.Add(Me.proSubProcess)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.proMainProcess)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProgress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents proMainProcess As System.Windows.Forms.ProgressBar
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents proSubProcess As System.Windows.Forms.ProgressBar
End Class
