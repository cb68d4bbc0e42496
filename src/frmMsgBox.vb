' A message-box form: the constructor exposes its designer controls through public fields, records
' the OK button's size and the gap between the NO and CANCEL buttons, and gives the five answer
' buttons their dialog results and a common size. On Load the form is centred in the primary
' screen's working area, and a nested resize helper snapshots every control's bounds and font. On
' each size change it rescales them against that snapshot. The copy button puts the error text on
' the clipboard.
Partial Public Class frmMsgBox
    Private Const CS_CLASS_NAME As String = "frmMsgBox"
    ''' <summary>
    ''' Public aliases for the designer controls, filled in the constructor; they refer to the same
    ''' control instances, so a caller changing one changes the dialog that is shown.
    ''' </summary>
    Public m_pnlButton As Panel
    Public m_pnlErrMsg As Panel
    Public m_pnlMsgPrmpt As Panel
    Public m_pnlMsgTitle As Panel
    Public m_lblMsgPrmpt As Label
    Public m_lblMsgTitle As Label
    Public m_txtErrMsg As TextBox
    Public m_txtHidden As TextBox
    Public m_ButtonCANCEL As Button
    Public m_ButtonNO As Button
    Public m_ButtonOK As Button
    Public m_ButtonRETRY As Button
    Public m_ButtonYES As Button
    Public m_pnlCopy As Panel
    Public m_btnCopy As Button
    ''' <summary>
    ''' Taken from the OK button's designer size and applied to all five answer buttons in
    ''' subInitControls.
    ''' </summary>
    Public m_btnSize As Drawing.Size
    ''' <summary>
    ''' Horizontal gap between the NO button's right edge and the CANCEL button's left edge as laid
    ''' out in the designer, e.g. NO.Right = 180 and CANCEL.Left = 190 gives 10; it is negative if
    ''' they overlap.
    ''' </summary>
    Public m_intBtnInset As Integer
    ''' <summary>
    ''' Created in Load and kept for the form's lifetime, since it holds the event subscription that
    ''' drives rescaling.
    ''' </summary>
    Private m_objResize As clsFormResize_Std
    '################################################################################
    '機能	：コンストラクタ
    '引数	：なし
    '戻り値	：なし
    '機能説明	：デザイナのコントロールを公開フィールドに結び付ける
    '備考	：なし
    '################################################################################
    Public Sub New()
        InitializeComponent()
        ' These assignments must follow InitializeComponent, because the designer fields are
        ' Nothing before it runs.
        m_pnlButton = pnlButton
        m_pnlErrMsg = pnlErrMsg
        m_pnlMsgPrmpt = pnlMsgPrmpt
        m_pnlMsgTitle = pnlMsgTitle
        m_lblMsgPrmpt = lblMsgPrmpt
        m_lblMsgTitle = lblMsgTitle
        m_txtErrMsg = txtErrMsg
        m_txtHidden = txtHidden
        m_ButtonCANCEL = btnButtonCANCEL
        m_ButtonNO = btnButtonNO
        m_ButtonOK = btnButtonOK
        m_ButtonRETRY = btnButtonRETRY
        m_ButtonYES = btnButtonYES
        m_pnlCopy = pnlCopy
        m_btnCopy = btnCopy
        m_btnSize = btnButtonOK.Size
        m_intBtnInset = btnButtonCANCEL.Left - btnButtonNO.Right
        ' Must run after m_btnSize is set, because subInitControls copies it onto every button.
        subInitControls()
    End Sub
    '################################################################################
    '機能	：フォームロード
    '引数	：sender        オブジェクト
    '    ：e             イベント
    '戻り値	：なし
    '機能説明	：
    '備考	：なし
    '################################################################################
    Private Sub frmMsgBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load
        Dim objErr As Exception
        Dim strMsg As String

        ' The resize helper is built here rather than in the constructor, so the baseline it
        ' records is the layout the form has when it is first shown, including any sizes a caller
        ' set before showing it.
        Try
            '============================================================
            '   フォームサイズを初期化
            '============================================================
            ' NOTE; 長いメッセージの予備対応で、長いメッセージボックスの場合は、事前のmy_setFormClientSize処理は要注意
            formCtrl.alignFormCenter(CType(Me, Form))                           ' 画面センターに配置
            '============================================================
            '   変更for リサイズ; 0089
            '============================================================
            m_objResize = New clsFormResize_Std(CType(Me, Form), False)         'フォーム内の各パーツをリサイズする機能のインスタンス生成

        Catch ex As Exception
            objErr = ex
            strMsg = ""
            ' The text shown carries only the exception's Message, not its type or stack.
            strMsg = strMsg & "Exception error." & vbLf
            strMsg = strMsg & ("Exception" & vbLf & "= [" & objErr.Message & "]" & vbLf)
            MsgBox(strMsg)
        End Try
    End Sub
    '################################################################################
    '機能	：ボタンプロパティ初期化
    '引数	：なし
    '戻り値	：なし
    '機能説明	：
    '備考	：なし
    '################################################################################
    Private Sub subInitControls()
        Dim objErr As Exception
        Dim strMsg As String

        Try
            '=========================================================================
            '   ダイアログ結果を設定
            '=========================================================================
            With Me
                ' When the form is shown with ShowDialog, clicking any of these buttons closes it
                ' and returns that button's DialogResult.
                .btnButtonOK.DialogResult = Windows.Forms.DialogResult.OK
                .btnButtonCANCEL.DialogResult = Windows.Forms.DialogResult.Cancel
                .btnButtonNO.DialogResult = Windows.Forms.DialogResult.No
                .btnButtonYES.DialogResult = Windows.Forms.DialogResult.Yes
                .btnButtonRETRY.DialogResult = Windows.Forms.DialogResult.Retry
            End With

            With Me
                ' Enter activates OK and Esc activates CANCEL, even when neither button has focus.
                .AcceptButton = .btnButtonOK
                .CancelButton = .btnButtonCANCEL
            End With
            '----------------------------------------------------
            '   ボタンのサイズを初期化
            '----------------------------------------------------
            With Me
                .btnButtonOK.Size = m_btnSize
                .btnButtonCANCEL.Size = m_btnSize
                .btnButtonNO.Size = m_btnSize
                .btnButtonYES.Size = m_btnSize
                .btnButtonRETRY.Size = m_btnSize
            End With
        Catch ex As Exception
            objErr = ex
            strMsg = ""
            strMsg = strMsg & "Exception error." & vbLf
            strMsg = strMsg & ("Exception" & vbLf & "= [" & objErr.Message & "]" & vbLf)
        End Try
    End Sub
    '################################################################################
    '機能	：メンバー変数初期化
    '引数	：なし
    '戻り値	：なし
    '機能説明	：
    '備考	：なし
    '################################################################################
    Private Sub subClearMembers()

    End Sub
    '################################################################################
    '機能	：エラーメッセージのコピー
    '引数	：sender	オブジェクト
    '	：e		イベント
    '戻り値	：なし
    '機能説明	：
    '備考	：なし
    '################################################################################
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        ' Clipboard.SetText throws if given an empty string, so this needs txtErrMsg to hold some
        ' text.
        Clipboard.SetText(txtErrMsg.Text)
    End Sub

    '################################################################################
    '機能	：フォーム位置制御
    '################################################################################
    Private Class formCtrl
        Public Sub New()
        End Sub

        '画面センターに配置
        Public Shared Sub alignFormCenter(ByRef frm As Form)
            ' My.Computer.Screen is the primary screen, and its working area excludes the taskbar.
            Dim objScreenSize As Drawing.Size = My.Computer.Screen.WorkingArea.Size
            ' Example: working area 1920 x 1040 and form 400 x 200 give left 960 - 200 = 760 and
            ' top 520 - 100 = 420.
            Dim intLeft As Integer = CInt(objScreenSize.Width / 2 - frm.Size.Width / 2)
            Dim intTop As Integer = CInt(objScreenSize.Height / 2 - frm.Size.Height / 2)
            With frm
                ' Adding the working area's origin keeps the form centred when the taskbar sits at
                ' the top or left, e.g. an origin of (0, 40) moves top from 420 to 460.
                .Location = New Drawing.Point(intLeft, intTop) + CType(My.Computer.Screen.WorkingArea.Location, Drawing.Size)
            End With
        End Sub
    End Class

    '################################################################################
    '機能	：フォーム内の各パーツのリサイズ
    '################################################################################
    Partial Private Class clsFormResize_Std
        Private Const CS_CLASS_NAME As String = "clsFormResize_Std"
        ''' <summary>
        ''' Baseline of every control's bounds and font, taken once when the helper is constructed.
        ''' </summary>
        Private m_stcControlInit As STC_CONTROL_INIT
        Private m_objForm As Form
        ''' <summary>
        ''' Because this is WithEvents, assigning a form subscribes the two handlers below and
        ''' assigning Nothing unsubscribes them.
        ''' </summary>
        Private WithEvents m_evtForm As Form
        ''' <summary>
        ''' False while a rescale is running or after stopResizable; the ResizeEnd handler checks it
        ''' first.
        ''' </summary>
        Private m_blnAllow_ResizeControls As Boolean
        ''' <summary>
        ''' True rescales only when the user finishes dragging (ResizeEnd); False also rescales on
        ''' every SizeChanged. frmMsgBox passes False.
        ''' </summary>
        Private m_blnRun_OnResizeEnd As Boolean

        ''' <summary>
        ''' Leaves the form unset, so no events are handled by an instance made this way.
        ''' </summary>
        Protected Sub New()
            m_evtForm = Nothing
        End Sub

        Public Sub New(ByVal objForm As Form, ByVal blnRun_OnResizeEnd As Boolean)
            m_objForm = objForm
            m_stcControlInit = New STC_CONTROL_INIT(objForm)
            m_blnRun_OnResizeEnd = blnRun_OnResizeEnd
            m_blnAllow_ResizeControls = True
            ' The WithEvents field is assigned last, so the handlers are only attached once the
            ' snapshot and flags are ready.
            m_evtForm = objForm
        End Sub

        ''' <summary>
        ''' Unhooks the form events; controls keep whatever bounds and fonts they currently have.
        ''' </summary>
        Public Sub stopResizable()
            m_blnAllow_ResizeControls = False
            m_evtForm = Nothing
        End Sub

        Private Sub m_evtForm_ResizeEnd(ByVal sender As Object, ByVal e As EventArgs) Handles m_evtForm.ResizeEnd
            ' Checked outside the Try, so a nested call leaves without reaching the Finally.
            If Not m_blnAllow_ResizeControls Then
                Exit Sub
            End If
            ' The flag is cleared for the duration of the rescale and restored in Finally, so the
            ' handler works again even after m_setBounds_Font throws.
            Try
                m_blnAllow_ResizeControls = False
                m_stcControlInit.m_setBounds_Font()
            Catch ex As Exception
                Dim objErr As Exception = ex
            Finally
                m_blnAllow_ResizeControls = True
            End Try
        End Sub

        Private Sub m_evtForm_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_evtForm.SizeChanged
            Try
                If Not m_blnRun_OnResizeEnd Then
                    ' This path covers maximize and restore, which change the size without raising
                    ' ResizeEnd.
                    m_evtForm_ResizeEnd(sender, e)
                End If
            Catch ex As Exception
                Dim objErr As Exception = ex
            End Try
        End Sub

        ''' <summary>
        ''' Parallel arrays: index i in each array describes the same control m_objCtrl(i).
        ''' </summary>
        Private Structure STC_CONTROL_INIT
            Public m_objForm As Form
            Public m_intForm_InitialClientHeight As Integer
            Public m_intForm_InitialClientWidth As Integer
            Public m_objCtrl() As Control
            Public m_intLft() As Integer
            Public m_intTop() As Integer
            Public m_intWdt() As Integer
            Public m_intHgt() As Integer
            Public m_objFont() As Drawing.Font

            Public Sub New(ByVal objForm As Form)
                m_getBounds_Font(objForm)
            End Sub

            Private Sub m_getBounds_Font(ByVal objForm As Form)
                m_objForm = objForm
                m_intForm_InitialClientWidth = objForm.ClientSize.Width
                m_intForm_InitialClientHeight = objForm.ClientSize.Height
                Dim intCnt As Integer
                Dim objArray As New clsObjArray_Resize(200, 50)
                objArray = New clsObjArray_Resize(200, 50)
                ' Collects the controls depth-first, with each child added before its own
                ' children.
                m_getAllControls(m_objForm, objArray)
                ' With no child controls this declares an empty array (upper bound -1), and every
                ' snapshot array stays empty, so m_setBounds_Font then does nothing.
                Dim objCtrls(objArray.length() - 1) As Control
                intCnt = 0
                Dim objCtrl As Control
                Dim i As Integer
                Dim objErr As Exception
                Dim intErr As Integer
                Dim j As Integer
                For i = 0 To objArray.length() - 1
                    objCtrl = CType(objArray.getAt(i), Control)
                    Try
                        intCnt = intCnt + 1
                        objCtrls(i) = objCtrl
                    Catch ex As Exception
                        objErr = ex
                        intErr = 0
                    End Try
                Next
                ReDim Preserve objCtrls(intCnt - 1)
                ReDim m_objCtrl(objCtrls.Length - 1)
                ReDim m_intLft(objCtrls.Length - 1)
                ReDim m_intTop(objCtrls.Length - 1)
                ReDim m_intWdt(objCtrls.Length - 1)
                ReDim m_intHgt(objCtrls.Length - 1)
                ReDim m_objFont(objCtrls.Length - 1)
                For j = 0 To objCtrls.Length - 1
                    m_objCtrl(j) = objCtrls(j)
                    With objCtrls(j)
                        m_intLft(j) = .Left
                        m_intTop(j) = .Top
                        m_intWdt(j) = .Width
                        m_intHgt(j) = .Height
                        If Not IsNothing(.Font) Then
                            ' The font is copied even when a control only inherits it from its
                            ' parent, so after a rescale every control holds its own explicit
                            ' font.
                            m_objFont(j) = New Drawing.Font(.Font.FontFamily, .Font.Size, .Font.Style)
                        End If
                    End With
                Next
            End Sub

            Public Sub m_setBounds_Font()
                Dim dblRateMin As Double
                Dim dblRateH As Double
                ' Example: initial client 400 x 200 and current 600 x 250 give a width ratio of
                ' 1.5, a height ratio of 1.25 and a minimum of 1.25.
                Dim dblRateW As Double = m_objForm.ClientSize.Width / m_intForm_InitialClientWidth
                dblRateH = m_objForm.ClientSize.Height / m_intForm_InitialClientHeight
                dblRateMin = Math.Min(dblRateW, dblRateH)
                ' A minimized form has a zero client size, so the ratios are 0 and the controls
                ' are left as they are instead of being shrunk to nothing.
                If dblRateW <= 0 Or dblRateH <= 0 Then
                    Exit Sub
                End If
                Dim i As Integer
                For i = 0 To m_objCtrl.Length - 1
                    With m_objCtrl(i)
                        ' Positions are computed from the stored originals, not the current
                        ' values, so repeated rescales do not accumulate rounding error.
                        ' Continuing the example, left 20 becomes 30 and width 100 becomes 150.
                        .Left = CInt(m_intLft(i) * dblRateW)
                        .Top = CInt(m_intTop(i) * dblRateH)
                        .Width = CInt(m_intWdt(i) * dblRateW)
                        .Height = CInt(m_intHgt(i) * dblRateH)
                        If Not IsNothing(m_objFont(i)) Then
                            ' The smaller of the two ratios keeps text fitting in both directions;
                            ' a 9 pt font becomes 11.25 pt in the example.
                            .Font = New Drawing.Font(m_objFont(i).FontFamily, CSng(m_objFont(i).Size * dblRateMin), m_objFont(i).Style)
                        End If
                    End With
                Next
            End Sub

            ''' <summary>
            ''' Recurses into every container, so controls nested in panels are captured as well as
            ''' top-level ones.
            ''' </summary>
            Private Sub m_getAllControls(ByVal objCtrl As Control, ByVal objArray As clsObjArray_Resize)
                Dim objChild As Control
                Dim objErr As Exception
                Try
                    With objCtrl
                        If .Controls.Count > 0 Then
                            For Each objChild In .Controls
                                objArray.add(objChild)
                                m_getAllControls(objChild, objArray)
                            Next
                        End If
                    End With
                Catch ex As Exception
                    objErr = ex
                End Try
            End Sub
        End Structure

        ''' <summary>
        ''' A growable object list used only to gather controls before they are copied into fixed
        ''' arrays.
        ''' </summary>
        Private Class clsObjArray_Resize
            Private Const CS_CLASS_NAME As String = "clsObjArray_Resize"
            Private MAX_EMPTY As Integer
            Private MIN_EMPTY As Integer
            Private m_arr() As Object
            Private m_Cnt As Integer
            Private m_CurrIdx As Integer

            ''' <summary>
            ''' Initial capacity is intMaxEmpty slots; intMinEmpty is the spare margin at which add
            ''' grows the array.
            ''' </summary>
            Public Sub New(Optional ByVal intMaxEmpty As Integer = 200, Optional ByVal intMinEmpty As Integer = 50)
                MAX_EMPTY = intMaxEmpty
                MIN_EMPTY = intMinEmpty
                ReDim m_arr(MAX_EMPTY - 1)
                m_Cnt = 0
                m_CurrIdx = -1
            End Sub

            Public Function length() As Integer
                Return m_Cnt
            End Function

            Public Sub add(ByVal obj As Object)
                ' Free slots minus one. Example: capacity 200 and count 149 give 50, which is not
                ' above MIN_EMPTY, so the array grows to upper bound 349 (350 slots). Growth
                ' therefore happens well before the array is full.
                Dim intEmpty As Integer = m_arr.Length - m_Cnt - 1
                If intEmpty <= MIN_EMPTY Then
                    ReDim Preserve m_arr(m_Cnt + MAX_EMPTY)
                End If
                m_arr(m_Cnt) = obj
                m_Cnt = m_Cnt + 1
            End Sub

            ''' <summary>
            ''' An out-of-range index returns Nothing instead of throwing.
            ''' </summary>
            Public Function getAt(ByVal iIdx As Integer) As Object
                If iIdx >= 0 And iIdx < m_Cnt Then
                    Return m_arr(iIdx)
                End If
                Return Nothing
            End Function
        End Class
    End Class

End Class
