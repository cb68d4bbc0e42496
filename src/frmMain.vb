''' <summary>
''' Runs a sales price calculator with three modes chosen by radio buttons: forward from a body
''' price, or in reverse from either the amount the author receives or the total the user is
''' charged. The reverse modes search over body prices using the forward helpers m_objCalc_AuthorRcv
''' and m_objCalc_UserTotal. They write the price they find into txtBodyPrice and then call
''' m_blnCalcBase_BodyPrice, which checks it again and fills every result box. Rates, fee tiers and
''' price bounds come from shared clsVCPComm values. Those bounds are capped in Load for the
''' work-check edition, and m_objErrMsg and m_strMsg are shared buffers for every dialog the form
''' shows.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Passed as the caption and source name to the exception dialogs in the two
    ''' reverse-calculation methods.
    ''' </summary>
    Private CS_CLASS_NAME As String = "frmMain.vb"

    '----------------------------------
    'class変数定義
    '----------------------------------
    Private m_objBtnColorCtrl As clsBtnColorCtrl
    ''' <summary>
    ''' Built at field initialization with the form itself. Load calls m_setFormSize_Initial only
    ''' after the layout and centering steps, so the size it records is the size after layout.
    ''' </summary>
    Private m_objFormResize As clsFormResize_Std = New clsFormResize_Std(Me, False)
    ''' <summary>
    ''' Shared message box for every dialog on this form. The exception handlers replace it with a
    ''' new instance, so later messages go through that replacement.
    ''' </summary>
    Private m_objErrMsg As New clsMessageBox
    ''' <summary>
    ''' Scratch buffer for dialog text. Each error path resets it to an empty string before building
    ''' its message, so text never carries over from an earlier error.
    ''' </summary>
    Private m_strMsg As String

    '----------------------------------
    '入力チェック用変数定義
    '----------------------------------
    '本体価格 上限/下限
    Private m_intAuthorRcvMin_Sha As Integer    'シェアレジ：本体価格 下限
    Private m_intAuthorRcvMax_Sha As Integer    'シェアレジ：本体価格 上限
    Private m_intUserTotalMin_Sha As Integer    'シェアレジ：本体価格 下限
    Private m_intUserTotalMax_Sha As Integer    'シェアレジ：本体価格 上限
    Private m_intAuthorRcvMin_Pro As Integer    'プロレジ：本体価格 下限
    Private m_intAuthorRcvMax_Pro As Integer    'プロレジ：本体価格 上限
    Private m_intUserTotalMin_Pro As Integer    'プロレジ：本体価格 下限
    Private m_intUserTotalMax_Pro As Integer    'プロレジ：本体価格 上限

    '----------------------------------
    'その他 準備
    '----------------------------------
    Private m_objCmnCtrl_State As clsCmnControl

    '--------------------------------------------------
    '   フォームロード
    '--------------------------------------------------
    Private Sub frmMain_Load( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
            ) Handles Me.Load
        '状態表示欄 コントロールオブジェクト 生成
        m_objCmnCtrl_State = New clsCmnControl(txtState)


        'フォームタイトル 設定
        clsCmnControl.changeFormSize(Me, 1, 1)
        ' Only the two listed editions change the title and status text; any other edition keeps
        ' the designer's label text and the default status text unchanged.
        Select Case clsVCPComm.m_enmEdition
            Case clsVCPComm.EDITION.RATE_FIX
                lblEdition.Text = "（料率固定版）"
                Me.Text = Me.Text & lblEdition.Text
                With m_objCmnCtrl_State
                    ' Reads the current default status text and stores it again with the edition
                    ' notice appended, so each later clear of the status line shows the notice.
                    .m_subSetDefaultText(.m_strGetDefaultText & "（消費税率 5%、ﾍﾞｸﾀｰ手数料率 15%, 25% は固定です）")
                End With
            ' The work-check edition gets the same treatment with its own notice text.
            Case clsVCPComm.EDITION.WORK_CHK
                lblEdition.Text = "（動作確認版）"
                Me.Text = Me.Text & lblEdition.Text
                With m_objCmnCtrl_State
                    .m_subSetDefaultText(.m_strGetDefaultText & "（本体価格 上限1500円：消費税率・ﾍﾞｸﾀｰ手数料率 変更できます）")
                End With
        End Select

        'フォームレイアウト デザイン
        m_subFormDesign()

        'ボタンカラーコントロールオブジェクト 生成
        m_objBtnColorCtrl = New clsBtnColorCtrl(Me, ",255,255,0", ",0,0,0")

        'フォームセンタリング
        clsCmnControl.alignFormCenter(Me)

        '初期フォームサイズ解析
        m_objFormResize.m_setFormSize_Initial()

        '入力要素（テキストボックス）の有効／ｸﾘｱ／初期値設定 初期化
        Call m_subControlEnable()


        ' The property table is read only after the controls have been laid out and their input
        ' modes set.
        Dim Table As New clsPropertyTable
        Table.m_blnReadXML()

        ' Runs after the property table read, so the 1500 cap is the last value written to both
        ' maxima here before any calculation reads them as range limits.
        Select Case clsVCPComm.m_enmEdition
            Case clsVCPComm.EDITION.WORK_CHK
                clsVCPComm.m_intBodyPriceMax_Sha = 1500
                clsVCPComm.m_intBodyPriceMax_Pro = 1500
        End Select

    End Sub

    '--------------------------------------------------
    '   アクティベート時に、状態表示欄クリアを実行する
    '--------------------------------------------------
    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' m_objCmnCtrl_State is created only in Load, so the null check skips clearing if
        ' Activated is raised before Load has run.
        If Not IsNothing(m_objCmnCtrl_State) Then m_objCmnCtrl_State.m_subClearText()
    End Sub

    '--------------------------------------------------
    '   画面クローズイベント
    '      終了確認を行う
    '--------------------------------------------------
    Private Sub frmMain_FormClosing( _
                ByVal sender As System.Object, _
                ByVal e As System.Windows.Forms.FormClosingEventArgs _
            ) Handles Me.FormClosing

        ' Asks for confirmation on every close. Choosing Cancel sets e.Cancel and keeps the form
        ' open; choosing OK lets the close go ahead.
        With m_objErrMsg
            .m_addMsg("Do you want to close this form ?", "", "", "")
            ' m_showMsg returns the DialogResult of the button pressed, and it is compared
            ' directly against Cancel.
            If .m_showMsg(MessageBoxButtons.OKCancel, _
                          Me.Text, _
                          "This form is closing.", _
                          "Click 'OK' when you close it.") = Windows.Forms.DialogResult.Cancel Then
                e.Cancel = True
            Else
                e.Cancel = False
            End If
        End With
    End Sub

    '--------------------------------------------------
    '   4.1内部ロジック >
    '       ｜ 4.1.1 価格計算処理(呼び出し元)
    '         ｜ ＂計算ボタン＂クリック処理
    '--------------------------------------------------
    Private Sub btnCalc_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
            ) Handles btnCalc.Click

        '計算ボタン 色変更
        '   クリック処理の外にすると起動時にも色が変わるので、駄目！
        m_objBtnColorCtrl.m_subChangeColor(btnCalc)

        '状態表示欄 クリア
        m_objCmnCtrl_State.m_subClearText()

        'チェックボタン位置（大元）に応じた分岐
        Dim blnCalcEnd As Boolean
        ' Select Case True runs the branch for the first mode radio that is checked. If none is
        ' checked, blnCalcEnd keeps its default False and the status line reports an error.
        Select Case True
            Case radBodyPrice.Checked       '「本体金額から逆算」されている場合
                blnCalcEnd = m_blnCalcBase_BodyPrice()
            Case radReceive_Author.Checked  '「作者に実際に振り込まれる申請書上の金額数字を入れ、逆算」されている場合
                blnCalcEnd = m_blnCalcBase_AuthorRcv()
            Case radReceive_User.Checked    '「利用者に請求する申請書上の金額数字を入れ、逆算」されている場合
                blnCalcEnd = m_blnCalcBase_UserPrice()
        End Select

        '成否を状態表示欄に書く
        If blnCalcEnd Then
            ' The status text is set only after the calculation returns. Writing results into the
            ' text boxes raises their TextChanged handlers, which clear the status line, so
            ' setting it earlier would lose the message.
            m_objCmnCtrl_State.m_subSetCurrentText("計算が終了しました")
        Else
            m_objCmnCtrl_State.m_subSetCurrentText("エラーがありました")
        End If

        Exit Sub

    End Sub
    '--------------------------------------------------------------------------------
    Private Function m_objCalc_AuthorRcv(ByVal intBodyPrice As Integer) As clsAppDouble
        ' Forward calculation of the author's net amount for one integer body price, with no
        ' validation and no UI output. It repeats the author-side part of m_blnCalcBase_BodyPrice,
        ' so the reverse search reaches the same figure the final display shows. For example, at a
        ' 5% tax rate, a 15% commission and no add-on, price 2000 gives tax 100, commission 300,
        ' commission tax 15 and a total of 1785, before the tier fee is subtracted.
        Dim objBodyPrice As New clsAppDouble(intBodyPrice)                          '本体単価
        Dim objBodyTax As clsAppDouble                                              '本体消費税額
        Dim objAuthorTotal As clsAppDouble                                          '作者に支払われるべき総額
        Dim objTransFee As clsAppDouble                                             '振込手数料
        Dim objReceived As clsAppDouble                                             '作者に振り込まれる最終金額

        Dim objVectorFee As clsAppDouble
        Dim objReceiveVector As clsAppDouble

        '消費税
        objBodyTax = m_objCalcConsumptionTax(objBodyPrice)

        'Vector手数料
        objVectorFee = m_objCalcVectorCommission(objBodyPrice)
        ' The tax on the commission goes through the same tax routine, so it is rounded the same
        ' way as the tax on the body price.
        objReceiveVector = m_objCalcConsumptionTax(objVectorFee)

        '作者に支払われるべき総額
        objAuthorTotal = objBodyPrice + objBodyTax - objVectorFee - objReceiveVector

        '振込手数料
        objTransFee = m_objTransferFee(objAuthorTotal)

        '作者に振り込まれる金額
        objReceived = objAuthorTotal - objTransFee

        ' The result is still a clsAppDouble. The search compares it with integers through its
        ' operators or takes its real value with CInt.
        Return objReceived

    End Function
    '--------------------------------------------------------------------------------
    Private Function m_objCalc_UserTotal(ByVal intBodyPrice As Integer) As clsAppDouble
        ' Forward calculation of the total charged to the user for one integer body price: the
        ' price, its tax, the user commission and that commission's tax. For example, at 5% tax
        ' with the Share registration's 100 fee, price 2000 gives 2000 + 100 + 100 + 5 = 2205.
        Dim objBodyPrice As New clsAppDouble(intBodyPrice)                          '本体単価
        Dim objBodyTax As clsAppDouble                                              '本体消費税額

        '利用者への手数料
        Dim objUserFee As clsAppDouble
        Dim objUserFee_Tax As clsAppDouble

        '利用者に請求されるべき総額
        Dim objUserTotal As clsAppDouble

        '消費税
        objBodyTax = m_objCalcConsumptionTax(objBodyPrice)

        '利用者への手数料
        objUserFee = m_objCalcUserCommission()
        ' The user commission is taxed with the same rate and rounding as the body price.
        objUserFee_Tax = m_objCalcConsumptionTax(objUserFee)

        '利用者に請求されるべき総額
        objUserTotal = objBodyPrice + objBodyTax + objUserFee + objUserFee_Tax

        Return objUserTotal

    End Function
    '--------------------------------------------------------------------------------
    Private Function m_blnCalcBase_BodyPrice() As Boolean

        '本体単価
        Dim strBodyPrice As String
        ' Validates the body price, computes every author, user and commission figure, and writes
        ' them all to the form. It is the Body Price mode and also the final step of both reverse
        ' modes, so any check it makes applies to reverse results as well.
        Dim intBodyPrice As Integer
        Dim intBodyPriceMax As Integer
        Dim intBodyPriceMin As Integer
        Dim objBodyPrice As clsAppDouble
        Dim objBodyTax As clsAppDouble                                              '本体消費税額
        '手数料
        Dim objCommVector As clsAppDouble                                           '手数料 vector -> 作者
        Dim objVectorTax As clsAppDouble
        '作者への支払額
        Dim objAuthorTotal As clsAppDouble                                          '作者に支払われるべき総額
        Dim objTransFee As clsAppDouble                                             '振込手数料
        Dim objReceived As clsAppDouble                                             '作者に振り込まれる最終金額
        '利用者への請求額
        Dim objCommUser As clsAppDouble
        Dim objUserTax As clsAppDouble
        Dim objUserTotal As clsAppDouble
        '手数料合計
        Dim objCommVectorTotal As clsAppDouble
        Dim objCommUserTotal As clsAppDouble
        Dim objCommTotal_All As clsAppDouble


        '＜入力チェック＞
        strBodyPrice = txtBodyPrice.Text
        '①：数値チェック
        If clsCmnObject.m_blnInteger(strBodyPrice) = False Then
            ' For non-integer input, the message names the field by its label and echoes the raw
            ' text. The user sees a dialog, focus returns to the input box, and the method returns
            ' False.
            m_strMsg = ""
            m_strMsg = m_strMsg & lblBodyPrice.Text & "には整数を入力してください" & vbCrLf
            m_strMsg = m_strMsg & "入力された値 = [" & strBodyPrice & "]" & vbCrLf
            m_objErrMsg.m_addMsg(m_strMsg, "", "", "")
            m_objErrMsg.m_showDialog(MessageBoxButtons.OK, Me.Text, "入力値ｴﾗｰ", "ＯＫﾎﾞﾀﾝを押してください")
            txtBodyPrice.Focus()
            Return False
        End If

        '②：範囲チェック

        Select Case True
            ' Range limits depend on the registration type, and Pro is tested before Share. If
            ' neither is checked, the method returns False with no dialog.
            Case radProRegi.Checked
                intBodyPriceMin = clsVCPComm.m_intBodyPriceMin_Pro
                intBodyPriceMax = clsVCPComm.m_intBodyPriceMax_Pro
            Case radShareRegi.Checked
                intBodyPriceMin = clsVCPComm.m_intBodyPriceMin_Sha
                intBodyPriceMax = clsVCPComm.m_intBodyPriceMax_Sha
            Case Else
                Return False
        End Select

        ' The text has already passed m_blnInteger, so the fallback value 0 is only a default for
        ' the conversion call.
        intBodyPrice = clsCmnObject.m_intGetInteger(strBodyPrice, 0)
        ' Both limits are inclusive. With limits of 100 and 1500, both 100 and 1500 pass, while 99
        ' and 1501 show the range dialog.
        If intBodyPrice < intBodyPriceMin Or _
           intBodyPrice > intBodyPriceMax Then
            m_strMsg = ""
            m_strMsg += lblBodyPrice.Text & "は " & intBodyPriceMin & "円以上かつ " & intBodyPriceMax & "円以下でなければなりません" & vbCrLf
            m_strMsg += "入力された値 = [" & strBodyPrice & "]" & vbCrLf
            m_objErrMsg.m_addMsg(m_strMsg, "", "", "")
            m_objErrMsg.m_showDialog(MessageBoxButtons.OK, Me.Text, "入力値ｴﾗｰ", "ＯＫﾎﾞﾀﾝを押してください")
            txtBodyPrice.Focus()
            Return False
        End If

        '消費税
        objBodyPrice = New clsAppDouble(intBodyPrice)
        ' The tax on the body price is computed first because the author total and the user total
        ' both add it.
        objBodyTax = m_objCalcConsumptionTax(objBodyPrice)

        'Vector手数料
        '   手数料は消費税OutであるのがVectorの基本形態なため、
        '   消費税 Out から作者への手数料を算出（振込手数料計算も消費税Out）後、消費税をプラスしている。
        objCommVector = m_objCalcVectorCommission(objBodyPrice)
        ' The commission's own tax is subtracted from the author's side, together with the
        ' commission.
        objVectorTax = m_objCalcConsumptionTax(objCommVector)

        '作者に支払われるべき総額
        objAuthorTotal = objBodyPrice + objBodyTax - objCommVector - objVectorTax

        '振込手数料
        objTransFee = m_objTransferFee(objAuthorTotal)

        '作者に振り込まれる金額
        objReceived = objAuthorTotal - objTransFee

        '利用者への手数料 → 利用者への請求額
        objCommUser = m_objCalcUserCommission()
        ' The user fee and its tax are added on top of the price plus tax, so the user pays both
        ' charges and the author total is not affected by them.
        objUserTax = m_objCalcConsumptionTax(objCommUser)
        'Total
        objUserTotal = objBodyPrice + objBodyTax + objCommUser + objUserTax

        '手数料合計
        objCommVectorTotal = objCommVector + objVectorTax
        ' Commission totals are shown per side and combined. With 300 + 15 from the author side
        ' and 100 + 5 from the user side, the overall total is 420.
        objCommUserTotal = objCommUser + objUserTax
        objCommTotal_All = objCommVectorTotal + objCommUserTotal

        '\を表示しないフォーマットにて表示
        txtBodyPrice.Text = CStr(objBodyPrice.m_dblGetRealValue())
        txtBodyTax.Text = CStr(objBodyTax.m_dblGetRealValue())
        txtComm_Author.Text = CStr(objCommVector.m_dblGetRealValue())
        txtCons_Author.Text = CStr(objVectorTax.m_dblGetRealValue())
        txtTotal_Author.Text = CStr(objAuthorTotal.m_dblGetRealValue())
        txtTransFee_Author.Text = CStr(objTransFee.m_dblGetRealValue())
        txtReceive_Author.Text = CStr(objReceived.m_dblGetRealValue())
        txtComm_User.Text = CStr(objCommUser.m_dblGetRealValue())
        txtTax_User.Text = CStr(objUserTax.m_dblGetRealValue())
        txtTotal_User.Text = CStr(objUserTotal.m_dblGetRealValue())
        '手数料合計
        txtComm_ByAuthor.Text = CStr(objCommVectorTotal.m_dblGetRealValue())
        txtComm_ByUser.Text = CStr(objCommUserTotal.m_dblGetRealValue())
        txtTotal_Vector.Text = CStr(objCommTotal_All.m_dblGetRealValue())

        ' Reaching this point means both checks passed and every result box has been written.
        Return True

    End Function
    '--------------------------------------------------------------------------------
    Private Function m_blnCalcBase_AuthorRcv() As Boolean
        ' Reverse mode: finds the body price whose author net amount matches the entered figure,
        ' then re-runs the forward calculation on it. The outer Try shows a dialog for any
        ' exception, and its Finally always restores the cursor that was set to wait here.
        Dim CS_PROC_NAME As String = "m_blnCalcBase_AuthorRcv()"

        ' The return value starts as False and becomes True only when the final forward
        ' calculation succeeds.
        m_blnCalcBase_AuthorRcv = False

        'Wait Cursor On
        Me.Cursor = Cursors.WaitCursor

        Try

            Dim intBodyPriceRvsRcv_Up As Integer
            Dim objBodyPriceRvsRcv_Lo As Decimal
            Dim intBodyPriceRvsRcv_Int As Integer

            Dim intBodyPriceMax As Integer
            Dim intBodyPriceMin As Integer

            Dim objNormReceive_Min As clsAppDouble
            Dim objNormReceive_Max As clsAppDouble

            '--------------------------------------------------------------------------
            'Check Input Data
            Dim strReceive_Author As String = txtReceive_Author.Text
            Dim intReceive_Author As Integer
            Dim i As Integer
            Dim j As Integer

            'Match Check
            If clsCmnObject.m_blnInteger(strReceive_Author) = False Then
                m_strMsg = ""
                m_strMsg = m_strMsg & lblReceive_Author.Text & "には整数を入力してください" & vbCrLf
                m_strMsg = m_strMsg & "入力された値 = [" & strReceive_Author & "]" & vbCrLf
                m_objErrMsg.m_addMsg(m_strMsg, "", "", "")
                m_objErrMsg.m_showDialog(MessageBoxButtons.OK, Me.Text, "入力値ｴﾗｰ", "ＯＫﾎﾞﾀﾝを押してください")
                txtReceive_Author.Focus()
                Return False
            Else
                Select Case True
                    Case radProRegi.Checked
                        intBodyPriceMin = clsVCPComm.m_intBodyPriceMin_Pro
                        intBodyPriceMax = clsVCPComm.m_intBodyPriceMax_Pro
                    Case radShareRegi.Checked
                        intBodyPriceMin = clsVCPComm.m_intBodyPriceMin_Sha
                        intBodyPriceMax = clsVCPComm.m_intBodyPriceMax_Sha
                    Case Else
                        Return False
                End Select

                ' The accepted range comes from running the forward formula at the two body price
                ' limits. The lower end goes through m_dblRoundUpper(0) and the upper end through
                ' m_dblRoundLower(0), and both ends are inclusive.
                intReceive_Author = clsCmnObject.m_intGetInteger(strReceive_Author, 0)
                objNormReceive_Min = m_objCalc_AuthorRcv(intBodyPriceMin)
                objNormReceive_Max = m_objCalc_AuthorRcv(intBodyPriceMax)
                intBodyPriceRvsRcv_Up = CInt(objNormReceive_Min.m_dblRoundUpper(0))
                objBodyPriceRvsRcv_Lo = objNormReceive_Max.m_dblRoundLower(0)
                If intReceive_Author < intBodyPriceRvsRcv_Up Or _
                   intReceive_Author > objBodyPriceRvsRcv_Lo Then
                    m_strMsg = ""
                    m_strMsg += lblReceive_Author.Text & "は " & intBodyPriceRvsRcv_Up & "円以上かつ " _
                                & objBodyPriceRvsRcv_Lo & "円以下でなければなりません" & vbCrLf
                    m_strMsg += "入力された値 = [" & strReceive_Author & "]" & vbCrLf
                    m_objErrMsg.m_addMsg(m_strMsg, "", "", "")
                    m_objErrMsg.m_showDialog(MessageBoxButtons.OK, Me.Text, "入力値ｴﾗｰ", "ＯＫﾎﾞﾀﾝを押してください")
                    txtReceive_Author.Focus()
                    Return False
                End If
            End If

            'Main Logic
            '   m_objCalc_AuthorRcv() を用いて intReceive_Author と同じ値となる入力値を探す

            intBodyPriceRvsRcv_Int = 0              '<-- 逆算出力値
            ' The search runs from the entered amount up to the maximum body price. This assumes
            ' m_objCalc_AuthorRcv grows as the price grows.
            i = intReceive_Author                   ' Min
            j = intBodyPriceMax                     ' Max
            Try
                ' Both ends are checked first, so an exact hit at either end skips the loop and
                ' jumps straight to writing the result.
                If m_objCalc_AuthorRcv(i) = intReceive_Author Then
                    intBodyPriceRvsRcv_Int = i
                    GoTo LABEL_CALC_NORM_END
                End If
                If m_objCalc_AuthorRcv(j) = intReceive_Author Then
                    intBodyPriceRvsRcv_Int = j
                    GoTo LABEL_CALC_NORM_END
                End If
                '   二分探索ループ
                Do While j - i > 3
                    Dim intMid As Integer
                    Dim intNormOutRvs As Integer
                    ' (j + i) / 2 is a floating division and Int takes the floor, so an odd sum
                    ' rounds down. For example, 1000 + 1503 gives 1251.
                    intMid = CInt(Int((j + i) / 2))
                    ' Inside the loop the real value is converted with CInt, which rounds halves
                    ' to even. The endpoint checks above compare the clsAppDouble directly
                    ' instead.
                    intNormOutRvs = CInt(m_objCalc_AuthorRcv(intMid).m_dblGetRealValue())
                    If intNormOutRvs = intReceive_Author Then
                        intBodyPriceRvsRcv_Int = intMid
                        GoTo LABEL_CALC_NORM_END
                    ElseIf intNormOutRvs < intReceive_Author Then
                        i = intMid
                    Else
                        j = intMid
                    End If
                Loop
                '   特定
                intBodyPriceRvsRcv_Int = i
                ' The loop reuses i as its control variable, starting from its current value.
                For i = i To j
                    If m_objCalc_AuthorRcv(i) > intReceive_Author Then GoTo LABEL_CALC_NORM_END
                    intBodyPriceRvsRcv_Int = i
                Next i

            Catch ex As OverflowException
                m_strMsg = ""
                m_strMsg += "OverflowException" & vbCrLf
                m_strMsg += ex.Message & " " & vbCrLf
                m_strMsg += vbCrLf
                ' A fresh clsMessageBox replaces the shared m_objErrMsg before the message is
                ' added, and later dialogs on the form use this new instance.
                m_objErrMsg = New clsMessageBox()
                m_objErrMsg.m_addMsg(m_strMsg, CS_PROC_NAME, CS_PROC_NAME, CS_CLASS_NAME)
                m_objErrMsg.m_showMsg(MessageBoxButtons.OK, CS_CLASS_NAME, "OverflowException", "Please click 'OK' button")
            Catch ex As Exception
                m_strMsg = ""
                m_strMsg += "Exception" & vbCrLf
                m_strMsg += ex.Message & " " & vbCrLf
                m_strMsg += vbCrLf
                m_objErrMsg = New clsMessageBox()
                m_objErrMsg.m_addMsg(m_strMsg, CS_PROC_NAME, CS_PROC_NAME, CS_CLASS_NAME)
                m_objErrMsg.m_showMsg(MessageBoxButtons.OK, CS_CLASS_NAME, "Exception", "Please click 'OK' button")
            End Try

' The found price goes into txtBodyPrice, and the full forward calculation fills every box. When
' no exact match exists, the author amount it writes back can differ from the figure entered.
LABEL_CALC_NORM_END:
            '戻り値のセット
            txtBodyPrice.Text = CStr(intBodyPriceRvsRcv_Int)

            'Normal End
            If m_blnCalcBase_BodyPrice() Then m_blnCalcBase_AuthorRcv = True

        Catch ex As OverflowException
            ' Exceptions raised outside the search, including from the final forward calculation,
            ' end here with a dialog, and the result stays False.
            m_strMsg = ""
            m_strMsg += "OverflowException" & vbCrLf
            m_strMsg += ex.Message & " " & vbCrLf
            m_strMsg += vbCrLf
            m_objErrMsg = New clsMessageBox()
            m_objErrMsg.m_addMsg(m_strMsg, CS_PROC_NAME, CS_PROC_NAME, CS_CLASS_NAME)
            m_objErrMsg.m_showMsg(MessageBoxButtons.OK, CS_CLASS_NAME, "OverflowException", "Please click 'OK' button")
        Catch ex As Exception
            m_strMsg = ""
            m_strMsg += "Exception" & vbCrLf
            m_strMsg += ex.Message & " " & vbCrLf
            m_strMsg += vbCrLf
            m_objErrMsg = New clsMessageBox()
            m_objErrMsg.m_addMsg(m_strMsg, CS_PROC_NAME, CS_PROC_NAME, CS_CLASS_NAME)
            m_objErrMsg.m_showMsg(MessageBoxButtons.OK, CS_CLASS_NAME, "Exception", "Please click 'OK' button")
        Finally
            'Wait Cursor Off
            Me.Cursor = Cursors.Default
        End Try

    End Function
    '--------------------------------------------------------------------------------
    Private Function m_blnCalcBase_UserPrice() As Boolean
        ' Reverse mode for the user total. Its structure matches the author-amount reverse mode,
        ' but it uses m_objCalc_UserTotal and searches toward the smallest price that reaches the
        ' target.
        Dim CS_PROC_NAME As String = "m_subCalcBase_UserPrice()"

        ' The return value starts as False and becomes True only when the final forward
        ' calculation succeeds.
        m_blnCalcBase_UserPrice = False

        'Wait Cursor On
        Me.Cursor = Cursors.WaitCursor

        Try

            Dim intBodyPriceRvsUsr_Int As Integer
            Dim intBodyPriceRvsUsr_Up As Integer
            Dim objBodyPriceRvsUsr_Lo As Decimal

            Dim intUserTotalMax As Integer
            Dim intUserTotalMin As Integer

            Dim objNormUserTotal_Min As clsAppDouble
            Dim objNormUserTotal_Max As clsAppDouble

            '--------------------------------------------------------------------------
            'Check Input Data
            Dim strUserTotal As String = txtTotal_User.Text
            Dim intUserTotal As Integer
            Dim i As Integer
            Dim j As Integer

            'Match Check
            If clsCmnObject.m_blnInteger(strUserTotal) = False Then
                m_strMsg = ""
                m_strMsg = m_strMsg & lblTotal_User.Text & "には整数を入力してください" & vbCrLf
                m_strMsg = m_strMsg & "入力された値 = [" & strUserTotal & "]" & vbCrLf
                m_objErrMsg.m_addMsg(m_strMsg, "", "", "")
                m_objErrMsg.m_showDialog(MessageBoxButtons.OK, Me.Text, "入力値ｴﾗｰ", "ＯＫﾎﾞﾀﾝを押してください")
                txtTotal_User.Focus()
                Return False
            Else
                ' The limits read here are the body price bounds. They are turned into user-total
                ' bounds below by running m_objCalc_UserTotal on them.
                Select Case True
                    Case radProRegi.Checked
                        intUserTotalMin = clsVCPComm.m_intBodyPriceMin_Pro
                        intUserTotalMax = clsVCPComm.m_intBodyPriceMax_Pro
                    Case radShareRegi.Checked
                        intUserTotalMin = clsVCPComm.m_intBodyPriceMin_Sha
                        intUserTotalMax = clsVCPComm.m_intBodyPriceMax_Sha
                    Case Else
                        Return False
                End Select

                ' The entered total must lie between the forward results at the price limits, with
                ' the rounding methods applied to each end as in the author mode.
                intUserTotal = clsCmnObject.m_intGetInteger(strUserTotal, 0)
                objNormUserTotal_Min = m_objCalc_UserTotal(intUserTotalMin)
                objNormUserTotal_Max = m_objCalc_UserTotal(intUserTotalMax)
                intBodyPriceRvsUsr_Up = CInt(objNormUserTotal_Min.m_dblRoundUpper(0))
                objBodyPriceRvsUsr_Lo = objNormUserTotal_Max.m_dblRoundLower(0)
                If intUserTotal < intBodyPriceRvsUsr_Up Or _
                   intUserTotal > objBodyPriceRvsUsr_Lo Then
                    m_strMsg = ""
                    m_strMsg += lblTotal_User.Text & "は " & intBodyPriceRvsUsr_Up & "円以上かつ " _
                                & objBodyPriceRvsUsr_Lo & "円以下でなければなりません" & vbCrLf
                    m_strMsg += "入力された値 = [" & strUserTotal & "]" & vbCrLf
                    m_objErrMsg.m_addMsg(m_strMsg, "", "", "")
                    m_objErrMsg.m_showDialog(MessageBoxButtons.OK, Me.Text, "入力値ｴﾗｰ", "ＯＫﾎﾞﾀﾝを押してください")
                    txtTotal_User.Focus()
                    Return False
                End If
            End If

            'Main Logic
            '   m_objCalc_UserTotal() を用いて intUserTotal と同じ値となる入力値を探す

            intBodyPriceRvsUsr_Int = 0              '<-- 逆算出力値
            ' The search runs from the minimum body price up to the entered total. This assumes
            ' the total grows with the price and is never below it.
            i = intUserTotalMin                     ' Min
            j = intUserTotal                        ' Max
            Try
                If m_objCalc_UserTotal(i) = intUserTotal Then
                    intBodyPriceRvsUsr_Int = i
                    GoTo LABEL_CALC_NORM_END
                End If
                If m_objCalc_UserTotal(j) = intUserTotal Then
                    intBodyPriceRvsUsr_Int = j
                    GoTo LABEL_CALC_NORM_END
                End If
                '   二分探索ループ
                Do While j - i > 3
                    Dim intMid As Integer
                    Dim intNormOutRvs As Integer
                    ' The midpoint is floored the same way as in the author search, and the real
                    ' value is taken with CInt before comparing.
                    intMid = CInt(Int((j + i) / 2))
                    intNormOutRvs = CInt(m_objCalc_UserTotal(intMid).m_dblGetRealValue())
                    If intNormOutRvs = intUserTotal Then
                        intBodyPriceRvsUsr_Int = intMid
                        GoTo LABEL_CALC_NORM_END
                    ElseIf intNormOutRvs < intUserTotal Then
                        i = intMid
                    Else
                        j = intMid
                    End If
                Loop
                '   特定
                intBodyPriceRvsUsr_Int = j
                For i = j To i Step -1
                    If m_objCalc_UserTotal(i) < intUserTotal Then GoTo LABEL_CALC_NORM_END
                    intBodyPriceRvsUsr_Int = i
                Next

            Catch ex As OverflowException
                ' As in the author mode, catching an exception here still falls through to the
                ' label with the value found so far.
                m_strMsg = ""
                m_strMsg += "OverflowException" & vbCrLf
                m_strMsg += ex.Message & " " & vbCrLf
                m_strMsg += vbCrLf
                m_objErrMsg = New clsMessageBox()
                m_objErrMsg.m_addMsg(m_strMsg, CS_PROC_NAME, CS_PROC_NAME, CS_CLASS_NAME)
                m_objErrMsg.m_showMsg(MessageBoxButtons.OK, CS_CLASS_NAME, "OverflowException", "Please click 'OK' button")
            Catch ex As Exception
                m_strMsg = ""
                m_strMsg += "Exception" & vbCrLf
                m_strMsg += ex.Message & " " & vbCrLf
                m_strMsg += vbCrLf
                m_objErrMsg = New clsMessageBox()
                m_objErrMsg.m_addMsg(m_strMsg, CS_PROC_NAME, CS_PROC_NAME, CS_CLASS_NAME)
                m_objErrMsg.m_showMsg(MessageBoxButtons.OK, CS_CLASS_NAME, "Exception", "Please click 'OK' button")
            End Try

' The result is written to txtBodyPrice and passed to the forward calculation, which re-checks it
' and rewrites txtTotal_User with the computed total.
LABEL_CALC_NORM_END:

            '戻り値のセット
            txtBodyPrice.Text = CStr(intBodyPriceRvsUsr_Int)

            'Normal End
            If m_blnCalcBase_BodyPrice() Then m_blnCalcBase_UserPrice = True

        Catch ex As OverflowException
            ' Exceptions raised outside the inner search end here with a dialog, and the result
            ' stays False.
            m_strMsg = ""
            m_strMsg += "OverflowException" & vbCrLf
            m_strMsg += ex.Message & " " & vbCrLf
            m_strMsg += vbCrLf
            m_objErrMsg = New clsMessageBox()
            m_objErrMsg.m_addMsg(m_strMsg, CS_PROC_NAME, CS_PROC_NAME, CS_CLASS_NAME)
            m_objErrMsg.m_showMsg(MessageBoxButtons.OK, CS_CLASS_NAME, "OverflowException", "Please click 'OK' button")
        Catch ex As Exception
            m_strMsg = ""
            m_strMsg += "Exception" & vbCrLf
            m_strMsg += ex.Message & " " & vbCrLf
            m_strMsg += vbCrLf
            m_objErrMsg = New clsMessageBox()
            m_objErrMsg.m_addMsg(m_strMsg, CS_PROC_NAME, CS_PROC_NAME, CS_CLASS_NAME)
            m_objErrMsg.m_showMsg(MessageBoxButtons.OK, CS_CLASS_NAME, "Exception", "Please click 'OK' button")
        Finally
            'Wait Cursor Off
            Me.Cursor = Cursors.Default
        End Try

    End Function
    '--------------------------------------------------------------------------------
    Private Function m_objCalcConsumptionTax( _
                        ByVal objBasePrice As clsAppDouble _
                    ) As clsAppDouble
        ' Multiplies the base by the shared tax rate and rounds with m_objRound45(0). Every tax
        ' figure on the form goes through this method. For example, 2000 at 0.05 gives 100.
        Dim objConsuTax As clsAppDouble

        objConsuTax = objBasePrice * clsVCPComm.m_dblConsuTax_Rate
        Return objConsuTax.m_objRound45(0)

    End Function
    '--------------------------------------------------------------------------------
    Private Function m_objCalcVectorCommission( _
                        ByVal objBodyPrice As clsAppDouble _
                    ) As clsAppDouble

        ' Despite its name, objConsuTax holds the commission here. Share is tested before Pro, and
        ' each branch adds its own shared add-on to rate × price.
        Dim objConsuTax As New clsAppDouble

        ' Share registration uses m_dblCommRate_Sha and m_intCommAdd_Sha.
        If radShareRegi.Checked = True Then
            objConsuTax = objBodyPrice * clsVCPComm.m_dblCommRate_Sha + clsVCPComm.m_intCommAdd_Sha
        ElseIf radProRegi.Checked = True Then
            ' Each registration type adds its commission add-on (m_intCommAdd_Pro, 100 by default;
            ' m_intCommAdd_Sha, 0 by default) to the rate-based commission before rounding. For
            ' example, 1200 at 25% gives 300 + 100 = 400. If neither registration type is checked,
            ' the new clsAppDouble is rounded and returned without either charge.
            objConsuTax = objBodyPrice * clsVCPComm.m_dblCommRate_Pro + clsVCPComm.m_intCommAdd_Pro
        End If
        ' Rounding is applied after the add-on, so a fractional rate-based part is rounded
        ' together with it.
        Return objConsuTax.m_objRound45(0)

    End Function
    '--------------------------------------------------------------------------------
    Private Function m_objTransferFee( _
                        ByVal objBasePrice As clsAppDouble _
                    ) As clsAppDouble

        ' 設定されている振込手数料をもとに処理を実施
        Dim objResult As New clsAppDouble

        '------------------------------------------------------------------------------
        Select Case objBasePrice
            ' Picks a fixed transfer fee from three shared tiers by the author total, and the
            ' first matching case wins. For example, if tier 1 ended at 9999 and tier 2 covered
            ' 10000 to 29999, a total of 12000 would take fee 2 and 30000 would take fee 3. Any
            ' value between the tier 1 end and the tier 2 start also falls to fee 3.
            Case Is <= clsVCPComm.m_intBnkAmoun1_To
                objResult += clsVCPComm.m_intBnkTrans1

            ' The To range is inclusive at both ends.
            Case clsVCPComm.m_intBnkAmoun2_Fr To clsVCPComm.m_intBnkAmoun2_To
                objResult += clsVCPComm.m_intBnkTrans2

            Case Else
                objResult += clsVCPComm.m_intBnkTrans3

        End Select

        '------------------------------------------------------------------------------
        Return objResult

    End Function
    '--------------------------------------------------------------------------------
    Private Function m_objCalcUserCommission() As clsAppDouble

        ' The user commission is fixed in code rather than read from clsVCPComm: 100 for Share and
        ' 0 for Pro. If neither is checked, it stays at the new clsAppDouble's starting value.
        Dim objCommUser As New clsAppDouble

        If radShareRegi.Checked = True Then
            objCommUser += 100
        ElseIf radProRegi.Checked = True Then
            objCommUser += 0
        End If

        Return objCommUser

    End Function
    '--------------------------------------------------------------------------------
    Private Sub m_subFormDesign()
        ' The form stays hidden while the nested grid layouts run and is shown again at the end.
        ' The outer grid is laid out first, then each panel and group box gets its own grid, and
        ' m_alignControl must be called inside each Using block before the designer object is
        ' disposed.
        Me.Visible = False

        'レイアウトデザインの実行
        '最初に見える親レイアウト設定
        Using objDynaPanel As New clsDynamicDesign(Me, 10, 10, 10, 10)
            With objDynaPanel
                .m_createImgGrid(11, 1, 0, 0)
                .m_putControl(1, 1, pnlBodyPrice_and_Tax, ContentAlignment.MiddleCenter, 1, 1, 1, 1, -1)
                ' Row numbers advance by the value in the eighth argument (2 + 5 gives 7, and 8 +
                ' 2 gives 10), which fits that argument being a row span.
                .m_putControl(2, 1, pnlUserAuthorVector, ContentAlignment.MiddleCenter, 1, 1, 1, 5, -1)
                .m_putControl(7, 1, pnlRadio_Regi, ContentAlignment.MiddleCenter, 1, 1, 1, 1, -1)
                .m_putControl(8, 1, pnlRadio_CalcBase, ContentAlignment.MiddleCenter, 1, 1, 1, 2, -1)
                .m_putControl(10, 1, pnlButton, ContentAlignment.MiddleCenter, 1, 1, 1, 1, -1)
                .m_putControl(11, 1, pnlState, ContentAlignment.MiddleCenter, 1, 1, 1, 1, -1)
                .m_alignControl()
            End With
        End Using '-- 破棄（dispose）

        '2段目レイアウトデザイン
        Using objColl_Dyna2 As New clsDynamicDesign(pnlBodyPrice_and_Tax, 10, 0, 10, 0)
            With objColl_Dyna2
                .m_createImgGrid(1, 6, 0, 0)
                .m_putControl(1, 1, lblBodyPrice, ContentAlignment.MiddleRight, 0.7, 0.7, 1, 1, 10)
                .m_putControl(1, 2, txtBodyPrice, ContentAlignment.MiddleLeft, 0.95, 0.95, 1, 1, 10)
                .m_putControl(1, 3, lblBodyTax, ContentAlignment.MiddleRight, 0.7, 0.7, 1, 1, 10)
                .m_putControl(1, 4, txtBodyTax, ContentAlignment.MiddleLeft, 0.95, 0.95, 1, 1, 10)
                ' The edition label starts at column 5 with 2 in the seventh argument, which fills
                ' the 6-column grid. txtState follows the same pattern below, starting at column 2
                ' with 9 in a 10-column grid.
                .m_putControl(1, 5, lblEdition, ContentAlignment.MiddleCenter, 1, 1, 2, 1, 10)
                .m_alignControl()
            End With
        End Using '-- 破棄（dispose）

        '2段目レイアウトデザイン
        Using objColl_Dyna2 As New clsDynamicDesign(pnlUserAuthorVector, 10, 10, 10, 10)
            With objColl_Dyna2
                .m_createImgGrid(1, 3, 0, 0)
                .m_putControl(1, 1, grpAuthor, ContentAlignment.MiddleCenter, 0.95, 0.95, 1, 1, 10)
                .m_putControl(1, 2, grpUser, ContentAlignment.MiddleCenter, 0.95, 0.95, 1, 1, 10)
                .m_putControl(1, 3, grpVector, ContentAlignment.MiddleCenter, 0.95, 0.95, 1, 1, 10)
                .m_alignControl()
            End With
        End Using '-- 破棄（dispose）

        '3段目レイアウトデザイン
        Using objColl_Dyna3 As New clsDynamicDesign(grpAuthor, 10, 15, 10, 10)
            With objColl_Dyna3
                .m_createImgGrid(5, 2, 0, 0)
                .m_putControl(1, 1, lblComm_Author, ContentAlignment.MiddleRight, 0.7, 0.7, 1, 1, 10)
                .m_putControl(1, 2, txtComm_Author, ContentAlignment.MiddleCenter, 0.95, 0.95, 1, 1, 10)
                .m_putControl(2, 1, lblTax_Author, ContentAlignment.MiddleRight, 0.7, 0.7, 1, 1, 10)
                .m_putControl(2, 2, txtCons_Author, ContentAlignment.MiddleCenter, 0.95, 0.95, 1, 1, 10)
                .m_putControl(3, 1, lblTotal_Author, ContentAlignment.MiddleRight, 0.7, 0.7, 1, 1, 10)
                .m_putControl(3, 2, txtTotal_Author, ContentAlignment.MiddleCenter, 0.95, 0.95, 1, 1, 10)
                .m_putControl(4, 1, lblTransFee_Author, ContentAlignment.MiddleRight, 0.7, 0.7, 1, 1, 10)
                .m_putControl(4, 2, txtTransFee_Author, ContentAlignment.MiddleCenter, 0.95, 0.95, 1, 1, 10)
                .m_putControl(5, 1, lblReceive_Author, ContentAlignment.MiddleRight, 0.7, 0.7, 1, 1, 10)
                .m_putControl(5, 2, txtReceive_Author, ContentAlignment.MiddleCenter, 0.95, 0.95, 1, 1, 10)
                .m_alignControl()
            End With
        End Using '-- 破棄（dispose）

        '3段目レイアウトデザイン
        Using objColl_Dyna3 As New clsDynamicDesign(grpUser, 10, 15, 10, 10)
            With objColl_Dyna3
                .m_createImgGrid(5, 2, 0, 0)
                .m_putControl(1, 1, lblComm_User, ContentAlignment.MiddleRight, 0.7, 0.7, 1, 1, 10)
                .m_putControl(1, 2, txtComm_User, ContentAlignment.MiddleCenter, 0.95, 0.95, 1, 1, 10)
                .m_putControl(2, 1, lblTax_User, ContentAlignment.MiddleRight, 0.7, 0.7, 1, 1, 10)
                .m_putControl(2, 2, txtTax_User, ContentAlignment.MiddleCenter, 0.95, 0.95, 1, 1, 10)
                .m_putControl(3, 1, lblTotal_User, ContentAlignment.MiddleRight, 0.7, 0.7, 1, 1, 10)
                .m_putControl(3, 2, txtTotal_User, ContentAlignment.MiddleCenter, 0.95, 0.95, 1, 1, 10)
                .m_alignControl()
            End With
        End Using '-- 破棄（dispose）

        '3段目レイアウトデザイン
        Using objColl_Dyna3 As New clsDynamicDesign(grpVector, 10, 15, 10, 10)
            With objColl_Dyna3
                .m_createImgGrid(5, 2, 0, 0)
                .m_putControl(1, 1, lblComm_ByAuthor, ContentAlignment.MiddleRight, 0.7, 0.7, 1, 1, 10)
                .m_putControl(1, 2, txtComm_ByAuthor, ContentAlignment.MiddleCenter, 0.95, 0.95, 1, 1, 10)
                .m_putControl(2, 1, lblComm_ByUser, ContentAlignment.MiddleRight, 0.7, 0.7, 1, 1, 10)
                .m_putControl(2, 2, txtComm_ByUser, ContentAlignment.MiddleCenter, 0.95, 0.95, 1, 1, 10)
                .m_putControl(3, 1, lblTotal_Vector, ContentAlignment.MiddleRight, 0.7, 0.7, 1, 1, 10)
                .m_putControl(3, 2, txtTotal_Vector, ContentAlignment.MiddleCenter, 0.95, 0.95, 1, 1, 10)
                .m_alignControl()
            End With
        End Using '-- 破棄（dispose）

        '2段目レイアウトデザイン
        Using objColl_Dyna2 As New clsDynamicDesign(pnlRadio_Regi, 10, 0, 10, 0)
            With objColl_Dyna2
                .m_createImgGrid(1, 2, 0, 0)
                .m_putControl(1, 1, radShareRegi, ContentAlignment.MiddleLeft, 0.7, 0.7, 1, 1, 10)
                .m_putControl(1, 2, radProRegi, ContentAlignment.MiddleLeft, 0.7, 0.7, 1, 1, 10)
                .m_alignControl()
            End With

        End Using '-- 破棄（dispose）

        '2段目レイアウトデザイン
        Using objColl_Dyna2 As New clsDynamicDesign(pnlRadio_CalcBase, 10, 0, 10, 0)
            With objColl_Dyna2
                .m_createImgGrid(2, 2, 0, 0)
                .m_putControl(1, 1, radBodyPrice, ContentAlignment.MiddleLeft, 0.7, 0.7, 1, 1, 10)
                .m_putControl(1, 2, radReceive_Author, ContentAlignment.MiddleLeft, 0.7, 0.7, 1, 1, 10)
                .m_putControl(2, 1, radReceive_User, ContentAlignment.MiddleLeft, 0.7, 0.7, 1, 1, 10)
                .m_alignControl()
            End With

        End Using '-- 破棄（dispose）

        '2段目レイアウトデザイン
        Using objColl_Dyna2 As New clsDynamicDesign(pnlButton, 0, 0, 0, 0)
            With objColl_Dyna2
                .m_createImgGrid(1, 5, 0, 0)
                ' The link takes columns 1 and 2 and the buttons take columns 4 and 5, so column 3
                ' stays empty as a spacer.
                .m_putControl(1, 1, lnkMastMaint, ContentAlignment.MiddleCenter, 0.9, 0.7, 2, 1, 10)
                .m_putControl(1, 4, btnCalc, ContentAlignment.MiddleCenter, 0.9, 0.7, 1, 1, 10)
                .m_putControl(1, 5, btnClose, ContentAlignment.MiddleCenter, 0.9, 0.7, 1, 1, 10)
                .m_alignControl()
            End With

        End Using '-- 破棄（dispose）

        '2段目レイアウトデザイン
        Using objColl_Dyna2 As New clsDynamicDesign(pnlState, 0, 0, 0, 0)
            With objColl_Dyna2
                .m_createImgGrid(1, 10, 7, 5)
                .m_putControl(1, 1, lblStateTitle, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10)
                .m_putControl(1, 2, txtState, ContentAlignment.MiddleCenter, 1, 1, 9, 1, 10.5)
                .m_alignControl()
            End With
        End Using '-- 破棄（dispose）

        Me.Visible = True
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub m_subControlEnable()

        ' Makes only the input box for the chosen mode editable and keeps the main result boxes
        ' read-only. Boxes not listed keep their designer setting, and nothing changes if no mode
        ' radio is checked.
        Select Case True

            Case radBodyPrice.Checked    '「本体金額から逆算」されている場合
                txtBodyPrice.ReadOnly = False
                txtTotal_Author.ReadOnly = True
                txtReceive_Author.ReadOnly = True
                txtTotal_User.ReadOnly = True
                txtTotal_Vector.ReadOnly = True
            Case radReceive_Author.Checked '「作者に実際に振り込まれる申請書上の金額数字を入れ、逆算」されている場合
                txtBodyPrice.ReadOnly = True
                txtTotal_Author.ReadOnly = True
                txtReceive_Author.ReadOnly = False
                txtTotal_User.ReadOnly = True
                txtTotal_Vector.ReadOnly = True
            Case radReceive_User.Checked '「利用者に請求する申請書上の金額数字を入れ、逆算」されている場合
                txtBodyPrice.ReadOnly = True
                txtTotal_Author.ReadOnly = True
                txtReceive_Author.ReadOnly = True
                txtTotal_User.ReadOnly = False
                txtTotal_Vector.ReadOnly = True

        End Select

    End Sub
    '--------------------------------------------------------------------------------
    Public Sub Main()

        'Formを生成した後の処理    
        If clsCmnControl.intAliveFormCount(Me.Name) > 0 Then
            ' If another form with this name is already alive, that form is activated and this new
            ' instance is disposed without being shown. Otherwise this instance is shown.
            clsCmnControl.blnActiveWindow(Me.Name)
            Me.Dispose()
        Else
            Me.Show()
            Exit Sub
        End If

    End Sub
    '--------------------------------------------------------------------------------
    Private Sub radBodyPrice_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radBodyPrice.CheckedChanged
        ' CheckedChanged fires both when this button becomes checked and when it becomes
        ' unchecked, so this runs on both sides of a mode switch. The null check covers changes
        ' that happen before Load creates the state object.
        If Not IsNothing(m_objCmnCtrl_State) Then m_objCmnCtrl_State.m_subClearText()
        m_subControlEnable()
        ' Moves focus to the input box that the selected mode makes editable.
        txtBodyPrice.Focus()
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub radReceive_Author_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radReceive_Author.CheckedChanged
        If Not IsNothing(m_objCmnCtrl_State) Then m_objCmnCtrl_State.m_subClearText()
        m_subControlEnable()
        txtReceive_Author.Focus()
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub radReceive_User_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radReceive_User.CheckedChanged
        If Not IsNothing(m_objCmnCtrl_State) Then m_objCmnCtrl_State.m_subClearText()
        m_subControlEnable()
        txtTotal_User.Focus()
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' 「processing」ﾎﾞﾀﾝ色変更
        Call m_objBtnColorCtrl.m_subChangeColor(btnClose)

        ' ﾒｯｾｰｼﾞの作成、表示
        With m_objErrMsg
            ' Closing through the button asks for confirmation and disposes the form only when OK
            ' is chosen.
            Call .m_addMsg("Do you want to close this form ?", "", "", "")
            If .m_showMsg(MessageBoxButtons.OKCancel, _
                                Me.Text, _
                                "This form is closing.", _
                                "Click 'OK' when you close it.") = Windows.Forms.DialogResult.OK Then
                Me.Dispose()
            End If
        End With

    End Sub
    '--------------------------------------------------------------------------------
    Private Sub lnkMastMaint_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMastMaint.LinkClicked
        ' Creates a new master-maintenance form and hands control to its Main method.
        Dim objMastMaint As New frmMastMaint
        objMastMaint.Main()
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub txtBodyPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBodyPrice.TextChanged
        ' Any edit clears the status line. This also fires when a calculation writes the
        ' normalized price back into the box.
        m_objCmnCtrl_State.m_subClearText()
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub txtReceive_Author_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReceive_Author.TextChanged
        ' Clears the status line on edits, including when the reverse or forward calculation
        ' rewrites the author amount.
        m_objCmnCtrl_State.m_subClearText()
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub txtTotal_User_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTotal_User.TextChanged
        ' Clears the status line on edits, including when the forward calculation rewrites the
        ' user total.
        m_objCmnCtrl_State.m_subClearText()
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub radShareRegi_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radShareRegi.CheckedChanged
        ' Changing the registration type only clears the status line; the displayed results are
        ' not recalculated until the calculate button is pressed again.
        If Not IsNothing(m_objCmnCtrl_State) Then m_objCmnCtrl_State.m_subClearText()
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub radProRegi_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radProRegi.CheckedChanged
        ' Same as the Share handler: this clears the status line and leaves recalculation to the
        ' calculate button.
        If Not IsNothing(m_objCmnCtrl_State) Then m_objCmnCtrl_State.m_subClearText()
    End Sub
    '--------------------------------------------------------------------------------

End Class
