Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ProgressTimer = New System.Windows.Forms.Timer(Me.components)
        Me.BG = New System.Windows.Forms.PictureBox
        Me.PBar = New System.Windows.Forms.ProgressBar
        Me.SuspendLayout()
        '
        'ProgressTimer
        '
        Me.ProgressTimer.Enabled = True
        Me.ProgressTimer.Interval = 500
        '
        'BG
        '
        Me.BG.Cursor = System.Windows.Forms.Cursors.Default
        Me.BG.Location = New System.Drawing.Point(0, 0)
        Me.BG.Name = "BG"
        Me.BG.Size = New System.Drawing.Size(17, 15)
        Me.BG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.BG.TabIndex = 0
        Me.BG.TabStop = False
        '
        'PBar
        '
        Me.PBar.Location = New System.Drawing.Point(28, 200)
        Me.PBar.Name = "PBar"
        Me.PBar.Size = New System.Drawing.Size(260, 16)
        Me.PBar.TabIndex = 1
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(392, 292)
        Me.ControlBox = False
        Me.Controls.Add(Me.PBar)
        Me.Controls.Add(Me.BG)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(7, 7)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SplashPanel"
        Me.ResumeLayout(False)

    End Sub
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents ProgressTimer As System.Windows.Forms.Timer
    Public WithEvents BG As System.Windows.Forms.PictureBox
    Friend WithEvents PBar As System.Windows.Forms.ProgressBar

End Class
