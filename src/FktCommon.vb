Option Strict Off
Option Explicit On

'-------------------------------------------------------------------------------
' Modul..: FktCommon
' Zweck..: Einstellungen lesen und schreiben, Textersetzung, Fenstertitel, CRC32
'-------------------------------------------------------------------------------
Friend Module FktCommon

    Public Function AppGetSettingString(ByVal p_Section As String, ByVal p_Key As String, ByVal p_Default As String) As String
        Return GetSetting(APP_REG_NAME, p_Section, p_Key, p_Default)
    End Function

    Public Function AppGetSettingLong(ByVal p_Section As String, ByVal p_Key As String, ByVal p_Default As Object) As Integer
        Return CInt(Val(GetSetting(APP_REG_NAME, p_Section, p_Key, CStr(Val(p_Default)))))
    End Function

    ' Booleans are stored as CheckState text ("0", "1", "2") or as "True" / "False".
    Public Function AppGetSettingBoolean(ByVal p_Section As String, ByVal p_Key As String, ByVal p_Default As Boolean) As Boolean
        Dim svValue As String = GetSetting(APP_REG_NAME, p_Section, p_Key, "")
        If svValue = "" Then Return p_Default
        If IsNumeric(svValue) Then Return Val(svValue) <> 0
        Return LCase(svValue) = "true"
    End Function

    Public Sub AppSaveSetting(ByVal p_Section As String, ByVal p_Key As String, ByVal p_Value As Object)
        SaveSetting(APP_REG_NAME, p_Section, p_Key, CStr(p_Value))
    End Sub

    ' Replaces p_Find by p_Replace in p_Text, all occurrences or the first one only. An empty text
    ' stays "" (Replace would give Nothing, which WriteLine writes as an error field under Mono).
    Public Sub ReplaceText(ByRef p_Text As String, ByVal p_Find As String, ByVal p_Replace As String, ByVal p_bAll As Boolean)
        If p_Text = "" OrElse p_Find = "" Then Exit Sub
        If p_bAll Then
            p_Text = Replace(p_Text, p_Find, p_Replace)
        Else
            p_Text = Replace(p_Text, p_Find, p_Replace, 1, 1)
        End If
    End Sub

    Public Function s_BribenorGetWindowTitle(ByVal p_WinHdl As Object) As String
        Dim svTitle As String = Space(GetWindowTextLength(CLng(p_WinHdl)) + 1)
        Dim nLen As Integer = GetWindowText(CLng(p_WinHdl), svTitle, Len(svTitle))
        Return Left(svTitle, nLen)
    End Function

    Public Function CRC32(ByVal p_Text As String) As Integer
        Dim nCrc As UInteger = &HFFFFFFFFUI
        For Each b As Byte In System.Text.Encoding.Default.GetBytes(p_Text)
            nCrc = nCrc Xor b
            For i As Integer = 1 To 8
                If (nCrc And 1UI) <> 0 Then nCrc = (nCrc >> 1) Xor &HEDB88320UI Else nCrc >>= 1
            Next
        Next
        Return BitConverter.ToInt32(BitConverter.GetBytes(Not nCrc), 0)
    End Function

End Module
