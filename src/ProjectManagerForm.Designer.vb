<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProjectManagerForm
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

    Friend WithEvents ListViewHP4XDEV2Projects As System.Windows.Forms.ListView
    Friend WithEvents ButtonAddProject As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoveProject As System.Windows.Forms.Button
    Friend WithEvents ButtonCloseProjectManager As System.Windows.Forms.Button
    Friend WithEvents hpCalculatorDirectory As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonReloadProject As System.Windows.Forms.Button
    Friend WithEvents PrjName As System.Windows.Forms.ColumnHeader
    Friend WithEvents PCDirectory As System.Windows.Forms.ColumnHeader
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProjectManagerForm))
        Me.ListViewHP4XDEV2Projects = New System.Windows.Forms.ListView()
        Me.PrjName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.PCDirectory = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.hpCalculatorDirectory = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ButtonAddProject = New System.Windows.Forms.Button()
        Me.ButtonRemoveProject = New System.Windows.Forms.Button()
        Me.ButtonCloseProjectManager = New System.Windows.Forms.Button()
        Me.ButtonReloadProject = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListViewHP4XDEV2Projects
        '
        Me.ListViewHP4XDEV2Projects.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListViewHP4XDEV2Projects.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.PrjName, Me.PCDirectory, Me.hpCalculatorDirectory})
        Me.ListViewHP4XDEV2Projects.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListViewHP4XDEV2Projects.FullRowSelect = True
        Me.ListViewHP4XDEV2Projects.GridLines = True
        Me.ListViewHP4XDEV2Projects.Location = New System.Drawing.Point(24, 32)
        Me.ListViewHP4XDEV2Projects.MultiSelect = False
        Me.ListViewHP4XDEV2Projects.Name = "ListViewHP4XDEV2Projects"
        Me.ListViewHP4XDEV2Projects.Size = New System.Drawing.Size(664, 208)
        Me.ListViewHP4XDEV2Projects.TabIndex = 0
        Me.ListViewHP4XDEV2Projects.UseCompatibleStateImageBehavior = False
        Me.ListViewHP4XDEV2Projects.View = System.Windows.Forms.View.Details
        '
        'PrjName
        '
        Me.PrjName.Text = "Project"
        Me.PrjName.Width = 138
        '
        'PCDirectory
        '
        Me.PCDirectory.Text = "PC Directory Path"
        Me.PCDirectory.Width = 272
        '
        'hpCalculatorDirectory
        '
        Me.hpCalculatorDirectory.Text = "HP Directory Path"
        Me.hpCalculatorDirectory.Width = 250
        '
        'ButtonAddProject
        '
        Me.ButtonAddProject.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAddProject.Location = New System.Drawing.Point(712, 40)
        Me.ButtonAddProject.Name = "ButtonAddProject"
        Me.ButtonAddProject.Size = New System.Drawing.Size(104, 24)
        Me.ButtonAddProject.TabIndex = 1
        Me.ButtonAddProject.Text = "&Add Project..."
        '
        'ButtonRemoveProject
        '
        Me.ButtonRemoveProject.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonRemoveProject.Location = New System.Drawing.Point(712, 152)
        Me.ButtonRemoveProject.Name = "ButtonRemoveProject"
        Me.ButtonRemoveProject.Size = New System.Drawing.Size(104, 24)
        Me.ButtonRemoveProject.TabIndex = 2
        Me.ButtonRemoveProject.Text = "&Remove Project"
        '
        'ButtonCloseProjectManager
        '
        Me.ButtonCloseProjectManager.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCloseProjectManager.Location = New System.Drawing.Point(712, 208)
        Me.ButtonCloseProjectManager.Name = "ButtonCloseProjectManager"
        Me.ButtonCloseProjectManager.Size = New System.Drawing.Size(104, 24)
        Me.ButtonCloseProjectManager.TabIndex = 3
        Me.ButtonCloseProjectManager.Text = "&Close"
        '
        'ButtonReloadProject
        '
        Me.ButtonReloadProject.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonReloadProject.Location = New System.Drawing.Point(712, 96)
        Me.ButtonReloadProject.Name = "ButtonReloadProject"
        Me.ButtonReloadProject.Size = New System.Drawing.Size(104, 24)
        Me.ButtonReloadProject.TabIndex = 6
        Me.ButtonReloadProject.Text = "Re&load Project"
        '
        'ProjectManagerForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(834, 279)
        Me.Controls.Add(Me.ButtonReloadProject)
        Me.Controls.Add(Me.ButtonCloseProjectManager)
        Me.Controls.Add(Me.ButtonRemoveProject)
        Me.Controls.Add(Me.ButtonAddProject)
        Me.Controls.Add(Me.ListViewHP4XDEV2Projects)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(280, 70)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProjectManagerForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "UCalc Project Manager"
        Me.ResumeLayout(False)

    End Sub

End Class
