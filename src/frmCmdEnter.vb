Option Strict Off
Option Explicit On

Friend Class frmCmdEnter
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtCmdEntry As New TextBox
End Class
