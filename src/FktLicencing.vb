Module FktLicencing

    Private dblAvailable As Double
    Private dblTotal As Double
    Private dblFree As Double
    Private svMOdDateCode As Object
    Private bMOdResult As Boolean
    Private bMOdDiff As Integer
    Private svMOdShareWareExisting As String
    Private svMOdShareWareNumber As String

    Public Sub Show90DaysExpiredMessage()
        Dim svMOdLoadMessage As String
        Dim bMOdHasDebug As Boolean = True
        Dim bMOdHasLoadDebug As Boolean = False
        Dim svMOdCommands As String
        For Each svMOdCommands In Environment.GetCommandLineArgs
            ' No Security with debug
            If bMOdHasDebug Then
            Else
                bMOdHasLoadDebug = True
            End If
        Next svMOdCommands
        If Not bMOdHasLoadDebug Then
            svMOdLoadMessage = Lang(379)
            Beep()
            MsgBox(svMOdLoadMessage)
        End If
    End Sub

    Public Sub Show90DaysNoSaveMessage(bMacroNotStoredMessage As Boolean)
        Dim svMOdMessage As String
        svMOdMessage = Lang(379)
        Beep()
        MsgBox(svMOdMessage)
        Beep()
        If bMacroNotStoredMessage Then
            MsgBox(Lang(380))
        End If
    End Sub

    ''' <summary>
    ''' Diff is the day count; the message shows 92 minus it. Nothing is shown when the program was
    ''' started with command-line arguments.
    ''' </summary>
    Public Sub Show30DaysWarning(ByRef Diff As Integer)
        Dim svMOdMessage As String
        If Command() = "" Then
            svMOdMessage = Lang(381) & 92 - Diff & Lang(382)
            Beep()
            MsgBox(svMOdMessage)
        End If
    End Sub

    Public Sub ShowLicenseInvalidMessage()
        Dim svMOdMessage As String
        If Command() = "" Then
            svMOdMessage = Lang(383)
            Beep()
            MsgBox(svMOdMessage)
        End If
    End Sub

    ''' <summary>
    ''' On first run this stores today's date (midnight, via DateSerial) through KraEc; later runs
    ''' read it back through KraDc and count days from it.
    ''' </summary>
    Public Sub Ch_ec_kL_ic_en_ce(bAtStart As Boolean)
        ' start timer
        Dim iMOdDiff As Integer
        frmMain.Timer6.Enabled = True
        Dim Entry As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Creative Tech\Common\Part7", "StartingR7", "")
        If Entry = "" Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Software\Creative Tech\Common\Part7")
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Creative Tech\Common\Part7", "StartingR7", KraEc(DateSerial(Now.Year, Now.Month, Now.Day)))
        Else
            Dim oMOdDate As String = KraDc(Entry)
            ' If the stored value cannot be read back as a date, the trial counts as expired.
            If Not IsDate(oMOdDate) Then
                ' we should never come here
                If bAtStart Then
                    ShowLicenseInvalidMessage()
                End If
                GlobVariable.bGLObExpiredFlag = True
                Exit Sub
            Else
                ' Counts calendar-day boundaries crossed since the stored date.
                iMOdDiff = DateDiff("d", oMOdDate, Now)
            End If

            Application.DoEvents()

            ' The label shows the days left only on days 1 to 91, e.g. day 30 shows 62.
            If Not iMOdDiff = 0 And 92 - iMOdDiff > 0 Then
                frmMain.lblMacroLine.Text = Lang(480) & 92 - iMOdDiff
            End If

            ' Day 93 or later is expired. Days 62 to 92 get a warning at start, e.g. day 70 warns
            ' with 22 days left.
            If iMOdDiff > 92 Then
                ' EXPIRED 
                If bAtStart Then
                    Show90DaysExpiredMessage()
                End If
                GlobVariable.bGLObExpiredFlag = True
                Exit Sub
            ElseIf iMOdDiff > 61 Then
                ' Warnings and messages appear only when bAtStart is set; the expired flag is set
                ' either way.
                If bAtStart Then
                    Show30DaysWarning(iMOdDiff)
                End If
            Else
            End If
        End If
    End Sub

End Module
