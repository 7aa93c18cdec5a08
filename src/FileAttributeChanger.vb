Option Strict Off
Option Explicit On

' {{FileAttrib: sets ("+R") or clears ("-R") the attributes ReadOnly, Hidden and Archive of the
' files matching a pattern; an empty field leaves that attribute as it is.
Friend Class FileAttributeChanger
    Private svMOdPattern As String

    Public Sub New(ByVal p_Pattern As String)
        svMOdPattern = p_Pattern
    End Sub

    ' The files of p_Folder (and its subfolders with p_bSubDirs); bGLObFileAttribFailed tells of a
    ' file or folder that could not be read or changed.
    Public Sub FileAttribBribenor(ByVal p_Folder As String, ByVal p_bSubDirs As Boolean, ByVal p_R As String, ByVal p_H As String, ByVal p_A As String)
        Dim nAttributes As IO.FileAttributes

        GlobVariable.bGLObFileAttribFailed = False
        Try
            For Each svFile As String In IO.Directory.GetFiles(p_Folder, svMOdPattern, If(p_bSubDirs, IO.SearchOption.AllDirectories, IO.SearchOption.TopDirectoryOnly))
                nAttributes = IO.File.GetAttributes(svFile)
                nAttributes = ChangeAttribute(nAttributes, IO.FileAttributes.ReadOnly, p_R)
                nAttributes = ChangeAttribute(nAttributes, IO.FileAttributes.Hidden, p_H)
                nAttributes = ChangeAttribute(nAttributes, IO.FileAttributes.Archive, p_A)
                IO.File.SetAttributes(svFile, nAttributes)
            Next
        Catch ex As Exception
            GlobVariable.bGLObFileAttribFailed = True
        End Try
    End Sub

    Private Function ChangeAttribute(ByVal p_Attributes As IO.FileAttributes, ByVal p_Attribute As IO.FileAttributes, ByVal p_Sign As String) As IO.FileAttributes
        If Left(p_Sign, 1) = "+" Then Return p_Attributes Or p_Attribute
        If Left(p_Sign, 1) = "-" Then Return p_Attributes And Not p_Attribute
        Return p_Attributes
    End Function
End Class
