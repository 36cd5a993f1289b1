<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Me.lblSample = New System.Windows.Forms.Label
        Me.btnBackColour = New System.Windows.Forms.Button
        Me.btnForeColour = New System.Windows.Forms.Button
        Me.btnAbout = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.cdlgColour = New System.Windows.Forms.ColorDialog
        Me.SuspendLayout()
        '
        'lblSample
        '
        Me.lblSample.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSample.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSample.Location = New System.Drawing.Point(12, 12)
        Me.lblSample.Name = "lblSample"
        Me.lblSample.Size = New System.Drawing.Size(260, 45)
        Me.lblSample.TabIndex = 0
        Me.lblSample.Text = "Sub Title"
        Me.lblSample.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnBackColour
        '
        Me.btnBackColour.Location = New System.Drawing.Point(12, 66)
        Me.btnBackColour.Name = "btnBackColour"
        Me.btnBackColour.Size = New System.Drawing.Size(125, 23)
        Me.btnBackColour.TabIndex = 1
        Me.btnBackColour.Text = "&Back Colour..."
        '
        'btnForeColour
        '
        Me.btnForeColour.Location = New System.Drawing.Point(147, 66)
        Me.btnForeColour.Name = "btnForeColour"
        Me.btnForeColour.Size = New System.Drawing.Size(125, 23)
        Me.btnForeColour.TabIndex = 2
        Me.btnForeColour.Text = "&Fore Colour..."
        '
        'btnAbout
        '
        Me.btnAbout.Location = New System.Drawing.Point(12, 100)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(75, 23)
        Me.btnAbout.TabIndex = 3
        Me.btnAbout.Text = "&About"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(116, 100)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(197, 100)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(284, 135)
        Me.Controls.Add(Me.lblSample)
        Me.Controls.Add(Me.btnBackColour)
        Me.Controls.Add(Me.btnForeColour)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblSample As System.Windows.Forms.Label
    Friend WithEvents btnBackColour As System.Windows.Forms.Button
    Friend WithEvents btnForeColour As System.Windows.Forms.Button
    Friend WithEvents btnAbout As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cdlgColour As System.Windows.Forms.ColorDialog
End Class
