Module FktInputValidation

    Public Const KEYS_NUM As String = "0123456789"
    Public Const KEYS_FLOAT As String = "0123456789."

    Public Sub EditTextGanzzahl_KeyPress(ByRef keyascii As Short)
        EditTextCharSet_KeyPress(keyascii, KEYS_NUM)
    End Sub

    ''' <summary>
    ''' Setting keyascii to 0 cancels the key; anything not listed in zeichenmenge is refused with a
    ''' beep.
    ''' </summary>
    Public Sub EditTextCharSet_KeyPress(ByRef keyascii As Short, ByRef zeichenmenge As String)
        Dim svClipboardText As String
        Dim idx As Integer

        Select Case keyascii
            ' Copy, cut and backspace always pass, because they add no characters.
            Case 3, 8, 24     ' Ctrl-C, Backspace, Ctrl-X

                ' Nothing

            Case 22           ' Ctrl-V
                ' A paste is refused as a whole if any one character is outside the set; empty
                ' clipboard text passes.
                If My.Computer.Clipboard.ContainsText Then
                    svClipboardText = My.Computer.Clipboard.GetText
                    For idx = 1 To Len(svClipboardText)
                        If (InStr(zeichenmenge, Mid(svClipboardText, idx, 1)) = 0) Then
                            keyascii = 0
                            Beep()
                            Exit Select
                        End If
                    Next
                End If

            Case Else
                If (InStr(zeichenmenge, Chr(keyascii)) = 0) Then
                    keyascii = 0
                    Beep()
                End If
        End Select

    End Sub

End Module
