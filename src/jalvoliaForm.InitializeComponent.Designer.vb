Partial Public Class jalvoliaForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(jalvoliaForm))
        Me.OpenFileDialogJalvoLia = New System.Windows.Forms.OpenFileDialog()
        Me.panelVarDisplay = New System.Windows.Forms.Panel()
        Me.tabVarDisplay = New System.Windows.Forms.TabControl()
        Me.imgHPDirListView = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusBarJalvoLia = New System.Windows.Forms.StatusBar()
        Me.StatusBarPanelRunningState = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanelCurrentHPDirectory = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanelCurrentVar = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanelWaitStatus = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanelKeyCount = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanelNumOfProjects = New System.Windows.Forms.StatusBarPanel()
        Me.panelProject = New System.Windows.Forms.Panel()
        Me.GroupBoxTools = New System.Windows.Forms.GroupBox()
        Me.PictureBoxToolLine = New System.Windows.Forms.PictureBox()
        Me.PictureBoxRemoveCurrentProject = New System.Windows.Forms.PictureBox()
        Me.PictureBoxPurgeVars = New System.Windows.Forms.PictureBox()
        Me.PictureBoxReloadCurrentProject = New System.Windows.Forms.PictureBox()
        Me.PictureBoxClearStack = New System.Windows.Forms.PictureBox()
        Me.PictureBoxEvalTopObject = New System.Windows.Forms.PictureBox()
        Me.treeViewHomeDirectory = New System.Windows.Forms.TreeView()
        Me.ListViewLocalVariables = New System.Windows.Forms.ListView()
        Me.ColumnHeaderLocVarNames = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderLocVarValues = New System.Windows.Forms.ColumnHeader()
        Me.ListViewStack = New System.Windows.Forms.ListView()
        Me.ColumnHeaderLevelNumber = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderStack = New System.Windows.Forms.ColumnHeader()
        Me.pictBoxGrobDisplay = New System.Windows.Forms.PictureBox()
        Me.MainMenuJalvoLia = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItemFile = New System.Windows.Forms.MenuItem()
        Me.MenuItemAddProject = New System.Windows.Forms.MenuItem()
        Me.MenuItemReloadProject = New System.Windows.Forms.MenuItem()
        Me.MenuItemReloadCurrentProject = New System.Windows.Forms.MenuItem()
        Me.MenuItemRemoveCurrentProject = New System.Windows.Forms.MenuItem()
        Me.MenuItemRemoveProject = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItemExit = New System.Windows.Forms.MenuItem()
        Me.MenuItemDebug = New System.Windows.Forms.MenuItem()
        Me.MenuItemEvalProgram = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItemStartDebugging = New System.Windows.Forms.MenuItem()
        Me.MenuItemStepInto = New System.Windows.Forms.MenuItem()
        Me.MenuItemStepOver = New System.Windows.Forms.MenuItem()
        Me.MenuItemViewLocVars_Stack = New System.Windows.Forms.MenuItem()
        Me.MenuItemContinue = New System.Windows.Forms.MenuItem()
        Me.MenuItemStopDebugging = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItemInsertHALT = New System.Windows.Forms.MenuItem()
        Me.MenuItemRemoveHALT = New System.Windows.Forms.MenuItem()
        Me.MenuItemRemoveAllHALTs = New System.Windows.Forms.MenuItem()
        Me.MenuItemDisableAllHALTs = New System.Windows.Forms.MenuItem()
        Me.MenuItemView = New System.Windows.Forms.MenuItem()
        Me.MenuItemFlagsView = New System.Windows.Forms.MenuItem()
        Me.MenuItemSwitchView = New System.Windows.Forms.MenuItem()
        Me.MenuItemTool = New System.Windows.Forms.MenuItem()
        Me.MenuItemProjectManager = New System.Windows.Forms.MenuItem()
        Me.MenuItemPreference = New System.Windows.Forms.MenuItem()
        Me.MenuItemHelpMenu = New System.Windows.Forms.MenuItem()
        Me.MenuItemHelp = New System.Windows.Forms.MenuItem()
        Me.MenuItemPreviewAdvancedEdition = New System.Windows.Forms.MenuItem()
        Me.MenuItemViewAdvancedEditionDemo = New System.Windows.Forms.MenuItem()
        Me.MenuItemAbout = New System.Windows.Forms.MenuItem()
        Me.MenuItemWWW = New System.Windows.Forms.MenuItem()
        Me.MenuItemDownloadFreePrograms = New System.Windows.Forms.MenuItem()
        Me.PictureBoxEval = New System.Windows.Forms.PictureBox()
        Me.GroupBoxDebug = New System.Windows.Forms.GroupBox()
        Me.PictureBoxEnableHalts = New System.Windows.Forms.PictureBox()
        Me.PictureBoxViewLocVar_Stack = New System.Windows.Forms.PictureBox()
        Me.PictureBoxRemoveAllHalts = New System.Windows.Forms.PictureBox()
        Me.PictureBoxDebugLine = New System.Windows.Forms.PictureBox()
        Me.PictureBoxHalt = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKill = New System.Windows.Forms.PictureBox()
        Me.PictureBoxCont = New System.Windows.Forms.PictureBox()
        Me.PictureBoxSSTDown = New System.Windows.Forms.PictureBox()
        Me.PictureBoxSSTNoDown = New System.Windows.Forms.PictureBox()
        Me.PictureBoxDBug = New System.Windows.Forms.PictureBox()
        Me.imgEVALStates = New System.Windows.Forms.ImageList(Me.components)
        Me.imgDebugStates = New System.Windows.Forms.ImageList(Me.components)
        Me.FontDialogJalvoLia = New System.Windows.Forms.FontDialog()
        Me.ColorDialogJalvoLia = New System.Windows.Forms.ColorDialog()
        Me.WaitTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ImageListWaitingIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBoxFlags = New System.Windows.Forms.GroupBox()
        Me.PictureBoxClearAllFlags = New System.Windows.Forms.PictureBox()
        Me.ComboBoxFlagsSelectView = New System.Windows.Forms.ComboBox()
        Me.PictureBoxFlagsStopView = New System.Windows.Forms.PictureBox()
        Me.PictureBoxFlagsRight = New System.Windows.Forms.PictureBox()
        Me.PictureBoxFlagsLeft = New System.Windows.Forms.PictureBox()
        Me.RadioButtonSystemFlags = New System.Windows.Forms.RadioButton()
        Me.RadioButtonUserFlags = New System.Windows.Forms.RadioButton()
        Me.imageListFlags = New System.Windows.Forms.ImageList(Me.components)
        Me.panelCalculator = New System.Windows.Forms.Panel()
        Me.panelCalc1 = New System.Windows.Forms.Panel()
        Me.keyLabel_Down = New System.Windows.Forms.Label()
        Me.keyLabel_Right2 = New System.Windows.Forms.Label()
        Me.keyLabel_Left2 = New System.Windows.Forms.Label()
        Me.keyLabel_Up = New System.Windows.Forms.Label()
        Me.keyLabel_ENTER = New System.Windows.Forms.Label()
        Me.keyLabel_SPACE = New System.Windows.Forms.Label()
        Me.keyLabel_PERIOD = New System.Windows.Forms.Label()
        Me.keyLabel_0 = New System.Windows.Forms.Label()
        Me.keyLabel_3 = New System.Windows.Forms.Label()
        Me.keyLabel_2 = New System.Windows.Forms.Label()
        Me.keyLabel_1 = New System.Windows.Forms.Label()
        Me.keyLabel_RIGHT = New System.Windows.Forms.Label()
        Me.keyLabel_PLUS = New System.Windows.Forms.Label()
        Me.keyLabel_6 = New System.Windows.Forms.Label()
        Me.keyLabel_5 = New System.Windows.Forms.Label()
        Me.keyLabel_4 = New System.Windows.Forms.Label()
        Me.keyLabel_LEFT = New System.Windows.Forms.Label()
        Me.keyLabel_MINUS = New System.Windows.Forms.Label()
        Me.keyLabel_9 = New System.Windows.Forms.Label()
        Me.keyLabel_8 = New System.Windows.Forms.Label()
        Me.keyLabel_7 = New System.Windows.Forms.Label()
        Me.keyLabel_ALPHA = New System.Windows.Forms.Label()
        Me.keyLabel_W = New System.Windows.Forms.Label()
        Me.keyLabel_Y = New System.Windows.Forms.Label()
        Me.keyLabel_X = New System.Windows.Forms.Label()
        Me.keyLabel_V = New System.Windows.Forms.Label()
        Me.keyLabel_Z = New System.Windows.Forms.Label()
        Me.keyLabel_R = New System.Windows.Forms.Label()
        Me.keyLabel_T = New System.Windows.Forms.Label()
        Me.keyLabel_S = New System.Windows.Forms.Label()
        Me.keyLabel_Q = New System.Windows.Forms.Label()
        Me.keyLabel_U = New System.Windows.Forms.Label()
        Me.keyLabel_N = New System.Windows.Forms.Label()
        Me.keyLabel_P = New System.Windows.Forms.Label()
        Me.keyLabel_O = New System.Windows.Forms.Label()
        Me.keyLabel_M = New System.Windows.Forms.Label()
        Me.keyLabel_J = New System.Windows.Forms.Label()
        Me.keyLabel_K = New System.Windows.Forms.Label()
        Me.keyLabel_L = New System.Windows.Forms.Label()
        Me.keyLabel_I = New System.Windows.Forms.Label()
        Me.keyLabel_G = New System.Windows.Forms.Label()
        Me.keyLabel_H = New System.Windows.Forms.Label()
        Me.keyLabel_F = New System.Windows.Forms.Label()
        Me.keyLabel_E = New System.Windows.Forms.Label()
        Me.keyLabel_B = New System.Windows.Forms.Label()
        Me.keyLabel_C = New System.Windows.Forms.Label()
        Me.keyLabel_D = New System.Windows.Forms.Label()
        Me.keyLabel_A = New System.Windows.Forms.Label()
        Me.keyLabel_Del = New System.Windows.Forms.Label()
        Me.keyLabel_MULT = New System.Windows.Forms.Label()
        Me.PictureBoxKeyRight_50g = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyLeft_50g = New System.Windows.Forms.PictureBox()
        Me.panelCalc = New System.Windows.Forms.Panel()
        Me.PictBoxLiteEditonScreen = New System.Windows.Forms.PictureBox()
        Me.PictBoxGrobDisplayNoDisplay = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyN = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyR = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyEnter = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyS = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyQ = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeySpace = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyT = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyDelete = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyPeriod = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyU = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyP = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKey0 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyV = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyO = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyON = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyW = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyX = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyADD = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyM = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyL = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyY = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKey3 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyArrowDown = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyA = New System.Windows.Forms.PictureBox()
        Me.PictureBoxZ = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKey2 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyArrowRight = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyB = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyAlpha = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKey1 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyArrowUp = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyC = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKey7 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyRight = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyArrowLeft = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyD = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKey8 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyMINUS = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyK = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyE = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKey9 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKey6 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyJ = New System.Windows.Forms.PictureBox()
        Me.PictureBoxF = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyMULT = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKey5 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyI = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyG = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyLeft = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKey4 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKeyH = New System.Windows.Forms.PictureBox()
        Me.PictBoxColorEnabled = New System.Windows.Forms.PictureBox()
        Me.PictureBoxViewFlags = New System.Windows.Forms.PictureBox()
        Me.PictureBoxSwitchViews = New System.Windows.Forms.PictureBox()
        Me.imgDebugContinueStates = New System.Windows.Forms.ImageList(Me.components)
        Me.imgDebugKillStates = New System.Windows.Forms.ImageList(Me.components)
        Me.imgDisplayStackOrLocVars = New System.Windows.Forms.ImageList(Me.components)
        Me.PictBoxColorDisabled = New System.Windows.Forms.PictureBox()
        Me.PictBoxUCalcDemo = New System.Windows.Forms.PictureBox()
        Me.imgUCalcLogo = New System.Windows.Forms.ImageList(Me.components)
        Me.imgLiteEditionScreens = New System.Windows.Forms.ImageList(Me.components)
        Me.IntroTimer = New System.Windows.Forms.Timer(Me.components)
        Me.imageListEnableAllHalts = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonSpecial = New System.Windows.Forms.Button()
        Me.PictBoxUCalcDemo1 = New System.Windows.Forms.PictureBox()
        Me.PictBoxUCalcAdvanced = New System.Windows.Forms.PictureBox()
        Me.PictBoxChangeKeyboardColor = New System.Windows.Forms.PictureBox()
        Me.PictBoxHelp = New System.Windows.Forms.PictureBox()
        Me.PictureBoxWWW = New System.Windows.Forms.PictureBox()
        Me.PictBoxUCalLogo = New System.Windows.Forms.PictureBox()
        Me.panelVarDisplay.SuspendLayout()
        CType(Me.StatusBarPanelRunningState, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanelCurrentHPDirectory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanelCurrentVar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanelWaitStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanelKeyCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanelNumOfProjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelProject.SuspendLayout()
        Me.GroupBoxTools.SuspendLayout()
        CType(Me.PictureBoxToolLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxRemoveCurrentProject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxPurgeVars, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxReloadCurrentProject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxClearStack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxEvalTopObject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictBoxGrobDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxEval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxDebug.SuspendLayout()
        CType(Me.PictureBoxEnableHalts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxViewLocVar_Stack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxRemoveAllHalts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxDebugLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxHalt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKill, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxCont, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxSSTDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxSSTNoDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxDBug, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxFlags.SuspendLayout()
        CType(Me.PictureBoxClearAllFlags, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFlagsStopView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFlagsRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFlagsLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelCalculator.SuspendLayout()
        Me.panelCalc1.SuspendLayout()
        CType(Me.PictureBoxKeyRight_50g, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyLeft_50g, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelCalc.SuspendLayout()
        CType(Me.PictBoxLiteEditonScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictBoxGrobDisplayNoDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyEnter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyQ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeySpace, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKey0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyON, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyADD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKey3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyArrowDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxZ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKey2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyArrowRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyAlpha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKey1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyArrowUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKey7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyArrowLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKey8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyMINUS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKey9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKey6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyJ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyMULT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKey5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKey4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxKeyH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictBoxColorEnabled, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxViewFlags, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxSwitchViews, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictBoxColorDisabled, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictBoxUCalcDemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictBoxUCalcDemo1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictBoxUCalcAdvanced, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictBoxChangeKeyboardColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictBoxHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxWWW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictBoxUCalLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panelVarDisplay
        '
        Me.panelVarDisplay.AllowDrop = True
        Me.panelVarDisplay.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelVarDisplay.AutoScroll = True
        Me.panelVarDisplay.BackgroundImage = My.Resources.Resources.jalvolia
        Me.panelVarDisplay.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.panelVarDisplay.Controls.Add(Me.tabVarDisplay)
        Me.panelVarDisplay.Location = New System.Drawing.Point(344, 291)
        Me.panelVarDisplay.Name = "panelVarDisplay"
        Me.panelVarDisplay.Size = New System.Drawing.Size(722, 386)
        Me.panelVarDisplay.TabIndex = 26
        '
        'tabVarDisplay
        '
        Me.tabVarDisplay.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabVarDisplay.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabVarDisplay.ImageList = Me.imgHPDirListView
        Me.tabVarDisplay.Location = New System.Drawing.Point(3, 13)
        Me.tabVarDisplay.Multiline = True
        Me.tabVarDisplay.Name = "tabVarDisplay"
        Me.tabVarDisplay.SelectedIndex = 0
        Me.tabVarDisplay.ShowToolTips = True
        Me.tabVarDisplay.Size = New System.Drawing.Size(716, 370)
        Me.tabVarDisplay.TabIndex = 27
        Me.tabVarDisplay.TabStop = False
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
        'StatusBarJalvoLia
        '
        Me.StatusBarJalvoLia.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBarJalvoLia.Location = New System.Drawing.Point(0, 682)
        Me.StatusBarJalvoLia.Name = "StatusBarJalvoLia"
        Me.StatusBarJalvoLia.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanelRunningState, Me.StatusBarPanelCurrentHPDirectory, Me.StatusBarPanelCurrentVar, Me.StatusBarPanelWaitStatus, Me.StatusBarPanelKeyCount, Me.StatusBarPanelNumOfProjects})
        Me.StatusBarJalvoLia.ShowPanels = True
        Me.StatusBarJalvoLia.Size = New System.Drawing.Size(1072, 24)
        Me.StatusBarJalvoLia.TabIndex = 27
        Me.StatusBarJalvoLia.Text = "JalvoLia Status Bar"
        '
        'StatusBarPanelRunningState
        '
        Me.StatusBarPanelRunningState.Name = "StatusBarPanelRunningState"
        Me.StatusBarPanelRunningState.ToolTipText = "Current Variable Evaluation State"
        '
        'StatusBarPanelCurrentHPDirectory
        '
        Me.StatusBarPanelCurrentHPDirectory.Name = "StatusBarPanelCurrentHPDirectory"
        Me.StatusBarPanelCurrentHPDirectory.ToolTipText = "Current HP Directory"
        Me.StatusBarPanelCurrentHPDirectory.Width = 250
        '
        'StatusBarPanelCurrentVar
        '
        Me.StatusBarPanelCurrentVar.Name = "StatusBarPanelCurrentVar"
        Me.StatusBarPanelCurrentVar.ToolTipText = "Current Variable"
        '
        'StatusBarPanelWaitStatus
        '
        Me.StatusBarPanelWaitStatus.Icon = CType(resources.GetObject("StatusBarPanelWaitStatus.Icon"), System.Drawing.Icon)
        Me.StatusBarPanelWaitStatus.Name = "StatusBarPanelWaitStatus"
        '
        'StatusBarPanelKeyCount
        '
        Me.StatusBarPanelKeyCount.MinWidth = 100
        Me.StatusBarPanelKeyCount.Name = "StatusBarPanelKeyCount"
        Me.StatusBarPanelKeyCount.Text = "Key Count 0"
        Me.StatusBarPanelKeyCount.ToolTipText = "Current Input Key Count"
        '
        'StatusBarPanelNumOfProjects
        '
        Me.StatusBarPanelNumOfProjects.Name = "StatusBarPanelNumOfProjects"
        Me.StatusBarPanelNumOfProjects.Text = "0 Projects"
        '
        'panelProject
        '
        Me.panelProject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelProject.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.panelProject.Controls.Add(Me.GroupBoxTools)
        Me.panelProject.Controls.Add(Me.treeViewHomeDirectory)
        Me.panelProject.Controls.Add(Me.ListViewLocalVariables)
        Me.panelProject.Controls.Add(Me.ListViewStack)
        Me.panelProject.Location = New System.Drawing.Point(564, 1)
        Me.panelProject.Name = "panelProject"
        Me.panelProject.Size = New System.Drawing.Size(508, 232)
        Me.panelProject.TabIndex = 34
        '
        'GroupBoxTools
        '
        Me.GroupBoxTools.BackgroundImage = My.Resources.Resources.jalvolia
        Me.GroupBoxTools.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GroupBoxTools.Controls.Add(Me.PictureBoxToolLine)
        Me.GroupBoxTools.Controls.Add(Me.PictureBoxRemoveCurrentProject)
        Me.GroupBoxTools.Controls.Add(Me.PictureBoxPurgeVars)
        Me.GroupBoxTools.Controls.Add(Me.PictureBoxReloadCurrentProject)
        Me.GroupBoxTools.Controls.Add(Me.PictureBoxClearStack)
        Me.GroupBoxTools.Controls.Add(Me.PictureBoxEvalTopObject)
        Me.GroupBoxTools.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.GroupBoxTools.Location = New System.Drawing.Point(228, 3)
        Me.GroupBoxTools.Name = "GroupBoxTools"
        Me.GroupBoxTools.Size = New System.Drawing.Size(186, 27)
        Me.GroupBoxTools.TabIndex = 48
        Me.GroupBoxTools.TabStop = False
        '
        'PictureBoxToolLine
        '
        Me.PictureBoxToolLine.Image = CType(resources.GetObject("PictureBoxToolLine.Image"), System.Drawing.Image)
        Me.PictureBoxToolLine.Location = New System.Drawing.Point(74, 8)
        Me.PictureBoxToolLine.Name = "PictureBoxToolLine"
        Me.PictureBoxToolLine.Size = New System.Drawing.Size(2, 17)
        Me.PictureBoxToolLine.TabIndex = 49
        Me.PictureBoxToolLine.TabStop = False
        '
        'PictureBoxRemoveCurrentProject
        '
        Me.PictureBoxRemoveCurrentProject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxRemoveCurrentProject.Image = CType(resources.GetObject("PictureBoxRemoveCurrentProject.Image"), System.Drawing.Image)
        Me.PictureBoxRemoveCurrentProject.Location = New System.Drawing.Point(40, 8)
        Me.PictureBoxRemoveCurrentProject.Name = "PictureBoxRemoveCurrentProject"
        Me.PictureBoxRemoveCurrentProject.Size = New System.Drawing.Size(19, 17)
        Me.PictureBoxRemoveCurrentProject.TabIndex = 48
        Me.PictureBoxRemoveCurrentProject.TabStop = False
        '
        'PictureBoxPurgeVars
        '
        Me.PictureBoxPurgeVars.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxPurgeVars.Image = CType(resources.GetObject("PictureBoxPurgeVars.Image"), System.Drawing.Image)
        Me.PictureBoxPurgeVars.Location = New System.Drawing.Point(151, 8)
        Me.PictureBoxPurgeVars.Name = "PictureBoxPurgeVars"
        Me.PictureBoxPurgeVars.Size = New System.Drawing.Size(19, 17)
        Me.PictureBoxPurgeVars.TabIndex = 47
        Me.PictureBoxPurgeVars.TabStop = False
        '
        'PictureBoxReloadCurrentProject
        '
        Me.PictureBoxReloadCurrentProject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxReloadCurrentProject.Image = CType(resources.GetObject("PictureBoxReloadCurrentProject.Image"), System.Drawing.Image)
        Me.PictureBoxReloadCurrentProject.Location = New System.Drawing.Point(15, 8)
        Me.PictureBoxReloadCurrentProject.Name = "PictureBoxReloadCurrentProject"
        Me.PictureBoxReloadCurrentProject.Size = New System.Drawing.Size(19, 17)
        Me.PictureBoxReloadCurrentProject.TabIndex = 44
        Me.PictureBoxReloadCurrentProject.TabStop = False
        '
        'PictureBoxClearStack
        '
        Me.PictureBoxClearStack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxClearStack.Image = CType(resources.GetObject("PictureBoxClearStack.Image"), System.Drawing.Image)
        Me.PictureBoxClearStack.Location = New System.Drawing.Point(101, 8)
        Me.PictureBoxClearStack.Name = "PictureBoxClearStack"
        Me.PictureBoxClearStack.Size = New System.Drawing.Size(19, 17)
        Me.PictureBoxClearStack.TabIndex = 45
        Me.PictureBoxClearStack.TabStop = False
        '
        'PictureBoxEvalTopObject
        '
        Me.PictureBoxEvalTopObject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxEvalTopObject.Image = CType(resources.GetObject("PictureBoxEvalTopObject.Image"), System.Drawing.Image)
        Me.PictureBoxEvalTopObject.Location = New System.Drawing.Point(126, 8)
        Me.PictureBoxEvalTopObject.Name = "PictureBoxEvalTopObject"
        Me.PictureBoxEvalTopObject.Size = New System.Drawing.Size(19, 17)
        Me.PictureBoxEvalTopObject.TabIndex = 46
        Me.PictureBoxEvalTopObject.TabStop = False
        '
        'treeViewHomeDirectory
        '
        Me.treeViewHomeDirectory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.treeViewHomeDirectory.BackColor = System.Drawing.SystemColors.Window
        Me.treeViewHomeDirectory.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.treeViewHomeDirectory.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.treeViewHomeDirectory.HideSelection = False
        Me.treeViewHomeDirectory.ImageIndex = 0
        Me.treeViewHomeDirectory.ImageList = Me.imgHPDirListView
        Me.treeViewHomeDirectory.LineColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(21, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.treeViewHomeDirectory.Location = New System.Drawing.Point(13, 8)
        Me.treeViewHomeDirectory.Name = "treeViewHomeDirectory"
        Me.treeViewHomeDirectory.PathSeparator = ""
        Me.treeViewHomeDirectory.SelectedImageIndex = 0
        Me.treeViewHomeDirectory.Size = New System.Drawing.Size(209, 216)
        Me.treeViewHomeDirectory.TabIndex = 0
        '
        'ListViewLocalVariables
        '
        Me.ListViewLocalVariables.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewLocalVariables.BackColor = System.Drawing.Color.LightGray
        Me.ListViewLocalVariables.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListViewLocalVariables.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderLocVarNames, Me.ColumnHeaderLocVarValues})
        Me.ListViewLocalVariables.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListViewLocalVariables.FullRowSelect = True
        Me.ListViewLocalVariables.Location = New System.Drawing.Point(228, 36)
        Me.ListViewLocalVariables.MultiSelect = False
        Me.ListViewLocalVariables.Name = "ListViewLocalVariables"
        Me.ListViewLocalVariables.Size = New System.Drawing.Size(271, 188)
        Me.ListViewLocalVariables.SmallImageList = Me.imgHPDirListView
        Me.ListViewLocalVariables.TabIndex = 49
        Me.ListViewLocalVariables.UseCompatibleStateImageBehavior = False
        Me.ListViewLocalVariables.View = System.Windows.Forms.View.Details
        Me.ListViewLocalVariables.Visible = False
        '
        'ColumnHeaderLocVarNames
        '
        Me.ColumnHeaderLocVarNames.Text = "Local Variable"
        Me.ColumnHeaderLocVarNames.Width = 114
        '
        'ColumnHeaderLocVarValues
        '
        Me.ColumnHeaderLocVarValues.Text = "Value"
        Me.ColumnHeaderLocVarValues.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeaderLocVarValues.Width = 126
        '
        'ListViewStack
        '
        Me.ListViewStack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewStack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListViewStack.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderLevelNumber, Me.ColumnHeaderStack})
        Me.ListViewStack.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListViewStack.FullRowSelect = True
        Me.ListViewStack.Location = New System.Drawing.Point(228, 36)
        Me.ListViewStack.MultiSelect = False
        Me.ListViewStack.Name = "ListViewStack"
        Me.ListViewStack.Size = New System.Drawing.Size(271, 188)
        Me.ListViewStack.SmallImageList = Me.imgHPDirListView
        Me.ListViewStack.TabIndex = 3
        Me.ListViewStack.UseCompatibleStateImageBehavior = False
        Me.ListViewStack.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderLevelNumber
        '
        Me.ColumnHeaderLevelNumber.Text = ""
        Me.ColumnHeaderLevelNumber.Width = 55
        '
        'ColumnHeaderStack
        '
        Me.ColumnHeaderStack.Text = "RPN Stack"
        Me.ColumnHeaderStack.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeaderStack.Width = 196
        '
        'pictBoxGrobDisplay
        '
        Me.pictBoxGrobDisplay.BackColor = System.Drawing.Color.White
        Me.pictBoxGrobDisplay.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pictBoxGrobDisplay.Location = New System.Drawing.Point(11, 12)
        Me.pictBoxGrobDisplay.Name = "pictBoxGrobDisplay"
        Me.pictBoxGrobDisplay.Size = New System.Drawing.Size(266, 164)
        Me.pictBoxGrobDisplay.TabIndex = 2
        Me.pictBoxGrobDisplay.TabStop = False
        '
        'MainMenuJalvoLia
        '
        Me.MainMenuJalvoLia.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemFile, Me.MenuItemDebug, Me.MenuItemView, Me.MenuItemTool, Me.MenuItemHelpMenu})
        '
        'MenuItemFile
        '
        Me.MenuItemFile.Index = 0
        Me.MenuItemFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemAddProject, Me.MenuItemReloadProject, Me.MenuItemReloadCurrentProject, Me.MenuItemRemoveCurrentProject, Me.MenuItemRemoveProject, Me.MenuItem2, Me.MenuItemExit})
        Me.MenuItemFile.Text = "&File"
        '
        'MenuItemAddProject
        '
        Me.MenuItemAddProject.Index = 0
        Me.MenuItemAddProject.Text = "&Add Project..."
        '
        'MenuItemReloadProject
        '
        Me.MenuItemReloadProject.Index = 1
        Me.MenuItemReloadProject.Text = "Re&load Project..."
        '
        'MenuItemReloadCurrentProject
        '
        Me.MenuItemReloadCurrentProject.Index = 2
        Me.MenuItemReloadCurrentProject.Text = "Reload &Current Project"
        '
        'MenuItemRemoveCurrentProject
        '
        Me.MenuItemRemoveCurrentProject.Index = 3
        Me.MenuItemRemoveCurrentProject.Text = "Remove Current Project"
        '
        'MenuItemRemoveProject
        '
        Me.MenuItemRemoveProject.Index = 4
        Me.MenuItemRemoveProject.Text = "&Remove Project..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 5
        Me.MenuItem2.Text = "-"
        '
        'MenuItemExit
        '
        Me.MenuItemExit.Index = 6
        Me.MenuItemExit.Text = "E&xit"
        '
        'MenuItemDebug
        '
        Me.MenuItemDebug.Index = 1
        Me.MenuItemDebug.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemEvalProgram, Me.MenuItem3, Me.MenuItemStartDebugging, Me.MenuItemStepInto, Me.MenuItemStepOver, Me.MenuItemViewLocVars_Stack, Me.MenuItemContinue, Me.MenuItemStopDebugging, Me.MenuItem4, Me.MenuItemInsertHALT, Me.MenuItemRemoveHALT, Me.MenuItemRemoveAllHALTs, Me.MenuItemDisableAllHALTs})
        Me.MenuItemDebug.Text = "&Debug"
        '
        'MenuItemEvalProgram
        '
        Me.MenuItemEvalProgram.Index = 0
        Me.MenuItemEvalProgram.Text = "&Evaluate Variable"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'MenuItemStartDebugging
        '
        Me.MenuItemStartDebugging.Index = 2
        Me.MenuItemStartDebugging.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.MenuItemStartDebugging.Text = "Start Debugging"
        '
        'MenuItemStepInto
        '
        Me.MenuItemStepInto.Enabled = False
        Me.MenuItemStepInto.Index = 3
        Me.MenuItemStepInto.Shortcut = System.Windows.Forms.Shortcut.F11
        Me.MenuItemStepInto.Text = "Step Into"
        '
        'MenuItemStepOver
        '
        Me.MenuItemStepOver.Enabled = False
        Me.MenuItemStepOver.Index = 4
        Me.MenuItemStepOver.Shortcut = System.Windows.Forms.Shortcut.F10
        Me.MenuItemStepOver.Text = "Step Over"
        '
        'MenuItemViewLocVars_Stack
        '
        Me.MenuItemViewLocVars_Stack.Enabled = False
        Me.MenuItemViewLocVars_Stack.Index = 5
        Me.MenuItemViewLocVars_Stack.Text = "View Local Variables"
        '
        'MenuItemContinue
        '
        Me.MenuItemContinue.Enabled = False
        Me.MenuItemContinue.Index = 6
        Me.MenuItemContinue.Shortcut = System.Windows.Forms.Shortcut.ShiftF5
        Me.MenuItemContinue.Text = "Continue"
        '
        'MenuItemStopDebugging
        '
        Me.MenuItemStopDebugging.Enabled = False
        Me.MenuItemStopDebugging.Index = 7
        Me.MenuItemStopDebugging.Text = "Stop Debugging"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 8
        Me.MenuItem4.Text = "-"
        '
        'MenuItemInsertHALT
        '
        Me.MenuItemInsertHALT.Index = 9
        Me.MenuItemInsertHALT.Text = "Insert HALT In Current Program Variable"
        '
        'MenuItemRemoveHALT
        '
        Me.MenuItemRemoveHALT.Enabled = False
        Me.MenuItemRemoveHALT.Index = 10
        Me.MenuItemRemoveHALT.Text = "Delete HALT In Current Program Variable"
        '
        'MenuItemRemoveAllHALTs
        '
        Me.MenuItemRemoveAllHALTs.Enabled = False
        Me.MenuItemRemoveAllHALTs.Index = 11
        Me.MenuItemRemoveAllHALTs.Text = "Delete All HALTs In Current Program Variable"
        '
        'MenuItemDisableAllHALTs
        '
        Me.MenuItemDisableAllHALTs.Enabled = False
        Me.MenuItemDisableAllHALTs.Index = 12
        Me.MenuItemDisableAllHALTs.Text = "Disable All HALTs In All Program Variables"
        '
        'MenuItemView
        '
        Me.MenuItemView.Index = 2
        Me.MenuItemView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemFlagsView, Me.MenuItemSwitchView})
        Me.MenuItemView.Text = "&View"
        '
        'MenuItemFlagsView
        '
        Me.MenuItemFlagsView.Enabled = False
        Me.MenuItemFlagsView.Index = 0
        Me.MenuItemFlagsView.Text = "&Flags"
        '
        'MenuItemSwitchView
        '
        Me.MenuItemSwitchView.Index = 1
        Me.MenuItemSwitchView.Text = "Swith To Calculator &View"
        '
        'MenuItemTool
        '
        Me.MenuItemTool.Index = 3
        Me.MenuItemTool.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemProjectManager, Me.MenuItemPreference})
        Me.MenuItemTool.Text = "&Tools"
        '
        'MenuItemProjectManager
        '
        Me.MenuItemProjectManager.Index = 0
        Me.MenuItemProjectManager.Text = "&Project Manager"
        '
        'MenuItemPreference
        '
        Me.MenuItemPreference.Index = 1
        Me.MenuItemPreference.Text = "Preference"
        '
        'MenuItemHelpMenu
        '
        Me.MenuItemHelpMenu.Index = 4
        Me.MenuItemHelpMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemHelp, Me.MenuItemPreviewAdvancedEdition, Me.MenuItemViewAdvancedEditionDemo, Me.MenuItemAbout, Me.MenuItemWWW})
        Me.MenuItemHelpMenu.Text = "&Help"
        '
        'MenuItemHelp
        '
        Me.MenuItemHelp.Index = 0
        Me.MenuItemHelp.Text = "UCalc &Help..."
        '
        'MenuItemPreviewAdvancedEdition
        '
        Me.MenuItemPreviewAdvancedEdition.Enabled = False
        Me.MenuItemPreviewAdvancedEdition.Index = 1
        Me.MenuItemPreviewAdvancedEdition.Text = "Preview UCalc Advanced Edition"
        Me.MenuItemPreviewAdvancedEdition.Visible = False
        '
        'MenuItemViewAdvancedEditionDemo
        '
        Me.MenuItemViewAdvancedEditionDemo.Enabled = False
        Me.MenuItemViewAdvancedEditionDemo.Index = 2
        Me.MenuItemViewAdvancedEditionDemo.Text = "View UCalc Advanced Edition Demo"
        Me.MenuItemViewAdvancedEditionDemo.Visible = False
        '
        'MenuItemAbout
        '
        Me.MenuItemAbout.Index = 3
        Me.MenuItemAbout.Text = "About UCalc"
        '
        'MenuItemWWW
        '
        Me.MenuItemWWW.Index = 4
        Me.MenuItemWWW.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemDownloadFreePrograms})
        Me.MenuItemWWW.Text = "World Wide Web"
        '
        'MenuItemDownloadFreePrograms
        '
        Me.MenuItemDownloadFreePrograms.Index = 0
        Me.MenuItemDownloadFreePrograms.Text = "Download Free User-RPL Programs"
        '
        'PictureBoxEval
        '
        Me.PictureBoxEval.Image = CType(resources.GetObject("PictureBoxEval.Image"), System.Drawing.Image)
        Me.PictureBoxEval.Location = New System.Drawing.Point(18, 19)
        Me.PictureBoxEval.Name = "PictureBoxEval"
        Me.PictureBoxEval.Size = New System.Drawing.Size(19, 17)
        Me.PictureBoxEval.TabIndex = 35
        Me.PictureBoxEval.TabStop = False
        '
        'GroupBoxDebug
        '
        Me.GroupBoxDebug.BackgroundImage = My.Resources.Resources.jalvolia
        Me.GroupBoxDebug.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GroupBoxDebug.Controls.Add(Me.PictureBoxEnableHalts)
        Me.GroupBoxDebug.Controls.Add(Me.PictureBoxViewLocVar_Stack)
        Me.GroupBoxDebug.Controls.Add(Me.PictureBoxRemoveAllHalts)
        Me.GroupBoxDebug.Controls.Add(Me.PictureBoxDebugLine)
        Me.GroupBoxDebug.Controls.Add(Me.PictureBoxHalt)
        Me.GroupBoxDebug.Controls.Add(Me.PictureBoxKill)
        Me.GroupBoxDebug.Controls.Add(Me.PictureBoxCont)
        Me.GroupBoxDebug.Controls.Add(Me.PictureBoxSSTDown)
        Me.GroupBoxDebug.Controls.Add(Me.PictureBoxSSTNoDown)
        Me.GroupBoxDebug.Controls.Add(Me.PictureBoxDBug)
        Me.GroupBoxDebug.Controls.Add(Me.PictureBoxEval)
        Me.GroupBoxDebug.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxDebug.ForeColor = System.Drawing.Color.Black
        Me.GroupBoxDebug.Location = New System.Drawing.Point(344, 120)
        Me.GroupBoxDebug.Name = "GroupBoxDebug"
        Me.GroupBoxDebug.Size = New System.Drawing.Size(159, 108)
        Me.GroupBoxDebug.TabIndex = 40
        Me.GroupBoxDebug.TabStop = False
        Me.GroupBoxDebug.Text = "Run/Debug"
        '
        'PictureBoxEnableHalts
        '
        Me.PictureBoxEnableHalts.Image = CType(resources.GetObject("PictureBoxEnableHalts.Image"), System.Drawing.Image)
        Me.PictureBoxEnableHalts.Location = New System.Drawing.Point(95, 19)
        Me.PictureBoxEnableHalts.Name = "PictureBoxEnableHalts"
        Me.PictureBoxEnableHalts.Size = New System.Drawing.Size(19, 17)
        Me.PictureBoxEnableHalts.TabIndex = 45
        Me.PictureBoxEnableHalts.TabStop = False
        '
        'PictureBoxViewLocVar_Stack
        '
        Me.PictureBoxViewLocVar_Stack.Image = CType(resources.GetObject("PictureBoxViewLocVar_Stack.Image"), System.Drawing.Image)
        Me.PictureBoxViewLocVar_Stack.Location = New System.Drawing.Point(70, 78)
        Me.PictureBoxViewLocVar_Stack.Name = "PictureBoxViewLocVar_Stack"
        Me.PictureBoxViewLocVar_Stack.Size = New System.Drawing.Size(19, 17)
        Me.PictureBoxViewLocVar_Stack.TabIndex = 44
        Me.PictureBoxViewLocVar_Stack.TabStop = False
        '
        'PictureBoxRemoveAllHalts
        '
        Me.PictureBoxRemoveAllHalts.Image = CType(resources.GetObject("PictureBoxRemoveAllHalts.Image"), System.Drawing.Image)
        Me.PictureBoxRemoveAllHalts.Location = New System.Drawing.Point(70, 19)
        Me.PictureBoxRemoveAllHalts.Name = "PictureBoxRemoveAllHalts"
        Me.PictureBoxRemoveAllHalts.Size = New System.Drawing.Size(19, 17)
        Me.PictureBoxRemoveAllHalts.TabIndex = 43
        Me.PictureBoxRemoveAllHalts.TabStop = False
        '
        'PictureBoxDebugLine
        '
        Me.PictureBoxDebugLine.Image = CType(resources.GetObject("PictureBoxDebugLine.Image"), System.Drawing.Image)
        Me.PictureBoxDebugLine.Location = New System.Drawing.Point(18, 46)
        Me.PictureBoxDebugLine.Name = "PictureBoxDebugLine"
        Me.PictureBoxDebugLine.Size = New System.Drawing.Size(119, 2)
        Me.PictureBoxDebugLine.TabIndex = 42
        Me.PictureBoxDebugLine.TabStop = False
        '
        'PictureBoxHalt
        '
        Me.PictureBoxHalt.Image = CType(resources.GetObject("PictureBoxHalt.Image"), System.Drawing.Image)
        Me.PictureBoxHalt.Location = New System.Drawing.Point(45, 19)
        Me.PictureBoxHalt.Name = "PictureBoxHalt"
        Me.PictureBoxHalt.Size = New System.Drawing.Size(19, 17)
        Me.PictureBoxHalt.TabIndex = 41
        Me.PictureBoxHalt.TabStop = False
        '
        'PictureBoxKill
        '
        Me.PictureBoxKill.Image = CType(resources.GetObject("PictureBoxKill.Image"), System.Drawing.Image)
        Me.PictureBoxKill.Location = New System.Drawing.Point(120, 78)
        Me.PictureBoxKill.Name = "PictureBoxKill"
        Me.PictureBoxKill.Size = New System.Drawing.Size(19, 17)
        Me.PictureBoxKill.TabIndex = 40
        Me.PictureBoxKill.TabStop = False
        '
        'PictureBoxCont
        '
        Me.PictureBoxCont.Image = CType(resources.GetObject("PictureBoxCont.Image"), System.Drawing.Image)
        Me.PictureBoxCont.Location = New System.Drawing.Point(95, 78)
        Me.PictureBoxCont.Name = "PictureBoxCont"
        Me.PictureBoxCont.Size = New System.Drawing.Size(19, 17)
        Me.PictureBoxCont.TabIndex = 39
        Me.PictureBoxCont.TabStop = False
        '
        'PictureBoxSSTDown
        '
        Me.PictureBoxSSTDown.Image = CType(resources.GetObject("PictureBoxSSTDown.Image"), System.Drawing.Image)
        Me.PictureBoxSSTDown.Location = New System.Drawing.Point(43, 78)
        Me.PictureBoxSSTDown.Name = "PictureBoxSSTDown"
        Me.PictureBoxSSTDown.Size = New System.Drawing.Size(19, 17)
        Me.PictureBoxSSTDown.TabIndex = 38
        Me.PictureBoxSSTDown.TabStop = False
        '
        'PictureBoxSSTNoDown
        '
        Me.PictureBoxSSTNoDown.Image = CType(resources.GetObject("PictureBoxSSTNoDown.Image"), System.Drawing.Image)
        Me.PictureBoxSSTNoDown.Location = New System.Drawing.Point(18, 78)
        Me.PictureBoxSSTNoDown.Name = "PictureBoxSSTNoDown"
        Me.PictureBoxSSTNoDown.Size = New System.Drawing.Size(19, 17)
        Me.PictureBoxSSTNoDown.TabIndex = 37
        Me.PictureBoxSSTNoDown.TabStop = False
        '
        'PictureBoxDBug
        '
        Me.PictureBoxDBug.Image = CType(resources.GetObject("PictureBoxDBug.Image"), System.Drawing.Image)
        Me.PictureBoxDBug.Location = New System.Drawing.Point(18, 54)
        Me.PictureBoxDBug.Name = "PictureBoxDBug"
        Me.PictureBoxDBug.Size = New System.Drawing.Size(36, 18)
        Me.PictureBoxDBug.TabIndex = 36
        Me.PictureBoxDBug.TabStop = False
        '
        'imgEVALStates
        '
        Me.imgEVALStates.ImageStream = CType(resources.GetObject("imgEVALStates.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgEVALStates.TransparentColor = System.Drawing.Color.Transparent
        Me.imgEVALStates.Images.SetKeyName(0, "eval0.bmp")
        Me.imgEVALStates.Images.SetKeyName(1, "eval1.bmp")
        Me.imgEVALStates.Images.SetKeyName(2, "eval2.bmp")
        '
        'imgDebugStates
        '
        Me.imgDebugStates.ImageStream = CType(resources.GetObject("imgDebugStates.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgDebugStates.TransparentColor = System.Drawing.Color.Transparent
        Me.imgDebugStates.Images.SetKeyName(0, "")
        Me.imgDebugStates.Images.SetKeyName(1, "")
        Me.imgDebugStates.Images.SetKeyName(2, "")
        '
        'ImageListWaitingIcons
        '
        Me.ImageListWaitingIcons.ImageStream = CType(resources.GetObject("ImageListWaitingIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListWaitingIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListWaitingIcons.Images.SetKeyName(0, "wait.ico")
        Me.ImageListWaitingIcons.Images.SetKeyName(1, "wait0.ico")
        '
        'GroupBoxFlags
        '
        Me.GroupBoxFlags.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxFlags.BackgroundImage = My.Resources.Resources.jalvolia
        Me.GroupBoxFlags.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GroupBoxFlags.Controls.Add(Me.PictureBoxClearAllFlags)
        Me.GroupBoxFlags.Controls.Add(Me.ComboBoxFlagsSelectView)
        Me.GroupBoxFlags.Controls.Add(Me.PictureBoxFlagsStopView)
        Me.GroupBoxFlags.Controls.Add(Me.PictureBoxFlagsRight)
        Me.GroupBoxFlags.Controls.Add(Me.PictureBoxFlagsLeft)
        Me.GroupBoxFlags.Controls.Add(Me.RadioButtonSystemFlags)
        Me.GroupBoxFlags.Controls.Add(Me.RadioButtonUserFlags)
        Me.GroupBoxFlags.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxFlags.Location = New System.Drawing.Point(344, 239)
        Me.GroupBoxFlags.Name = "GroupBoxFlags"
        Me.GroupBoxFlags.Size = New System.Drawing.Size(657, 46)
        Me.GroupBoxFlags.TabIndex = 41
        Me.GroupBoxFlags.TabStop = False
        Me.GroupBoxFlags.Text = "Flags"
        '
        'PictureBoxClearAllFlags
        '
        Me.PictureBoxClearAllFlags.Image = CType(resources.GetObject("PictureBoxClearAllFlags.Image"), System.Drawing.Image)
        Me.PictureBoxClearAllFlags.Location = New System.Drawing.Point(229, 18)
        Me.PictureBoxClearAllFlags.Name = "PictureBoxClearAllFlags"
        Me.PictureBoxClearAllFlags.Size = New System.Drawing.Size(34, 20)
        Me.PictureBoxClearAllFlags.TabIndex = 8
        Me.PictureBoxClearAllFlags.TabStop = False
        '
        'ComboBoxFlagsSelectView
        '
        Me.ComboBoxFlagsSelectView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFlagsSelectView.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxFlagsSelectView.FormattingEnabled = True
        Me.ComboBoxFlagsSelectView.Items.AddRange(New Object() {"1 to 10", "11 to 20", "21 to 30", "31 to 40", "41 to 50", "51 to 60", "61 to 70", "71 to 80", "81 to 90", "91 to 100", "101 to 110", "111 to 120", "121 to 128"})
        Me.ComboBoxFlagsSelectView.Location = New System.Drawing.Point(135, 18)
        Me.ComboBoxFlagsSelectView.Name = "ComboBoxFlagsSelectView"
        Me.ComboBoxFlagsSelectView.Size = New System.Drawing.Size(88, 22)
        Me.ComboBoxFlagsSelectView.TabIndex = 7
        '
        'PictureBoxFlagsStopView
        '
        Me.PictureBoxFlagsStopView.BackgroundImage = CType(resources.GetObject("PictureBoxFlagsStopView.BackgroundImage"), System.Drawing.Image)
        Me.PictureBoxFlagsStopView.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBoxFlagsStopView.Location = New System.Drawing.Point(574, 10)
        Me.PictureBoxFlagsStopView.Name = "PictureBoxFlagsStopView"
        Me.PictureBoxFlagsStopView.Size = New System.Drawing.Size(10, 10)
        Me.PictureBoxFlagsStopView.TabIndex = 6
        Me.PictureBoxFlagsStopView.TabStop = False
        '
        'PictureBoxFlagsRight
        '
        Me.PictureBoxFlagsRight.BackgroundImage = CType(resources.GetObject("PictureBoxFlagsRight.BackgroundImage"), System.Drawing.Image)
        Me.PictureBoxFlagsRight.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBoxFlagsRight.Location = New System.Drawing.Point(572, 26)
        Me.PictureBoxFlagsRight.Name = "PictureBoxFlagsRight"
        Me.PictureBoxFlagsRight.Size = New System.Drawing.Size(10, 13)
        Me.PictureBoxFlagsRight.TabIndex = 5
        Me.PictureBoxFlagsRight.TabStop = False
        '
        'PictureBoxFlagsLeft
        '
        Me.PictureBoxFlagsLeft.BackgroundImage = CType(resources.GetObject("PictureBoxFlagsLeft.BackgroundImage"), System.Drawing.Image)
        Me.PictureBoxFlagsLeft.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBoxFlagsLeft.Location = New System.Drawing.Point(269, 26)
        Me.PictureBoxFlagsLeft.Name = "PictureBoxFlagsLeft"
        Me.PictureBoxFlagsLeft.Size = New System.Drawing.Size(10, 13)
        Me.PictureBoxFlagsLeft.TabIndex = 4
        Me.PictureBoxFlagsLeft.TabStop = False
        '
        'RadioButtonSystemFlags
        '
        Me.RadioButtonSystemFlags.AutoSize = True
        Me.RadioButtonSystemFlags.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButtonSystemFlags.Location = New System.Drawing.Point(65, 22)
        Me.RadioButtonSystemFlags.Name = "RadioButtonSystemFlags"
        Me.RadioButtonSystemFlags.Size = New System.Drawing.Size(67, 18)
        Me.RadioButtonSystemFlags.TabIndex = 2
        Me.RadioButtonSystemFlags.TabStop = True
        Me.RadioButtonSystemFlags.Text = "System"
        Me.RadioButtonSystemFlags.UseVisualStyleBackColor = True
        '
        'RadioButtonUserFlags
        '
        Me.RadioButtonUserFlags.AutoSize = True
        Me.RadioButtonUserFlags.Checked = True
        Me.RadioButtonUserFlags.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButtonUserFlags.Location = New System.Drawing.Point(6, 22)
        Me.RadioButtonUserFlags.Name = "RadioButtonUserFlags"
        Me.RadioButtonUserFlags.Size = New System.Drawing.Size(53, 18)
        Me.RadioButtonUserFlags.TabIndex = 1
        Me.RadioButtonUserFlags.TabStop = True
        Me.RadioButtonUserFlags.Text = "User"
        Me.RadioButtonUserFlags.UseVisualStyleBackColor = True
        '
        'imageListFlags
        '
        Me.imageListFlags.ImageStream = CType(resources.GetObject("imageListFlags.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageListFlags.TransparentColor = System.Drawing.Color.Transparent
        Me.imageListFlags.Images.SetKeyName(0, "flagClear.bmp")
        Me.imageListFlags.Images.SetKeyName(1, "flagSet.bmp")
        '
        'panelCalculator
        '
        Me.panelCalculator.AllowDrop = True
        Me.panelCalculator.BackColor = System.Drawing.Color.Black
        Me.panelCalculator.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.panelCalculator.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelCalculator.Controls.Add(Me.panelCalc1)
        Me.panelCalculator.Location = New System.Drawing.Point(12, 12)
        Me.panelCalculator.Name = "panelCalculator"
        Me.panelCalculator.Size = New System.Drawing.Size(319, 640)
        Me.panelCalculator.TabIndex = 42
        '
        'panelCalc1
        '
        Me.panelCalc1.BackColor = System.Drawing.Color.DimGray
        Me.panelCalc1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.panelCalc1.Controls.Add(Me.keyLabel_Down)
        Me.panelCalc1.Controls.Add(Me.keyLabel_Right2)
        Me.panelCalc1.Controls.Add(Me.keyLabel_Left2)
        Me.panelCalc1.Controls.Add(Me.keyLabel_Up)
        Me.panelCalc1.Controls.Add(Me.keyLabel_ENTER)
        Me.panelCalc1.Controls.Add(Me.keyLabel_SPACE)
        Me.panelCalc1.Controls.Add(Me.keyLabel_PERIOD)
        Me.panelCalc1.Controls.Add(Me.keyLabel_0)
        Me.panelCalc1.Controls.Add(Me.keyLabel_3)
        Me.panelCalc1.Controls.Add(Me.keyLabel_2)
        Me.panelCalc1.Controls.Add(Me.keyLabel_1)
        Me.panelCalc1.Controls.Add(Me.keyLabel_RIGHT)
        Me.panelCalc1.Controls.Add(Me.keyLabel_PLUS)
        Me.panelCalc1.Controls.Add(Me.keyLabel_6)
        Me.panelCalc1.Controls.Add(Me.keyLabel_5)
        Me.panelCalc1.Controls.Add(Me.keyLabel_4)
        Me.panelCalc1.Controls.Add(Me.keyLabel_LEFT)
        Me.panelCalc1.Controls.Add(Me.keyLabel_MINUS)
        Me.panelCalc1.Controls.Add(Me.keyLabel_9)
        Me.panelCalc1.Controls.Add(Me.keyLabel_8)
        Me.panelCalc1.Controls.Add(Me.keyLabel_7)
        Me.panelCalc1.Controls.Add(Me.keyLabel_ALPHA)
        Me.panelCalc1.Controls.Add(Me.keyLabel_W)
        Me.panelCalc1.Controls.Add(Me.keyLabel_Y)
        Me.panelCalc1.Controls.Add(Me.keyLabel_X)
        Me.panelCalc1.Controls.Add(Me.keyLabel_V)
        Me.panelCalc1.Controls.Add(Me.keyLabel_Z)
        Me.panelCalc1.Controls.Add(Me.keyLabel_R)
        Me.panelCalc1.Controls.Add(Me.keyLabel_T)
        Me.panelCalc1.Controls.Add(Me.keyLabel_S)
        Me.panelCalc1.Controls.Add(Me.keyLabel_Q)
        Me.panelCalc1.Controls.Add(Me.keyLabel_U)
        Me.panelCalc1.Controls.Add(Me.keyLabel_N)
        Me.panelCalc1.Controls.Add(Me.keyLabel_P)
        Me.panelCalc1.Controls.Add(Me.keyLabel_O)
        Me.panelCalc1.Controls.Add(Me.keyLabel_M)
        Me.panelCalc1.Controls.Add(Me.keyLabel_J)
        Me.panelCalc1.Controls.Add(Me.keyLabel_K)
        Me.panelCalc1.Controls.Add(Me.keyLabel_L)
        Me.panelCalc1.Controls.Add(Me.keyLabel_I)
        Me.panelCalc1.Controls.Add(Me.keyLabel_G)
        Me.panelCalc1.Controls.Add(Me.keyLabel_H)
        Me.panelCalc1.Controls.Add(Me.keyLabel_F)
        Me.panelCalc1.Controls.Add(Me.keyLabel_E)
        Me.panelCalc1.Controls.Add(Me.keyLabel_B)
        Me.panelCalc1.Controls.Add(Me.keyLabel_C)
        Me.panelCalc1.Controls.Add(Me.keyLabel_D)
        Me.panelCalc1.Controls.Add(Me.keyLabel_A)
        Me.panelCalc1.Controls.Add(Me.keyLabel_Del)
        Me.panelCalc1.Controls.Add(Me.keyLabel_MULT)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyRight_50g)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyLeft_50g)
        Me.panelCalc1.Controls.Add(Me.panelCalc)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyN)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyR)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyEnter)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyS)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyQ)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeySpace)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyT)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyDelete)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyPeriod)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyU)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyP)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKey0)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyV)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyO)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyON)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyW)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyX)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyADD)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyM)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyL)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyY)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKey3)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyArrowDown)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyA)
        Me.panelCalc1.Controls.Add(Me.PictureBoxZ)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKey2)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyArrowRight)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyB)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyAlpha)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKey1)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyArrowUp)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyC)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKey7)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyRight)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyArrowLeft)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyD)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKey8)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyMINUS)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyK)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyE)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKey9)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKey6)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyJ)
        Me.panelCalc1.Controls.Add(Me.PictureBoxF)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyMULT)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKey5)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyI)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyG)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyLeft)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKey4)
        Me.panelCalc1.Controls.Add(Me.PictureBoxKeyH)
        Me.panelCalc1.Enabled = False
        Me.panelCalc1.Location = New System.Drawing.Point(4, 3)
        Me.panelCalc1.Name = "panelCalc1"
        Me.panelCalc1.Size = New System.Drawing.Size(308, 630)
        Me.panelCalc1.TabIndex = 0
        '
        'keyLabel_Down
        '
        Me.keyLabel_Down.BackColor = System.Drawing.Color.White
        Me.keyLabel_Down.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_Down.Location = New System.Drawing.Point(205, 275)
        Me.keyLabel_Down.Name = "keyLabel_Down"
        Me.keyLabel_Down.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_Down.TabIndex = 110
        '
        'keyLabel_Right2
        '
        Me.keyLabel_Right2.BackColor = System.Drawing.Color.White
        Me.keyLabel_Right2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_Right2.Location = New System.Drawing.Point(246, 255)
        Me.keyLabel_Right2.Name = "keyLabel_Right2"
        Me.keyLabel_Right2.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_Right2.TabIndex = 109
        '
        'keyLabel_Left2
        '
        Me.keyLabel_Left2.BackColor = System.Drawing.Color.White
        Me.keyLabel_Left2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_Left2.Location = New System.Drawing.Point(165, 255)
        Me.keyLabel_Left2.Name = "keyLabel_Left2"
        Me.keyLabel_Left2.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_Left2.TabIndex = 108
        '
        'keyLabel_Up
        '
        Me.keyLabel_Up.BackColor = System.Drawing.Color.White
        Me.keyLabel_Up.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_Up.Location = New System.Drawing.Point(205, 229)
        Me.keyLabel_Up.Name = "keyLabel_Up"
        Me.keyLabel_Up.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_Up.TabIndex = 107
        '
        'keyLabel_ENTER
        '
        Me.keyLabel_ENTER.BackColor = System.Drawing.Color.White
        Me.keyLabel_ENTER.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_ENTER.Location = New System.Drawing.Point(247, 575)
        Me.keyLabel_ENTER.Name = "keyLabel_ENTER"
        Me.keyLabel_ENTER.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_ENTER.TabIndex = 106
        '
        'keyLabel_SPACE
        '
        Me.keyLabel_SPACE.BackColor = System.Drawing.Color.White
        Me.keyLabel_SPACE.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_SPACE.Location = New System.Drawing.Point(188, 575)
        Me.keyLabel_SPACE.Name = "keyLabel_SPACE"
        Me.keyLabel_SPACE.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_SPACE.TabIndex = 105
        '
        'keyLabel_PERIOD
        '
        Me.keyLabel_PERIOD.BackColor = System.Drawing.Color.White
        Me.keyLabel_PERIOD.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_PERIOD.Location = New System.Drawing.Point(132, 575)
        Me.keyLabel_PERIOD.Name = "keyLabel_PERIOD"
        Me.keyLabel_PERIOD.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_PERIOD.TabIndex = 104
        '
        'keyLabel_0
        '
        Me.keyLabel_0.BackColor = System.Drawing.Color.White
        Me.keyLabel_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_0.Location = New System.Drawing.Point(72, 575)
        Me.keyLabel_0.Name = "keyLabel_0"
        Me.keyLabel_0.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_0.TabIndex = 103
        '
        'keyLabel_3
        '
        Me.keyLabel_3.BackColor = System.Drawing.Color.White
        Me.keyLabel_3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_3.Location = New System.Drawing.Point(188, 533)
        Me.keyLabel_3.Name = "keyLabel_3"
        Me.keyLabel_3.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_3.TabIndex = 102
        '
        'keyLabel_2
        '
        Me.keyLabel_2.BackColor = System.Drawing.Color.White
        Me.keyLabel_2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_2.Location = New System.Drawing.Point(132, 533)
        Me.keyLabel_2.Name = "keyLabel_2"
        Me.keyLabel_2.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_2.TabIndex = 101
        '
        'keyLabel_1
        '
        Me.keyLabel_1.BackColor = System.Drawing.Color.White
        Me.keyLabel_1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_1.Location = New System.Drawing.Point(72, 533)
        Me.keyLabel_1.Name = "keyLabel_1"
        Me.keyLabel_1.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_1.TabIndex = 100
        '
        'keyLabel_RIGHT
        '
        Me.keyLabel_RIGHT.BackColor = System.Drawing.Color.White
        Me.keyLabel_RIGHT.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_RIGHT.Location = New System.Drawing.Point(19, 533)
        Me.keyLabel_RIGHT.Name = "keyLabel_RIGHT"
        Me.keyLabel_RIGHT.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_RIGHT.TabIndex = 99
        '
        'keyLabel_PLUS
        '
        Me.keyLabel_PLUS.BackColor = System.Drawing.Color.White
        Me.keyLabel_PLUS.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_PLUS.Location = New System.Drawing.Point(247, 533)
        Me.keyLabel_PLUS.Name = "keyLabel_PLUS"
        Me.keyLabel_PLUS.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_PLUS.TabIndex = 98
        '
        'keyLabel_6
        '
        Me.keyLabel_6.BackColor = System.Drawing.Color.White
        Me.keyLabel_6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_6.Location = New System.Drawing.Point(188, 487)
        Me.keyLabel_6.Name = "keyLabel_6"
        Me.keyLabel_6.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_6.TabIndex = 97
        '
        'keyLabel_5
        '
        Me.keyLabel_5.BackColor = System.Drawing.Color.White
        Me.keyLabel_5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_5.Location = New System.Drawing.Point(132, 487)
        Me.keyLabel_5.Name = "keyLabel_5"
        Me.keyLabel_5.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_5.TabIndex = 96
        '
        'keyLabel_4
        '
        Me.keyLabel_4.BackColor = System.Drawing.Color.White
        Me.keyLabel_4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_4.Location = New System.Drawing.Point(72, 487)
        Me.keyLabel_4.Name = "keyLabel_4"
        Me.keyLabel_4.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_4.TabIndex = 95
        '
        'keyLabel_LEFT
        '
        Me.keyLabel_LEFT.BackColor = System.Drawing.Color.White
        Me.keyLabel_LEFT.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_LEFT.Location = New System.Drawing.Point(19, 487)
        Me.keyLabel_LEFT.Name = "keyLabel_LEFT"
        Me.keyLabel_LEFT.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_LEFT.TabIndex = 94
        '
        'keyLabel_MINUS
        '
        Me.keyLabel_MINUS.BackColor = System.Drawing.Color.White
        Me.keyLabel_MINUS.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_MINUS.Location = New System.Drawing.Point(247, 487)
        Me.keyLabel_MINUS.Name = "keyLabel_MINUS"
        Me.keyLabel_MINUS.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_MINUS.TabIndex = 93
        '
        'keyLabel_9
        '
        Me.keyLabel_9.BackColor = System.Drawing.Color.White
        Me.keyLabel_9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_9.Location = New System.Drawing.Point(188, 443)
        Me.keyLabel_9.Name = "keyLabel_9"
        Me.keyLabel_9.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_9.TabIndex = 92
        '
        'keyLabel_8
        '
        Me.keyLabel_8.BackColor = System.Drawing.Color.White
        Me.keyLabel_8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_8.Location = New System.Drawing.Point(132, 443)
        Me.keyLabel_8.Name = "keyLabel_8"
        Me.keyLabel_8.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_8.TabIndex = 91
        '
        'keyLabel_7
        '
        Me.keyLabel_7.BackColor = System.Drawing.Color.White
        Me.keyLabel_7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_7.Location = New System.Drawing.Point(72, 443)
        Me.keyLabel_7.Name = "keyLabel_7"
        Me.keyLabel_7.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_7.TabIndex = 90
        '
        'keyLabel_ALPHA
        '
        Me.keyLabel_ALPHA.BackColor = System.Drawing.Color.White
        Me.keyLabel_ALPHA.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_ALPHA.Location = New System.Drawing.Point(19, 443)
        Me.keyLabel_ALPHA.Name = "keyLabel_ALPHA"
        Me.keyLabel_ALPHA.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_ALPHA.TabIndex = 89
        '
        'keyLabel_W
        '
        Me.keyLabel_W.BackColor = System.Drawing.Color.White
        Me.keyLabel_W.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_W.Location = New System.Drawing.Point(72, 401)
        Me.keyLabel_W.Name = "keyLabel_W"
        Me.keyLabel_W.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_W.TabIndex = 88
        '
        'keyLabel_Y
        '
        Me.keyLabel_Y.BackColor = System.Drawing.Color.White
        Me.keyLabel_Y.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_Y.Location = New System.Drawing.Point(188, 401)
        Me.keyLabel_Y.Name = "keyLabel_Y"
        Me.keyLabel_Y.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_Y.TabIndex = 87
        '
        'keyLabel_X
        '
        Me.keyLabel_X.BackColor = System.Drawing.Color.White
        Me.keyLabel_X.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_X.Location = New System.Drawing.Point(132, 401)
        Me.keyLabel_X.Name = "keyLabel_X"
        Me.keyLabel_X.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_X.TabIndex = 86
        '
        'keyLabel_V
        '
        Me.keyLabel_V.BackColor = System.Drawing.Color.White
        Me.keyLabel_V.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_V.Location = New System.Drawing.Point(19, 401)
        Me.keyLabel_V.Name = "keyLabel_V"
        Me.keyLabel_V.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_V.TabIndex = 85
        '
        'keyLabel_Z
        '
        Me.keyLabel_Z.BackColor = System.Drawing.Color.White
        Me.keyLabel_Z.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_Z.Location = New System.Drawing.Point(247, 401)
        Me.keyLabel_Z.Name = "keyLabel_Z"
        Me.keyLabel_Z.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_Z.TabIndex = 84
        '
        'keyLabel_R
        '
        Me.keyLabel_R.BackColor = System.Drawing.Color.White
        Me.keyLabel_R.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_R.Location = New System.Drawing.Point(72, 359)
        Me.keyLabel_R.Name = "keyLabel_R"
        Me.keyLabel_R.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_R.TabIndex = 83
        '
        'keyLabel_T
        '
        Me.keyLabel_T.BackColor = System.Drawing.Color.White
        Me.keyLabel_T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_T.Location = New System.Drawing.Point(188, 359)
        Me.keyLabel_T.Name = "keyLabel_T"
        Me.keyLabel_T.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_T.TabIndex = 82
        '
        'keyLabel_S
        '
        Me.keyLabel_S.BackColor = System.Drawing.Color.White
        Me.keyLabel_S.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_S.Location = New System.Drawing.Point(132, 360)
        Me.keyLabel_S.Name = "keyLabel_S"
        Me.keyLabel_S.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_S.TabIndex = 81
        '
        'keyLabel_Q
        '
        Me.keyLabel_Q.BackColor = System.Drawing.Color.White
        Me.keyLabel_Q.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_Q.Location = New System.Drawing.Point(19, 359)
        Me.keyLabel_Q.Name = "keyLabel_Q"
        Me.keyLabel_Q.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_Q.TabIndex = 80
        '
        'keyLabel_U
        '
        Me.keyLabel_U.BackColor = System.Drawing.Color.White
        Me.keyLabel_U.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_U.Location = New System.Drawing.Point(246, 359)
        Me.keyLabel_U.Name = "keyLabel_U"
        Me.keyLabel_U.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_U.TabIndex = 79
        '
        'keyLabel_N
        '
        Me.keyLabel_N.BackColor = System.Drawing.Color.White
        Me.keyLabel_N.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_N.Location = New System.Drawing.Point(72, 318)
        Me.keyLabel_N.Name = "keyLabel_N"
        Me.keyLabel_N.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_N.TabIndex = 78
        '
        'keyLabel_P
        '
        Me.keyLabel_P.BackColor = System.Drawing.Color.White
        Me.keyLabel_P.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_P.Location = New System.Drawing.Point(188, 318)
        Me.keyLabel_P.Name = "keyLabel_P"
        Me.keyLabel_P.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_P.TabIndex = 77
        '
        'keyLabel_O
        '
        Me.keyLabel_O.BackColor = System.Drawing.Color.White
        Me.keyLabel_O.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_O.Location = New System.Drawing.Point(132, 317)
        Me.keyLabel_O.Name = "keyLabel_O"
        Me.keyLabel_O.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_O.TabIndex = 76
        '
        'keyLabel_M
        '
        Me.keyLabel_M.BackColor = System.Drawing.Color.White
        Me.keyLabel_M.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_M.Location = New System.Drawing.Point(19, 318)
        Me.keyLabel_M.Name = "keyLabel_M"
        Me.keyLabel_M.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_M.TabIndex = 75
        '
        'keyLabel_J
        '
        Me.keyLabel_J.BackColor = System.Drawing.Color.White
        Me.keyLabel_J.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_J.Location = New System.Drawing.Point(18, 275)
        Me.keyLabel_J.Name = "keyLabel_J"
        Me.keyLabel_J.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_J.TabIndex = 74
        '
        'keyLabel_K
        '
        Me.keyLabel_K.BackColor = System.Drawing.Color.White
        Me.keyLabel_K.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_K.Location = New System.Drawing.Point(64, 275)
        Me.keyLabel_K.Name = "keyLabel_K"
        Me.keyLabel_K.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_K.TabIndex = 73
        '
        'keyLabel_L
        '
        Me.keyLabel_L.BackColor = System.Drawing.Color.White
        Me.keyLabel_L.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_L.Location = New System.Drawing.Point(110, 275)
        Me.keyLabel_L.Name = "keyLabel_L"
        Me.keyLabel_L.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_L.TabIndex = 72
        '
        'keyLabel_I
        '
        Me.keyLabel_I.BackColor = System.Drawing.Color.White
        Me.keyLabel_I.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_I.Location = New System.Drawing.Point(110, 231)
        Me.keyLabel_I.Name = "keyLabel_I"
        Me.keyLabel_I.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_I.TabIndex = 71
        '
        'keyLabel_G
        '
        Me.keyLabel_G.BackColor = System.Drawing.Color.White
        Me.keyLabel_G.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_G.Location = New System.Drawing.Point(18, 231)
        Me.keyLabel_G.Name = "keyLabel_G"
        Me.keyLabel_G.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_G.TabIndex = 70
        '
        'keyLabel_H
        '
        Me.keyLabel_H.BackColor = System.Drawing.Color.White
        Me.keyLabel_H.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_H.Location = New System.Drawing.Point(64, 231)
        Me.keyLabel_H.Name = "keyLabel_H"
        Me.keyLabel_H.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_H.TabIndex = 69
        '
        'keyLabel_F
        '
        Me.keyLabel_F.BackColor = System.Drawing.Color.White
        Me.keyLabel_F.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_F.Location = New System.Drawing.Point(248, 197)
        Me.keyLabel_F.Name = "keyLabel_F"
        Me.keyLabel_F.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_F.TabIndex = 68
        '
        'keyLabel_E
        '
        Me.keyLabel_E.BackColor = System.Drawing.Color.White
        Me.keyLabel_E.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_E.Location = New System.Drawing.Point(202, 197)
        Me.keyLabel_E.Name = "keyLabel_E"
        Me.keyLabel_E.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_E.TabIndex = 67
        '
        'keyLabel_B
        '
        Me.keyLabel_B.BackColor = System.Drawing.Color.White
        Me.keyLabel_B.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_B.Location = New System.Drawing.Point(64, 197)
        Me.keyLabel_B.Name = "keyLabel_B"
        Me.keyLabel_B.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_B.TabIndex = 65
        '
        'keyLabel_C
        '
        Me.keyLabel_C.BackColor = System.Drawing.Color.White
        Me.keyLabel_C.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_C.Location = New System.Drawing.Point(110, 197)
        Me.keyLabel_C.Name = "keyLabel_C"
        Me.keyLabel_C.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_C.TabIndex = 66
        '
        'keyLabel_D
        '
        Me.keyLabel_D.BackColor = System.Drawing.Color.White
        Me.keyLabel_D.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_D.Location = New System.Drawing.Point(156, 197)
        Me.keyLabel_D.Name = "keyLabel_D"
        Me.keyLabel_D.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_D.TabIndex = 65
        '
        'keyLabel_A
        '
        Me.keyLabel_A.BackColor = System.Drawing.Color.White
        Me.keyLabel_A.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_A.Location = New System.Drawing.Point(18, 197)
        Me.keyLabel_A.Name = "keyLabel_A"
        Me.keyLabel_A.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_A.TabIndex = 64
        '
        'keyLabel_Del
        '
        Me.keyLabel_Del.BackColor = System.Drawing.Color.White
        Me.keyLabel_Del.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_Del.Location = New System.Drawing.Point(246, 318)
        Me.keyLabel_Del.Name = "keyLabel_Del"
        Me.keyLabel_Del.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_Del.TabIndex = 63
        '
        'keyLabel_MULT
        '
        Me.keyLabel_MULT.BackColor = System.Drawing.Color.White
        Me.keyLabel_MULT.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLabel_MULT.Location = New System.Drawing.Point(247, 443)
        Me.keyLabel_MULT.Name = "keyLabel_MULT"
        Me.keyLabel_MULT.Size = New System.Drawing.Size(40, 14)
        Me.keyLabel_MULT.TabIndex = 62
        '
        'PictureBoxKeyRight_50g
        '
        Me.PictureBoxKeyRight_50g.Image = CType(resources.GetObject("PictureBoxKeyRight_50g.Image"), System.Drawing.Image)
        Me.PictureBoxKeyRight_50g.Location = New System.Drawing.Point(21, 550)
        Me.PictureBoxKeyRight_50g.Name = "PictureBoxKeyRight_50g"
        Me.PictureBoxKeyRight_50g.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKeyRight_50g.TabIndex = 61
        Me.PictureBoxKeyRight_50g.TabStop = False
        '
        'PictureBoxKeyLeft_50g
        '
        Me.PictureBoxKeyLeft_50g.Image = CType(resources.GetObject("PictureBoxKeyLeft_50g.Image"), System.Drawing.Image)
        Me.PictureBoxKeyLeft_50g.Location = New System.Drawing.Point(21, 504)
        Me.PictureBoxKeyLeft_50g.Name = "PictureBoxKeyLeft_50g"
        Me.PictureBoxKeyLeft_50g.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKeyLeft_50g.TabIndex = 60
        Me.PictureBoxKeyLeft_50g.TabStop = False
        '
        'panelCalc
        '
        Me.panelCalc.AllowDrop = True
        Me.panelCalc.BackColor = System.Drawing.Color.Black
        Me.panelCalc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelCalc.Controls.Add(Me.PictBoxLiteEditonScreen)
        Me.panelCalc.Controls.Add(Me.PictBoxUCalLogo)
        Me.panelCalc.Controls.Add(Me.PictBoxGrobDisplayNoDisplay)
        Me.panelCalc.Controls.Add(Me.pictBoxGrobDisplay)
        Me.panelCalc.Location = New System.Drawing.Point(9, 5)
        Me.panelCalc.Name = "panelCalc"
        Me.panelCalc.Size = New System.Drawing.Size(290, 189)
        Me.panelCalc.TabIndex = 59
        '
        'PictBoxLiteEditonScreen
        '
        Me.PictBoxLiteEditonScreen.Image = CType(resources.GetObject("PictBoxLiteEditonScreen.Image"), System.Drawing.Image)
        Me.PictBoxLiteEditonScreen.Location = New System.Drawing.Point(26, 116)
        Me.PictBoxLiteEditonScreen.Name = "PictBoxLiteEditonScreen"
        Me.PictBoxLiteEditonScreen.Size = New System.Drawing.Size(234, 42)
        Me.PictBoxLiteEditonScreen.TabIndex = 6
        Me.PictBoxLiteEditonScreen.TabStop = False
        Me.PictBoxLiteEditonScreen.Visible = False
        '
        'PictBoxGrobDisplayNoDisplay
        '
        Me.PictBoxGrobDisplayNoDisplay.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.PictBoxGrobDisplayNoDisplay.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictBoxGrobDisplayNoDisplay.Location = New System.Drawing.Point(11, 12)
        Me.PictBoxGrobDisplayNoDisplay.Name = "PictBoxGrobDisplayNoDisplay"
        Me.PictBoxGrobDisplayNoDisplay.Size = New System.Drawing.Size(266, 164)
        Me.PictBoxGrobDisplayNoDisplay.TabIndex = 4
        Me.PictBoxGrobDisplayNoDisplay.TabStop = False
        Me.PictBoxGrobDisplayNoDisplay.Visible = False
        '
        'PictureBoxKeyN
        '
        Me.PictureBoxKeyN.Image = CType(resources.GetObject("PictureBoxKeyN.Image"), System.Drawing.Image)
        Me.PictureBoxKeyN.Location = New System.Drawing.Point(75, 335)
        Me.PictureBoxKeyN.Name = "PictureBoxKeyN"
        Me.PictureBoxKeyN.Size = New System.Drawing.Size(41, 22)
        Me.PictureBoxKeyN.TabIndex = 25
        Me.PictureBoxKeyN.TabStop = False
        '
        'PictureBoxKeyR
        '
        Me.PictureBoxKeyR.Image = CType(resources.GetObject("PictureBoxKeyR.Image"), System.Drawing.Image)
        Me.PictureBoxKeyR.Location = New System.Drawing.Point(75, 376)
        Me.PictureBoxKeyR.Name = "PictureBoxKeyR"
        Me.PictureBoxKeyR.Size = New System.Drawing.Size(41, 22)
        Me.PictureBoxKeyR.TabIndex = 30
        Me.PictureBoxKeyR.TabStop = False
        '
        'PictureBoxKeyEnter
        '
        Me.PictureBoxKeyEnter.Image = CType(resources.GetObject("PictureBoxKeyEnter.Image"), System.Drawing.Image)
        Me.PictureBoxKeyEnter.Location = New System.Drawing.Point(247, 592)
        Me.PictureBoxKeyEnter.Name = "PictureBoxKeyEnter"
        Me.PictureBoxKeyEnter.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKeyEnter.TabIndex = 58
        Me.PictureBoxKeyEnter.TabStop = False
        '
        'PictureBoxKeyS
        '
        Me.PictureBoxKeyS.Image = CType(resources.GetObject("PictureBoxKeyS.Image"), System.Drawing.Image)
        Me.PictureBoxKeyS.Location = New System.Drawing.Point(135, 376)
        Me.PictureBoxKeyS.Name = "PictureBoxKeyS"
        Me.PictureBoxKeyS.Size = New System.Drawing.Size(41, 22)
        Me.PictureBoxKeyS.TabIndex = 31
        Me.PictureBoxKeyS.TabStop = False
        '
        'PictureBoxKeyQ
        '
        Me.PictureBoxKeyQ.Image = CType(resources.GetObject("PictureBoxKeyQ.Image"), System.Drawing.Image)
        Me.PictureBoxKeyQ.Location = New System.Drawing.Point(21, 376)
        Me.PictureBoxKeyQ.Name = "PictureBoxKeyQ"
        Me.PictureBoxKeyQ.Size = New System.Drawing.Size(41, 22)
        Me.PictureBoxKeyQ.TabIndex = 29
        Me.PictureBoxKeyQ.TabStop = False
        '
        'PictureBoxKeySpace
        '
        Me.PictureBoxKeySpace.Image = CType(resources.GetObject("PictureBoxKeySpace.Image"), System.Drawing.Image)
        Me.PictureBoxKeySpace.Location = New System.Drawing.Point(191, 592)
        Me.PictureBoxKeySpace.Name = "PictureBoxKeySpace"
        Me.PictureBoxKeySpace.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKeySpace.TabIndex = 57
        Me.PictureBoxKeySpace.TabStop = False
        '
        'PictureBoxKeyT
        '
        Me.PictureBoxKeyT.Image = CType(resources.GetObject("PictureBoxKeyT.Image"), System.Drawing.Image)
        Me.PictureBoxKeyT.Location = New System.Drawing.Point(191, 376)
        Me.PictureBoxKeyT.Name = "PictureBoxKeyT"
        Me.PictureBoxKeyT.Size = New System.Drawing.Size(41, 22)
        Me.PictureBoxKeyT.TabIndex = 32
        Me.PictureBoxKeyT.TabStop = False
        '
        'PictureBoxKeyDelete
        '
        Me.PictureBoxKeyDelete.Image = CType(resources.GetObject("PictureBoxKeyDelete.Image"), System.Drawing.Image)
        Me.PictureBoxKeyDelete.Location = New System.Drawing.Point(247, 335)
        Me.PictureBoxKeyDelete.Name = "PictureBoxKeyDelete"
        Me.PictureBoxKeyDelete.Size = New System.Drawing.Size(41, 22)
        Me.PictureBoxKeyDelete.TabIndex = 28
        Me.PictureBoxKeyDelete.TabStop = False
        '
        'PictureBoxKeyPeriod
        '
        Me.PictureBoxKeyPeriod.Image = CType(resources.GetObject("PictureBoxKeyPeriod.Image"), System.Drawing.Image)
        Me.PictureBoxKeyPeriod.Location = New System.Drawing.Point(135, 592)
        Me.PictureBoxKeyPeriod.Name = "PictureBoxKeyPeriod"
        Me.PictureBoxKeyPeriod.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKeyPeriod.TabIndex = 56
        Me.PictureBoxKeyPeriod.TabStop = False
        '
        'PictureBoxKeyU
        '
        Me.PictureBoxKeyU.Image = CType(resources.GetObject("PictureBoxKeyU.Image"), System.Drawing.Image)
        Me.PictureBoxKeyU.Location = New System.Drawing.Point(247, 376)
        Me.PictureBoxKeyU.Name = "PictureBoxKeyU"
        Me.PictureBoxKeyU.Size = New System.Drawing.Size(41, 22)
        Me.PictureBoxKeyU.TabIndex = 33
        Me.PictureBoxKeyU.TabStop = False
        '
        'PictureBoxKeyP
        '
        Me.PictureBoxKeyP.Image = CType(resources.GetObject("PictureBoxKeyP.Image"), System.Drawing.Image)
        Me.PictureBoxKeyP.Location = New System.Drawing.Point(191, 335)
        Me.PictureBoxKeyP.Name = "PictureBoxKeyP"
        Me.PictureBoxKeyP.Size = New System.Drawing.Size(41, 22)
        Me.PictureBoxKeyP.TabIndex = 27
        Me.PictureBoxKeyP.TabStop = False
        '
        'PictureBoxKey0
        '
        Me.PictureBoxKey0.Image = CType(resources.GetObject("PictureBoxKey0.Image"), System.Drawing.Image)
        Me.PictureBoxKey0.Location = New System.Drawing.Point(75, 592)
        Me.PictureBoxKey0.Name = "PictureBoxKey0"
        Me.PictureBoxKey0.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKey0.TabIndex = 55
        Me.PictureBoxKey0.TabStop = False
        '
        'PictureBoxKeyV
        '
        Me.PictureBoxKeyV.Image = CType(resources.GetObject("PictureBoxKeyV.Image"), System.Drawing.Image)
        Me.PictureBoxKeyV.Location = New System.Drawing.Point(21, 418)
        Me.PictureBoxKeyV.Name = "PictureBoxKeyV"
        Me.PictureBoxKeyV.Size = New System.Drawing.Size(41, 22)
        Me.PictureBoxKeyV.TabIndex = 34
        Me.PictureBoxKeyV.TabStop = False
        '
        'PictureBoxKeyO
        '
        Me.PictureBoxKeyO.Image = CType(resources.GetObject("PictureBoxKeyO.Image"), System.Drawing.Image)
        Me.PictureBoxKeyO.Location = New System.Drawing.Point(135, 335)
        Me.PictureBoxKeyO.Name = "PictureBoxKeyO"
        Me.PictureBoxKeyO.Size = New System.Drawing.Size(41, 22)
        Me.PictureBoxKeyO.TabIndex = 26
        Me.PictureBoxKeyO.TabStop = False
        '
        'PictureBoxKeyON
        '
        Me.PictureBoxKeyON.Image = CType(resources.GetObject("PictureBoxKeyON.Image"), System.Drawing.Image)
        Me.PictureBoxKeyON.Location = New System.Drawing.Point(21, 592)
        Me.PictureBoxKeyON.Name = "PictureBoxKeyON"
        Me.PictureBoxKeyON.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKeyON.TabIndex = 54
        Me.PictureBoxKeyON.TabStop = False
        '
        'PictureBoxKeyW
        '
        Me.PictureBoxKeyW.Image = CType(resources.GetObject("PictureBoxKeyW.Image"), System.Drawing.Image)
        Me.PictureBoxKeyW.Location = New System.Drawing.Point(75, 418)
        Me.PictureBoxKeyW.Name = "PictureBoxKeyW"
        Me.PictureBoxKeyW.Size = New System.Drawing.Size(41, 22)
        Me.PictureBoxKeyW.TabIndex = 35
        Me.PictureBoxKeyW.TabStop = False
        '
        'PictureBoxKeyX
        '
        Me.PictureBoxKeyX.Image = CType(resources.GetObject("PictureBoxKeyX.Image"), System.Drawing.Image)
        Me.PictureBoxKeyX.Location = New System.Drawing.Point(135, 418)
        Me.PictureBoxKeyX.Name = "PictureBoxKeyX"
        Me.PictureBoxKeyX.Size = New System.Drawing.Size(41, 22)
        Me.PictureBoxKeyX.TabIndex = 36
        Me.PictureBoxKeyX.TabStop = False
        '
        'PictureBoxKeyADD
        '
        Me.PictureBoxKeyADD.Image = CType(resources.GetObject("PictureBoxKeyADD.Image"), System.Drawing.Image)
        Me.PictureBoxKeyADD.Location = New System.Drawing.Point(247, 550)
        Me.PictureBoxKeyADD.Name = "PictureBoxKeyADD"
        Me.PictureBoxKeyADD.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKeyADD.TabIndex = 53
        Me.PictureBoxKeyADD.TabStop = False
        '
        'PictureBoxKeyM
        '
        Me.PictureBoxKeyM.Image = CType(resources.GetObject("PictureBoxKeyM.Image"), System.Drawing.Image)
        Me.PictureBoxKeyM.Location = New System.Drawing.Point(21, 335)
        Me.PictureBoxKeyM.Name = "PictureBoxKeyM"
        Me.PictureBoxKeyM.Size = New System.Drawing.Size(41, 22)
        Me.PictureBoxKeyM.TabIndex = 24
        Me.PictureBoxKeyM.TabStop = False
        '
        'PictureBoxKeyL
        '
        Me.PictureBoxKeyL.Image = CType(resources.GetObject("PictureBoxKeyL.Image"), System.Drawing.Image)
        Me.PictureBoxKeyL.Location = New System.Drawing.Point(115, 292)
        Me.PictureBoxKeyL.Name = "PictureBoxKeyL"
        Me.PictureBoxKeyL.Size = New System.Drawing.Size(30, 22)
        Me.PictureBoxKeyL.TabIndex = 19
        Me.PictureBoxKeyL.TabStop = False
        '
        'PictureBoxKeyY
        '
        Me.PictureBoxKeyY.Image = CType(resources.GetObject("PictureBoxKeyY.Image"), System.Drawing.Image)
        Me.PictureBoxKeyY.Location = New System.Drawing.Point(191, 418)
        Me.PictureBoxKeyY.Name = "PictureBoxKeyY"
        Me.PictureBoxKeyY.Size = New System.Drawing.Size(41, 22)
        Me.PictureBoxKeyY.TabIndex = 37
        Me.PictureBoxKeyY.TabStop = False
        '
        'PictureBoxKey3
        '
        Me.PictureBoxKey3.Image = CType(resources.GetObject("PictureBoxKey3.Image"), System.Drawing.Image)
        Me.PictureBoxKey3.Location = New System.Drawing.Point(191, 550)
        Me.PictureBoxKey3.Name = "PictureBoxKey3"
        Me.PictureBoxKey3.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKey3.TabIndex = 52
        Me.PictureBoxKey3.TabStop = False
        '
        'PictureBoxKeyArrowDown
        '
        Me.PictureBoxKeyArrowDown.Image = CType(resources.GetObject("PictureBoxKeyArrowDown.Image"), System.Drawing.Image)
        Me.PictureBoxKeyArrowDown.Location = New System.Drawing.Point(211, 292)
        Me.PictureBoxKeyArrowDown.Name = "PictureBoxKeyArrowDown"
        Me.PictureBoxKeyArrowDown.Size = New System.Drawing.Size(30, 24)
        Me.PictureBoxKeyArrowDown.TabIndex = 23
        Me.PictureBoxKeyArrowDown.TabStop = False
        '
        'PictureBoxKeyA
        '
        Me.PictureBoxKeyA.Image = CType(resources.GetObject("PictureBoxKeyA.Image"), System.Drawing.Image)
        Me.PictureBoxKeyA.Location = New System.Drawing.Point(22, 214)
        Me.PictureBoxKeyA.Name = "PictureBoxKeyA"
        Me.PictureBoxKeyA.Size = New System.Drawing.Size(30, 16)
        Me.PictureBoxKeyA.TabIndex = 8
        Me.PictureBoxKeyA.TabStop = False
        '
        'PictureBoxZ
        '
        Me.PictureBoxZ.Image = CType(resources.GetObject("PictureBoxZ.Image"), System.Drawing.Image)
        Me.PictureBoxZ.Location = New System.Drawing.Point(247, 418)
        Me.PictureBoxZ.Name = "PictureBoxZ"
        Me.PictureBoxZ.Size = New System.Drawing.Size(41, 22)
        Me.PictureBoxZ.TabIndex = 38
        Me.PictureBoxZ.TabStop = False
        '
        'PictureBoxKey2
        '
        Me.PictureBoxKey2.Image = CType(resources.GetObject("PictureBoxKey2.Image"), System.Drawing.Image)
        Me.PictureBoxKey2.Location = New System.Drawing.Point(135, 550)
        Me.PictureBoxKey2.Name = "PictureBoxKey2"
        Me.PictureBoxKey2.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKey2.TabIndex = 51
        Me.PictureBoxKey2.TabStop = False
        '
        'PictureBoxKeyArrowRight
        '
        Me.PictureBoxKeyArrowRight.Image = CType(resources.GetObject("PictureBoxKeyArrowRight.Image"), System.Drawing.Image)
        Me.PictureBoxKeyArrowRight.Location = New System.Drawing.Point(247, 272)
        Me.PictureBoxKeyArrowRight.Name = "PictureBoxKeyArrowRight"
        Me.PictureBoxKeyArrowRight.Size = New System.Drawing.Size(30, 24)
        Me.PictureBoxKeyArrowRight.TabIndex = 22
        Me.PictureBoxKeyArrowRight.TabStop = False
        '
        'PictureBoxKeyB
        '
        Me.PictureBoxKeyB.Image = CType(resources.GetObject("PictureBoxKeyB.Image"), System.Drawing.Image)
        Me.PictureBoxKeyB.Location = New System.Drawing.Point(69, 214)
        Me.PictureBoxKeyB.Name = "PictureBoxKeyB"
        Me.PictureBoxKeyB.Size = New System.Drawing.Size(30, 16)
        Me.PictureBoxKeyB.TabIndex = 9
        Me.PictureBoxKeyB.TabStop = False
        '
        'PictureBoxKeyAlpha
        '
        Me.PictureBoxKeyAlpha.Image = CType(resources.GetObject("PictureBoxKeyAlpha.Image"), System.Drawing.Image)
        Me.PictureBoxKeyAlpha.Location = New System.Drawing.Point(21, 460)
        Me.PictureBoxKeyAlpha.Name = "PictureBoxKeyAlpha"
        Me.PictureBoxKeyAlpha.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKeyAlpha.TabIndex = 39
        Me.PictureBoxKeyAlpha.TabStop = False
        '
        'PictureBoxKey1
        '
        Me.PictureBoxKey1.Image = CType(resources.GetObject("PictureBoxKey1.Image"), System.Drawing.Image)
        Me.PictureBoxKey1.Location = New System.Drawing.Point(75, 550)
        Me.PictureBoxKey1.Name = "PictureBoxKey1"
        Me.PictureBoxKey1.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKey1.TabIndex = 50
        Me.PictureBoxKey1.TabStop = False
        '
        'PictureBoxKeyArrowUp
        '
        Me.PictureBoxKeyArrowUp.Image = CType(resources.GetObject("PictureBoxKeyArrowUp.Image"), System.Drawing.Image)
        Me.PictureBoxKeyArrowUp.Location = New System.Drawing.Point(211, 246)
        Me.PictureBoxKeyArrowUp.Name = "PictureBoxKeyArrowUp"
        Me.PictureBoxKeyArrowUp.Size = New System.Drawing.Size(30, 24)
        Me.PictureBoxKeyArrowUp.TabIndex = 21
        Me.PictureBoxKeyArrowUp.TabStop = False
        '
        'PictureBoxKeyC
        '
        Me.PictureBoxKeyC.Image = CType(resources.GetObject("PictureBoxKeyC.Image"), System.Drawing.Image)
        Me.PictureBoxKeyC.Location = New System.Drawing.Point(115, 214)
        Me.PictureBoxKeyC.Name = "PictureBoxKeyC"
        Me.PictureBoxKeyC.Size = New System.Drawing.Size(30, 16)
        Me.PictureBoxKeyC.TabIndex = 10
        Me.PictureBoxKeyC.TabStop = False
        '
        'PictureBoxKey7
        '
        Me.PictureBoxKey7.Image = CType(resources.GetObject("PictureBoxKey7.Image"), System.Drawing.Image)
        Me.PictureBoxKey7.Location = New System.Drawing.Point(75, 460)
        Me.PictureBoxKey7.Name = "PictureBoxKey7"
        Me.PictureBoxKey7.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKey7.TabIndex = 40
        Me.PictureBoxKey7.TabStop = False
        '
        'PictureBoxKeyRight
        '
        Me.PictureBoxKeyRight.Image = CType(resources.GetObject("PictureBoxKeyRight.Image"), System.Drawing.Image)
        Me.PictureBoxKeyRight.Location = New System.Drawing.Point(21, 550)
        Me.PictureBoxKeyRight.Name = "PictureBoxKeyRight"
        Me.PictureBoxKeyRight.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKeyRight.TabIndex = 49
        Me.PictureBoxKeyRight.TabStop = False
        Me.PictureBoxKeyRight.Visible = False
        '
        'PictureBoxKeyArrowLeft
        '
        Me.PictureBoxKeyArrowLeft.Image = CType(resources.GetObject("PictureBoxKeyArrowLeft.Image"), System.Drawing.Image)
        Me.PictureBoxKeyArrowLeft.Location = New System.Drawing.Point(175, 272)
        Me.PictureBoxKeyArrowLeft.Name = "PictureBoxKeyArrowLeft"
        Me.PictureBoxKeyArrowLeft.Size = New System.Drawing.Size(30, 24)
        Me.PictureBoxKeyArrowLeft.TabIndex = 20
        Me.PictureBoxKeyArrowLeft.TabStop = False
        '
        'PictureBoxKeyD
        '
        Me.PictureBoxKeyD.Image = CType(resources.GetObject("PictureBoxKeyD.Image"), System.Drawing.Image)
        Me.PictureBoxKeyD.Location = New System.Drawing.Point(162, 214)
        Me.PictureBoxKeyD.Name = "PictureBoxKeyD"
        Me.PictureBoxKeyD.Size = New System.Drawing.Size(30, 16)
        Me.PictureBoxKeyD.TabIndex = 11
        Me.PictureBoxKeyD.TabStop = False
        '
        'PictureBoxKey8
        '
        Me.PictureBoxKey8.Image = CType(resources.GetObject("PictureBoxKey8.Image"), System.Drawing.Image)
        Me.PictureBoxKey8.Location = New System.Drawing.Point(135, 460)
        Me.PictureBoxKey8.Name = "PictureBoxKey8"
        Me.PictureBoxKey8.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKey8.TabIndex = 41
        Me.PictureBoxKey8.TabStop = False
        '
        'PictureBoxKeyMINUS
        '
        Me.PictureBoxKeyMINUS.Image = CType(resources.GetObject("PictureBoxKeyMINUS.Image"), System.Drawing.Image)
        Me.PictureBoxKeyMINUS.Location = New System.Drawing.Point(247, 504)
        Me.PictureBoxKeyMINUS.Name = "PictureBoxKeyMINUS"
        Me.PictureBoxKeyMINUS.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKeyMINUS.TabIndex = 48
        Me.PictureBoxKeyMINUS.TabStop = False
        '
        'PictureBoxKeyK
        '
        Me.PictureBoxKeyK.Image = CType(resources.GetObject("PictureBoxKeyK.Image"), System.Drawing.Image)
        Me.PictureBoxKeyK.Location = New System.Drawing.Point(69, 292)
        Me.PictureBoxKeyK.Name = "PictureBoxKeyK"
        Me.PictureBoxKeyK.Size = New System.Drawing.Size(30, 22)
        Me.PictureBoxKeyK.TabIndex = 18
        Me.PictureBoxKeyK.TabStop = False
        '
        'PictureBoxKeyE
        '
        Me.PictureBoxKeyE.Image = CType(resources.GetObject("PictureBoxKeyE.Image"), System.Drawing.Image)
        Me.PictureBoxKeyE.Location = New System.Drawing.Point(211, 214)
        Me.PictureBoxKeyE.Name = "PictureBoxKeyE"
        Me.PictureBoxKeyE.Size = New System.Drawing.Size(30, 16)
        Me.PictureBoxKeyE.TabIndex = 12
        Me.PictureBoxKeyE.TabStop = False
        '
        'PictureBoxKey9
        '
        Me.PictureBoxKey9.Image = CType(resources.GetObject("PictureBoxKey9.Image"), System.Drawing.Image)
        Me.PictureBoxKey9.Location = New System.Drawing.Point(191, 460)
        Me.PictureBoxKey9.Name = "PictureBoxKey9"
        Me.PictureBoxKey9.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKey9.TabIndex = 42
        Me.PictureBoxKey9.TabStop = False
        '
        'PictureBoxKey6
        '
        Me.PictureBoxKey6.Image = CType(resources.GetObject("PictureBoxKey6.Image"), System.Drawing.Image)
        Me.PictureBoxKey6.Location = New System.Drawing.Point(191, 504)
        Me.PictureBoxKey6.Name = "PictureBoxKey6"
        Me.PictureBoxKey6.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKey6.TabIndex = 47
        Me.PictureBoxKey6.TabStop = False
        '
        'PictureBoxKeyJ
        '
        Me.PictureBoxKeyJ.Image = CType(resources.GetObject("PictureBoxKeyJ.Image"), System.Drawing.Image)
        Me.PictureBoxKeyJ.Location = New System.Drawing.Point(21, 292)
        Me.PictureBoxKeyJ.Name = "PictureBoxKeyJ"
        Me.PictureBoxKeyJ.Size = New System.Drawing.Size(30, 22)
        Me.PictureBoxKeyJ.TabIndex = 17
        Me.PictureBoxKeyJ.TabStop = False
        '
        'PictureBoxF
        '
        Me.PictureBoxF.Image = CType(resources.GetObject("PictureBoxF.Image"), System.Drawing.Image)
        Me.PictureBoxF.Location = New System.Drawing.Point(256, 214)
        Me.PictureBoxF.Name = "PictureBoxF"
        Me.PictureBoxF.Size = New System.Drawing.Size(30, 16)
        Me.PictureBoxF.TabIndex = 13
        Me.PictureBoxF.TabStop = False
        '
        'PictureBoxKeyMULT
        '
        Me.PictureBoxKeyMULT.Image = CType(resources.GetObject("PictureBoxKeyMULT.Image"), System.Drawing.Image)
        Me.PictureBoxKeyMULT.Location = New System.Drawing.Point(247, 460)
        Me.PictureBoxKeyMULT.Name = "PictureBoxKeyMULT"
        Me.PictureBoxKeyMULT.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKeyMULT.TabIndex = 43
        Me.PictureBoxKeyMULT.TabStop = False
        '
        'PictureBoxKey5
        '
        Me.PictureBoxKey5.Image = CType(resources.GetObject("PictureBoxKey5.Image"), System.Drawing.Image)
        Me.PictureBoxKey5.Location = New System.Drawing.Point(135, 504)
        Me.PictureBoxKey5.Name = "PictureBoxKey5"
        Me.PictureBoxKey5.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKey5.TabIndex = 46
        Me.PictureBoxKey5.TabStop = False
        '
        'PictureBoxKeyI
        '
        Me.PictureBoxKeyI.Image = CType(resources.GetObject("PictureBoxKeyI.Image"), System.Drawing.Image)
        Me.PictureBoxKeyI.Location = New System.Drawing.Point(115, 248)
        Me.PictureBoxKeyI.Name = "PictureBoxKeyI"
        Me.PictureBoxKeyI.Size = New System.Drawing.Size(30, 22)
        Me.PictureBoxKeyI.TabIndex = 16
        Me.PictureBoxKeyI.TabStop = False
        '
        'PictureBoxKeyG
        '
        Me.PictureBoxKeyG.Image = CType(resources.GetObject("PictureBoxKeyG.Image"), System.Drawing.Image)
        Me.PictureBoxKeyG.Location = New System.Drawing.Point(21, 248)
        Me.PictureBoxKeyG.Name = "PictureBoxKeyG"
        Me.PictureBoxKeyG.Size = New System.Drawing.Size(30, 22)
        Me.PictureBoxKeyG.TabIndex = 14
        Me.PictureBoxKeyG.TabStop = False
        '
        'PictureBoxKeyLeft
        '
        Me.PictureBoxKeyLeft.Image = CType(resources.GetObject("PictureBoxKeyLeft.Image"), System.Drawing.Image)
        Me.PictureBoxKeyLeft.Location = New System.Drawing.Point(21, 504)
        Me.PictureBoxKeyLeft.Name = "PictureBoxKeyLeft"
        Me.PictureBoxKeyLeft.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKeyLeft.TabIndex = 44
        Me.PictureBoxKeyLeft.TabStop = False
        Me.PictureBoxKeyLeft.Visible = False
        '
        'PictureBoxKey4
        '
        Me.PictureBoxKey4.Image = CType(resources.GetObject("PictureBoxKey4.Image"), System.Drawing.Image)
        Me.PictureBoxKey4.Location = New System.Drawing.Point(75, 504)
        Me.PictureBoxKey4.Name = "PictureBoxKey4"
        Me.PictureBoxKey4.Size = New System.Drawing.Size(41, 26)
        Me.PictureBoxKey4.TabIndex = 45
        Me.PictureBoxKey4.TabStop = False
        '
        'PictureBoxKeyH
        '
        Me.PictureBoxKeyH.Image = CType(resources.GetObject("PictureBoxKeyH.Image"), System.Drawing.Image)
        Me.PictureBoxKeyH.Location = New System.Drawing.Point(69, 248)
        Me.PictureBoxKeyH.Name = "PictureBoxKeyH"
        Me.PictureBoxKeyH.Size = New System.Drawing.Size(30, 22)
        Me.PictureBoxKeyH.TabIndex = 15
        Me.PictureBoxKeyH.TabStop = False
        '
        'PictBoxColorEnabled
        '
        Me.PictBoxColorEnabled.Image = CType(resources.GetObject("PictBoxColorEnabled.Image"), System.Drawing.Image)
        Me.PictBoxColorEnabled.Location = New System.Drawing.Point(278, 655)
        Me.PictBoxColorEnabled.Name = "PictBoxColorEnabled"
        Me.PictBoxColorEnabled.Size = New System.Drawing.Size(47, 17)
        Me.PictBoxColorEnabled.TabIndex = 5
        Me.PictBoxColorEnabled.TabStop = False
        '
        'PictureBoxViewFlags
        '
        Me.PictureBoxViewFlags.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxViewFlags.BackColor = System.Drawing.Color.LightGreen
        Me.PictureBoxViewFlags.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxViewFlags.Enabled = False
        Me.PictureBoxViewFlags.Image = CType(resources.GetObject("PictureBoxViewFlags.Image"), System.Drawing.Image)
        Me.PictureBoxViewFlags.Location = New System.Drawing.Point(991, 239)
        Me.PictureBoxViewFlags.Name = "PictureBoxViewFlags"
        Me.PictureBoxViewFlags.Size = New System.Drawing.Size(75, 12)
        Me.PictureBoxViewFlags.TabIndex = 43
        Me.PictureBoxViewFlags.TabStop = False
        Me.PictureBoxViewFlags.Visible = False
        '
        'PictureBoxSwitchViews
        '
        Me.PictureBoxSwitchViews.Image = CType(resources.GetObject("PictureBoxSwitchViews.Image"), System.Drawing.Image)
        Me.PictureBoxSwitchViews.Location = New System.Drawing.Point(18, 655)
        Me.PictureBoxSwitchViews.Name = "PictureBoxSwitchViews"
        Me.PictureBoxSwitchViews.Size = New System.Drawing.Size(29, 17)
        Me.PictureBoxSwitchViews.TabIndex = 44
        Me.PictureBoxSwitchViews.TabStop = False
        '
        'imgDebugContinueStates
        '
        Me.imgDebugContinueStates.ImageStream = CType(resources.GetObject("imgDebugContinueStates.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgDebugContinueStates.TransparentColor = System.Drawing.Color.Transparent
        Me.imgDebugContinueStates.Images.SetKeyName(0, "cont1.bmp")
        Me.imgDebugContinueStates.Images.SetKeyName(1, "cont2.bmp")
        '
        'imgDebugKillStates
        '
        Me.imgDebugKillStates.ImageStream = CType(resources.GetObject("imgDebugKillStates.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgDebugKillStates.TransparentColor = System.Drawing.Color.Transparent
        Me.imgDebugKillStates.Images.SetKeyName(0, "kill1.bmp")
        Me.imgDebugKillStates.Images.SetKeyName(1, "kill2.bmp")
        '
        'imgDisplayStackOrLocVars
        '
        Me.imgDisplayStackOrLocVars.ImageStream = CType(resources.GetObject("imgDisplayStackOrLocVars.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgDisplayStackOrLocVars.TransparentColor = System.Drawing.Color.Transparent
        Me.imgDisplayStackOrLocVars.Images.SetKeyName(0, "viewStack.bmp")
        Me.imgDisplayStackOrLocVars.Images.SetKeyName(1, "viewLocalVars.bmp")
        '
        'PictBoxColorDisabled
        '
        Me.PictBoxColorDisabled.Image = CType(resources.GetObject("PictBoxColorDisabled.Image"), System.Drawing.Image)
        Me.PictBoxColorDisabled.Location = New System.Drawing.Point(278, 655)
        Me.PictBoxColorDisabled.Name = "PictBoxColorDisabled"
        Me.PictBoxColorDisabled.Size = New System.Drawing.Size(47, 17)
        Me.PictBoxColorDisabled.TabIndex = 6
        Me.PictBoxColorDisabled.TabStop = False
        Me.PictBoxColorDisabled.Visible = False
        '
        'PictBoxUCalcDemo
        '
        Me.PictBoxUCalcDemo.Enabled = False
        Me.PictBoxUCalcDemo.Image = CType(resources.GetObject("PictBoxUCalcDemo.Image"), System.Drawing.Image)
        Me.PictBoxUCalcDemo.Location = New System.Drawing.Point(344, 12)
        Me.PictBoxUCalcDemo.Name = "PictBoxUCalcDemo"
        Me.PictBoxUCalcDemo.Size = New System.Drawing.Size(100, 21)
        Me.PictBoxUCalcDemo.TabIndex = 45
        Me.PictBoxUCalcDemo.TabStop = False
        Me.PictBoxUCalcDemo.Visible = False
        '
        'imgUCalcLogo
        '
        Me.imgUCalcLogo.ImageStream = CType(resources.GetObject("imgUCalcLogo.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgUCalcLogo.TransparentColor = System.Drawing.Color.Transparent
        Me.imgUCalcLogo.Images.SetKeyName(0, "UCalcLogo5.bmp")
        Me.imgUCalcLogo.Images.SetKeyName(1, "UCalcLogo4.bmp")
        '
        'imgLiteEditionScreens
        '
        Me.imgLiteEditionScreens.ImageStream = CType(resources.GetObject("imgLiteEditionScreens.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLiteEditionScreens.TransparentColor = System.Drawing.Color.Transparent
        Me.imgLiteEditionScreens.Images.SetKeyName(0, "LiteEditionScreen.bmp")
        Me.imgLiteEditionScreens.Images.SetKeyName(1, "LiteEditionScreen1.bmp")
        '
        'imageListEnableAllHalts
        '
        Me.imageListEnableAllHalts.ImageStream = CType(resources.GetObject("imageListEnableAllHalts.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageListEnableAllHalts.TransparentColor = System.Drawing.Color.Transparent
        Me.imageListEnableAllHalts.Images.SetKeyName(0, "haltsEnabled0.bmp")
        Me.imageListEnableAllHalts.Images.SetKeyName(1, "haltsEnabled.bmp")
        Me.imageListEnableAllHalts.Images.SetKeyName(2, "haltsDisabled.bmp")
        '
        'ButtonSpecial
        '
        Me.ButtonSpecial.Enabled = False
        Me.ButtonSpecial.Location = New System.Drawing.Point(344, 89)
        Me.ButtonSpecial.Name = "ButtonSpecial"
        Me.ButtonSpecial.Size = New System.Drawing.Size(73, 25)
        Me.ButtonSpecial.TabIndex = 46
        Me.ButtonSpecial.Text = "Special"
        Me.ButtonSpecial.UseVisualStyleBackColor = True
        Me.ButtonSpecial.Visible = False
        '
        'PictBoxUCalcDemo1
        '
        Me.PictBoxUCalcDemo1.Enabled = False
        Me.PictBoxUCalcDemo1.Image = CType(resources.GetObject("PictBoxUCalcDemo1.Image"), System.Drawing.Image)
        Me.PictBoxUCalcDemo1.Location = New System.Drawing.Point(53, 655)
        Me.PictBoxUCalcDemo1.Name = "PictBoxUCalcDemo1"
        Me.PictBoxUCalcDemo1.Size = New System.Drawing.Size(72, 21)
        Me.PictBoxUCalcDemo1.TabIndex = 47
        Me.PictBoxUCalcDemo1.TabStop = False
        Me.PictBoxUCalcDemo1.Visible = False
        '
        'PictBoxUCalcAdvanced
        '
        Me.PictBoxUCalcAdvanced.Enabled = False
        Me.PictBoxUCalcAdvanced.Image = CType(resources.GetObject("PictBoxUCalcAdvanced.Image"), System.Drawing.Image)
        Me.PictBoxUCalcAdvanced.Location = New System.Drawing.Point(344, 12)
        Me.PictBoxUCalcAdvanced.Name = "PictBoxUCalcAdvanced"
        Me.PictBoxUCalcAdvanced.Size = New System.Drawing.Size(105, 21)
        Me.PictBoxUCalcAdvanced.TabIndex = 48
        Me.PictBoxUCalcAdvanced.TabStop = False
        Me.PictBoxUCalcAdvanced.Visible = False
        '
        'PictBoxChangeKeyboardColor
        '
        Me.PictBoxChangeKeyboardColor.Image = CType(resources.GetObject("PictBoxChangeKeyboardColor.Image"), System.Drawing.Image)
        Me.PictBoxChangeKeyboardColor.Location = New System.Drawing.Point(223, 655)
        Me.PictBoxChangeKeyboardColor.Name = "PictBoxChangeKeyboardColor"
        Me.PictBoxChangeKeyboardColor.Size = New System.Drawing.Size(47, 17)
        Me.PictBoxChangeKeyboardColor.TabIndex = 49
        Me.PictBoxChangeKeyboardColor.TabStop = False
        '
        'PictBoxHelp
        '
        Me.PictBoxHelp.Image = CType(resources.GetObject("PictBoxHelp.Image"), System.Drawing.Image)
        Me.PictBoxHelp.Location = New System.Drawing.Point(344, 37)
        Me.PictBoxHelp.Name = "PictBoxHelp"
        Me.PictBoxHelp.Size = New System.Drawing.Size(45, 31)
        Me.PictBoxHelp.TabIndex = 50
        Me.PictBoxHelp.TabStop = False
        '
        'PictureBoxWWW
        '
        Me.PictureBoxWWW.Image = CType(resources.GetObject("PictureBoxWWW.Image"), System.Drawing.Image)
        Me.PictureBoxWWW.Location = New System.Drawing.Point(395, 37)
        Me.PictureBoxWWW.Name = "PictureBoxWWW"
        Me.PictureBoxWWW.Size = New System.Drawing.Size(54, 32)
        Me.PictureBoxWWW.TabIndex = 51
        Me.PictureBoxWWW.TabStop = False
        '
        'PictBoxUCalLogo
        '
        Me.PictBoxUCalLogo.ErrorImage = Nothing
        Me.PictBoxUCalLogo.Image = CType(resources.GetObject("PictBoxUCalLogo.Image"), System.Drawing.Image)
        Me.PictBoxUCalLogo.InitialImage = Nothing
        Me.PictBoxUCalLogo.Location = New System.Drawing.Point(222, 0)
        Me.PictBoxUCalLogo.Name = "PictBoxUCalLogo"
        Me.PictBoxUCalLogo.Size = New System.Drawing.Size(49, 11)
        Me.PictBoxUCalLogo.TabIndex = 5
        Me.PictBoxUCalLogo.TabStop = False
        '
        'jalvoliaForm
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 13)
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.BackgroundImage = My.Resources.Resources.jalvolia
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1072, 706)
        Me.Controls.Add(Me.PictureBoxWWW)
        Me.Controls.Add(Me.PictBoxHelp)
        Me.Controls.Add(Me.PictBoxChangeKeyboardColor)
        Me.Controls.Add(Me.PictBoxUCalcAdvanced)
        Me.Controls.Add(Me.PictBoxUCalcDemo1)
        Me.Controls.Add(Me.ButtonSpecial)
        Me.Controls.Add(Me.PictBoxUCalcDemo)
        Me.Controls.Add(Me.PictureBoxSwitchViews)
        Me.Controls.Add(Me.PictureBoxViewFlags)
        Me.Controls.Add(Me.panelCalculator)
        Me.Controls.Add(Me.GroupBoxFlags)
        Me.Controls.Add(Me.GroupBoxDebug)
        Me.Controls.Add(Me.panelProject)
        Me.Controls.Add(Me.StatusBarJalvoLia)
        Me.Controls.Add(Me.panelVarDisplay)
        Me.Controls.Add(Me.PictBoxColorEnabled)
        Me.Controls.Add(Me.PictBoxColorDisabled)
        Me.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(300, 60)
        Me.Menu = Me.MainMenuJalvoLia
        Me.MinimumSize = New System.Drawing.Size(1022, 732)
        Me.Name = "jalvoliaForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "UCalc User-RPL Programmer"
        Me.panelVarDisplay.ResumeLayout(False)
        CType(Me.StatusBarPanelRunningState, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanelCurrentHPDirectory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanelCurrentVar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanelWaitStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanelKeyCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanelNumOfProjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelProject.ResumeLayout(False)
        Me.GroupBoxTools.ResumeLayout(False)
        CType(Me.PictureBoxToolLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxRemoveCurrentProject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxPurgeVars, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxReloadCurrentProject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxClearStack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxEvalTopObject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictBoxGrobDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxEval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxDebug.ResumeLayout(False)
        CType(Me.PictureBoxEnableHalts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxViewLocVar_Stack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxRemoveAllHalts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxDebugLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxHalt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKill, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxCont, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxSSTDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxSSTNoDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxDBug, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxFlags.ResumeLayout(False)
        Me.GroupBoxFlags.PerformLayout()
        CType(Me.PictureBoxClearAllFlags, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFlagsStopView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFlagsRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFlagsLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelCalculator.ResumeLayout(False)
        Me.panelCalc1.ResumeLayout(False)
        CType(Me.PictureBoxKeyRight_50g, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyLeft_50g, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelCalc.ResumeLayout(False)
        CType(Me.PictBoxLiteEditonScreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictBoxGrobDisplayNoDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyEnter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyQ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeySpace, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKey0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyON, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyADD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKey3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyArrowDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxZ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKey2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyArrowRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyAlpha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKey1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyArrowUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKey7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyArrowLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKey8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyMINUS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKey9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKey6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyJ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyMULT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKey5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKey4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxKeyH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictBoxColorEnabled, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxViewFlags, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxSwitchViews, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictBoxColorDisabled, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictBoxUCalcDemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictBoxUCalcDemo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictBoxUCalcAdvanced, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictBoxChangeKeyboardColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictBoxHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxWWW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictBoxUCalLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
