<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class jalvoliaintro
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblAppName As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents linklblWebSite As System.Windows.Forms.LinkLabel
    Friend WithEvents buttonClose As System.Windows.Forms.Button
    Friend WithEvents pictBoxHp4xdev As System.Windows.Forms.PictureBox
    Friend WithEvents UCalcMainPanel As System.Windows.Forms.Panel
    Friend WithEvents OpenProjectsLabel As System.Windows.Forms.Label
    Friend WithEvents ProjectErrorLabel As System.Windows.Forms.Label
    Friend WithEvents lblSharewareVersion As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(jalvoliaintro))
        Me.lblAppName = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.linklblWebSite = New System.Windows.Forms.LinkLabel()
        Me.buttonClose = New System.Windows.Forms.Button()
        Me.pictBoxHp4xdev = New System.Windows.Forms.PictureBox()
        Me.lblSharewareVersion = New System.Windows.Forms.Label()
        Me.UCalcMainPanel = New System.Windows.Forms.Panel()
        Me.ProjectErrorLabel = New System.Windows.Forms.Label()
        Me.OpenProjectsLabel = New System.Windows.Forms.Label()
        CType(Me.pictBoxHp4xdev, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UCalcMainPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblAppName
        '
        Me.lblAppName.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAppName.Location = New System.Drawing.Point(22, 101)
        Me.lblAppName.Name = "lblAppName"
        Me.lblAppName.Size = New System.Drawing.Size(87, 24)
        Me.lblAppName.TabIndex = 0
        Me.lblAppName.Text = "UCalc"
        '
        'lblVersion
        '
        Me.lblVersion.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(243, 109)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(138, 16)
        Me.lblVersion.TabIndex = 2
        Me.lblVersion.Text = "Version 1.0.2"
        '
        'lblCopyright
        '
        Me.lblCopyright.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.Location = New System.Drawing.Point(24, 133)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(230, 16)
        Me.lblCopyright.TabIndex = 3
        Me.lblCopyright.Text = "Copyright Jordan Sample 2013"
        '
        'linklblWebSite
        '
        Me.linklblWebSite.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linklblWebSite.Location = New System.Drawing.Point(24, 149)
        Me.linklblWebSite.Name = "linklblWebSite"
        Me.linklblWebSite.Size = New System.Drawing.Size(209, 16)
        Me.linklblWebSite.TabIndex = 0
        '
        'buttonClose
        '
        Me.buttonClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonClose.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buttonClose.Location = New System.Drawing.Point(374, 141)
        Me.buttonClose.Name = "buttonClose"
        Me.buttonClose.Size = New System.Drawing.Size(48, 24)
        Me.buttonClose.TabIndex = 5
        Me.buttonClose.Text = "CLOSE"
        Me.buttonClose.Visible = False
        '
        'pictBoxHp4xdev
        '
        Me.pictBoxHp4xdev.Image = CType(resources.GetObject("pictBoxHp4xdev.Image"), System.Drawing.Image)
        Me.pictBoxHp4xdev.Location = New System.Drawing.Point(0, 0)
        Me.pictBoxHp4xdev.Name = "pictBoxHp4xdev"
        Me.pictBoxHp4xdev.Size = New System.Drawing.Size(448, 65)
        Me.pictBoxHp4xdev.TabIndex = 6
        Me.pictBoxHp4xdev.TabStop = False
        '
        'lblSharewareVersion
        '
        Me.lblSharewareVersion.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSharewareVersion.Location = New System.Drawing.Point(112, 110)
        Me.lblSharewareVersion.Name = "lblSharewareVersion"
        Me.lblSharewareVersion.Size = New System.Drawing.Size(125, 16)
        Me.lblSharewareVersion.TabIndex = 7
        Me.lblSharewareVersion.Text = "Lite Edition"
        '
        'UCalcMainPanel
        '
        Me.UCalcMainPanel.Controls.Add(Me.ProjectErrorLabel)
        Me.UCalcMainPanel.Controls.Add(Me.OpenProjectsLabel)
        Me.UCalcMainPanel.Controls.Add(Me.lblAppName)
        Me.UCalcMainPanel.Controls.Add(Me.lblSharewareVersion)
        Me.UCalcMainPanel.Controls.Add(Me.lblVersion)
        Me.UCalcMainPanel.Controls.Add(Me.pictBoxHp4xdev)
        Me.UCalcMainPanel.Controls.Add(Me.lblCopyright)
        Me.UCalcMainPanel.Controls.Add(Me.buttonClose)
        Me.UCalcMainPanel.Controls.Add(Me.linklblWebSite)
        Me.UCalcMainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UCalcMainPanel.Location = New System.Drawing.Point(0, 0)
        Me.UCalcMainPanel.Name = "UCalcMainPanel"
        Me.UCalcMainPanel.Size = New System.Drawing.Size(446, 233)
        Me.UCalcMainPanel.TabIndex = 8
        '
        'ProjectErrorLabel
        '
        Me.ProjectErrorLabel.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProjectErrorLabel.Location = New System.Drawing.Point(24, 205)
        Me.ProjectErrorLabel.Name = "ProjectErrorLabel"
        Me.ProjectErrorLabel.Size = New System.Drawing.Size(398, 19)
        Me.ProjectErrorLabel.TabIndex = 9
        '
        'OpenProjectsLabel
        '
        Me.OpenProjectsLabel.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenProjectsLabel.Location = New System.Drawing.Point(24, 185)
        Me.OpenProjectsLabel.Name = "OpenProjectsLabel"
        Me.OpenProjectsLabel.Size = New System.Drawing.Size(398, 19)
        Me.OpenProjectsLabel.TabIndex = 8
        '
        'jalvoliaintro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(446, 233)
        Me.ControlBox = False
        Me.Controls.Add(Me.UCalcMainPanel)
        Me.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "jalvoliaintro"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.pictBoxHp4xdev, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UCalcMainPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
