<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlTrackerEvolution = New System.Windows.Forms.Panel()
        Me.pnlBearPawAndCompanyName = New System.Windows.Forms.Panel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(37, 90)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(254, 237)
        Me.Label1.TabIndex = 0
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'pnlTrackerEvolution
        '
        Me.pnlTrackerEvolution.BackColor = System.Drawing.Color.Transparent
        Me.pnlTrackerEvolution.BackgroundImage = CType(resources.GetObject("pnlTrackerEvolution.BackgroundImage"), System.Drawing.Image)
        Me.pnlTrackerEvolution.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlTrackerEvolution.Location = New System.Drawing.Point(0, 0)
        Me.pnlTrackerEvolution.Name = "pnlTrackerEvolution"
        Me.pnlTrackerEvolution.Size = New System.Drawing.Size(222, 79)
        Me.pnlTrackerEvolution.TabIndex = 7
        '
        'pnlBearPawAndCompanyName
        '
        Me.pnlBearPawAndCompanyName.BackColor = System.Drawing.Color.Transparent
        Me.pnlBearPawAndCompanyName.BackgroundImage = CType(resources.GetObject("pnlBearPawAndCompanyName.BackgroundImage"), System.Drawing.Image)
        Me.pnlBearPawAndCompanyName.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlBearPawAndCompanyName.Location = New System.Drawing.Point(67, 330)
        Me.pnlBearPawAndCompanyName.Name = "pnlBearPawAndCompanyName"
        Me.pnlBearPawAndCompanyName.Size = New System.Drawing.Size(165, 45)
        Me.pnlBearPawAndCompanyName.TabIndex = 9
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 181)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(279, 23)
        Me.ProgressBar1.TabIndex = 10
        Me.ProgressBar1.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(303, 374)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.pnlBearPawAndCompanyName)
        Me.Controls.Add(Me.pnlTrackerEvolution)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.Text = "Start the Tracker Evolution demo"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pnlTrackerEvolution As System.Windows.Forms.Panel
    Friend WithEvents pnlBearPawAndCompanyName As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

End Class
