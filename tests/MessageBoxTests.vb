''' <summary>
''' The message dialog: clsMessageBox queues messages and shows them in frmMsgBox.
''' </summary>
Public Class MessageBoxTests
    Inherits ProgramTest

    ''' <summary>
    ''' Two queued messages end up in one dialog. The expected text shows each message followed by a
    ''' dashed separator numbered by its position, and the extra arguments of the second call show
    ''' as labelled lines before its separator.
    ''' </summary>
    <Fact>
    Public Sub QueuedMessagesShowInOneDialogAndReturnTheClickedButton()
        Dim objMsg As New clsMessageBox
        objMsg.m_addMsg("first" & vbCrLf)
        ' The three extra arguments become the While doing, Error function and Error file lines of
        ' the expected text, and the one-argument call above adds none of them.
        objMsg.m_addMsg("second" & vbCrLf, "caller()", "callee()", "file.vb")
        Assert.Equal(2, objMsg.m_getMsgCnt())
        ' The driver callback fills this while the dialog is open, and it is read only after the
        ' Using block has ended.
        Dim blnVisible As Boolean() = Nothing
        Dim objResult As DialogResult

        ' The callback records which of the four buttons the YesNo set made visible, then answers
        ' with Yes. DialogDriver clicks the returned button from its timer while m_showDialog is
        ' blocked.
        Using objDriver As New DialogDriver(Function(f)
                                                blnVisible = {f.m_ButtonYES.Visible, f.m_ButtonNO.Visible, f.m_ButtonOK.Visible, f.m_ButtonCANCEL.Visible}
                                                Return f.m_ButtonYES
                                            End Function)
            ' This call blocks until the driver clicks. The form title is not checked, only the
            ' message title that lands in the dialog's title label.
            objResult = objMsg.m_showDialog(MessageBoxButtons.YesNo, "Form title", "Message title", "Prompt")
            Assert.Equal("first" & vbCrLf &
                         "---------------------------------------------- 1" & vbCrLf &
                         "second" & vbCrLf &
                         "While doing    : caller()" & vbCrLf &
                         "Error function : callee()" & vbCrLf &
                         "Error file     : file.vb" & vbCrLf &
                         "---------------------------------------------- 2" & vbCrLf, objDriver.Messages.Single())
            Assert.Equal("Message title", objDriver.Titles.Single())
        End Using

        Assert.Equal(DialogResult.Yes, objResult)
        Assert.Equal({True, True, False, False}, blnVisible)
        ' Showing the dialog empties the queue, so a later show starts without these two messages.
        Assert.Equal(0, objMsg.m_getMsgCnt())
    End Sub

    <Fact>
    Public Sub ButtonSetsReturnWhatIsClicked()
        Dim objMsg As New clsMessageBox
        objMsg.m_addMsg("close?")
        ' Each Using block has its own driver, so each dialog is answered with a different button,
        ' and the result follows the clicked button rather than a fixed default.
        Using New DialogDriver(Function(f) f.m_ButtonCANCEL)
            Assert.Equal(DialogResult.Cancel, objMsg.m_showDialog(MessageBoxButtons.OKCancel))
        End Using
        Using New DialogDriver(Function(f) f.m_ButtonRETRY)
            ' m_showMsg is expected to map the RetryCancel set to the same result that
            ' m_showDialog would give.
            Assert.Equal(DialogResult.Retry, objMsg.m_showMsg(MessageBoxButtons.RetryCancel))
        End Using
        ' A button set the dialog has no layout for gets OK alone.
        Dim blnNoVisible As Boolean = True
        Using New DialogDriver(Function(f)
                                   blnNoVisible = f.m_ButtonNO.Visible OrElse f.m_ButtonRETRY.Visible
                                   Return f.m_ButtonOK
                               End Function)
            Assert.Equal(DialogResult.OK, objMsg.m_showDialog(MessageBoxButtons.AbortRetryIgnore))
        End Using
        ' False means neither No nor Retry was visible, so only the OK button was left to answer
        ' with.
        Assert.False(blnNoVisible)
    End Sub

    <Fact>
    Public Sub ModelessFormStaysOpenUntilClosed()
        Dim objMsg As New clsMessageBox
        objMsg.m_addMsg("working")

        ' m_showForm returns without waiting, so the form can be found among the open forms and
        ' inspected directly, with no DialogDriver needed.
        objMsg.m_showForm(MessageBoxButtons.OK, "Form title")
        Dim objForm As frmMsgBox = Application.OpenForms.OfType(Of frmMsgBox)().Single()
        Assert.True(objForm.Visible)
        ' Because the form is not modal, DialogDriver would never click it, since the driver acts
        ' only on modal dialogs.
        Assert.False(objForm.Modal)
        Assert.Equal("Form title", objForm.Text)
        ' With a single queued message the text box holds exactly that message, with no numbered
        ' separator as in the two-message case above.
        Assert.Equal("working", objForm.m_txtErrMsg.Text)
        Assert.Equal(0, objMsg.m_getMsgCnt())

        ' m_closeForm disposes the form rather than only hiding it, so the form also leaves
        ' Application.OpenForms.
        objMsg.m_closeForm()
        Assert.True(objForm.IsDisposed)
        Assert.Empty(Application.OpenForms.OfType(Of frmMsgBox)())
    End Sub

    <Fact>
    Public Sub ColoursAreSetAndReset()
        Dim objMsg As New clsMessageBox
        ' There is one entry per dialog shown: the form back colour, then the title, message and
        ' prompt fore colours, in the order the assertions compare them.
        Dim objSeen As New List(Of Color())
        Dim fncRead As Func(Of frmMsgBox, Button) = Function(f)
                                                        objSeen.Add({f.BackColor, f.m_lblMsgTitle.ForeColor, f.m_txtErrMsg.ForeColor, f.m_lblMsgPrmpt.ForeColor})
                                                        Return f.m_ButtonOK
                                                    End Function
        Using New DialogDriver(fncRead)
            ' All four setters run before the first show, so the first dialog takes the custom
            ' colours. m_setColor_Message takes RGB components instead of a Color.
            objMsg.m_setColor_Form(Color.Navy)
            objMsg.m_setColor_MsgTitle(Color.Red)
            objMsg.m_setColor_Message(0, 255, 0)
            objMsg.m_setColor_Prompt(Color.Orange)
            objMsg.m_showDialog(MessageBoxButtons.OK, "", "title", "prompt")
            ' After m_resetColor the second dialog shows the stock scheme: black background,
            ' yellow title, white message and cyan prompt.
            objMsg.m_resetColor()
            objMsg.m_showDialog(MessageBoxButtons.OK, "", "title", "prompt")
        End Using

        ' Colours are compared by ToArgb because a named Color and one built from the same RGB
        ' values are not equal under Color equality.
        Assert.Equal({Color.Navy.ToArgb(), Color.Red.ToArgb(), Color.FromArgb(0, 255, 0).ToArgb(), Color.Orange.ToArgb()}, objSeen(0).Select(Function(c) c.ToArgb()))
        Assert.Equal({Color.Black.ToArgb(), Color.Yellow.ToArgb(), Color.White.ToArgb(), Color.Cyan.ToArgb()}, objSeen(1).Select(Function(c) c.ToArgb()))
    End Sub

    <Fact>
    Public Sub DialogIsLaidOutAndFollowsItsSize()
        Dim objMsg As New clsMessageBox
        objMsg.m_addMsg("a message that is long enough to set the width")
        Dim intSeen As Integer() = Nothing
        Dim objBefore, objAfter As Rectangle
        Using New DialogDriver(Function(f)
                                   ' Three pairs are captured. The panel width minus the message's
                                   ' left margin is paired with Cancel's right edge, Cancel's left
                                   ' minus one inset with OK's right edge, and the message box's
                                   ' left with the title's left.
                                   intSeen = {f.m_pnlButton.Width - f.m_txtErrMsg.Left, f.m_ButtonCANCEL.Right,
                                              f.m_ButtonCANCEL.Left - f.m_intBtnInset, f.m_ButtonOK.Right,
                                              f.m_txtErrMsg.Left, f.m_lblMsgTitle.Left}
                                   objBefore = f.m_ButtonCANCEL.Bounds
                                   ' The client size is doubled inside the callback while the
                                   ' dialog is still open, with Cancel's bounds taken before and
                                   ' after, to check that the layout rescales on resize.
                                   f.ClientSize = New Size(f.ClientSize.Width * 2, f.ClientSize.Height * 2)
                                   objAfter = f.m_ButtonCANCEL.Bounds
                                   Return f.m_ButtonOK
                               End Function)
            objMsg.m_showDialog(MessageBoxButtons.OKCancel, "", "title")
        End Using

        ' The buttons stand right-aligned in their panel, one inset apart; the title lines up
        ' with the message.
        Assert.Equal(intSeen(0), intSeen(1))
        ' OK ends one inset before Cancel begins, so the buttons sit side by side from the right.
        Assert.Equal(intSeen(2), intSeen(3))
        Assert.Equal(intSeen(4), intSeen(5))
        ' Doubling the client area doubles Cancel's width and left edge, so the buttons scale with
        ' the form instead of staying anchored.
        Assert.Equal(objBefore.Width * 2, objAfter.Width)
        Assert.Equal(objBefore.Left * 2, objAfter.Left)
    End Sub

End Class
