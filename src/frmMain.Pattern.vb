Option Strict Off
Option Explicit On

'-------------------------------------------------------------------------------
' Form...: frmMain
' Zweck..: Bildschirm-Muster und Pixel: Befehlszeilen, Pixel lesen, Muster aufnehmen
'-------------------------------------------------------------------------------
Partial Friend Class frmMain

    ''' <summary>
    ''' The pattern commands that stand as a line of their own. {{FindPattern runs through ParseLine,
    ''' which expands embedded commands and fills the FindPatternCoord variables; its 1 or 0 is not
    ''' used. {{WaitForScreenChange gives only an answer, so it belongs into an {{If.
    ''' </summary>
    Public Sub AuslagerungPattern(ByRef p_svCmd As String, ByRef p_svCmdSmall As String, ByRef p_KeyFlag As Boolean, ByRef p_bGotoEnde As Boolean)

        If InStr(p_svCmdSmall, "{{findpattern") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, True)
            ParseLine(p_svCmd)
            If bMOdAbortFlag Then
                GlobVariable.bGLObMasterFlag = False
                p_bGotoEnde = True
            End If
            p_KeyFlag = False
        End If

        If InStr(p_svCmdSmall, "{{preparescreenchange") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, True)
            PrepareScreenChange()
            p_KeyFlag = False
        End If

        If InStr(p_svCmdSmall, "{{waitforscreenchange") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, True)
            CommandError(Lang(594) & vbCr & "'" & p_svCmd & "'", p_bGotoEnde)
            p_KeyFlag = False
        End If
    End Sub

    ' {{GetPixel x,y}: the colour of the screen pixel as RGB() number; -1 takes the cursor position.
    Private Sub GetPixelBribenor(ByRef p_Command As String, ByRef p_Value As String)
        Dim svArgs As String = Mid(p_Command, InStr(p_Command, "{{getpixel") + 10)
        Dim pPoint As System.Drawing.Point

        If InStr(svArgs, ",") = 0 Then
            PatternSyntaxError(p_Command)
            Exit Sub
        End If
        pPoint = New System.Drawing.Point(CInt(Val(svArgs)), CInt(Val(Mid(svArgs, InStr(svArgs, ",") + 1))))
        If pPoint.X = -1 Or pPoint.Y = -1 Then pPoint = System.Windows.Forms.Cursor.Position
        ' Off the screen there is no pixel: -1, as GetPixel's CLR_INVALID.
        If Not SystemInformation.VirtualScreen.Contains(pPoint) Then p_Value = "-1" : Exit Sub

        Using bmPixel As New Bitmap(1, 1)
            Using g As Graphics = Graphics.FromImage(bmPixel)
                g.CopyFromScreen(pPoint, System.Drawing.Point.Empty, New Size(1, 1))
            End Using
            p_Value = CStr(RGB(bmPixel.GetPixel(0, 0).R, bmPixel.GetPixel(0, 0).G, bmPixel.GetPixel(0, 0).B))
        End Using
    End Sub

    ' {{RGB r,g,b}: the colour number GetPixel gives for these parts.
    Private Sub RGBBribenor(ByRef p_Command As String, ByRef p_Value As String)
        Dim aParts() As String = Split(Mid(p_Command, InStr(p_Command, "{{rgb") + 5), ",")

        If UBound(aParts) < 2 Then
            PatternSyntaxError(p_Command)
            Exit Sub
        End If
        p_Value = CStr(RGB(CInt(Val(aParts(0))), CInt(Val(aParts(1))), CInt(Val(aParts(2)))))
    End Sub

    ' Copies the square of the screen at p_Point into g. Only the part on the screen is copied, the
    ' rest stays as it is (Mono ends the program on a copy past the screen's edge).
    Private Sub CopyScreenSquare(ByVal g As Graphics, ByVal p_Point As System.Drawing.Point, ByVal p_iSize As Integer)
        Dim r As Rectangle = Rectangle.Intersect(New Rectangle(p_Point, New Size(p_iSize, p_iSize)), SystemInformation.VirtualScreen)
        If r.Width > 0 And r.Height > 0 Then g.CopyFromScreen(r.X, r.Y, r.X - p_Point.X, r.Y - p_Point.Y, r.Size)
    End Sub

    ' A missing comma stops the macro as ParseLine does for its own commands.
    Private Sub PatternSyntaxError(ByVal p_Command As String)
        Dim bRetc As Boolean = SetForegroundWindow(hMOdWinHdlKeyRec)
        Beep()
        MsgBox(Lang(548) & vbCr & "'" & p_Command & "'" & vbCr & vbCr & Lang(427))
        PlacePointerInMacroWindow(1, 1, 1, 1, False)
        bMOdEndeFlag = True
    End Sub

    ' Insert > Find Pattern: stores the square under the cursor as pattern file of the saved macro
    ' and inserts the {{FindPattern line that searches it around the same place.
    Private Sub mnuFindPattern_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindPattern.Click
        Dim iPatternNo, iX, iY, iDeltaX, iDeltaY As Short

        If GlobVariable.svGLObFilename = "" Or UCase(GlobVariable.svGLObFilename) = UCase(GlobVariable.svGLObPathAppData) & "\TEMPORARY1.KRC" Then
            MsgBox(Lang(901), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        frmFindPattern.ShowDialog()
        If Not frmFindPattern.bCancel Then
            MySleep(Val(frmFindPattern.txtSec.Text) * 1000, "")
            bMOdAbortFlag = False
            iPatternNo = Val(frmFindPattern.txtPatternNo.Text)
            ReadPatternKraNew(iPatternNo, Val(frmFindPattern.txtPatternSize.Text), iX, iY, frmFindPattern.chkDefineDelta.Checked, frmFindPattern.chk2Step.Checked, iDeltaX, iDeltaY)
            If Not bMOdAbortFlag Then InsertCodeLine("{{FindPattern " & iPatternNo & "," & iX & "," & iY & "," & Val(frmFindPattern.txtAreaWidth.Text) & "," & Val(frmFindPattern.txtAreaHeight.Text) & "," & IIf(frmFindPattern.chkMulitple.Checked, 2, 0) & "}")
        End If
        frmFindPattern.Dispose()
    End Sub
End Class
