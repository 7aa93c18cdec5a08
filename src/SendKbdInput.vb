Option Strict Off
Option Explicit On

' Keyboard output through keybd_event: single keys (e.g. toggling NumLock) and text typed key by
' key, the mode of {{SendTextSpecial}, where every key stays down nGLObKeyDownTime ms ({{KeyDownTime).
Friend Module SendKbdInput

    Private Const KEYEVENTF_EXTENDEDKEY As Integer = &H1
    Private Const KEYEVENTF_KEYUP As Integer = &H2
    Private Const VK_SHIFT As Short = &H10

    ' The OEM keys of a US keyboard: their characters unshifted and shifted, and their virtual keys.
    Private Const OemPlain As String = ";=,-./`[\]'"
    Private Const OemShifted As String = ":+<_>?~{|}"""
    Private ReadOnly OemKeys() As Short = {&HBA, &HBB, &HBC, &HBD, &HBE, &HBF, &HC0, &HDB, &HDC, &HDD, &HDE}
    ' Shift with the digit keys 0 to 9.
    Private Const DigitShifted As String = ")!@#$%^&*("

    Public Sub SendKeyDown(ByVal vk As Short)
        SendKey(vk, 0)
    End Sub

    Public Sub SendKeyUp(ByVal vk As Short)
        SendKey(vk, KEYEVENTF_KEYUP)
    End Sub

    ' True when NumLock is on (the toggle bit of its key state).
    Public Function NumLock() As Boolean
        Return (FktWinAPI.GetKeyState(VK_NUMLOCK) And 1) = 1
    End Function

    ' Types the text key by key with the keys of a US keyboard, shift for upper-case letters and
    ' shifted characters. A line break (CR LF, CR or LF) is one Return; characters that have no key
    ' there are left out.
    Public Sub SendText(ByVal text As String)
        Dim vk As Short
        Dim shift As Boolean
        For Each ch As Char In Replace(text, vbCrLf, vbCr)
            If Not KeyOfChar(ch, vk, shift) Then Continue For
            If shift Then SendKeyDown(VK_SHIFT)
            SendKeyDown(vk)
            If nGLObKeyDownTime > 0 Then FktWinAPI.Sleep(nGLObKeyDownTime)
            SendKeyUp(vk)
            If shift Then SendKeyUp(VK_SHIFT)
        Next
    End Sub

    Friend Function KeyOfChar(ByVal ch As Char, ByRef vk As Short, ByRef shift As Boolean) As Boolean
        shift = False
        Select Case ch
            Case "a"c To "z"c
                vk = AscW(ch) - 32
            Case "A"c To "Z"c
                vk = AscW(ch)
                shift = True
            Case "0"c To "9"c
                vk = AscW(ch)
            Case " "c
                vk = &H20
            Case ControlChars.Tab
                vk = &H9
            Case ControlChars.Cr, ControlChars.Lf
                vk = &HD
            Case Else
                If DigitShifted.IndexOf(ch) >= 0 Then
                    vk = &H30 + DigitShifted.IndexOf(ch)
                    shift = True
                ElseIf OemPlain.IndexOf(ch) >= 0 Then
                    vk = OemKeys(OemPlain.IndexOf(ch))
                ElseIf OemShifted.IndexOf(ch) >= 0 Then
                    vk = OemKeys(OemShifted.IndexOf(ch))
                    shift = True
                Else
                    Return False
                End If
        End Select
        Return True
    End Function

    ' Arrows, Insert/Delete/Home/End/PageUp/PageDown, PrintScreen, the Windows and menu keys,
    ' numpad divide, NumLock and the right Ctrl/Alt are extended keys.
    Private Sub SendKey(ByVal vk As Short, ByVal flags As Integer)
        Dim code As Integer = vk And &HFF
        Select Case code
            Case &H21 To &H28, &H2C To &H2E, &H5B To &H5D, &H6F, &H90, &HA3, &HA5
                flags = flags Or KEYEVENTF_EXTENDEDKEY
        End Select
        Dim scan As Integer = FktWinAPI.MapVirtualKeyEx(code, 0, FktWinAPI.GetKeyboardLayout(0))
        FktWinAPI.keybd_event(CByte(code), CByte(scan And &HFF), flags, 0)
    End Sub

End Module
