' Process-wide mutable state that any code in the assembly can read and write, because the module
' is Friend and its fields Public, so every caller shares one copy of each value. Until code
' assigns them, Booleans start False, numbers 0 and Strings Nothing, so an unset string must be
' checked before use. Array sizes give the last index of each dimension, not a count.
Option Explicit On

Friend Module GlobVariable
  Public strGLObApp_Name As String
  Public Macro_Name_New As String
  Public bGLObReleaseVersion As Boolean
  Public lngGLObShiftAltCounter As Integer
  ''' <summary>
  ''' Bounds are inclusive, so this holds 257 rows (0 to 256) of 3 columns (0 to 2); the 256 in the
  ''' comment is the last index, not the number of rows.
  ''' </summary>
  Public arrGLObKeyArray(256, 2) As String   '  UBound = 256
  Public arrGLObCharArray(256, 3) As String   '  UBound = 256
  Public svGLObAskForStop As String
  Public nGLObRegisterCount As Short
  Public svGLObTxtCmdEntry As String
  Public svGLObFilename As String
  Public bGLObMasterFlag As Boolean
  ''' <summary>
  ''' Four rows (0 to 3) by 1001 columns (0 to 1000).
  ''' </summary>
  Public arrGLObHotKeys(3, 1000) As String
  Public bGLObDirty As Boolean
  Public bGLObWeHadAMasterFlag As Boolean
  Public lngGLObLoopMax As Integer
  Public lngGLObLoopMaxMaster As Integer
  Public svGLObWindowName As String
  Public nGLObScreenWidth As Integer
  Public nGLObScreenHeight As Integer
  Public intGLObMarkerPosition As Integer
  Public svGLObQuotationMark As String
  Public bGLObSupressClick As Boolean
  Public bGLObExpiredFlag As Boolean
  ''' <summary>
  ''' Starts as 3 by 2 elements; ReDim Preserve can change only the last dimension, so any growth
  ''' that keeps existing entries has to happen along y.
  ''' </summary>
  Public arrGLObVarInRAMArray(2, 1) As String   '2 Spalten / x = First dimension, y = second dimension
  Public lGLObVarInRAMArrayCount As Integer
  Public bGLObVarFileWrittenInRAM As Boolean
  Public bGLObOSVisaOrHigher As Boolean
  Public svGLObWinSysFolder As String
  Public svGLObUILanguage As String
  Public svGLObCmdEnterPath As String
  Public svGLObPathAppData As String
  Public svGLObPathDataMacros As String
  Public bGLObfrmMainHasFocus As Boolean
  ''' <summary>
  ''' Holds 10001 slots, indices 0 to 10000.
  ''' </summary>
  Public arrGLObFilterArray(10000) As String
  ''' <summary>
  ''' Created once when the module is first used; a new Stopwatch is stopped and reads zero until
  ''' Start is called.
  ''' </summary>
  Public stwGLObLogWatch As New Stopwatch
  Public bGLObWinHookMouse As Boolean
  Public bGLObWinHookAllKeys As Boolean
  Public bGLObWinHookAltPause As Boolean
  Public bGLObWinHookMacroHotKeys As Boolean
  Public bGLObAllHooksEnabled As Boolean
  Public bGLObAllHooksFiltered As Boolean
  Public bGLObCalcEngineError As Boolean
  Public svGLObAskText As String
  Public bGLObMacroRuns As Boolean
  Public iGlobCodeCursor As Integer
  Public bGLObWindowReduce As Boolean
  Public bGLObWindowEnlarge As Boolean
  Public kbGLObArray As FktWinAPI.KeyboardBytes
  Public nGLObOldTab As Short
  Public bGLObOptionsAreActive As Boolean
  Public bMOdDirtyFlagBlocked As Boolean
  Public svGLObSoughtWindowName As String
  Public bGLObSoughtWindowNameExists As Boolean
  Public lGLObSoughtWindowHdl As Integer
  Public bGLObUseNewSwitch As Boolean
  Public bGLObMKRStartedOrNewMacro As Boolean
  Public svGLObMathStrSeparator As String
  Public iGLObHeadeLen As Short
  Public svGLObSearchText As String
  Public nGLObSearchFindPosition As Integer
  Public bGLObNothingFound As Boolean
  Public bGLObUseMacroHotKeys As Boolean
  Public bGLObAlwaysOnTop As Boolean
  Public bGLObStartWithTabMacro As Boolean
  Public bGLObEndProgram As Boolean
  Public bGLObUseForeground As Boolean
  Public bGLObLoggingDisabled As Boolean
  Public bGLObNoRun As Boolean
  Public nGLObMouseDownTime As Integer
  Public nGLObKeyDownTime As Integer
  Public bGLObMkrFocus As Boolean
  Public bGLObFileAttribFailed As Boolean
  Public bGLObPauseFlag As Boolean
  Public lGLObVariableLockRandomNumber As Integer
  Public bGLObLockFlag As Boolean
  Public bGLObTasksFailed As Boolean
  Public bGLObLogError As Boolean
End Module
