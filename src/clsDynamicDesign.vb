' Positions WinForms controls on a grid computed from a container's size. The outer class holds
' the container and one STC_IMG_GRID, which records the usable area when it is constructed.
' Callers then run m_createImgGrid to split that area into cells, m_putControl once for each
' control, and finally m_alignControl, which parents, sizes and places every control that has been
' registered. STC_IMG_CELL keeps each cell's bounds as Doubles, together with its control's
' alignment and size ratios. m_alignFormCenter separately moves a Form to the middle of the
' screen's working area.
Imports System.Windows.Forms

Partial Public Class clsDynamicDesign
    Implements IDisposable

    Private Const CS_CLASS_NAME As String = "clsDynamicDesign"

    ''' <summary>
    ''' Only released in Dispose(True).
    ''' </summary>
    Private m_objComponent As New System.ComponentModel.Component
    ''' <summary>
    ''' Set on the first Dispose, so later calls skip the release.
    ''' </summary>
    Private m_blnDisposed As Boolean = False
    Private m_blnClearedMembers As Boolean = False

    ''' <summary>
    ''' Kept alongside the grid so m_alignFormCenter can test whether the container is a Form.
    ''' </summary>
    Private m_objCntn As Control
    ''' <summary>
    ''' A structure in a non-ReadOnly field, so the calls made through it change this field's own
    ''' state. Making the field ReadOnly, or copying it to a local, would make those calls work on a
    ''' copy.
    ''' </summary>
    Private m_stcImgGrid As STC_IMG_GRID

    ''' <summary>
    ''' Hidden so that every instance is built with a container and margins.
    ''' </summary>
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Lays out controls in objCntn on a grid that keeps the given margins from its edges.
    ''' </summary>
    Public Sub New(objCntn As Control, intDistLeft As Integer, intDistTopm As Integer, intDistRigh As Integer, intDistBott As Integer)

        m_objCntn = objCntn
        m_stcImgGrid = New STC_IMG_GRID(objCntn, intDistLeft, intDistTopm, intDistRigh, intDistBott)

    End Sub

    ''' <summary>
    ''' One grid cell: its bounds in the container's client coordinates as Doubles, the same width
    ''' and height truncated to Integer, and the control placed in it with its alignment and the
    ''' share of the cell it may fill.
    ''' </summary>
    Public Structure STC_IMG_CELL
        Public m_objCtrl As Control
        Public m_enmAlig As ContentAlignment
        Public m_dblLeft As Double
        Public m_dblTopm As Double
        Public m_dblRigh As Double
        Public m_dblBott As Double
        Public m_intWidt As Integer
        Public m_intHeig As Integer
        Public m_dblWidtRate As Double
        Public m_dblHeigRate As Double
        Public m_intConnCol As Integer
        Public m_intConnRow As Integer

        Public Sub New(objCtrl As Control)

            m_objCtrl = objCtrl
            m_enmAlig = ContentAlignment.MiddleCenter
            ' -1 marks geometry that has not been computed yet; m_createImgCell fills in real
            ' values for every cell it builds.
            m_dblLeft = -1
            m_dblTopm = -1
            m_dblRigh = -1
            m_dblBott = -1
            m_intWidt = -1
            m_intHeig = -1

            ' A rate of 1 lets the control fill the whole cell along that axis.
            m_dblWidtRate = 1
            m_dblHeigRate = 1


            m_intConnCol = 1
            m_intConnRow = 1


        End Sub

    End Structure

    Partial Public Structure STC_IMG_GRID

        Private m_objCntn As Control
        ''' <summary>
        ''' Usable area in container coordinates: its origin is at the left and top margins, and its
        ''' size is reduced by all four margins. It is captured once in the constructor, so resizing
        ''' the container later does not change it.
        ''' </summary>
        Private m_dblLeft As Double
        Private m_dblTopm As Double
        Private m_dblWidt As Double
        Private m_dblHeig As Double
        ''' <summary>
        ''' Indexed (row, column) from 0. It starts as a 0 x 0 array, so both upper bounds are -1
        ''' until m_createImgGrid runs.
        ''' </summary>
        Private m_stcImgCell(,) As STC_IMG_CELL

        ''' <summary>
        ''' Parents the control to the container, then sets only the size the dock style leaves
        ''' free: width for Left and Right, height for Top and Bottom, both for None, and neither
        ''' for Fill. A value of 0 or less keeps the current size. The size is set before Dock so
        ''' the docked control starts with it. Any exception is swallowed.
        ''' </summary>
        Private Sub m_align_Dock(objCtrl As Control, enmDockStyle As DockStyle, Optional intWidt As Integer = 0, Optional intHeig As Integer = 0)

            Try
                objCtrl.Parent = m_objCntn
                With objCtrl
                    Select Case enmDockStyle
                        Case DockStyle.None
                            If 0 < intWidt Then
                                .Width = intWidt
                            End If
                            If 0 < intHeig Then
                                .Height = intHeig
                            End If
                        Case DockStyle.Left, DockStyle.Right
                            If 0 < intWidt Then
                                .Width = intWidt
                            End If
                        Case DockStyle.Top, DockStyle.Bottom
                            If 0 < intHeig Then
                                .Height = intHeig
                            End If
                    End Select
                End With
                objCtrl.Dock = enmDockStyle

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Rebuilds the cell array from scratch, so controls and spans put in earlier are dropped;
        ''' call it before any m_putControl.
        ''' </summary>
        Public Sub m_createImgGrid(intRowCnt As Integer, intColCnt As Integer, Optional intVSpace As Integer = 0, Optional intHSpace As Integer = 0)

            Call m_createImgCell(intRowCnt, intColCnt, intVSpace, intHSpace)

        End Sub

        ''' <summary>
        ''' Splits the grid area into intRowCnt x intColCnt cells of equal size, with intVSpace
        ''' between the rows and intHSpace between the columns.
        ''' </summary>
        Private Sub m_createImgCell(intRowCnt As Integer, intColCnt As Integer, intVSpace As Integer, intHSpace As Integer)

            ' Spacing goes only between cells, so there are count - 1 gaps. Example: width 400, 3
            ' columns and spacing 10 give (400 - 20) / 3 = 126.67 per cell.
            Dim dblCellWidt As Double = (m_dblWidt - intHSpace * (intColCnt - 1)) / intColCnt
            Dim dblCellHeig As Double = (m_dblHeig - intVSpace * (intRowCnt - 1)) / intRowCnt
            Dim intIdxRow As Integer
            Dim intIdxCol As Integer

            ReDim m_stcImgCell(intRowCnt - 1, intColCnt - 1)

            For intIdxRow = 0 To intRowCnt - 1
                For intIdxCol = 0 To intColCnt - 1
                    m_stcImgCell(intIdxRow, intIdxCol) = New STC_IMG_CELL(Nothing)
                    ' Edges stay in Double so rounding does not build up across columns. In the
                    ' example, column 1 runs from left + 1 * (126.67 + 10) = left + 136.67 to left
                    ' + 263.33.
                    m_stcImgCell(intIdxRow, intIdxCol).m_dblLeft = m_dblLeft + intIdxCol * (dblCellWidt + intHSpace)
                    m_stcImgCell(intIdxRow, intIdxCol).m_dblTopm = m_dblTopm + intIdxRow * (dblCellHeig + intVSpace)
                    m_stcImgCell(intIdxRow, intIdxCol).m_dblRigh = m_stcImgCell(intIdxRow, intIdxCol).m_dblLeft + dblCellWidt
                    m_stcImgCell(intIdxRow, intIdxCol).m_dblBott = m_stcImgCell(intIdxRow, intIdxCol).m_dblTopm + dblCellHeig
                    ' Int rounds down, so the example cell is 126 pixels wide; the Double edges
                    ' are kept for placement.
                    m_stcImgCell(intIdxRow, intIdxCol).m_intWidt = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblRigh - m_stcImgCell(intIdxRow, intIdxCol).m_dblLeft)
                    m_stcImgCell(intIdxRow, intIdxCol).m_intHeig = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblBott - m_stcImgCell(intIdxRow, intIdxCol).m_dblTopm)
                Next
            Next

        End Sub

        ''' <summary>
        ''' Takes a 1-based row and column, unlike the 0-based helpers it calls. The span is applied
        ''' first, so the cell's extended size is in place when m_alignControl reads it. Note that
        ''' intColCnt comes before intRowCnt in the argument list. Calling this again for the same
        ''' cell replaces its control.
        ''' </summary>
        Public Sub m_putControl(intRow As Integer, intCol As Integer, objCtrl As Control, Optional enmAlig As ContentAlignment = ContentAlignment.MiddleCenter, Optional dblWidtRate As Double = 1.0#, Optional dblHeigRate As Double = 1.0#, Optional intColCnt As Integer = 1, Optional intRowCnt As Integer = 1, Optional sngFontSize As Single = -1)

            Call m_connectCell(intRow - 1, intCol - 1, intColCnt, intRowCnt)
            Call m_putCtrlToCell(intRow - 1, intCol - 1, objCtrl, enmAlig, dblWidtRate, dblHeigRate, sngFontSize)

        End Sub

        ''' <summary>
        ''' Lays out each cell that holds a control in three steps: size it to the cell's Integer
        ''' size, scale it by the width and height rates, then move it according to its alignment.
        ''' Cells without a control are skipped; on the empty array from the constructors the loops
        ''' do not run.
        ''' </summary>
        Public Sub m_alignControl()

            Dim intIdxRow As Integer
            Dim intIdxCol As Integer

            For intIdxRow = 0 To m_stcImgCell.GetUpperBound(0)
                For intIdxCol = 0 To m_stcImgCell.GetUpperBound(1)
                    If Not IsNothing(m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl) Then

                        ' Parenting here means callers need not add the controls to the container
                        ' themselves.
                        m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Parent = m_objCntn
                        m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Left = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblLeft)
                        m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Top = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblTopm)
                        m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Width = m_stcImgCell(intIdxRow, intIdxCol).m_intWidt
                        m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Height = m_stcImgCell(intIdxRow, intIdxCol).m_intHeig

                        ' Scales the Integer cell size: a cell 126 wide with a rate of 0.5 gives
                        ' 63.
                        m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Width = Int(m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Width * m_stcImgCell(intIdxRow, intIdxCol).m_dblWidtRate)
                        m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Height = Int(m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Height * m_stcImgCell(intIdxRow, intIdxCol).m_dblHeigRate)

                        Dim intLeft As Integer
                        Dim intTopm As Integer

                        ' The centered cases add half of the unused room. The right and bottom
                        ' cases measure back from the Double right or bottom edge. Example: left
                        ' 136.67, cell 126, control 63 and MiddleCenter give Int(136.67 + 31.5) =
                        ' 168.
                        Select Case m_stcImgCell(intIdxRow, intIdxCol).m_enmAlig
                            Case ContentAlignment.BottomCenter
                                intLeft = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblLeft + (m_stcImgCell(intIdxRow, intIdxCol).m_intWidt - m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Width) / 2)
                                intTopm = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblBott - m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Height)
                            Case ContentAlignment.BottomLeft
                                intLeft = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblLeft)
                                intTopm = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblBott - m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Height)
                            Case ContentAlignment.BottomRight
                                intLeft = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblRigh - m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Width)
                                intTopm = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblBott - m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Height)
                            Case ContentAlignment.MiddleCenter
                                intLeft = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblLeft + (m_stcImgCell(intIdxRow, intIdxCol).m_intWidt - m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Width) / 2)
                                intTopm = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblTopm + (m_stcImgCell(intIdxRow, intIdxCol).m_intHeig - m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Height) / 2)
                            Case ContentAlignment.MiddleLeft
                                intLeft = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblLeft)
                                intTopm = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblTopm + (m_stcImgCell(intIdxRow, intIdxCol).m_intHeig - m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Height) / 2)
                            Case ContentAlignment.MiddleRight
                                intLeft = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblRigh - m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Width)
                                intTopm = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblTopm + (m_stcImgCell(intIdxRow, intIdxCol).m_intHeig - m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Height) / 2)
                            Case ContentAlignment.TopCenter
                                intLeft = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblLeft + (m_stcImgCell(intIdxRow, intIdxCol).m_intWidt - m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Width) / 2)
                                intTopm = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblTopm)
                            Case ContentAlignment.TopLeft
                                intLeft = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblLeft)
                                intTopm = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblTopm)
                            Case ContentAlignment.TopRight
                                intLeft = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblRigh - m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Width)
                                intTopm = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblTopm)
                        End Select

                        m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Left = intLeft
                        m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Top = intTopm

                        m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Width = m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Width
                        m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Height = m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Height

                    End If

                Next

            Next

        End Sub

        Public Sub New(objCntn As Control)

            m_objCntn = objCntn

            Dim intWidt As Integer
            Dim intHeig As Integer

            ' For a Form, ClientSize leaves out the title bar and borders, so the cells match the
            ' coordinates its child controls use. Other containers use their outer Width and
            ' Height.
            If TypeOf (m_objCntn) Is Form Then
                intWidt = CType(m_objCntn, Form).ClientSize.Width
                intHeig = CType(m_objCntn, Form).ClientSize.Height
            Else
                intWidt = m_objCntn.Width
                intHeig = m_objCntn.Height
            End If

            With m_objCntn
                m_dblLeft = 0
                m_dblTopm = 0
                m_dblWidt = intWidt
                m_dblHeig = intHeig
            End With

            ReDim m_stcImgCell(-1, -1)

        End Sub

        Public Sub New(objCntn As Control, intDistLeft As Integer, intDistTopm As Integer, intDistRigh As Integer, intDistBott As Integer)

            m_objCntn = objCntn

            Dim intWidt As Integer
            Dim intHeig As Integer

            If TypeOf (m_objCntn) Is Form Then
                intWidt = CType(m_objCntn, Form).ClientSize.Width
                intHeig = CType(m_objCntn, Form).ClientSize.Height
            Else
                intWidt = m_objCntn.Width
                intHeig = m_objCntn.Height
            End If

            With m_objCntn
                m_dblLeft = intDistLeft
                m_dblTopm = intDistTopm
                ' Example: a Form with a 420 x 300 client area and margins of 10 all round gives
                ' an area of 400 x 280 starting at (10, 10).
                m_dblWidt = intWidt - intDistLeft - intDistRigh
                m_dblHeig = intHeig - intDistTopm - intDistBott
            End With

            ReDim m_stcImgCell(-1, -1)
        End Sub

        ''' <summary>
        ''' Takes 0-based indices and clamps out-of-range ones to the nearest edge cell instead of
        ''' failing. On the empty array from a constructor the clamps yield -1 and the array access
        ''' throws, which is why the grid must be created first.
        ''' </summary>
        Private Sub m_putCtrlToCell(intRow As Integer, intCol As Integer, objCtrl As Control, Optional enmAlig As ContentAlignment = ContentAlignment.MiddleCenter, Optional dblWidtRate As Double = 1.0#, Optional dblHeigRate As Double = 1.0#, Optional sngFontSize As Single = -1)

            If Not (0 <= intRow) Then
                intRow = 0
            End If
            If Not (0 <= intCol) Then
                intCol = 0
            End If
            If (m_stcImgCell.GetUpperBound(0) < intRow) Then
                intRow = m_stcImgCell.GetUpperBound(0)
            End If
            If (m_stcImgCell.GetUpperBound(1) < intCol) Then
                intCol = m_stcImgCell.GetUpperBound(1)
            End If

            Dim intIdxRow As Integer = intRow
            Dim intIdxCol As Integer = intCol

            m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl = objCtrl
            ' Only a positive size is applied, and the control keeps its font family and style.
            If 0 < sngFontSize Then
                m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Font = New Font(m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Font.FontFamily, sngFontSize, m_stcImgCell(intIdxRow, intIdxCol).m_objCtrl.Font.Style)
            End If
            m_stcImgCell(intIdxRow, intIdxCol).m_enmAlig = enmAlig

            ' Rates are held to the range 0 to 1, so the control never grows past its cell. A NaN
            ' rate fails the first test and becomes 0.
            If Not (0 <= dblWidtRate) Then
                dblWidtRate = 0
            End If
            If Not (0 <= dblHeigRate) Then
                dblHeigRate = 0
            End If

            If (1 < dblWidtRate) Then
                dblWidtRate = 1
            End If
            If (1 < dblHeigRate) Then
                dblHeigRate = 1
            End If

            m_stcImgCell(intIdxRow, intIdxCol).m_dblWidtRate = dblWidtRate
            m_stcImgCell(intIdxRow, intIdxCol).m_dblHeigRate = dblHeigRate

        End Sub

        ''' <summary>
        ''' Makes the cell at (intRow, intCol) span intRowCnt rows and intColCnt columns by copying
        ''' the right and bottom edges of the last covered cell. Its left and top edges stay, and
        ''' the covered cells keep their own entries. The span is set, not added, so a later call
        ''' with a smaller span shrinks it again.
        ''' </summary>
        Private Sub m_connectCell(intRow As Integer, intCol As Integer, Optional intColCnt As Integer = 1, Optional intRowCnt As Integer = 1)

            If Not (0 <= intRow) Then
                intRow = 0
            End If
            If Not (0 <= intCol) Then
                intCol = 0
            End If
            If (m_stcImgCell.GetUpperBound(0) < intRow) Then
                intRow = m_stcImgCell.GetUpperBound(0)
            End If
            If (m_stcImgCell.GetUpperBound(1) < intCol) Then
                intCol = m_stcImgCell.GetUpperBound(1)
            End If
            If Not (0 <= (intRow + intRowCnt - 1)) Then
                intRowCnt = 1
            End If
            If Not (0 <= (intCol + intColCnt - 1)) Then
                intColCnt = 1
            End If
            ' A span that would run past the grid falls back to 1 instead of being cut short.
            ' Example: with 3 columns, start column 1 and intColCnt 3, the span would reach column
            ' 3, past the last index 2, so the cell stays one column wide.
            If (m_stcImgCell.GetUpperBound(0) < (intRow + intRowCnt - 1)) Then
                intRowCnt = 1
            End If
            If (m_stcImgCell.GetUpperBound(1) < (intCol + intColCnt - 1)) Then
                intColCnt = 1
            End If

            Dim stcImgCell As STC_IMG_CELL = m_stcImgCell(intRow + intRowCnt - 1, intCol + intColCnt - 1)

            Dim intIdxRow As Integer = intRow
            Dim intIdxCol As Integer = intCol

            m_stcImgCell(intIdxRow, intIdxCol).m_dblRigh = stcImgCell.m_dblRigh
            m_stcImgCell(intIdxRow, intIdxCol).m_dblBott = stcImgCell.m_dblBott

            ' Recomputed from the Double edges. In the example grid, columns 0 and 1 joined give
            ' Int(263.33) = 263, gap included.
            m_stcImgCell(intIdxRow, intIdxCol).m_intWidt = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblRigh - m_stcImgCell(intIdxRow, intIdxCol).m_dblLeft)
            m_stcImgCell(intIdxRow, intIdxCol).m_intHeig = Int(m_stcImgCell(intIdxRow, intIdxCol).m_dblBott - m_stcImgCell(intIdxRow, intIdxCol).m_dblTopm)

        End Sub

        ''' <summary>
        ''' Returns a copy of the cell structure, so changing the result does not alter the grid.
        ''' Indices are 0-based and clamped the same way as in m_putCtrlToCell.
        ''' </summary>
        Private Function m_getImgCell(intRow As Integer, intCol As Integer) As STC_IMG_CELL

            If Not (0 <= intRow) Then
                intRow = 0
            End If
            If Not (0 <= intCol) Then
                intCol = 0
            End If
            If (m_stcImgCell.GetUpperBound(0) < intRow) Then
                intRow = m_stcImgCell.GetUpperBound(0)
            End If
            If (m_stcImgCell.GetUpperBound(1) < intCol) Then
                intCol = m_stcImgCell.GetUpperBound(1)
            End If

            Return m_stcImgCell(intRow, intCol)

        End Function

        ''' <summary>
        ''' This count and the column count below are 0 for the empty array built by the
        ''' constructors.
        ''' </summary>
        Private Function m_getGridRowCount() As Integer

            Return m_stcImgCell.GetUpperBound(0) + 1

        End Function

        Private Function m_getGridColCount() As Integer

            Return m_stcImgCell.GetUpperBound(1) + 1

        End Function

    End Structure

    ''' <summary>
    ''' These three pass straight through to the grid field and must be called in this order:
    ''' create, put, then align.
    ''' </summary>
    Public Sub m_createImgGrid(intRowCnt As Integer, intColCnt As Integer, Optional intVSpace As Integer = 0, Optional intHSpace As Integer = 0)

        Call m_stcImgGrid.m_createImgGrid(intRowCnt, intColCnt, intVSpace, intHSpace)

    End Sub

    Public Sub m_putControl(intRow As Integer, intCol As Integer, objCtrl As Control, Optional enmAlig As ContentAlignment = ContentAlignment.MiddleCenter, Optional dblWidtRate As Double = 1.0#, Optional dblHeigRate As Double = 1.0#, Optional intColCnt As Integer = 1, Optional intRowCnt As Integer = 1, Optional sngFontSize As Single = -1)

        Call m_stcImgGrid.m_putControl(intRow, intCol, objCtrl, enmAlig, dblWidtRate, dblHeigRate, intColCnt, intRowCnt, sngFontSize)

    End Sub

    Public Sub m_alignControl()

        Call m_stcImgGrid.m_alignControl()

    End Sub

    ''' <summary>
    ''' Does nothing unless the container is a Form. Centers the form's outer size in the primary
    ''' screen's working area. Example: a 1920 x 1040 working area and an 800 x 600 form give (560,
    ''' 220) before the working area's offset is added.
    ''' </summary>
    Public Sub m_alignFormCenter()

        If TypeOf m_objCntn Is Form Then

            Dim sizDsk As Size
            Dim intLeft As Integer
            Dim intTopm As Integer

            sizDsk = My.Computer.Screen.WorkingArea.Size

            With m_objCntn
                ' The Double result is converted to Integer on assignment, which rounds, with
                ' halves going to the even number, instead of truncating.
                intLeft = sizDsk.Width / 2.0# - .Size.Width / 2.0#
                intTopm = sizDsk.Height / 2.0# - .Size.Height / 2.0#

                ' The working area may start after a taskbar docked at the top or left.
                .Location = New Point(intLeft, intTopm) + CType(My.Computer.Screen.WorkingArea.Location, Size)
            End With

        End If

    End Sub

    ''' <summary>
    ''' Runs at most once per object, through Dispose, and only records that it ran.
    ''' </summary>
    Private Sub clearMembers()

        If Not m_blnClearedMembers Then
            m_blnClearedMembers = True
        End If

    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The flag is set even when it was already set, so every Dispose call after the first does
    ''' nothing.
    ''' </summary>
    Private Sub Dispose(ByVal blnDisposing As Boolean)
        If Not m_blnDisposed Then
            If blnDisposing Then
                m_objComponent.Dispose()
            End If
            Call clearMembers()
        End If
        m_blnDisposed = True
    End Sub

End Class
