Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Starts the program once, through its own start (My.MyApplication), on an STA thread of its own,
' and runs test code on that thread. Message boxes the program shows are answered and their texts kept.
Public Module AppHarness

    Public MainForm As Form
    Public ReadOnly Messages As New List(Of String)
    ' The answer given to the next message boxes
    Public MessageAnswer As DialogResult = DialogResult.OK

    Public Sub StartApp()
        If MainForm IsNot Nothing Then Exit Sub
        SaveSetting("MouseAndKeyRecorder", "Language", "LangFile", "English.lng")
        SaveSetting("MouseAndKeyRecorder", "Language", "UILanguage", "en")
        Dim appThread As New Thread(Sub() Recorder.My.MyApplication.Main(New String() {}))
        appThread.SetApartmentState(ApartmentState.STA)
        appThread.IsBackground = True
        appThread.Start()
        Dim closer As New Thread(AddressOf AnswerMessageBoxes)
        closer.IsBackground = True
        closer.Start()
        ' SetInitialValues, near the end of frmMain's Load, sets up the new macro
        WaitFor(Function() Recorder.GlobVariable.bGLObMKRStartedOrNewMacro AndAlso FindForm("frmMain") IsNot Nothing, 60000)
        MainForm = FindForm("frmMain")
        Assert.NotNull(MainForm)
        OnUI(Sub() Application.DoEvents())
    End Sub

    Public Function FindForm(ByVal typeName As String) As Form
        SyncLock Application.OpenForms
            For Each f As Form In Application.OpenForms
                If f.GetType().Name = typeName Then Return f
            Next
        End SyncLock
        Return Nothing
    End Function

    Public Function OnUI(Of T)(ByVal fn As Func(Of T)) As T
        Return CType(MainForm.Invoke(fn), T)
    End Function

    Public Sub OnUI(ByVal action As Action)
        MainForm.Invoke(action)
    End Sub

    Public Function WaitFor(ByVal condition As Func(Of Boolean), ByVal timeoutMs As Integer) As Boolean
        Dim sw = Stopwatch.StartNew()
        Do Until sw.ElapsedMilliseconds > timeoutMs
            Try
                If condition() Then Return True
            Catch
            End Try
            Thread.Sleep(50)
        Loop
        Return False
    End Function

    Private Sub AnswerMessageBoxes()
        Do
            Thread.Sleep(100)
            Dim box As Form = FindForm("MessageBoxForm")
            If box Is Nothing OrElse Not box.Visible Then Continue Do
            Dim textField = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            SyncLock Messages
                Messages.Add(CStr(textField.GetValue(box)))
            End SyncLock
            Try
                box.Invoke(Sub()
                               box.DialogResult = MessageAnswer
                               box.Close()
                           End Sub)
            Catch
            End Try
        Loop
    End Sub

End Module
