Option Strict On
Option Explicit On

Namespace My.Resources

    ' The program's own resources (My/Resources.resx).
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Recorder.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property galnedorlogo1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("galnedorlogo1"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
