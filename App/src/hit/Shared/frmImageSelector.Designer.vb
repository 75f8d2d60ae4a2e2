Namespace hit.[Shared]
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImageSelector
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImageSelector))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.TxtCaption = New System.Windows.Forms.TextBox()
        Me.picOption1 = New System.Windows.Forms.PictureBox()
        Me.picOption2 = New System.Windows.Forms.PictureBox()
        Me.btnOption1 = New System.Windows.Forms.Button()
        Me.btnOption2 = New System.Windows.Forms.Button()
        CType(Me.picOption1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picOption2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(387, 169)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Button2"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(306, 169)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "Button1"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'TxtCaption
        '
        Me.TxtCaption.BackColor = System.Drawing.SystemColors.Control
        Me.TxtCaption.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCaption.Location = New System.Drawing.Point(12, 12)
        Me.TxtCaption.Multiline = True
        Me.TxtCaption.Name = "TxtCaption"
        Me.TxtCaption.Size = New System.Drawing.Size(100, 33)
        Me.TxtCaption.TabIndex = 5
        Me.TxtCaption.TabStop = False
        '
        'picOption1
        '
        Me.picOption1.Image = CType(resources.GetObject("picOption1.Image"), System.Drawing.Image)
        Me.picOption1.Location = New System.Drawing.Point(29, 52)
        Me.picOption1.Name = "picOption1"
        Me.picOption1.Size = New System.Drawing.Size(111, 50)
        Me.picOption1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picOption1.TabIndex = 6
        Me.picOption1.TabStop = False
        '
        'picOption2
        '
        Me.picOption2.Image = CType(resources.GetObject("picOption2.Image"), System.Drawing.Image)
        Me.picOption2.Location = New System.Drawing.Point(51, 109)
        Me.picOption2.Name = "picOption2"
        Me.picOption2.Size = New System.Drawing.Size(50, 50)
        Me.picOption2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picOption2.TabIndex = 7
        Me.picOption2.TabStop = False
        '
        'btnOption1
        '
        Me.btnOption1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOption1.Location = New System.Drawing.Point(146, 52)
        Me.btnOption1.Name = "btnOption1"
        Me.btnOption1.Size = New System.Drawing.Size(235, 50)
        Me.btnOption1.TabIndex = 8
        Me.btnOption1.Text = "Button1"
        Me.btnOption1.UseVisualStyleBackColor = True
        '
        'btnOption2
        '
        Me.btnOption2.Location = New System.Drawing.Point(146, 109)
        Me.btnOption2.Name = "btnOption2"
        Me.btnOption2.Size = New System.Drawing.Size(235, 50)
        Me.btnOption2.TabIndex = 9
        Me.btnOption2.Text = "Button2"
        Me.btnOption2.UseVisualStyleBackColor = True
        '
        'frmImageSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(467, 199)
        Me.Controls.Add(Me.btnOption2)
        Me.Controls.Add(Me.btnOption1)
        Me.Controls.Add(Me.picOption2)
        Me.Controls.Add(Me.picOption1)
        Me.Controls.Add(Me.TxtCaption)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Name = "frmImageSelector"
        Me.Text = "frmImageSelector"
        CType(Me.picOption1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picOption2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents TxtCaption As System.Windows.Forms.TextBox
    Friend WithEvents picOption1 As System.Windows.Forms.PictureBox
    Friend WithEvents picOption2 As System.Windows.Forms.PictureBox
    Friend WithEvents btnOption1 As System.Windows.Forms.Button
    Friend WithEvents btnOption2 As System.Windows.Forms.Button
End Class
End Namespace
