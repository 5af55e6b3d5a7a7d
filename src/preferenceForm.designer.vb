<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class preferenceForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(preferenceForm))
        Me.TabControlPreference = New System.Windows.Forms.TabControl()
        Me.TabPageColor = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.ButtonDefaultLabelTextColor = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ButtonDefaultLabelColor = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CheckBoxUseDefaultLabelColor = New System.Windows.Forms.CheckBox()
        Me.CheckBoxDisplayKeyLabels = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.CheckBoxScreenColorWhite = New System.Windows.Forms.CheckBox()
        Me.CheckBoxScreenColorDefault = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CheckBoxHP50G = New System.Windows.Forms.CheckBox()
        Me.CheckBoxHP49GPlus = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ButtonRestoreDefault = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ButtonKeyboardColor = New System.Windows.Forms.Button()
        Me.ButtonColor = New System.Windows.Forms.Button()
        Me.CheckBoxUseTheme = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButtonSingleStepColor = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ButtonHaltColor = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonTextFontColor = New System.Windows.Forms.Button()
        Me.TabPageAdvanceSettings = New System.Windows.Forms.TabPage()
        Me.PanelStartUpConfiguration = New System.Windows.Forms.Panel()
        Me.PanelStartUpConfiguration1 = New System.Windows.Forms.Panel()
        Me.LabelOnStartSelectedObjPath = New System.Windows.Forms.Label()
        Me.CheckBoxStartUpDisplayView = New System.Windows.Forms.CheckBox()
        Me.CheckBoxStartUpExitOption = New System.Windows.Forms.CheckBox()
        Me.LabelSelectStartUpVariable = New System.Windows.Forms.Label()
        Me.TreeViewStartUp = New System.Windows.Forms.TreeView()
        Me.imgHPDirListView = New System.Windows.Forms.ImageList(Me.components)
        Me.CheckBoxEnableStartUpConfiguration = New System.Windows.Forms.CheckBox()
        Me.LabelStartUp = New System.Windows.Forms.Label()
        Me.CheckBoxClearStackBeforeExit = New System.Windows.Forms.CheckBox()
        Me.CheckBoxClearStackBeforeEval = New System.Windows.Forms.CheckBox()
        Me.CheckBoxDisplayColors = New System.Windows.Forms.CheckBox()
        Me.CheckBoxKeyWait = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSelectCommaForDisplay = New System.Windows.Forms.CheckBox()
        Me.TabControlPreference.SuspendLayout()
        Me.TabPageColor.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabPageAdvanceSettings.SuspendLayout()
        Me.PanelStartUpConfiguration.SuspendLayout()
        Me.PanelStartUpConfiguration1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlPreference
        '
        Me.TabControlPreference.Controls.Add(Me.TabPageColor)
        Me.TabControlPreference.Controls.Add(Me.TabPageAdvanceSettings)
        Me.TabControlPreference.Location = New System.Drawing.Point(3, 10)
        Me.TabControlPreference.Name = "TabControlPreference"
        Me.TabControlPreference.SelectedIndex = 0
        Me.TabControlPreference.Size = New System.Drawing.Size(447, 553)
        Me.TabControlPreference.TabIndex = 0
        '
        'TabPageColor
        '
        Me.TabPageColor.Controls.Add(Me.Panel4)
        Me.TabPageColor.Controls.Add(Me.Panel1)
        Me.TabPageColor.Controls.Add(Me.ButtonSingleStepColor)
        Me.TabPageColor.Controls.Add(Me.Label4)
        Me.TabPageColor.Controls.Add(Me.ButtonHaltColor)
        Me.TabPageColor.Controls.Add(Me.Label3)
        Me.TabPageColor.Controls.Add(Me.Label1)
        Me.TabPageColor.Controls.Add(Me.ButtonTextFontColor)
        Me.TabPageColor.Location = New System.Drawing.Point(4, 22)
        Me.TabPageColor.Name = "TabPageColor"
        Me.TabPageColor.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageColor.Size = New System.Drawing.Size(439, 527)
        Me.TabPageColor.TabIndex = 0
        Me.TabPageColor.Text = "General"
        Me.TabPageColor.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel4.Controls.Add(Me.ButtonDefaultLabelTextColor)
        Me.Panel4.Controls.Add(Me.Label9)
        Me.Panel4.Controls.Add(Me.ButtonDefaultLabelColor)
        Me.Panel4.Controls.Add(Me.Label8)
        Me.Panel4.Controls.Add(Me.CheckBoxUseDefaultLabelColor)
        Me.Panel4.Controls.Add(Me.CheckBoxDisplayKeyLabels)
        Me.Panel4.Location = New System.Drawing.Point(11, 103)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(415, 93)
        Me.Panel4.TabIndex = 11
        '
        'ButtonDefaultLabelTextColor
        '
        Me.ButtonDefaultLabelTextColor.BackColor = System.Drawing.Color.Transparent
        Me.ButtonDefaultLabelTextColor.Location = New System.Drawing.Point(304, 45)
        Me.ButtonDefaultLabelTextColor.Name = "ButtonDefaultLabelTextColor"
        Me.ButtonDefaultLabelTextColor.Size = New System.Drawing.Size(96, 32)
        Me.ButtonDefaultLabelTextColor.TabIndex = 10
        Me.ButtonDefaultLabelTextColor.Text = "Change"
        Me.ButtonDefaultLabelTextColor.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(301, 13)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(95, 13)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "Default Text Color:"
        '
        'ButtonDefaultLabelColor
        '
        Me.ButtonDefaultLabelColor.Location = New System.Drawing.Point(195, 45)
        Me.ButtonDefaultLabelColor.Name = "ButtonDefaultLabelColor"
        Me.ButtonDefaultLabelColor.Size = New System.Drawing.Size(96, 32)
        Me.ButtonDefaultLabelColor.TabIndex = 8
        Me.ButtonDefaultLabelColor.Text = "Change"
        Me.ButtonDefaultLabelColor.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(192, 13)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 13)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Default Label Color:"
        '
        'CheckBoxUseDefaultLabelColor
        '
        Me.CheckBoxUseDefaultLabelColor.AutoSize = True
        Me.CheckBoxUseDefaultLabelColor.Location = New System.Drawing.Point(11, 45)
        Me.CheckBoxUseDefaultLabelColor.Name = "CheckBoxUseDefaultLabelColor"
        Me.CheckBoxUseDefaultLabelColor.Size = New System.Drawing.Size(138, 17)
        Me.CheckBoxUseDefaultLabelColor.TabIndex = 6
        Me.CheckBoxUseDefaultLabelColor.Text = "Use Default Label Color"
        Me.CheckBoxUseDefaultLabelColor.UseVisualStyleBackColor = True
        '
        'CheckBoxDisplayKeyLabels
        '
        Me.CheckBoxDisplayKeyLabels.AutoSize = True
        Me.CheckBoxDisplayKeyLabels.Checked = True
        Me.CheckBoxDisplayKeyLabels.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxDisplayKeyLabels.Location = New System.Drawing.Point(11, 13)
        Me.CheckBoxDisplayKeyLabels.Name = "CheckBoxDisplayKeyLabels"
        Me.CheckBoxDisplayKeyLabels.Size = New System.Drawing.Size(174, 17)
        Me.CheckBoxDisplayKeyLabels.TabIndex = 5
        Me.CheckBoxDisplayKeyLabels.Text = "Display UCalc Keyboard Labels"
        Me.CheckBoxDisplayKeyLabels.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.ButtonRestoreDefault)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.ButtonKeyboardColor)
        Me.Panel1.Controls.Add(Me.ButtonColor)
        Me.Panel1.Controls.Add(Me.CheckBoxUseTheme)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(11, 213)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(415, 308)
        Me.Panel1.TabIndex = 10
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.DarkGray
        Me.Panel3.Controls.Add(Me.CheckBoxScreenColorWhite)
        Me.Panel3.Controls.Add(Me.CheckBoxScreenColorDefault)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Location = New System.Drawing.Point(10, 221)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(391, 76)
        Me.Panel3.TabIndex = 12
        '
        'CheckBoxScreenColorWhite
        '
        Me.CheckBoxScreenColorWhite.AutoSize = True
        Me.CheckBoxScreenColorWhite.Location = New System.Drawing.Point(224, 48)
        Me.CheckBoxScreenColorWhite.Name = "CheckBoxScreenColorWhite"
        Me.CheckBoxScreenColorWhite.Size = New System.Drawing.Size(54, 17)
        Me.CheckBoxScreenColorWhite.TabIndex = 14
        Me.CheckBoxScreenColorWhite.Text = "White"
        Me.CheckBoxScreenColorWhite.UseVisualStyleBackColor = True
        '
        'CheckBoxScreenColorDefault
        '
        Me.CheckBoxScreenColorDefault.AutoSize = True
        Me.CheckBoxScreenColorDefault.Checked = True
        Me.CheckBoxScreenColorDefault.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxScreenColorDefault.Location = New System.Drawing.Point(37, 48)
        Me.CheckBoxScreenColorDefault.Name = "CheckBoxScreenColorDefault"
        Me.CheckBoxScreenColorDefault.Size = New System.Drawing.Size(60, 17)
        Me.CheckBoxScreenColorDefault.TabIndex = 13
        Me.CheckBoxScreenColorDefault.Text = "Default"
        Me.CheckBoxScreenColorDefault.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(34, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Screen Color:"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.DarkGray
        Me.Panel2.Controls.Add(Me.CheckBoxHP50G)
        Me.Panel2.Controls.Add(Me.CheckBoxHP49GPlus)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Location = New System.Drawing.Point(11, 43)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(391, 72)
        Me.Panel2.TabIndex = 11
        '
        'CheckBoxHP50G
        '
        Me.CheckBoxHP50G.AutoSize = True
        Me.CheckBoxHP50G.Checked = True
        Me.CheckBoxHP50G.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxHP50G.Location = New System.Drawing.Point(36, 38)
        Me.CheckBoxHP50G.Name = "CheckBoxHP50G"
        Me.CheckBoxHP50G.Size = New System.Drawing.Size(68, 17)
        Me.CheckBoxHP50G.TabIndex = 13
        Me.CheckBoxHP50G.Text = "HP50g"
        Me.CheckBoxHP50G.UseVisualStyleBackColor = True
        '
        'CheckBoxHP49GPlus
        '
        Me.CheckBoxHP49GPlus.AutoSize = True
        Me.CheckBoxHP49GPlus.Location = New System.Drawing.Point(261, 38)
        Me.CheckBoxHP49GPlus.Name = "CheckBoxHP49GPlus"
        Me.CheckBoxHP49GPlus.Size = New System.Drawing.Size(68, 17)
        Me.CheckBoxHP49GPlus.TabIndex = 12
        Me.CheckBoxHP49GPlus.Text = "HP49g+"
        Me.CheckBoxHP49GPlus.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(33, 13)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(118, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Keyboard Color Theme:"
        '
        'ButtonRestoreDefault
        '
        Me.ButtonRestoreDefault.Location = New System.Drawing.Point(139, 179)
        Me.ButtonRestoreDefault.Name = "ButtonRestoreDefault"
        Me.ButtonRestoreDefault.Size = New System.Drawing.Size(152, 25)
        Me.ButtonRestoreDefault.TabIndex = 11
        Me.ButtonRestoreDefault.Text = "Restore Default"
        Me.ButtonRestoreDefault.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(228, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Keyboard Color:"
        '
        'ButtonKeyboardColor
        '
        Me.ButtonKeyboardColor.Location = New System.Drawing.Point(231, 148)
        Me.ButtonKeyboardColor.Name = "ButtonKeyboardColor"
        Me.ButtonKeyboardColor.Size = New System.Drawing.Size(152, 25)
        Me.ButtonKeyboardColor.TabIndex = 9
        Me.ButtonKeyboardColor.Text = "Change"
        Me.ButtonKeyboardColor.UseVisualStyleBackColor = True
        '
        'ButtonColor
        '
        Me.ButtonColor.Location = New System.Drawing.Point(35, 148)
        Me.ButtonColor.Name = "ButtonColor"
        Me.ButtonColor.Size = New System.Drawing.Size(152, 25)
        Me.ButtonColor.TabIndex = 2
        Me.ButtonColor.Text = "Change"
        Me.ButtonColor.UseVisualStyleBackColor = True
        '
        'CheckBoxUseTheme
        '
        Me.CheckBoxUseTheme.AutoSize = True
        Me.CheckBoxUseTheme.Location = New System.Drawing.Point(11, 20)
        Me.CheckBoxUseTheme.Name = "CheckBoxUseTheme"
        Me.CheckBoxUseTheme.Size = New System.Drawing.Size(113, 17)
        Me.CheckBoxUseTheme.TabIndex = 4
        Me.CheckBoxUseTheme.Text = "Use UCalc Theme"
        Me.CheckBoxUseTheme.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(32, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Background Color:"
        '
        'ButtonSingleStepColor
        '
        Me.ButtonSingleStepColor.Location = New System.Drawing.Point(300, 49)
        Me.ButtonSingleStepColor.Name = "ButtonSingleStepColor"
        Me.ButtonSingleStepColor.Size = New System.Drawing.Size(96, 32)
        Me.ButtonSingleStepColor.TabIndex = 8
        Me.ButtonSingleStepColor.Text = "Change"
        Me.ButtonSingleStepColor.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(297, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(129, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Single Step Highlite Color:"
        '
        'ButtonHaltColor
        '
        Me.ButtonHaltColor.Location = New System.Drawing.Point(160, 49)
        Me.ButtonHaltColor.Name = "ButtonHaltColor"
        Me.ButtonHaltColor.Size = New System.Drawing.Size(96, 32)
        Me.ButtonHaltColor.TabIndex = 6
        Me.ButtonHaltColor.Text = "Change"
        Me.ButtonHaltColor.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(157, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "HALT Highlite Color:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Text Font and Color:"
        '
        'ButtonTextFontColor
        '
        Me.ButtonTextFontColor.Location = New System.Drawing.Point(22, 49)
        Me.ButtonTextFontColor.Name = "ButtonTextFontColor"
        Me.ButtonTextFontColor.Size = New System.Drawing.Size(96, 48)
        Me.ButtonTextFontColor.TabIndex = 0
        Me.ButtonTextFontColor.Text = "Change"
        Me.ButtonTextFontColor.UseVisualStyleBackColor = True
        '
        'TabPageAdvanceSettings
        '
        Me.TabPageAdvanceSettings.Controls.Add(Me.CheckBoxSelectCommaForDisplay)
        Me.TabPageAdvanceSettings.Controls.Add(Me.PanelStartUpConfiguration)
        Me.TabPageAdvanceSettings.Controls.Add(Me.CheckBoxClearStackBeforeExit)
        Me.TabPageAdvanceSettings.Controls.Add(Me.CheckBoxClearStackBeforeEval)
        Me.TabPageAdvanceSettings.Controls.Add(Me.CheckBoxDisplayColors)
        Me.TabPageAdvanceSettings.Controls.Add(Me.CheckBoxKeyWait)
        Me.TabPageAdvanceSettings.Location = New System.Drawing.Point(4, 22)
        Me.TabPageAdvanceSettings.Name = "TabPageAdvanceSettings"
        Me.TabPageAdvanceSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageAdvanceSettings.Size = New System.Drawing.Size(439, 527)
        Me.TabPageAdvanceSettings.TabIndex = 1
        Me.TabPageAdvanceSettings.Text = "Advance"
        Me.TabPageAdvanceSettings.UseVisualStyleBackColor = True
        '
        'PanelStartUpConfiguration
        '
        Me.PanelStartUpConfiguration.BackColor = System.Drawing.Color.Gainsboro
        Me.PanelStartUpConfiguration.Controls.Add(Me.PanelStartUpConfiguration1)
        Me.PanelStartUpConfiguration.Controls.Add(Me.CheckBoxEnableStartUpConfiguration)
        Me.PanelStartUpConfiguration.Controls.Add(Me.LabelStartUp)
        Me.PanelStartUpConfiguration.Location = New System.Drawing.Point(22, 213)
        Me.PanelStartUpConfiguration.Name = "PanelStartUpConfiguration"
        Me.PanelStartUpConfiguration.Size = New System.Drawing.Size(392, 293)
        Me.PanelStartUpConfiguration.TabIndex = 4
        '
        'PanelStartUpConfiguration1
        '
        Me.PanelStartUpConfiguration1.BackColor = System.Drawing.Color.Silver
        Me.PanelStartUpConfiguration1.Controls.Add(Me.LabelOnStartSelectedObjPath)
        Me.PanelStartUpConfiguration1.Controls.Add(Me.CheckBoxStartUpDisplayView)
        Me.PanelStartUpConfiguration1.Controls.Add(Me.CheckBoxStartUpExitOption)
        Me.PanelStartUpConfiguration1.Controls.Add(Me.LabelSelectStartUpVariable)
        Me.PanelStartUpConfiguration1.Controls.Add(Me.TreeViewStartUp)
        Me.PanelStartUpConfiguration1.Enabled = False
        Me.PanelStartUpConfiguration1.Location = New System.Drawing.Point(12, 32)
        Me.PanelStartUpConfiguration1.Name = "PanelStartUpConfiguration1"
        Me.PanelStartUpConfiguration1.Size = New System.Drawing.Size(369, 248)
        Me.PanelStartUpConfiguration1.TabIndex = 5
        '
        'LabelOnStartSelectedObjPath
        '
        Me.LabelOnStartSelectedObjPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelOnStartSelectedObjPath.Location = New System.Drawing.Point(8, 32)
        Me.LabelOnStartSelectedObjPath.Name = "LabelOnStartSelectedObjPath"
        Me.LabelOnStartSelectedObjPath.Size = New System.Drawing.Size(349, 13)
        Me.LabelOnStartSelectedObjPath.TabIndex = 7
        '
        'CheckBoxStartUpDisplayView
        '
        Me.CheckBoxStartUpDisplayView.AutoSize = True
        Me.CheckBoxStartUpDisplayView.Location = New System.Drawing.Point(11, 198)
        Me.CheckBoxStartUpDisplayView.Name = "CheckBoxStartUpDisplayView"
        Me.CheckBoxStartUpDisplayView.Size = New System.Drawing.Size(246, 17)
        Me.CheckBoxStartUpDisplayView.TabIndex = 6
        Me.CheckBoxStartUpDisplayView.Text = "Set UCalc to Calculator View during evaluation"
        Me.CheckBoxStartUpDisplayView.UseVisualStyleBackColor = True
        '
        'CheckBoxStartUpExitOption
        '
        Me.CheckBoxStartUpExitOption.AutoSize = True
        Me.CheckBoxStartUpExitOption.Location = New System.Drawing.Point(11, 221)
        Me.CheckBoxStartUpExitOption.Name = "CheckBoxStartUpExitOption"
        Me.CheckBoxStartUpExitOption.Size = New System.Drawing.Size(226, 17)
        Me.CheckBoxStartUpExitOption.TabIndex = 5
        Me.CheckBoxStartUpExitOption.Text = "Exit UCalc when evaluation of object ends"
        Me.CheckBoxStartUpExitOption.UseVisualStyleBackColor = True
        '
        'LabelSelectStartUpVariable
        '
        Me.LabelSelectStartUpVariable.AutoSize = True
        Me.LabelSelectStartUpVariable.Location = New System.Drawing.Point(8, 10)
        Me.LabelSelectStartUpVariable.Name = "LabelSelectStartUpVariable"
        Me.LabelSelectStartUpVariable.Size = New System.Drawing.Size(163, 13)
        Me.LabelSelectStartUpVariable.TabIndex = 1
        Me.LabelSelectStartUpVariable.Text = "Select startup object to evaluate:"
        '
        'TreeViewStartUp
        '
        Me.TreeViewStartUp.BackColor = System.Drawing.Color.Gainsboro
        Me.TreeViewStartUp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TreeViewStartUp.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeViewStartUp.HideSelection = False
        Me.TreeViewStartUp.ImageIndex = 0
        Me.TreeViewStartUp.ImageList = Me.imgHPDirListView
        Me.TreeViewStartUp.Location = New System.Drawing.Point(11, 57)
        Me.TreeViewStartUp.Name = "TreeViewStartUp"
        Me.TreeViewStartUp.PathSeparator = ""
        Me.TreeViewStartUp.SelectedImageIndex = 0
        Me.TreeViewStartUp.Size = New System.Drawing.Size(346, 135)
        Me.TreeViewStartUp.TabIndex = 0
        '
        'imgHPDirListView
        '
        Me.imgHPDirListView.ImageStream = CType(resources.GetObject("imgHPDirListView.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgHPDirListView.TransparentColor = System.Drawing.Color.Transparent
        Me.imgHPDirListView.Images.SetKeyName(0, "")
        Me.imgHPDirListView.Images.SetKeyName(1, "")
        Me.imgHPDirListView.Images.SetKeyName(2, "program.bmp")
        Me.imgHPDirListView.Images.SetKeyName(3, "")
        Me.imgHPDirListView.Images.SetKeyName(4, "")
        Me.imgHPDirListView.Images.SetKeyName(5, "real.bmp")
        Me.imgHPDirListView.Images.SetKeyName(6, "")
        Me.imgHPDirListView.Images.SetKeyName(7, "")
        Me.imgHPDirListView.Images.SetKeyName(8, "")
        Me.imgHPDirListView.Images.SetKeyName(9, "")
        Me.imgHPDirListView.Images.SetKeyName(10, "binary.bmp")
        Me.imgHPDirListView.Images.SetKeyName(11, "")
        Me.imgHPDirListView.Images.SetKeyName(12, "integer.bmp")
        Me.imgHPDirListView.Images.SetKeyName(13, "unkown.bmp")
        Me.imgHPDirListView.Images.SetKeyName(14, "")
        Me.imgHPDirListView.Images.SetKeyName(15, "")
        Me.imgHPDirListView.Images.SetKeyName(16, "program_with_halts.bmp")
        '
        'CheckBoxEnableStartUpConfiguration
        '
        Me.CheckBoxEnableStartUpConfiguration.AutoSize = True
        Me.CheckBoxEnableStartUpConfiguration.Location = New System.Drawing.Point(86, 9)
        Me.CheckBoxEnableStartUpConfiguration.Name = "CheckBoxEnableStartUpConfiguration"
        Me.CheckBoxEnableStartUpConfiguration.Size = New System.Drawing.Size(170, 17)
        Me.CheckBoxEnableStartUpConfiguration.TabIndex = 4
        Me.CheckBoxEnableStartUpConfiguration.Text = "Evaluate a pre-selected object"
        Me.CheckBoxEnableStartUpConfiguration.UseVisualStyleBackColor = True
        '
        'LabelStartUp
        '
        Me.LabelStartUp.AutoSize = True
        Me.LabelStartUp.Location = New System.Drawing.Point(13, 9)
        Me.LabelStartUp.Name = "LabelStartUp"
        Me.LabelStartUp.Size = New System.Drawing.Size(59, 13)
        Me.LabelStartUp.TabIndex = 0
        Me.LabelStartUp.Text = "On startup:"
        '
        'CheckBoxClearStackBeforeExit
        '
        Me.CheckBoxClearStackBeforeExit.AutoSize = True
        Me.CheckBoxClearStackBeforeExit.Location = New System.Drawing.Point(22, 129)
        Me.CheckBoxClearStackBeforeExit.Name = "CheckBoxClearStackBeforeExit"
        Me.CheckBoxClearStackBeforeExit.Size = New System.Drawing.Size(195, 17)
        Me.CheckBoxClearStackBeforeExit.TabIndex = 3
        Me.CheckBoxClearStackBeforeExit.Text = "Clear the stack before exiting UCalc"
        Me.CheckBoxClearStackBeforeExit.UseVisualStyleBackColor = True
        '
        'CheckBoxClearStackBeforeEval
        '
        Me.CheckBoxClearStackBeforeEval.AutoSize = True
        Me.CheckBoxClearStackBeforeEval.Location = New System.Drawing.Point(22, 91)
        Me.CheckBoxClearStackBeforeEval.Name = "CheckBoxClearStackBeforeEval"
        Me.CheckBoxClearStackBeforeEval.Size = New System.Drawing.Size(264, 17)
        Me.CheckBoxClearStackBeforeEval.TabIndex = 2
        Me.CheckBoxClearStackBeforeEval.Text = "Clear the stack before evaluating a program object"
        Me.CheckBoxClearStackBeforeEval.UseVisualStyleBackColor = True
        '
        'CheckBoxDisplayColors
        '
        Me.CheckBoxDisplayColors.AutoSize = True
        Me.CheckBoxDisplayColors.Location = New System.Drawing.Point(22, 53)
        Me.CheckBoxDisplayColors.Name = "CheckBoxDisplayColors"
        Me.CheckBoxDisplayColors.Size = New System.Drawing.Size(203, 17)
        Me.CheckBoxDisplayColors.TabIndex = 1
        Me.CheckBoxDisplayColors.Text = "Do not show colors in screen displays"
        Me.CheckBoxDisplayColors.UseVisualStyleBackColor = True
        '
        'CheckBoxKeyWait
        '
        Me.CheckBoxKeyWait.AutoSize = True
        Me.CheckBoxKeyWait.Checked = True
        Me.CheckBoxKeyWait.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxKeyWait.Location = New System.Drawing.Point(22, 17)
        Me.CheckBoxKeyWait.Name = "CheckBoxKeyWait"
        Me.CheckBoxKeyWait.Size = New System.Drawing.Size(249, 17)
        Me.CheckBoxKeyWait.TabIndex = 0
        Me.CheckBoxKeyWait.Text = "Insert delay when executing the KEY command"
        Me.CheckBoxKeyWait.UseVisualStyleBackColor = True
        '
        'CheckBoxSelectCommaForDisplay
        '
        Me.CheckBoxSelectCommaForDisplay.AutoSize = True
        Me.CheckBoxSelectCommaForDisplay.Location = New System.Drawing.Point(22, 165)
        Me.CheckBoxSelectCommaForDisplay.Name = "CheckBoxSelectCommaForDisplay"
        Me.CheckBoxSelectCommaForDisplay.Size = New System.Drawing.Size(387, 17)
        Me.CheckBoxSelectCommaForDisplay.TabIndex = 5
        Me.CheckBoxSelectCommaForDisplay.Text = "When display real numbers in stack,use comma as fraction mark (if checked)"
        Me.CheckBoxSelectCommaForDisplay.UseVisualStyleBackColor = True
        '
        'preferenceForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(454, 567)
        Me.Controls.Add(Me.TabControlPreference)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "preferenceForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "UCalc Preference"
        Me.TabControlPreference.ResumeLayout(False)
        Me.TabPageColor.ResumeLayout(False)
        Me.TabPageColor.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabPageAdvanceSettings.ResumeLayout(False)
        Me.TabPageAdvanceSettings.PerformLayout()
        Me.PanelStartUpConfiguration.ResumeLayout(False)
        Me.PanelStartUpConfiguration.PerformLayout()
        Me.PanelStartUpConfiguration1.ResumeLayout(False)
        Me.PanelStartUpConfiguration1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControlPreference As System.Windows.Forms.TabControl
    Friend WithEvents TabPageColor As System.Windows.Forms.TabPage
    Friend WithEvents TabPageAdvanceSettings As System.Windows.Forms.TabPage
    Friend WithEvents ButtonTextFontColor As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxUseTheme As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonColor As System.Windows.Forms.Button
    Friend WithEvents ButtonHaltColor As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ButtonSingleStepColor As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ButtonKeyboardColor As System.Windows.Forms.Button
    Friend WithEvents ButtonRestoreDefault As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxHP50G As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxHP49GPlus As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxKeyWait As System.Windows.Forms.CheckBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxScreenColorWhite As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxScreenColorDefault As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxDisplayColors As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxClearStackBeforeEval As System.Windows.Forms.CheckBox
    Friend WithEvents PanelStartUpConfiguration As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxClearStackBeforeExit As System.Windows.Forms.CheckBox
    Friend WithEvents LabelStartUp As System.Windows.Forms.Label
    Friend WithEvents CheckBoxEnableStartUpConfiguration As System.Windows.Forms.CheckBox
    Friend WithEvents PanelStartUpConfiguration1 As System.Windows.Forms.Panel
    Friend WithEvents LabelSelectStartUpVariable As System.Windows.Forms.Label
    Friend WithEvents TreeViewStartUp As System.Windows.Forms.TreeView
    Friend WithEvents CheckBoxStartUpDisplayView As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxStartUpExitOption As System.Windows.Forms.CheckBox
    Friend WithEvents imgHPDirListView As System.Windows.Forms.ImageList
    Friend WithEvents LabelOnStartSelectedObjPath As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxUseDefaultLabelColor As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxDisplayKeyLabels As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonDefaultLabelColor As System.Windows.Forms.Button
    Friend WithEvents ButtonDefaultLabelTextColor As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxSelectCommaForDisplay As System.Windows.Forms.CheckBox
End Class
