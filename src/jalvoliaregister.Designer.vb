<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class jalvoliaregister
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(jalvoliaregister))
        Me.lblRegister1 = New System.Windows.Forms.Label
        Me.pictBoxRegister = New System.Windows.Forms.PictureBox
        Me.buttonRegister = New System.Windows.Forms.Button
        Me.richTextBoxRegister = New System.Windows.Forms.RichTextBox
        Me.linklabelRegister1 = New System.Windows.Forms.LinkLabel
        Me.lblFeatures = New System.Windows.Forms.Label
        Me.PictureBoxFeature1 = New System.Windows.Forms.PictureBox
        Me.PictureBoxFeature2 = New System.Windows.Forms.PictureBox
        Me.lblOrder = New System.Windows.Forms.Label
        Me.PictureBoxFeature3 = New System.Windows.Forms.PictureBox
        CType(Me.pictBoxRegister, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFeature1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFeature2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFeature3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblRegister1
        '
        Me.lblRegister1.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegister1.Location = New System.Drawing.Point(16, 16)
        Me.lblRegister1.Name = "lblRegister1"
        Me.lblRegister1.Size = New System.Drawing.Size(144, 32)
        Me.lblRegister1.TabIndex = 0
        '
        'pictBoxRegister
        '
        Me.pictBoxRegister.Image = CType(resources.GetObject("pictBoxRegister.Image"), System.Drawing.Image)
        Me.pictBoxRegister.Location = New System.Drawing.Point(16, 16)
        Me.pictBoxRegister.Name = "pictBoxRegister"
        Me.pictBoxRegister.Size = New System.Drawing.Size(446, 63)
        Me.pictBoxRegister.TabIndex = 1
        Me.pictBoxRegister.TabStop = False
        '
        'buttonRegister
        '
        Me.buttonRegister.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonRegister.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buttonRegister.Location = New System.Drawing.Point(257, 670)
        Me.buttonRegister.Name = "buttonRegister"
        Me.buttonRegister.Size = New System.Drawing.Size(80, 19)
        Me.buttonRegister.TabIndex = 3
        Me.buttonRegister.Text = "OK"
        '
        'richTextBoxRegister
        '
        Me.richTextBoxRegister.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.richTextBoxRegister.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.richTextBoxRegister.Location = New System.Drawing.Point(12, 93)
        Me.richTextBoxRegister.Name = "richTextBoxRegister"
        Me.richTextBoxRegister.ReadOnly = True
        Me.richTextBoxRegister.Size = New System.Drawing.Size(402, 389)
        Me.richTextBoxRegister.TabIndex = 6
        Me.richTextBoxRegister.Text = resources.GetString("richTextBoxRegister.Text")
        '
        'linklabelRegister1
        '
        Me.linklabelRegister1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linklabelRegister1.Location = New System.Drawing.Point(492, 69)
        Me.linklabelRegister1.Name = "linklabelRegister1"
        Me.linklabelRegister1.Size = New System.Drawing.Size(112, 24)
        Me.linklabelRegister1.TabIndex = 8
        Me.linklabelRegister1.TabStop = True
        Me.linklabelRegister1.Text = "www.paypal.com"
        '
        'lblFeatures
        '
        Me.lblFeatures.AutoSize = True
        Me.lblFeatures.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFeatures.Location = New System.Drawing.Point(424, 93)
        Me.lblFeatures.Name = "lblFeatures"
        Me.lblFeatures.Size = New System.Drawing.Size(137, 14)
        Me.lblFeatures.TabIndex = 14
        Me.lblFeatures.Text = "Advanced Edition Features"
        '
        'PictureBoxFeature1
        '
        Me.PictureBoxFeature1.Image = CType(resources.GetObject("PictureBoxFeature1.Image"), System.Drawing.Image)
        Me.PictureBoxFeature1.Location = New System.Drawing.Point(425, 110)
        Me.PictureBoxFeature1.Name = "PictureBoxFeature1"
        Me.PictureBoxFeature1.Size = New System.Drawing.Size(150, 184)
        Me.PictureBoxFeature1.TabIndex = 15
        Me.PictureBoxFeature1.TabStop = False
        '
        'PictureBoxFeature2
        '
        Me.PictureBoxFeature2.Image = CType(resources.GetObject("PictureBoxFeature2.Image"), System.Drawing.Image)
        Me.PictureBoxFeature2.Location = New System.Drawing.Point(427, 315)
        Me.PictureBoxFeature2.Name = "PictureBoxFeature2"
        Me.PictureBoxFeature2.Size = New System.Drawing.Size(143, 78)
        Me.PictureBoxFeature2.TabIndex = 16
        Me.PictureBoxFeature2.TabStop = False
        '
        'lblOrder
        '
        Me.lblOrder.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrder.Location = New System.Drawing.Point(9, 575)
        Me.lblOrder.Name = "lblOrder"
        Me.lblOrder.Size = New System.Drawing.Size(441, 92)
        Me.lblOrder.TabIndex = 18
        Me.lblOrder.Text = resources.GetString("lblOrder.Text")
        '
        'PictureBoxFeature3
        '
        Me.PictureBoxFeature3.Image = CType(resources.GetObject("PictureBoxFeature3.Image"), System.Drawing.Image)
        Me.PictureBoxFeature3.Location = New System.Drawing.Point(444, 410)
        Me.PictureBoxFeature3.Name = "PictureBoxFeature3"
        Me.PictureBoxFeature3.Size = New System.Drawing.Size(107, 230)
        Me.PictureBoxFeature3.TabIndex = 19
        Me.PictureBoxFeature3.TabStop = False
        '
        'jalvoliaregister
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 19)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(614, 701)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBoxFeature3)
        Me.Controls.Add(Me.lblOrder)
        Me.Controls.Add(Me.PictureBoxFeature2)
        Me.Controls.Add(Me.PictureBoxFeature1)
        Me.Controls.Add(Me.lblFeatures)
        Me.Controls.Add(Me.linklabelRegister1)
        Me.Controls.Add(Me.richTextBoxRegister)
        Me.Controls.Add(Me.buttonRegister)
        Me.Controls.Add(Me.pictBoxRegister)
        Me.Controls.Add(Me.lblRegister1)
        Me.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "jalvoliaregister"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Advanced Edition"
        Me.TopMost = True
        CType(Me.pictBoxRegister, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFeature1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFeature2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFeature3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblRegister1 As System.Windows.Forms.Label
    Friend WithEvents pictBoxRegister As System.Windows.Forms.PictureBox
    Friend WithEvents buttonRegister As System.Windows.Forms.Button
    Friend WithEvents richTextBoxRegister As System.Windows.Forms.RichTextBox
    Friend WithEvents linklabelRegister1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblFeatures As System.Windows.Forms.Label
    Friend WithEvents PictureBoxFeature1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFeature2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFeature3 As System.Windows.Forms.PictureBox
    Friend WithEvents lblOrder As System.Windows.Forms.Label
End Class
