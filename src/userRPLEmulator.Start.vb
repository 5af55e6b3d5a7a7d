' Starts the emulator and holds its shared start-up state: Main builds every form and global
' through InitEmulator and CreateFormsAndGlobals, then blocks in the modal intro dialog. The
' command table built here is three parallel arrays sorted by name plus two sorted keyword lists,
' and getTokenObjType binary-searches it to classify each source token. User and system flags are
' kept as 64-bit words in gUserRPLFlags and gSystemRPLFlags, with a negative flag number selecting
' the system set. setRPLFlag and getRPLFlag address those words, and the flag panel is redrawn
' through updateFlagDisplay and updateRangeOfFlags. doEval wraps one evaluation, locking the
' window while it runs, and getDirObj walks the directory tree view by path tokens to reach a
' directory object.
Option Strict Off
Option Explicit On

Partial Module userRPLEmulator

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Global settings
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Global objects
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '  Global variables

    'Global constants

    ' Main Entry Point 
    ' main() inits things 
    <STAThread()> _
    Public Sub Main()
        ' Builds the forms before anything below uses jalvoliaIntrofrm.
        InitEmulator()
        '###################################################
        ' Sets the intro form
        '###################################################
        ' The intro timer hands the splash over to the main window once this is set.
        gIntroTimer = True
        ' ShowDialog is modal, so Main stays here until the intro form closes and then returns.
        jalvoliaIntrofrm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Everything Main does before it shows the splash.
    ''' </summary>
    Sub InitEmulator()
        ' Has to come first: every jalvoliafrm and jalvoliaPreferencefrm access below needs the
        ' forms it creates, and the last steps use the arrays it sizes.
        CreateFormsAndGlobals()
        ' Seeds the VB Rnd generator from the system timer, so random values differ from run to
        ' run.
        Randomize()

        apploc = System.Reflection.Assembly.GetExecutingAssembly.Location
        ' Mid is 1-based. For "C:\a\b.exe", the last "\" or "/" is at 4, start_pos is 6, and Mid(…, 1, 4)
        ' yields "C:\a", the folder without a trailing backslash.
        Dim start_pos As Integer = apploc.LastIndexOfAny("\/".ToCharArray()) + 2
        apploc = Mid(apploc, 1, start_pos - 2)

        '###################################
        ''''''''''''''''''''' INIT
        'Set up main TreeView
        '###################################
        jalvoliafrm.treeViewHomeDirectory.PathSeparator = " "
        ' Both tree views use a space as separator, so the FullPath of a node X under HOME reads
        ' "HOME X" rather than "HOME\X".
        jalvoliaPreferencefrm.TreeViewStartUp.PathSeparator = " "

        '###################################
        'Set up the main picture
        '###################################
        jalvoliafrm.pictBoxGrobDisplay.Image = grobSpaceBitMap

        ' The display box and its no-display twin get the same background, so switching between
        ' them keeps the screen colour.
        jalvoliafrm.pictBoxGrobDisplay.BackColor = System.Drawing.Color.FromArgb(203, 218, 184)
        jalvoliafrm.PictBoxGrobDisplayNoDisplay.BackColor = System.Drawing.Color.FromArgb(203, 218, 184)

        ' The first demo picture and its menu item are shown in both editions; the block below
        ' adds only the controls for one edition.
        jalvoliafrm.PictBoxUCalcDemo1.Enabled = True
        jalvoliafrm.PictBoxUCalcDemo1.Visible = True
        jalvoliafrm.MenuItemViewAdvancedEditionDemo.Enabled = True
        jalvoliafrm.MenuItemViewAdvancedEditionDemo.Visible = True

        ' Lite edition: the preview picture and menu are offered, the lite screen marker is shown,
        ' and the start-up configuration options in the preferences stay disabled.
        If Not gAdvancedVersion Then

            jalvoliafrm.PictBoxUCalcDemo.Enabled = True
            jalvoliafrm.PictBoxUCalcDemo.Visible = True
            jalvoliafrm.MenuItemPreviewAdvancedEdition.Enabled = True
            jalvoliafrm.MenuItemPreviewAdvancedEdition.Visible = True

            jalvoliafrm.PictBoxLiteEditonScreen.Visible = True

            jalvoliaPreferencefrm.PanelStartUpConfiguration1.Enabled = False
            jalvoliaPreferencefrm.CheckBoxEnableStartUpConfiguration.Enabled = False
            jalvoliaPreferencefrm.CheckBoxStartUpDisplayView.Enabled = False
            jalvoliaPreferencefrm.CheckBoxStartUpExitOption.Enabled = False

        Else
            ' The advanced edition shows only its own picture here and leaves the start-up options
            ' enabled.
            jalvoliafrm.PictBoxUCalcAdvanced.Enabled = True
            jalvoliafrm.PictBoxUCalcAdvanced.Visible = True
        End If

        '###################################
        'Which decimal symbols
        '###################################

        If Not (IsNumeric("123.45")) Then
            'decimal symbol is commas
            msFrameWorkUseComma = True
        Else
            'decimal symbol is periods
            msFrameWorkUseComma = False
        End If

        '########################################
        ' Set Flags
        '##################################
        Init_Flags_Display()
        '###################################################
        ' Inits the Display Table
        '###################################################
        get_char_file()
        '###################################################
        ' Sets up the Home View Nodes
        '###################################################
        SetUpHomeDirViewNodes()
        GetApplicationInfo()
        ' Runs after Init_Flags_Display and the form set-up, because it reads the flag combo box
        ' and radio buttons to draw the current range.
        updateRangeOfFlags()
        ' Last step: it fills the 50-slot array sized in CreateFormsAndGlobals and hides those
        ' labels.
        SetUpKeyLabelsLabelControls()
    End Sub

    ''' <summary>
    ''' Creates the forms and the globals that the start and the jobs use.
    ''' </summary>
    Sub CreateFormsAndGlobals()
        ' These start empty. doEval clears keyEntryQueue before each run and reads
        ' progObjStack.Count after it.
        rpnStack = New Stack
        progStack = New Stack
        progObjStack = New Stack
        keyEntryQueue = New Queue
        ' TYPE numbers of the USER_RPL_*_TYPE codes 0 to 14
        userRPLVarType = New Integer() {8, 5, 11, 0, 2, 3, 6, 7, 10, 15, 28, -1, 18, 19, 12}
        ' Each element holds 64 flags, so these arrays cover flags 1 to 64 times their length;
        ' setRPLFlag shows the bit layout.
        ReDim gUserRPLFlags(NUM_64PER_FOR_USER_FLAGS - 1)
        ReDim gSystemRPLFlags(NUM_64PER_FOR_SYSTEM_FLAGS - 1)
        ' An upper bound of 49 gives 50 slots, one for each key label assigned in
        ' SetUpKeyLabelsLabelControls.
        ReDim keyLabelsLabelControls(49)
        ' The home directory plus one directory per port; getDirObj picks among them by the first
        ' path token.
        homeDir = New userRPL_Directory
        g0IRAMDir = New userRPL_Directory
        g1ERAMDir = New userRPL_Directory
        g2FlashDir = New userRPL_Directory
        g3SDDir = New userRPL_Directory
        gGeneratedGlobalVarList = New userRPL_Directory
        ' The error number starts at 0 and the error message as an empty string.
        gERRN = New userRPL_Binary(0UL)
        gERRM = New userRPL_String("", "")
        jalvoliaToolTip = New ToolTip
        jalvoliafrm = New jalvoliaForm
        ' With KeyPreview on, the form receives key events before the focused control does.
        jalvoliafrm.KeyPreview = True
        ' The window opens in its full view, with the project panel shown.
        gFullView = True
        ' HALTs start enabled, as the Debug menu's Disable All HALTs item says
        gHaltEnabled = True
        varTabFont = jalvoliafrm.tabVarDisplay.Font
        ' Default colours, as Restore Default in the preferences sets them
        g49gPlusKeyBoardColor = jalvoliafrm.panelCalc1.BackColor
        backGroundColor = Color.Silver
        backGroundKeyboardColor = g49gPlusKeyBoardColor
        varEditorColor = Color.Black
        gOnStartHpDirObj = ""
        ' No web address is known for the program; it points at this machine.
        wwwSite = "http://localhost/"
        jalvoliaIntrofrm = New jalvoliaintro
        ' The intro and about boxes are two separate instances of the same form class.
        jalvoliaAboutfrm = New jalvoliaintro
        jalvoliaProjectManagerfrm = New ProjectManagerForm
        jalvoliaHPDirectoryInputfrm = New hpDirectoryInputForm
        jalvoliaPreferencefrm = New preferenceForm
        jalvoliaRegisterfrm = New jalvoliaregister
        ' Called last; it touches no form, only the command arrays and keyword lists.
        SetUpCommandTable()
    End Sub

    ''' <summary>
    ''' Fills the built-in command table (names as typed in a source file, 1 for a built-in
    ''' function or 2 for a command, and the function that runs it) and the structure keywords,
    ''' each sorted for Array.BinarySearch.
    ''' </summary>
    Sub SetUpCommandTable()
        ' Reset so that AddBuiltin fills from slot 0 again if the table is rebuilt.
        builtinCount = 0
        ' An upper bound of 148 gives 149 slots, exactly the number of AddBuiltin calls below.
        ' Adding a command means raising all three bounds, or AddBuiltin throws
        ' IndexOutOfRangeException.
        ReDim hp4xcmdlst(148)
        ReDim hp4xcmdtypelst(148)
        ReDim cmdFuncs(148)
        ' Entries may go in any order because the sorts at the end reorder them; each call keeps
        ' name, kind and handler at the same index.
        AddBuiltin("ABS", 1, AddressOf userRPLCmdFuncABS)
        AddBuiltin("ACOS", 1, AddressOf userRPLCmdFuncACOS)
        AddBuiltin("+", 1, AddressOf userRPLCmdFuncADD)
        AddBuiltin("ALOG", 1, AddressOf userRPLCmdFuncALOG)
        AddBuiltin("AND", 1, AddressOf userRPLCmdFuncAND)
        AddBuiltin("ARRY\->", 2, AddressOf userRPLCmdFuncARRY_TO)
        AddBuiltin("ASIN", 1, AddressOf userRPLCmdFuncASIN)
        AddBuiltin("ATAN", 1, AddressOf userRPLCmdFuncATAN)
        AddBuiltin("BEEP", 2, AddressOf userRPLCmdFuncBEEP)
        AddBuiltin("BLANK", 2, AddressOf userRPLCmdFuncBLANK)
        AddBuiltin("BOX", 2, AddressOf userRPLCmdFuncBOXDummy)
        AddBuiltin("BYTES", 2, AddressOf userRPLCmdFuncBYTES)
        AddBuiltin("B\->R", 2, AddressOf userRPLCmdFuncB_R)
        AddBuiltin("CEIL", 1, AddressOf userRPLCmdFuncCEIL)
        AddBuiltin("CHR", 2, AddressOf userRPLCmdFuncCHR)
        AddBuiltin("COS", 1, AddressOf userRPLCmdFuncCOS)
        AddBuiltin("CRDIR", 2, AddressOf userRPLCmdFuncCRDIR)
        AddBuiltin("DATE", 2, AddressOf userRPLCmdFuncDATE)
        AddBuiltin("DATE+", 2, AddressOf userRPLCmdFuncDATE_ADD)
        AddBuiltin("DDAYS", 2, AddressOf userRPLCmdFuncDDAYS)
        AddBuiltin("DECR", 2, AddressOf userRPLCmdFuncDECR)
        AddBuiltin("DEPTH", 2, AddressOf userRPLCmdFuncDEPTH)
        AddBuiltin("/", 1, AddressOf userRPLCmdFuncDIV)
        AddBuiltin("DOERR", 2, AddressOf userRPLCmdFuncDOERR)
        AddBuiltin("DROP", 2, AddressOf userRPLCmdFuncDROP)
        AddBuiltin("DROP2", 2, AddressOf userRPLCmdFuncDROP2)
        AddBuiltin("DROPN", 2, AddressOf userRPLCmdFuncDROPN)
        AddBuiltin("DUP", 2, AddressOf userRPLCmdFuncDUP)
        AddBuiltin("DUP2", 2, AddressOf userRPLCmdFuncDUP2)
        AddBuiltin("DUPN", 2, AddressOf userRPLCmdFuncDUPN)
        AddBuiltin("ERASE", 2, AddressOf userRPLCmdFuncERASE)
        AddBuiltin("ERR0", 2, AddressOf userRPLCmdFuncERR0)
        AddBuiltin("ERRM", 2, AddressOf userRPLCmdFuncERRM)
        AddBuiltin("ERRN", 2, AddressOf userRPLCmdFuncERRN)
        AddBuiltin("EVAL", 2, AddressOf userRPLCmdFuncEVAL)
        AddBuiltin("EXP", 1, AddressOf userRPLCmdFuncEXP)
        AddBuiltin("==", 1, AddressOf userRPLCmdFuncEqual)
        AddBuiltin("FC?", 2, AddressOf userRPLCmdFuncFCQ)
        AddBuiltin("FC?C", 2, AddressOf userRPLCmdFuncFCQC)
        AddBuiltin("FINDALARM", 2, AddressOf userRPLCmdFuncFINDALARM)
        AddBuiltin("FLOOR", 1, AddressOf userRPLCmdFuncFLOOR)
        AddBuiltin("FP", 1, AddressOf userRPLCmdFuncFP)
        AddBuiltin("FS?", 2, AddressOf userRPLCmdFuncFSQ)
        AddBuiltin("FS?C", 2, AddressOf userRPLCmdFuncFSQC)
        AddBuiltin("CF", 2, AddressOf userRPLCmdfuncCF)
        AddBuiltin("GET", 2, AddressOf userRPLCmdFuncGET)
        AddBuiltin("GETI", 2, AddressOf userRPLCmdFuncGETI)
        AddBuiltin("GOR", 2, AddressOf userRPLCmdFuncGOR)
        AddBuiltin("GROB", 2, AddressOf userRPLCmdFuncGROB)
        AddBuiltin("GXOR", 2, AddressOf userRPLCmdFuncGXOR)
        AddBuiltin(">", 1, AddressOf userRPLCmdFuncGreaterThan)
        AddBuiltin("\>=", 1, AddressOf userRPLCmdFuncGreaterThanOrEqual)
        AddBuiltin("HALT", 2, AddressOf userRPLCmdFuncHALTDummy)
        AddBuiltin("HMS-", 1, AddressOf userRPLCmdFuncHMSMinus)
        AddBuiltin("HMS+", 1, AddressOf userRPLCmdFuncHMSPlus)
        AddBuiltin("HMS\->", 1, AddressOf userRPLCmdFuncHMSTo)
        AddBuiltin("HOME", 2, AddressOf userRPLCmdFuncHOME)
        AddBuiltin("IFT", 2, AddressOf userRPLCmdFuncIFT)
        AddBuiltin("IFTE", 1, AddressOf userRPLCmdFuncIFTE)
        AddBuiltin("IM", 1, AddressOf userRPLCmdFuncIM)
        AddBuiltin("INCR", 2, AddressOf userRPLCmdFuncINCR)
        AddBuiltin("INPUT", 2, AddressOf userRPLCmdFuncINPUT)
        AddBuiltin("INV", 1, AddressOf userRPLCmdFuncINV)
        AddBuiltin("IP", 1, AddressOf userRPLCmdFuncIP)
        AddBuiltin("KEY", 2, AddressOf userRPLCmdFuncKEYDummy)
        AddBuiltin("LINE", 2, AddressOf userRPLCmdFuncLINEDummy)
        AddBuiltin("LIST\->", 2, AddressOf userRPLCmdFuncLIST_TO)
        AddBuiltin("LN", 1, AddressOf userRPLCmdFuncLN)
        AddBuiltin("LOG", 1, AddressOf userRPLCmdFuncLOG)
        AddBuiltin("<", 1, AddressOf userRPLCmdFuncLessThan)
        AddBuiltin("\<=", 1, AddressOf userRPLCmdFuncLessThanOrEqual)
        AddBuiltin("MEM", 2, AddressOf userRPLCmdFuncMEM)
        AddBuiltin("MIN", 1, AddressOf userRPLCmdFuncMIN)
        AddBuiltin("MOD", 1, AddressOf userRPLCmdFuncMOD)
        AddBuiltin("*", 1, AddressOf userRPLCmdFuncMULT)
        AddBuiltin("NEG", 1, AddressOf userRPLCmdFuncNEG)
        AddBuiltin("NOT", 1, AddressOf userRPLCmdFuncNOT)
        AddBuiltin("NUM", 2, AddressOf userRPLCmdFuncNUM)
        AddBuiltin("\=/", 1, AddressOf userRPLCmdFuncNotEqual)
        AddBuiltin("OBJ\->", 2, AddressOf userRPLCmdFuncOBJ_TO)
        AddBuiltin("OFF", 2, AddressOf userRPLCmdFuncOFF)
        AddBuiltin("OR", 1, AddressOf userRPLCmdFuncOR)
        AddBuiltin("OVER", 2, AddressOf userRPLCmdFuncOVER)
        AddBuiltin("PATH", 2, AddressOf userRPLCmdFuncPATH)
        AddBuiltin("PDIM", 2, AddressOf userRPLCmdFuncPDIM)
        AddBuiltin("%", 1, AddressOf userRPLCmdFuncPERCENT)
        AddBuiltin("%CH", 1, AddressOf userRPLCmdFuncPERCENT_CHANGE)
        AddBuiltin("%T", 1, AddressOf userRPLCmdFuncPERCENT_TOTAL)
        AddBuiltin("PGDIR", 2, AddressOf userRPLCmdFuncPGDIR)
        AddBuiltin("PICK", 2, AddressOf userRPLCmdFuncPICK)
        AddBuiltin("PICT", 2, AddressOf userRPLCmdFuncPICTDummy)
        AddBuiltin("PIX?", 2, AddressOf userRPLCmdFuncPIX)
        AddBuiltin("PIXOFF", 2, AddressOf userRPLCmdFuncPIXOFFDummy)
        AddBuiltin("PIXON", 2, AddressOf userRPLCmdFuncPIXONDummy)
        AddBuiltin("POS", 2, AddressOf userRPLCmdFuncPOS)
        AddBuiltin("^", 1, AddressOf userRPLCmdFuncPOW)
        AddBuiltin("PURGE", 2, AddressOf userRPLCmdFuncPURGE)
        AddBuiltin("PUT", 2, AddressOf userRPLCmdFuncPUT)
        AddBuiltin("PUTI", 2, AddressOf userRPLCmdFuncPUTI)
        AddBuiltin("PVIEW", 2, AddressOf userRPLCmdFuncPVIEW)
        AddBuiltin("RAND", 2, AddressOf userRPLCmdFuncRAND)
        AddBuiltin("RCL", 2, AddressOf userRPLCmdFuncRCL)
        AddBuiltin("RCLALARM", 2, AddressOf userRPLCmdFuncRCLALARM)
        AddBuiltin("RCLF", 2, AddressOf userRPLCmdFuncRCLF)
        AddBuiltin("RDZ", 2, AddressOf userRPLCmdFuncRDZ)
        AddBuiltin("REPL", 2, AddressOf userRPLCmdFuncREPL)
        AddBuiltin("RND", 1, AddressOf userRPLCmdFuncRND)
        AddBuiltin("ROLL", 2, AddressOf userRPLCmdFuncROLL)
        AddBuiltin("ROLLD", 2, AddressOf userRPLCmdFuncROLLD)
        AddBuiltin("ROT", 2, AddressOf userRPLCmdFuncROT)
        AddBuiltin("R\->B", 2, AddressOf userRPLCmdFuncR_B)
        AddBuiltin("SAME", 2, AddressOf userRPLCmdFuncSAME)
        AddBuiltin("SF", 2, AddressOf userRPLCmdFuncSF)
        AddBuiltin("SIGN", 1, AddressOf userRPLCmdFuncSIGN)
        AddBuiltin("SIN", 1, AddressOf userRPLCmdFuncSIN)
        AddBuiltin("SIZE", 2, AddressOf userRPLCmdFuncSIZE)
        AddBuiltin("SQ", 1, AddressOf userRPLCmdFuncSQ)
        AddBuiltin("STO", 2, AddressOf userRPLCmdFuncSTO)
        AddBuiltin("STO+", 2, AddressOf userRPLCmdFuncSTOADD)
        AddBuiltin("STOALARM", 2, AddressOf userRPLCmdFuncSTOALARM)
        AddBuiltin("STO/", 2, AddressOf userRPLCmdFuncSTODIV)
        AddBuiltin("STOF", 2, AddressOf userRPLCmdFuncSTOF)
        AddBuiltin("STO*", 2, AddressOf userRPLCmdFuncSTOMULT)
        AddBuiltin("STO-", 2, AddressOf userRPLCmdFuncSTOSUBT)
        AddBuiltin("STR\->", 2, AddressOf userRPLCmdFuncSTR_TO)
        AddBuiltin("SUB", 2, AddressOf userRPLCmdFuncSUBDummy)
        AddBuiltin("-", 1, AddressOf userRPLCmdFuncSUBT)
        AddBuiltin("SWAP", 2, AddressOf userRPLCmdFuncSWAP)
        AddBuiltin("\v/", 1, AddressOf userRPLCmdFuncSquareRoot)
        AddBuiltin("TAN", 1, AddressOf userRPLCmdFuncTAN)
        AddBuiltin("TICKS", 2, AddressOf userRPLCmdFuncTICKS)
        AddBuiltin("TIME", 2, AddressOf userRPLCmdFuncTIME)
        AddBuiltin("TLINE", 2, AddressOf userRPLCmdFuncTLINEDummy)
        AddBuiltin("\->LIST", 2, AddressOf userRPLCmdFuncTO_LIST)
        AddBuiltin("\->STR", 2, AddressOf userRPLCmdFuncTO_STRING)
        AddBuiltin("\->TAG", 2, AddressOf userRPLCmdFuncTO_TAG)
        AddBuiltin("TVARS", 2, AddressOf userRPLCmdFuncTVARS)
        AddBuiltin("TYPE", 2, AddressOf userRPLCmdFuncTYPE)
        AddBuiltin("\->GROB", 2, AddressOf userRPLCmdFuncToGROB)
        AddBuiltin("\->HMS", 1, AddressOf userRPLCmdFuncToHMS)
        AddBuiltin("UPDIR", 2, AddressOf userRPLCmdFuncUPDIR)
        AddBuiltin("VARS", 2, AddressOf userRPLCmdFuncVARS)
        AddBuiltin("VTYPE", 2, AddressOf userRPLCmdFuncVTYPE)
        AddBuiltin("WAIT", 2, AddressOf userRPLCmdFuncWAITDummy)
        AddBuiltin("XOR", 1, AddressOf userRPLCmdFuncXOR)
        AddBuiltin("ZCOLOR", 2, AddressOf userRPLCmdFuncZCOLOR)
        AddBuiltin("ZKEYLABELS", 2, AddressOf userRPLCmdFuncZKEYLABELS)
        AddBuiltin("ZKEYLABELSOFF", 2, AddressOf userRPLCmdFuncZKEYLABELSOFF)
        AddBuiltin("ZRANDOMCOLOR", 2, AddressOf userRPLCmdFuncZRANDOMCOLOR)
        ' The same names sort the types and then the functions into the same order
        Array.Sort(CType(hp4xcmdlst.Clone(), String()), hp4xcmdtypelst)
        Array.Sort(hp4xcmdlst, cmdFuncs)
        ' These are the opening keywords, for which getTokenObjType returns 0; the closing and
        ' middle keywords in prgkeywords2 give -1.
        prgkeywords = New String() {"\<<", "\->", "IF", "IFERR", "CASE", "START", "FOR", "DO", "WHILE"}
        prgkeywords2 = New String() {"THEN", "ELSE", "END", "NEXT", "STEP", "UNTIL", "REPEAT"}
        ' Sorted with the default comparer, the same one Array.BinarySearch uses in
        ' getTokenObjType; an unsorted list would make the search miss entries.
        Array.Sort(prgkeywords)
        Array.Sort(prgkeywords2)
    End Sub

    ''' <summary>
    ''' Next free slot in the three command arrays; SetUpCommandTable resets it to 0.
    ''' </summary>
    Private builtinCount As Integer

    ''' <summary>
    ''' Stores one command at builtinCount in all three arrays and advances the counter. It has no
    ''' bound check of its own.
    ''' </summary>
    Private Sub AddBuiltin(ByVal name As String, ByVal type As Integer, ByVal func As userRPLCmd)
        hp4xcmdlst(builtinCount) = name
        hp4xcmdtypelst(builtinCount) = type
        cmdFuncs(builtinCount) = func
        builtinCount += 1
    End Sub

    ''' <summary>
    ''' Fills keyLabelsLabelControls in keypad order: letters A to P, Del, Q to Z, ALPHA, then
    ''' digits, operators, SPACE, ENTER and the arrows. A position in the array therefore stands for
    ''' one key's label.
    ''' </summary>
    Sub SetUpKeyLabelsLabelControls()
        keyLabelsLabelControls(0) = jalvoliafrm.keyLabel_A
        keyLabelsLabelControls(1) = jalvoliafrm.keyLabel_B
        keyLabelsLabelControls(2) = jalvoliafrm.keyLabel_C
        keyLabelsLabelControls(3) = jalvoliafrm.keyLabel_D
        keyLabelsLabelControls(4) = jalvoliafrm.keyLabel_E
        keyLabelsLabelControls(5) = jalvoliafrm.keyLabel_F
        keyLabelsLabelControls(6) = jalvoliafrm.keyLabel_G
        keyLabelsLabelControls(7) = jalvoliafrm.keyLabel_H
        keyLabelsLabelControls(8) = jalvoliafrm.keyLabel_I
        keyLabelsLabelControls(9) = jalvoliafrm.keyLabel_J
        keyLabelsLabelControls(10) = jalvoliafrm.keyLabel_K
        keyLabelsLabelControls(11) = jalvoliafrm.keyLabel_L
        keyLabelsLabelControls(12) = jalvoliafrm.keyLabel_M
        keyLabelsLabelControls(13) = jalvoliafrm.keyLabel_N
        keyLabelsLabelControls(14) = jalvoliafrm.keyLabel_O
        keyLabelsLabelControls(15) = jalvoliafrm.keyLabel_P
        keyLabelsLabelControls(16) = jalvoliafrm.keyLabel_Del
        keyLabelsLabelControls(17) = jalvoliafrm.keyLabel_Q
        keyLabelsLabelControls(18) = jalvoliafrm.keyLabel_R
        keyLabelsLabelControls(19) = jalvoliafrm.keyLabel_S
        keyLabelsLabelControls(20) = jalvoliafrm.keyLabel_T
        keyLabelsLabelControls(21) = jalvoliafrm.keyLabel_U
        keyLabelsLabelControls(22) = jalvoliafrm.keyLabel_V
        keyLabelsLabelControls(23) = jalvoliafrm.keyLabel_W
        keyLabelsLabelControls(24) = jalvoliafrm.keyLabel_X
        keyLabelsLabelControls(25) = jalvoliafrm.keyLabel_Y
        keyLabelsLabelControls(26) = jalvoliafrm.keyLabel_Z
        keyLabelsLabelControls(27) = jalvoliafrm.keyLabel_ALPHA
        keyLabelsLabelControls(28) = jalvoliafrm.keyLabel_7
        keyLabelsLabelControls(29) = jalvoliafrm.keyLabel_8
        keyLabelsLabelControls(30) = jalvoliafrm.keyLabel_9
        keyLabelsLabelControls(31) = jalvoliafrm.keyLabel_MULT
        keyLabelsLabelControls(32) = jalvoliafrm.keyLabel_LEFT
        keyLabelsLabelControls(33) = jalvoliafrm.keyLabel_4
        keyLabelsLabelControls(34) = jalvoliafrm.keyLabel_5
        keyLabelsLabelControls(35) = jalvoliafrm.keyLabel_6
        keyLabelsLabelControls(36) = jalvoliafrm.keyLabel_MINUS
        keyLabelsLabelControls(37) = jalvoliafrm.keyLabel_RIGHT
        keyLabelsLabelControls(38) = jalvoliafrm.keyLabel_1
        keyLabelsLabelControls(39) = jalvoliafrm.keyLabel_2
        keyLabelsLabelControls(40) = jalvoliafrm.keyLabel_3
        keyLabelsLabelControls(41) = jalvoliafrm.keyLabel_PLUS
        keyLabelsLabelControls(42) = jalvoliafrm.keyLabel_0
        keyLabelsLabelControls(43) = jalvoliafrm.keyLabel_PERIOD
        keyLabelsLabelControls(44) = jalvoliafrm.keyLabel_SPACE
        keyLabelsLabelControls(45) = jalvoliafrm.keyLabel_ENTER
        keyLabelsLabelControls(46) = jalvoliafrm.keyLabel_Up
        keyLabelsLabelControls(47) = jalvoliafrm.keyLabel_Left2
        keyLabelsLabelControls(48) = jalvoliafrm.keyLabel_Right2
        keyLabelsLabelControls(49) = jalvoliafrm.keyLabel_Down

        ' Every key label starts hidden. The bound 49 must match the ReDim in
        ' CreateFormsAndGlobals.
        For i As Integer = 0 To 49
            keyLabelsLabelControls(i).Visible = False
        Next

    End Sub
    ''' <summary>
    ''' Loads the program stored in the file demo beside the executable and evaluates it in demo
    ''' mode through doEval, like a normal run.
    ''' </summary>
    Sub runAdvancedEditionDemo()

        Dim start_pos As Integer
        Dim cwd As String

        Dim RPLProgramObj As userRPL_Program
        Dim dummyString As Object
        Dim tmpP As Integer
        Dim retVal As Integer

        cwd = System.Reflection.Assembly.GetExecutingAssembly.Location 'gets the current path of the application

        ' The edition in use before the demo is kept here, because gAdvancedVersion is set to True
        ' further down and is not set back at the end.
        gRunDemoInAdvancedMode = gAdvancedVersion

        gDemoMode = True

        ' Switches the view for demo mode; the failure path below calls it again with gDemoMode
        ' False to switch back.
        processSwitchViews()

        ' This is the same folder computation as apploc in InitEmulator. It gives the folder
        ' without a trailing backslash, which is why "\demo" is appended.
        start_pos = cwd.LastIndexOfAny("\/".ToCharArray()) + 2 'this is to get the app executable
        cwd = Mid(cwd, 1, start_pos - 2)

        jalvoliafrm.Cursor = Cursors.WaitCursor
        ' Only a 0 result counts as success; the object that was read is then taken from
        ' dummyString.
        retVal = processVarFromFile(dummyString, cwd & "\demo")
        jalvoliafrm.Cursor = Cursors.Arrow

        ' A demo that cannot be read ends here, and the view switched above is switched back.
        If retVal <> 0 Then
            gDemoMode = False
            processSwitchViews()
            Exit Sub
        End If

        ' Kept as a typed reference so that destroy can be called on it after the run.
        RPLProgramObj = CType(dummyString, userRPL_Program)

        gAdvancedVersion = True
        ' doEval evaluates only when evalState is 1, so the current state is saved, forced to 1
        ' for this run and restored afterwards.
        tmpP = evalState
        evalState = 1

        setDisplayMode()

        Call doEval(dummyString)

        evalState = tmpP

        RPLProgramObj.destroy()

    End Sub

    ''' <summary>
    ''' Opens a web address in the browser. Where none can be started, it says so and the program
    ''' goes on, as Help does for a missing help file.
    ''' </summary>
    Sub openWebAddress(ByVal address As String)
        Try
            Process.Start(address)
        Catch
            MessageBox.Show("No web browser could be started to open " & address, "World Wide Web", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs one evaluation with the window locked, and does nothing unless evalState is 1 and
    ''' dbugState is not 2. When prgObj is Nothing, evalVar is called with False and no object;
    ''' otherwise prgObj itself is evaluated.
    ''' </summary>
    Sub doEval(ByVal prgObj As Object)
        If evalState = 1 And Not dbugState = 2 Then

            jalvoliafrm.GroupBoxDebug.Enabled = False
            jalvoliafrm.GroupBoxTools.Enabled = False
            jalvoliafrm.MenuItemDebug.Enabled = False
            jalvoliafrm.MenuItemFile.Enabled = False
            jalvoliafrm.MenuItemTool.Enabled = False
            jalvoliafrm.PictureBoxReloadCurrentProject.Enabled = False
            jalvoliafrm.panelVarDisplay.Visible = False
            jalvoliafrm.treeViewHomeDirectory.Visible = False
            jalvoliafrm.PictureBoxDBug.Enabled = False
            jalvoliafrm.MenuItemDebug.Enabled = False

            ' Keys queued before this run are dropped and the key count display is refreshed. The
            ' calculator panel is enabled so the program can take input.
            keyEntryQueue.Clear()
            updateKeyCount()
            jalvoliafrm.panelCalc1.Enabled = True

            ' Set to 2 for the run; it goes back to 1 below only when progObjStack is empty.
            Call SetEvalState(2)

            ' Each run starts with no ON press recorded.
            gONPressed = False

            If prgObj Is Nothing Then
                Call evalVar(False, Nothing)
            Else
                evalVar(True, prgObj)
            End If

            ' An empty progObjStack means no program is left suspended, and only then are the
            ' menus and debug controls enabled again. Otherwise the window stays locked and state
            ' 2 stays in force.
            If progObjStack.Count = 0 Then
                Call SetEvalState(1)

                jalvoliafrm.GroupBoxDebug.Enabled = True 'enables debug group box
                jalvoliafrm.GroupBoxTools.Enabled = True 'enables tools group box
                jalvoliafrm.MenuItemDebug.Enabled = True 'enables debug menu
                jalvoliafrm.MenuItemFile.Enabled = True
                jalvoliafrm.MenuItemTool.Enabled = True
                jalvoliafrm.PictureBoxDBug.Enabled = True 'enables bug
                jalvoliafrm.MenuItemDebug.Enabled = True 'enables debug menu
            End If

            ' dbugState is read again after the evaluation. Unless it is 2, the tree selection and
            ' variable tab return to the directory and variable saved in gHPDirectoryPrevEval and
            ' gHPPathVarPrevEval, and keypad input is switched off.
            If dbugState <> 2 Then
                ' An empty saved directory means there is nothing to return to.
                If gHPDirectoryPrevEval <> "" Then
                    gHPDirectory = gHPDirectoryPrevEval
                    SetTreeViewHomeDirNode(gHPPathVarPrevEval)

                    Call GotoTabVar(gHPPathVarPrevEval, jalvoliafrm.treeViewHomeDirectory.SelectedNode)

                    Call setDebugStateOnCurrentVariable()
                End If

                jalvoliafrm.panelCalc1.Enabled = False ' Disables input
                jalvoliafrm.PictureBoxReloadCurrentProject.Enabled = True
            End If

            ' While waiting without debug on, the variable panel and tree stay hidden. Otherwise
            ' they are shown, and in debug state 2 the local variables are listed unless the stack
            ' view is already up.
            If gIsWaiting And Not gIsDebugOnDuringWait Then
                jalvoliafrm.panelVarDisplay.Visible = False
                jalvoliafrm.treeViewHomeDirectory.Visible = False
            Else
                jalvoliafrm.panelVarDisplay.Visible = True
                jalvoliafrm.treeViewHomeDirectory.Visible = True

                If dbugState = 2 Then
                    If Not gStackDisplayed Then
                        Call ViewLocVars()
                    End If
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Console helper that sorts hp4xcmdlst and writes every name quoted and comma-separated, ten
    ''' per line. Each line ends in the VB line continuation " _".
    ''' </summary>
    Sub processBuiltins()
        Dim linecount As Integer
        Dim i As Integer
        Array.Sort(hp4xcmdlst)
        linecount = 0
        For i = 0 To hp4xcmdlst.Length - 1
            System.Console.Write(Chr(34) & hp4xcmdlst(i) & Chr(34) & ", ")
            linecount = linecount + 1
            If linecount = 10 Then
                System.Console.WriteLine(" _")
                linecount = 0
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Redraws one flag's picture and tooltip, but only when the flag is of the kind the radio
    ''' buttons show and falls in the range picked in ComboBoxFlagsSelectView.
    ''' </summary>
    Sub updateFlagDisplay(ByVal flagNum As Integer, ByVal flagValue As Boolean, ByVal userFlag As Boolean)
        Dim flagRangeNum As Integer
        Dim pictureBoxIndex As Integer
        Dim pictureBoxFlag As System.Windows.Forms.PictureBox
        Dim userFlagFlag As Boolean

        flagRangeNum = jalvoliafrm.ComboBoxFlagsSelectView.SelectedIndex

        ' userFlagFlag ends True exactly when the flag's kind matches the radio selection: a user
        ' flag with user flags checked, or a system flag with them unchecked.
        If userFlag = True Then
            If jalvoliafrm.RadioButtonUserFlags.Checked = True Then

                userFlagFlag = True

            Else

                userFlagFlag = False

            End If

        Else

            If jalvoliafrm.RadioButtonUserFlags.Checked = True Then

                userFlagFlag = False

            Else

                userFlagFlag = True

            End If
        End If
        If userFlagFlag = True Then
            'this number should be between 
            ' rangeFlagNum * NoOfFlagsPerRange + 1 and (rangeFlagNum + 1) * NoOfFlagsPerRange
            If (USER_RPL_INTEGER_TYPE * (flagRangeNum) + 1 <= flagNum) And (flagNum <= USER_RPL_INTEGER_TYPE * (flagRangeNum + 1)) Then
                pictureBoxIndex = (flagNum - flagRangeNum * USER_RPL_INTEGER_TYPE) + 6
                pictureBoxFlag = jalvoliafrm.GroupBoxFlags.Controls(pictureBoxIndex)

                If flagValue = True Then
                    ' In imageListFlags, image 1 is the set picture and image 0 the clear one.
                    pictureBoxFlag.Image = jalvoliafrm.imageListFlags.Images(1) 'set flag
                    Call jalvoliaToolTip.SetToolTip(jalvoliafrm.GroupBoxFlags.Controls(pictureBoxIndex), "Flag " & flagNum.ToString() & " is set")
                Else

                    pictureBoxFlag.Image = jalvoliafrm.imageListFlags.Images(0) 'clear flag
                    Call jalvoliaToolTip.SetToolTip(jalvoliafrm.GroupBoxFlags.Controls(pictureBoxIndex), "Flag " & flagNum.ToString() & " is clear")
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Refills the whole visible range from the flag arrays: each slot's picture and tooltip
    ''' through updateFlagDisplay, and its number label at control index slot+16.
    ''' </summary>
    Sub updateRangeOfFlags()
        Dim rangeFlagNum As Integer
        Dim i As Integer
        Dim j As Integer
        Dim flagNumLabelIndex As Integer
        Dim flagNumLabel As System.Windows.Forms.Label
        Dim flagNumPictureBox As System.Windows.Forms.PictureBox
        Dim flagValue As Boolean
        Dim userFlagFlag As Boolean

        userFlagFlag = True

        rangeFlagNum = jalvoliafrm.ComboBoxFlagsSelectView.SelectedIndex

        ' Any state other than the user radio being checked shows system flags.
        If jalvoliafrm.RadioButtonUserFlags.Checked <> True Then
            userFlagFlag = False
        End If

        flagNumLabelIndex = 1
        ' Walks the N flag numbers of the selected range, slot 1 first. For example, range 1
        ' starts at flag N+1 and uses control 7 for its picture and control 17 for its label.
        For i = (rangeFlagNum * USER_RPL_INTEGER_TYPE) + 1 To (rangeFlagNum + 1) * USER_RPL_INTEGER_TYPE

            ' Only flags up to 128 are read. Slots past that are blanked with the clear picture,
            ' an empty label and no tooltip.
            If i <= 128 Then

                If userFlagFlag = False Then
                    ' A negative number makes getRPLFlag read the system flag array.
                    j = i * -1
                Else
                    j = i
                End If

                getRPLFlag(j, flagValue)
                ' Passing userFlagFlag as the kind always matches the radio selection, so
                ' updateFlagDisplay always draws this slot.
                updateFlagDisplay(i, flagValue, userFlagFlag)

                'Set Flag Number
                ' control index for flag number
                flagNumLabel = jalvoliafrm.GroupBoxFlags.Controls(flagNumLabelIndex + 16)
                flagNumLabel.Text = (i).ToString() 'set flag line label to flag number

            Else
                'when i > 128

                'Get Picture Box Index
                flagNumPictureBox = jalvoliafrm.GroupBoxFlags.Controls(flagNumLabelIndex + 6)
                flagNumPictureBox.Image = jalvoliafrm.imageListFlags.Images(0)

                'Set Flag Name
                flagNumLabel = jalvoliafrm.GroupBoxFlags.Controls(flagNumLabelIndex + 16)
                flagNumLabel.Text = ""
                'clear tool tip
                jalvoliaToolTip.SetToolTip(jalvoliafrm.GroupBoxFlags.Controls(flagNumLabelIndex + 6), "")

            End If

            flagNumLabelIndex = flagNumLabelIndex + 1
        Next
    End Sub
    ''' <summary>
    ''' Sets or clears one flag and redraws it. Flag numbers are 1-based, positive for user flags
    ''' and negative for system flags. Flag n lives in word (n-1)\64 at bit (n-1) mod 64, so flag 1
    ''' is bit 0 of word 0, flag 64 is bit 63 of word 0 and flag 65 is bit 0 of word 1.
    ''' </summary>
    Function setRPLFlag(ByVal flagNum As Integer, ByVal flagValue As Boolean) As Integer
        Dim flagIndex As Integer
        Dim flagBit As Integer
        Dim sysFlagFlag As Boolean
        Dim flagMask As ULong

        sysFlagFlag = False
        ' The mask is a ULong 1 so the shift can reach bit 63; VB masks shifts of an Integer to 0
        ' to 31.
        flagMask = CType(1, ULong)

        If flagNum < 0 Then
            sysFlagFlag = True
            flagNum = Math.Abs(flagNum)
        End If

        flagIndex = (flagNum - 1) \ 64
        flagBit = flagNum - (flagIndex * 64) - 1

        If sysFlagFlag = False Then
            If flagValue = True Then
                gUserRPLFlags(flagIndex) = gUserRPLFlags(flagIndex) Or (flagMask << flagBit)
            Else
                ' And Not clears only this one bit and leaves the other 63 flags of the word as
                ' they were.
                gUserRPLFlags(flagIndex) = gUserRPLFlags(flagIndex) And Not (flagMask << flagBit)
            End If
            ' The redraw gets the absolute number, with the flag's kind passed separately.
            updateFlagDisplay(flagNum, flagValue, True)
        Else
            If flagValue = True Then
                gSystemRPLFlags(flagIndex) = gSystemRPLFlags(flagIndex) Or (flagMask << flagBit)
            Else
                gSystemRPLFlags(flagIndex) = gSystemRPLFlags(flagIndex) And Not (flagMask << flagBit)
            End If
            updateFlagDisplay(flagNum, flagValue, False)
        End If
    End Function

    ''' <summary>
    ''' Reads one flag into flagValue using the same numbering as setRPLFlag; the value is False
    ''' when the bit is clear. For example, -3 reads bit 2 of gSystemRPLFlags(0). Neither flag
    ''' function assigns its Integer result, so both always return 0.
    ''' </summary>
    Function getRPLFlag(ByVal flagNum As Integer, ByRef flagValue As Boolean) As Integer
        Dim flagIndex As Integer
        Dim flagBit As Integer
        Dim sysFlagFlag As Boolean
        Dim flagMask As ULong

        sysFlagFlag = False
        flagMask = CType(1, ULong)

        If flagNum < 0 Then
            sysFlagFlag = True
            flagNum = Math.Abs(flagNum)
        End If

        flagIndex = (flagNum - 1) \ 64
        flagBit = flagNum - (flagIndex * 64) - 1

        If sysFlagFlag = False Then
            flagValue = False
            If (gUserRPLFlags(flagIndex) And (flagMask << flagBit)) <> 0 Then
                flagValue = True
            End If
        Else
            flagValue = False
            If (gSystemRPLFlags(flagIndex) And (flagMask << flagBit)) <> 0 Then
                flagValue = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Writes the first two words of each flag array to the console in hex, prefixed "# ". Each
    ''' array therefore needs at least two elements.
    ''' </summary>
    Sub testUserRPLFlags()
        Console.WriteLine("user 0 = {0}", "# " & gUserRPLFlags(0).ToString("X"))
        Console.WriteLine("user 1 = {0}", "# " & gUserRPLFlags(1).ToString("X"))
        Console.WriteLine("system 0 = {0}", "# " & gSystemRPLFlags(0).ToString("X"))
        Console.WriteLine("system 1 = {0}", "# " & gSystemRPLFlags(1).ToString("X"))
    End Sub

    ''' <summary>
    ''' Classifies one source token and returns its type code. Whole-token matches come first, then
    ''' the token's first character, then the sorted command and keyword tables. cmdFuncIndex is
    ''' written only when a builtin is found, and localNameFlag chooses code 7 over 6 for names.
    ''' </summary>
    Function getTokenObjType(ByVal token As String, ByRef cmdFuncIndex As Integer, ByRef nameReferenceFlag As Boolean, ByVal localNameFlag As Boolean) As Integer

        Dim charToken As Char
        Dim retVal As Integer
        Dim cmdFuncIndexTemp As Integer

        ' Cleared on every call, so only the prime case below leaves it True.
        nameReferenceFlag = False

        Select Case token

            Case "GROB"
                Return (2)

            Case "{"
                Return (1)

            Case "["
                Return (5)

            Case "\pi"      '\pi
                Return (3)

        End Select

        ' With Option Strict Off the string converts to its first character, which decides the
        ' cases below.
        charToken = CType(token, Char)

        Select Case charToken

            ' A leading double quote gives the string code 4; a leading # gives 8.
            Case Chr(34) 'check first for double quotes

                Return (4)

            Case "#"c

                Return (8)

            Case "-"c

                ' A lone "-" falls through to the builtin table, where it is found as subtraction.
                ' Any other token starting with - must be numeric: "-2.5" gives 3, "-7" the
                ' integer type, and "-X" gives -1.
                If token = "-" Then
                    'a lone minus sign is looked up with the builtins below
                Else
                    If Not (IsNumeric(token)) Then
                        Return (-1)
                    Else
                        ' A decimal point or comma anywhere in the token makes it a real (3);
                        ' without one it is an integer.
                        If (token.IndexOf(Chr(Asc(".")))) <> -1 Or (token.IndexOf(Chr(Asc(",")))) <> -1 Then
                            Return (3)
                        Else
                            Return (USER_RPL_INTEGER_TYPE)
                        End If
                    End If
                End If

            ' A primed token such as 'X' is a quoted name. nameReferenceFlag is set, and the code
            ' is 7 for a local name or 6 for a global one.
            Case Chr(39) 'user defined names are primed 'VAR'

                nameReferenceFlag = True

                If localNameFlag Then
                    Return (7)
                Else
                    Return (6)
                End If

            ' A number written with its separator first, such as ".5", is a real.
            Case ","c, "."c
                If Not (IsNumeric(token)) Then
                    Return (-1)
                Else
                    Return (3)
                End If

        End Select

        ' Tokens starting with a digit are real or integer by the same separator rule, or -1 when
        ' not numeric. For example, "12" is an integer, "12.0" a real and "12AB" gives -1.
        If Char.IsNumber(CType(token, Char)) Then
            If Not (IsNumeric(token)) Then
                Return (-1)
            Else
                If (token.IndexOf(Chr(Asc(".")))) <> -1 Or (token.IndexOf(Chr(Asc(",")))) <> -1 Then
                    Return (3)
                Else
                    Return (USER_RPL_INTEGER_TYPE)
                End If
            End If
        Else
            ' The binary search relies on the order SetUpCommandTable gave hp4xcmdlst. The index
            ' found also addresses hp4xcmdtypelst, where 1 means built-in function and anything
            ' else means command.
            cmdFuncIndexTemp = Array.BinarySearch(hp4xcmdlst, token)
            If cmdFuncIndexTemp >= 0 Then
                cmdFuncIndex = cmdFuncIndexTemp
                If hp4xcmdtypelst(cmdFuncIndexTemp) = 1 Then
                    Return (USER_RPL_BUILTIN_FUNCTION_TYPE)
                Else
                    Return (USER_RPL_BUILTIN_COMMAND_TYPE)
                End If
            Else
                ' Structure openers give 0; the closing and middle words in prgkeywords2 give -1
                ' when met on their own.
                retVal = Array.BinarySearch(prgkeywords, token)
                If retVal >= 0 Then
                    Return (0)
                Else
                    retVal = Array.BinarySearch(prgkeywords2, token)
                    If retVal >= 0 Then
                        Return (-1)
                    Else
                        ' Any other token starting with a letter is taken as an unquoted name, so
                        ' nameReferenceFlag stays False.
                        If Char.IsLetter(CType(token, Char)) Then
                            If localNameFlag Then
                                Return (7)
                            Else
                                Return (6)
                            End If
                        Else
                            Return (-1)
                        End If
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Console test that stores a program named PM2002 and a real A = 12.34 in homeDir, then prints
    ''' the count and both lists. A negative addItem result counts as failure and shows a warning
    ''' box; MsgBox style 48 is the exclamation icon.
    ''' </summary>
    Sub TestCreateDirectory()

        Dim errorFlag As Boolean
        Dim name As userRPL_GlobalName
        Dim element As userRPL_Real
        Dim element2 As userRPL_Program
        Dim element3 As userRPL_GlobalName
        Dim dummyString As Object

        errorFlag = False

        Dim programAllText4 As String = "\<< 1 1 + \>>"

        name = New userRPL_GlobalName("", "")
        element3 = New userRPL_GlobalName("", "")
        element2 = New userRPL_Program(programAllText4, Nothing, 0, 0, Nothing, "", False)
        element = New userRPL_Real("")

        name.value = "PM2002"
        If homeDir.addItem(name, element2, "") < 0 Then
            dummyString = MsgBox("DIRECTORY_ADD_ITEM_INVALID_OBJ", 48, "jalvolia")
            errorFlag = True
        End If

        element3.value = "A"
        element.value = 12.34
        If homeDir.addItem(element3, element, "") < 0 Then
            dummyString = MsgBox("DIRECTORY_ADD_ITEM_INVALID_OBJ", 48, "jalvolia")
            errorFlag = True
        End If

        If Not errorFlag Then
            System.Console.WriteLine("Number of entries: {0}", homeDir.numOfMembers)
            Call PrintValues(homeDir.names)
            Call PrintValues(homeDir.contents)
        End If
    End Sub

    ''' <summary>
    ''' Prints each element whose full type name is one of the three listed types, one per line,
    ''' then a blank line. Elements of any other type are passed over silently.
    ''' </summary>
    Sub PrintValues(ByVal myList As System.Collections.IEnumerable)
        Dim myString As String
        Dim myName As userRPL_GlobalName
        Dim myElement2 As userRPL_Program
        Dim myElement As userRPL_Real
        Dim obj As Object
        For Each obj In myList
            myString = obj.GetType().ToString()
            ' The check uses the namespace-qualified name, so it depends on the types living in
            ' the jalvolia namespace.
            If myString = ("jalvolia.userRPL_Real") Then
                myElement = CType(obj, userRPL_Real)
                System.Console.WriteLine(myElement.value)
            ElseIf myString = ("jalvolia.userRPL_GlobalName") Then
                myName = CType(obj, userRPL_GlobalName)
                System.Console.WriteLine(myName.value)
            ElseIf myString = ("jalvolia.userRPL_Program") Then
                myElement2 = CType(obj, userRPL_Program)
                System.Console.WriteLine(myElement2.allText)
            End If
        Next obj
        System.Console.WriteLine()
    End Sub

    ''' <summary>
    ''' Console test of the tokenizer: it reads a chosen file, drops lines starting with @ or %,
    ''' joins the rest with CRLF and prints the tokens.
    ''' </summary>
    Sub TestSplitFile()

        Dim testOutput As String
        Dim paramSpaceFlag As String
        Dim myTokens As userRPL_Tokens
        Dim dummyString As String
        Dim dummy() As String

        Dim filename As String
        jalvoliafrm.OpenFileDialogJalvoLia.FileName = ""

        jalvoliafrm.OpenFileDialogJalvoLia.Filter = "HP4X Variables (*)|*"

        jalvoliafrm.OpenFileDialogJalvoLia.Title = "Open HP4X Variable"
        jalvoliafrm.OpenFileDialogJalvoLia.ShowDialog()

        filename = jalvoliafrm.OpenFileDialogJalvoLia.FileName

        ' A cancelled dialog leaves FileName empty, and then nothing is read.
        If Not filename = "" Then

            Try

                ' Uses the fixed file number 1; the Finally closes it whether reading or
                ' tokenizing fails.
                Call FileOpen(1, jalvoliafrm.OpenFileDialogJalvoLia.FileName, OpenMode.Input)

                Do While Not EOF(1)

                    dummyString = LineInput(1)
                    paramSpaceFlag = Mid(dummyString, 1, 1)

                    ' testOutput starts as Nothing, which VB string concatenation treats as an
                    ' empty string.
                    If Not (dummyString.StartsWith(CStr("@"))) And Not (dummyString.StartsWith(CStr("%"))) Then
                        'if it begins with @ or % it is ignored
                        testOutput = testOutput & dummyString & vbCrLf

                    End If

                Loop

                myTokens = New userRPL_Tokens(testOutput, dummy, 0, 0, False)
                myTokens.printtokens()

            Catch ex As Exception

                MsgBox("Error opening HP4X variable!", 48, "Open Variable")

            Finally

                Call FileClose(1)

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the tree view's roots: four port nodes, then HOME at index 4, which gets image 0,
    ''' image 1 when selected, and the selection. BeginUpdate and EndUpdate keep the control from
    ''' redrawing for each added node.
    ''' </summary>
    Sub SetUpHomeDirViewNodes()
        jalvoliafrm.treeViewHomeDirectory.BeginUpdate()

        jalvoliafrm.treeViewHomeDirectory.Nodes.Clear()
        jalvoliafrm.treeViewHomeDirectory.Nodes.Add(New System.Windows.Forms.TreeNode("0:IRAM"))
        jalvoliafrm.treeViewHomeDirectory.Nodes.Add(New System.Windows.Forms.TreeNode("1:ERAM"))
        jalvoliafrm.treeViewHomeDirectory.Nodes.Add(New System.Windows.Forms.TreeNode("2:FLASH"))
        jalvoliafrm.treeViewHomeDirectory.Nodes.Add(New System.Windows.Forms.TreeNode("3:SD"))
        jalvoliafrm.treeViewHomeDirectory.Nodes.Add(New System.Windows.Forms.TreeNode("HOME")) 'index = 4

        jalvoliafrm.treeViewHomeDirectory.Nodes.Item(4).ImageIndex = 0
        jalvoliafrm.treeViewHomeDirectory.Nodes.Item(4).SelectedImageIndex = 1
        'Selected node
        jalvoliafrm.treeViewHomeDirectory.SelectedNode = jalvoliafrm.treeViewHomeDirectory.Nodes(4)
        jalvoliafrm.treeViewHomeDirectory.EndUpdate()

    End Sub

    ''' <summary>
    ''' Finds a directory object by walking the tree view and the directory objects in step along
    ''' hpDirPathtokens. Tokens 1 to Length-2 are walked, or 1 to Length-3 when dflag is True. For
    ''' example, with five tokens and dflag False, levels 1 to 3 are walked.
    ''' </summary>
    Function getDirObj(ByVal hpDirectory As String, ByVal dflag As Boolean) As userRPL_Directory
        Dim dirObj, dirObj2 As userRPL_Directory

        Dim treeDirResults As System.Windows.Forms.TreeNodeCollection

        Dim i, start_pos As Integer
        Dim refTypeNew As Integer
        Dim treeNode As System.Windows.Forms.TreeNode

        Dim dummyString As Object

        ' hpDirPathtokens is read after this call, and its token 0 is never used as a level.
        Call CheckHPDirectory(hpDirectory)

        treeDirResults = jalvoliafrm.treeViewHomeDirectory.Nodes

        start_pos = hpDirPathtokens.Length - 2

        If dflag = True Then
            start_pos = hpDirPathtokens.Length - 3
        End If

        ' If start_pos is below 1 the loop does not run, and Nothing is returned.
        For i = 1 To start_pos

            For Each treeNode In treeDirResults

                ' Only a child whose text equals the token moves the walk down a level. If none
                ' matches, the same collection is searched for the next token.
                If treeNode.Text = hpDirPathtokens(i) Then
                    treeDirResults = treeNode.Nodes

                    If i = 1 Then

                        ' The first level maps a port name to its directory, and any other name to
                        ' homeDir. It also marks the result as a directory.
                        Select Case hpDirPathtokens(1)

                            Case "0:IRAM"
                                dummyString = g0IRAMDir

                            Case "1:ERAM"
                                dummyString = g1ERAMDir

                            Case "2:FLASH"
                                dummyString = g2FlashDir

                            Case "3:SD"
                                dummyString = g3SDDir

                            Case Else
                                'home dir 
                                dummyString = homeDir

                        End Select

                        refTypeNew = USER_RPL_DIRECTORY_TYPE

                    Else
                        ' Deeper levels ask the previous directory for the named item, passing
                        ' refTypeNew, which the check below compares with USER_RPL_DIRECTORY_TYPE.
                        dummyString = CType(dirObj, userRPL_Directory).getItem(refTypeNew, hpDirPathtokens(i), "")
                    End If

                    If i = start_pos Then

                        If refTypeNew = USER_RPL_DIRECTORY_TYPE Then

                            dirObj = CType(dummyString, userRPL_Directory)

                            ' At the last level the object is returned only when the item is a
                            ' directory and its str is empty; otherwise the result is Nothing.
                            If dirObj.str = "" Then ' home dir

                                dirObj2 = dirObj

                            Else

                                dirObj2 = Nothing

                            End If

                        Else
                            dirObj2 = Nothing
                        End If

                        ' This leaves only the node loop; the outer loop ends as well, since i has
                        ' reached start_pos.
                        Exit For
                    Else
                        dirObj = CType(dummyString, userRPL_Directory)

                    End If
                End If
            Next treeNode
        Next i

        ' Nothing is also returned when no node matched at the last level.
        Return dirObj2

    End Function

End Module
