Option Strict Off
Option Explicit On

Imports System.IO

'-------------------------------------------------------------------------------
' Modul..: FktFile
' Zweck..: Datei- und Pfadfunktionen, Dateidialoge
'-------------------------------------------------------------------------------
Friend Module FktFile

    Public Function FileExist(ByVal p_Filename As String) As Boolean
        ' An empty name gives False without a call to File.Exists.
        Return p_Filename <> "" AndAlso File.Exists(p_Filename)
    End Function

    Public Function FileGetName(ByVal p_Path As String) As String
        ' Slashes count as separators. Without any separator InStrRev gives 0, so the whole text
        ' comes back: "C:/a/b.txt" and "b.txt" both give "b.txt".
        Return Mid(p_Path, InStrRev(Replace(p_Path, "/", "\"), "\") + 1)
    End Function

    ' The folder of a path with its trailing backslash ("" for a bare file name); Mono's file
    ' dialogs give paths with slashes.
    Public Function FileGetPath(ByVal p_Path As String) As String
        ' Only the search uses backslashes, and Left takes from the unchanged path, so
        ' "C:/a/b.txt" gives "C:/a/" with its slashes.
        Return Left(p_Path, InStrRev(Replace(p_Path, "/", "\"), "\"))
    End Function

    Public Function FileGetNameWithoutExtension(ByVal p_Path As String) As String
        Dim svName As String = FileGetName(p_Path)
        ' Only the last dot is cut, so "a.tar.gz" gives "a.tar", ".ini" gives "", and a name
        ' without a dot stays whole.
        If InStrRev(svName, ".") > 0 Then svName = Left(svName, InStrRev(svName, ".") - 1)
        Return svName
    End Function

    Public Function RemoveLastBackslash(ByVal p_Path As String) As String
        ' Only one trailing backslash goes: "C:\" gives "C:".
        If Right(p_Path, 1) = "\" Then Return Left(p_Path, Len(p_Path) - 1)
        Return p_Path
    End Function

    Public Function FileExistWithWildcards(ByVal p_Path As String) As Boolean
        ' The attribute mask lets hidden, read-only and system files count too, and p_Path may
        ' hold wildcards; Dir gives "" when nothing matches.
        Return Dir(p_Path, FileAttribute.Archive Or FileAttribute.Hidden Or FileAttribute.ReadOnly Or FileAttribute.System Or FileAttribute.Normal) <> ""
    End Function

    ' Copies the files of p_SrcDir matching p_SrcPattern to p_DstDir, under p_DstPattern when it names
    ' one file, else under their own names; p_bError tells of a failure.
    Public Sub FileCopyWildCard(ByVal p_SrcDir As String, ByVal p_SrcPattern As String, ByVal p_DstDir As String, ByVal p_DstPattern As String, ByRef p_bError As Boolean)
        p_bError = False
        Try
            ' Cutting a trailing backslash and then adding one leaves exactly one between folder
            ' and pattern.
            Dim svFiles() As String = Directory.GetFiles(RemoveLastBackslash(p_SrcDir) & "\", p_SrcPattern)
            ' No matching file counts as an error, though no exception is raised.
            If svFiles.Length = 0 Then p_bError = True
            For Each svFile As String In svFiles
                ' When the destination has a wildcard or is empty, each file keeps its own name. A
                ' plain name sends every match to that same file, and with overwrite set the last
                ' match is what remains.
                If p_DstPattern.IndexOfAny("*?".ToCharArray) >= 0 OrElse p_DstPattern = "" Then
                    File.Copy(svFile, RemoveLastBackslash(p_DstDir) & "\" & Path.GetFileName(svFile), True)
                Else
                    File.Copy(svFile, RemoveLastBackslash(p_DstDir) & "\" & p_DstPattern, True)
                End If
            Next
        Catch
            ' An exception leaves the loop at once; files copied before it stay in place.
            p_bError = True
        End Try
    End Sub

    Public Function FileAddExtensionIfNeeded(ByVal p_Filename As String, ByVal p_Extension As String) As String
        ' The comparison ignores case, and p_Extension includes its dot: "A.TXT" with ".txt" stays
        ' as it is, and "a" becomes "a.txt".
        If LCase(Right(p_Filename, Len(p_Extension))) = LCase(p_Extension) Then Return p_Filename
        Return p_Filename & p_Extension
    End Function

    ' The chosen file, or "" when the dialog is cancelled.
    Public Function ShowFileOpenDialog(ByVal p_Title As String, ByVal p_InitialDir As String, ByVal p_Filter As String, Optional ByVal p_bRememberDir As Boolean = False) As String
        Using dlg As New OpenFileDialog
            dlg.Title = p_Title
            dlg.InitialDirectory = p_InitialDir
            dlg.Filter = p_Filter
            ' RestoreDirectory puts the current directory back after the dialog; with
            ' p_bRememberDir the folder chosen there stays current.
            dlg.RestoreDirectory = Not p_bRememberDir
            If dlg.ShowDialog() = DialogResult.OK Then Return dlg.FileName
        End Using
        ' Reached on Cancel or on closing the dialog, after Using has disposed it.
        Return ""
    End Function

    Public Function ShowFileSaveDialog(ByVal p_Title As String, ByVal p_Filename As String, ByVal p_Filter As String) As String
        Using dlg As New SaveFileDialog
            dlg.Title = p_Title
            ' One path gives both the suggested name and the start folder.
            dlg.FileName = FileGetName(p_Filename)
            dlg.InitialDirectory = FileGetPath(p_Filename)
            dlg.Filter = p_Filter
            ' No overwrite question appears, so the caller decides what happens to an existing
            ' file.
            dlg.OverwritePrompt = False
            If dlg.ShowDialog() = DialogResult.OK Then Return dlg.FileName
        End Using
        Return ""
    End Function

End Module
