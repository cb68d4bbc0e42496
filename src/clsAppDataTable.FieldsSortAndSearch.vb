' Extends a DataTable subclass with bulk row updates, column removal and retyping, sorting into a
' new or the same table, and binary search over sorted clsRowCompare arrays. Every method reports
' failure by adding a message to the shared clsMessageBox and returning False or Nothing. For
' searches, callers also compare the message count to tell a miss from an error. Sorting goes
' through clsRowCompare.m_objCreateRowCompareArray; the resulting array is either copied back into
' Me or handed to a clsAppDataTable constructor. The numeric sort path retypes key columns to
' Double around that step and restores them afterwards, and the range search widens one
' binary-search hit with the private bounded search to collect all equal entries.
Partial Public Class clsAppDataTable
  Inherits DataTable

  ''' <summary>
  ''' Applies the single-row overload to each row of the array in order and stops at the first row
  ''' that reports failure, returning False; rows already processed keep their changes. A Nothing
  ''' array counts as success with no work, and an empty array skips the loop and also returns True.
  ''' </summary>
  Public Function m_blnUpdate_DataRow( _
          ByVal objDataRow_base() As DataRow, _
          ByVal objCndFlds As clsObjectArray, _
          ByVal strAddWhereSQL As String, _
          ByVal blnSkipNull As Boolean, _
          ByVal objSetFlds As clsObjectArray, _
          ByVal objErrMsg As clsMessageBox _
          ) As Boolean
    Const conThisMethod As String = "m_blnUpdate_DataRow()"
    Dim intRow As Integer
    ' Defaults to False so every Exit Function before the final assignment, including the one in
    ' Catch, reports failure.
    m_blnUpdate_DataRow = False

    Try
      If IsNothing(objDataRow_base) = True Then
        m_blnUpdate_DataRow = True
        Exit Function
      End If

      For intRow = 0 To objDataRow_base.Length - 1
        If Me.m_blnUpdate_DataRow( _
            objDataRow_base(intRow), _
            objCndFlds, _
            strAddWhereSQL, _
            blnSkipNull, _
            objSetFlds, _
            objErrMsg) = False Then Exit Function
      Next

      m_blnUpdate_DataRow = True

    Catch excp As Exception
      Call objErrMsg.m_addMsg( _
            "Exception : " & excp.Message, conThisMethod, conThisMethod, "clsAppDataTable.vb")
      Exit Function
    End Try
  End Function

  ''' <summary>
  ''' Table-based variant: walks objDataTbl_base.Rows by index and calls the row overload that takes
  ''' separate base and this field lists for both the matching conditions and the set fields,
  ''' stopping at the first failing row. A Nothing table returns True without touching Me.
  ''' </summary>
  Public Function m_blnUpdate_DataRow( _
        ByVal objDataTbl_base As clsAppDataTable, _
        ByVal objCndFlds_base As clsObjectArray, _
        ByVal objCndFlds_this As clsObjectArray, _
        ByVal strAddWhereSQL As String, _
        ByVal blnSkipNull As Boolean, _
        ByVal objSetFlds_base As clsObjectArray, _
        ByVal objSetFlds_this As clsObjectArray, _
        ByVal objErrMsg As clsMessageBox _
        ) As Boolean
    Const conThisMethod As String = "m_blnUpdate_DataRow()"
    Dim intRow As Integer
    m_blnUpdate_DataRow = False

    Try
      If IsNothing(objDataTbl_base) = True Then
        m_blnUpdate_DataRow = True
        Exit Function
      End If

      For intRow = 0 To objDataTbl_base.Rows.Count - 1
        If Me.m_blnUpdate_DataRow( _
            objDataTbl_base.Rows(intRow), _
            objCndFlds_base, _
            objCndFlds_this, _
            strAddWhereSQL, _
            blnSkipNull, _
            objSetFlds_base, _
            objSetFlds_this, _
            objErrMsg) _
            = False Then Exit Function
      Next

      m_blnUpdate_DataRow = True

    Catch excp As Exception
      Call objErrMsg.m_addMsg( _
            "Exception : " & excp.Message, conThisMethod, conThisMethod, "clsAppDataTable.vb")
      Exit Function
    End Try
  End Function

  ''' <summary>
  ''' Removes every row of Me with Rows.Clear while keeping the columns; returns False only if Clear
  ''' throws, after logging the exception.
  ''' </summary>
  Public Function blnDelete_DataRow_All( _
        ByVal objErrMsg As clsMessageBox _
        ) As Boolean
    Const conThisMethod As String = "blnDelete_DataRow()"

    blnDelete_DataRow_All = False

    Try
      With Me.Rows
        .Clear()
      End With

      blnDelete_DataRow_All = True

    Catch excp As Exception
      Call objErrMsg.m_addMsg( _
            "Exception : " & excp.Message, conThisMethod, conThisMethod, "clsAppDataTable.vb")
      Exit Function
    End Try
  End Function

  ''' <summary>
  ''' Drops each named column that Me has; names not present are skipped without a message, so a
  ''' duplicated name is harmless because its second occurrence finds the column already gone.
  ''' </summary>
  Public Function m_blnField_remove( _
        ByVal objFldName As clsObjectArray, _
        ByVal objErrMsg As clsMessageBox _
      ) As Boolean
    Const conThisMethod As String = "m_blnField_remove()"
    Dim intFld As Integer
    m_blnField_remove = False

    Try

      For intFld = 0 To objFldName.Length - 1
        If Me.Columns.Contains(objFldName.getStringAt(intFld, "")) = True Then
          Me.Columns.Remove(objFldName.getStringAt(intFld, ""))
        End If
      Next

      m_blnField_remove = True

    Catch excp As Exception
      Call objErrMsg.m_addMsg( _
            "Exception : " & excp.Message, conThisMethod, conThisMethod, "clsAppDataTable.vb")
      Exit Function
    End Try
  End Function

  ''' <summary>
  ''' Changes the type and maximum length of the listed columns by saving a full copy, dropping the
  ''' columns, appending them again with the new definitions and then writing the old values back
  ''' from the copy. Rows are matched by index, so this relies on the copy having the same row count
  ''' and order as Me.
  ''' </summary>
  Public Function m_blnField_Type_change( _
        ByVal objColName As clsObjectArray, _
        ByVal objDataType As clsObjectArray, _
        ByVal objMaxLength As clsObjectArray, _
        ByVal objErrMsg As clsMessageBox _
      ) As Boolean
    Const conThisMethod As String = "m_blnField_Type_change()"
    Dim objTblTmp As clsAppDataTable = Nothing
    m_blnField_Type_change = False

    Try
      Dim objRows As DataRowCollection
      Dim intRow As Integer
      Dim intFld As Integer

      ' The copy is the only holder of the old values once the columns are removed, so it must be
      ' taken first; Finally disposes it on every path.
      objTblTmp = Me.m_objGetCopy(objErrMsg)
      If IsNothing(objTblTmp) Then
        Call objErrMsg.m_addMsg( _
              "Returned error", "Me.m_objGetCopy()", conThisMethod, "clsAppDataTable.vb")
        Exit Function
      End If

      ' If removal succeeds but appending then fails, Me is left without these columns and the
      ' method returns False.
      If Me.m_blnField_remove(objColName, objErrMsg) = False Then
        Call objErrMsg.m_addMsg( _
              "Returned error", "Me.m_blnField_remove()", conThisMethod, "clsAppDataTable.vb")
        Exit Function
      End If

      If Me.m_blnField_append(objColName, objDataType, objMaxLength, objErrMsg) = False Then
        Call objErrMsg.m_addMsg( _
              "Returned error", "Me.m_blnField_append()", conThisMethod, "clsAppDataTable.vb")
        Exit Function
      End If

      ' Assigning through DataRow converts each value to the new column type; a value that cannot
      ' be converted throws, which is caught below and turns into False with some rows already
      ' written.
      objRows = objTblTmp.Rows
      For intRow = 0 To objRows.Count - 1
        For intFld = 0 To objColName.Length - 1
          Me.Rows(intRow)(objColName.getStringAt(intFld, "")) = _
                objRows(intRow)(objColName.getStringAt(intFld, ""))
        Next
      Next

      m_blnField_Type_change = True

    Catch excp As Exception
      Call objErrMsg.m_addMsg( _
            "Exception : " & excp.Message, conThisMethod, conThisMethod, "clsAppDataTable.vb")
      Exit Function
    Finally
      If IsNothing(objTblTmp) = False Then
        Call objTblTmp.Dispose()
        objTblTmp = Nothing
      End If
    End Try
  End Function

  ''' <summary>
  ''' Builds a clsRowCompare array over all rows of Me keyed by objFldComp, with no ascending or
  ''' null-order lists. It caches the array in m_objRowCompare_this and the result of
  ''' objFldComp.copy() in m_objFldComp_this.
  ''' </summary>
  Public Function m_blnCreateRowCompare_this( _
      ByVal objFldComp As clsObjectArray, _
      ByVal objErrMsg As clsMessageBox _
    ) As Boolean
    Const conThisMethod As String = "m_blnCreateRowCompare_this()"
    m_blnCreateRowCompare_this = False

    Try
      m_objRowCompare_this = _
            clsRowCompare.m_objCreateRowCompareArray(Me, objFldComp, Nothing, Nothing, objErrMsg)

      If IsNothing(m_objRowCompare_this) = True Then
        Call objErrMsg.m_addMsg( _
              "Returned error", _
              "clsAppDataTable.clsRowCompare.m_objCreateRowCompareArray" & _
              "(Me, objFldComp, Nothing, Nothing, objErrMsg)", _
              conThisMethod, "clsAppDataTable.vb")
        Exit Function
      End If

      m_objFldComp_this = objFldComp.copy()

      m_blnCreateRowCompare_this = True

    Catch excp As Exception
      Call objErrMsg.m_addMsg( _
            "Exception : " & excp.Message, conThisMethod, conThisMethod, "clsAppDataTable.vb")
      Exit Function

    Finally
      ' On any failure the cached compare array is cleared, so it is not left set while the method
      ' reports False; m_objFldComp_this keeps whatever it held before.
      If m_blnCreateRowCompare_this = False Then
        If IsNothing(m_objRowCompare_this) = False Then
          m_objRowCompare_this = Nothing
        End If
      End If
    End Try
  End Function

  ''' <summary>
  ''' Returns the array cached by the overload above, which is Nothing after a failed build.
  ''' </summary>
  Public Function m_blnCreateRowCompare_this() As clsRowCompare()
    Return m_objRowCompare_this
  End Function

  ''' <summary>
  ''' Wraps one DataRow in a clsRowCompare keyed by objFldComp, with no ascending or null-order
  ''' lists, which can serve as the search key for m_objBinarySearch. Returns Nothing with a message
  ''' on failure.
  ''' </summary>
  Public Function m_objCreateRowCompare( _
        ByVal objDataRow As DataRow, _
        ByVal objFldComp As clsObjectArray, _
        ByVal objErrMsg As clsMessageBox _
      ) As clsRowCompare
    Const conThisMethod As String = "m_objCreateRowCompare()"
    Dim blnFound As Boolean = False
    Dim objRowComp As clsRowCompare = Nothing

    Try
      objRowComp = _
            clsRowCompare.m_objCreateRowCompareArray(objDataRow, objFldComp, Nothing, Nothing, objErrMsg)

      If IsNothing(objRowComp) = True Then
        Call objErrMsg.m_addMsg( _
              "Returned error", _
              "clsAppDataTable.clsRowCompare.m_objCreateRowCompareArray" & _
              "(objDataRow, objFldComp, Nothing, Nothing, objErrMsg)", _
              conThisMethod, "clsAppDataTable.vb")
        Exit Function
      End If

      blnFound = True

    Catch excp As Exception
      Call objErrMsg.m_addMsg( _
            "Exception : " & excp.Message, conThisMethod, conThisMethod, "clsAppDataTable.vb")
      Exit Function
    Finally
      If blnFound = False Then
        objRowComp = Nothing
      End If
    End Try

    Return objRowComp
  End Function

  ''' <summary>
  ''' Searches rowCompArr from intIdxFr to intIdxTo inclusive with the clsRowCompare &lt; and &gt;
  ''' operators, so that slice must be sorted ascending by them. A hit returns the element and
  ''' writes its index to intFoundOrder; a miss returns Nothing and leaves intFoundOrder unchanged.
  ''' Nothing or empty input is a miss with no message, while bad bounds add a message, which is how
  ''' callers tell the two apart.
  ''' </summary>
  Private Shared Function m_objBinarySearch( _
      ByVal rowCompare As clsRowCompare, _
      ByVal rowCompArr() As clsRowCompare, _
      ByVal intIdxFr As Integer, _
      ByVal intIdxTo As Integer, _
      ByRef intFoundOrder As Integer, _
      ByVal objErrMsg As clsMessageBox _
      ) As clsRowCompare
    Const conThisMethod As String = "m_objBinarySearch()"
    Dim blnFound As Boolean = False
    Dim objRowComp As clsRowCompare = Nothing

    Try
      If IsNothing(rowCompare) = True Or IsNothing(rowCompArr) = True Then
        blnFound = True
        Exit Function
      End If

      If rowCompArr.Length = 0 Then
        blnFound = True
        Exit Function
      End If

      If intIdxFr < 0 Or intIdxTo < 0 Then
        Call objErrMsg.m_addMsg( _
              "Parameter error : intIdxFr < 0 Or intIdxTo < 0", conThisMethod, conThisMethod, "clsAppDataTable.vb")
        Exit Function
      End If

      If intIdxFr > rowCompArr.Length - 1 Or intIdxTo > rowCompArr.Length - 1 Then
        Call objErrMsg.m_addMsg( _
              "intIdxFr > rowCompArr.Length - 1 Or intIdxTo > rowCompArr.Length - 1", conThisMethod, conThisMethod, "clsAppDataTable.vb")
        Exit Function
      End If

      If intIdxFr > intIdxTo Then
        Call objErrMsg.m_addMsg( _
              "Parameter error : intIdxFr > intIdxTo", conThisMethod, conThisMethod, "clsAppDataTable.vb")
        Exit Function
      End If

      ' Binary search
      Dim intIdxFr_this As Integer = intIdxFr
      Dim intIdxTo_this As Integer = intIdxTo
      Dim intOrder As Integer

      ' Bounds move to the midpoint rather than past it, so the loop ends when they are adjacent
      ' or equal, and every bound that moved was a midpoint already found unequal. Example: keys
      ' 1,3,3,5,7 searching 7 over 0 to 4 tests index 2, then 3, and stops with bounds 3 and 4.
      While intIdxTo_this - intIdxFr_this > 1
        intOrder = CInt(Math.Floor((intIdxFr_this + intIdxTo_this) / 2))
        If rowCompArr(intOrder) < rowCompare Then
          intIdxFr_this = intOrder
        ElseIf rowCompArr(intOrder) > rowCompare Then
          intIdxTo_this = intOrder
        Else
          intFoundOrder = intOrder
          objRowComp = rowCompArr(intOrder)
          Exit While
        End If
      End While

      ' Only the original ends were never compared in the loop, so checking intIdxFr and intIdxTo
      ' rather than the narrowed bounds covers what is left; in the trace above index 4 matches
      ' here. A one-element range skips the loop and is settled by this check alone.
      If IsNothing(objRowComp) = True Then
        If rowCompArr(intIdxFr) = rowCompare Then
          intFoundOrder = intIdxFr
          objRowComp = rowCompArr(intIdxFr)
        ElseIf rowCompArr(intIdxTo) = rowCompare Then
          intFoundOrder = intIdxTo
          objRowComp = rowCompArr(intIdxTo)
        End If
      End If

      blnFound = True

    Catch excp As Exception
      Call objErrMsg.m_addMsg( _
            "Exception : " & excp.Message, conThisMethod, conThisMethod, "clsAppDataTable.vb")
      Exit Function
    Finally
      If blnFound = False Then
        objRowComp = Nothing
      End If
    End Try

    Return objRowComp
  End Function

  ''' <summary>
  ''' Searches the whole array by passing 0 and Length - 1 to the bounded search. When several
  ''' entries are equal, the one returned is whichever the halving reaches first, not necessarily
  ''' the first. Nothing means a miss or an error; an error leaves objErrMsg with more messages than
  ''' when the call began.
  ''' </summary>
  Public Shared Function m_objBinarySearch( _
        ByVal rowCompare As clsRowCompare, _
        ByVal rowCompArr() As clsRowCompare, _
        ByRef intFoundOrder As Integer, _
        ByVal objErrMsg As clsMessageBox _
      ) As clsRowCompare
    Const conThisMethod As String = "m_objBinarySearch()"
    Dim blnFound As Boolean = False
    Dim objRowComp As clsRowCompare = Nothing
    ' Read before the Try, so objErrMsg must not be Nothing.
    Dim intMsgCnt As Integer = objErrMsg.m_getMsgCnt()

    Try
      If IsNothing(rowCompare) = True Or IsNothing(rowCompArr) = True Then
        blnFound = True
        Exit Function
      End If

      If rowCompArr.Length = 0 Then
        blnFound = True
        Exit Function
      End If

      objRowComp = m_objBinarySearch(rowCompare, rowCompArr, 0, rowCompArr.Length - 1, intFoundOrder, _
                                     objErrMsg)

      If IsNothing(objRowComp) = True And objErrMsg.m_getMsgCnt() > intMsgCnt Then
        Call objErrMsg.m_addMsg( _
              "Returned error", _
              "m_objBinarySearch(rowCompare, rowCompArr, 0, rowCompArr.Length - 1, intFoundOrder, objErrMsg)", _
              conThisMethod, "clsAppDataTable.vb")
        Exit Function
      End If

      blnFound = True

    Catch excp As Exception
      Call objErrMsg.m_addMsg( _
            "Exception : " & excp.Message, conThisMethod, conThisMethod, "clsAppDataTable.vb")
      Exit Function
    Finally
      If blnFound = False Then
        objRowComp = Nothing
      End If
    End Try

    Return objRowComp
  End Function

  ''' <summary>
  ''' Finds every entry equal to rowCompare and returns them in a new array, with intRetFr and
  ''' intRetTo set to the first and last matching indices. Nothing input, an empty array or no match
  ''' gives an empty array and leaves both indices unchanged, while an error gives Nothing. Equal
  ''' entries must be contiguous, which a sorted array provides.
  ''' </summary>
  Public Shared Function m_objBinarySearch( _
        ByVal rowCompare As clsRowCompare, _
        ByVal rowCompArr() As clsRowCompare, _
        ByRef intRetFr As Integer, _
        ByRef intRetTo As Integer, _
        ByVal objErrMsg As clsMessageBox _
      ) As clsRowCompare()
    Const conThisMethod As String = "m_objBinarySearch()"
    Dim blnFound As Boolean = False
    Dim rowCompArr_ret() As clsRowCompare = New clsRowCompare() {}
    Dim intFound As Integer
    Dim objRowComp As clsRowCompare
    Dim intRangeFr As Integer
    Dim intRangeTo As Integer
    Dim intOrder As Integer
    Dim intOrder_this As Integer
    Dim intMsgCnt As Integer = objErrMsg.m_getMsgCnt()

    Try
      ' These cases leave by Exit Try so control reaches the Return of the empty array; the Exit
      ' Function paths return Nothing, which marks an error.
      If IsNothing(rowCompare) = True Or IsNothing(rowCompArr) = True Then
        blnFound = True
        Exit Try
      End If

      If rowCompArr.Length = 0 Then
        blnFound = True
        Exit Try
      End If

      intFound = -1
      objRowComp = m_objBinarySearch(rowCompare, rowCompArr, intFound, _
                                     objErrMsg)

      If IsNothing(objRowComp) = True Then
        ' A miss is told apart from a failure only by a message added to objErrMsg.
        If objErrMsg.m_getMsgCnt() > intMsgCnt Then
          Call objErrMsg.m_addMsg( _
                "Returned error", _
                "m_objBinarySearch(rowCompare, rowCompArr, intFound, objErrMsg)", _
                conThisMethod, "clsAppDataTable.vb")
          Exit Function
        End If
        blnFound = True
        Exit Try
      End If

      intRetFr = intFound
      intRetTo = intFound

      ' Walks left: each pass searches from 0 up to just before the earliest match so far, and a
      ' hit moves intRetFr there. The loop stops at the first miss, since the bounded search
      ' leaves intRetFr untouched then. Example: keys 1,3,3,3,5 searching 3 first hits index 2;
      ' the search over 0 to 1 hits index 1 and the one over 0 to 0 misses, so intRetFr is 1.
      intRangeTo = intFound - 1
      While intRangeTo >= 0
        objRowComp = m_objBinarySearch(rowCompare, rowCompArr, 0, intRangeTo, intRetFr, _
                                       objErrMsg)
        If IsNothing(objRowComp) = True Then
          If objErrMsg.m_getMsgCnt() > intMsgCnt Then
            Call objErrMsg.m_addMsg( _
                  "Returned error", _
                  "m_objBinarySearch(rowCompare, rowCompArr, 0, intRangeTo, intRetFr, objErrMsg)", _
                  conThisMethod, "clsAppDataTable.vb")
            Exit Function
          End If
          Exit While
        End If
        intRangeTo = intRetFr - 1
      End While

      ' Search for later equal value
      intRangeFr = intFound + 1
      ' Walks right the same way, moving intRetTo; in the example, 3 to 4 hits index 3 and 4 to 4
      ' misses, giving the range 1 to 3.
      While intRangeFr <= rowCompArr.Length - 1
        objRowComp = m_objBinarySearch(rowCompare, rowCompArr, intRangeFr, rowCompArr.Length - 1, intRetTo, _
                                       objErrMsg)
        If IsNothing(objRowComp) = True Then
          If objErrMsg.m_getMsgCnt() > intMsgCnt Then
            Call objErrMsg.m_addMsg( _
                  "Returned error", _
                  "m_objBinarySearch(rowCompare, rowCompArr, intRangeFr, rowCompArr.Length - 1, intRetTo, objErrMsg)", _
                  conThisMethod, "clsAppDataTable.vb")
            Exit Function
          End If
          Exit While
        End If
        intRangeFr = intRetTo + 1
      End While

      ' Assign record array > > > > >
      ReDim rowCompArr_ret(intRetTo - intRetFr)
      ' ReDim took the upper bound, so the result holds intRetTo - intRetFr + 1 entries, three in
      ' the example.
      intOrder_this = 0
      For intOrder = intRetFr To intRetTo
        rowCompArr_ret(intOrder_this) = rowCompArr(intOrder)
        intOrder_this = intOrder_this + 1
      Next

      blnFound = True

    Catch excp As Exception
      Call objErrMsg.m_addMsg( _
            "Exception : " & excp.Message, conThisMethod, conThisMethod, "clsAppDataTable.vb")
      Exit Function
    Finally
      If blnFound = False Then
        rowCompArr_ret = Nothing
      End If
    End Try

    Return rowCompArr_ret
  End Function

  ''' <summary>
  ''' Sorts a copy of Me into a new table, treating the columns in objFldNumeric as numbers. On the
  ''' copy, blanks in those columns become DBNull, and a value clsCmnObject.isDouble rejects stops
  ''' the method with a message naming the row and field. The columns are then retyped to Double,
  ''' the copy is sorted by the overload below, and the sorted table's columns are retyped back to
  ''' their saved types and lengths. The caller owns the returned table; with objFldNumeric Nothing
  ''' or empty this just sorts a copy.
  ''' </summary>
  Public Function m_objCreateSortedTable( _
        ByVal objFldKeys As clsObjectArray, _
        ByVal objSortAscend As clsObjectArray, _
        ByVal objNullLowest As clsObjectArray, _
        ByVal objFldNumeric As clsObjectArray, _
        ByVal strTableName As String, _
        ByVal objErrMsg As clsMessageBox _
    ) As clsAppDataTable
    Const conThisMethod As String = "m_objCreateSortedTable"
    Dim boolReturn As Boolean = False
    Dim objTbl_Copy As clsAppDataTable = Nothing
    Dim intFldNumericNos() As Integer
    Dim objDat_this As clsObjectArray = New clsObjectArray(50, 5)
    Dim objLen_this As clsObjectArray = New clsObjectArray(50, 5)
    Dim objNum_this As clsObjectArray = New clsObjectArray(50, 5)
    Dim objDig_this As clsObjectArray = New clsObjectArray(50, 5)
    Dim intRowTbl_Copy As Integer
    Dim intFldNumeric As Integer
    Dim intCol As Integer

    Try
      objTbl_Copy = Me.m_objGetCopy()

      If IsNothing(objFldNumeric) = False Then
        If objFldNumeric.Length() > 0 Then
          intFldNumericNos = Me.m_intGetColumnIndex(objFldNumeric, objErrMsg)
          If IsNothing(intFldNumericNos) = True Then
            Call objErrMsg.m_addMsg( _
                  "Returned error", "Me.m_intGetColumnIndex()", conThisMethod, "clsAppDataTable.vb")
            Exit Function
          End If

          With objTbl_Copy
            For intRowTbl_Copy = 0 To .Rows.Count - 1
              For intFldNumeric = 0 To intFldNumericNos.Length - 1
                ' A value that is blank after trimming counts as missing and becomes DBNull so it
                ' passes the switch to Double; only non-blank values face the numeric check.
                If clsCmnObject.getString_Trimming(.Rows(intRowTbl_Copy).Item(intFldNumericNos(intFldNumeric)), "").Length = 0 Then
                  .Rows(intRowTbl_Copy).Item(intFldNumericNos(intFldNumeric)) = DBNull.Value
                Else
                  If clsCmnObject.isDouble(.Rows(intRowTbl_Copy).Item(intFldNumericNos(intFldNumeric))) = False Then
                    Call objErrMsg.m_addMsg( _
                        "Error : Record[" & _
                        CStr(intRowTbl_Copy) & _
                        "] Field[" & _
                        objFldNumeric.getStringAt(intFldNumeric, "") & _
                        "] Not numeric[" & _
                        clsCmnObject.getString_Trim_Non(.Rows(intRowTbl_Copy).Item(intFldNumericNos(intFldNumeric)), "") & _
                        "]", _
                        conThisMethod, conThisMethod, "clsAppDataTable.vb")
                    Exit Function
                  End If
                End If
              Next
            Next
          End With

          objDat_this.m_subClear()
          objLen_this.m_subClear()
          ' Saves each numeric column's type and MaxLength in objFldNumeric order so they can be
          ' restored after sorting.
          For intFldNumeric = 0 To intFldNumericNos.Length - 1
            objDat_this.add(objTbl_Copy.Columns(intFldNumericNos(intFldNumeric)).DataType)
            objLen_this.add(objTbl_Copy.Columns(intFldNumericNos(intFldNumeric)).MaxLength)
          Next

          '     Changed to System.Double
          objNum_this.m_subClear()
          ' Builds the type list and the length list, -1 meaning no length limit, that
          ' m_blnField_Type_change applies to the numeric columns.
          objNum_this.add(objTbl_Copy.DataType_double(), objFldNumeric.Length())

          '     maxLength
          objDig_this.m_subClear()
          objDig_this.add(-1, objFldNumeric.Length())

          If objTbl_Copy.m_blnField_Type_change(objFldNumeric, objNum_this, objDig_this, objErrMsg) = False Then
            Call objErrMsg.m_addMsg( _
                "Returned error", "objTbl_Copy.m_blnField_Type_change()", conThisMethod, "clsAppDataTable.vb")
            Exit Function
          End If
        End If
      End If

      '   Sort; the unsorted copy is no longer needed afterwards.
      Dim objTbl_Unsorted As clsAppDataTable = objTbl_Copy
      ' The unsorted copy is disposed whether or not sorting succeeded, so from here objTbl_Copy
      ' is the sorted table or Nothing, and Finally disposes it on a later failure.
      objTbl_Copy = objTbl_Copy.m_objCreateSortedTable(objFldKeys, objSortAscend, objNullLowest, strTableName, _
                                                       objErrMsg)
      objTbl_Unsorted.Dispose()
      If IsNothing(objTbl_Copy) = True Then
        Call objErrMsg.m_addMsg( _
              "Returned error", "objTbl_Sorted.m_objCreateSortedTable()", conThisMethod, "clsAppDataTable.vb")
        Exit Function
      End If

      If IsNothing(objFldNumeric) = False Then
        If objFldNumeric.Length() > 0 Then
          ' Values are converted from Double back to each saved column type here, and DBNull cells
          ' stay DBNull.
          If objTbl_Copy.m_blnField_Type_change(objFldNumeric, objDat_this, objLen_this, objErrMsg) = False Then
            Call objErrMsg.m_addMsg( _
                "Returned error", "objTbl_Copy.m_blnField_Type_change()", conThisMethod, "clsAppDataTable.vb")
            Exit Function
          End If
        End If
      End If

      boolReturn = True

    Catch excp As Exception
      Call objErrMsg.m_addMsg( _
            "Exception : " & excp.Message, conThisMethod, conThisMethod, "clsAppDataTable.vb")
      Exit Function
    Finally
      If boolReturn = False Then
        If IsNothing(objTbl_Copy) = False Then
          Call objTbl_Copy.Dispose()
          objTbl_Copy = Nothing
        End If
      End If
    End Try

    Return objTbl_Copy
  End Function

  ''' <summary>
  ''' Reorders the rows of Me in place by the key fields. It first checks that keys are given, that
  ''' objSortAscend and objNullLowest have one entry per key when present, and that each key names a
  ''' column of Me. It then builds a clsRowCompare array over a copy, clears Me and re-adds one new
  ''' row per array entry in array order.
  ''' </summary>
  Public Function m_blnMakeSort( _
      ByVal objFldKeys As clsObjectArray, _
      ByVal objSortAscend As clsObjectArray, _
      ByVal objNullLowest As clsObjectArray, _
      ByVal objErrMsg As clsMessageBox _
    ) As Boolean
    Const conThisMethod As String = "m_blnMakeSort"
    Dim blnRet As Boolean = False
    Dim rowComp_this() As clsRowCompare
    Dim objTbl_this As clsAppDataTable
    Dim objRow_this As DataRow
    Dim intRow As Integer
    Dim intCol As Integer

    Try
      If IsNothing(objFldKeys) = True Then
        Call objErrMsg.m_addMsg("Parameter error : Nothing (objFldKeys)", conThisMethod, conThisMethod, "clsAppDataTable.vb")
        Exit Function
      End If

      If objFldKeys.Length = 0 Then
        Call objErrMsg.m_addMsg("Parameter error : Empty (objFldKeys)", conThisMethod, conThisMethod, "clsAppDataTable.vb")
        Exit Function
      End If

      If IsNothing(objSortAscend) = False Then
        If objSortAscend.Length <> objFldKeys.Length Then
          Call objErrMsg.m_addMsg("Parameter error : Length (objFldKeys[" & CStr(objFldKeys.Length) & "] <> objSortAscend[" & CStr(objSortAscend.Length) & "])", conThisMethod, conThisMethod, "clsAppDataTable.vb")
          Exit Function
        End If
      End If

      If IsNothing(objNullLowest) = False Then
        If objNullLowest.Length <> objFldKeys.Length Then
          Call objErrMsg.m_addMsg("Parameter error : Length (objFldKeys[" & CStr(objFldKeys.Length) & "] <> objNullLowest[" & CStr(objNullLowest.Length) & "])", conThisMethod, conThisMethod, "clsAppDataTable.vb")
          Exit Function
        End If
      End If

      For intCol = 0 To objFldKeys.Length - 1
        If Me.Columns.Contains(objFldKeys.getStringAt(intCol, "")) = False Then
          Call objErrMsg.m_addMsg("Parameter error : Field Name (" & objFldKeys.getStringAt(intCol, "") & ") Table (" & Me.TableName & ")", conThisMethod, conThisMethod, "clsAppDataTable.vb")
          Exit Function
        End If
      Next

      ' The compare array must refer to rows of a copy, because Rows.Clear below detaches the rows
      ' of Me and reading values from a detached row throws.
      objTbl_this = Me.m_objGetCopy()

      rowComp_this = clsRowCompare.m_objCreateRowCompareArray(objTbl_this, objFldKeys, objSortAscend, objNullLowest, objErrMsg)
      If IsNothing(rowComp_this) = True Then
        Call objErrMsg.m_addMsg( _
              "Returned error", "clsRowCompare.m_objCreateRowCompareArray()", conThisMethod, "clsAppDataTable.vb")
        Exit Function
      End If

      ' If an exception occurs after this point, Me keeps only the rows added so far and the
      ' method returns False.
      Call Me.Rows.Clear()

      For intRow = 0 To rowComp_this.Length - 1
        objRow_this = Me.NewRow()

        For intCol = 0 To Me.Columns.Count - 1
          ' Copies by column ordinal, which relies on the copy having the same column order as Me.
          objRow_this.Item(intCol) = rowComp_this(intRow).getDataRow().Item(intCol)
        Next

        Call Me.Rows.Add(objRow_this)
      Next

      blnRet = True

    Catch excp As Exception
      Call objErrMsg.m_addMsg("Exception : " & excp.Message, conThisMethod, conThisMethod, "clsAppDataTable.vb")
      Exit Function
    End Try

    Return blnRet
  End Function

  ''' <summary>
  ''' Builds a new table from a clsRowCompare array over the rows of Me, after the same key checks
  ''' as m_blnMakeSort. A Nothing or empty strTableName is passed on as an empty string, and the
  ''' constructor receives the compare array and Me. The caller owns the returned table; a failure
  ''' returns Nothing with a message.
  ''' </summary>
  Public Function m_objCreateSortedTable( _
      ByVal objFldKeys As clsObjectArray, _
      ByVal objSortAscend As clsObjectArray, _
      ByVal objNullLowest As clsObjectArray, _
      ByVal strTableName As String, _
      ByVal objErrMsg As clsMessageBox _
    ) As clsAppDataTable
    Const conThisMethod As String = "m_objCreateSortedTable"
    Dim boolReturn As Boolean = False
    Dim rowComp_this() As clsRowCompare
    Dim objTbl_return As clsAppDataTable = Nothing
    Dim strTableName_this As String
    Dim intCol As Integer

    Try
      If IsNothing(objFldKeys) = True Then
        Call objErrMsg.m_addMsg("Parameter error : Nothing (objFldKeys)", conThisMethod, conThisMethod, "clsAppDataTable.vb")
        Exit Function
      End If

      If objFldKeys.Length = 0 Then
        Call objErrMsg.m_addMsg("Parameter error : Empty (objFldKeys)", conThisMethod, conThisMethod, "clsAppDataTable.vb")
        Exit Function
      End If

      If IsNothing(objSortAscend) = False Then
        If objSortAscend.Length <> objFldKeys.Length Then
          Call objErrMsg.m_addMsg("Parameter error : Length (objFldKeys[" & CStr(objFldKeys.Length) & "] <> objSortAscend[" & CStr(objSortAscend.Length) & "])", conThisMethod, conThisMethod, "clsAppDataTable.vb")
          Exit Function
        End If
      End If

      If IsNothing(objNullLowest) = False Then
        If objNullLowest.Length <> objFldKeys.Length Then
          Call objErrMsg.m_addMsg("Parameter error : Length (objFldKeys[" & CStr(objFldKeys.Length) & "] <> objNullLowest[" & CStr(objNullLowest.Length) & "])", conThisMethod, conThisMethod, "clsAppDataTable.vb")
          Exit Function
        End If
      End If

      For intCol = 0 To objFldKeys.Length - 1
        If Me.Columns.Contains(objFldKeys.getStringAt(intCol, "")) = False Then
          Call objErrMsg.m_addMsg("Parameter error : Field Name (" & objFldKeys.getStringAt(intCol, "") & ") Table (" & Me.TableName & ")", conThisMethod, conThisMethod, "clsAppDataTable.vb")
          Exit Function
        End If
      Next

      rowComp_this = clsRowCompare.m_objCreateRowCompareArray(Me, objFldKeys, objSortAscend, objNullLowest, objErrMsg)
      If IsNothing(rowComp_this) = True Then
        Call objErrMsg.m_addMsg( _
              "Returned error", "clsRowCompare.m_objCreateRowCompareArray()", conThisMethod, "clsAppDataTable.vb")
        Exit Function
      End If

      strTableName_this = ""
      If IsNothing(strTableName) = False Then
        If strTableName.Length > 0 Then
          strTableName_this = strTableName
        End If
      End If

      objTbl_return = New clsAppDataTable(rowComp_this, strTableName_this, Me)

      boolReturn = True

    Catch excp As Exception
      Call objErrMsg.m_addMsg( _
            "Exception : " & excp.Message, conThisMethod, conThisMethod, "clsAppDataTable.vb")
      Exit Function
    Finally
      If boolReturn = False Then
        If IsNothing(objTbl_return) = False Then
          Call objTbl_return.Dispose()
          objTbl_return = Nothing
        End If
      End If
    End Try

    Return objTbl_return
  End Function

End Class
