' Gathers the layout and lookup helpers shared by the program's Windows Forms screens: finding,
' centring, sizing and raising forms, changing a window's z-order through user32, placing and
' stretching controls against a base control or a container, and reading or setting selections in
' combo boxes, list boxes and text boxes. Apart from the constructors and the four m_ text
' members, every member is Shared and works on the forms, controls or handles passed in or found
' by name. These helpers read the current Left, Top, Width and Height and write new ones, so a
' control's size must be final before it is aligned against an edge. An instance wraps one control
' and keeps the text it had when constructed, which m_subClearText writes back later. Helpers that
' take the base as Object reach its members by late binding, which Option Strict Off permits. The
' On Error handlers report a failure in a critical message box instead of passing it to the
' caller.
Option Strict Off
Option Explicit On
Public Class clsCmnControl
    Private Const CS_CLASS_NAME As String = "clsCmnControl"
    ''' <summary>
    ''' Standard Win32 values for the hWndInsertAfter argument of SetWindowPos: -1 places a window
    ''' among the topmost windows and -2 moves it back among the ordinary ones.
    ''' </summary>
    Private Const HWND_NOTOPMOST As Integer = -2
    Private Const HWND_TOPMOST As Integer = -1
    Private Const HWND_TOP As Integer = 0
    ''' <summary>
    ''' SetWindowPos flags; passed together (2 Or 1 = 3) they make the call ignore the X, Y, cx and
    ''' cy arguments, so only the z-order changes.
    ''' </summary>
    Private Const SWP_NOMOVE As Integer = 2
    Private Const SWP_NOSIZE As Integer = 1
    ' メンバ
    Private m_objCtrl As Control
    ''' <summary>
    ''' Together with m_objCtrl, this is the only per-instance state: the wrapped control and the
    ''' text that m_subClearText writes back. The public constructor fills it from the control's
    ''' Text, and m_subSetDefaultText replaces it.
    ''' </summary>
    Private m_strDefText As String

    '定数定義

    '//'V1.0.6 フォント名 標準
    Public Const MINCHO_GL As String = "ＭＳ 明朝"

    '//'V1.0.6 太字 1:
    Public Const BOLDMENU_GL As Boolean = False
    Public Const BOLDTITL_GL As Boolean = False

    '//'V1.0.6 フォントサイズ 10:0.155W ×13H
    Public Const FONTBASE_GL As Integer = 10
    ''' <summary>
    ''' The derived sizes follow FONTBASE_GL: with the base at 10, titles use 14, menus 10 and
    ''' frames 9, so changing the base shifts all three together.
    ''' </summary>
    Public Const FONTTITL_GL As Integer = FONTBASE_GL + 4
    Public Const FONTMENU_GL As Integer = FONTBASE_GL
    Public Const FONTFRAM_GL As Integer = FONTBASE_GL - 1

    '//'V1.0.7 項目表示色
    '-- 必須,入力,表示
    Public Const FR_ITEM_REQUIRE_GL As Long = &HFF0000
    Public Const BS_ITEM_REQUIRE_GL As Long = 0

    Public Const FR_ITEM_INPUT_GL As Long = 0
    Public Const BS_ITEM_INPUT_GL As Long = 0

    Public Const FR_ITEM_DISPLAY_GL As Long = 0
    Public Const BS_ITEM_DISPLAY_GL As Long = 0

    '//'V1.0.8 データ表示色
    '-- 必須,入力,表示
    Public Const FR_DATA_REQUIRE_GL As Long = 0
    Public Const BG_DATA_REQUIRE_GL As Long = &HFFFFFF

    Public Const FR_DATA_INPUT_GL As Long = 0
    Public Const BG_DATA_INPUT_GL As Long = &HFFFFFF

    Public Const FR_DATA_DISPLAY_GL As Long = 0
    Public Const BS_DATA_DISPLAY_GL As Long = 0

    ''' <summary>
    ''' An unsuffixed hexadecimal literal with the high bit set is an Integer, so this value and
    ''' BG_DISABLE_COLOR_GL are negative numbers once widened to Long; they serve as defaults for
    ''' the colour parameters of the enable helpers below.
    ''' </summary>
    Public Const BG_ENABLE_COLOR_GL As Long = &H80000005  '//有効の場合(コンボボックス)

    Public Const BG_DISABLE_COLOR_GL As Long = &H8000000F

#Region " Window系API "

    ''' <summary>
    ''' Raw user32 entry points: SetWindowPos gives a non-zero result on success, and
    ''' SetActiveWindow returns the handle of the window that was active before the call, or zero.
    ''' </summary>
    Private Declare Function SetWindowPos Lib "user32" _
                    (ByVal hwnd As IntPtr, _
                    ByVal hWndInsertAfter As IntPtr, _
                    ByVal X As Integer, _
                    ByVal Y As Integer, _
                    ByVal cx As Integer, _
                    ByVal cy As Integer, _
                    ByVal wFlags As Integer) _
                    As Boolean
    Private Declare Function SetActiveWindow Lib "user32" _
                    (ByVal hwnd As IntPtr) _
                    As IntPtr

#End Region

#Region " クラス初期化・コンストラクタ "

    ''' <summary>
    ''' Leaves the instance with no control and an empty default, so the text members do nothing
    ''' afterwards, because each access to the missing control fails inside their Try blocks.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
        m_objCtrl = Nothing
        m_strDefText = ""
    End Sub

    'コンストラクタ
    'objCtrl        :オブジェクト自身
    '               :自身のキャプションを
    '               :デフォルトのキャプションとする
    Public Sub New(ByVal objCtrl As Control)
        ' If objCtrl is Nothing, reading its Text throws; the catch leaves the field Nothing and
        ' the default empty, and later text calls are then ignored for the same reason.
        Try
            m_objCtrl = objCtrl
            m_strDefText = m_objCtrl.Text
        Catch ex As Exception
            m_strDefText = ""
        End Try
    End Sub

#End Region

#Region " 標準処理 "

    ''' <summary>
    ''' Changes only the remembered default, not what the control shows; the new value takes effect
    ''' the next time m_subClearText runs.
    ''' </summary>
    Public Sub m_subSetDefaultText(ByVal strText As String)
        '機能     :デフォルトのキャプションを設定する
        '機能説明 :デフォルトのキャプションを設定する
        '備考     :
        '
        '返り値   :なし
        '
        '機能   :デフォルトのキャプションを設定する
        '       :
        '引数   :ByVal strText As String
        '       :strText -> キャプション
        '       :
        '備考   :なし 
        '       :

        m_strDefText = strText

    End Sub

    Public Function m_strGetDefaultText() As String
        '機能     :デフォルトのキャプションを取得する
        '機能説明 :デフォルトのキャプションを取得する
        '備考     :
        '
        '戻り値 : String
        '
        '機能   :デフォルトのキャプションを取得する
        '       :
        '引数   :なし 
        '       :
        '備考   : なし
        '
        Return m_strDefText
    End Function

    Public Sub m_subSetCurrentText(ByVal strText As String)
        '機能     :現在のキャプションを設定する
        '機能説明 :現在のキャプションを設定する
        '備考     :
        '
        '返り値   :なし
        '
        '機能   :現在のキャプションを設定する
        '       :
        '引数   :ByVal strText As String
        '       :strText -> キャプション
        '       :
        '備考   :なし 
        '       :

        Try
            ' Any exception from the setter, including one caused by a missing control, is
            ' discarded, so a failed change is not reported to the caller.
            m_objCtrl.Text = strText
        Catch ex As Exception  'エラー処理
            'なにもしない
        End Try

    End Sub

    '[機能説明]
    '　テキストボックスのキャプションをデフォルトに戻す
    '[参照構造体]
    '[参照グローバル変数]
    '[参照関数]
    '[機能]
    '[戻り値]
    Public Sub m_subClearText()

        Try
            ' Writes back the default captured by the constructor or set later by
            ' m_subSetDefaultText; with the constructor alone this restores the text the control
            ' had when it was wrapped.
            m_objCtrl.Text = m_strDefText
        Catch ex As Exception  'エラー処理
            'なにもしない
        End Try

    End Sub
#End Region

#Region " Form Sub "

    '機能説明：フォームをディスプレイの中央に設定する
    '[機能]
    '[戻り値]
    '　　　　　　None
    '[引数]
    '　frm     As Form      -(I)対象フォーム
    Public Shared Sub alignFormCenter(ByRef frm As Form)


        ' The position is measured from the working area's own corner, which a taskbar docked at
        ' the top or left moves away from the point 0,0.
        Dim resolution As Size = My.Computer.Screen.WorkingArea.Size
        ' The divisions yield Doubles, which are rounded on assignment with halves going to even:
        ' a 1920 by 1040 working area and an 801 by 600 form give left = 960 - 400.5 = 559.5,
        ' stored as 560, and top = 520 - 300 = 220.
        Dim left As Integer = resolution.Width / 2 - frm.Size.Width / 2
        Dim top As Integer = resolution.Height / 2 - frm.Size.Height / 2
        'フォームの位置をディスプレイの中央に設定
        frm.Location = New Point(left, top) + CType(My.Computer.Screen.WorkingArea.Location, Size)

    End Sub

    '機能説明：指定されたフォーム名のフォームを検索し、開かれている
    '　　　　　フォームの数を返す
    '[機能]
    '[戻り値]
    '　　　　0 -- 開かれているフォームはない
    '　　　　1 -- フォームは一つ開かれている
    '　　　　>1 - 開かれているフォームが複数個
    '[引数]：
    '　strFormName  As String   -(I)フォーム名称
    Public Shared Function intAliveFormCount(ByVal strFormName As String) As Integer
        ' Counts each open form whose Name equals strFormName; the result is 0 when none match and
        ' can exceed 1 when several open forms share the name.
        Dim intCount As Integer = 0
        Dim frmTmp As Form
        For Each frmTmp In Application.OpenForms()
            If frmTmp.Name = strFormName Then
                intCount = intCount + 1
            End If
        Next

        Return intCount
    End Function

    Public Shared Function objIsAliveForm(ByVal strFormName As String) As Form
        ' Returns the first matching form in Application.OpenForms order, or Nothing when no open
        ' form has that Name; later forms with the same name are not reported.
        Dim objForm As Form = Nothing

        Dim frmTmp As Form
        For Each frmTmp In Application.OpenForms()
            If frmTmp.Name = strFormName Then
                objForm = frmTmp
                Exit For
            End If
        Next

        Return objForm

    End Function

    '機能   :指定されたフォーム名を探し、前面に表示する
    '戻り値 :正常終了 - 指定されたフォームが前面に表示された
    '      :異常終了 - 指定されたフォームが見つかりません
    '引数   :   strFormName As String    -(I)フォーム名称
    Public Shared Function blnActiveWindow(ByVal strFormName As String) As Boolean
        Dim blnResult As Boolean = False
        ' True only means that a form with that name was found; the result of SetActiveWindow is
        ' not checked here, whereas the handle overload further down does check it.
        Dim frmTmp As Form = objIsAliveForm(strFormName)

        If Not IsNothing(frmTmp) Then
            ' A hidden form is shown before activation; reading Handle afterwards also creates the
            ' window handle if it does not exist yet.
            If Not frmTmp.Visible Then
                frmTmp.Visible = True
            End If
            SetActiveWindow(frmTmp.Handle)
            blnResult = True
        End If
        Return blnResult
    End Function


    '機能説明：コントロール配下の全てのコントロールを取得する
    '[機能]
    '[戻り値]
    '　　　　　　None
    '[引数]
    '　objCtrl    As Control       -(I)親コントロール
    '　objArray   As clsObjectArray -(O)コントロール格納配列
    Public Shared Sub getAllControls(ByVal objCtrl As Control, ByVal objArray As clsObjectArray)
        Dim c As Control

        ' Walks the tree depth first and adds each parent before its children: a form holding a
        ' Panel (containing a Button and a TextBox) followed by a Label yields Panel, Button,
        ' TextBox, Label. Nothing here clears objArray first, so the results are appended to
        ' whatever it already holds.
        With objCtrl
            If .Controls.Count > 0 Then
                For Each c In .Controls
                    '配列に追加
                    objArray.add(c)

                    ' フレームの子コントロールを走査
                    getAllControls(c, objArray)
                Next

            End If
        End With
    End Sub

    '機能説明：コントロール配下の全て「Button」コントロールを取得する
    '[機能]
    '[戻り値]
    '　　　　　　None
    '[引数]
    '　objCtrl    As Control       -(I)親コントロール
    '　objArray   As clsObjectArray -(O)コントロール格納配列
    Public Shared Sub getAllButtonControls(ByVal objCtrl As Control, ByVal objArray As clsObjectArray)
        Dim c As Control

        With objCtrl
            If .Controls.Count > 0 Then
                ' The recursion runs for every child, not just buttons, so buttons nested inside
                ' panels, group boxes or tab pages are found too; only Button instances, including
                ' subclasses, are added.
                For Each c In .Controls
                    If TypeOf (c) Is Button Then
                        '配列に追加
                        objArray.add(c)
                    End If
                    ' フレームの子コントロールを走査
                    getAllButtonControls(c, objArray)
                Next

            End If
        End With
    End Sub

    '機能説明：フォームサイズを変更する
    '[機能]
    '[戻り値]
    '　　　　　　None
    '[引数]：
    '　objForm       As Form    -(I)親フォーム
    '　dblRateWidth  As Double  -(I)フォームの横幅の倍率
    '　dblRateHeigh  As Double  -(I)フォームの縦幅の倍率
    Public Shared Sub changeFormSize(ByVal objForm As Form, _
                        ByVal dblRateWidth As Double, _
                        ByVal dblRateHeigh As Double)
        ' blnChanged starts False and becomes True only after the new size is set; the Finally
        ' block uses it to put the original size back on every other path.
        Dim blnChanged As Boolean = False
        Dim intNewHeight As Integer '新しい縦幅
        Dim intNewWidth As Integer  '新しい横幅
        Dim szOriginal As Size '元のサイズ
        Dim resolution As Size = My.Computer.Screen.WorkingArea.Size

        szOriginal = objForm.Size
        Try
            ' Int truncates toward negative infinity: an 800 by 600 form at rates 1.5 and 2 asks
            ' for 1200 by 1200. A product beyond the Integer range throws on assignment, which the
            ' empty Catch absorbs before the Finally restores the size.
            intNewWidth = Int(szOriginal.Width * dblRateWidth)
            intNewHeight = Int(szOriginal.Height * dblRateHeigh)

            ' Zero or negative results, which come from a zero or negative rate, leave through
            ' Exit Sub, and the Finally still reassigns szOriginal. Positive sizes are capped by
            ' the working area: with 1920 by 1040 available, the 1200 by 1200 request above ends
            ' at 1200 by 1040.
            If intNewWidth > 0 And intNewHeight > 0 Then
                'フォームの新しいサイズをセット
                '※但し、画面の解像度を超えないようにする
                objForm.Size = New Size(Math.Min(resolution.Width, intNewWidth), _
                                Math.Min(resolution.Height, intNewHeight))
            Else
                Exit Sub
            End If

            blnChanged = True
        Catch ex As Exception
            '例外が発生した場合はなにもしない
        Finally  '最終処理
            If Not blnChanged Then
                'フォームサイズを元に戻す
                objForm.Size = szOriginal
            End If
        End Try
    End Sub

    '機能説明：フォームサイズを変更する
    '[機能]
    '[戻り値]
    '　　　　　　None
    '[引数]：
    '　objForm  As Form    -(I)親フォーム
    '　dblRate  As Double  -(I)フォームの倍率
    Public Shared Sub changeFormSize(ByVal objForm As Form, _
                        ByVal dblRate As Double)

        ' Scales both dimensions by the same rate; 0.5 on a 640 by 480 form gives 320 by 240.
        changeFormSize(objForm, dblRate, dblRate)

    End Sub

#End Region

#Region " Control Sub "

    'コントロールの右端の位置をセット
    Public Shared Sub setRight(ByVal objCtl As Control, ByVal intRight As Integer)
        With objCtl
            ' Puts the right edge at the absolute coordinate intRight by moving Left and keeping
            ' the width: width 80 and intRight 500 give Left 420.
            .Left = intRight - .Width
        End With
    End Sub

#End Region

#Region " 標準処理 "

    '機能説明:フォーム名指定による生成済みフォーム数カウント
    '[機能]
    '[戻り値]
    '　　　　0    ->各所にてアンロードしてないウィンドウがあることを示す。
    '　　　　1    ->正常。
    '　　　　2以上->複数生成されていることを示す。
    '
    '[引数]
    'ByVal strFormName As String -(I)フォーム名

    Public Shared Function intAliveAllFormsCount(ByVal strFormName As String) As Integer
        Dim intCount As Integer = 0
        Dim frmTmp As Form
        ' A new WindowsFormsApplicationBase is built on each call only to read its OpenForms
        ' collection; the loop then counts name matches the same way as intAliveFormCount.
        Dim clsApp As New Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase
        For Each frmTmp In clsApp.OpenForms

            If frmTmp.Name = strFormName Then
                intCount += 1
            End If
        Next

        Return intCount
    End Function

    '機能説明:対象シートの常に先頭位置を保持させる
    '[機能]
    '[戻り値]
    '   正常    - True
    '   異常    - False
    '[引数]
    '　　lngHwnd  as Long -(I)ウィンドウハンドル
    Public Shared Function blnWindowTopOrderAlways(ByVal lngHwnd As Long) As Boolean
        Dim blnRes As Boolean = False
        ' The Long handle is turned into an IntPtr; in a 32-bit process New IntPtr(Long) throws
        ' OverflowException for a value outside the Int32 range. The window stays topmost until
        ' blnWindowNrmOrder or another SetWindowPos call changes it.
        If SetWindowPos(New IntPtr(lngHwnd), New IntPtr(HWND_TOPMOST), 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE) Then
            blnRes = True
        End If

        Return blnRes

    End Function

    '機能説明:通常表示順に戻す
    '[機能]
    '[戻り値]
    '   正常    - True
    '   異常    - False
    '[引数]
    '　　lngHwnd  as Long -(I)ウィンドウハンドル
    Public Shared Function blnWindowNrmOrder(ByVal lngHwnd As Long) As Boolean
        Dim blnRes As Boolean = False
        ' HWND_NOTOPMOST places the window above all ordinary windows but below every topmost one,
        ' which undoes blnWindowTopOrderAlways without moving or resizing the window.
        If SetWindowPos(New IntPtr(lngHwnd), New IntPtr(HWND_NOTOPMOST), 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE) Then
            blnRes = True
        End If

        Return blnRes

    End Function

    '機能説明:対象シートを最前面に表示する
    '[機能]
    '[戻り値]
    '   正常    - True
    '   異常    - False
    '[引数]
    '　　lngHwnd  as Long -(I)ウィンドウハンドル
    Public Shared Function blnActiveWindow(ByVal lngHwnd As Long) As Boolean
        Dim blnRes As Boolean = False
        ' SetActiveWindow returns the previously active window, so True means that handle was
        ' non-zero; the call only activates windows that belong to the calling thread's message
        ' queue.
        If SetActiveWindow(New IntPtr(lngHwnd)) <> IntPtr.Zero Then
            blnRes = True
        End If

        Return blnRes

    End Function

#End Region

#Region " 標準処理 "

    '機能説明:コントロールの位置情報を取得する
    '[機能]指定されたコントロールの左上の位置を返す
    '[戻り値]
    'Left   As Long 指定されたコントロールの左上の位置
    '[引数]
    'ByRef objCtl as Control    -(I)コントロールオブジェクト
    Public Shared Function getLeft(ByRef objCtl As Control) As Long
        getLeft = objCtl.Left
    End Function
    '機能説明:コントロールの位置情報を取得する
    '[機能]指定されたコントロールの右上の位置を返す
    '[戻り値]
    'Right   As Long 指定されたコントロールの右上の位置
    '[引数]
    'ByRef objCtl as Control    -(I)コントロールオブジェクト
    Public Shared Function getRight(ByRef objCtl As Control) As Integer
        With objCtl
            Return .Left + .Width
        End With
    End Function

    '機能説明:コントロールの位置情報を取得する
    '[機能]指定されたコントロールの幅を返す
    '[戻り値]
    'Width   As Long 指定されたコントロールの幅
    '[引数]
    'ByRef objCtl as Control    -(I)コントロールオブジェクト
    Public Shared Function getWidth(ByRef objCtl As Control) As Long
        With objCtl
            getWidth = .Width
        End With
    End Function

    '機能説明:コントロールの位置情報を取得する
    '[機能]指定されたコントロールの下端の位置を返す
    '[戻り値]
    'Bottom   As Long 指定されたコントロールの下端の位置
    '[引数]
    'ByRef objCtl as Control    -(I)コントロールオブジェクト
    Public Shared Function getBottom(ByRef objCtl As Control) As Long
        With objCtl
            getBottom = .Top + .Height
        End With
    End Function

    '機能説明：指定されたコントロール間の左右の距離を返す。
    Public Overloads Shared Function getHDist(ByRef objCtl1 As Control, ByRef objCtl2 As Control) As Long
        Dim dist As Long

        ' For separate controls the positive gap is returned whichever side each is on: ctl1
        ' spanning 10 to 60 and ctl2 starting at 100 give 40; with the two swapped, 10 - 150 =
        ' -140 falls back to 100 - 60 = 40. Overlapping controls make both forms negative and the
        ' second is kept: ctl1 spanning 10 to 60 and ctl2 spanning 40 to 90 give 10 - 90 = -80.
        dist = getLeft(objCtl2) - getRight(objCtl1)
        '// Control が 重なっている場合
        dist = IIf(dist < 0, getLeft(objCtl1) - getRight(objCtl2), dist)
        getHDist = dist
    End Function

    Public Overloads Shared Function getHInset(ByRef ctlObj1 As Control, ByRef ctlObj2 As Control) As Integer
        Dim lngInset As Integer = 0

        ' The formula is chosen by a test instead of by sign, but right1 <= left2 is exactly the
        ' case where the first difference is not negative, so this returns the same value as
        ' getHDist for any pair.
        If getRight(ctlObj1) <= getLeft(ctlObj2) Then
            lngInset = getLeft(ctlObj2) - getRight(ctlObj1)
        Else
            lngInset = getLeft(ctlObj1) - getRight(ctlObj2)
        End If

        Return lngInset

    End Function

    Public Overloads Shared Sub moveToLeft(ByRef objCtl As Control, ByVal lngLeft As Long)
        With objCtl
            .Left = lngLeft   '移動先
        End With

    End Sub

    Public Overloads Shared Sub moveToRight_in_Container(ByRef ctlContainer As Panel, _
                                                         ByRef objCtl As Control, _
                                                         ByVal lngRight As Long, _
                                                         Optional ByVal blnAlignHCenter As Boolean = True)
        With objCtl
            ' lngRight is a distance from the panel's outer right edge, not a coordinate: panel
            ' width 400, control width 100 and lngRight 10 give Left 290.
            .Left = ctlContainer.Width - (.Width + lngRight)  '移動先
            If blnAlignHCenter Then
                ' Centring uses the panel's outer Height; the halved difference is rounded to
                ' even, so a 25-pixel difference gives 12.5, stored as 12.
                .Top = (ctlContainer.Height - .Height) / 2
            End If
        End With

    End Sub

    Public Overloads Shared Sub moveToRight(ByRef objCtl As Control, ByVal lngRight As Long)
        With objCtl
            ' Here lngRight is an absolute coordinate, as in setRight, so the control keeps its
            ' width and ends at lngRight.
            .Left = lngRight - .Width    '移動先
        End With

    End Sub

    Public Shared Sub wideToRight(ByRef objCtl As Control, ByVal lngRight As Integer)
        Dim intWidth As Integer
        With objCtl
            ' The width changes by the distance between the wanted and current right edges while
            ' Left stays put: Left 20, width 100 and lngRight 200 give width 180. A result of zero
            ' or less, for example with lngRight 20, leaves the control unchanged.
            intWidth = .Width + (lngRight - getRight(objCtl))

            '領域をはみ出してはいけない
            If intWidth > 0 Then
                .Width = intWidth
            End If
        End With

    End Sub

    Public Shared Sub alignTopRightward(ByRef ctlBase As Control, ByRef ctlObject As Control, ByVal intInset As Integer, Optional ByVal blnHeight As Boolean = False)
        With ctlObject
            .Top = ctlBase.Top
            .Top = ctlBase.Top
            ' Places ctlObject level with the base's top and intInset pixels past its right edge;
            ' with blnHeight the heights are matched too.
            .Left = getRight(ctlBase) + intInset
            If blnHeight Then
                .Height = ctlBase.Height
            End If
        End With
    End Sub

    Public Overloads Shared Sub alignHCenterLeftward(ByRef ctlBase As Control, ByRef ctlObject As Control, ByVal intInset As Integer)
        With ctlObject
            ' Matches vertical centres: a base with Top 10 and Height 30 (centre 25) and an object
            ' 20 high give (20 + 30 - 20) / 2 = 15, so the object spans 15 to 35. Left puts the
            ' object's right edge intInset pixels before the base.
            .Top = (2 * ctlBase.Top + ctlBase.Height - .Height) / 2
            .Left = ctlBase.Left - (ctlObject.Width + intInset)
        End With
    End Sub

    Public Overloads Shared Sub alignHCenterLeftward(ByRef ctlObject() As Control, ByVal intInset() As Integer)
        Dim i As Integer
        ' Chains right to left: each element is placed to the left of the one before it, with
        ' intInset(i) as the gap between elements i and i + 1, so intInset needs at least Length -
        ' 1 entries. Arrays of zero or one control do nothing.
        For i = 0 To ctlObject.Length - 2
            alignHCenterLeftward(ctlObject(i), ctlObject(i + 1), intInset(i))
        Next
    End Sub
    Public Overloads Shared Sub alignHCenterLeftward(ByRef ctlObject() As Control, ByVal intInsetCtl As Integer, ByVal intInsetRgt As Integer)
        Dim i As Integer
        If ctlObject.Length > 0 Then
            ' intInsetRgt is passed to setRight as the absolute right coordinate of the first
            ' control, which anchors the chain that then grows leftward with the uniform gap
            ' intInsetCtl.
            setRight(ctlObject(0), intInsetRgt)
            For i = 0 To ctlObject.Length - 2
                alignHCenterLeftward(ctlObject(i), ctlObject(i + 1), intInsetCtl)
            Next
        End If

    End Sub

    Public Overloads Shared Sub alignHCenterRightward(ByRef ctlBase As Control, ByRef ctlObject As Control, ByVal intInset As Integer)
        With ctlObject
            ' Uses the same centring formula as the leftward version; the object starts intInset
            ' pixels after the base's right edge.
            .Top = (2 * ctlBase.Top + ctlBase.Height - .Height) / 2
            .Left = ctlBase.Left + ctlBase.Width + intInset
        End With
    End Sub

    Public Overloads Shared Sub alignHCenterRightward(ByRef ctlObject() As Control, ByVal intInset() As Integer)
        Dim i As Integer
        ' Chains left to right with one gap per pair, mirroring the leftward array overload; the
        ' first control keeps its place and anchors the row.
        For i = 0 To ctlObject.Length - 2
            alignHCenterRightward(ctlObject(i), ctlObject(i + 1), intInset(i))
        Next
    End Sub

    Public Shared Sub alignVCenterDownward(ByRef ctlBase As Control, ByRef ctlObject As Control, ByVal intVInset As Integer)
        With ctlObject
            .Top = ctlBase.Top + ctlBase.Height + intVInset
            ' Places the object intVInset below the base and centres it horizontally on the base:
            ' base Left 100 and Width 200 with an object 80 wide give Left 100 + 60 = 160.
            .Left = ctlBase.Left + (ctlBase.Width - ctlObject.Width) / 2
        End With
    End Sub

    Public Shared Sub alignLeftRight(ByRef ctlLeftBase As Control, ByRef ctlRightBase As Control, ByRef ctlObject As Control, Optional ByVal intLInset As Single = 0, Optional ByVal intRInset As Single = 0)
        With ctlObject
            .Left = ctlLeftBase.Left + intLInset
            ' The left edge follows the left base and the right edge follows the right base's
            ' right edge, both shifted by the insets; Left is set first because the width reads
            ' it. A left base at 10, a right base spanning 200 to 250, intLInset 5 and intRInset 0
            ' give Left 15 and Width 235. Single insets are rounded when stored.
            .Width = ctlRightBase.Left + ctlRightBase.Width - .Left + intRInset
        End With
    End Sub

    ''' <summary>
    ''' ctlBase is Object, so any control, or any other object with Top, Height, Left and Width, can
    ''' serve as the base; its members are found at run time, and a missing one raises an exception
    ''' there.
    ''' </summary>
    Public Shared Sub alignLeftDownward(ByRef ctlBase As Object, ByRef ctlObject As Control, ByVal intVInset As Integer, Optional ByVal blnAlignWidth As Boolean = False, Optional ByVal intHInset As Integer = 0)
        With ctlObject
            .Top = ctlBase.Top + ctlBase.Height + intVInset
            .Left = ctlBase.Left + intHInset
            If blnAlignWidth Then
                .Width = ctlBase.Width
            End If
        End With
    End Sub

    Public Shared Sub alignRightDownward(ByRef ctlBase As Object, ByRef ctlObject As Control, ByVal intVInset As Integer, Optional ByVal blnAlignWidth As Boolean = False, Optional ByVal intHInset As Integer = 0)
        With ctlObject
            ' The width is matched before Left is computed, because Left subtracts ctlObject.Width
            ' to line up the right edges; reversing the steps would align using the old width.
            If blnAlignWidth Then
                .Width = ctlBase.Width
            End If
            .Top = ctlBase.Top + ctlBase.Height + intVInset
            .Left = ctlBase.Left + ctlBase.Width - ctlObject.Width + intHInset
        End With
    End Sub

    Public Overloads Shared Sub placeCtl_in_Container(ByRef ctlContainer As TabControl, ByRef ctlObj As Control, ByVal intLeft As Integer, ByVal intTop As Integer, ByVal blnFillWidth As Boolean, ByVal blnFillHeight As Boolean)
        With ctlObj
            .Left = intLeft
            .Top = intTop
            ' Fill measures from the Left and Top just set to the edge of the container's
            ' ClientSize, so the position has to be assigned first, as it is above.
            If blnFillWidth Then
                .Width = ctlContainer.ClientSize.Width - .Left
            End If
            If blnFillHeight Then
                .Height = ctlContainer.ClientSize.Height - .Top
            End If
        End With
    End Sub

    Public Overloads Shared Sub placeCtl_in_Container(ByRef ctlContainer As Form, ByRef ctlObj As Control, ByVal intLeft As Integer, ByVal intTop As Integer, ByVal blnFillWidth As Boolean, ByVal blnFillHeight As Boolean)
        With ctlObj
            .Left = intLeft
            .Top = intTop
            ' Same steps as the TabControl overload; a Form's ClientSize excludes its title bar
            ' and borders.
            If blnFillWidth Then
                .Width = ctlContainer.ClientSize.Width - .Left
            End If
            If blnFillHeight Then
                .Height = ctlContainer.ClientSize.Height - .Top
            End If
        End With
    End Sub

    Public Overloads Shared Sub placeCtl_in_Container(ByRef ctlContainer As Panel, _
                                                     ByRef ctlObj As Control, _
                                                     Optional ByVal topInset As Integer = -1, _
                                                     Optional ByVal lefInset As Integer = -1, _
                                                     Optional ByVal botInset As Integer = -1, _
                                                     Optional ByVal rigInset As Integer = -1)
        ' The control is added to the panel only when Contains reports that it is not already
        ' there, so repeated calls do not add it twice.
        If Not ctlContainer.Contains(ctlObj) Then
            ctlContainer.Controls.Add(ctlObj)
        End If

        With ctlObj
            ' Each inset applies only when it is zero or more; the -1 defaults leave that edge
            ' alone. Top and Left are set before the size because the bottom and right
            ' calculations read them: panel height 200, topInset 10 and botInset 10 give Top 10
            ' and Height 180. The panel's outer Width and Height are used.
            If topInset >= 0 Then .Top = topInset
            If lefInset >= 0 Then .Left = lefInset
            If botInset >= 0 Then .Height = ctlContainer.Height - (.Top + botInset)
            If rigInset >= 0 Then .Width = ctlContainer.Width - (.Left + rigInset)
        End With
    End Sub

    Public Overloads Shared Sub alignLeftDownward_in_Container(ByRef ctlContainer As TabPage, _
                                  ByRef ctlBase As Control, _
                                  ByRef ctlObj As Control, _
                                  ByVal intVInset As Integer, _
                                  ByVal blnFitWidth As Boolean, _
                                  ByVal blnFillWidth As Boolean, _
                                  ByVal blnFillHeight As Boolean)
        With ctlObj
            .Left = ctlBase.Left
            .Top = ctlBase.Top + ctlBase.Height + intVInset
            ' blnFitWidth wins over blnFillWidth, and with both False the width is unchanged. The
            ' TabControl and Form overloads below repeat these steps for their container types.
            If blnFitWidth Then
                .Width = ctlBase.Width
            ElseIf blnFillWidth Then
                .Width = ctlContainer.ClientSize.Width - .Left
            End If
            If blnFillHeight Then
                .Height = ctlContainer.ClientSize.Height - .Top
            End If
        End With
    End Sub


    Public Overloads Shared Sub alignLeftDownward_in_Container(ByRef ctlContainer As TabControl, _
                                          ByRef ctlBase As Control, _
                                          ByRef ctlObj As Control, _
                                          ByVal intVInset As Integer, _
                                          ByVal blnFitWidth As Boolean, _
                                          ByVal blnFillWidth As Boolean, _
                                          ByVal blnFillHeight As Boolean)
        With ctlObj
            .Left = ctlBase.Left
            .Top = ctlBase.Top + ctlBase.Height + intVInset
            If blnFitWidth Then
                .Width = ctlBase.Width
            ElseIf blnFillWidth Then
                .Width = ctlContainer.ClientSize.Width - .Left
            End If
            If blnFillHeight Then
                .Height = ctlContainer.ClientSize.Height - .Top
            End If
        End With
    End Sub

    Public Overloads Shared Sub alignLeftDownward_in_Container(ByRef ctlContainer As Form, _
                                          ByRef ctlBase As Control, _
                                          ByRef ctlObj As Control, _
                                          ByVal intVInset As Integer, _
                                          ByVal blnFitWidth As Boolean, _
                                          ByVal blnFillWidth As Boolean, _
                                          ByVal blnFillHeight As Boolean)
        With ctlObj
            .Left = ctlBase.Left
            .Top = ctlBase.Top + ctlBase.Height + intVInset
            If blnFitWidth Then
                .Width = ctlBase.Width
            ElseIf blnFillWidth Then
                .Width = ctlContainer.ClientSize.Width - .Left
            End If
            If blnFillHeight Then
                .Height = ctlContainer.ClientSize.Height - .Top
            End If
        End With
    End Sub

    Public Shared Sub alignHVCenter_in_Container(ByRef ctlContainer As Panel, ByRef ctlObject As Control)
        With ctlObject
            ' Centres within the panel's outer size; the results are coordinates relative to the
            ' panel, matching a child's Left and Top, and halves are rounded to even.
            .Left = (ctlContainer.Width - .Width) / 2
            .Top = (ctlContainer.Height - .Height) / 2
        End With
    End Sub

    Public Shared Sub alignHCenter_Left_in_Container(ByRef ctlContainer As Panel, ByRef ctlObject As Control, ByVal intLeft As Integer)
        With ctlObject
            .Left = intLeft
            .Top = (ctlContainer.Height - .Height) / 2
        End With
    End Sub
    Public Shared Sub alignHCenter_Right_in_Container(ByRef ctlContainer As Panel, ByRef ctlObject As Control, ByVal intRight As Integer)
        With ctlObject
            ' intRight is the panel-relative coordinate where the control's right edge ends; the
            ' control keeps its width and is centred vertically like the other panel helpers.
            .Left = intRight - .Width
            .Top = (ctlContainer.Height - .Height) / 2
        End With
    End Sub

    Public Shared Sub alignHCenter_in_Container(ByRef ctlContainer As Panel, ByRef ctlObject As Control, ByVal intLeftInset As Integer, ByVal intVInset As Integer, ByVal intRightInset As Integer)
        With ctlObject
            If intLeftInset >= 0 Then
                .Left = intLeftInset
            End If
            If intVInset >= 0 Then
                ' A non-negative intVInset sets the height to leave that margin above and below;
                ' Top is recomputed after any height change so the control stays centred: panel
                ' height 40 and intVInset 5 give Height 30 and Top 5. The right inset is measured
                ' from Left, which is set first when intLeftInset is given.
                .Height = ctlContainer.Height - intVInset * 2
            End If
            .Top = (ctlContainer.Height - .Height) / 2
            If intRightInset >= 0 Then
                .Width = ctlContainer.Width - .Left - intRightInset
            End If
        End With
    End Sub

    Public Overloads Shared Sub alignVCenter_in_Container(ByRef ctlContainer As Form, ByRef ctlObject As Control, ByVal intTopInset As Integer, ByVal intHInset As Integer, ByVal intBottomInset As Integer)
        With ctlObject
            If intTopInset >= 0 Then
                .Top = intTopInset
            End If
            If intHInset >= 0 Then
                ' This overload uses the Form's outer Width, borders included; a non-negative
                ' intHInset gives equal margins, and Left is re-centred afterwards in either case:
                ' form width 600 and intHInset 20 give Width 560 and Left 20. The bottom inset is
                ' measured from the Top set just before.
                .Width = ctlContainer.Width - intHInset * 2
            End If
            .Left = (ctlContainer.Width - .Width) / 2
            If intBottomInset >= 0 Then
                .Height = ctlContainer.Height - .Top - intBottomInset
            End If
        End With
    End Sub

    Public Overloads Shared Sub alignVCenter_in_Container(ByRef ctlContainer As Panel, ByRef ctlObject As Control, ByVal intTopInset As Integer, ByVal intHInset As Integer, ByVal intBottomInset As Integer)
        With ctlObject
            If intTopInset >= 0 Then
                .Top = intTopInset
            End If
            If intHInset >= 0 Then
                .Width = ctlContainer.Width - intHInset * 2
            End If
            ' Repeats the Form steps with the panel's Width and Height: Top first, then the width
            ' and centring, and last the height, which depends on that Top.
            .Left = (ctlContainer.Width - .Width) / 2
            If intBottomInset >= 0 Then
                .Height = ctlContainer.Height - .Top - intBottomInset
            End If
        End With
    End Sub

    Public Shared Sub getButtonControls(ByVal Ctrl As Control, ByRef btnControls() As Button, ByVal blnSubCtrl As Boolean)
        Dim cont As Control

        With Ctrl
            If .Controls.Count > 0 Then
                For Each cont In .Controls
                    If TypeOf (cont) Is Button Then
                        ' ReDim Preserve grows the array by one and keeps earlier entries, so
                        ' btnControls must already be an array, empty or not, when the method is
                        ' entered; matches are appended after whatever it held. blnSubCtrl decides
                        ' whether nested containers are searched.
                        ReDim Preserve btnControls(btnControls.Length)
                        btnControls(btnControls.Length - 1) = cont
                    End If
                    If blnSubCtrl Then
                        getButtonControls(cont, btnControls, blnSubCtrl)
                    End If
                Next

            End If
        End With
    End Sub

    Public Shared Sub setTopPropaty_CtrlsInContainer(ByRef objContainer As Control, ByVal intMoveSize As Integer)
        Dim objControl As Control

        For Each objControl In objContainer.Controls
            ' Every direct child gets the same absolute Top, since the value is assigned rather
            ' than added; grandchildren are not touched.
            objControl.Top = intMoveSize
        Next
    End Sub
    Public Shared Sub setLeftPropaty_CtrlsInContainer(ByRef objContainer As Control, ByVal intMoveSize As Integer)
        Dim objControl As Control

        For Each objControl In objContainer.Controls
            ' Same as the Top helper above, applied to Left.
            objControl.Left = intMoveSize
        Next
    End Sub

    Public Shared Sub setButtonVisible(ByVal Ctrl As Control, ByRef btnArray() As Button, ByVal blnVisible As Boolean, ByVal blnSubCtrl As Boolean)
        Dim btnControls() As Button
        Dim objControl As Button
        Dim blnIncludeCtrl As Boolean
        Dim intCount As Integer

        ' Starts from an empty array, as getButtonControls requires, and then collects the buttons
        ' under Ctrl.
        ReDim btnControls(-1)
        getButtonControls(Ctrl, btnControls, blnSubCtrl)
        For Each objControl In btnControls
            blnIncludeCtrl = False
            For intCount = 0 To btnArray.Length - 1
                If objControl.Equals(btnArray(intCount)) Then
                    blnIncludeCtrl = True
                    Exit For
                End If
            Next intCount
            ' Listed buttons get blnVisible and every other button found gets the opposite,
            ' matched by reference: buttons A, B and C with btnArray = {A} and blnVisible True
            ' show A and hide B and C.
            If blnIncludeCtrl Then
                objControl.Visible = blnVisible
            Else
                objControl.Visible = Not blnVisible
            End If
        Next objControl
    End Sub

    Public Shared Sub setControlFontBold(ByRef objParent As Control, ByRef objSpecifiedCtrl As Control)
        Dim FontStyle As FontStyle
        Dim dblFontSize As Single
        Dim FontFamily As FontFamily
        Dim objControl As Control

        With objParent
            '// 元の書式を保持する
            FontFamily = .Font.FontFamily
            dblFontSize = .Font.Size
            ' Only the Italic bit of the current style is kept, so Bold, Underline and Strikeout
            ' are dropped: Bold Or Italic Or Underline becomes Italic. A child that inherits its
            ' parent's font reads the parent's new bold font here, and the mask removes the bold
            ' again, so Bold ends up only on objSpecifiedCtrl.
            FontStyle = .Font.Style And (FontStyle.Italic)
            If .Equals(objSpecifiedCtrl) Then
                .Font = New Font(FontFamily, dblFontSize, FontStyle Or System.Drawing.FontStyle.Bold)
            Else
                .Font = New Font(FontFamily, dblFontSize, FontStyle)
            End If

            ' Each control in the tree receives a newly created Font whose family and size come
            ' from its own current font, so every descendant ends up with an explicitly set font.
            If .Controls.Count > 0 Then
                For Each objControl In .Controls
                    '// 子コントロールを再帰的に呼ぶ
                    setControlFontBold(objControl, objSpecifiedCtrl)
                Next

            End If
        End With
    End Sub

    Public Shared Sub subSetTextSelect(ByRef ctlTextBox As TextBox, ByVal blnSelect As Boolean)
        With ctlTextBox
            ' SelectionStart 0 with the full length highlights all of the text; length 0 leaves
            ' only the caret at the start.
            .SelectionStart = 0
            If blnSelect Then
                .SelectionLength = .Text.Length
            Else
                .SelectionLength = 0
            End If
        End With
    End Sub


#End Region

#Region " 標準処理 "

    '機能説明：コントロールを使用不能にする
    '[機能]
    '[戻り値]
    'None
    '[引数]
    '　　ctlPrmObject    As Control          -(I)コントロール
    '　　blnPrmEnable    As Boolean          -(I)コントロールの有効/無効
    '　　blnPrmClear     As Boolean          -(I)入力値クリア時はTrue
    '　　lblPrmNecessary As Label            -(I)必須ラベル
    Public Shared Sub setCtlEnable(ByVal ctlPrmObject As Control, ByVal blnPrmEnable As Boolean, _
      Optional ByVal blnPrmClear As Boolean = False, _
      Optional ByRef lblPrmNecessary As Label = Nothing, _
      Optional ByVal lngEnableColor As Long = BG_ENABLE_COLOR_GL, _
      Optional ByVal lngDisableColor As Long = BG_DISABLE_COLOR_GL)
        On Error Resume Next
        If Err.Number Then
            MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "setCtlEnable in clsCmnControl")
        End If
    End Sub

    '機能説明：コントロールの表示/非表示を設定する
    '[機能]
    '[戻り値]
    '[引数]
    '　　ｃtlObject    As Control          -(I)コントロール
    '　　blnVisible    As Boolean          -(I)コントロールの有効/無効
    Public Shared Sub setCtlVisible(ByRef ctlObject As Control, ByVal blnVisible As Boolean)
        On Error GoTo extErr
        ctlObject.Visible = blnVisible

extEnd:
        On Error Resume Next
        Exit Sub

extErr:
        MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "setCtlVisible in clsCmnControl")
        Resume extEnd
    End Sub

    '機能説明：チェックボックス　使用可能・不可設定
    '[機能]
    '[戻り値]
    '[引数]
    '　　objPrmCheckBox  As CheckBox         -(I)チェックボックス
    '　　blnPrmEnable    As Boolean          -(I)コントロールの有効/無効
    '　　objPrmNecessary  As Control          -(I)必須・指定オプション対応コントロール
    '　　intPrmValue     As Integer          -(I)元オプションボタンの値
    Public Shared Sub setCheckBoxEnable(ByVal ctlPrmCheckBox As CheckBox, _
                                        ByVal blnPrmEnable As Boolean, _
                                        Optional ByRef ctlPrmNecessary As Control = Nothing, _
                                        Optional ByVal intPrmValue As Integer = 2)
        On Error Resume Next
        If Err.Number Then
            MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "setCheckBoxEnable in clsCmnControl")
        End If
    End Sub

#End Region

#Region " Window API "

    '機能説明：クライアント領域を取得する
    '[機能]
    '[戻り値]
    '　　COK 　　   - 正常終了
    '　　CNG   　   - 異常終了
    '[引数]:
    '　　lngHwnd              As Long    -(I)インスタンスのハンドル
    '　　objRect            As Object  -(I)クライアント領域
    Public Shared Function blnGetClientRect(ByVal lngHwnd As Long, ByRef stcSize As Object) As Long
    End Function

    Public Shared Sub subDispFormCenterMod(ByRef frm As Form, ByVal intWidth As Integer, ByVal intHeight As Integer)
        With frm
        End With
    End Sub

    '機能説明：本関数はアンロードしていない可能性のあるフォームをチェックし、
    ' 指定されたフォームをアクティブにする。存在しない場合は表示を行う
    '[機能]
    '[戻り値]
    '　　False 　　   - 正常終了
    '　　True  　   - 異常終了
    '[引数]
    Public Shared Sub subShowForm(ByVal frmShowForm As Form, _
                                  Optional ByVal Modality As Object = "")

    End Sub

#End Region

#Region " フォーム "

    '機能説明：フォームの有効/無効を設定する
    '[機能]
    '[戻り値]
    'None
    '[引数]
    '　　frmPrmObject    As Form          -(I)フォーム
    '　　blnPrmEnable    As Boolean          - (I)フォームの有効/無効
    Public Shared Sub subCMSetFormEnable(ByVal frmPrmObject As Form, _
                             ByVal blnPrmEnable As Boolean)
        On Error Resume Next
        ' A missing or disposed form is skipped, so Enabled is never set on a disposed window;
        ' other errors fall through to the message box below.
        If frmPrmObject Is Nothing OrElse frmPrmObject.IsDisposed Then
        Else
            frmPrmObject.Enabled = blnPrmEnable
        End If
        If Err.Number Then
            MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "subCMSetFormEnable in clsCmnControl")
        End If
    End Sub

    Public Shared Sub wideToLeft(ByRef objCtl As Control, ByVal lngLeft As Long)
        Dim lngWidth As Long
        With objCtl
            ' Moves the left edge and keeps the right edge fixed: Left 50 and Width 100 (right
            ' edge 150) with lngLeft 20 give Width 130 and Left 20. A lngLeft at or beyond the
            ' right edge gives zero or less, and nothing changes.
            lngWidth = .Width + (.Left - lngLeft)
            '領域をはみ出してはいけない
            If lngWidth > 0 Then
                .Width = lngWidth
                .Left = lngLeft
            End If
        End With
    End Sub

    '機能説明：コントロールの中央座標を取得する
    '　　　　　但し、幅調整されたコントロールは呼び出し側でセットする
    '[機能]
    '[戻り値]
    '   lngRight  As Long    -(O)取得する左位置
    '[引数]
    '　objCtl    As Control -(I)取得するControl
    Public Shared Function getHCenter(ByRef objCtl As Control) As Long
        With objCtl
            ' Returns the vertical midpoint Top + Height / 2, rounded to even: Top 10 and Height
            ' 25 give 22.5, stored as 22.
            getHCenter = .Top + .Height / 2
        End With
    End Function

    '機能説明：コントロールの中央座標をセットする
    '　　　　　但し、幅調整されたコントロールは呼び出し側でセットする
    '[機能]
    '[戻り値]
    '　　　　　None
    '[引数]：
    '　objCtl     As Control -(I)セットするControl
    '　lngHCenter As Long    -(I)セットする中央位置
    Public Shared Sub setHCenter(ByRef objCtl As Control, ByVal lngHCenter As Long)
        With objCtl
            ' Inverse of getHCenter: Top = centre - Height / 2, so 22 with Height 25 gives 9.5,
            ' rounded to 10, which restores the original Top in that example.
            .Top = lngHCenter - .Height / 2
        End With
    End Sub

    '機能説明：コントロールの上端の位置を取得する
    '[機能]
    '[戻り値]
    '  lngTop    As Long 上端位置
    '[引数]
    '　objCtl    As Control -(I)取得するControl
    Public Shared Function getTop(ByRef objCtl As Control) As Long

        getTop = objCtl.Top

    End Function

    '機能説明：コントロールの上端の位置をセットする
    '[機能]
    '[戻り値]
    '　　　　　None
    '[引数]
    '　objCtl    As Control -(I)セットするControl
    '　lngTop    As Long    -(I)セットする上端位置
    Public Shared Sub setTop(ByRef objCtl As Control, ByVal lngTop As Long)
        With objCtl
            .Top = lngTop
        End With
    End Sub

    '機能説明：コントロールの下端の位置をセットする
    '　　　　　但し、幅調整されたコントロールは呼び出し側でセットする
    '[機能]
    '[戻り値]
    '　　　　　None
    '[引数]
    '　objCtl    As Control -(I)セットするControl
    '　lngBottom As Long    -(I)セットする下端位置
    Public Shared Sub setBottom(ByRef objCtl As Control, ByVal lngBottom As Long)
        With objCtl
            ' Moves the control so its bottom edge is at lngBottom without resizing it: Height 30
            ' and lngBottom 200 give Top 170.
            .Top = lngBottom - .Height   '下端位置をセット
        End With
    End Sub

    Public Shared Sub wideToBottom(ByRef objCtl As Control, ByVal lngBottom As Long)
        Dim lngHeight As Long
        With objCtl
            ' Keeps Top fixed and changes Height until the bottom reaches lngBottom: Top 50 and
            ' Height 100 with lngBottom 180 give Height 130, and setBottom then recomputes Top as
            ' 180 - 130 = 50. A result of zero or less leaves the control unchanged.
            lngHeight = .Height + (lngBottom - getBottom(objCtl))
            '領域をはみ出してはいけない
            If lngHeight > 0 Then
                .Height = lngHeight
                setBottom(objCtl, lngBottom)
            End If
        End With
    End Sub

    '機能説明：コントロールの中央座標を取得する
    '　　　　　但し、幅調整されたコントロールは呼び出し側でセットする
    '[機能]
    '[戻り値]
    '   lngRight  As Long    -(O)取得する左位置
    '[引数]
    '　objCtl    As Control -(I)取得するControl
    Public Shared Function getVCenter(ByRef objCtl As Control) As Long
        With objCtl
            ' Returns the horizontal midpoint Left + Width / 2, with the same rounding to even as
            ' getHCenter; setVCenter below is its inverse.
            getVCenter = .Left + .Width / 2
        End With
    End Function

    '機能説明：コントロールの中央座標をセットする
    '　　　　　但し、幅調整されたコントロールは呼び出し側でセットする
    '[機能]
    '[戻り値]
    '　　　　　None
    '[引数]：
    '　objCtl     As Control -(I)セットするControl
    '　lngVCenter As Long    -(I)セットする中央位置
    Public Shared Sub setVCenter(ByRef objCtl As Control, ByVal lngVCenter As Long)
        With objCtl
            .Left = lngVCenter - .Width / 2
        End With
    End Sub


    '機能説明：コントロールの幅をセットする
    '[機能]
    '[戻り値]
    '　　COK 　　   - 正常終了
    '　　CNG   　   - 異常終了
    '[引数]:
    '　　objCtl As Control        -(I)セットするコントロール
    '　　lngWidth As Long         -(I)セットする幅
    Public Shared Function setWidth(ByRef objCtl As Control, ByVal lngWidth As Long) As Long
        With objCtl
            .Width = lngWidth
        End With
    End Function

    '機能説明：コントロールの高さを取得する
    '[機能]
    '[戻り値]
    'Height  As Long 高さ
    '[引数]
    '　objCtl    As Control -(I)取得するControl
    Public Shared Function getHeight(ByRef objCtl As Control) As Long

        With objCtl
            getHeight = .Height
        End With
    End Function

    '機能説明：コントロールの高さをセットする
    '[機能]
    '[戻り値]
    '　　COK 　　   - 正常終了
    '　　CNG   　   - 異常終了
    '[引数]:
    '　　objCtl As Control        -(I)セットするコントロール
    '　　lngHeight As Long         -(I)セットする高さ
    Public Shared Function setHeight(ByRef objCtl As Control, ByVal lngHeight As Long) As Long
        With objCtl
            .Height = lngHeight
        End With
    End Function

    Public Shared Sub moveCtlToRight(ByRef objContainer As Object, ByRef objCtl As Control, _
                                     ByVal lngRightPos As Long, Optional ByVal enmPosMethod As Object = "", _
                                     Optional ByVal blnJustMove As Boolean = True)
        ' PPosition puts the right edge at lngRightPos; PDistance (and the default "") keeps
        ' lngRightPos between it and the container's client right edge.
        If Not POS_Method.PPosition.Equals(enmPosMethod) Then lngRightPos = objContainer.ClientSize.Width - lngRightPos
        ' Equals on an enum value is True only for a boxed POS_Method with the same value, so
        ' passing the Integer 1 instead of POS_Method.PPosition still takes the distance branch. A
        ' distance example: ClientSize.Width 500 and lngRightPos 10 give a right edge at 490;
        ' blnJustMove then moves the control, and otherwise wideToRight stretches it to that edge.
        If blnJustMove Then
            moveToRight(objCtl, lngRightPos)
        Else
            wideToRight(objCtl, lngRightPos)
        End If
    End Sub

    Public Shared Sub moveCtlToBottom(ByRef objContainer As Object, ByRef objCtl As Control, _
                                     ByVal lngBottomPos As Long, _
                                     Optional ByVal enmPosMethod As POS_Method = POS_Method.PDistance, _
                                     Optional ByVal blnJustMove As Boolean = True)
        ' The same as moveCtlToRight for the bottom edge.
        If enmPosMethod = POS_Method.PDistance Then lngBottomPos = objContainer.ClientSize.Height - lngBottomPos
        ' In distance mode, ClientSize.Height 300 and lngBottomPos 8 give a bottom edge at 292,
        ' reached either by setBottom (move) or by wideToBottom (stretch with Top kept).
        If blnJustMove Then
            setBottom(objCtl, lngBottomPos)
        Else
            wideToBottom(objCtl, lngBottomPos)
        End If
    End Sub

    Public Shared Sub moveCtlToBottom_Wide(ByRef objContainer As Object, _
                                        ByRef objCtl As Control, _
                                        Optional ByVal lngHDist As Long = 0, _
                                        Optional ByVal lngVDist As Long = 0)

    End Sub

    Public Shared Sub moveCtlsToBottom(ByRef objContainer As Object, _
                                        ByRef objCtl() As Control, _
                                        ByVal lngVDist As Long)
        Dim i As Long
        ' With the defaults (distance mode, move only), every control gets the same distance from
        ' the container's bottom, so controls of different heights share a bottom edge rather than
        ' a Top.
        For i = LBound(objCtl) To UBound(objCtl)
            moveCtlToBottom(objContainer, objCtl(i), lngVDist)
        Next

    End Sub

    Public Shared Sub moveCtlToLeft(ByRef objContainer As Object, ByRef objCtl As Control, _
                                     ByVal lngHDist As Long)
        ' The container is not consulted: lngHDist becomes the control's Left directly.
        moveToLeft(objCtl, lngHDist)
    End Sub

    Public Shared Sub moveCtlToTop(ByRef objContainer As Object, _
                                   ByRef objCtl As Control, _
                                   ByVal lngVDist As Long)

    End Sub

    Public Shared Sub moveCtlToRightBottom(ByRef objContainer As Object, _
                                            ByRef objCtl As Control, _
                                            ByVal lngHDist As Long, _
                                            ByVal lngVDist As Long)
        ' Called without a method, moveCtlToRight gets the default "" and so treats lngHDist as a
        ' distance from the right client edge; moveCtlToBottom likewise uses distance mode by
        ' default.
        Call moveCtlToRight(objContainer, objCtl, lngHDist)
        Call moveCtlToBottom(objContainer, objCtl, lngVDist)
    End Sub

    Public Shared Sub moveCtlToLeftBottom(ByRef objContainer As Object, _
                                            ByRef objCtl As Control, _
                                            ByVal lngHDist As Long, _
                                            ByVal lngVDist As Long)

        ' Here the horizontal value is an absolute Left, while the vertical value is a distance
        ' from the container's bottom client edge.
        Call moveCtlToLeft(objContainer, objCtl, lngHDist)
        Call moveCtlToBottom(objContainer, objCtl, lngVDist)
    End Sub

    ''' <summary>
    ''' PDistance takes the next value, 2; moveCtlToBottom tests for PDistance, while moveCtlToRight
    ''' tests for PPosition.
    ''' </summary>
    Public Enum POS_Method
        PPosition = 1   'normal
        PDistance       '距離
    End Enum

    '機能説明：コントロールを左上に合わせる
    '　　　　　但し、幅調整されたコントロールは呼び出し側でセットする
    '[機能]
    '[戻り値]
    '　　　　　None--InSetは 1Pixel単位
    '[引数]：
    '　ctlBase   As Object  -(I)基準Control
    '　ctlObject As Control -(I)上下に合わせるControl
    '   intVInset As Integer -(I)上下間距離
    '   blnAlignWidth As Boolean=False -(I)true:同時に幅を合わせる
    Public Shared Sub alignCtlLeftUpward(ByRef ctlBase As Object, ByRef ctlObject As Control, ByVal intVInset As Integer, Optional ByVal blnAlignWidth As Boolean = False)
        ' Stacks the object above the base, with its bottom intVInset pixels above the base's top:
        ' base Top 100, gap 5 and object Height 20 give Top 75. Left is matched, and the width too
        ' when blnAlignWidth is True.
        setBottom(ctlObject, getTop(ctlBase) - intVInset)
        moveToLeft(ctlObject, getLeft(ctlBase))
        If blnAlignWidth Then
            setWidth(ctlObject, ctlBase.Width)
        End If
    End Sub

    Public Shared Sub alignCtlTopLeftward(ByRef ctlBase As Object, ByRef ctlObject As Control, _
                                         ByVal intHInset As Integer, _
                                           Optional ByVal blnAlignHeight As Boolean = False)
        ' moveToRight with an absolute coordinate puts the object's right edge intHInset pixels to
        ' the left of the base; the top is then aligned, and optionally the height.
        moveToRight(ctlObject, getLeft(ctlBase) - intHInset)  '左にmove
        setTop(ctlObject, getTop(ctlBase))
        If blnAlignHeight Then
            setHeight(ctlObject, ctlBase.Height)
        End If
    End Sub

    '機能説明：コントロールの上下に合わせる
    '　　　　　但し、幅調整されたコントロールは呼び出し側でセットする
    '[機能]
    '[戻り値]
    '　　　　　None
    '[引数]：
    '　objContainer――(I)　コントロールの親オブジェクト
    '　objCtl   　  ――(I)　セットするコントロール
    '　lngLPos  　  ――(I)　グループの左位置（コントロールが２個以上重なっていないとき）
    '　lngRPos  　  ――(I)　グループの右位置（コントロールが２個以上重なっていないとき）
    '　lngHDist 　  ――(I)　各コントロールとの水平間隔（オプションション）
    '　lngMinWidth――(I)　コントロールの保障する最少幅（オプション）
    '　enmHMethod　 ――(I)　コントロールの左右位置補正方法
    '                      　ALIGN_HMethodを指定する（オプション）
    '　enmSize   　 ――(I)　コントロールサイズの補正方法
    '                      　SIZE_Methodを指定する（オプション）
    Public Shared Sub alignCtlsSideward(ByRef objContainer As Object, _
                         ByRef objCtl() As Control, _
                         ByVal lngLPos As Long, _
                         ByVal lngRPos As Long, _
               Optional ByVal lngHDist_prm As Long = -1, _
               Optional ByVal lngMinWidth As Long = 100, _
               Optional ByVal enmHMethod As ALIGN_HMethod = ALIGN_HMethod.HNone, _
               Optional ByVal enmSize As SIZE_Method = SIZE_Method.SNone, _
               Optional ByRef baseCtl As Control = Nothing)

    End Sub

#End Region

#Region " Control Sub "

    Public Shared Sub subSetCtlForeColor(ByRef ctlArray() As Control, ByVal lngColor As Long, Optional ByVal intFromIdx As Integer = -1, Optional ByVal intToIdx As Integer = -1)
    End Sub

    '機能説明：コントロールのBackStylePropertyを変更する
    '[機能]
    '[戻り値]
    '　　COK　　 - 正常終了
    '　　CNG　　 - 異常終了
    '[引数]
    '　ctlArray   As Control() - (I)変更する必要のコントロールの配列を指定する
    '　intStyle   As Integer   - (I)欲しいのBackStyleの値
    '　intFromIdx As Integer   - (I)変更する必要のコントロールの開始IdxNo
    '　intToIdx   As Integer   - (I)変更する必要のコントロールの終了IdxNo
    Public Shared Sub subSetCtlBackStyle(ByRef ctlArray() As Control, ByVal intStyle As Integer, Optional ByVal intFromIdx As Integer = -1, Optional ByVal intToIdx As Integer = -1)
    End Sub

    '機能説明：コントロールのCaptionPropertyをセットする
    '[機能]
    '[戻り値]
    '　　COK　　 - 正常終了
    '　　CNG　　 - 異常終了
    '[引数]
    '　objCtl        As Object  - (I)設定する必要のコントロールオブジェクト
    '　strCaption    As String  - (I)設定する必要のCaption
    '　strFontName   As String  - (I)設定する必要のFont名前
    '　intFontSize   As Integer - (I)設定する必要のFontSize
    '　blnFontBold   As Integer - (I)設定する必要のFontBold True/Flase
    Public Shared Sub subSetCtlCaption(ByRef ctlObject As Object, ByRef strCaption As String, ByVal strFontName As String, ByVal intFontSize As Integer, Optional ByVal blnFontBold As Integer = 0)
        With ctlObject
            ' A TextBox gets Text; any other object has its Caption member set through late
            ' binding, so it must expose one at run time.
            If TypeOf ctlObject Is TextBox Then
                .Text = strCaption
            Else
                .Caption = strCaption
            End If
            ' A Font cannot be changed in place, so a new one replaces it.
            .Font = New Font(strFontName, intFontSize, If(blnFontBold <> 0, FontStyle.Bold, FontStyle.Regular))
        End With
    End Sub

    '機能説明：コントロールのCaptionPropertyをセットする
    Public Shared Sub subSetCtlArrayCaption(ByRef ctlArray() As Control, _
                                            ByRef strArray() As String, _
                                            ByVal strFontName As String, _
                                            ByVal intFontSize As Integer, _
                                            Optional ByVal blnFontBold As Integer = 0, _
                                            Optional ByVal intFromIdx As Integer = -1, _
                                            Optional ByVal intToIdx As Integer = -1)
    End Sub


    '機能説明：コントロールの左上にInsetで合わせる
    '[機能]
    '[戻り値]
    'intHInset    As Integer         -(I)　親コントロールとの間隔
    '[参照構造体]　なし
    '[参照グローバル変数]なし
    '[参照関数]なし
    '[機能]
    '　コントロールの左上にInsetで合わせる

    Public Shared Sub subAlignCtlTopLeftward(ByRef ctlBase As Object, ByRef ctlObject As Control, _
                                             ByVal intInset As Integer)

        With ctlObject
            .Top = ctlBase.Top
            ' Same top as the base, with the right edge intInset pixels before the base's left
            ' edge: base Left 300, object width 80 and inset 6 give Left 214.
            .Left = ctlBase.Left - .Width - intInset  '左位置を設定
        End With
    End Sub

    Public Shared Sub subAlignCtlBottomRightward(ByRef ctlBase As Object, ByRef ctlObject As Control, _
                                                 ByVal intInset As Integer)
        With ctlObject
            ' Aligns the bottom edges (Top = base bottom - own Height) and places the object
            ' intInset pixels to the right of the base.
            .Top = ctlBase.Top + ctlBase.Height - .Height
            .Left = ctlBase.Left + ctlBase.Width + intInset
        End With
    End Sub

    Public Shared Sub subAlignCtlBottomLeftward(ByRef ctlBase As Object, ByRef ctlObject As Control, _
                                    ByVal intInset As Integer)
        With ctlObject
            .Top = ctlBase.Top + ctlBase.Height - .Height
            ' Bottom edges are aligned as above, and the object is placed intInset pixels to the
            ' left of the base.
            .Left = ctlBase.Left - (.Width + intInset)
        End With
    End Sub
    '機能説明：コントロールを左上・左下・右上に合わせる
    '[機能]
    '[戻り値]
    '　　COK　　 - 正常終了
    '　　CNG　　 - 異常終了
    '[引数]
    ' ctlBase       As Object   - (I)基準コントロール
    ' objCtl        As Control  - (I)位置を合わせたいコントロール
    Public Shared Sub subAlignCtlTopRight(ByRef ctlTopBase As Control, _
                                           ByRef ctlRightBase As Control, _
                                           ByRef ctlObject As Control, _
                                           Optional ByVal sngVInset As Single = 0, _
                                           Optional ByVal sngHInset As Single = 0)

        With ctlObject
            ' The right edge follows ctlRightBase's right edge plus sngHInset and the top follows
            ' ctlTopBase plus sngVInset; the two bases may be different controls.
            .Left = ctlRightBase.Left + ctlRightBase.Width - .Width + sngHInset
            .Top = ctlTopBase.Top + sngVInset
        End With
    End Sub

    '機能説明：コントロールを左上・左下・右上に合わせる
    '[機能]
    '[戻り値]
    '　　COK　　 - 正常終了
    '　　CNG　　 - 異常終了
    '[引数]
    ' ctlBase       As Object  - (I)基準コントロール
    ' objCtl        As Control - (I)位置を合わせたいコントロール
    Public Shared Sub subAlignCtlRight(ByRef ctlRightBase As Control, _
                                           ByRef ctlObject As Control)
        With ctlObject
            ' Only the width changes: Left stays, and the right edge is stretched or shrunk to
            ' ctlRightBase's right edge.
            .Width = (ctlRightBase.Left + ctlRightBase.Width) - .Left
        End With

    End Sub

    Public Shared Sub subAlignCtlRightBottom(ByRef ctlRightBase As Control, _
                                             ByRef ctlBottomBase As Control, _
                                             ByRef ctlObject As Control)
        With ctlObject
            ' Aligns the right edge and the bottom edge to two possibly different bases, with the
            ' size unchanged.
            .Left = ctlRightBase.Left + ctlRightBase.Width - .Width
            .Top = ctlBottomBase.Top + ctlBottomBase.Height - .Height
        End With

    End Sub

    Public Shared Sub subAlignCtlArrayCenterRightward(ByRef ctlBase As Object, _
                                                       ByRef ctlObject() As Control, _
                                                       ByVal intVInset As Integer, ByVal intHInset As Integer)
        Dim intGrpBottom As Integer, intGrpCenter As Integer
        Dim intCount As Integer, intCountRight As Integer, intCtlCount As Integer
        Dim intGrpWidth As Integer
        With ctlBase
            ' The row is centred under ctlBase: base Left 0, Width 400, Top 10 and Height 30 give
            ' a bottom of 40 and a centre of 200.
            intGrpBottom = .Top + .Height
            intGrpCenter = .Left + .Width / 2
        End With
        intCtlCount = UBound(ctlObject) + 1
        For intCount = 0 To UBound(ctlObject)
            intGrpWidth = intGrpWidth + ctlObject(intCount).Width
        Next intCount
        intGrpWidth = intGrpWidth + (intCtlCount - 1) * intHInset
        ' The group width is the sum of the widths plus one gap between each pair: two controls 80
        ' wide with intHInset 10 give 170, so the first starts at 200 - 85 = 115 and the second at
        ' 205, spanning 115 to 285 around 200. The array must hold at least one control, since
        ' element 0 is used unconditionally.
        intCountRight = intGrpCenter - intGrpWidth / 2
        ctlObject(0).Left = intCountRight
        ctlObject(0).Top = intGrpBottom + intVInset
        For intCount = 1 To UBound(ctlObject)
            ' Each following control is vertically centred on its predecessor, so with equal
            ' heights they all share the first control's Top, intVInset below the base.
            alignHCenterRightward(ctlObject(intCount - 1), ctlObject(intCount), intHInset)
        Next intCount
    End Sub

    Public Shared Sub subAlignCtlArrayLeftDownward(ByRef ctlBase As Object, ByRef ctlObject() As Control, _
                                                     ByVal intVInset As Integer)
        ' The first control goes below the base and each next one below its predecessor, all
        ' left-aligned with the base and separated by intVInset; ctlObject must not be empty.
        alignLeftDownward(ctlBase, ctlObject(0), intVInset)
        For intCount As Integer = 0 To UBound(ctlObject) - 1
            alignLeftDownward(ctlObject(intCount), ctlObject(intCount + 1), intVInset)
        Next intCount
    End Sub

    Public Shared Sub subAlignCtlArrayTopRightward(ByRef ctlBase As Object, ByRef ctlObject() As Control, ByVal intHInset As Integer)
        Dim intCount As Integer
        ' Builds a row to the right of the base with gaps of intHInset, each control sharing the
        ' top of the one before it. ctlBase is passed to a Control parameter here, so it must be a
        ' Control at run time.
        alignTopRightward(ctlBase, ctlObject(0), intHInset)
        For intCount = 0 To UBound(ctlObject) - 1
            alignTopRightward(ctlObject(intCount), ctlObject(intCount + 1), intHInset)
        Next intCount
    End Sub
    '機能説明：コントロールを左上に合わせる
    '[機能]
    '[戻り値]
    '　　　　　None--InSetは 1Pixel単位
    '[引数]：
    '　ctlBase   As Object  -(I)基準Control
    '　ctlObject As Control -(I)上下に合わせるControl
    '   blnAlignWidth As Boolean=False -(I)幅を合わせる
    Public Shared Sub subAlignCtlLeftUpward(ByRef ctlBase As Object, ByRef ctlObject As Control, ByVal intVInset As Integer, Optional ByVal blnAlignWidth As Boolean = False)
        With ctlObject
            ' Places the object above the base with its bottom intVInset pixels higher, the left
            ' edges aligned and an optional width match; the result is the same as
            ' alignCtlLeftUpward, computed in one step.
            .Top = ctlBase.Top - .Height - intVInset
            .Left = ctlBase.Left
            If blnAlignWidth Then
                .Width = ctlBase.Width
            End If
        End With
    End Sub

    ' <param name="ctlBase">基準コントロール</param>
    ' <param name="ctlObject">中央に配置するコントロールの配列</param>
    ' <param name="intHInset">コントロール間の間隔</param>
    ' <remarks>ctlBaseの中央にctlObject群の合計幅を中央に配置する</remarks>
    Public Shared Sub subAdjustCenterInContainer(ByRef ctlBase As Object, ByRef ctlObject() As Control, ByVal intHInset As Integer)
        Dim intGrpBottom As Integer, intGrpCenter As Integer
        Dim intCount As Integer, intCountRight As Integer, intCtlCount As Integer
        Dim intGrpWidth As Integer

        With ctlBase
            ' Unlike subAlignCtlArrayCenterRightward, the centre comes from the base's own Width
            ' and Height, not its Left and Top, so the results are coordinates inside ctlBase and
            ' suit its children. A 400 by 60 panel with two buttons 80 wide and 30 high and a gap
            ' of 10 gives the first button Left 115 and Top 30 - 15 = 15.
            intGrpBottom = .Height / 2
            intGrpCenter = .Width / 2
        End With

        intCtlCount = UBound(ctlObject) + 1
        For intCount = 0 To UBound(ctlObject)
            intGrpWidth = intGrpWidth + ctlObject(intCount).Width
        Next intCount

        intGrpWidth = intGrpWidth + (intCtlCount - 1) * intHInset
        intCountRight = intGrpCenter - intGrpWidth / 2
        ctlObject(0).Left = intCountRight
        ctlObject(0).Top = intGrpBottom - ctlObject(0).Height / 2
        For intCount = 1 To UBound(ctlObject)
            alignHCenterRightward(ctlObject(intCount - 1), ctlObject(intCount), intHInset)
        Next intCount
    End Sub

    '   機能説明：上位コントロールに右端で合わせる
    '[機能]
    '[戻り値]
    '　　COK　　 - 正常終了
    '　　CNG　　 - 異常終了
    '[引数]
    '　ctlBase       As Object  - (I)基準コントロール
    '　objCtl        As Control - (I)位置を合わせたいコントロール
    Public Shared Sub subAdjustRightInContainer(ByRef ctlBaseContainer As Object, ByRef ctlObject As Control, ByVal sngHInset As Single)
        With ctlObject
            ' Stretches the width so the right edge sits sngHInset inside the container's outer
            ' width, keeping Left: container width 500, Left 20 and inset 10 give Width 470.
            .Width = ctlBaseContainer.Width - .Left - sngHInset
        End With
    End Sub

    '機能説明：コントロールの位置を設定する
    '[機能]
    '[戻り値]
    '　　COK　　 - 正常終了
    '　　CNG　　 - 異常終了
    '[引数]
    ' ctlContainer  As Object  - (I)親コントロール
    ' objCtl        As Control - (I)位置を合わせたいコントロール
    ' intHInset     As Integer - (I)横間隔
    ' intVInset     As Integer - (I)縦間隔
    Public Shared Sub subSetCtlPos(ByRef ctlContainer As Object, _
                                     ByRef ctlObject As Control, _
                                     ByVal intHInset As Integer, _
                                     ByVal intVInset As Integer)
    End Sub
    '機能説明：コントロール配列の位置を設定する
    '[機能]
    '[戻り値]
    '　　COK　　 - 正常終了
    '　　CNG　　 - 異常終了
    '[引数]
    '　ctlArray    As Control()    - (I)位置を合わせたいコントロール
    '　intHInset   As Integer      - (I)横間隔
    '　intVInset   As Integer      - (I)縦間隔
    '　intInset    As Integer      - (I)コントロール間隔
    '　intRows     As Integer      - (I)横にコントロールの数
    '　intFromIdx  As Integer      - (I)開始インデックス（オプション）
    '　intToIdx    As Integer      - (I)終了インデックス（オプション）
    Public Shared Sub subSetCtlArrayPos(ByRef ctlContainer As Control, _
                                       ByRef ctlArray() As Control, _
                                       ByVal intHInset As Integer, _
                                       ByVal intVInset As Integer, _
                                       ByVal intInset As Integer, _
                                       ByVal intRows As Integer, _
                                       Optional ByVal intFromIdx As Integer = -1, _
                                       Optional ByVal intToIdx As Integer = -1)
    End Sub

    Public Shared Sub subSetContainerSize(ByRef ctlContainer As Object, _
                                    ByRef ctlBottom As Control, _
                                    ByRef ctlRight As Control, _
                                    ByVal intHInset As Integer, _
                                    ByVal intVInset As Integer)
        With ctlContainer
            ' Sizes the container to enclose its bottom-most and right-most controls plus the
            ' insets: ctlBottom at Top 200 with Height 30 and intVInset 10 gives Height 240.
            .Height = ctlBottom.Top + ctlBottom.Height + intVInset
            .Width = ctlRight.Left + ctlRight.Width + intHInset
            ' For a Form, the fixed additions are applied after the enclosing size is computed;
            ' other container types get the exact sum.
            If TypeOf ctlContainer Is Form Then
                'UpperPane の高さサイズを補正
                .Height = .Height + 400
                .Width = .Width + 100
                'Form のクライアントサイズになる為、補正を行う
            End If
        End With
    End Sub


    Public Shared Sub subSetFrameWidth(ByRef ctlContainer As Object, _
                                    ByRef ctlFrame As Control, _
                                    ByVal intHInset As Integer, _
                                    Optional ByVal sngHeight As Single = -1)
        With ctlFrame
            If sngHeight > 0 Then
                .Height = sngHeight
            End If
            ' The frame is made intHInset narrower than the container on each side: container
            ' width 600 and inset 12 give 576. A height of zero or less, including the -1 default,
            ' leaves Height alone.
            .Width = ctlContainer.Width - (2 * intHInset)
        End With
    End Sub


    '機能説明：コントロールの表示非表示を設定する
    '[機能]
    '[戻り値]
    '　　COK　　 - 正常終了
    '　　CNG　　 - 異常終了
    '[引数]
    ' ctlObject     As Control - (I)位置を合わせたいコントロール
    ' blnVisible    As Boolean - (I)True:表示　/　False:非表示
    Public Shared Sub subSetCtlVisible(ByRef ctlObject As Control, ByVal blnVisible As Boolean)
        ctlObject.Visible = blnVisible
    End Sub

    '機能説明:コントロールの表示非表示を設定する
    '   :戻り値：なし
    '引数:   ctlArray 表示非表示(I)を調整したいコントロールの配列
    '   :   blnVisible   表示・非表示(I)
    '   :   intFromIdx   配列の対象開始番号
    '                intToIdx     配列の対象終了番号
    Public Shared Sub subSetCtlArrayVisible(ByRef ctlArray() As Control, ByVal blnVisible As Boolean, Optional ByVal intFromIdx As Integer = -1, Optional ByVal intToIdx As Integer = -1)
    End Sub
    Public Shared Sub subSetCtlArrayTabIndex(ByRef ctlArray() As Control, Optional ByVal intFirstIdx As Integer = 0)
        Dim intCount As Integer, intSeq As Integer
        intSeq = 0
        ' Numbers the controls in array order starting at intFirstIdx. An element whose assignment
        ' fails, such as a Nothing entry, does not use up a number: [a, Nothing, b] with
        ' intFirstIdx 5 gives a 5 and b 6.
        For intCount = LBound(ctlArray) To UBound(ctlArray)
            On Error Resume Next
            ctlArray(intCount).TabIndex = (intFirstIdx + intSeq)
            If Err.Number = 0 Then
                intSeq = intSeq + 1
            End If
            ' On Error GoTo 0 turns the local handler off again after each element, so only the
            ' TabIndex assignment is guarded.
            On Error GoTo 0
        Next intCount

    End Sub

    ' <param name="ctlArray">コントロールの配列</param>
    ' <param name="intIdxBold">太字にするコントロールのIdx</param>
    Public Shared Sub subSetCtlArrayFontBold(ByRef ctlArray() As Control, _
                                              ByVal intIdxBold As Integer)
    End Sub

#End Region

#Region " 標準処理 "

    '機能説明：カンマ編集を行う
    '[機能]
    '[戻り値]
    'None
    '[引数]
    '　ctlText       As TextBox  -(I)テキスト
    '　intPrmIntLen  As Integer  -(I)整数部サイズ
    '　intPrmDecLen  As Integer  -(I)小数部サイズ
    '　blnPrmEditComma As Boolean -(I)カンマを編集するか否か
    Public Shared Sub subCtlEditComma(ByVal ctlText As TextBox, _
                       ByVal intPrmIntLen As Integer, _
                       ByVal intPrmDecLen As Integer, _
                       ByVal blnPrmEditComma As Boolean, _
                       ByVal blnSelect As Boolean)
        Dim intLenRtn As Integer  '最大長
        Dim strText As String   'テキスト値

        On Error GoTo extErr

        strText = ctlText.Text
        ' The return value of clsCmnString.intEditComma becomes the box's maximum length when
        ' commas are edited, and strText is written back to the box afterwards.
        intLenRtn = clsCmnString.intEditComma(strText, intPrmIntLen, intPrmDecLen, blnPrmEditComma)
        'テキストの設定
        With ctlText
            If blnPrmEditComma Then
                .MaxLength = intLenRtn
            Else
                ' Without comma editing, the limit is the number of integer digits, plus one place
                ' for the decimal point and the decimal digits when there are any: 7 integer and 2
                ' decimal digits give 10.
                .MaxLength = intPrmIntLen
                If intPrmDecLen > 0 Then
                    .MaxLength = .MaxLength + 1 + intPrmDecLen
                End If
            End If
            .Text = strText
        End With
        ' The selection is applied last, after the new text is in place, so selecting everything
        ' covers the edited value.
        subSetTextSelect(ctlText, blnSelect)
extEnd:
        On Error Resume Next
        Exit Sub
extErr:
        MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "subCtlEditComma in clsCmnControl")
        Resume extEnd
    End Sub

    '機能説明：改行コードを置換する
    '[機能]
    '[戻り値]
    'String
    '[引数]
    '　ctlPrmObject  As Control    -(I)コントロール
    '　strPrmItem  As String       -(I)対象の文字列
    Public Shared Function strCMReplaceCrLf(ByVal ctlPrmObject As Control, ByVal strPrmItem As String) As String
        Return ""
    End Function

#End Region

#Region " コンボボックス管理 "

    '機能説明：選択されている項目を取得する
    '[機能]
    '[戻り値]
    '   選択されていた位置。取得できなかった場合は-1
    '[引数]
    '　ctlPrmCmbBox   As ComboBox    -(I)コントロール
    '　strPrmText     As String      -(I)値
    Public Shared Function intCMGetSelectedTextCmbBox(ByVal ctlPrmCmbBox As ComboBox, _
                                      ByRef strPrmText As String) As Integer
        On Error GoTo extErr
        ' SelectedIndex is the result, -1 when nothing is chosen; strPrmText is written only for a
        ' real selection and otherwise keeps the caller's value. GetItemText returns the displayed
        ' text, honouring DisplayMember.
        intCMGetSelectedTextCmbBox = ctlPrmCmbBox.SelectedIndex
        If intCMGetSelectedTextCmbBox >= 0 Then strPrmText = ctlPrmCmbBox.GetItemText(ctlPrmCmbBox.SelectedItem)

extEnd:
        On Error Resume Next
        Exit Function

extErr:
        MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "intCMGetSelectedTextCmbBox in clsCmnControl")
        Resume extEnd
    End Function


    '機能説明：コンボボックスの指定されたテキストを選択する
    '[機能]
    '[戻り値]
    '[引数]
    '　　ctlPrmCmbBox   As ComboBox   -(I)コントロール
    '　　strPrmText     As String     -(I)設定するテキスト
    Public Shared Function intCMSelectTextCmbBox(ByVal ctlPrmCmbBox As ComboBox, _
                                ByVal strPrmText As String) As Integer
        On Error Resume Next
        ' FindStringExact ignores case and returns -1 when no item matches; assigning -1 clears
        ' the selection, and the index read back afterwards is returned.
        ctlPrmCmbBox.SelectedIndex = ctlPrmCmbBox.FindStringExact(strPrmText)
        intCMSelectTextCmbBox = ctlPrmCmbBox.SelectedIndex
        If Err.Number Then
            MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "intCMSelectTextCmbBox in clsCmnControl")
        End If

    End Function

    '機能説明：コントロールの有効/無効を設定する
    '[機能]
    '[戻り値]
    'None
    '[引数]
    '　　ctlPrmObject   As Control          -(I)コントロール
    '　　blnPrmEnable   As Boolean          -(I)コントロールの有効/無効
    '　　blnPrmClear     As Boolean          -(I)入力値クリア時はTrue
    '　　lblPrmNecessary As Label            -(I)必須ラベル
    Public Shared Sub subCMSetCtlEnable(ByVal ctlPrmObject As Control, _
                         ByVal blnPrmEnable As Boolean, _
                         Optional ByVal blnPrmClear As Boolean = False, _
                         Optional ByRef lblPrmNecessary As Label = Nothing, _
                         Optional ByVal lngEnableColor As Long = BG_ENABLE_COLOR_GL)

        On Error Resume Next
        If Err.Number Then
            MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "subCMSetCtlEnable in clsCmnControl")
        End If

    End Sub

    '機能説明：チェックボックス　使用可能・不可設定
    '[機能]
    '[戻り値]
    '[引数]
    '　　objPrmCheckBox  As CheckBox         -(I)チェックボックス
    '　　blnPrmEnable    As Boolean          -(I)コントロールの有効/無効
    '　　objPrmNecessary  As Control          -(I)必須・指定オプション対応コントロール
    '　　intPrmValue     As Integer          -(I)元オプションボタンの値
    Public Shared Sub subCMSetCheckBoxEnable(ByVal ctlPrmCheckBox As CheckBox, _
                                  ByVal blnPrmEnable As Boolean, _
                                  Optional ByRef ctlPrmNecessary As Control = Nothing, _
                                  Optional ByVal intPrmValue As Integer = 2)
        On Error Resume Next
        If Err.Number Then
            MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "subCMSetCheckBoxEnable in clsCmnControl")
        End If
    End Sub

#End Region

#Region " ListBox管理 "

    '機能説明：対象のValueを持つ項目が存在するかどうかをチェックする
    '[機能]
    '[戻り値]
    '   Ture  ->存在する
    '   False ->存在しない
    '[引数]
    '　objList_P   As ListBox  -(I)変更するコントロールのオブジェクト
    '　strValue_P  As String   -(I)対象の値
    Public Shared Function blnListIsExistGl(ByRef objList_P As ListBox, _
                                 ByVal strValue_P As String) As Boolean
        On Error Resume Next
        ' Contains compares the stored items with Equals, so a string matches only items equal to
        ' that string, not items that merely display it.
        blnListIsExistGl = objList_P.Items.Contains(strValue_P)

        If Err.Number Then
            MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "blnListIsExistGl in clsCmnControl")
        End If

    End Function


    '機能説明：リストに新しい要素を加える
    '[機能]
    '[戻り値]
    '[引数]
    '　objList_P         As ListBox  -(I)変更するコントロールのオブジェクト
    '　strValue_P        As String   -(I)追加する値
    '　blnExceptExist_P  As Boolean  -(I)True:重複チェックを行わない
    Public Shared Sub subListAddGl(ByRef objList_P As ListBox, _
                        ByVal strValue_P As String, _
                        ByVal blnExceptExist_P As Boolean)

        On Error Resume Next
        ' OrElse skips the existence check when blnExceptExist_P is True, which allows duplicates;
        ' otherwise the value is added only if no equal item exists.
        If blnExceptExist_P OrElse Not blnListIsExistGl(objList_P, strValue_P) Then objList_P.Items.Add(strValue_P)
        If Err.Number Then
            MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "subListAddGl in clsCmnControl")
        End If

    End Sub

    '機能説明：リストの要素を一つ削除する
    '[機能]
    '[戻り値]
    '[引数]
    '　objList_P         As ListBox  -(I)変更するコントロールのオブジェクト
    '　strValue_P        As String   -(I)削除する値
    Public Shared Sub subListRemoveGl(ByRef objList_P As ListBox, _
                           ByVal strValue_P As String)

        On Error Resume Next
        ' Removes the first item equal to strValue_P; an absent value leaves the list unchanged.
        objList_P.Items.Remove(strValue_P)
        If Err.Number Then
            MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "subListRemoveGl in clsCmnControl")
        End If

    End Sub

    '機能説明：選択されている要素のインデックスを配列で取得する
    '[機能]
    '[戻り値]
    '   選択されていた配列の数。取得できなかった場合は0
    '[引数]
    '　objList_P   As ListBox    -(I)コントロールオブジェクト
    '　lngValue_P  As Long()     -(O)インデックスの配列
    Public Shared Function lngListGetSelIndexGl(ByRef objList_P As Control, _
                                       ByRef lngValue_P() As Long) As Long
        On Error GoTo extErr
        ' A CheckBox ListBox counts its checked items as the selected ones.
        Dim objIdx As IList
        ' CheckedListBox derives from ListBox, so it is tested first; otherwise the ListBox branch
        ' would report highlighted rows instead of checked ones. CheckedIndices also includes
        ' items in the indeterminate state.
        If TypeOf objList_P Is CheckedListBox Then
            objIdx = CType(objList_P, CheckedListBox).CheckedIndices
        Else
            objIdx = CType(objList_P, ListBox).SelectedIndices
        End If
        ' ReDim with Count - 1 gives an empty array when nothing is selected, so callers can loop
        ' over the result without a Nothing check; the return value equals the array length.
        ReDim lngValue_P(objIdx.Count - 1)
        For i As Integer = 0 To objIdx.Count - 1
            lngValue_P(i) = objIdx(i)
        Next
        lngListGetSelIndexGl = objIdx.Count

extEnd:
        On Error Resume Next
        Exit Function

extErr:
        MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "lngListGetSelIndexGl in clsCmnControl")
        Resume extEnd
    End Function

    '機能説明：選択されている要素を配列で取得する
    '[機能]
    '[戻り値]
    '   選択されている要素数。取得できなかった場合は0
    '[引数]
    '　objList_P   As ListBox    -(I)コントロールオブジェクト
    '　strValue_P  As String()   -(O)値の配列
    Public Shared Function lngListGetSelectedGl(ByRef objList_P As Control, _
                                       ByRef strValue_P() As String) As Long
        On Error GoTo extErr
        Dim objItems As IList
        If TypeOf objList_P Is CheckedListBox Then
            objItems = CType(objList_P, CheckedListBox).CheckedItems
        Else
            objItems = CType(objList_P, ListBox).SelectedItems
        End If
        ReDim strValue_P(objItems.Count - 1)
        For i As Integer = 0 To objItems.Count - 1
            ' The cast to ListBox also succeeds for a CheckedListBox, and GetItemText converts
            ' each item to its displayed text.
            strValue_P(i) = CType(objList_P, ListBox).GetItemText(objItems(i))
        Next
        lngListGetSelectedGl = objItems.Count

extEnd:
        On Error Resume Next
        Exit Function

extErr:
        MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "lngListGetSelectedGl in clsCmnControl")
        Resume extEnd
    End Function

    '機能説明：選択されている要素数を取得する
    '[機能]
    '[戻り値]
    '   選択されている要素数を返します
    '[引数]
    '　objList_P   As ListBox   -(I)コントロールオブジェクト
    Public Shared Function lngListGetSelCountGl(ByRef objList_P As Control) As Long
        On Error GoTo extErr
        Dim lngIdx() As Long = Nothing
        ' Reuses the index lookup and discards the array, so the count follows the same
        ' checked-versus-selected rule.
        lngListGetSelCountGl = lngListGetSelIndexGl(objList_P, lngIdx)

extEnd:
        On Error Resume Next
        Exit Function

extErr:
        MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "lngListGetSelCountGl in clsCmnControl")
        Resume extEnd
    End Function


    '機能説明：リスト(CheckBox ListBox)の全ての項目を選択する
    '[機能]
    '[戻り値]
    '[引数]
    '　objList_P   As ListBox    -(I)コントロールオブジェクト
    Public Shared Sub subListAllSelectGl(ByRef objList_P As Control)
        On Error GoTo Exit1
        ' Items of a checked list are checked one by one; a plain ListBox selects each row with
        ' SetSelected, whose effect depends on its SelectionMode.
        For i As Integer = 0 To CType(objList_P, ListBox).Items.Count - 1
            If TypeOf objList_P Is CheckedListBox Then
                CType(objList_P, CheckedListBox).SetItemChecked(i, True)
            Else
                CType(objList_P, ListBox).SetSelected(i, True)
            End If
        Next
Exit1:

        On Error Resume Next
        If Err.Number Then
            MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "subListAllSelect in clsCmnControl")
        End If

    End Sub

    '機能説明：リスト(CheckBox ListBox)の全ての項目をクリアする
    '[機能]
    '[戻り値]
    '[引数]
    '　objList_P   As ListBox    -(I)コントロールオブジェクト
    Public Shared Sub subListClearSelectGl(ByRef objList_P As Control)
        On Error GoTo Exit1
        ' Checked state and selection are separate in a CheckedListBox, so items are unchecked
        ' first, and ClearSelected then removes the highlight in either kind of list.
        For i As Integer = 0 To CType(objList_P, ListBox).Items.Count - 1
            If TypeOf objList_P Is CheckedListBox Then
                CType(objList_P, CheckedListBox).SetItemChecked(i, False)
            End If
        Next
        CType(objList_P, ListBox).ClearSelected()
Exit1:

        On Error Resume Next
        If Err.Number Then
            MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "subListClearSelect in clsCmnControl")
        End If

    End Sub

#End Region

#Region " ボタン控え "

    '機能説明：フォントの太字を設定する
    '[機能]
    '[戻り値]
    '[引数]
    '　　objFormP       As Form         -(I)対象のフォーム
    '　　objCmdP        As CommandButton- (I)コマンドボタンCaption
    Public Shared Sub subCmdSetFontBold(ByRef objFormP As Form, _
                         ByRef objCmdP As Button)
        On Error Resume Next
        If Err.Number Then
            MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "subCmdSetFontBold in clsCmnControl")
        End If
    End Sub

#End Region

#Region " TextBox "

    '機能説明：指定された長さに達した場合フォーカスを変更する
    '[機能]
    '[戻り値]
    '[引数]
    '　　objTextBoxP    As TextBox   -(I)対象のテキストボックス
    '　　lngLimitLenP   As Long      -(I)指定の長さ
    '　　objCtlP        As Control   -(I)移動先のコントロール（オプション）
    Public Shared Sub subTxtMoveFocusOnLength(ByRef objTextBoxP As TextBox, _
                               ByVal lngLimitLenP As Long, _
                               Optional ByRef objCtlP As Control = Nothing)

        On Error Resume Next
        If Err.Number Then
            MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "subTxtMoveFocusOnLength in clsCmnControl")
        End If

    End Sub

    '機能説明：フォーカス取得時に全文を選択状態にする
    '[機能]
    '[戻り値]
    '[引数]
    '　　objTextBoxP    As TextBox   -(I)対象のテキストボックス
    Public Shared Sub subTxtSelectAll(ByRef objTextBoxP As TextBox)

        On Error GoTo extErr

extEnd:
        On Error Resume Next
        Exit Sub

extErr:
        MsgBox(Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "subCmdSetFontBold in clsCmnControl")
        Resume extEnd
    End Sub

#End Region

#Region " enum "

    '列挙体定義
    Public Enum ALIGN_VMethod
        ''' <summary>
        ''' The implicit values are 0, 1 and 2, and VRight is set to 4; ALIGN_HMethod below repeats
        ''' that pattern, while SIZE_Method runs from 0 to 2.
        ''' </summary>
        VNone
        VLeft
        VCenter
        VRight = 4
    End Enum

    '列挙体定義
    'ALIGN_HMethod      : コントロールの左右位置補正方法
    Public Enum ALIGN_HMethod
        HNone
        HTop
        HCenter
        HBottom = 4
    End Enum


    '列挙体定義
    'SIZE_Method      :コントロールの縦横サイズ補正方法
    Public Enum SIZE_Method
        SNone
        SWidth
        SHeight
    End Enum
#End Region


End Class
