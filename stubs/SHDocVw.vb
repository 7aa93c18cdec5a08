' Stand-in for Internet Explorer's automation libraries SHDocVw and mshtml (a host program not to be had
' here): ShellWindows lists the browser windows the host would hold, none unless a window is added.
Option Strict On
Option Explicit On

Namespace Global.SHDocVw

    Public Class InternetExplorer
        Public Document As Object
        Public Busy As Boolean
    End Class

    Public Class ShellWindows
        Implements IEnumerable

        Public Shared ReadOnly Windows As New List(Of InternetExplorer)

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Windows.ToArray().GetEnumerator()
        End Function
    End Class

End Namespace

Namespace Global.mshtml

    Public Class HTMLDocument
        Public readyState As String = "complete"
        Public ReadOnly all As New List(Of IHTMLElement)
        Public activeElement As IHTMLElement
    End Class

    Public Class IHTMLElement
        Public document As HTMLDocument

        Public Sub focus()
            document.activeElement = Me
        End Sub
    End Class

End Namespace
