Option Explicit On 

Imports VectorCalcPrice.clsCmnFunction
Imports VectorCalcPrice.clsCmnObject
Imports VectorCalcPrice.clsCmnString
Imports VectorCalcPrice.clsCmnDirFile
Imports VectorCalcPrice.clsMD5
Imports VectorCalcPrice.clsCryptoStr
Imports VectorCalcPrice.clsCmnXML

Public Class clsObjectArray
    Implements IDisposable

    Private Const CS_CLASS_NAME As String = "clsObjectArray"

    Private m_objComponent As New System.ComponentModel.Component

    '-------------------------------------------------------------------------------
    ' Class              : clsObjectArray
    '
    ' ('00)2010/07/23 Create
    '
    '-------------------------------------------------------------------------------

#Region "1. Class framework"

#Region "-Destructor"

    ''' <summary>
    ''' Set by the first Dispose, so repeated calls do nothing further.
    ''' </summary>
    Private m_blnDisposed As Boolean = False         ' To detect redundant calls

    ' IDisposable
    Private Overloads Sub Dispose(ByVal blnDisposing As Boolean)
        If Not Me.m_blnDisposed Then
            If blnDisposing Then
                m_objComponent.Dispose()
            End If

            m_arr = Nothing
        End If

        Me.m_blnDisposed = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        '----------------------------------------------
        ' Do not change this code.
        ' Put cleanup code in Dispose(ByVal blnDisposing As Boolean) above.
        '----------------------------------------------
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

#Region "2-1. Class for SERVER"

    '***************************************************************************
    ' (00)2012/02/13 Add
    '***************************************************************************
    Private m_intMAX_EMPTY As Integer = 50  ' Append maximum size
    ''' <summary>
    ''' The buffer grows when spare slots drop to this many or fewer. m_intMAX_EMPTY is both the
    ''' initial capacity and the spare room added on each growth.
    ''' </summary>
    Private m_intMIN_EMPTY As Integer = 5   ' Warning Threshold size

    ''' <summary>
    ''' Only indexes 0 to m_Cnt - 1 hold items; the rest of the buffer is spare capacity.
    ''' </summary>
    Private m_arr() As Object                        ' Object array
    Private m_Cnt As Long                            ' Valid number of data
    ''' <summary>
    ''' Cursor for set_first, readable and read; -1 means there is nothing to read.
    ''' </summary>
    Private m_CurrIdx As Integer                     ' Counter for reading data
    Private m_blnFatalError As Boolean = False
    Private m_objErrMsg As clsMessageBox

    '---------------------------------------------------------------------------
    ' Constructor
    '---------------------------------------------------------------------------
    Public Sub New( _
            Optional ByVal intMAX_EMPTY As Integer = 50, _
            Optional ByVal intMIN_EMPTY As Integer = 5 _
        )

        '-- Initialization of message 
        Dim blnOK As Boolean
        Dim CS_PROC_NAME As String = "New clsObjectArray()"
        blnOK = False
        Dim sMsg As String = ""

        '-- Initialization of error module 
        m_objErrMsg = Nothing

        Try
            '-- Initialization of 2 non-Shared variables 
            m_intMAX_EMPTY = intMAX_EMPTY
            m_intMIN_EMPTY = intMIN_EMPTY

            '* Create instance for Object array
            ReDim m_arr(m_intMAX_EMPTY - 1)
            m_Cnt = 0
            ' Unlike the copying constructors, the cursor starts at -1 here. Call set_first once
            ' items have been added.
            m_CurrIdx = -1

            blnOK = True

        Catch ex As OverflowException
            sMsg = ""
            sMsg &= "OverflowException" + vbCrLf
            sMsg &= ex.Message & " " & vbCrLf

        Catch ex As OutOfMemoryException
            sMsg = ""
            sMsg &= "OutOfMemoryException" + vbCrLf
            sMsg &= ex.Message & " " & vbCrLf

        Catch ex As Exception
            sMsg = ""
            sMsg &= "Exception" + vbCrLf
            sMsg &= ex.Message & " " & vbCrLf

        Finally
            ' Any exception above leaves blnOK False. The instance is then marked fatal, and the
            ' message is queued together with the requested size. After that, the m_ members that
            ' test m_blnFatalError do nothing or return Nothing, 0 or an empty array. The
            ' client-side members do not test the flag.
            If blnOK = False Then
                m_blnFatalError = True
                '---------------
                sMsg &= "Required number = " & CStr(m_intMAX_EMPTY) & " " & vbCrLf
                '---------------
                m_objErrMsg = New clsMessageBox()
                '---------------
                m_objErrMsg.m_addMsg(sMsg, CS_PROC_NAME, CS_PROC_NAME, CS_CLASS_NAME)
            End If
        End Try

    End Sub

    Public Function m_blnExistFatalError() As Boolean
        Return Me.m_blnFatalError
    End Function

    ''' <summary>
    ''' m_objErrMsg is created only when the fatal flag is set, so this flag check keeps the call
    ''' from using Nothing.
    ''' </summary>
    Public Sub m_subShowErrorMessage()
        If Me.m_blnFatalError = True Then
            m_objErrMsg.m_showMsg( _
                MessageBoxButtons.OK, _
                CS_CLASS_NAME, _
                "Fatal Error !", _
                "Please click 'OK' button" _
            )
        End If
    End Sub

    '---------------------------------------------------------------------------
    ' Cleanup
    ' 
    ' * 
    '---------------------------------------------------------------------------
    Public Sub m_subClear()
        ' The old buffer is replaced by a fresh one of m_intMAX_EMPTY slots, so capacity gained by
        ' earlier appends is released. Both counters restart as they do on construction.
        If Me.m_blnFatalError = True Then Exit Sub

        m_arr = Nothing                     ' Free unused memory
        ReDim m_arr(m_intMAX_EMPTY - 1)     ' Reallocate 
        m_Cnt = 0
        m_CurrIdx = -1
    End Sub

    '---------------------------------------------------------------------------
    ' Add one item
    ' * obj : An item will be newly appended. Valid values are numbers, strings, 
    '       : Boolean, objects. 
    '---------------------------------------------------------------------------
    Public Sub m_subAdd(ByVal obj As Object)
        '
        If Me.m_blnFatalError = True Then Exit Sub

        '-- Number of elements with contents
        Dim iEmpty As Integer = CInt(m_arr.Length() - m_Cnt - 1)
        '-- Is is necessary to expand?
        If iEmpty <= m_intMIN_EMPTY Then
            ReDim Preserve m_arr(CInt(m_Cnt + m_intMAX_EMPTY))
        End If
        '-- Update
        m_arr(m_Cnt) = obj
        m_Cnt += 1
    End Sub

    Public Sub m_subAdd(ByVal obj As Object, ByVal intCount As Integer)
        If Me.m_blnFatalError = True Then Exit Sub

        For i As Integer = 0 To intCount - 1
            add(obj)
        Next
    End Sub

    '---------------------------------------------------------------------------
    ' Read item of specified index. The direct reference is avoided. 
    '
    ' * iIdx : index of item 
    ' * Return object of specified index. 
    '---------------------------------------------------------------------------
    Public Function m_objGet(ByVal iIdx As Integer) As Object
        '
        If Me.m_blnFatalError = True Then Return Nothing

        ' Out-of-range indexes return Nothing instead of throwing.
        If 0 <= iIdx And iIdx < m_Cnt Then
            Return m_arr(iIdx)
        Else
            Return Nothing
        End If
    End Function

    '---------------------------------------------------------------------------
    ' Read the number of valid objects
    '
    ' * Return the number of valid objects
    '---------------------------------------------------------------------------
    Public Function m_intGetLength() As Integer
        '
        If Me.m_blnFatalError = True Then Return 0

        Return CInt(m_Cnt)
    End Function

    '---------------------------------------------------------------------------
    ' Read all valid items as String array.
    '
    ' * strDef : If invalid value exist, substitute this value. 
    ' * Return string array which have all valid items of Object array.
    '---------------------------------------------------------------------------
    Public Function m_objGetStrArray(Optional ByVal strDef As String = "") As String()
        Dim sArray() As String
        '
        If Me.m_blnFatalError = True Then
            ReDim sArray(-1)
            Return sArray
        End If

        ReDim sArray(CInt(m_Cnt - 1))
        '
        For i As Integer = 0 To m_Cnt - 1
            sArray(i) = getString_Trim_Non(m_arr(i), strDef)
        Next
        '
        Return sArray
    End Function

    '---------------------------------------------------------------------------
    ' Retrieval the number of appear (by value)
    '
    ' * objSearch : Search value (by value)
    ' * Return : The match number
    ' * return : number of appear
    '---------------------------------------------------------------------------
    Public Function m_intGetAppearCount(ByVal objSearch As Object) As Integer
        Dim iCount As Integer = 0

        '-- for all objects
        For i As Integer = 0 To m_Cnt - 1
            ' Counts every match, not only the first. objSearch must not be Nothing.
            If (objSearch.Equals(m_arr(i))) Then
                iCount += 1
            End If
        Next

        Return iCount
    End Function

#End Region

#Region "2-2. Class for Client"

    '***************************************************************************
    ' (00)2006/07/23 Create
    '***************************************************************************

    '---------------------------------------------------------------------------
    ' Constructor
    ' * Instantiate and copy contents of the array.
    ' * Substantial constructor. 
    '---------------------------------------------------------------------------
    Public Sub New( _
        ByRef arr() As Object, _
        Optional ByVal intMAX_EMPTY As Integer = 50, _
        Optional ByVal intMIN_EMPTY As Integer = 5 _
    )
        '-- Initialization of 2 non-Shared variables 
        Me.m_intMAX_EMPTY = intMAX_EMPTY
        Me.m_intMIN_EMPTY = intMIN_EMPTY

        '-- arr is undefined
        If IsNothing(arr) Then
            ReDim Me.m_arr(Me.m_intMAX_EMPTY - 1)
            Me.m_Cnt = 0

        'If arr is Empty
        ElseIf (arr.Length = 0) Then
            ReDim Me.m_arr(Me.m_intMAX_EMPTY - 1)
            Me.m_Cnt = 0

        Else
            ' Capacity is the source length plus m_intMAX_EMPTY spare slots. Array.Copy copies
            ' references, so the items are shared with arr.
            ReDim Me.m_arr(arr.Length + Me.m_intMAX_EMPTY - 1)       ' allocate array
            'Bug Fix 2010/11/30 Changed func "CopyArray" to "Array.Copy"
            Array.Copy(arr, Me.m_arr, arr.Length)
            Me.m_Cnt = arr.Length                           ' a valid number of 
        End If

        ' The cursor is placed on the first item only when there is something to read.
        If Me.m_Cnt > 0 Then
            Me.m_CurrIdx = 0
        Else
            Me.m_CurrIdx = -1
        End If
    End Sub

    Public Sub New( _
        ByVal objAppObjArray As clsObjectArray, _
        Optional ByVal intMAX_EMPTY As Integer = 50, _
        Optional ByVal intMIN_EMPTY As Integer = 5 _
    )
        Me.m_intMAX_EMPTY = intMAX_EMPTY
        Me.m_intMIN_EMPTY = intMIN_EMPTY

        ' Source items land at index 0 because m_Cnt is still 0 here. The count is then taken from
        ' the source.
        ReDim Me.m_arr(objAppObjArray.getCount + Me.m_intMAX_EMPTY - 1)
        Me.add(objAppObjArray.getObjArray)

        Me.m_Cnt = objAppObjArray.getCount

        If Me.m_Cnt > 0 Then
            Me.m_CurrIdx = 0
        Else
            Me.m_CurrIdx = -1
        End If
    End Sub

    Public Function Length() As Integer
        Return CInt(Me.m_Cnt)
    End Function

    Public Function getCount() As Integer
        Return CInt(Me.m_Cnt)
    End Function

    'Workflow-Common
    '   Array
    Public Sub add(ByVal obj As Object)
        Dim iEmpty As Integer
        ' Spare slots left after this append are Length - m_Cnt - 1. With 50 slots and 44 items
        ' that is 5, which is not above m_intMIN_EMPTY (5). So the buffer is regrown to upper
        ' bound 44 + 50 = 94, i.e. 95 slots, before index 44 is written.
        iEmpty = CInt(Me.m_arr.Length() - Me.m_Cnt - 1)
        If (iEmpty <= Me.m_intMIN_EMPTY) Then
            '-- Resize
            ReDim Preserve Me.m_arr(CInt(Me.m_Cnt + Me.m_intMAX_EMPTY))
        End If
        Me.m_arr(CInt(Me.m_Cnt)) = obj
        Me.m_Cnt += 1
    End Sub

    Public Sub add(ByVal obj() As Object)
        Dim iEmpty As Integer
        ' Spare slots left after copying all of obj. With 50 slots, 40 items and 10 new ones this
        ' is 0, so the buffer grows to 40 + 10 + 50 = 100 slots. An obj of Nothing throws here.
        iEmpty = CInt(Me.m_arr.Length() - Me.m_Cnt - obj.Length())
        If (iEmpty <= Me.m_intMIN_EMPTY) Then
            '-- Resize
            ReDim Preserve Me.m_arr(CInt(Me.m_Cnt + obj.Length() - 1 + Me.m_intMAX_EMPTY))
        End If
        ' New items start at m_Cnt, so existing contents are never overwritten. Only references
        ' are copied, so the items themselves are shared with obj.
        Array.Copy(obj, 0, Me.m_arr, Me.m_Cnt, obj.Length)
        Me.m_Cnt += obj.Length
    End Sub

    Public Sub add(ByVal objAppObjArray As clsObjectArray)
        add(objAppObjArray.getObjArray)
    End Sub

    Public Sub add(ByVal obj As Object, ByVal intCount As Integer)
        For i As Integer = 0 To intCount - 1
            add(obj)
        Next
    End Sub

    '---------------------------------------------------------------------------
    ' Duplication of this object 
    ' Return : Duplicated object or Nothing
    '---------------------------------------------------------------------------
    Public Function copy() As clsObjectArray
        ' Returns Nothing instead of throwing when building the copy fails. Only the list is new;
        ' the items themselves are shared.
        Dim objCopy As clsObjectArray = Nothing
        Try
            objCopy = New clsObjectArray(Me, Me.m_intMAX_EMPTY, Me.m_intMIN_EMPTY)
        Catch ex As Exception
            objCopy = Nothing
        End Try
        Return objCopy
    End Function

    Public Sub setAt(ByVal iIdx As Integer, ByVal obj As Object)
        ' Out-of-range indexes are ignored without error, and setAt never grows the list.
        If 0 <= iIdx And iIdx < Me.m_Cnt Then
            Me.m_arr(iIdx) = obj
        End If
    End Sub

    ''' <summary>
    ''' Overwrites every current item with objInit and leaves the count unchanged.
    ''' </summary>
    Public Sub m_setInitialize(ByVal objInit As Object)
        Try
            For i As Integer = 0 To CInt(Me.m_Cnt - 1)
                Me.m_arr(i) = objInit
            Next
            '
        Catch ex As Exception
            MsgBox("Exception : " & ex.Message & ", m_setInitialize( Object ) in clsObjectArray.vb")
        End Try
    End Sub

    ''' <summary>
    ''' Clears first, so the list ends with intCount references to the same objInit. A count of 0 or
    ''' less leaves it empty.
    ''' </summary>
    Public Sub m_setInitialize(ByVal objInit As Object, ByVal intCount As Integer)
        Try
            Me.m_subClear()
            For i As Integer = 0 To intCount - 1
                Me.add(objInit)
            Next
            '
        Catch ex As Exception
            MsgBox("Exception : " & ex.Message & ", m_setInitialize( Object ) in clsObjectArray.vb")
        End Try
    End Sub

    '- Remove by index
    '
    Public Sub remove(ByVal IntIdx As Integer)
        '
        If IntIdx < 0 Then
            ' A negative index means the last item. On an empty list this gives -1, which the
            ' range check below rejects.
            IntIdx = CInt(Me.m_Cnt - 1)
        End If
        ' the coded object is valid
        If 0 <= IntIdx And IntIdx < Me.Length Then
            '-- sortup the memory field
            For i As Integer = (IntIdx + 1) To CInt(Me.m_Cnt - 1)
                ' Later items shift down one place to keep their order. The buffer is then resized
                ' to m_Cnt + m_intMAX_EMPTY + 1 slots, which shrinks a large buffer while keeping
                ' room for appends.
                Me.m_arr(i - 1) = Me.m_arr(i)
            Next
            '-- reduce item count
            Me.m_Cnt -= 1
            '-- resize
            ReDim Preserve Me.m_arr(CInt(Me.m_Cnt + Me.m_intMAX_EMPTY))
        End If
    End Sub

    Public Sub remove(ByVal IntIdx_fr As Integer, ByVal IntIdx_to As Integer)
        '
        If IntIdx_to < 0 Then
            ' A negative end index means up to and including the last item. A start index that is
            ' negative or past the end removes nothing.
            IntIdx_to = CInt(Me.m_Cnt - 1)
        End If
        ' the coded object is valid
        If 0 <= IntIdx_fr And IntIdx_fr < Me.Length And _
            0 <= IntIdx_to And IntIdx_to < Me.Length And _
            IntIdx_fr <= IntIdx_to Then
            '
            Dim intRemoveCount As Integer = IntIdx_to - IntIdx_fr + 1
            '-- sortup the memory field
            For i As Integer = (IntIdx_to + 1) To CInt(Me.m_Cnt - 1)
                ' Example: with 10 items, remove(2, 4) takes out 3 items, moves items 5..9 to 2..6
                ' and leaves 7.
                Me.m_arr(i - intRemoveCount) = Me.m_arr(i)
            Next
            '-- reduce item count
            Me.m_Cnt -= intRemoveCount
            '-- resize
            ReDim Preserve Me.m_arr(CInt(Me.m_Cnt + Me.m_intMAX_EMPTY))
        End If
    End Sub

    '- Remove of object by value
    '
    Public Sub remove(ByVal objVal As Object)
        ' Only the first item equal to objVal (by Equals) is removed. The buffer is resized to
        ' m_Cnt + m_intMAX_EMPTY + 1 slots even when nothing matched.
        Dim IntIdx As Integer = Me.intFind(objVal)
        ' -- There is value 
        If IntIdx >= 0 Then
            '-- Overwrite from deleted position to the end directly in
            For i As Integer = IntIdx To CInt(Me.m_Cnt - 2)
                ' Order is kept. The vacated last slot is set to Nothing so the buffer no longer
                ' holds a reference to the moved item.
                Me.m_arr(i) = Me.m_arr(i + 1)
            Next
            '-- The last one of leading clear
            Me.m_arr(CInt(Me.m_Cnt - 1)) = Nothing
            '-- Count down
            Me.m_Cnt -= 1
        End If
        '-- I downsize an array
        ReDim Preserve Me.m_arr(CInt(Me.m_Cnt + Me.m_intMAX_EMPTY))
    End Sub

    ''' <summary>
    ''' This walks objValArr with its own read cursor, which is reset to the start and left past the
    ''' end. Each value removes one matching item, so a duplicate here is removed once per
    ''' occurrence in objValArr.
    ''' </summary>
    Public Sub remove(ByVal objValArr As clsObjectArray)
        With objValArr
            .set_first()
            Do While .readable()
                Me.remove(.read)
            Loop
        End With
    End Sub

    Public Sub removeBySubstring(ByVal strVal As String)
        ' Removes only the first item whose string form starts with strVal.
        Dim IntIdx As Integer = Me.intFindSubstring(strVal)
        ' -- There is value 
        If IntIdx >= 0 Then
            '-- Overwrite from deleted position to the end directly in
            For i As Integer = IntIdx To CInt(Me.m_Cnt - 2)
                Me.m_arr(i) = Me.m_arr(i + 1)
            Next
            '-- The last one of leading clear
            Me.m_arr(CInt(Me.m_Cnt - 1)) = Nothing
            '-- Count down
            Me.m_Cnt -= 1
        End If
        '-- I downsize an array
        ReDim Preserve Me.m_arr(CInt(Me.m_Cnt + Me.m_intMAX_EMPTY))
    End Sub

    '- Remove of string object by value
    '
    Public Sub removeString(ByVal objVal As Object)
        Me.remove(getString_Trim_Non(objVal, ""))
    End Sub

    '---------------------------------------------------------------------------
    ' Replacement by value.
    ' Replace as the first matching value.
    ' If there is no matching value, it is carried out additional according to situation.
    '
    ' * objSearch : Replacement object
    ' * objReplace : Alternate object
    ' * blnAddIfNotFound : Add the flag or alternate object if there is no 
    '                    : matching object(Optional)
    ' (100)2007/02/23 Increase the parameter blnAddIfNotFound
    '---------------------------------------------------------------------------
    Public Sub replace( _
        ByVal objSearch As Object, _
        ByVal objReplace As Object, _
        Optional ByVal blnAddIfNotFound As Boolean = False _
    )
        ' Only the first match is replaced. If there is none and blnAddIfNotFound is set, the
        ' replacement is appended instead.
        Dim iReplace As Integer = Me.intFind(objSearch)
        '
        If iReplace >= 0 Then
            Me.m_arr(iReplace) = objReplace
            '
        ElseIf blnAddIfNotFound = True Then
            Me.add(objReplace)
        End If
    End Sub

    Public Sub replaceBySubstring( _
        ByVal strSearch As String, _
        ByVal strReplace As String, _
        Optional ByVal blnAddIfNotFound As Boolean = False _
    )
        Dim iReplace As Integer = Me.intFindSubstring(strSearch)
        '
        If iReplace >= 0 Then
            Me.m_arr(iReplace) = strReplace
            '
        ElseIf blnAddIfNotFound = True Then
            Me.add(strReplace)
        End If
    End Sub

    Public Function getObjArray() As Object()
        ' Returns a new array sized to the item count. With no items the upper bound is -1, which
        ' gives an empty array.
        Dim objArray(Me.m_Cnt - 1) As Object
        '
        For i As Integer = 0 To Me.m_Cnt - 1
            objArray(i) = Me.m_arr(i)
        Next
        '
        Return objArray
    End Function

    Public Function getStrArray(Optional ByVal strDef As String = "") As String()
        Dim strArray(Me.m_Cnt - 1) As String
        '
        For i As Integer = 0 To Me.m_Cnt - 1
            strArray(i) = getString_Trim_Non(Me.m_arr(i), strDef)
        Next
        '
        Return strArray
    End Function

    Public Function getIntArray(Optional ByVal intDef As Integer = 0) As Integer()
        Dim intArray(Me.m_Cnt - 1) As Integer
        '
        For i As Integer = 0 To Me.m_Cnt - 1
            intArray(i) = getInteger(Me.m_arr(i), intDef)
        Next
        '
        Return intArray
    End Function

    '----------------------------------------------------------------------------------------------------
    ' DataType Array, Set field name
    '----------------------------------------------------------------------------------------------------
    Public Function getDataTypeArray() As Type()
        Dim objAppDataTable As clsAppDataTable = New clsAppDataTable
        Dim intArray(Me.m_Cnt - 1) As Type

        For i As Integer = 0 To Me.m_Cnt - 1
            Try
                ' CType to Type throws for any item that is not a Type, and that item falls back
                ' to the string type. A Nothing item does not throw and stays Nothing.
                intArray(i) = CType(Me.m_arr(i), Type)
            Catch ex As Exception
                intArray(i) = objAppDataTable.DataType_string
            End Try
        Next
        Return intArray
    End Function

    Public Function getBoolArray(Optional ByVal blnDef As Boolean = False) As Boolean()
        Dim blnArray(Me.m_Cnt - 1) As Boolean
        '
        For i As Integer = 0 To Me.m_Cnt - 1
            blnArray(i) = getBool(Me.m_arr(i), blnDef)
        Next
        '
        Return blnArray
    End Function

    ' - Get Bitmap array from clsObjectArray
    Public Function getBmpArray() As Bitmap()
        Dim intCount As Integer = 0
        Dim bmpList() As Bitmap = Nothing

        ' The array is sized for the worst case, then trimmed to the number of Bitmaps found.
        ' Example: 5 items of which 2 are Bitmaps give a 2-element array; with none, upper bound
        ' -1 gives an empty array.
        ReDim bmpList(Me.m_Cnt - 1)

        For idx As Integer = 0 To Me.m_Cnt - 1
            If (TypeOf Me.m_arr(idx) Is Bitmap) Then
                bmpList(intCount) = CType(Me.m_arr(idx), Bitmap)
                intCount += 1
            End If
        Next

        ReDim Preserve bmpList(intCount - 1)

        Return bmpList

    End Function

    '- Cnt read Initialization
    '
    Public Sub set_first()

        ' Needed after adding to a list that started empty, since adding never moves the cursor
        ' away from -1.
        If Me.m_Cnt > 0 Then
            Me.m_CurrIdx = 0
        Else
            Me.m_CurrIdx = -1
        End If

    End Sub

    '- Is it readable?
    '
    Public Function readable() As Boolean
        ' The coded object is valid

        If 0 <= Me.m_CurrIdx And Me.m_CurrIdx < Me.m_Cnt Then
            Return True
        End If

        Return False

    End Function

    '- Cnt read and Cnt progress
    '
    Public Function read() As Object
        ' Returns Nothing once past the end. Since an item may itself be Nothing, use readable to
        ' tell the two cases apart.
        Dim ObjRet As Object = Nothing

        ' The cursor advances only on a successful read.
        If 0 <= Me.m_CurrIdx And Me.m_CurrIdx < Me.m_Cnt Then
            '-- Read
            ObjRet = Me.m_arr(Me.m_CurrIdx)
            '-- 1 progress of history 
            Me.m_CurrIdx += 1
        End If

        Return ObjRet

    End Function

    Public Function getAt(ByVal iIdx As Integer) As Object
        '
        If (iIdx >= 0) And (iIdx < Me.m_Cnt) Then
            Return Me.m_arr(iIdx)
        End If
        '
        Return Nothing
    End Function

    Public Function getStringAt(ByVal iIdx As Integer, Optional ByVal sDef As String = "") As String
        Return getString_Trim_Non(Me.getAt(iIdx), sDef)
    End Function

    Public Function getIntegerAt(ByVal iIdx As Integer, Optional ByVal iDef As Integer = 0) As Integer
        Return getInteger(Me.getAt(iIdx), iDef)
    End Function

    ''' <summary>
    ''' Returns the index of the first item equal to objSearch, or -1. objSearch must not be
    ''' Nothing, as Equals is called on it.
    ''' </summary>
    Public Function intFind(ByVal objSearch As Object) As Integer
        Dim IntIdx As Integer = -1

        ' Max index of value object --> for 
        For i As Integer = 0 To CInt(Me.m_Cnt - 1)
            ' The same value with 
            '  Comparison of value object is executed in method Equals()
            If objSearch.Equals(Me.m_arr(i)) Then
                'flag set, and exit for statement
                IntIdx = i
                Exit For
            End If
        Next

        Return IntIdx
    End Function

    ''' <summary>
    ''' Finds the first item whose string form starts with strSearch. Because Left is used, an item
    ''' shorter than strSearch matches only if it equals it.
    ''' </summary>
    Public Function intFindSubstring(ByVal strSearch As String) As Integer
        Dim IntIdx As Integer = -1

        ' Max index of value object --> for 
        For i As Integer = 0 To CInt(Me.m_Cnt - 1)

            ' The same value with 
            If strSearch = Left(getString_Trim_Non(Me.m_arr(i), "X_" + strSearch), strSearch.Length()) Then
                'flag set, and exit for statement
                IntIdx = i
                Exit For
            End If
        Next

        Return IntIdx
    End Function

    '---------------------------------------------------------------------------
    ' Sort this object. 
    '
    ' * blnAscend : If True, sort in ascending order. When I carry out False, sort 
    '             : in descending order. 
    '---------------------------------------------------------------------------
    Public Sub sort(Optional ByVal blnAscend As Boolean = True)
        ' Only the filled part, 0 to m_Cnt - 1, is sorted; spare slots are left alone.
        If (Me.m_Cnt <= 0) Then Exit Sub
        If blnAscend = True Then
            QuickSortA(Me.m_arr, 0, CInt(Me.m_Cnt - 1))
        Else
            QuickSortD(Me.m_arr, 0, CInt(Me.m_Cnt - 1))
        End If
    End Sub

    Public Function blnBinarySearch(ByVal objSearch As Object) As Boolean
        ' This searches the stored order directly, so the items are expected to be sorted
        ' ascending first. blnFind sorts a copy instead.
        Dim intIdx As Integer = -1
        Return blnBSearch(objSearch, Me.m_arr, 0, CInt(Me.m_Cnt - 1), intIdx)
    End Function

    '---------------------------------------------------------------------------
    ' Search by Object value
    ' 
    ' * objSearch : search object
    '---------------------------------------------------------------------------
    Public Function blnFind(ByVal objSearch As Object) As Boolean
        '
        Dim objSort As clsObjectArray = copy()
        ' Sorting the copy leaves this list's order unchanged.
        objSort.sort(True)
        '
        Dim intIdx As Integer = -1
        Return blnBSearch(objSearch, objSort.m_arr, 0, (objSort.m_Cnt - 1), intIdx)
        '
    End Function

    '---------------------------------------------------------------------------
    ' Is equal to the value of objOther
    ' If all objects is same as member value, I return True and return False. 
    ' * 元オブジェクトと同じ値を保持するかどうか 
    ' *
    ' * objOther : member comparison object in
    ' * Return TRUE if same FALSE otherwise
    '---------------------------------------------------------------------------
    Public Function blnSameContents(ByVal objOther As clsObjectArray) As Boolean
        Dim objMy As clsObjectArray
        Dim objArg As clsObjectArray
        '
        If IsNothing(objOther) = True Then
            Return False
        End If

        ' The comparison ignores order. Two empty lists are equal and lists of different length
        ' never are; otherwise both sorted copies must match item by item.
        If Me.Length() = 0 And objOther.Length() = 0 Then
            Return True
        End If

        If Me.Length() <> objOther.Length() Then
            Return False
        End If
        '-- Sort both arrays
        '   (Sort them with deep copy, so the orderings of Objects after the sorting
        '    won't affect to original Objects)
        objMy = Me.copy()
        objArg = objOther.copy()
        objMy.sort(True)
        objArg.sort(True)
        '-- Compare by order
        Dim blnCheck As Boolean = True
        For i As Integer = 0 To objMy.Length() - 1
            If objMy.getAt(i) <> objArg.getAt(i) Then
                blnCheck = False
                Exit For
            End If
        Next

        Return blnCheck

    End Function

#End Region

End Class
