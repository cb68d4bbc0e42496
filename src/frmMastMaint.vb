''' <summary>
''' Shows the shared calculation settings held in clsVCPComm and lets the user edit and save them:
''' body-price ranges, tax rate, commission rates and add-on amounts, and three tiers of bank
''' amounts with transfer values. Load lays out the controls, copies the shared values into the text
''' boxes, and in the RATE_FIX edition locks the boxes and the Save button. Save runs
''' m_blnInputCheck, which gathers every error into m_strMsg and may rewrite some boxes, then copies
''' the boxes back into clsVCPComm and calls clsPropertyTable to write XML. Percentages are shown
''' multiplied by 100 and stored divided by 100.
''' </summary>
Public Class frmMastMaint

#Region "定数定義"

    '-------------------------------------------------------------------------------
    '　定数定義
    '-------------------------------------------------------------------------------
    Dim CS_CLASS_NAME As String = "frmMastMaint.vb"

#End Region
    '-------------------------------------------------------------------------------
    '　メンバ変数定義
    '-------------------------------------------------------------------------------
    Dim m_objBtnColorCtrl As clsBtnColorCtrl
    ''' <summary>
    ''' Created together with the form; Load records the form's starting position and size through
    ''' it only after layout and centring have run.
    ''' </summary>
    Dim m_objFormResize As New clsFormResize_Std(Me, False)
    ''' <summary>
    ''' Shared by both failure paths of m_blnInputCheck: the exception report raised in Catch and
    ''' the validation report raised in Finally.
    ''' </summary>
    Dim m_objErrMsg As New clsMessageBox
    ''' <summary>
    ''' Accumulates validation messages. m_blnInputCheck resets it to empty at the start of each
    ''' check, and a non-empty value afterwards means the input was rejected.
    ''' </summary>
    Dim m_strMsg As String
    ''' <summary>
    ''' Wraps the txtState status box. It stays Nothing until Load runs, which is why the Activated
    ''' handler checks it first.
    ''' </summary>
    Dim m_objCmnCtrl_State As clsCmnControl

    ''' <summary>
    ''' The order here matters. The status wrapper must exist before the edition switch appends to
    ''' its default text. Layout runs before the form is centred and its initial size recorded.
    ''' Values are displayed before m_subControlEnable locks the boxes.
    ''' </summary>
    Private Sub frmMastMaint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '初期処理
        '<<<<<<<<<10>>>>>>>>>
        m_objCmnCtrl_State = New clsCmnControl(txtState)
        '<<<<<<<<<20>>>>>>>>>
        Call clsCmnControl.changeFormSize(Me, 0.75, 0.75)

        '<<<<<<<<<30>>>>>>>>>
        Select Case clsVCPComm.m_enmEdition
            ' Both edition cases append a note to the existing default status text instead of
            ' replacing it. Any other edition leaves the title and status text unchanged.
            Case clsVCPComm.EDITION.RATE_FIX '料率固定版
                Text = Text + "（料率固定版）"
                lblTitle.Text = "算定基礎プロパティ確認画面"
                m_objCmnCtrl_State.m_subSetDefaultText(m_objCmnCtrl_State.m_strGetDefaultText() & "（算定基礎ﾌﾟﾛﾊﾟﾃｨは固定です）")
            ' The 1500 note matches m_blnInputCheck, which in this edition overwrites both
            ' body-price maxima with 1500 after a successful check.
            Case clsVCPComm.EDITION.WORK_CHK '動作確認版
                Text = Text + "（動作確認版）"
                m_objCmnCtrl_State.m_subSetDefaultText(m_objCmnCtrl_State.m_strGetDefaultText() & "（本体価格 上限1500円）")
        End Select

        Call m_subFormDesign()
        m_objBtnColorCtrl = New clsBtnColorCtrl(Me, ",255,255,0", ",0,0,0")
        Call clsCmnControl.alignFormCenter(Me)

        '初期位置、サイズの保存
        m_objFormResize.m_setFormSize_Initial()

        ' m_subControlEnable only changes ReadOnly and Enabled, so the values must already be in
        ' the boxes; a RATE_FIX user can then view but not save them.
        Call m_subDispProperty()
        Call m_subControlEnable()
    End Sub

    ''' <summary>
    ''' Runs each time the form is activated and calls m_subClearText on the status wrapper; the
    ''' Nothing check keeps it from failing while Load has not yet created the wrapper.
    ''' </summary>
    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        '<<<<<<<<<10>>>>>>>>>
        If Not IsNothing(m_objCmnCtrl_State) Then
            m_objCmnCtrl_State.m_subClearText()
        End If
    End Sub

    ''' <summary>
    ''' Entry point used instead of calling Show directly. If clsCmnControl counts an open form with
    ''' this form's Name, that window is activated and this new, never-shown instance is discarded;
    ''' otherwise the instance is shown. Callers should create a fresh instance and call Main.
    ''' </summary>
    Public Overloads Sub Main()
        'フォーム表示処理
        '<<<<<<<<<10>>>>>>>>>
        '既に同名のフォームが存在する場合は、それをアクティブにして終了
        If clsCmnControl.intAliveFormCount(Me.Name) > 0 Then 'すでにフォームが存在する場合
            'フォームをアクティブにする
            Call clsCmnControl.blnActiveWindow(Me.Name)
            ' Releases the duplicate instance; Exit Sub stops Show from running on the disposed
            ' form.
            Me.Dispose()
            Exit Sub
        End If

        '<<<<<<<<<20>>>>>>>>>
        Me.Show()

    End Sub

    ''' <summary>
    ''' Opens the main form through frmMain.Main rather than Show. This form is not closed, so both
    ''' stay open.
    ''' </summary>
    Private Sub lnkToMain_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkToMain.LinkClicked


        Dim frmMainObj As New frmMain
        frmMainObj.Main()

    End Sub

    ''' <summary>
    ''' RATE_FIX is the only edition handled here. It makes all 18 boxes filled by m_subDispProperty
    ''' read-only and disables Save, so the fixed values can be viewed but not changed or written.
    ''' Other editions leave the controls as they were.
    ''' </summary>
    Private Sub m_subControlEnable()

        Select Case clsVCPComm.m_enmEdition
            Case clsVCPComm.EDITION.RATE_FIX
                With Me
                    .txtBodyPrice_Pro_Fr.ReadOnly = True
                    .txtBodyPrice_Pro_To.ReadOnly = True
                    .txtBodyPrice_Sha_Fr.ReadOnly = True
                    .txtBodyPrice_Sha_To.ReadOnly = True
                    .txtConsuTax_Rate.ReadOnly = True
                    .txtCommiRate_Pro.ReadOnly = True
                    .txtCommiRate_Sha.ReadOnly = True
                    .txtCommiAdd_Pro.ReadOnly = True
                    .txtCommiAdd_Sha.ReadOnly = True
                    .txtBnkTrans1.ReadOnly = True
                    .txtBnkTrans2.ReadOnly = True
                    .txtBnkTrans3.ReadOnly = True
                    .txtBnkAmoun1_Fr.ReadOnly = True
                    .txtBnkAmoun1_To.ReadOnly = True
                    .txtBnkAmoun2_Fr.ReadOnly = True
                    .txtBnkAmoun2_To.ReadOnly = True
                    .txtBnkAmoun3_Fr.ReadOnly = True
                    .txtBnkAmoun3_To.ReadOnly = True
                    .btnSave.Enabled = False
                End With

        End Select


    End Sub

    ''' <summary>
    ''' Copies each shared value into its box through Visual Basic's implicit conversion to String.
    ''' Rates are held as fractions and shown as percentages: a stored 0.08 displays as 8. The
    ''' field-to-box pairing must stay the mirror of m_subSetInputData_to_clsVCPComm.
    ''' </summary>
    Private Sub m_subDispProperty()
        With Me

            .txtBodyPrice_Pro_Fr.Text = clsVCPComm.m_intBodyPriceMin_Pro
            .txtBodyPrice_Pro_To.Text = clsVCPComm.m_intBodyPriceMax_Pro
            .txtBodyPrice_Sha_Fr.Text = clsVCPComm.m_intBodyPriceMin_Sha
            .txtBodyPrice_Sha_To.Text = clsVCPComm.m_intBodyPriceMax_Sha
            .txtConsuTax_Rate.Text = clsVCPComm.m_dblConsuTax_Rate * 100.0#
            .txtCommiRate_Pro.Text = clsVCPComm.m_dblCommRate_Pro * 100.0#
            .txtCommiRate_Sha.Text = clsVCPComm.m_dblCommRate_Sha * 100.0#
            .txtCommiAdd_Pro.Text = clsVCPComm.m_intCommAdd_Pro
            .txtCommiAdd_Sha.Text = clsVCPComm.m_intCommAdd_Sha
            .txtBnkTrans1.Text = clsVCPComm.m_intBnkTrans1
            .txtBnkTrans2.Text = clsVCPComm.m_intBnkTrans2
            .txtBnkTrans3.Text = clsVCPComm.m_intBnkTrans3
            .txtBnkAmoun1_Fr.Text = clsVCPComm.m_intBnkAmoun1_Fr
            .txtBnkAmoun1_To.Text = clsVCPComm.m_intBnkAmoun1_To
            .txtBnkAmoun2_Fr.Text = clsVCPComm.m_intBnkAmoun2_Fr
            .txtBnkAmoun2_To.Text = clsVCPComm.m_intBnkAmoun2_To
            .txtBnkAmoun3_Fr.Text = clsVCPComm.m_intBnkAmoun3_Fr
            .txtBnkAmoun3_To.Text = clsVCPComm.m_intBnkAmoun3_To

        End With

    End Sub

    ''' <summary>
    ''' Reverse of m_subDispProperty. The integer fields are assigned straight from Text through
    ''' Visual Basic's implicit String-to-Integer conversion, which throws on non-numeric text, so
    ''' btnSave_Click calls this only after m_blnInputCheck returns True.
    ''' </summary>
    Private Sub m_subSetInputData_to_clsVCPComm()

        With Me

            clsVCPComm.m_intBodyPriceMin_Pro = .txtBodyPrice_Pro_Fr.Text
            clsVCPComm.m_intBodyPriceMax_Pro = .txtBodyPrice_Pro_To.Text
            clsVCPComm.m_intBodyPriceMin_Sha = .txtBodyPrice_Sha_Fr.Text
            clsVCPComm.m_intBodyPriceMax_Sha = .txtBodyPrice_Sha_To.Text
            ' Rates go through m_dblGetDouble with a fallback of 0 and are divided by 100: "8"
            ' becomes 0.08. The check has already rejected unparseable text in these three boxes,
            ' because it parses them with a fallback of -1.
            clsVCPComm.m_dblConsuTax_Rate = clsCmnObject.m_dblGetDouble(.txtConsuTax_Rate.Text, 0.0#) / 100.0#
            clsVCPComm.m_dblCommRate_Pro = clsCmnObject.m_dblGetDouble(.txtCommiRate_Pro.Text, 0.0#) / 100.0#
            clsVCPComm.m_dblCommRate_Sha = clsCmnObject.m_dblGetDouble(.txtCommiRate_Sha.Text, 0.0#) / 100.0#
            clsVCPComm.m_intCommAdd_Pro = .txtCommiAdd_Pro.Text
            clsVCPComm.m_intCommAdd_Sha = .txtCommiAdd_Sha.Text
            clsVCPComm.m_intBnkTrans1 = .txtBnkTrans1.Text
            clsVCPComm.m_intBnkTrans2 = .txtBnkTrans2.Text
            clsVCPComm.m_intBnkTrans3 = .txtBnkTrans3.Text
            clsVCPComm.m_intBnkAmoun1_Fr = .txtBnkAmoun1_Fr.Text
            clsVCPComm.m_intBnkAmoun1_To = .txtBnkAmoun1_To.Text
            clsVCPComm.m_intBnkAmoun2_Fr = .txtBnkAmoun2_Fr.Text
            clsVCPComm.m_intBnkAmoun2_To = .txtBnkAmoun2_To.Text
            clsVCPComm.m_intBnkAmoun3_Fr = .txtBnkAmoun3_Fr.Text
            clsVCPComm.m_intBnkAmoun3_To = .txtBnkAmoun3_To.Text

        End With

    End Sub

    ''' <summary>
    ''' Returns True only when no message was collected. Errors are accumulated instead of stopping
    ''' at the first one, so a single dialog can list every problem. That dialog is raised from
    ''' Finally, and only when the check failed without an exception; an exception replaces m_strMsg
    ''' and raises its own dialog in Catch instead.
    ''' </summary>
    Private Function m_blnInputCheck() As Boolean

        Const THIS_METHOD_NAME As String = "m_blnInputCheck()"
        Dim blnReturn As Boolean = False
        ' Marks the exception path, so Finally does not raise a second, validation dialog on top
        ' of the exception dialog.
        Dim blnError_All As Boolean = False
        ' Reset at the start of each section. It only decides whether that section gets a
        ' separator line; it does not decide the result.
        Dim blnError_Part As Boolean

        m_strMsg = ""

        Try
            With Me
                '本体価格
                '--------------------------------------------------------------------------------------<<<
                blnError_Part = False
                Dim intNumber As Integer
                ' A parse failure returns the fallback 0, so empty or non-numeric text fails the
                ' same "greater than 0" test as zero or a negative number.
                intNumber = clsCmnObject.m_intGetInteger(.txtBodyPrice_Pro_Fr.Text, 0)
                If intNumber <= 0 Then
                    m_strMsg += lblBodyPrice_Pro.Text + "（" + lblBodyPrice_Min.Text + "）には 0 より大きい整数を入力してください" + ControlChars.NewLine
                    blnError_Part = True
                End If
                intNumber = clsCmnObject.m_intGetInteger(.txtBodyPrice_Pro_To.Text, 0)
                If intNumber <= 0 Then
                    m_strMsg += lblBodyPrice_Pro.Text + "（" + lblBodyPrice_Max.Text + "）には 0 より大きい整数を入力してください" + ControlChars.NewLine
                    blnError_Part = True
                End If
                If blnError_Part Then
                    ' A line holding a single space closes a section that had errors, so each
                    ' group stands apart in the dialog.
                    m_strMsg += " " + ControlChars.NewLine
                End If

                blnError_Part = False
                intNumber = clsCmnObject.m_intGetInteger(.txtBodyPrice_Sha_Fr.Text, 0)
                If intNumber <= 0 Then
                    m_strMsg += lblBodyPrice_Sha.Text + "（" + lblBodyPrice_Min.Text + "）には 0 より大きい整数を入力してください" + ControlChars.NewLine
                    blnError_Part = True
                End If
                intNumber = clsCmnObject.m_intGetInteger(.txtBodyPrice_Sha_To.Text, 0)
                If intNumber <= 0 Then
                    m_strMsg += lblBodyPrice_Sha.Text + "（" + lblBodyPrice_Max.Text + "）には 0 より大きい整数を入力してください" + ControlChars.NewLine
                    blnError_Part = True
                End If
                If blnError_Part Then
                    m_strMsg += " " + ControlChars.NewLine
                End If
                '消費税の比率
                '--------------------------------------------------------------------------------------<<<
                blnError_Part = False
                Dim dblNumber As Double
                ' The fallback of -1 makes unparseable text fail the "not negative" test while
                ' still accepting 0 as a valid rate. The integer add-on amounts below use the same
                ' trick.
                dblNumber = clsCmnObject.m_dblGetDouble(.txtConsuTax_Rate.Text, -1.0#)
                If dblNumber < 0.0# Then
                    m_strMsg += lblConsuTax_Rate.Text + "には 0 以上の数値を入力してください" + ControlChars.NewLine
                    blnError_Part = True
                End If
                If blnError_Part Then
                    m_strMsg += " " + ControlChars.NewLine
                End If

                '手数料（対本体価格）
                '--------------------------------------------------------------------------------------<<<
                blnError_Part = False
                '手数料（パーセント） プロレジ
                dblNumber = clsCmnObject.m_dblGetDouble(.txtCommiRate_Pro.Text, -1.0#)
                If dblNumber < 0.0# Then
                    m_strMsg += lblCommiPro.Text + "（" + lblCommiRate.Text + "）には 0 以上の数値を入力してください" + ControlChars.NewLine
                    blnError_Part = True
                End If
                '手数料（加算額） プロレジ
                intNumber = clsCmnObject.m_intGetInteger(.txtCommiAdd_Pro.Text, -1)
                If intNumber < 0 Then
                    m_strMsg += lblCommiPro.Text + "（" + lblCommiAdd.Text + "）には 0 以上の整数を入力してください" + ControlChars.NewLine
                    blnError_Part = True
                End If
                '手数料（パーセント） シェアレジ
                dblNumber = clsCmnObject.m_dblGetDouble(.txtCommiRate_Sha.Text, -1.0#)
                If dblNumber < 0 Then
                    m_strMsg += lblCommiSha.Text + "（" + lblCommiRate.Text + "）には 0 以上の数値を入力してください" + ControlChars.NewLine
                    blnError_Part = True
                End If
                '手数料（加算額） シェアレジ
                intNumber = clsCmnObject.m_intGetInteger(.txtCommiAdd_Sha.Text, -1)
                If intNumber < 0 Then
                    m_strMsg += lblCommiSha.Text + "（" + lblCommiAdd.Text + "）には 0 以上の整数を入力してください" + ControlChars.NewLine
                    blnError_Part = True
                End If
                If blnError_Part Then
                    m_strMsg += " " + ControlChars.NewLine
                End If
                '銀行振込み
                '--------------------------------------------------------------------------------------<<<
                blnError_Part = False

                ' Tracks only the two upper-limit boxes. If either is invalid, a derived lower
                ' bound may not have been written, so the tier-2 order check at the end is
                ' skipped.
                Dim blnError_Part_Amount As Boolean = False

                '振込元の金額【上段：上限】
                intNumber = clsCmnObject.m_intGetInteger(.txtBnkAmoun1_To.Text, -1)
                If intNumber < 0 Then
                    blnError_Part = True
                    blnError_Part_Amount = True
                    ' Substring(0, 2) takes the first two characters of the tier's prefix label to
                    ' name the row in the message.
                    m_strMsg += lblBnkAmoun.Text + " " + lblBnkTrans1_Pref.Text.Substring(0, 2) + "（" + lblBnkAmoun_Max.Text + "）には 0 以上の整数を入力してください" + ControlChars.NewLine
                Else
                    ' Tier 2's lower bound is derived, not typed: a tier-1 upper limit of 30000
                    ' writes 30001 into txtBnkAmoun2_Fr. The box is rewritten even if the check
                    ' later fails, and a successful save stores the derived value.
                    .txtBnkAmoun2_Fr.Text = intNumber + 1
                End If
                '振込元の金額【中段：上限】
                intNumber = clsCmnObject.m_intGetInteger(.txtBnkAmoun2_To.Text, -1)
                If intNumber < 0 Then
                    blnError_Part = True
                    blnError_Part_Amount = True
                    m_strMsg += lblBnkAmoun.Text + " " + lblBnkTrans2_Pref.Text.Substring(0, 2) + "（" + lblBnkAmoun_Max.Text + "）には 0 以上の整数を入力してください" + ControlChars.NewLine
                Else
                    ' In the same way, tier 3's lower bound becomes tier 2's upper limit plus 1;
                    ' for example, 80000 writes 80001.
                    .txtBnkAmoun3_Fr.Text = intNumber + 1
                End If

                '振込み金額【上段】
                intNumber = clsCmnObject.m_intGetInteger(.txtBnkTrans1.Text, -1)
                If intNumber < 0 Then
                    blnError_Part = True
                    m_strMsg += lblBnkTrans.Text + " " + lblBnkTrans1_Pref.Text.Substring(0, 2) + "には 0 以上の整数を入力してください" + ControlChars.NewLine
                End If
                '振込み金額【中段】
                intNumber = clsCmnObject.m_intGetInteger(.txtBnkTrans2.Text, -1)
                If intNumber < 0 Then
                    blnError_Part = True
                    m_strMsg += lblBnkTrans.Text + " " + lblBnkTrans2_Pref.Text.Substring(0, 2) + "には 0 以上の整数を入力してください" + ControlChars.NewLine
                End If
                '振込み金額【下段】
                intNumber = clsCmnObject.m_intGetInteger(.txtBnkTrans3.Text, -1)
                If intNumber < 0 Then
                    blnError_Part = True
                    m_strMsg += lblBnkTrans.Text + " " + lblBnkTrans3_Pref.Text.Substring(0, 2) + "には 0 以上の整数を入力してください" + ControlChars.NewLine
                End If
                If blnError_Part Then
                    m_strMsg += " " + ControlChars.NewLine
                End If

                ' Only tier 2 is tested for lower not above upper, using the lower bound just
                ' derived. A tier-1 upper of 5000 and a tier-2 upper of 3000 give 5001 > 3000,
                ' which is an error.
                If Not blnError_Part_Amount Then
                    Dim intBnkAmoun1_Fr As Integer = clsCmnObject.m_intGetInteger(.txtBnkAmoun2_Fr.Text, 0)
                    Dim intBnkAmoun1_To As Integer = clsCmnObject.m_intGetInteger(.txtBnkAmoun2_To.Text, 0)
                    If intBnkAmoun1_Fr > intBnkAmoun1_To Then
                        ' This message sets no flag and adds no separator; the non-empty m_strMsg
                        ' alone is enough to make the check fail.
                        m_strMsg += lblBnkAmoun.Text + " " + lblBnkTrans2_Pref.Text.Substring(0, 2) + " : " + lblBnkAmoun_Min.Text + " <= " + lblBnkAmoun_Max.Text + "でなければいけません" + ControlChars.NewLine
                    End If
                End If

            End With

            ' Exit Try jumps to Finally with blnReturn still False, which raises the collected
            ' messages.
            If m_strMsg.Length > 0 Then Exit Try

            '<<<<<<<<<30>>>>>>>>>
            '入力チェック通過後処理

            Select Case clsVCPComm.m_enmEdition
                ' The maxima are overwritten after validation and before btnSave_Click copies the
                ' boxes into clsVCPComm. Whatever was typed, 1500 is what gets saved for both
                ' maxima.
                Case clsVCPComm.EDITION.WORK_CHK '動作確認版
                    With Me
                        .txtBodyPrice_Sha_To.Text = 1500
                        .txtBodyPrice_Pro_To.Text = 1500
                    End With
            End Select
            '<<<<<<<<<90>>>>>>>>>
            blnReturn = True

        Catch ex As Exception
            '<<<<<<<<<95>>>>>>>>>
            blnError_All = True
            ' The exception text replaces any validation messages gathered before the failure.
            m_strMsg = ""
            m_strMsg += "Exception"
            m_strMsg += ex.Message + " " + ControlChars.NewLine
            m_objErrMsg.m_addMsg(m_strMsg, THIS_METHOD_NAME, THIS_METHOD_NAME, CS_CLASS_NAME)
            m_objErrMsg.m_showDialog(MessageBoxButtons.OK, CS_CLASS_NAME, "例外が発生しました", "ＯＫボタンを押して下さい")
        Finally

            '<<<<<<<<<99>>>>>>>>>
            If blnReturn = True Then
                '正常終了
            Else
                ' This branch is empty because the exception dialog was already raised in Catch.
                If blnError_All Then
                Else
                    m_objErrMsg.m_addMsg(m_strMsg, "", "", "")
                    m_objErrMsg.m_showDialog(MessageBoxButtons.OK, CS_CLASS_NAME, "入力ﾃﾞｰﾀにｴﾗｰがあります", "ＯＫボタンを押して下さい")
                End If
            End If

        End Try

        Return blnReturn

    End Function

    ''' <summary>
    ''' Lays the controls out on clsDynamicDesign grids nested form, then panel, then group box,
    ''' with each container arranged before the controls inside it. The form is hidden while this
    ''' runs and shown again at the end.
    ''' </summary>
    Private Sub m_subFormDesign()

        Me.Visible = False
        Using obj As New clsDynamicDesign(Me, 10, 10, 10, 10)
            With obj
                ' The form grid has 16 rows. The start rows below (1, 2, 5, 7, 10, 15, 16) and
                ' their eighth arguments (1, 3, 2, 3, 5, 1, 1) cover rows 1 to 16 exactly. Growing
                ' one panel means moving every later start row and raising this row count.
                .m_createImgGrid(15 + 1, 1, 0, 0)
                '基本コンポーネントをコントロール上に配置
                .m_putControl(1, 1, pnlTitle, ContentAlignment.MiddleCenter, 1, 1, 1, 1, -1.0!)
                .m_putControl(2, 1, pnlBodyPrice, ContentAlignment.MiddleCenter, 1, 1, 1, 3, -1.0!)
                .m_putControl(5, 1, pnlConsuTax, ContentAlignment.MiddleCenter, 1, 1, 1, 2, -1.0!)
                .m_putControl(7, 1, pnlVectorCommission, ContentAlignment.MiddleCenter, 1, 1, 1, 3, -1.0!)
                .m_putControl(10, 1, pnlBnkProperty, ContentAlignment.MiddleCenter, 1, 1, 1, 5, -1.0!)
                .m_putControl(15, 1, pnlButton, ContentAlignment.MiddleCenter, 1, 1, 1, 1, -1.0!)
                .m_putControl(15 + 1, 1, pnlState, ContentAlignment.MiddleCenter, 1, 1, 1, 1, -1.0!)

                .m_alignControl()
            End With
        End Using

        Using obj As New clsDynamicDesign(pnlTitle, 0, 0, 0, 0)
            With obj
                .m_createImgGrid(1, 1, 0, 0)
                .m_putControl(1, 1, lblTitle, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 12.0!)
                .m_alignControl()
            End With
        End Using

        Using obj2 As New clsDynamicDesign(pnlBodyPrice, 10, 10, 10, 10)
            With obj2
                .m_createImgGrid(0 + 1, 1, 0, 0)
                .m_putControl(0 + 1, 1, grpBodyPrice, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_alignControl()
            End With
        End Using
        Using obj3 As New clsDynamicDesign(grpBodyPrice, 5, 5, 5, 5)
            With obj3
                ' Three rows by four columns. Row 1 holds the min and max headers over columns 2
                ' and 3; rows 2 and 3 each hold a right-aligned name and then the two values. No
                ' control is placed in column 4.
                .m_createImgGrid(2 + 1, 3 + 1, 5, 5)
                '２行目のコントロール
                .m_putControl(1, 2, lblBodyPrice_Min, ContentAlignment.BottomCenter, 1, 1, 1, 1, 9.0#)
                .m_putControl(1, 3, lblBodyPrice_Max, ContentAlignment.BottomCenter, 1, 1, 1, 1, 9.0#)
                .m_putControl(2, 1, lblBodyPrice_Pro, ContentAlignment.MiddleRight, 1, 1, 1, 1, 9.0#)
                .m_putControl(2, 2, txtBodyPrice_Pro_Fr, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_putControl(2, 3, txtBodyPrice_Pro_To, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_putControl(3, 1, lblBodyPrice_Sha, ContentAlignment.MiddleRight, 1, 1, 1, 1, 9.0#)
                .m_putControl(3, 2, txtBodyPrice_Sha_Fr, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_putControl(3, 3, txtBodyPrice_Sha_To, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_alignControl()
            End With
        End Using

        Using obj2 As New clsDynamicDesign(pnlConsuTax, 10, 10, 10, 10)
            With obj2
                .m_createImgGrid(0 + 1, 1, 0, 0)
                .m_putControl(0 + 1, 1, grpConsuTax_Rate, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_alignControl()
            End With
        End Using
        Using obj3 As New clsDynamicDesign(grpConsuTax_Rate, 5, 10, 5, 0)
            With obj3
                ' A single row: the label takes column 1 and the rate box column 2.
                .m_createImgGrid(0 + 1, 3 + 1, 0, 5)
                '２行目のコントロール
                .m_putControl(0 + 1, 1, lblConsuTax_Rate, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 9.0!)
                .m_putControl(0 + 1, 1 + 1, txtConsuTax_Rate, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_alignControl()
            End With
        End Using

        Using obj2 As New clsDynamicDesign(pnlVectorCommission, 10, 10, 10, 10)
            With obj2
                .m_createImgGrid(0 + 1, 1, 0, 0)
                .m_putControl(0 + 1, 1, grpVectorCommission, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_alignControl()
            End With
        End Using
        Using obj3 As New clsDynamicDesign(grpVectorCommission, 5, 5, 5, 5)
            With obj3
                ' Same shape as the body-price group: headers over columns 2 and 3, with one row
                ' each for the two commission types.
                .m_createImgGrid(2 + 1, 3 + 1, 5, 5)
                '２行目のコントロール
                .m_putControl(1, 2, lblCommiRate, ContentAlignment.BottomCenter, 1, 1, 1, 1, 9.0#)
                .m_putControl(1, 3, lblCommiAdd, ContentAlignment.BottomCenter, 1, 1, 1, 1, 9.0#)
                .m_putControl(2, 1, lblCommiPro, ContentAlignment.MiddleRight, 1, 1, 1, 1, 9.0#)
                .m_putControl(2, 2, txtCommiRate_Pro, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_putControl(2, 3, txtCommiAdd_Pro, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_putControl(3, 1, lblCommiSha, ContentAlignment.MiddleRight, 1, 1, 1, 1, 9.0#)
                .m_putControl(3, 2, txtCommiRate_Sha, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_putControl(3, 3, txtCommiAdd_Sha, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_alignControl()
            End With
        End Using

        Using obj2 As New clsDynamicDesign(pnlBnkProperty, 10, 10, 10, 10)
            With obj2
                .m_createImgGrid(0 + 1, 1, 0, 0)
                .m_putControl(0 + 1, 1, grpBnkProperty, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_alignControl()
            End With
        End Using
        Using obj3 As New clsDynamicDesign(grpBnkProperty, 5, 5, 5, 5)
            With obj3
                ' Five rows by four columns. Row 1 holds two headers, each given 2 as its seventh
                ' argument. Row 2 holds the min and max labels. Rows 3 to 5 hold one tier each:
                ' lower bound, upper limit, prefix label and transfer value, in the same tier
                ' order m_blnInputCheck uses.
                .m_createImgGrid(3 + 1 + 1, 3 + 1, 5, 5)
                '２行目のコントロール
                .m_putControl(1, 1, lblBnkAmoun, ContentAlignment.BottomCenter, 1, 1, 2, 1, 9.5!)
                .m_putControl(1, 3, lblBnkTrans, ContentAlignment.BottomCenter, 1, 1, 2, 1, 9.5!)
                .m_putControl(2, 1, lblBnkAmoun_Min, ContentAlignment.BottomCenter, 1, 1, 1, 1, 9.0#)
                .m_putControl(2, 2, lblBnkAmoun_Max, ContentAlignment.BottomCenter, 1, 1, 1, 1, 9.0#)
                .m_putControl(3, 1, txtBnkAmoun1_Fr, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_putControl(3, 2, txtBnkAmoun1_To, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_putControl(3, 3, lblBnkTrans1_Pref, ContentAlignment.MiddleLeft, 1, 1, 1, 1, 9.0#)
                .m_putControl(3, 3 + 1, txtBnkTrans1, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_putControl(4, 1, txtBnkAmoun2_Fr, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_putControl(4, 2, txtBnkAmoun2_To, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_putControl(4, 3, lblBnkTrans2_Pref, ContentAlignment.MiddleLeft, 1, 1, 1, 1, 9.0#)
                .m_putControl(4, 3 + 1, txtBnkTrans2, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_putControl(5, 1, txtBnkAmoun3_Fr, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_putControl(5, 2, txtBnkAmoun3_To, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_putControl(5, 3, lblBnkTrans3_Pref, ContentAlignment.MiddleLeft, 1, 1, 1, 1, 9.0#)
                .m_putControl(5, 3 + 1, txtBnkTrans3, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_alignControl()
            End With
        End Using

        Using obj2 As New clsDynamicDesign(pnlButton, 0, 0, 0, 0)
            With obj2
                ' Six columns. The seventh arguments give the link columns 1 to 3, Save columns 4
                ' and 5, and Close column 6.
                .m_createImgGrid(0 + 1, 5 + 1, 5, 5)
                '２行目のコントロール
                .m_putControl(0 + 1, 1, lnkToMain, ContentAlignment.MiddleCenter, 1, 1, 3, 1, 10.0#)
                .m_putControl(0 + 1, 3 + 1, btnSave, ContentAlignment.MiddleCenter, 1, 1, 2, 1, 10.0#)
                .m_putControl(0 + 1, 0 + 1 + 5, btnClose, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_alignControl()
            End With
        End Using
        Using obj3 As New clsDynamicDesign(pnlState, 0, 0, 0, 0)
            With obj3
                ' Seven columns. The title label takes column 1, and txtState, with a seventh
                ' argument of 6, takes columns 2 to 7.
                .m_createImgGrid(0 + 1, 6 + 1, 0, 0)
                .m_putControl(1, 1, lblStateTitle, ContentAlignment.MiddleCenter, 1, 1, 1, 1, 10.0#)
                .m_putControl(1, 2, txtState, ContentAlignment.MiddleCenter, 1, 1, 6, 1, 10.5#)
                .m_alignControl()
            End With
        End Using
        Me.Visible = True

    End Sub

    ''' <summary>
    ''' Closes the form by disposing it. Nothing is copied back, so edits made since the last save
    ''' are dropped; clsVCPComm only changes in btnSave_Click.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Runs in this order: clear status, validate, copy into clsVCPComm, write XML. Any failing
    ''' step exits to Finally, which sets the status text. Exceptions here are caught without a
    ''' dialog, so they only surface as the error status.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Dim blnRet As Boolean = False

        Try
            '<<<<<<<<<10>>>>>>>>>
            m_objCmnCtrl_State.m_subClearText()

            '<<<<<<<<<20>>>>>>>>>
            If m_blnInputCheck() = False Then Exit Try

            ' The shared fields are updated before the write. If m_blnWriteXML returns False, they
            ' still hold the new input while the status reports an error.
            Call m_subSetInputData_to_clsVCPComm()
            Dim objProp As New clsPropertyTable
            If objProp.m_blnWriteXML() = False Then Exit Try


            blnRet = True


        Catch ex As Exception

        Finally
            If blnRet = True Then
                m_objCmnCtrl_State.m_subSetCurrentText("算定基礎データを保存しました")
            Else
                m_objCmnCtrl_State.m_subSetCurrentText("エラーがありました")
            End If
        End Try


    End Sub
End Class
