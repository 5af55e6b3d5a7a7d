' Holds the program-wide state of a userRPL emulator as public module members: form references,
' project and calculator-directory bookkeeping, the userRPL_Directory objects, the current error,
' flag words, evaluation and debug modes, the program stacks, the key queue and the command
' tables. A VB Module's members are shared and need no qualifier, so any code in the program reads
' and writes them directly, and one assignment changes behaviour everywhere. Integer constants
' give numeric codes for object types, results, errors and state machines. Every field starts at
' its type default, and every array stays Nothing until assigned; gStackDisplayed is the only
' field with an initializer.
Imports System.IO.Ports
Imports System.Math
Imports System.Threading.Thread

Partial Module userRPLEmulator
     Public msFrameWorkUseComma As Boolean
     ''' <summary>
     ''' The intro and about references share the jalvoliaintro form class, so they can be two
     ''' separate instances of one form.
     ''' </summary>
     Public jalvoliaIntrofrm As jalvoliaintro
     Public jalvoliaAboutfrm As jalvoliaintro
     Public jalvoliaProjectManagerfrm As ProjectManagerForm
     Public jalvoliaHPDirectoryInputfrm As hpDirectoryInputForm
     Public jalvoliaToolTip As ToolTip
     Public jalvoliaPreferencefrm As preferenceForm
     Public jalvoliaRegisterfrm As jalvoliaregister
     Public gHp4xdev2Prjs() As String
     Public gHPDirectories() As String
     Public gNumHp4xdev2Prjs As Integer
     Public gNumHp4xdev2PrjsOpened As Integer
     Public gOpenPrjsStarted As Boolean
     Public gHPDirectory As String
     Public gHPDirectoryPrevEval As String
     Public gHPPathVarPrevEval As String
     Public fileHPDirFullPath As String
     Public hpDirPathtokens() As String
     Public gTreeViewHomeDirSelectedNodeFullPath As String
     Public homeDir As userRPL_Directory
     Public gGeneratedGlobalVarList As userRPL_Directory
     Public g0IRAMDir As userRPL_Directory
     Public g1ERAMDir As userRPL_Directory
     Public g2FlashDir As userRPL_Directory
     Public g3SDDir As userRPL_Directory
     Public gAdvancedVersion As Boolean
     Public wwwSite As String
     ''' <summary>
     ''' With a limit of 1, a lite build is meant to track a single opened project, counted in
     ''' gNumPrjsOpenedInLiteVersion.
     ''' </summary>
     Public Const MAX_NUM_PROJECTS_ALLOWED_FOR_LITE_VERSION As Integer = 1
     Public gNumPrjsOpenedInLiteVersion As Integer
     Public gDemoMode As Boolean
     Public gRunDemoInAdvancedMode As Boolean
     Public gERRN As userRPL_Binary
     Public gERRM As userRPL_String
     Public gERRFuncCmd As String
     Public gERRMUser As String
     Public gErrTrapped As Boolean
     Public gPrgCmdType As String
     Public gPrgErrStart As Integer
     Public gErrHighlited As Boolean
     Public gIsDebugOnDuringWait As Boolean
     Public gIsWaiting As Boolean
     Public gFromWaitTimerTick As Boolean
     Public gFullView As Boolean
     Public gSaveFormMinSize As Size
     Public gSaveFormMaxSize As Size
     Public gSaveFormSize As Size
     Public gONPressed As Boolean
     Public gEvalFromUI As Integer
     Public gIsTag As Boolean
     Public gInsertWaitForKey As Boolean
     Public gDoNotDisplayColor As Boolean
     Public gPViewExecuted As Boolean
     Public gComboBoxFlagsRangeIndex As Integer
     Public Const MAX_NUM_USER_RPL_FLAGS As Integer = 128
     ''' <summary>
     ''' Integer division gives 128 \ 64 = 2, so two 64-bit ULong words give one bit to each of the
     ''' 128 user flags.
     ''' </summary>
     Public Const NUM_64PER_FOR_USER_FLAGS As Integer = MAX_NUM_USER_RPL_FLAGS \ 64
     ''' <summary>
     ''' Holds NUM_64PER_FOR_USER_FLAGS words once sized; it is Nothing before that.
     ''' </summary>
     Public gUserRPLFlags() As ULong
     Public Const MAX_NUM_SYSTEM_RPL_FLAGS As Integer = 128
     ''' <summary>
     ''' Also 2 words, mirroring the user-flag layout.
     ''' </summary>
     Public Const NUM_64PER_FOR_SYSTEM_FLAGS As Integer = MAX_NUM_SYSTEM_RPL_FLAGS \ 64
     Public gSystemRPLFlags() As ULong
     Public varTabFont As Font
     Public hiliteColor As Color
     Public haltColor As Color
     Public g50g_color_scheme As Boolean
     Public gScreenColorDefault As Boolean
     Public ghp4xdev2frmPosX As Integer
     Public ghp4xdev2frmPosY As Integer
     Public ghp4xdev2frmWidth As Integer
     Public ghp4xdev2frmHeight As Integer
     Public gTotalHaltCount As Integer
     Public gHaltEnabled As Boolean
     Public gIntroTimer As Boolean
     Public gOnStartFromGet As Boolean
     Public gOnStartExecuteObj As Boolean
     Public gOnStartHpDirObj As String
     Public gOnStartUpEvalObj As Boolean
     Public gOnStartUpSetCalView As Boolean
     Public gOnStartUpExitUCalcAfterEvalEnd As Boolean
     Public gClearStackBeforeEval As Boolean
     Public gClearStackBeforeExit As Boolean
     Public gUseCommaAsFractionMark As Boolean
     Public num_var_var As Integer
     Public num_var_grob As Integer
     Public prj_last_sent_date As DateTime
     Public grob_design_file_num As Integer
     ''' <summary>
     ''' These arrays and the _grob arrays repeat the same five element types, with sent dates kept
     ''' as String while edited dates are DateTime.
     ''' </summary>
     Public var_name_var() As String
     Public var_edited_date_var() As DateTime
     Public var_sent_date_var() As String
     Public var_path_var() As String
     Public var_need_send_var() As Integer
     Public var_name_grob() As String
     Public var_edited_date_grob() As DateTime
     Public var_sent_date_grob() As String
     Public var_path_grob() As String
     Public var_need_send_grob() As Integer
     ''' <summary>
     ''' Object type codes run 0 to 14, with -1 for an unknown type.
     ''' </summary>
     Public Const USER_RPL_PROGRAM_TYPE As Integer = 0
     Public Const USER_RPL_LIST_TYPE As Integer = 1
     Public Const USER_RPL_GROB_TYPE As Integer = 2
     Public Const USER_RPL_REAL_TYPE As Integer = 3
     Public Const USER_RPL_STRING_TYPE As Integer = 4
     Public Const USER_RPL_REAL_ARRAY_TYPE As Integer = 5
     Public Const USER_RPL_GLOBAL_NAME_TYPE As Integer = 6
     Public Const USER_RPL_LOCAL_NAME_TYPE As Integer = 7
     Public Const USER_RPL_BINARY_TYPE As Integer = 8
     Public Const USER_RPL_DIRECTORY_TYPE As Integer = 9
     Public Const USER_RPL_INTEGER_TYPE As Integer = 10
     Public Const USER_RPL_INVALID_TYPE As Integer = 11
     Public Const USER_RPL_BUILTIN_FUNCTION_TYPE As Integer = 12
     Public Const USER_RPL_BUILTIN_COMMAND_TYPE As Integer = 13
     Public Const USER_RPL_TAG_TYPE As Integer = 14
     Public Const USER_RPL_UNKNOWN_TYPE As Integer = -1

     ''' <summary>
     ''' Parse failures are negative, so they never match a valid type code from 0 to 14.
     ''' </summary>
     Public Const REAL_PARSE_ERROR As Integer = -2
     Public Const INTEGER_PARSE_ERROR As Integer = -3
     Public Const BINARY_PARSE_ERROR As Integer = -4
     Public Const GROB_PARSE_ERROR As Integer = -5
     Public Const GROB_INPUT_ERROR As Integer = -6
     Public Const LIST_PARSE_ERROR As Integer = -7
     Public userRPLVarType() As Integer
     ''' <summary>
     ''' These class result codes reuse the values -2 to -5 that the parse errors also use, so a
     ''' code is only meaningful alongside the routine that returned it.
     ''' </summary>
     Public Const USER_RPL_CLASS_OK As Integer = 0
     Public Const DIRECTORY_ADD_ITEM_INVALID_OBJ As Integer = -2
     Public Const PROGRAM_NO_TOKEN_TO_EXECUTE As Integer = -3
     Public Const GET_TOKEN_END_REACHED As Integer = -4
     Public Const USER_RPL_TOO_FEW_ARGUMENTS As Integer = -5
     ''' <summary>
     ''' Return codes of the built-in commands; logError turns each into its ERRN and ERRM.
     ''' </summary>
     Public Const ERR_NONE As Integer = 0
     ''' <summary>
     ''' In hexadecimal these are &amp;H201, &amp;H202, &amp;H203 and &amp;HD01.
     ''' </summary>
     Public Const ERR_TOOFEWARGS As Integer = 513
     Public Const ERR_BADARGTYPE As Integer = 514
     Public Const ERR_BAD_ARGUMENT_VALUE As Integer = 515
     Public Const ERR_DT As Integer = 3329
     Public Const MAX_NUM_STACK_ITEM_DISPLAY As Integer = 9
     ''' <summary>
     ''' Non-generic Stack: last pushed is first popped, and items come back as Object, so they must
     ''' be cast.
     ''' </summary>
     Public progStack As System.Collections.Stack
     Public progObjStack As System.Collections.Stack
     ''' <summary>
     ''' FIFO: key entries come out in the order they were enqueued.
     ''' </summary>
     Public keyEntryQueue As System.Collections.Queue
     Public Const EVAL_STATE_DISABLED As Integer = 0
     ''' <summary>
     ''' Each state is the previous one plus 1, giving 0, 1 and 2; inserting a state shifts every
     ''' later value.
     ''' </summary>
     Public Const EVAL_STATE_READY As Integer = EVAL_STATE_DISABLED + 1
     Public Const EVAL_STATE_RUNNING As Integer = EVAL_STATE_READY + 1
     Public evalState As Integer
     ''' <summary>
     ''' Holds one of the DBUG_STATE values declared below.
     ''' </summary>
     Public dbugState As Integer
     Public Const DBUG_STATE_DISABLED As Integer = 0
     Public Const DBUG_STATE_OFF As Integer = DBUG_STATE_DISABLED + 1
     ''' <summary>
     ''' Built the same way as the eval states, giving 0, 1 and 2.
     ''' </summary>
     Public Const DBUG_STATE_ON As Integer = DBUG_STATE_OFF + 1
     Public Const TOKEN_HILITE_ON As Integer = 1
     Public Const TOKEN_HILITE_OFF As Integer = 0
     ''' <summary>
     ''' Highlight modes: 1 on, 0 off, -1 marks an error token.
     ''' </summary>
     Public Const TOKEN_HILITE_ERROR As Integer = -1
     Public singleStepOver As Boolean
     Public gLastHPDirVarOpen As String
     Public gTreeViewAfterSelect As Boolean
     Public gMaxBinValue As Long
     Public gNumSecAccumulated As Integer
     Public gNumSec As Integer
     Public gCONTPressed As Boolean
     ''' <summary>
     ''' Only field here with an initializer, so the stack starts out shown.
     ''' </summary>
     Public gStackDisplayed As Boolean = True
     Public apploc As String
     Public hp4xcmdlst() As String
     ''' <summary>
     ''' Has the same element count as hp4xcmdlst once both are filled.
     ''' </summary>
     Public hp4xcmdtypelst() As Integer
     Public prgkeywords() As String
     Public prgkeywords2() As String
     Public cmdFuncs() As userRPLCmd
     Public keyLabelsLabelControls() As Control
     Public gNumLabels As Integer
     Public gLabelIndx() As Integer
     Public gLabelTag As Integer
     Public gLabelWarmMessageDisplayed As Boolean
     Public gDisplayLabels As Boolean
     Public gUseDefaultLabelColor As Boolean
     Public gDefaultLabelColor As Color
     Public gDefaultLabelTextColor As Color
End Module
