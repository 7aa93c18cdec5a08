Option Strict Off
Option Explicit On

'-------------------------------------------------------------------------------
' Form...: frmMain
' Zweck..: Zustand des Hauptfensters, Änderungsflag, Titel, zuletzt geöffnete Dateien
'-------------------------------------------------------------------------------
Partial Friend Class frmMain

    Public Enum FormModeT
        FM_EDIT = 0
        FM_PLAYING = 1
        FM_RECORDING = 2
        FM_RECORDING_AUTO = 3
    End Enum

    ' Toolbar item names; TBSetState looks the items up by them
    Private Const TBKEY_FILE_NEW As String = "FILE_NEW"
    Private Const TBKEY_FILE_OPEN As String = "FILE_OPEN"
    Private Const TBKEY_FILE_SAVE As String = "FILE_SAVE"
    Private Const TBKEY_INSERT_COMMAND As String = "INSERT_COMMAND"
    Private Const TBKEY_INSERT_DELAY As String = "INSERT_DELAY"
    Private Const TBKEY_WINDOW_REDUCED As String = "WINDOW_REDUCED"
    Private Const TBKEY_WINDOW_ENLARGED As String = "WINDOW_ENLARGED"
    Private Const TBKEY_SAVE_TEMPORARY As String = "SAVE_TEMPORARY"
    Private Const TBKEY_LOAD_TEMPORARY As String = "LOAD_TEMPORARY"
    Private Const TBKEY_INSERT_RECORD As String = "INSERT_RECORD"
    Private Const TBKEY_APPEND_RECORD As String = "APPEND_RECORD"
    Private Const TBKEY_EXECUTE_STOP As String = "EXECUTE_STOP"
    Private Const TBKEY_EXECUTE_REPLAY As String = "EXECUTE_REPLAY"

    Private MOdFormMode As FormModeT
    Private MOdFormModeAsText(3) As String
    Private bMOdERecModeAppend As Boolean
    Private bMOdKeepSpace As Boolean
    Private bMOdOldPattern As Boolean
    Private bMOdShowInfo As Boolean
    Private bMOdWaitForMouse As Boolean
    Private svMOdMouseButton As String
    Private intMOdMouseButtonX As Integer
    Private intMOdMouseButtonY As Integer
    Private lMOdScanDirCounter As Integer
    ' The index slots {{Index0..9}; Nothing = unset
    Private svMOdIndexValue As String
    Private svMOdIndexValue0, svMOdIndexValue1, svMOdIndexValue2, svMOdIndexValue3, svMOdIndexValue4 As String
    Private svMOdIndexValue5, svMOdIndexValue6, svMOdIndexValue7, svMOdIndexValue8, svMOdIndexValue9 As String
    Private svMOdLineTextGlobal As String
    Private bMOdIfFlag As Boolean
    ' -1 = the line delay of txtGenDelay; else the delay set by {{SetGenDelay
    Private nMOdInternalGenDelayTime As Integer = -1
    Private bMOdImportLineRead As Boolean
    Private MOdLoopCountMaster As Integer
    Private CS As FktWinAPI.CRITICAL_SECTION

    ''' <summary>
    ''' Does nothing while bMOdDirtyFlagBlocked is set. It refreshes the form only when the flag
    ''' changes from clean to dirty, so repeated edits do not redraw it each time.
    ''' </summary>
    Public Sub SetFormDirty()
        If bMOdDirtyFlagBlocked Then Exit Sub
        If Not bGLObDirty Then
            bGLObDirty = True
            UpdateForm()
        End If
    End Sub

    ''' <summary>
    ''' Unlike SetFormDirty, this ignores the block flag and always refreshes, even when the form
    ''' was already clean.
    ''' </summary>
    Public Sub SetFormUnDirty()
        bGLObDirty = False
        UpdateForm()
    End Sub

    ' The text of a new macro: a comment line with the date and time
    Private Function CodeGetHeader() As String
        ' The line starts with the "{{'" comment marker. Now is turned into text in the current
        ' culture's date format, and the line ends with a single vbLf.
        Return "{{' " & Lang(403) & " " & Now & vbLf
    End Function

    Private Function GetFilenameForDisplay(ByVal p_Filename As String) As String
        Return FktFile.FileGetName(p_Filename)
    End Function

    Private Sub KraActivateWindow(ByVal p_WinHdl As Long)
        ForceForegroundWindow(CInt(p_WinHdl))
    End Sub

    '---Recent Files-------------------------------------------------------------
    Private Function RecentFilesItems() As ToolStripMenuItem()
        ' Nine slots, indices 0 to 8. RecentFilesShow indexes this array up to MAX_RECENT_FILES -
        ' 1, so that constant cannot exceed nine.
        Return New ToolStripMenuItem() {_mnuFileRecentFiles_0, _mnuFileRecentFiles_1, _mnuFileRecentFiles_2, _mnuFileRecentFiles_3, _mnuFileRecentFiles_4, _mnuFileRecentFiles_5, _mnuFileRecentFiles_6, _mnuFileRecentFiles_7, _mnuFileRecentFiles_8}
    End Function

    ' The list of paths, newest first, as the menu shows it ("&N path")
    Private Function RecentFilesList() As List(Of String)
        Dim lstFiles As New List(Of String)
        For Each mnuItem As ToolStripMenuItem In RecentFilesItems()
            ' Mid from position 4 drops the three-character "&N " prefix, so "&3 C:\a.mac" gives
            ' "C:\a.mac". The prefix is three characters only for one-digit numbers, which the
            ' nine slots guarantee. Hidden slots have empty text and are skipped.
            If mnuItem.Available AndAlso mnuItem.Text <> "" Then lstFiles.Add(Mid(mnuItem.Text, 4))
        Next
        Return lstFiles
    End Function

    Private Sub RecentFilesShow(ByVal p_Files As List(Of String))
        Dim mnuItems() As ToolStripMenuItem = RecentFilesItems()
        For i As Integer = 0 To MAX_RECENT_FILES - 1
            If i < p_Files.Count Then
                ' The leading "&" makes the digit the menu access key. Slot 0 shows "&1 path".
                mnuItems(i).Text = "&" & (i + 1) & " " & p_Files(i)
                mnuItems(i).Visible = True
            Else
                ' Unused slots are blanked as well as hidden, so RecentFilesList leaves them out.
                mnuItems(i).Text = ""
                mnuItems(i).Visible = False
            End If
        Next
    End Sub

    Private Sub RecentFilesLoad()
        Dim lstFiles As New List(Of String)
        For i As Integer = 1 To MAX_RECENT_FILES
            ' Keys File1 to FileN are read in order. Empty entries are skipped, so gaps close up
            ' and the rest move toward the top.
            Dim svFile As String = FktCommon.AppGetSettingString("RecentFiles", "File" & i, "")
            If svFile <> "" Then lstFiles.Add(svFile)
        Next
        RecentFilesShow(lstFiles)
    End Sub

    Private Sub RecentFilesAdd(ByVal p_Filename As String)
        Dim lstFiles As List(Of String) = RecentFilesList()
        ' Matching ignores case. Reopening "c:\A.mac" while "C:\a.mac" is listed moves it to the
        ' top instead of adding a duplicate.
        lstFiles.RemoveAll(Function(f) UCase(f) = UCase(p_Filename))
        lstFiles.Insert(0, p_Filename)
        ' The insert adds at most one entry, so removing index MAX_RECENT_FILES drops only the
        ' oldest one.
        If lstFiles.Count > MAX_RECENT_FILES Then lstFiles.RemoveAt(MAX_RECENT_FILES)
        RecentFilesShow(lstFiles)
    End Sub

    Private Sub RecentFilesRemove(ByVal p_Filename As String)
        Dim lstFiles As List(Of String) = RecentFilesList()
        ' Matching ignores case, as in RecentFilesAdd.
        lstFiles.RemoveAll(Function(f) UCase(f) = UCase(p_Filename))
        RecentFilesShow(lstFiles)
    End Sub

    Private Sub RecentFilesStore()
        Dim lstFiles As List(Of String) = RecentFilesList()
        For i As Integer = 1 To MAX_RECENT_FILES
            ' Slots past the end of the list get an empty string. This overwrites entries left
            ' from an earlier, longer list, which RecentFilesLoad would otherwise read back.
            FktCommon.AppSaveSetting("RecentFiles", "File" & i, If(i <= lstFiles.Count, lstFiles(i - 1), ""))
        Next
    End Sub

End Class
