Option Strict Off
Option Explicit On

Partial Friend Class frmMain

    ' {{SetIEFocus}: setzt den Fokus auf das erste Element der offenen Internet Explorer Seite.
    ' Antwort "1" wenn gesetzt, sonst "0" und Meldung Lang(716).
    Private Sub SetIEFocus(ByRef p_Command As String, ByRef p_Value As String)
        Dim v_IEwin As Object

        p_Value = "0"
        On Error Resume Next 'Page might not be loaded
        For Each v_IEwin In New SHDocVw.ShellWindows
            If TypeOf v_IEwin.Document Is mshtml.HTMLDocument Then
                Err.Clear()
                v_IEwin.Document.all.item(0).focus()
                If Err.Number = 0 Then
                    p_Value = "1"
                    Exit For
                End If
            End If
        Next
        On Error GoTo 0

        If p_Value = "0" Then MsgBox(Lang(716))
    End Sub

End Class
