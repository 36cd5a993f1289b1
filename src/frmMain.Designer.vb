<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.txtTitles = New System.Windows.Forms.TextBox
        Me.trckMain = New System.Windows.Forms.TrackBar
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.ofdMain = New System.Windows.Forms.OpenFileDialog
        Me.btnPlay = New System.Windows.Forms.Button
        Me.btnStop = New System.Windows.Forms.Button
        Me.objTimer = New System.Windows.Forms.Timer(Me.components)
        Me.objClearSub = New System.Windows.Forms.Timer(Me.components)
        Me.lblCurrentDuration = New System.Windows.Forms.Label
        Me.lblCurIdx = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.objNormalTimer = New System.Windows.Forms.Timer(Me.components)
        Me.btnFaster = New System.Windows.Forms.Button
        Me.btnSlower = New System.Windows.Forms.Button
        Me.btnOptions = New System.Windows.Forms.Button
        CType(Me.trckMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtTitles
        '
        Me.txtTitles.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.txtTitles.AllowDrop = True
        Me.txtTitles.BackColor = System.Drawing.SystemColors.Control
        Me.txtTitles.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTitles.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtTitles.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTitles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtTitles.HideSelection = False
        Me.txtTitles.Location = New System.Drawing.Point(9, 16)
        Me.txtTitles.Multiline = True
        Me.txtTitles.Name = "txtTitles"
        Me.txtTitles.ReadOnly = True
        Me.txtTitles.Size = New System.Drawing.Size(467, 108)
        Me.txtTitles.TabIndex = 1
        Me.txtTitles.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'trckMain
        '
        Me.trckMain.Enabled = False
        Me.trckMain.Location = New System.Drawing.Point(9, 130)
        Me.trckMain.Name = "trckMain"
        Me.trckMain.Size = New System.Drawing.Size(467, 42)
        Me.trckMain.TabIndex = 2
        Me.trckMain.TickFrequency = 0
        '
        'btnBrowse
        '
        Me.btnBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.btnBrowse.Location = New System.Drawing.Point(10, 167)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowse.TabIndex = 3
        Me.btnBrowse.Text = "&Browse"
        Me.btnBrowse.UseVisualStyleBackColor = False
        '
        'ofdMain
        '
        Me.ofdMain.FileName = "Open a Sub Title File"
        '
        'btnPlay
        '
        Me.btnPlay.BackColor = System.Drawing.SystemColors.Control
        Me.btnPlay.Enabled = False
        Me.btnPlay.Location = New System.Drawing.Point(91, 167)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(75, 23)
        Me.btnPlay.TabIndex = 4
        Me.btnPlay.Text = "&Play"
        Me.btnPlay.UseVisualStyleBackColor = False
        '
        'btnStop
        '
        Me.btnStop.BackColor = System.Drawing.SystemColors.Control
        Me.btnStop.Enabled = False
        Me.btnStop.Location = New System.Drawing.Point(172, 167)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(75, 23)
        Me.btnStop.TabIndex = 5
        Me.btnStop.Text = "&Stop"
        Me.btnStop.UseVisualStyleBackColor = False
        '
        'lblCurrentDuration
        '
        Me.lblCurrentDuration.AutoSize = True
        Me.lblCurrentDuration.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentDuration.Location = New System.Drawing.Point(398, 168)
        Me.lblCurrentDuration.Name = "lblCurrentDuration"
        Me.lblCurrentDuration.Size = New System.Drawing.Size(86, 22)
        Me.lblCurrentDuration.TabIndex = 7
        Me.lblCurrentDuration.Text = "00:00:00"
        '
        'lblCurIdx
        '
        Me.lblCurIdx.AutoSize = True
        Me.lblCurIdx.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurIdx.Location = New System.Drawing.Point(352, 168)
        Me.lblCurIdx.Name = "lblCurIdx"
        Me.lblCurIdx.Size = New System.Drawing.Size(32, 22)
        Me.lblCurIdx.TabIndex = 9
        Me.lblCurIdx.Text = "00"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnClose.Location = New System.Drawing.Point(326, 167)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(20, 21)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "X"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnFaster
        '
        Me.btnFaster.BackColor = System.Drawing.SystemColors.Control
        Me.btnFaster.Location = New System.Drawing.Point(276, 168)
        Me.btnFaster.Name = "btnFaster"
        Me.btnFaster.Size = New System.Drawing.Size(20, 21)
        Me.btnFaster.TabIndex = 11
        Me.btnFaster.Text = ">"
        Me.btnFaster.UseVisualStyleBackColor = False
        '
        'btnSlower
        '
        Me.btnSlower.BackColor = System.Drawing.SystemColors.Control
        Me.btnSlower.Location = New System.Drawing.Point(250, 168)
        Me.btnSlower.Name = "btnSlower"
        Me.btnSlower.Size = New System.Drawing.Size(20, 21)
        Me.btnSlower.TabIndex = 12
        Me.btnSlower.Text = "<"
        Me.btnSlower.UseVisualStyleBackColor = False
        '
        'btnOptions
        '
        Me.btnOptions.BackColor = System.Drawing.SystemColors.Control
        Me.btnOptions.Location = New System.Drawing.Point(301, 167)
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Size = New System.Drawing.Size(20, 21)
        Me.btnOptions.TabIndex = 10
        Me.btnOptions.Text = "O"
        Me.btnOptions.UseVisualStyleBackColor = False
        '
        'frmMain
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(484, 200)
        Me.Controls.Add(Me.btnSlower)
        Me.Controls.Add(Me.btnFaster)
        Me.Controls.Add(Me.btnOptions)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblCurIdx)
        Me.Controls.Add(Me.lblCurrentDuration)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.btnPlay)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtTitles)
        Me.Controls.Add(Me.trckMain)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sub Title Player"
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.Silver
        CType(Me.trckMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents trckMain As System.Windows.Forms.TrackBar
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents ofdMain As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnPlay As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Public WithEvents txtTitles As System.Windows.Forms.TextBox
    Friend WithEvents objTimer As System.Windows.Forms.Timer
    Friend WithEvents objClearSub As System.Windows.Forms.Timer
    Friend WithEvents lblCurrentDuration As System.Windows.Forms.Label
    Friend WithEvents lblCurIdx As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents objNormalTimer As System.Windows.Forms.Timer
    Friend WithEvents btnFaster As System.Windows.Forms.Button
    Friend WithEvents btnSlower As System.Windows.Forms.Button
    Friend WithEvents btnOptions As Button
End Class
