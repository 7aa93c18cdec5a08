' Stand-in for WindowsHookLib, the outside library of global keyboard and mouse hooks (not to be had here).
Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

' The hooks see the input that reaches the program's own windows: a message filter of the program's
' message loop gets it first, from the user, from xdotool or from the program's own key and mouse
' output alike. Events come on the program's UI thread.
Namespace Global.WindowsHookLib

    ' A key pressed or released. KeyCode: the virtual key, Shift, Ctrl and Alt as their left/right
    ' keys 160..165 like a low-level hook; Modifiers: Shift 1, Ctrl 2, Alt 4 held with it (with their
    ' own key too).
    ' Handled = True: the key does not reach the window.
    Public Class KeyboardEventArgs
        Inherits EventArgs
        Public ReadOnly KeyCode As Integer
        Public ReadOnly Modifiers As Integer
        Public Handled As Boolean
        Public Sub New(ByVal p_KeyCode As Integer, ByVal p_Modifiers As Integer)
            KeyCode = p_KeyCode
            Modifiers = p_Modifiers
        End Sub
    End Class

    ' A mouse button pressed or released at the screen point X, Y (a double click comes as a press).
    ' Handled = True: the click does not reach the window.
    Public Class MouseEventArgs
        Inherits EventArgs
        Public ReadOnly Button As MouseButtons
        Public ReadOnly X As Integer
        Public ReadOnly Y As Integer
        Public Handled As Boolean
        Public Sub New(ByVal p_Button As MouseButtons, ByVal p_Point As Point)
            Button = p_Button
            X = p_Point.X
            Y = p_Point.Y
        End Sub
    End Class

    Public MustInherit Class Hook
        Implements IMessageFilter
        Private bInstalled As Boolean

        Public Sub InstallHook()
            If Not bInstalled Then Application.AddMessageFilter(Me)
            bInstalled = True
        End Sub

        Public Sub RemoveHook()
            If bInstalled Then Application.RemoveMessageFilter(Me)
            bInstalled = False
        End Sub

        Public ReadOnly Property IsInstalled As Boolean
            Get
                Return bInstalled
            End Get
        End Property

        Public MustOverride Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
    End Class

    Public Class KeyboardHook
        Inherits Hook
        Public Event KeyDown As EventHandler(Of KeyboardEventArgs)
        Public Event KeyUp As EventHandler(Of KeyboardEventArgs)
        ' Shift, Ctrl, Alt held, as the key messages came (the keyboard state may be ahead of them)
        Private Shared nModifiers As Integer

        Public Overrides Function PreFilterMessage(ByRef m As Message) As Boolean
            ' WM_KEYDOWN, WM_KEYUP, WM_SYSKEYDOWN, WM_SYSKEYUP
            If m.Msg < &H100 OrElse m.Msg > &H105 OrElse m.Msg = &H102 OrElse m.Msg = &H103 Then Return False
            Dim bDown As Boolean = (m.Msg = &H100 OrElse m.Msg = &H104)
            Dim nKey As Integer = m.WParam.ToInt32() And &HFF
            Dim nBit As Integer = 0
            ' Mono does not tell left from right: Shift, Ctrl and Alt come as the left keys
            Select Case nKey
                Case 16, 17, 18
                    nBit = 1 << (nKey - 16)
                    nKey = 160 + 2 * (nKey - 16)
                Case 160 To 165
                    nBit = 1 << ((nKey - 160) \ 2)
            End Select
            If bDown Then nModifiers = nModifiers Or nBit Else nModifiers = nModifiers And Not nBit
            Dim e As New KeyboardEventArgs(nKey, nModifiers)
            If bDown Then RaiseEvent KeyDown(Me, e) Else RaiseEvent KeyUp(Me, e)
            Return e.Handled
        End Function
    End Class

    Public Class MouseHook
        Inherits Hook
        Public Event MouseDown As EventHandler(Of MouseEventArgs)
        Public Event MouseUp As EventHandler(Of MouseEventArgs)

        Public Overrides Function PreFilterMessage(ByRef m As Message) As Boolean
            Dim nButton As MouseButtons
            Select Case m.Msg
                Case &H201 To &H203 : nButton = MouseButtons.Left
                Case &H204 To &H206 : nButton = MouseButtons.Right
                Case &H207 To &H209 : nButton = MouseButtons.Middle
                Case &H20B To &H20D : nButton = If((m.WParam.ToInt64() And &H20000) <> 0, MouseButtons.XButton2, MouseButtons.XButton1)
                Case Else : Return False
            End Select
            ' a double click (&H203, &H206, &H209, &H20D) is a press for a low-level hook
            Dim bUp As Boolean = (m.Msg = &H202 OrElse m.Msg = &H205 OrElse m.Msg = &H208 OrElse m.Msg = &H20C)
            Dim c As Control = Control.FromHandle(m.HWnd)
            Dim p As Point = If(c Is Nothing, Cursor.Position, c.PointToScreen(New Point(m.LParam.ToInt32())))
            Dim e As New MouseEventArgs(nButton, p)
            If bUp Then RaiseEvent MouseUp(Me, e) Else RaiseEvent MouseDown(Me, e)
            Return e.Handled
        End Function
    End Class

End Namespace
