<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class hpDirectoryInputForm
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
    Friend WithEvents TextBoxHPDirectory As System.Windows.Forms.TextBox
    Friend WithEvents LabelHPDirectory As System.Windows.Forms.Label
    Friend WithEvents ButtonHPDirectoryCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonHPDirectoryOK As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(hpDirectoryInputForm))
        Me.TextBoxHPDirectory = New System.Windows.Forms.TextBox
        Me.LabelHPDirectory = New System.Windows.Forms.Label
        Me.ButtonHPDirectoryOK = New System.Windows.Forms.Button
        Me.ButtonHPDirectoryCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TextBoxHPDirectory
        '
        Me.TextBoxHPDirectory.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxHPDirectory.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxHPDirectory.Location = New System.Drawing.Point(16, 56)
        Me.TextBoxHPDirectory.Name = "TextBoxHPDirectory"
        Me.TextBoxHPDirectory.Size = New System.Drawing.Size(384, 24)
        Me.TextBoxHPDirectory.TabIndex = 0
        '
        'LabelHPDirectory
        '
        Me.LabelHPDirectory.Location = New System.Drawing.Point(24, 32)
        Me.LabelHPDirectory.Name = "LabelHPDirectory"
        Me.LabelHPDirectory.Size = New System.Drawing.Size(368, 16)
        Me.LabelHPDirectory.TabIndex = 1
        '
        'ButtonHPDirectoryOK
        '
        Me.ButtonHPDirectoryOK.Location = New System.Drawing.Point(288, 112)
        Me.ButtonHPDirectoryOK.Name = "ButtonHPDirectoryOK"
        Me.ButtonHPDirectoryOK.Size = New System.Drawing.Size(76, 24)
        Me.ButtonHPDirectoryOK.TabIndex = 2
        Me.ButtonHPDirectoryOK.Text = "&OK"
        '
        'ButtonHPDirectoryCancel
        '
        Me.ButtonHPDirectoryCancel.Location = New System.Drawing.Point(56, 112)
        Me.ButtonHPDirectoryCancel.Name = "ButtonHPDirectoryCancel"
        Me.ButtonHPDirectoryCancel.Size = New System.Drawing.Size(76, 24)
        Me.ButtonHPDirectoryCancel.TabIndex = 3
        Me.ButtonHPDirectoryCancel.Text = "&Cancel"
        '
        'hpDirectoryInputForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(416, 157)
        Me.Controls.Add(Me.ButtonHPDirectoryCancel)
        Me.Controls.Add(Me.ButtonHPDirectoryOK)
        Me.Controls.Add(Me.LabelHPDirectory)
        Me.Controls.Add(Me.TextBoxHPDirectory)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(285, 75)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "hpDirectoryInputForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "HP Directory Input"
        Me.ResumeLayout(False)

    End Sub

End Class
