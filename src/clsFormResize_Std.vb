' Keeps a form's controls proportional to its client area. A snapshot structure records the form's
' client size and, for every nested control, its bounds and a copy of its font. On each size
' change it scales those recorded values by the ratio of the current client size to the recorded
' one. The outer class holds three snapshots (initial, dynamic, run-time) and hooks the form's
' SizeChanged or ResizeEnd event. m_setFormSize_Initial must run once the form is laid out, before
' any resizing is expected.
Option Explicit On
Option Strict On

Imports VB = Microsoft.VisualBasic

''' <summary>
''' Classe para resize de formulário baseado no ClientSize do Form Runtime
''' </summary>
Public Class clsFormResize_Std

    Private Const CS_CLASS_NAME As String = "clsFormResize_Std"

    ''' <summary>
    ''' Estrutura básica de acordo com o Initial ClientSize
    ''' </summary>
    Private Structure STC_CONTROL_RESIZE

        ''' <summary>
        ''' Form whose current ClientSize is divided by the recorded size to get the scale ratios.
        ''' </summary>
        Dim m_objForm As Form


        ''' <summary>
        ''' Recorded client height; it is the divisor for vertical ratios, so it should be nonzero
        ''' when the snapshot is taken.
        ''' </summary>
        Dim m_intForm_ClientHeight As Integer

        ''' <summary>
        ''' Largura do cliente
        ''' </summary>
        Dim m_intForm_ClientWidth As Integer

        ''' <summary>
        ''' These six arrays are parallel: index i in each one refers to the same control.
        ''' </summary>
        Dim m_objCtrl() As Control
        Dim m_intLft() As Integer
        Dim m_intTop() As Integer
        Dim m_intWdt() As Integer
        Dim m_intHgt() As Integer
        Dim m_objFont() As Font


        ''' <summary>
        ''' New
        ''' </summary>
        Public Sub New(ByVal objForm As Form)
            m_getBounds_Font(objForm)
        End Sub

        ''' <summary>
        ''' Copiar elementos de outra Struct
        ''' </summary>
        Public Sub New(ByVal stcOther As STC_CONTROL_RESIZE)
            m_Copy(stcOther)
        End Sub

        ''' <summary>
        ''' Buscar posição dos elementos do Form para manter tamanho proporcional
        ''' </summary>
        Private Sub m_getBounds_Font(ByVal objForm As Form)
            m_objForm = objForm
            m_intForm_ClientWidth = objForm.ClientSize.Width
            m_intForm_ClientHeight = objForm.ClientSize.Height

            Dim i As Integer
            Dim objArrCtrl As ObjArray

            objArrCtrl = New ObjArray(200, 50)
            objArrCtrl = New ObjArray(200, 50)
            ' Fills the list depth-first: each child is added before its own children, so a
            ' container comes before its contents.
            m_getAllControls(m_objForm, objArrCtrl)

            Dim objArr(objArrCtrl.length - 1) As Control
            Dim objCtrl As Control
            Dim j As Integer
            i = 0

            For j = 0 To objArrCtrl.length - 1
                objCtrl = CType(objArrCtrl.getAt(j), Control)
                Try
                    i = i + 1
                    objArr(j) = objCtrl
                Catch ex As Exception
                    Dim i2 As Integer = 0
                End Try
            Next j
            ' Trims the array to the number of entries copied; a form with no controls gives empty
            ' arrays, and later resizes then touch nothing.
            ReDim Preserve objArr(i - 1)

            ReDim Me.m_objCtrl(objArr.Length - 1)
            ReDim Me.m_intLft(objArr.Length - 1)
            ReDim Me.m_intTop(objArr.Length - 1)
            ReDim Me.m_intWdt(objArr.Length - 1)
            ReDim Me.m_intHgt(objArr.Length - 1)
            ReDim Me.m_objFont(objArr.Length - 1)

            Dim objC As Control
            For i = 0 To objArr.Length - 1
                Me.m_objCtrl(i) = objArr(i)
                objC = objArr(i)
                Me.m_intLft(i) = objC.Left
                Me.m_intTop(i) = objC.Top
                Me.m_intWdt(i) = objC.Width
                Me.m_intHgt(i) = objC.Height

                If Not IsNothing(objC.Font) Then
                    ' A separate Font is kept so later font changes on the control do not alter
                    ' the baseline used for scaling.
                    Me.m_objFont(i) = New Font(objC.Font.FontFamily,
                                               objC.Font.Size,
                                               objC.Font.Style)
                End If
            Next i
        End Sub

        ''' <summary>
        ''' Copia elementos da estrutura para a atual
        ''' </summary>
        Public Sub m_Copy(ByVal stcOther As STC_CONTROL_RESIZE)
            ' Arrays are assigned by reference, so both snapshots share the same recorded bounds
            ' and fonts.
            m_objForm = stcOther.m_objForm

            m_intForm_ClientHeight = stcOther.m_intForm_ClientHeight
            m_intForm_ClientWidth = stcOther.m_intForm_ClientWidth

            Me.m_objCtrl = stcOther.m_objCtrl

            Me.m_intLft = stcOther.m_intLft
            Me.m_intTop = stcOther.m_intTop
            Me.m_intWdt = stcOther.m_intWdt
            Me.m_intHgt = stcOther.m_intHgt

            Me.m_objFont = stcOther.m_objFont

            Dim size_tmp As Size

            size_tmp = New Size(m_intForm_ClientWidth, m_intForm_ClientHeight)
            ' Setting ClientSize back to the recorded size raises SizeChanged when the size
            ' differs. If this structure is the hooked run-time snapshot, the handler then scales
            ' with ratio 1.0 and restores the recorded bounds and fonts.
            Me.m_objForm.ClientSize = size_tmp
        End Sub

        ''' <summary>
        ''' Ajustar posição e tamanho dos elementos do Form para manter o tamanho proporcional
        ''' </summary>
        Public Sub m_setBounds_Font()
            Dim dbl_wdt_percent As Double
            Dim dbl_hgt_percent As Double
            Dim dbl_font_percent As Double

            ' Example: recorded 400x300, current 800x450 gives width ratio 2.0, height ratio 1.5,
            ' and font ratio 1.5, the smaller of the two.
            dbl_wdt_percent = Me.m_objForm.ClientSize.Width / Me.m_intForm_ClientWidth

            dbl_hgt_percent = Me.m_objForm.ClientSize.Height / Me.m_intForm_ClientHeight

            dbl_font_percent = System.Math.Min(dbl_wdt_percent, dbl_hgt_percent)

            ' A zero or negative ratio, such as a minimized or collapsed client area, leaves the
            ' controls untouched.
            If (dbl_wdt_percent <= 0 Or dbl_hgt_percent <= 0) Then
                Return
            End If

            Dim i As Integer
            Dim objC As Control

            ' Each value is scaled from the recorded original, not the current one, so repeated
            ' resizes do not build up rounding drift. CInt rounds halves to even, so 2.5 becomes
            ' 2.
            For i = 0 To Me.m_objCtrl.Length - 1
                objC = Me.m_objCtrl(i)

                objC.Left = CInt(Me.m_intLft(i) * dbl_wdt_percent)
                objC.Top = CInt(Me.m_intTop(i) * dbl_hgt_percent)
                objC.Width = CInt(Me.m_intWdt(i) * dbl_wdt_percent)
                objC.Height = CInt(Me.m_intHgt(i) * dbl_hgt_percent)

                If Not IsNothing(Me.m_objFont(i)) Then
                    ' Example: a recorded 8pt font at font ratio 1.5 becomes 12pt; style and
                    ' family are kept.
                    objC.Font = New Font(Me.m_objFont(i).FontFamily,
                                         CSng(Me.m_objFont(i).Size * dbl_font_percent),
                                         Me.m_objFont(i).Style)
                End If
            Next i
        End Sub

        ''' <summary>
        ''' Sub p/ buscar todos os controles do Form
        ''' </summary>
        ''' <param name="objCtrl">Control</param>
        ''' <param name="objArray">Lista de Controls</param>
        Private Sub m_getAllControls(ByVal objCtrl As Control, ByVal objArray As ObjArray)
            Dim objCtrlIn As Control
            Dim objCur As Control

            ' Any exception ends the walk at this level silently, so the list may hold only the
            ' controls gathered up to that point.
            Try
                objCur = objCtrl
                If objCur.Controls.Count > 0 Then
                    For Each objCtrlIn In objCur.Controls
                        objArray.add(objCtrlIn)
                        m_getAllControls(objCtrlIn, objArray)
                    Next objCtrlIn
                End If
            Catch ex As Exception

            End Try
        End Sub
    End Structure

    ''' <summary>
    ''' Growable object list. It keeps at least MIN_EMPTY free slots by growing MAX_EMPTY slots
    ''' beyond the current count.
    ''' </summary>
    Private Class ObjArray
        Private Const CS_CLASS_NAME As String = "ObjArray"

        Private MAX_EMPTY As Integer
        Private MIN_EMPTY As Integer

        Private m_arr() As Object
        Private m_Cnt As Integer
        Private m_CurrIdx As Integer

        Public Sub New(Optional ByVal intMaxEmpty As Integer = 200,
                       Optional ByVal intMinEmpty As Integer = 50)
            MAX_EMPTY = intMaxEmpty
            MIN_EMPTY = intMinEmpty

            ' Starts with MAX_EMPTY slots and no items.
            ReDim Me.m_arr(MAX_EMPTY - 1)
            Me.m_Cnt = 0

            Me.m_CurrIdx = -1
        End Sub


        Public Function length() As Integer
            Return Me.m_Cnt
        End Function

        Public Sub add(ByVal obj As Object)
            Dim i_AvailableEmpty As Integer

            ' --- INIT

            i_AvailableEmpty = Me.m_arr.Length - Me.m_Cnt - 1

            ' --- INIT

            ' --- REALOCAR

            If i_AvailableEmpty <= Me.MIN_EMPTY Then
                ' Example with 200 slots and 149 items: 50 free slots is at the minimum, so the
                ' array grows to indices 0..349.
                ReDim Preserve Me.m_arr(Me.m_Cnt + Me.MAX_EMPTY)

            End If

            ' --- REALOCAR

            Me.m_arr(Me.m_Cnt) = obj
            Me.m_Cnt = Me.m_Cnt + 1
        End Sub

        Public Function getAt(ByVal iIdx As Integer) As Object
            ' An index outside 0..count-1 yields Nothing rather than an exception.
            If iIdx >= 0 And iIdx < Me.m_Cnt Then
                Return Me.m_arr(iIdx)
            Else
                Return Nothing
            End If
        End Function
    End Class

    ''' <summary>
    ''' Initial is the baseline taken at setup. Dynamic starts equal to it. RunTime is the snapshot
    ''' the event handlers actually scale from.
    ''' </summary>
    Private m_stcControlResize_Initial As STC_CONTROL_RESIZE
    Private m_stcControlResize_Dynamic As STC_CONTROL_RESIZE
    Private m_stcControlResize_RunTime As STC_CONTROL_RESIZE

    Private m_objForm As Form
    ''' <summary>
    ''' Assigning a form to this WithEvents field attaches the handlers below; assigning Nothing
    ''' detaches them. m_objForm keeps the reference so the form can be hooked again.
    ''' </summary>
    Private WithEvents m_evtForm As Form

    ''' <summary>
    ''' Re-entrancy guard. It is true only while resizing is enabled and no update is in progress.
    ''' </summary>
    Private m_blnAllow_ResizeControls As Boolean
    Private m_blnRun_OnResizeEnd As Boolean

    ''' <summary>
    ''' Only stores settings; no snapshot is taken and no events are hooked until
    ''' m_setFormSize_Initial or a restore method runs.
    ''' </summary>
    Public Sub New(ByVal objForm As Form,
                   Optional ByVal blnRun_OnResizeEnd As Boolean = False)
        Try
            m_blnRun_OnResizeEnd = blnRun_OnResizeEnd
            Me.m_blnAllow_ResizeControls = False

            Me.m_objForm = objForm
        Catch ex As Exception
            MsgBox("!!!!!")
        End Try

    End Sub


    ''' <summary>
    ''' Leaves the form reference Nothing, so the setup methods cannot be used on an instance
    ''' created this way.
    ''' </summary>
    Protected Sub New()

    End Sub


    ''' <summary>
    ''' Records the laid-out form as the baseline for resizing and starts following its size.
    ''' </summary>
    Public Sub m_setFormSize_Initial()
        ' The snapshot is taken first, then the restore hooks the events and applies it as the
        ' run-time state.
        m_stcControlResize_Initial = New STC_CONTROL_RESIZE(m_objForm)
        m_stcControlResize_Dynamic = m_stcControlResize_Initial
        m_restoreFormSize_Initial()
    End Sub


    ''' <summary>
    ''' The flag and event hook are set before m_Copy because m_Copy resizes the form, and that
    ''' resize must reach the SizeChanged handler to put the controls back.
    ''' </summary>
    Public Sub m_restoreFormSize_Initial()
        Me.m_blnAllow_ResizeControls = True

        m_evtForm = m_objForm
        m_stcControlResize_RunTime.m_Copy(m_stcControlResize_Initial)
    End Sub


    ''' <summary>
    ''' Same as the initial restore, but resets the form to the dynamic snapshot's recorded size and
    ''' bounds.
    ''' </summary>
    Public Sub m_restoreFormSize_Dynamic()
        Me.m_blnAllow_ResizeControls = True

        m_evtForm = m_objForm
        m_stcControlResize_RunTime.m_Copy(m_stcControlResize_Dynamic)
    End Sub

    ''' <summary>
    ''' Detaches the event handlers; the controls keep whatever bounds they have at that moment.
    ''' </summary>
    Public Sub m_stopRunningResize()
        Me.m_blnAllow_ResizeControls = False

        Me.m_evtForm = Nothing
    End Sub

    ''' <summary>
    ''' Used when scaling should follow every size change, i.e. when the ResizeEnd option is off.
    ''' </summary>
    Private Sub m_evtForm_SizeChanged(sender As Object, e As EventArgs) Handles m_evtForm.SizeChanged
        Dim objArray_tmp As ObjArray
        Dim i_cnt As Integer

        If Not m_blnRun_OnResizeEnd Then
            ' Checked outside the Try, so a nested call's return does not reach the Finally that
            ' sets the flag again mid-update.
            If Not Me.m_blnAllow_ResizeControls Then
                Return
            End If
            Try
                ' Cleared for the duration of the update so that size events raised by the control
                ' changes return immediately.
                Me.m_blnAllow_ResizeControls = False

                objArray_tmp = New ObjArray(200, 50)

                ' --- GUARDAR VISIBLES

                For i_cnt = 0 To m_stcControlResize_RunTime.m_objCtrl.Length - 1
                    ' Only controls that are visible now are hidden and recorded, so controls that
                    ' were already hidden stay hidden afterwards.
                    If m_stcControlResize_RunTime.m_objCtrl(i_cnt).Visible Then
                        m_stcControlResize_RunTime.m_objCtrl(i_cnt).Visible = False
                        objArray_tmp.add(m_stcControlResize_RunTime.m_objCtrl(i_cnt))
                    End If
                Next i_cnt

                ' --- GUARDAR VISIBLES

                m_stcControlResize_RunTime.m_setBounds_Font()

                ' --- REATIVAR VISIBLES

                With objArray_tmp
                    For i_cnt = 0 To .length - 1
                        CType(.getAt(i_cnt), Control).Visible = True
                    Next i_cnt
                End With

                ' --- REATIVAR VISIBLES
            Catch ex As Exception
            Finally
                ' Runs even if scaling throws; any exception is swallowed and the guard is
                ' reopened for the next event.
                Me.m_blnAllow_ResizeControls = True

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Used when the option is on: scaling runs once, after the user finishes a resize, instead of
    ''' on every intermediate size.
    ''' </summary>
    Private Sub m_evtForm_ResizeEnd(sender As Object, e As EventArgs) Handles m_evtForm.ResizeEnd
        Dim objArray_tmp As ObjArray
        Dim i_cnt As Integer

        If m_blnRun_OnResizeEnd Then
            If Not Me.m_blnAllow_ResizeControls Then
                Return
            End If
            Try
                Me.m_blnAllow_ResizeControls = False

                objArray_tmp = New ObjArray(200, 50)

                ' --- GUARDAR VISIBLES

                For i_cnt = 0 To m_stcControlResize_RunTime.m_objCtrl.Length - 1
                    If m_stcControlResize_RunTime.m_objCtrl(i_cnt).Visible Then
                        m_stcControlResize_RunTime.m_objCtrl(i_cnt).Visible = False
                        objArray_tmp.add(m_stcControlResize_RunTime.m_objCtrl(i_cnt))
                    End If
                Next i_cnt

                ' --- GUARDAR VISIBLES

                m_stcControlResize_RunTime.m_setBounds_Font()

                ' --- REATIVAR VISIBLES

                With objArray_tmp
                    For i_cnt = 0 To .length - 1
                        CType(.getAt(i_cnt), Control).Visible = True
                    Next i_cnt
                End With

                ' --- REATIVAR VISIBLES
            Catch ex As Exception
            Finally
                Me.m_blnAllow_ResizeControls = True

            End Try
        End If
    End Sub
End Class
