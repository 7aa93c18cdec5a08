Option Strict Off
Option Explicit On

Friend Module FktControls

    ' p_State is a Boolean or a CheckState: Checked enables the control.
    Public Sub ControlSetState(ByVal p_Control As Control, ByVal p_State As Object)
        p_Control.Enabled = (CInt(p_State) <> 0)
    End Sub

    Public Sub DropdownSelectViaItemText(ByVal p_Dropdown As ComboBox, ByVal p_Text As String)
        p_Dropdown.SelectedIndex = p_Dropdown.FindStringExact(p_Text)
    End Sub

End Module
