' Compile-time settings shared across the recorder: build switches, the registry name, default
' window sizes, virtual-key codes and edge-position flags.
Option Explicit On
Friend Module GlobKonstanten
Public Const conGLObMakeReleaseVersion As Boolean = True
Public Const conRunOnly As Boolean = False
Public Const conRunOnlyProt As Boolean = False
Public Const bSBS As Boolean = False
Public Const bGLOb_ALEX As Boolean = False
Public Const bGLOb_Apotheke As Boolean = False
Public Const APP_VERSION_ADDON As String = ""
Public Const APP_REG_NAME As String = "MouseAndKeyRecorder"
Public Const APP_STD_HEIGHT As Short = 411
Public Const APP_STD_WIDTH As Short = 425
Public Const MAX_RECENT_FILES As Short = 9
Public Const WARN_OVERWRITE_YES As Boolean = True
Public Const WARN_OVERWRITE_NO As Boolean = False
''' <summary>
''' Standard Windows virtual-key codes for Caps Lock and Num Lock.
''' </summary>
Public Const VK_CAPITAL As Short = &H14S
Public Const VK_NUMLOCK As Short = &H90S
Public Const POS_NONE As Short = 0
''' <summary>
''' Each POS value is a distinct power of two, so they combine as bit flags: POS_TOP Or POS_LEFT
''' gives 3, and POS_NONE (0) means no edge.
''' </summary>
Public Const POS_TOP As Short = 1
Public Const POS_LEFT As Short = 2
Public Const POS_RIGHT As Short = 4
Public Const POS_BOTTOM As Short = 8
Public Const MINIMAL_DEFAULT_CMD_WINDOW_WIDTH As Short = 445
  Public Const MINIMAL_DEFAULT_CMD_WINDOW_HEIGHT As Short = 495
End Module
