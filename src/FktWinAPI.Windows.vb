Option Strict Off
Option Explicit On

' The Windows API functions the program calls (user32, gdi32, kernel32, dwmapi).
Partial Friend Module FktWinAPI

    ''' <summary>
    ''' Nonzero when the window came to the front; Windows may refuse this for a process that does
    ''' not own the foreground.
    ''' </summary>
    Public Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As IntPtr) As Integer
    Public Declare Function GetForegroundWindow Lib "user32" () As IntPtr
    ''' <summary>
    ''' Returns the id of the thread that created the window; the process id comes back through
    ''' lpdwProcessId.
    ''' </summary>
    Public Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As IntPtr, ByRef lpdwProcessId As Integer) As UInteger
    ''' <summary>
    ''' Joins (True) or separates (False) the input state of two threads; each join needs a later
    ''' separate call with the same ids.
    ''' </summary>
    Public Declare Function AttachThreadInput Lib "user32" (ByVal idAttach As UInteger, ByVal idAttachTo As UInteger, ByVal fAttach As Boolean) As Boolean
    Public Declare Function GetFocus Lib "user32" () As IntPtr
    Public Declare Function GetParent Lib "user32" (ByVal hWnd As IntPtr) As IntPtr
    Public Declare Function GetWindowRect Lib "user32" (ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean
    Public Declare Function GetClientRect Lib "user32" (ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean
    ''' <summary>
    ''' Auto selects the Unicode entry point. The String buffer must already hold nMaxCount
    ''' characters, and the result is the count copied without the terminating null.
    ''' </summary>
    Public Declare Auto Function GetWindowText Lib "user32" (ByVal hWnd As IntPtr, ByVal lpString As String, ByVal nMaxCount As Integer) As Integer
    ''' <summary>
    ''' The length excludes the terminating null, so a buffer needs one more character.
    ''' </summary>
    Public Declare Auto Function GetWindowTextLength Lib "user32" (ByVal hWnd As IntPtr) As Integer
    Public Declare Function IsWindowVisible Lib "user32" (ByVal hWnd As IntPtr) As Boolean
    Public Declare Auto Function GetWindowLong Lib "user32" (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
    Public Declare Function IsIconic Lib "user32" (ByVal hWnd As IntPtr) As Boolean
    Public Declare Function IsZoomed Lib "user32" (ByVal hWnd As IntPtr) As Boolean
    ''' <summary>
    ''' Returns whether the window was visible before the call, not whether the call succeeded.
    ''' </summary>
    Public Declare Function ShowWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    ''' <summary>
    ''' The callback runs once for each top-level window until it returns 0, and lParam reaches each
    ''' call unchanged.
    ''' </summary>
    Public Declare Function EnumWindows Lib "user32" (ByVal lpEnumFunc As EnumWindowsProc, ByVal lParam As Integer) As Boolean
    Public Declare Function GetKeyboardLayout Lib "user32" (ByVal idThread As Integer) As IntPtr
    ''' <summary>
    ''' With uMapType 0 a virtual key maps to its scan code in the given layout, as SendKey uses it.
    ''' </summary>
    Public Declare Auto Function MapVirtualKeyEx Lib "user32" (ByVal uCode As Integer, ByVal uMapType As Integer, ByVal dwhkl As IntPtr) As Integer
    ''' <summary>
    ''' False when the block cannot be set; a block lasts until a call with False or until
    ''' Ctrl+Alt+Del.
    ''' </summary>
    Public Declare Function BlockInput Lib "user32" (ByVal fBlockIt As Boolean) As Boolean
    Public Declare Function GetCursorPos Lib "user32" (ByRef lpPoint As PointType) As Boolean
    Public Declare Function SetCursorPos Lib "user32" (ByVal x As Integer, ByVal y As Integer) As Boolean
    Public Declare Sub mouse_event Lib "user32" (ByVal dwFlags As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal cButtons As Integer, ByVal dwExtraInfo As Integer)
    Public Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)
    ''' <summary>
    ''' The high bit is set while the key is down, and the low bit is the toggle state that NumLock
    ''' and CapsLock test.
    ''' </summary>
    Public Declare Function GetKeyState Lib "user32" (ByVal nVirtKey As Integer) As Short
    ''' <summary>
    ''' cbSize must be set before the call; dwTime is a GetTickCount value.
    ''' </summary>
    Public Declare Function GetLastInputInfo Lib "user32" (ByRef plii As LASTINPUTINFO) As Boolean
    ''' <summary>
    ''' Each device context from GetDC needs a ReleaseDC with the same window.
    ''' </summary>
    Public Declare Function GetDC Lib "user32" (ByVal hWnd As IntPtr) As IntPtr
    Public Declare Function ReleaseDC Lib "user32" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    ''' <summary>
    ''' A context from CreateDC is freed with DeleteDC, not ReleaseDC.
    ''' </summary>
    Public Declare Auto Function CreateDC Lib "gdi32" (ByVal lpszDriver As String, ByVal lpszDevice As String, ByVal lpszOutput As String, ByVal lpInitData As IntPtr) As IntPtr
    Public Declare Function BitBlt Lib "gdi32" (ByVal hDestDC As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As IntPtr, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Boolean
    ''' <summary>
    ''' crColor is laid out as 0x00BBGGRR, red in the lowest byte.
    ''' </summary>
    Public Declare Function SetPixel Lib "gdi32" (ByVal hDC As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal crColor As Integer) As Integer
    Public Declare Function DeleteObject Lib "gdi32" (ByVal hObject As IntPtr) As Boolean
    Public Declare Function DeleteDC Lib "gdi32" (ByVal hDC As IntPtr) As Boolean
    ''' <summary>
    ''' Blocks the calling thread, so a form on that thread processes no messages meanwhile.
    ''' </summary>
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
    ''' <summary>
    ''' Milliseconds since system start; as Integer the value turns negative after about 24.9 days
    ''' and wraps after about 49.7.
    ''' </summary>
    Public Declare Function GetTickCount Lib "kernel32" () As Integer
    ''' <summary>
    ''' Returns the length copied, or the needed size when nSize is too small.
    ''' </summary>
    Public Declare Auto Function GetSystemDirectory Lib "kernel32" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    Public Declare Auto Function WritePrivateProfileString Lib "kernel32" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Initialize once before any Enter; Enter and Leave come in pairs on the same thread; Delete
    ''' comes last.
    ''' </summary>
    Public Declare Sub InitializeCriticalSection Lib "kernel32" (ByRef lpCriticalSection As CRITICAL_SECTION)
    Public Declare Sub EnterCriticalSection Lib "kernel32" (ByRef lpCriticalSection As CRITICAL_SECTION)
    Public Declare Sub LeaveCriticalSection Lib "kernel32" (ByRef lpCriticalSection As CRITICAL_SECTION)
    Public Declare Sub DeleteCriticalSection Lib "kernel32" (ByRef lpCriticalSection As CRITICAL_SECTION)
    ''' <summary>
    ''' Returns an HRESULT, with 0 for success; the state comes back through pfEnabled.
    ''' </summary>
    Public Declare Function DwmIsCompositionEnabled Lib "dwmapi" (ByRef pfEnabled As Boolean) As Integer
    Public Declare Function DwmEnableComposition Lib "dwmapi" (ByVal uCompositionAction As Integer) As Integer

End Module
