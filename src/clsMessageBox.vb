Option Strict Off
Option Explicit On


''' <summary>
''' Collects error messages with m_addMsg and shows them together in one colored form. The form is
''' modal through m_showDialog or m_showMsg, or modeless through m_showForm and m_closeForm.
''' Appearance set through the m_setColor methods is kept across shows. The message list is cleared
''' after each show that succeeds.
''' </summary>
Public Class clsMessageBox

    Private Const CS_CLASS_NAME As String = "clsMessageBox"

    '------------------------------------------------------------------------------------------------
    ' クラス内定数 
    '------------------------------------------------------------------------------------------------
    Private m_blnClearedMembers As Boolean = False

    '============================================================================
    ''' <summary message="Form on this message is shown.">
    ''' Form on this message is shown.
    ''' </summary>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private m_objMsgForm As frmMsgBox

    '============================================================================
    ''' <summary message="form title display at default">
    ''' form title display at default
    ''' </summary>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private Const FRM_TITLE_DEF As String = "Error Message"

    '============================================================================
    ''' <summary message="message title display at default">
    ''' message title display at default
    ''' </summary>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private Const MSG_TITLE_DEF As String = "Found some error(s) as follows."

    '============================================================================
    ''' <summary message="The struct of parameter for message form.">
    ''' The struct of parameter for message form.
    ''' </summary>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private m_stcDlgParam As New STC_PARAM

    '============================================================================
    ''' <summary message="The number of message numbers quantity .">
    ''' The number of message numbers quantity.
    ''' </summary>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private Const MAX_EMPTY As Integer = 50
    Private Const MIN_EMPTY As Integer = 5
    ''' <summary>
    ''' Entries 0 to m_Cnt - 1 hold formatted messages. The array is kept longer than m_Cnt so
    ''' m_addMsg can write at index m_Cnt.
    ''' </summary>
    Private m_Msg() As String
    Private m_Cnt As Integer


    '============================================================================
    ''' <summary message="constructor">
    ''' constructor process.
    ''' </summary>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Sub New()
        MyBase.New()

        ' Holds the appearance between shows. It is a black background with a yellow title, white
        ' message and cyan prompt until changed by the m_setColor methods or m_resetColor.
        m_stcDlgParam = Me.getParamInfo

        ' MAX_EMPTY is an upper bound, so the array starts with 51 slots, 0 to 50.
        ReDim m_Msg(MAX_EMPTY)

        m_Cnt = 0

    End Sub

    '============================================================================
    ''' <summary message="clear process in this module.">
    ''' clear members Informations.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' clear member attach directly out of this module(kind of internal object.)
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private Sub clearMembers()

        If m_blnClearedMembers = True Then Exit Sub

        If Not IsNothing(m_stcDlgParam) Then
            m_stcDlgParam = New STC_PARAM
        End If

        m_Msg = Nothing


        '------------------------------------------------------------------------------------------------
        ' クリア済 
        '------------------------------------------------------------------------------------------------
        m_blnClearedMembers = True

    End Sub

    '============================================================================
    ''' <summary message="add more message to next line of m_Msg.">
    ''' add message to variable(m_Msg}.
    ''' </summary>
    ''' <param name="strMsg">The message what you want to display.</param>
    ''' <param name="errFunc">The function name what is occured a error.</param>
    ''' <param name="causeFunc">The function name to be the cause.</param>
    ''' <param name="causeFile">The function's file path to be the cause.</param>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Sub m_addMsg(ByVal strMsg As String,
                        Optional ByVal errFunc As String = "",
                        Optional ByVal causeFunc As String = "",
                        Optional ByVal causeFile As String = "")


        '------------------------------------------------------------------------------------------------
        ' 変数宣言
        '------------------------------------------------------------------------------------------------
        Dim intEmpty As Long = UBound(m_Msg) + 1 - m_Cnt

        '------------------------------------------------------------------------------------------------
        ' 既定域を超えた場合は空域を広げる
        '------------------------------------------------------------------------------------------------
        If UBound(m_Msg) > m_Cnt - 3 Then
            ' The condition holds on every call, since the bound never drops below m_Cnt + 48. The
            ' array is resized so its upper bound is m_Cnt + 49, which keeps index m_Cnt writable.
            ' For example m_Cnt 0 gives bound 49 and m_Cnt 10 gives bound 59. Preserve keeps
            ' entries 0 to m_Cnt - 1.
            ReDim Preserve m_Msg(m_Cnt - 1 + MAX_EMPTY)
        End If

        ' strMsg gets no line break of its own. End it with vbCrLf, or the next field line or
        ' separator continues on the same line.
        Dim strMessage As String = ""

        '------------------------------------------------------------------------------------------------
        ' 最初以外は区切り行を挿入(順番表示)
        '------------------------------------------------------------------------------------------------
        If m_Cnt > 0 Then
            ' Each message from the second on starts with a separator carrying the count of
            ' messages before it, so the number labels the end of the previous message. With three
            ' messages the text reads A, separator 1, B, separator 2, C. Format "##0" prints the
            ' plain number without padding, e.g. 7 or 123.
            strMessage &= "---------------------------------------------- " & Format(m_Cnt, "##0") & vbCrLf
        End If

        '------------------------------------------------------------------------------------------------
        ' メッセージ本文
        '------------------------------------------------------------------------------------------------
        strMessage &= strMsg

        '------------------------------------------------------------------------------------------------
        ' エラー発生関数
        '------------------------------------------------------------------------------------------------
        If errFunc <> causeFunc AndAlso errFunc.Length > 0 Then
            ' Left out when errFunc equals causeFunc, so one function is not listed twice.
            strMessage &= "While doing    : " & errFunc & vbCrLf
        End If

        '------------------------------------------------------------------------------------------------
        ' エラー発生の原因関数 
        '------------------------------------------------------------------------------------------------
        If causeFunc.Length > 0 Then
            ' causeFunc and causeFile are tested with Length, so Nothing for either throws from
            ' m_addMsg. Pass an empty string to leave a line out.
            strMessage &= "Error function : " & causeFunc & vbCrLf
        End If

        '------------------------------------------------------------------------------------------------
        ' ファイルパス 
        '------------------------------------------------------------------------------------------------
        If causeFile.Length > 0 Then
            strMessage &= "Error file     : " & causeFile & vbCrLf
        End If

        '------------------------------------------------------------------------------------------------
        ' メッセージ配列に追加 
        '------------------------------------------------------------------------------------------------
        m_Msg(m_Cnt) = strMessage
        ' m_Cnt is both the number of stored messages and the next free index.
        m_Cnt += 1

    End Sub

    '============================================================================
    ''' <summary message="view message form.">
    ''' set a information as the parameters to View message form.
    ''' </summary>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private Sub m_SetParamInfo(ByVal objMsgForm As frmMsgBox, _
                               ByVal stcParam As STC_PARAM)

        '------------------------------------------------------------------------------------------------
        ' 例外エラー 
        '------------------------------------------------------------------------------------------------
        Try

            '------------------------------------------------------------------------------------------------
            ' ローカル定数
            '------------------------------------------------------------------------------------------------
            Const INT_DUMMYHEIGHT As Integer = 0


            '------------------------------------------------------------------------------------------------
            ' ローカル項目設定
            '------------------------------------------------------------------------------------------------
            Dim intBottom As Integer = 0
            Dim intRight As Integer = 0

            '------------------------------------------------------------------------------------------------
            ' フォームタイトル設定
            '------------------------------------------------------------------------------------------------
            If stcParam.m_FormTitle.Length = 0 Then
                ' An empty form title falls back to FRM_TITLE_DEF. A title of Nothing throws at
                ' the Length check and ends setup early.
                objMsgForm.Text = FRM_TITLE_DEF
            Else
                objMsgForm.Text = stcParam.m_FormTitle
            End If
            objMsgForm.BackColor = stcParam.m_Form_BackColor

            ' The panels copy the form color just assigned, so these lines must follow the form
            ' BackColor assignment.
            objMsgForm.m_pnlButton.BackColor = objMsgForm.BackColor 'ボタンパネル 
            objMsgForm.m_pnlErrMsg.BackColor = objMsgForm.BackColor 'エラーメッセージパネル 
            objMsgForm.m_pnlMsgPrmpt.BackColor = objMsgForm.BackColor 'メッセージプロンプトパネル 
            objMsgForm.m_pnlMsgTitle.BackColor = objMsgForm.BackColor 'メッセージタイトルパネル 

            '------------------------------------------------------------------------------------------------
            ' メッセージタイトル設定
            '------------------------------------------------------------------------------------------------
            objMsgForm.m_lblMsgTitle.Text = stcParam.m_MsgTitle
            objMsgForm.m_lblMsgTitle.ForeColor = stcParam.m_MsgTitle_ForeColor
            objMsgForm.m_lblMsgTitle.BackColor = stcParam.m_MsgTitle_BackColor

            '------------------------------------------------------------------------------------------------
            ' メッセージ設定
            '------------------------------------------------------------------------------------------------
            objMsgForm.m_txtErrMsg.Text = stcParam.m_Message
            objMsgForm.m_txtErrMsg.ForeColor = stcParam.m_Message_ForeColor
            objMsgForm.m_txtErrMsg.BackColor = stcParam.m_Message_BackColor

            '------------------------------------------------------------------------------------------------
            ' メッセージプロンプト設定
            '------------------------------------------------------------------------------------------------
            objMsgForm.m_lblMsgPrmpt.Text = stcParam.m_MsgPrmpt
            objMsgForm.m_lblMsgPrmpt.ForeColor = stcParam.m_MsgPrmpt_ForeColor
            objMsgForm.m_lblMsgPrmpt.BackColor = stcParam.m_MsgPrmpt_BackColor

            '------------------------------------------------------------------------------------------------
            ' 個別ボタン設定
            '------------------------------------------------------------------------------------------------
            Dim objBtnS(stcParam.m_usingBtn.Length - 1) As Control
            ' Copies the buttons in reverse into a Control array, the type alignHCenterLeftward
            ' takes. That method right-aligns element 0 and places the rest leftwards, so the last
            ' listed button ends up rightmost. YesNoCancel gives {Cancel, No, Yes} here, which
            ' shows as Yes, No, Cancel from left to right.
            For i As Integer = stcParam.m_usingBtn.Length - 1 To 0 Step -1
                objBtnS(stcParam.m_usingBtn.Length - 1 - i) = stcParam.m_usingBtn(i)
            Next

            ' Buttons in m_usingBtn are shown and every other Button directly on m_pnlButton is
            ' hidden. Nested buttons are not touched because blnSubCtrl is False.
            If stcParam.m_usingBtn.Length > 0 Then
                'ボタンを表示
                formCtrl.setButtonVisible(objMsgForm.m_pnlButton, stcParam.m_usingBtn, True, False)
            Else
                'ボタンを非表示
                objMsgForm.m_pnlButton.Visible = False
            End If

            '------------------------------------------------------------------------------------------------
            ' メッセージの自動設定
            '------------------------------------------------------------------------------------------------
            '改行がある場合フォームサイズが縦に大きくならない現象の対策
            If stcParam.m_blnMsgAutoSize = True Then
                'フォームサイズと同じ高さサイズに設定し、１行ずつの長さを調査
                objMsgForm.m_txtErrMsg.Size = objMsgForm.m_txtErrMsg.GetPreferredSize(New Drawing.Size(100, objMsgForm.m_txtErrMsg.PreferredHeight))

                ' Starts at 0, so if the loop runs zero times the box becomes 0 wide and the form
                ' width comes from the other items.
                Dim intMaxWidth As Integer = 0
                For intI As Integer = 0 To objMsgForm.m_txtErrMsg.Lines.Length - 1
                    'Lines(index)でアクセスすることで各行にtxtHiddenを移し、
                    'txtHiddenのサイズの幅を調べる
                    objMsgForm.m_txtHidden.Text = objMsgForm.m_txtErrMsg.Lines(intI)
                    ' Each line is measured alone in m_txtHidden and only the resulting width is
                    ' read, so INT_DUMMYHEIGHT only fills the height of the proposed size.
                    objMsgForm.m_txtHidden.Size = objMsgForm.m_txtHidden.GetPreferredSize(New Drawing.Size(100, INT_DUMMYHEIGHT))
                    If intMaxWidth < objMsgForm.m_txtHidden.Size.Width Then
                        intMaxWidth = objMsgForm.m_txtHidden.Size.Width
                    End If
                Next

                'フォームの横幅を改行がない時のサイズより大きくしないために、幅だけ変更する
                objMsgForm.m_txtErrMsg.Size = New Drawing.Size(intMaxWidth, objMsgForm.m_txtErrMsg.Size.Height)
            End If

            '------------------------------------------------------------------------------------------------
            ' 表示フォームのサイズ変更（定型設定）
            '------------------------------------------------------------------------------------------------

            '-----------------------------------------------------------------------------------------------
            ' フォームの横幅設定 
            '-----------------------------------------------------------------------------------------------
            Dim iWidth(4) As Integer
            iWidth(0) = objMsgForm.m_lblMsgTitle.Width
            iWidth(1) = objMsgForm.m_txtErrMsg.Width
            iWidth(2) = objMsgForm.m_lblMsgPrmpt.Width
            ' The copy button counts toward the width with or without command buttons.
            iWidth(3) = objMsgForm.m_btnCopy.Width
            If stcParam.m_usingBtn.Length > 0 Then
                ' Width of the button row is every button at m_btnSize.Width plus one
                ' m_intBtnInset gap between each pair. For 3 buttons 75 wide with a gap of 6 this
                ' is 3 * 75 + 2 * 6 = 237.
                iWidth(4) = stcParam.m_usingBtn.Length * objMsgForm.m_btnSize.Width + (stcParam.m_usingBtn.Length - 1) * objMsgForm.m_intBtnInset
            Else
                ' Drops the unused slot so the sort only sees the four control widths.
                ReDim Preserve iWidth(3)
            End If
            ' QuickSortD sorts iWidth in place, largest first. iWidth(0) is then the widest of the
            ' title, message, prompt, copy button and button row.
            QSort.QuickSortD(iWidth)

            ' The widest item gets the message box's left offset added on both sides, so the left
            ' and right margins match. A widest item of 300 with a left offset of 12 gives a
            ' client width of 324.
            intRight = iWidth(0) + objMsgForm.m_txtErrMsg.Left * 2

            '-----------------------------------------------------------------------------------------------
            ' フォームの縦幅設定 
            '-----------------------------------------------------------------------------------------------
            ' 各項目の高さ
            intBottom = 0
            ' メッセージタイトル 
            If objMsgForm.m_lblMsgTitle.Text.Length = 0 Then
                ' A panel with no text is hidden and adds no height.
                objMsgForm.m_pnlMsgTitle.Visible = False
            Else
                intBottom = intBottom + objMsgForm.m_pnlMsgTitle.Height
            End If
            ' メッセージテキスト 
            intBottom = intBottom + (objMsgForm.m_txtErrMsg.Size.Height + objMsgForm.m_txtErrMsg.Top * 2)

            ' メッセージプロンプト 
            If objMsgForm.m_lblMsgPrmpt.Text.Length = 0 Then
                objMsgForm.m_pnlMsgPrmpt.Visible = False
            Else
                intBottom = intBottom + objMsgForm.m_pnlMsgPrmpt.Height
            End If
            ' コマンドボタン 
            If stcParam.m_usingBtn.Length > 0 Then
                ' Only visible parts add height. The message box counts with its top offset above
                ' and below. The title and prompt panels count when they have text, the button
                ' panel when buttons are used, and the copy panel always. For example 30 + (100 +
                ' 2 * 8) + 40 + 25 = 211 with the prompt hidden.
                intBottom = intBottom + objMsgForm.m_pnlButton.Height
            End If
            ' コピーチェックチェックボックス  
            intBottom = intBottom + objMsgForm.m_pnlCopy.Height

            ' フォームのクライアントサイズ設定 
            objMsgForm.ClientSize = New Size(intRight, intBottom)

            '-----------------------------------------------------------------------------------------------
            ' フォーム上のコントロールの位置調整
            '-----------------------------------------------------------------------------------------------
            If objBtnS.Length > 0 Then
                'm_btnReturnのコントロールを右寄せ
                'ボタン群をm_btnReturnのコントロールを原点として中央左寄せ
                'フォームの右端とｍ_btnReturnの間の距離はフォームのテキストの左端とテキストエリア左端の距離と等しく
                '各ボタン間の距離はm_intBtnInset
                formCtrl.alignHCenterLeftward(objBtnS, objMsgForm.m_intBtnInset, objMsgForm.m_pnlButton.Width - objMsgForm.m_txtErrMsg.Left)
            End If
            ' Title, prompt and copy button share the message box's left edge. This is the same
            ' offset used for the right margin in intRight and for the gap right of the last
            ' button.
            With objMsgForm
                .lblMsgTitle.Left = .txtErrMsg.Left
                .lblMsgPrmpt.Left = .txtErrMsg.Left
                .btnCopy.Left = .txtErrMsg.Left

            End With

            ' 正常 
            Exit Sub

            '------------------------------------------------------------------------------------------------
            ' 例外エラー 
            '------------------------------------------------------------------------------------------------
        Catch ex As Exception

            '変数宣言 
            Dim strMsg As String = ""

            ' Exceptions are shown in a plain MsgBox and not rethrown. The calling show method
            ' then goes on and displays the form with whatever had been set before the failure.
            strMsg &= "Exception error." & vbLf
            strMsg &= "Exception" & vbLf & "= [" & ex.Message & "]" & vbLf

            'メッセージボックスの表示（例外エラー発生） 
            MsgBox(strMsg)

        Finally

        End Try

    End Sub

    '============================================================================
    ''' <summary message="information to show the message form.">
    ''' Set information as the parameters to show the message form.
    ''' </summary>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private Function getParamInfo() As STC_PARAM

        ' Default appearance. The title, message and prompt backgrounds copy the black form color.
        getParamInfo = New STC_PARAM
        Try
            With getParamInfo
                .m_FormTitle = FRM_TITLE_DEF
                .m_Form_BackColor = System.Drawing.Color.Black
                .m_MsgTitle = MSG_TITLE_DEF
                .m_MsgTitle_ForeColor = System.Drawing.Color.Yellow
                .m_MsgTitle_BackColor = .m_Form_BackColor
                .m_Message = ""
                .m_Message_ForeColor = System.Drawing.Color.White
                .m_Message_BackColor = .m_Form_BackColor
                ' Left as Nothing here. Every show path fills it with buttons of its own form
                ' before m_SetParamInfo runs, which reads its Length and would throw on Nothing.
                .m_usingBtn = Nothing
                .m_MsgPrmpt = ""
                .m_MsgPrmpt_ForeColor = System.Drawing.Color.Cyan
                .m_MsgPrmpt_BackColor = .m_Form_BackColor
                ' The public show methods switch this on before every show.
                .m_blnMsgAutoSize = False
            End With
        Catch ex As Exception

            '変数宣言 
            Dim strMsg As String = ""

            strMsg &= "Exception error." & vbLf
            strMsg &= "Exception" & vbLf & "= [" & ex.Message & "]" & vbLf

            'メッセージボックスの表示（例外エラー発生） 
            MsgBox(strMsg)

        End Try

    End Function

    '============================================================================
    ''' <summary>
    ''' メッセージボックスの表示
    ''' </summary>
    ''' <param name="stcDlgParam">表示するメッセージボックスの情報（参照）</param>
    ''' <returns>処理結果</returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private Function m_showDialog(
        ByVal MsgBoxStyle As MessageBoxButtons,
        ByRef stcDlgParam As STC_PARAM) _
        As Windows.Forms.DialogResult

        '戻り値初期化 
        m_showDialog = Windows.Forms.DialogResult.None

        ' If anything throws before ShowDialog, the result stays None and the messages are kept,
        ' since m_clearMsg is never reached.
        Try

            '------------------------------------------------------------------------------------------------
            ' メッセージボックス
            '------------------------------------------------------------------------------------------------
            Dim objMsgForm As New frmMsgBox
            ' Keeps the dialog above other windows, including the application's own.
            objMsgForm.TopMost = True

            '------------------------------------------------------------------------------------------------
            ' メッセージボタン設定
            '------------------------------------------------------------------------------------------------
            Select Case MsgBoxStyle
                ' Buttons are listed left to right as they will appear. m_SetParamInfo reverses
                ' the list for placement.
                Case MessageBoxButtons.OK
                    stcDlgParam.m_usingBtn = New Button() {objMsgForm.m_ButtonOK}
                Case MessageBoxButtons.OKCancel
                    stcDlgParam.m_usingBtn = New Button() {objMsgForm.m_ButtonOK, objMsgForm.m_ButtonCANCEL}
                Case MessageBoxButtons.RetryCancel
                    stcDlgParam.m_usingBtn = New Button() {objMsgForm.m_ButtonRETRY, objMsgForm.m_ButtonCANCEL}
                Case MessageBoxButtons.YesNo
                    stcDlgParam.m_usingBtn = New Button() {objMsgForm.m_ButtonYES, objMsgForm.m_ButtonNO}
                Case MessageBoxButtons.YesNoCancel
                    stcDlgParam.m_usingBtn = New Button() {objMsgForm.m_ButtonYES, objMsgForm.m_ButtonNO, objMsgForm.m_ButtonCANCEL}
                ' Any other value, including AbortRetryIgnore, gets a single OK button.
                Case Else
                    stcDlgParam.m_usingBtn = New Button() {objMsgForm.m_ButtonOK}
            End Select

            '------------------------------------------------------------------------------------------------
            ' 区切り線を入れる
            '------------------------------------------------------------------------------------------------
            If m_Cnt > 1 Then
                ' Closes the last message with its own numbered separator, so three messages end
                ' with separator 3. A single message gets no separator at all. The change stays in
                ' m_Msg until m_clearMsg runs after showing.
                m_Msg(m_Cnt - 1) = m_Msg(m_Cnt - 1) & _
                "---------------------------------------------- " & _
                Format(m_Cnt, "##0") & vbCrLf
            End If

            ' With no messages the text is empty, and the form still opens with an empty message
            ' area.
            Dim strMessage As String = ""
            For i As Integer = 0 To m_Cnt - 1
                strMessage &= m_Msg(i)
            Next
            ' stcDlgParam is ByRef, so the joined text and the button list are written back into
            ' m_stcDlgParam. They stay there after the call until the next show overwrites them.
            stcDlgParam.m_Message = strMessage

            '------------------------------------------------------------------------------------------------
            ' メッセージフォームに項目設定 
            '------------------------------------------------------------------------------------------------
            m_SetParamInfo(objMsgForm, stcDlgParam)

            '------------------------------------------------------------------------------------------------
            ' メッセージを表示する
            '------------------------------------------------------------------------------------------------
            '戻り値受け取り 
            m_showDialog = objMsgForm.ShowDialog()

            '破棄処理 
            objMsgForm.Dispose()

            ' メッセージ配列のクリア 
            m_clearMsg()


        Catch ex As Exception

            '変数宣言 
            Dim strMsg As String = ""

            strMsg &= "Exception error." & vbLf
            strMsg &= "Exception" & vbLf & "= [" & ex.Message & "]" & vbLf

            'メッセージボックスの表示（例外エラー発生） 
            MsgBox(strMsg)

        End Try

    End Function

    '============================================================================
    ''' <summary message="message form left on a screen.">
    ''' The message form is left on a screen.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private Sub m_showForm(ByVal MsgBoxStyle As MessageBoxButtons, _
                           ByRef stcDlgParam As STC_PARAM)

        ' Modeless variant. The form stays open after this returns and is kept in m_objMsgForm
        ' until m_closeForm disposes it. Messages are cleared as soon as it is shown.
        Try

            '------------------------------------------------------------------------------------------------
            ' メッセージボックス
            '------------------------------------------------------------------------------------------------
            ' A second call closes the earlier form first, so m_closeForm can reach every form.
            m_closeForm()
            m_objMsgForm = New frmMsgBox
            m_objMsgForm.TopMost = True

            '------------------------------------------------------------------------------------------------
            ' メッセージボタン設定
            '------------------------------------------------------------------------------------------------
            Select Case MsgBoxStyle
                Case MessageBoxButtons.OK
                    stcDlgParam.m_usingBtn = New Button() {m_objMsgForm.m_ButtonOK}
                Case MessageBoxButtons.OKCancel
                    stcDlgParam.m_usingBtn = New Button() {m_objMsgForm.m_ButtonOK, m_objMsgForm.m_ButtonCANCEL}
                Case MessageBoxButtons.RetryCancel
                    stcDlgParam.m_usingBtn = New Button() {m_objMsgForm.m_ButtonRETRY, m_objMsgForm.m_ButtonCANCEL}
                Case MessageBoxButtons.YesNo
                    stcDlgParam.m_usingBtn = New Button() {m_objMsgForm.m_ButtonYES, m_objMsgForm.m_ButtonNO}
                Case MessageBoxButtons.YesNoCancel
                    stcDlgParam.m_usingBtn = New Button() {m_objMsgForm.m_ButtonYES, m_objMsgForm.m_ButtonNO, m_objMsgForm.m_ButtonCANCEL}
                Case Else
                    stcDlgParam.m_usingBtn = New Button() {m_objMsgForm.m_ButtonOK}
            End Select

            '------------------------------------------------------------------------------------------------
            ' 区切り線を入れる
            '------------------------------------------------------------------------------------------------
            If m_Cnt > 1 Then
                m_Msg(m_Cnt - 1) = m_Msg(m_Cnt - 1) & _
                "---------------------------------------------- " & _
                Format(m_Cnt, "##0") & vbCrLf
            End If

            Dim strMessage As String = ""
            For i As Integer = 0 To m_Cnt - 1
                strMessage &= m_Msg(i)
            Next
            stcDlgParam.m_Message = strMessage

            '------------------------------------------------------------------------------------------------
            ' メッセージフォームに項目設定 
            '------------------------------------------------------------------------------------------------
            m_SetParamInfo(m_objMsgForm, stcDlgParam)

            '------------------------------------------------------------------------------------------------
            ' メッセージを表示する
            '------------------------------------------------------------------------------------------------
            m_objMsgForm.Show()

            ' Show returns at once. Refresh paints the form immediately, so it appears even if the
            ' caller keeps the UI thread busy afterwards.
            m_objMsgForm.Refresh()

            ' メッセージ配列のクリア 
            m_clearMsg()

        Catch ex As Exception

            '変数宣言 
            Dim strMsg As String = ""

            strMsg &= "Exception error." & vbLf
            strMsg &= "Exception" & vbLf & "= [" & ex.Message & "]" & vbLf

            'メッセージボックスの表示（例外エラー発生） 
            MsgBox(strMsg)

        End Try

    End Sub

    '============================================================================
    ''' <summary message="The message form is show in center of screan.">
    ''' The message form is shown in center of screan.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private Function m_showMsg(ByVal MsgBoxStyle As MessageBoxButtons,
                               ByRef stcDlgParam As STC_PARAM) As Windows.Forms.DialogResult

        '戻り値初期化 
        m_showMsg = Windows.Forms.DialogResult.None

        ' Same steps as the private m_showDialog. One dialog is created per call and disposed
        ' after it closes.
        Try

            '------------------------------------------------------------------------------------------------
            ' メッセージボックス
            '------------------------------------------------------------------------------------------------
            Dim objMsgForm As New frmMsgBox
            objMsgForm.TopMost = True

            '------------------------------------------------------------------------------------------------
            ' メッセージボタン設定
            '------------------------------------------------------------------------------------------------
            Select Case MsgBoxStyle
                Case MessageBoxButtons.OK
                    stcDlgParam.m_usingBtn = New Button() {objMsgForm.m_ButtonOK}
                Case MessageBoxButtons.OKCancel
                    stcDlgParam.m_usingBtn = New Button() {objMsgForm.m_ButtonOK, objMsgForm.m_ButtonCANCEL}
                Case MessageBoxButtons.RetryCancel
                    stcDlgParam.m_usingBtn = New Button() {objMsgForm.m_ButtonRETRY, objMsgForm.m_ButtonCANCEL}
                Case MessageBoxButtons.YesNo
                    stcDlgParam.m_usingBtn = New Button() {objMsgForm.m_ButtonYES, objMsgForm.m_ButtonNO}
                Case MessageBoxButtons.YesNoCancel
                    stcDlgParam.m_usingBtn = New Button() {objMsgForm.m_ButtonYES, objMsgForm.m_ButtonNO, objMsgForm.m_ButtonCANCEL}
                Case Else
                    stcDlgParam.m_usingBtn = New Button() {objMsgForm.m_ButtonOK}
            End Select

            '------------------------------------------------------------------------------------------------
            ' 区切り線を入れる
            '------------------------------------------------------------------------------------------------
            If m_Cnt > 1 Then
                m_Msg(m_Cnt - 1) = m_Msg(m_Cnt - 1) & _
                "---------------------------------------------- " & _
                Format(m_Cnt, "##0") & vbCrLf
            End If

            Dim strMessage As String = ""
            For i As Integer = 0 To m_Cnt - 1
                strMessage &= m_Msg(i)
            Next
            stcDlgParam.m_Message = strMessage

            '------------------------------------------------------------------------------------------------
            ' メッセージフォームに項目設定 
            '------------------------------------------------------------------------------------------------
            m_SetParamInfo(objMsgForm, stcDlgParam)

            '------------------------------------------------------------------------------------------------
            ' メッセージを表示する
            '------------------------------------------------------------------------------------------------
            '戻り値受け取り 
            m_showMsg = objMsgForm.ShowDialog()

            '破棄処理 
            objMsgForm.Dispose()

            ' メッセージ配列のクリア 
            m_clearMsg()

        Catch ex As Exception

            '変数宣言 
            Dim strMsg As String = ""

            strMsg &= "Exception error." & vbLf
            strMsg &= "Exception" & vbLf & "= [" & ex.Message & "]" & vbLf

            'メッセージボックスの表示（例外エラー発生） 
            MsgBox(strMsg)

        End Try

    End Function

    '============================================================================
    ''' <summary message="message form shows as dialog style.">
    ''' The message form is shown, and the message form isn't moved.
    ''' </summary>
    ''' <param name="MsgBoxStyle">Button style of the message form.</param>
    ''' <param name="strFrmTitle">The title on the message form.</param>
    ''' <param name="strMsgTitle">The caption on upper of the message text.</param>
    ''' <param name="strMsgPrmpt">The caption on lower of the message text.</param>
    ''' <returns>
    ''' The DialogResult type of value(OK, Cancel, Yes, No, etc) to user's choice of button.
    ''' </returns>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Function m_showDialog(ByVal MsgBoxStyle As MessageBoxButtons,
                                 Optional ByVal strFrmTitle As String = "",
                                 Optional ByVal strMsgTitle As String = "",
                                 Optional ByVal strMsgPrmpt As String = "") As Windows.Forms.DialogResult

        ' Stays None if setting the parameters or showing fails.
        m_showDialog = Windows.Forms.DialogResult.None

        '------------------------------------------------------------------------------------------------
        ' 任意項目設定 
        '------------------------------------------------------------------------------------------------
        Try
            ' These overwrite the stored titles on every call, and the optional arguments default
            ' to empty strings.
            m_stcDlgParam.m_FormTitle = strFrmTitle
            ' An empty message title replaces MSG_TITLE_DEF and hides the title panel. Only the
            ' form title falls back to a default.
            m_stcDlgParam.m_MsgTitle = strMsgTitle
            m_stcDlgParam.m_MsgPrmpt = strMsgPrmpt
            ' Auto-sizing is on for every show made through the public methods.
            m_stcDlgParam.m_blnMsgAutoSize = True
            ' Passing an STC_PARAM selects the private overload, which builds and shows the form.
            Return m_showDialog(MsgBoxStyle, m_stcDlgParam)

        Catch ex As Exception

            '変数宣言 
            Dim strMsg As String = ""

            strMsg &= "Exception error." & vbLf
            strMsg &= "Exception" & vbLf & "= [" & ex.Message & "]" & vbLf

            'メッセージボックスの表示（例外エラー発生） 
            MsgBox(strMsg)

        End Try

    End Function

    '============================================================================
    ''' <summary message="message form shows as dialog style.">
    ''' The message form is shown, and user can move the message form.
    ''' </summary>
    ''' <param name="MsgBoxStyle">Button style of the message form.</param>
    ''' <param name="strFrmTitle">The title on the message form.</param>
    ''' <param name="strMsgTitle">The caption on upper of the message text.</param>
    ''' <param name="strMsgPrmpt">The caption on lower of the message text.</param>
    ''' <remarks>
    ''' Call the procedure for "m_CloseForm". And following me!</remarks>
    ''' <history>
    ''' </history>
    Public Sub m_showForm(ByVal MsgBoxStyle As MessageBoxButtons,
                          Optional ByVal strFrmTitle As String = "",
                          Optional ByVal strMsgTitle As String = "",
                          Optional ByVal strMsgPrmpt As String = "")

        '------------------------------------------------------------------------------------------------
        ' 任意項目設定 
        '------------------------------------------------------------------------------------------------
        Try
            m_stcDlgParam.m_FormTitle = strFrmTitle
            m_stcDlgParam.m_MsgTitle = strMsgTitle
            m_stcDlgParam.m_MsgPrmpt = strMsgPrmpt
            m_stcDlgParam.m_blnMsgAutoSize = True
            ' As in m_showDialog, passing the structure selects the private overload.
            Me.m_showForm(MsgBoxStyle, m_stcDlgParam)

        Catch ex As Exception

            '変数宣言 
            Dim strMsg As String = ""

            strMsg &= "Exception error." & vbLf
            strMsg &= "Exception" & vbLf & "= [" & ex.Message & "]" & vbLf

            'メッセージボックスの表示（例外エラー発生） 
            MsgBox(strMsg)

        End Try

    End Sub

    '============================================================================
    ''' <summary message="disposal the message form showing with user moving.">
    ''' Disposal the message form which shown with user moving.
    ''' </summary>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Sub m_closeForm()
        ' Does nothing when no modeless form is held, so it may be called again after a close.
        If Not IsNothing(m_objMsgForm) Then
            '破棄 
            m_objMsgForm.Dispose()
            '消去 
            m_objMsgForm = Nothing
        End If
    End Sub

    '============================================================================
    ''' <summary message="message form show as dialog style.">
    ''' The message form is shown, and the message form isn't moved.
    ''' </summary>
    ''' <param name="MsgBoxStyle">Button style of the message form.</param>
    ''' <param name="strFrmTitle">The title on the message form.</param>
    ''' <param name="strMsgTitle">The caption on upper of the message text.</param>
    ''' <param name="strMsgPrmpt">The caption on lower of the message text.</param>
    ''' <returns>
    ''' The value to distinguish the button of answered user.
    ''' </returns>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Function m_showMsg(
        ByVal MsgBoxStyle As MessageBoxButtons,
        Optional ByVal strFrmTitle As String = "",
        Optional ByVal strMsgTitle As String = "",
        Optional ByVal strMsgPrmpt As String = "") _
        As Windows.Forms.DialogResult

        '戻り値初期化 
        m_showMsg = Windows.Forms.DialogResult.None

        '------------------------------------------------------------------------------------------------
        ' 任意項目設定 
        '------------------------------------------------------------------------------------------------
        Try

            ' Same settings as the public m_showDialog, so both public modal methods give the same
            ' dialog.
            m_stcDlgParam.m_FormTitle = strFrmTitle
            m_stcDlgParam.m_MsgTitle = strMsgTitle
            m_stcDlgParam.m_MsgPrmpt = strMsgPrmpt
            m_stcDlgParam.m_blnMsgAutoSize = True
            Return Me.m_showMsg(MsgBoxStyle, m_stcDlgParam)

        Catch ex As Exception

            '変数宣言 
            Dim strMsg As String = ""

            strMsg &= "Exception error." & vbLf
            strMsg &= "Exception" & vbLf & "= [" & ex.Message & "]" & vbLf

            'メッセージボックスの表示（例外エラー発生） 
            MsgBox(strMsg)

        End Try

    End Function

    '============================================================================
    ''' <summary message="color value in the message form will return to a default.">
    ''' The color value in the message form will return to a default.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Sub m_resetColor()

        '色情報を初期化 
        Me.m_stcDlgParam = Me.getParamInfo()

    End Sub

    '============================================================================
    ''' <summary message="set color code.">
    ''' This is set the color code in the setting property.
    ''' </summary>
    ''' <param name="objColor">The color code.</param>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Sub m_setColor_Form(ByVal objColor As System.Drawing.Color)

        '色情報をセット 
        Me.m_stcDlgParam.m_Form_BackColor = objColor
        ' The title, message and prompt backgrounds follow the form color, giving one uniform
        ' background. Their text colors are left as they were.
        Me.m_stcDlgParam.m_MsgTitle_BackColor = Me.m_stcDlgParam.m_Form_BackColor
        Me.m_stcDlgParam.m_Message_BackColor = Me.m_stcDlgParam.m_Form_BackColor
        Me.m_stcDlgParam.m_MsgPrmpt_BackColor = Me.m_stcDlgParam.m_Form_BackColor

    End Sub

    '============================================================================
    ''' <summary message="set color code of the message form.">
    ''' This is set the color code in the message form.
    ''' </summary>
    ''' <param name="bytR">R vlue of RGB colors.</param>
    ''' <param name="bytG">G vlue of RGB colors.</param>
    ''' <param name="bytB">B vlue of RGB colors.</param>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Sub m_setColor_Form(ByVal bytR As Byte,
                               ByVal bytG As Byte,
                               ByVal bytB As Byte)

        '色情報をセット 
        Me.m_stcDlgParam.m_Form_BackColor = System.Drawing.Color.FromArgb(bytR, bytG, bytB)
        ' FromArgb with three bytes gives a fully opaque color.
        Me.m_stcDlgParam.m_MsgTitle_BackColor = Me.m_stcDlgParam.m_Form_BackColor
        Me.m_stcDlgParam.m_Message_BackColor = Me.m_stcDlgParam.m_Form_BackColor
        Me.m_stcDlgParam.m_MsgPrmpt_BackColor = Me.m_stcDlgParam.m_Form_BackColor

    End Sub

    '============================================================================
    ''' <summary message="set color code on the caption of upper message of the message form.">
    ''' The color code of the caption upper message in the message form is set.
    ''' </summary>
    ''' <param name="objColor">The color code.</param>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Sub m_setColor_MsgTitle(ByVal objColor As System.Drawing.Color)

        '色情報をセット 
        Me.m_stcDlgParam.m_MsgTitle_ForeColor = objColor

    End Sub

    '============================================================================
    ''' <summary message="set color code of the upper message form.">
    ''' The color code of the caption upper message in the message form is set.
    ''' </summary>
    ''' <param name="bytR">The R color value of RGB.</param>
    ''' <param name="bytG">The G color value of RGB.</param>
    ''' <param name="bytB">The B color value of RGB.</param>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Sub m_setColor_MsgTitle(ByVal bytR As Byte,
                                   ByVal bytG As Byte,
                                   ByVal bytB As Byte)

        '色情報をセット 
        Me.m_stcDlgParam.m_MsgTitle_ForeColor = System.Drawing.Color.FromArgb(bytR, bytG, bytB)

    End Sub

    '============================================================================
    ''' <summary message="set color code of the message in the message form.">
    ''' The color code of the message in the message form is set.
    ''' </summary>
    ''' <param name="objColor">The color of the RGB.</param>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Sub m_setColor_Message(ByVal objColor As System.Drawing.Color)

        '色情報をセット 
        Me.m_stcDlgParam.m_Message_ForeColor = objColor

    End Sub

    '============================================================================
    ''' <summary message="set color of message in the message form.">
    ''' The color code of the message in the message form is set.
    ''' </summary>
    ''' <param name="bytR">The R color value of RGB.</param>
    ''' <param name="bytG">The G color value of RGB.</param>
    ''' <param name="bytB">The B color value of RGB.</param>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Sub m_setColor_Message(ByVal bytR As Byte,
                                  ByVal bytG As Byte,
                                  ByVal bytB As Byte)

        '色情報をセット 
        Me.m_stcDlgParam.m_Message_ForeColor = System.Drawing.Color.FromArgb(bytR, bytG, bytB)

    End Sub

    '============================================================================
    ''' <summary message="set color of the lower message in the message form.">
    ''' The color code of the caption lower message in the message form is set.
    ''' </summary>
    ''' <param name="objColor">The color code.</param>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Sub m_setColor_Prompt(ByVal objColor As System.Drawing.Color)

        '色情報をセット 
        Me.m_stcDlgParam.m_MsgPrmpt_ForeColor = objColor

    End Sub

    '============================================================================
    ''' <summary message="set color of the lower message in the message form.">
    ''' The color of the prompt lower message in the message form is set.
    ''' </summary>
    ''' <param name="bytR">The R color value of RGB.</param>
    ''' <param name="bytG">The G color value of RGB.</param>
    ''' <param name="bytB">The B color value of RGB.</param>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Sub m_setColor_Prompt(ByVal bytR As Byte,
                                 ByVal bytG As Byte,
                                 ByVal bytB As Byte)

        '色情報をセット 
        Me.m_stcDlgParam.m_MsgPrmpt_ForeColor = System.Drawing.Color.FromArgb(bytR, bytG, bytB)

    End Sub

    '============================================================================
    ''' <summary message="The number's area for message was clear.">
    ''' The number's area for message was clear.
    ''' </summary>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Sub m_clearMsg()
        ' Discards all collected messages, including any not yet shown.
        m_Msg = Nothing
        ' 50 matches MAX_EMPTY in the constructor, giving 51 slots. The next m_addMsg resizes the
        ' array anyway.
        ReDim m_Msg(50)
        m_Cnt = 0
    End Sub


    '============================================================================
    ''' <summary message="Take number of message numbers.">
    ''' get a number of message.
    ''' </summary>
    ''' <returns>
    ''' The number of message numbers.
    ''' </returns>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Function m_getMsgCnt() As Integer

        ' Callers can check this before showing. A count of 0 still opens the form, with an empty
        ' message area.
        Return m_Cnt

    End Function

    '============================================================================
    ''' <summary message="class to offer the function for a operation of a form and a control.">
    ''' The class that offer the function for a operation of a form and a control.
    ''' </summary>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private Class formCtrl
        ''' <summary message="All buttons on a control are taken to array.">
        ''' The button group on a control is taken out and set to the array.
        ''' </summary>
        ''' <param name="Ctrl">It's a control to analyze.</param>
        ''' <param name="btnControls">Buttons that you want to take out.</param>
        ''' <param name="blnSubCtrl">blnSubCtrl as Boolean
        ''' It is decided whether you recursively come to obtain for buttons for sub control.</param>
        ''' <remarks>
        ''' The button group on a control is taken out and set to the array.
        ''' </remarks>
        ''' <history>
        ''' </history>
        Public Shared Sub getButtonControls(ByVal Ctrl As System.Windows.Forms.Control, _
                                             ByRef btnControls As System.Windows.Forms.Button(), _
                                             ByVal blnSubCtrl As Boolean)

            ' Appends every Button among Ctrl's child controls to btnControls in Controls order.
            ' When blnSubCtrl is True, each child's own children follow it. btnControls must be an
            ' array, possibly empty, and not Nothing, since its Length is read.
            With Ctrl
                If .Controls.Count > 0 Then
                    For Each subCtrl As System.Windows.Forms.Control In .Controls
                        If TypeOf subCtrl Is System.Windows.Forms.Button Then
                            ' Grows the array by one. Length 2 becomes upper bound 2, i.e. 3
                            ' slots, and the new button goes into index 2.
                            ReDim Preserve btnControls(btnControls.Length)
                            btnControls(btnControls.Length - 1) = subCtrl
                        End If

                        If blnSubCtrl = True Then
                            'ネストしたコントロールに含まれるボタンを取得（再帰処理）
                            getButtonControls(subCtrl, btnControls, blnSubCtrl)
                        End If
                    Next
                End If
            End With
        End Sub

        ''' <summary message="The visible of all buttons is set at the same time.">
        ''' The visible of all buttons is set at the same time.
        ''' </summary>
        ''' <param name="Ctrl">The control.</param>
        ''' <param name="btnArray">buttons that you want to take out.</param>
        ''' <param name="blnVisible">blnVisible as Boolean
        ''' The visible is true, and invisible is false.</param>
        ''' <param name="blnSubCtrl">blnSubCtrl as Boolean
        ''' It is decided whether you recursively come to obtain for buttons for sub control.</param>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' </history>
        Public Shared Sub setButtonVisible(ByVal Ctrl As System.Windows.Forms.Control, _
                                           ByRef btnArray As System.Windows.Forms.Button(), _
                                           ByVal blnVisible As Boolean, _
                                           ByVal blnSubCtrl As Boolean)

            Dim objSubBtn As System.Windows.Forms.Button
            Dim blnFind As Boolean
            Dim btnControls As System.Windows.Forms.Button()
            ' A zero-length array rather than Nothing, because getButtonControls reads its Length.
            ReDim btnControls(-1)
            getButtonControls(Ctrl, btnControls, blnSubCtrl)
            For Each objSubBtn In btnControls
                blnFind = False

                'ボタンの配列に存在すればVisibleをblnVisibleの値にする
                For i As Integer = 0 To btnArray.Length - 1
                    ' Equals on controls compares instances, so a button matches only itself.
                    If objSubBtn.Equals(btnArray(i)) Then
                        blnFind = True
                        Exit For
                    End If
                Next

                '配列に存在しなければVisibleをblnVisible値の逆に設定
                If blnFind Then
                    objSubBtn.Visible = blnVisible
                Else
                    ' Every button not in btnArray gets the opposite setting, so with blnVisible
                    ' True all others are hidden. btnArray must not be Nothing.
                    objSubBtn.Visible = Not blnVisible
                End If
            Next
        End Sub

        ''' <summary message="The area where a Right appears in the X axis.">
        ''' The control is arranged with a Right edge at intRight.
        ''' </summary>
        ''' <param name="objCtl">The control to arrange in the right-hand side.</param>
        ''' <param name="intRight">The Right edge of the control.</param>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' </history>
        Public Shared Sub setRight(ByRef objCtl As System.Windows.Forms.Control, _
                                    ByVal intRight As Integer)
            With objCtl
                ' A control 75 wide with intRight 300 gets Left 225.
                .Left = intRight - .Width
            End With
        End Sub

        ''' <summary message="The control is arranged with a center neither vertically nor horizontally.">
        ''' The control ctlObject is arranged taking bearing from ctlBase.
        ''' </summary>
        ''' <param name="ctlBase">The control to be the base standard..</param>
        ''' <param name="ctlObject">The control to be the object to arrange.</param>
        ''' <param name="intInset">The intervals of the control.</param>
        ''' <remarks>
        ''' The control ctlObject is arranged so that it may become the position as follows.
        '''   vertical-center of ctlObject = vertical-center of ctlBase
        '''   Horizontal-left of ctlObject = Horizontal-left of ctlBase - (ctlObject.width + intInset)
        ''' </remarks>
        ''' <history>
        ''' </history>
        Public Shared Sub alignHCenterLeftward(ByRef ctlBase As System.Windows.Forms.Control, _
                                               ByRef ctlObject As System.Windows.Forms.Control, _
                                               ByVal intInset As Integer)

            '縦位置を中央配置
            With ctlObject
                ' Lines up vertical centers. Base Top 10 and Height 30 with an object Height of 20
                ' give (20 + 30 - 20) / 2 = 15, so both centers are at 25. The division is
                ' floating point and the assignment rounds half to even, so 14.5 becomes 14.
                .Top = ((2 * ctlBase.Top + ctlBase.Height) - .Height) / 2
                ' Puts the object's right edge intInset left of the base. Base Left 225, width 75
                ' and inset 6 give Left 144, with the right edge at 219.
                .Left = ctlBase.Left - (ctlObject.Width + intInset)
            End With
        End Sub

        ''' <summary message="The control is arranged with a central aligning.">
        ''' The control is arranged with a central aligning.
        ''' </summary>
        ''' <param name="ctlObject">a Object of the control.</param>
        ''' <param name="intInsetCtl">Intervals between crosses.</param>
        ''' <param name="intInsetRgt">theIntervals between left-hand sides.</param>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' </history>
        Public Shared Sub alignHCenterLeftward(ByRef ctlObject As System.Windows.Forms.Control(), _
                                               ByVal intInsetCtl As Integer, _
                                               ByVal intInsetRgt As Integer)
            ' Element 0 keeps its Top and gets its right edge at intInsetRgt. Each later element
            ' is centered on, and placed left of, the one before. An empty array does nothing.
            If ctlObject.Length > 0 Then
                'まず先頭のコントロールの右をセットする
                setRight(ctlObject(0), intInsetRgt)

                'さらに左に順次中央寄せする
                For i As Integer = 0 To ctlObject.Length - 2
                    alignHCenterLeftward(ctlObject(i), ctlObject(i + 1), intInsetCtl)
                Next i
            End If
        End Sub

    End Class

    '============================================================================
    ''' <summary message="The class for QuickSort">
    ''' it is the class for QuickSort.
    ''' </summary>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private Class QSort
        ''' <summary message="The value in the array object is sorted as descending order.">
        ''' The value in the array object is sorted as descending order.
        ''' </summary>
        ''' <param name="objSortArr">1 dimension array</param>
        ''' <param name="intMin">The minimum value.</param>
        ''' <param name="intMax">The maximum value.</param>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' </history>
        Private Shared Sub QuickSortD(ByVal objSortArr() As Integer,
                                      ByVal intMin As Integer,
                                      ByVal intMax As Integer)
            ' Sorts objSortArr from intMin to intMax inclusive, largest first, by recursive
            ' partitioning around the middle element.
            Dim intWork As Integer
            Dim intI As Integer
            Dim intJ As Integer
            Dim intBorder As Integer '基準

            '基準を決める → 真ん中に
            If IsNothing(objSortArr) Then
                Exit Sub
            End If

            If objSortArr.Length = 0 Then
                Exit Sub
            End If

            ' The pivot is the middle element, e.g. index 2 for the range 0 to 4.
            intBorder = objSortArr((intMin + intMax) \ 2)

            intI = intMin
            intJ = intMax

            Do
                'Ｉは基準以下の値を探し、
                'Ｊは基準以上の値を探す
                '上の条件にあてはまったところがポイント
                For intI = intI To intMax
                    ' For descending order the left scan stops at the first value not larger than
                    ' the pivot, and the right scan at the first value not smaller.
                    If objSortArr(intI) <= intBorder Then Exit For
                Next

                For intJ = intJ To intMin Step -1
                    If objSortArr(intJ) >= intBorder Then Exit For
                Next

                'もし探している途中で追い越されてしまったなら
                'ループ終了
                If intI >= intJ Then Exit Do

                'Ｉの探している途中のところと
                'Ｊの探している途中のところ
                'を入れ替える
                intWork = objSortArr(intI)
                objSortArr(intI) = objSortArr(intJ)
                objSortArr(intJ) = intWork

                '探している場所をずらす
                intI = intI + 1
                ' After a swap both scans move past the swapped pair. Once they meet or cross,
                ' larger values sit in intMin to intI - 1 and smaller ones in intJ + 1 to intMax.
                intJ = intJ - 1

            Loop

            '追い越された後、まだ左からの探しが足りないなら
            If intMin < intI - 1 Then
                '左側を探す
                QuickSortD(objSortArr, intMin, intI - 1)
            End If
            '追い越された後、まだ右からの探しが足りないなら
            If intMax > intJ + 1 Then
                '右側を探す
                QuickSortD(objSortArr, intJ + 1, intMax)
            End If
        End Sub

        ''' <summary message="The value in the array object is sorted as descending order.">
        ''' The value in the array object is sorted as descending order.
        ''' </summary>
        ''' <param name="objSortArr">1 dimension array</param>
        ''' <remarks>
        ''' </remarks>
        ''' <history>
        ''' </history>
        Public Shared Sub QuickSortD(ByVal objSortArr() As Integer)
            Dim intMin As Integer
            Dim intMax As Integer

            intMin = 0
            intMax = objSortArr.GetUpperBound(0)
            ' Arrays are reference types, so although passed ByVal the caller's array is sorted in
            ' place. A zero-length array has upper bound -1 and comes back unchanged.
            QuickSortD(objSortArr, intMin, intMax)
        End Sub

    End Class

    '============================================================================
    ''' <summary message="The struct of parameter for message form.">
    ''' The struct of parameter for message form.
    ''' </summary>
    ''' <remarks>
    ''' 2020/04/27. Created.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private Structure STC_PARAM
        ''' <summary>
        ''' STC_PARAM is a value type. Assigning it or passing it ByVal copies every field, but for
        ''' m_usingBtn only the array reference is copied.
        ''' </summary>
        Public m_FormTitle As String                        'フォームタイトル 
        Public m_Form_BackColor As System.Drawing.Color     'フォーム背景色 
        Public m_MsgTitle As String                         'メッセージタイトルテキスト 
        Public m_MsgTitle_ForeColor As System.Drawing.Color 'メッセージタイトル文字色 
        Public m_MsgTitle_BackColor As System.Drawing.Color 'メッセージタイトル背景色 
        ''' <summary>
        ''' Must hold buttons of the form being set up, in left-to-right screen order, and must not
        ''' be Nothing when m_SetParamInfo runs.
        ''' </summary>
        Public m_usingBtn() As Windows.Forms.Button         '使用ボタン 
        Public m_Message As String                          'メッセージ 
        Public m_Message_ForeColor As System.Drawing.Color  'メッセージ文字色 
        Public m_Message_BackColor As System.Drawing.Color  'メッセージ背景色 
        Public m_MsgPrmpt As String                         'メッセージプロンプト 
        Public m_MsgPrmpt_ForeColor As System.Drawing.Color 'メッセージプロンプト文字色 
        Public m_MsgPrmpt_BackColor As System.Drawing.Color 'メッセージプロンプト背景色 
        Public m_blnMsgAutoSize As Boolean                  'メッセージ自動サイズON/OFF 
    End Structure


End Class
