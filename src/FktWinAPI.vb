Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

' The structures of the Windows API calls; the functions are declared in FktWinAPI.Windows.vb on
' Windows and stand in stubs/FktWinAPI.vb elsewhere.
Partial Friend Module FktWinAPI

    ''' <summary>
    ''' Nonzero continues the enumeration, 0 stops it.
    ''' </summary>
    Public Delegate Function EnumWindowsProc(ByVal hwnd As IntPtr, ByVal lParam As Integer) As Integer

    <StructLayout(LayoutKind.Sequential)>
    Public Structure RECT
        ''' <summary>
        ''' In pixels; Right and Bottom lie just outside the rectangle, and GetClientRect always
        ''' gives Left and Top 0.
        ''' </summary>
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure PointType
        Dim x As Integer
        Dim y As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure LASTINPUTINFO
        ''' <summary>
        ''' Must hold the structure size, 8 bytes, before GetLastInputInfo.
        ''' </summary>
        Dim cbSize As Integer
        Dim dwTime As Integer
    End Structure

    Public Structure KeyboardBytes
        <VBFixedArray(255)> Dim kbByte() As Byte
    End Structure

    ''' <summary>
    ''' The fields follow the Windows layout; the IntPtr fields make it 24 bytes in a 32-bit process
    ''' and 40 in a 64-bit one.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure CRITICAL_SECTION
        Dim DebugInfo As IntPtr
        Dim LockCount As Integer
        Dim RecursionCount As Integer
        Dim OwningThread As IntPtr
        Dim LockSemaphore As IntPtr
        Dim SpinCount As IntPtr
    End Structure

End Module
