Option Strict Off
Option Explicit On

' ToolStrip and MenuStrip whose first click on an inactive window acts (ClickThrough).
Friend Class ToolStripEx
    Inherits ToolStrip

    Public Property ClickThrough As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        ' WM_MOUSEACTIVATE: MA_ACTIVATEANDEAT becomes MA_ACTIVATE
        If ClickThrough AndAlso m.Msg = &H21 AndAlso m.Result = New IntPtr(2) Then m.Result = New IntPtr(1)
    End Sub
End Class

Friend Class MenuStripEx
    Inherits MenuStrip

    Public Property ClickThrough As Boolean

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        If ClickThrough AndAlso m.Msg = &H21 AndAlso m.Result = New IntPtr(2) Then m.Result = New IntPtr(1)
    End Sub
End Class
