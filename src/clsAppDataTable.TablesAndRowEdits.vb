' Gives the application table ways to read, copy and edit its rows, each public method reporting
' failures by adding entries to a shared clsMessageBox rather than throwing. Reads build a row
' filter from field-name and value lists through m_strGetConditionFilter, run it against this
' table and, when asked, reorder the matched rows with clsRowCompare. The copy methods build a new
' clsAppDataTable from selected rows, from a subset of columns, or with no rows at all, and
' dispose a half-built result when a later step fails. The edit methods clear, append or overwrite
' rows of this table by matching column names against source rows.
Option Explicit On

Partial Public Class clsAppDataTable
    Inherits System.Data.DataTable

#Region "  æ¤œç´¢å‡¦çž"

    ''' <summary>
    ''' Returns the rows matching the field/value conditions, optionally sorted on one or more
    ''' fields, or Nothing on any error. Rows come from the five-argument overload first and are
    ''' only reordered here. A sort is done only when objSortField has at least one name;
    ''' objSortOrder and objSortNull may be Nothing, but when given must have the same length as
    ''' objSortField.
    ''' </summary>
    Public Function m_objGetDataRows(ByVal objCndFlds As clsObjectArray, ByVal objCndVals As clsObjectArray, _
                                     ByVal strAddWhereSQL As String, ByVal blnSkipNull As Boolean, _
                                     ByVal objSortField As clsObjectArray, ByVal objSortOrder As clsObjectArray, _
                                     ByVal objSortNull As clsObjectArray, ByVal objErrMsg As clsMessageBox) As System.Data.DataRow()
        Const strFncNam As String = "m_objGetDataRows()"

        Dim objRowCmp() As clsRowCompare = Nothing, i As Integer, intRC As Integer
        Dim drRows() As System.Data.DataRow = Nothing
        Dim blnRet As Boolean = False

        ' Preset to Nothing so that every Exit Function below returns Nothing.
        m_objGetDataRows = Nothing

        Try
            ' Filtering is delegated to the overload without sort arguments; Nothing from it means
            ' that overload already failed.
            drRows = m_objGetDataRows(objCndFlds, objCndVals, strAddWhereSQL, blnSkipNull, objErrMsg)
            If IsNothing(drRows) Then
                Call objErrMsg.m_addMsg("Returned error", "Me.m_objGetDataRows(objCndFlds, objCndVals, strAddWhereSQL, blnSkipNull, objErrMsg)", _
                                        strFncNam, "clsAppDataTable.vb")
                Exit Function
            ElseIf Not IsNothing(objSortField) Then
                If objSortField.Length > 0 Then
                    If Not IsNothing(objSortOrder) Then
                        ' Example: objSortField {"A","B"} with objSortOrder {"ASC"} fails here
                        ' with lengths 2 <> 1, before any row is compared.
                        If objSortOrder.Length <> objSortField.Length Then
                            Call objErrMsg.m_addMsg("Parameter error : Length (objSortField[" & objSortField.Length & "] <> objSortOrder[" & objSortOrder.Length & "])", _
                                                    strFncNam, strFncNam, "clsAppDataTable.vb")
                            Exit Function
                        End If
                    End If
                    If Not IsNothing(objSortNull) Then
                        If objSortNull.Length <> objSortField.Length Then
                            Call objErrMsg.m_addMsg("Parameter error : Length (objSortField[" & objSortField.Length & "] <> objSortNull[" & objSortNull.Length & "])", _
                                                    strFncNam, strFncNam, "clsAppDataTable.vb")
                            Exit Function
                        End If
                    End If
                    ' Each sort name must be a column of this table; the first unknown name stops
                    ' the call with the name and table in the message.
                    For i = 0 To objSortField.Length - 1
                        If Not Me.Columns.Contains(objSortField.getStringAt(i, "")) Then
                            Call objErrMsg.m_addMsg("Parameter error : Field Name (" & objSortField.getStringAt(i, "") & ") Table (" & TableName & ")", _
                                                    strFncNam, strFncNam, "clsAppDataTable.vb")
                            Exit Function
                        End If
                    Next i
                    ' The comparer array holds one entry per row and comes back in sorted order;
                    ' Nothing from it is a failure.
                    objRowCmp = clsRowCompare.m_objCreateRowCompareArray(drRows, objSortField, objSortOrder, objSortNull, objErrMsg)
                    If IsNothing(objRowCmp) Then
                        Call objErrMsg.m_addMsg("Returned error", "clsRowCompare.m_objCreateRowCompareArray()", _
                                                strFncNam, "clsAppDataTable.vb")
                        Exit Function
                    End If
                    ' drRows is rebuilt from the sorted comparers, so the returned array has as
                    ' many rows as the comparer array, in its order.
                    ReDim drRows(objRowCmp.Length - 1)
                    For intRC = 0 To objRowCmp.Length - 1
                        drRows(intRC) = objRowCmp(intRC).getDataRow
                    Next intRC
                End If
            End If

            blnRet = True
        Catch exp As Exception
            Call objErrMsg.m_addMsg("Exception : " & exp.Message, strFncNam, strFncNam, "clsAppDataTable.vb")
        Finally
            ' Any exception after drRows was filled clears it here, so callers never get a partly
            ' processed array.
            If Not blnRet Then
                drRows = Nothing
            End If
        End Try

        m_objGetDataRows = drRows
    End Function

#End Region

#Region "  DataTable åˆ‡ã‚Šå‡ºã—"

    ''' <summary>
    ''' Copies the rows matching the field/value conditions into a new clsAppDataTable named
    ''' strTableName, built with this table as template. Returns Nothing on failure, including when
    ''' the constructor reports an error through objErrMsg.
    ''' </summary>
    Public Function m_objCreateDataTable(ByVal objCndFlds As clsObjectArray, ByVal objCndVals As clsObjectArray, _
                                         ByVal strAddWhereSQL As String, ByVal blnSkipNull As Boolean, ByVal strTableName As String, _
                                         ByVal objErrMsg As clsMessageBox) As clsAppDataTable
        Const strFncNam As String = "m_objCreateDataTable()"

        Dim drRows() As DataRow
        Dim strQuery As String
        Dim blnRet As Boolean = False

        m_objCreateDataTable = Nothing

        Try
            ' Both lists are converted to string arrays with "" as the default, so the filter is
            ' built from string values.
            strQuery = Me.m_strGetConditionFilter(objCndFlds.getStrArray(""), objCndVals.getStrArray(""), _
                                                  strAddWhereSQL, blnSkipNull, objErrMsg)
            If IsNothing(strQuery) Then
                Call objErrMsg.m_addMsg("Returned error", "Me.m_strGetConditionFilter()", _
                                        strFncNam, "clsAppDataTable.vb")
                Exit Function
            End If

            ' The two-argument overload selects with a ready-made filter string; Nothing from it
            ' ends this call without a message of its own.
            drRows = m_objGetDataRows(strQuery, objErrMsg)
            If IsNothing(drRows) Then
                Exit Function
            Else
                ' Only messages added by the constructor count as its failure.
                Dim intMsgCnt As Integer = objErrMsg.m_getMsgCnt
                m_objCreateDataTable = New clsAppDataTable(drRows, strTableName, Me, objErrMsg)
                ' Any new message means the table is unusable; the Finally block below disposes it
                ' and returns Nothing.
                If objErrMsg.m_getMsgCnt > intMsgCnt Then
                    Call objErrMsg.m_addMsg("Returned error", "New clsAppDataTable()", _
                                            strFncNam, "clsAppDataTable.vb")
                    Exit Function
                End If
            End If

            blnRet = True
        Catch exp As Exception
            Call objErrMsg.m_addMsg("Exception : " & exp.Message, strFncNam, strFncNam, "clsAppDataTable.vb")
        Finally
            ' Disposes a table created before an error, so a failed call hands back Nothing rather
            ' than a partial copy.
            If Not blnRet Then
                If Not IsNothing(m_objCreateDataTable) Then
                    m_objCreateDataTable.Dispose()
                    m_objCreateDataTable = Nothing
                End If
            End If
        End Try

    End Function

    ''' <summary>
    ''' Builds a new table holding only the columns named in objColName, with every row of this
    ''' table copied into it. Column names are resolved to indexes first, so an unknown name fails
    ''' before anything is built. With blnMakeUnique, m_subMakeUniqueTable is applied to the copy
    ''' once all rows are in.
    ''' </summary>
    Public Function m_objCreateDataTable(ByVal objColName As clsObjectArray, ByVal strTableName As String, _
                                         ByVal blnMakeUnique As Boolean, ByVal objErrMsg As clsMessageBox) As clsAppDataTable
        Const strFncNam As String = "m_objCreateDataTable()"

        Dim intColArr() As Integer
        Dim dcColumn, dcNewColumn As DataColumn
        Dim drOldRow, drNewRow As DataRow
        Dim strColNameArr() As String
        Dim i As Integer, blnRet As Boolean = False

        m_objCreateDataTable = Nothing

        Try
            intColArr = Me.m_intGetColumnIndex(objColName, objErrMsg)
            If IsNothing(intColArr) Then
                Call objErrMsg.m_addMsg("Returned error", "Me.m_intGetColumnIndex()", _
                                        strFncNam, "clsAppDataTable.vb")
                Exit Function
            End If

            ' MinimumCapacity and CaseSensitive are carried over so the copy sizes and compares
            ' strings, for example in Select, as this table does.
            m_objCreateDataTable = New clsAppDataTable
            With m_objCreateDataTable
                .MinimumCapacity = Me.MinimumCapacity
                .CaseSensitive = Me.CaseSensitive
                ' A Nothing or empty strTableName leaves the new table's default name.
                If Not IsNothing(strTableName) Then
                    If strTableName.Length > 0 Then
                        .TableName = strTableName
                    End If
                End If
            End With

            ' Columns are added in objColName order; only name, type, expression, mapping and
            ' MaxLength are copied from each source column.
            For i = 0 To intColArr.Length - 1
                dcColumn = Me.Columns(intColArr(i))
                With dcColumn
                    dcNewColumn = New DataColumn(.ColumnName, .DataType, .Expression, .ColumnMapping)
                    dcNewColumn.MaxLength = .MaxLength
                End With
                m_objCreateDataTable.Columns.Add(dcNewColumn)
            Next i

            ' Values are copied by column name, so each new row gets the same fields in the same
            ' order as the schema built above.
            strColNameArr = objColName.getStrArray("")
            For Each drOldRow In Rows
                drNewRow = m_objCreateDataTable.NewRow

                For i = 0 To strColNameArr.Length - 1
                    drNewRow.Item(strColNameArr(i)) = drOldRow.Item(strColNameArr(i))
                Next i

                ' Rows.Add puts each copy in the new table as an added row; the source rows are
                ' left untouched.
                m_objCreateDataTable.Rows.Add(drNewRow)
            Next

            If blnMakeUnique Then
                m_objCreateDataTable.m_subMakeUniqueTable()
            End If

            blnRet = True
        Catch exp As Exception
            Call objErrMsg.m_addMsg("Exception : " & exp.Message, strFncNam, strFncNam, "clsAppDataTable.vb")
        Finally
            ' On failure the partly filled copy is disposed and Nothing is returned.
            If Not blnRet Then
                If Not IsNothing(m_objCreateDataTable) Then
                    m_objCreateDataTable.Dispose()
                    m_objCreateDataTable = Nothing
                End If
            End If
        End Try

    End Function

    ''' <summary>
    ''' Same column-subset copy as the public overload, but taking plain names and no message box.
    ''' It has no Try block, so exceptions from building or filling the copy reach the caller.
    ''' </summary>
    Private Function m_objCreateDataTable(ByVal strColNameArr() As String, ByVal strNewTableName As String, _
                                  ByVal blnMakeUnique As Boolean) As clsAppDataTable
        Dim drOldTable, drNewTable As DataRow
        Dim dcColumn, dcNewColumn As DataColumn
        Dim i As Integer

        m_objCreateDataTable = getClone()
        m_objCreateDataTable.TableName = strNewTableName
        For i = 0 To strColNameArr.Length - 1
            ' If any requested name is not a column, Nothing is returned, as this overload takes
            ' no message box.
            If Not Me.Columns.Contains(strColNameArr(i)) Then
                m_objCreateDataTable = Nothing
                Exit Function
            End If
        Next i

        m_objCreateDataTable = Nothing
        ' The table name is passed through clsCmnString.m_strGetValidString before use, and so is
        ' each column name looked up below.
        m_objCreateDataTable = New clsAppDataTable(clsCmnString.m_strGetValidString(strNewTableName))

        With m_objCreateDataTable
            .MinimumCapacity = Me.MinimumCapacity
            .CaseSensitive = Me.CaseSensitive
            For i = 0 To strColNameArr.Length - 1
                dcColumn = Me.Columns(clsCmnString.m_strGetValidString(strColNameArr(i)))
                With dcColumn
                    dcNewColumn = New DataColumn(.ColumnName, .DataType, .Expression, _
                                                 .ColumnMapping)
                    dcNewColumn.MaxLength = .MaxLength
                End With
                .Columns.Add(dcNewColumn)
            Next i
        End With

        ' Values are read and written with the names as given, not the normalized ones used to
        ' find the source columns.
        For Each drOldTable In Rows
            drNewTable = m_objCreateDataTable.NewRow
            For i = 0 To strColNameArr.Length - 1
                drNewTable.Item(strColNameArr(i)) = drOldTable.Item( _
                                                    strColNameArr(i))
            Next i

            m_objCreateDataTable.Rows.Add(drNewTable)
        Next

        If blnMakeUnique Then
            m_objCreateDataTable.m_subMakeUniqueTable()
        End If
    End Function

    ''' <summary>
    ''' Adds new columns to this table, one per name, with the type at the same index. All names are
    ''' checked against existing columns, and the name and type counts compared, before any column
    ''' is added, so those errors leave the table unchanged.
    ''' </summary>
    Public Function m_blnField_append(ByVal strColName() As String, ByVal objDataType() As System.Type, _
                                      ByVal intMaxLength() As Integer, ByVal objErrMsg As clsMessageBox) As Boolean
        Const strFncNam As String = "m_blnField_append()"
        Dim dcColumn As DataColumn
        Dim i As Integer
        Dim blnRet As Boolean = False

        Try
            For i = 0 To strColName.Length - 1
                If Columns.Contains(strColName(i)) Then
                    Call objErrMsg.m_addMsg("Error : Already, table(" & TableName & ") has the field(" & strColName(i) & ").", _
                                            strFncNam, strFncNam, "clsAppDataTable.vb")
                    Exit Function
                End If
            Next i

            If strColName.Length <> objDataType.Length Then
                Call objErrMsg.m_addMsg("Error : Array length unmatch, Columns length(" & strColName.Length & ") <> Data Types length(" & objDataType.Length & ").", strFncNam, strFncNam, "clsAppDataTable.vb")
                Exit Function
            End If

            ' Columns added before an exception in this loop stay in the table even though False
            ' is returned.
            For i = 0 To strColName.Length - 1
                dcColumn = New DataColumn(strColName(i), objDataType(i))
                ' MaxLength is set only for columns whose type is the one DataType_string returns;
                ' intMaxLength values at other indexes are ignored.
                If objDataType(i) Is DataType_string() Then
                    dcColumn.MaxLength = intMaxLength(i)
                End If
                Me.Columns.Add(dcColumn)
            Next i

            blnRet = True
        Catch exp As Exception
            Call objErrMsg.m_addMsg("Exception : " & exp.Message, strFncNam, strFncNam, "clsAppDataTable.vb")
        End Try

        m_blnField_append = blnRet
    End Function

    ''' <summary>
    ''' Converts the three lists to arrays and delegates; missing lengths become 0.
    ''' </summary>
    Public Function m_blnField_append(ByVal objColNameArr As clsObjectArray, _
                                      ByVal objDataTypeArr As clsObjectArray, _
                                      ByVal objMaxLength As clsObjectArray, _
                                      ByVal objErrMsg As clsMessageBox) As Boolean

        m_blnField_append = m_blnField_append(objColNameArr.getStrArray(""), _
                                              objDataTypeArr.getDataTypeArray, _
                                              objMaxLength.getIntArray(0), _
                                              objErrMsg)
    End Function

    ''' <summary>
    ''' Makes a new table with this table's structure and no rows. The filter "1&lt;&gt;1" is false
    ''' for every row, so no row matches and the row array passed to the constructor carries no
    ''' data.
    ''' </summary>
    Public Function m_objCreateDataTableSchema(ByVal strNewTableName As String, _
                                               ByVal objErrMsg As clsMessageBox) As clsAppDataTable
        Const strFncNam As String = "m_objCreateDataTableSchema()"
        Dim drRows() As System.Data.DataRow
        Dim blnRet As Boolean = False

        m_objCreateDataTableSchema = Nothing

        Try
            drRows = m_objGetDataRows("1<>1", objErrMsg)
            If IsNothing(drRows) Then
                Call objErrMsg.m_addMsg("Returned error", "Me.m_objGetDataRows()", _
                                        strFncNam, "clsAppDataTable.vb")
                Exit Function
            Else
                ' This constructor call gets no message box, so errors inside it surface only as
                ' exceptions caught below.
                m_objCreateDataTableSchema = New clsAppDataTable(drRows, strNewTableName, Me)
            End If

            blnRet = True
        Catch exp As Exception
            Call objErrMsg.m_addMsg("Exception : " & exp.Message, strFncNam, strFncNam, "clsAppDataTable.vb")
        Finally
            If Not blnRet Then
                m_objCreateDataTableSchema = Nothing
            End If
        End Try

    End Function

#End Region

#Region "  å€‹åˆ¥â˜†DataRowå‡¦çž"

    ''' <summary>
    ''' Removes every row with DataTable.Clear while keeping the columns; rows removed this way are
    ''' not kept as deleted rows for a later change set. Returns False only if Clear throws.
    ''' </summary>
    Public Function m_blnDelete_DataRow_All(ByVal objErrMsg As clsMessageBox) As Boolean
        Const strFncNam As String = "m_blnDelete_DataRow_All()"
        Dim blnRet As Boolean = False

        Try
            Clear()

            blnRet = True
        Catch exp As Exception
            Call objErrMsg.m_addMsg("Exception : " & exp.Message, _
                                    strFncNam, strFncNam, "clsAppDataTable.vb")
        End Try

        m_blnDelete_DataRow_All = blnRet
    End Function

    ''' <summary>
    ''' Wraps a single row in a one-element array and uses the array overload, so a Nothing row is
    ''' simply one Nothing element.
    ''' </summary>
    Public Function m_blnInsert_DataRow(ByVal objDataRows_base As System.Data.DataRow, _
                                        ByVal objErrMsg As clsMessageBox) As Boolean
        Const strFncNam As String = "m_blnInsert_DataRow()"
        Dim objDataRowArr() As System.Data.DataRow
        Dim blnRet As Boolean = False

        Try
            ReDim objDataRowArr(0)
            objDataRowArr(0) = objDataRows_base
            blnRet = m_blnInsert_DataRow(objDataRowArr, objErrMsg)
        Catch exp As Exception
            Call objErrMsg.m_addMsg("Exception : " & exp.Message, _
                                    strFncNam, strFncNam, "clsAppDataTable.vb")
        End Try

        m_blnInsert_DataRow = blnRet
    End Function

    ''' <summary>
    ''' Appends a copy of each source row to this table and returns True, also when the array is
    ''' Nothing or empty. Only columns present both here and in the first row's table are copied, by
    ''' name; other columns of the new row keep whatever NewRow gives them. Rows appended before an
    ''' exception stay in the table while False is returned.
    ''' </summary>
    Public Function m_blnInsert_DataRow(ByVal objDataRows_base() As System.Data.DataRow, _
                                        ByVal objErrMsg As clsMessageBox) As Boolean
        Const strFncNam As String = "m_blnInsert_DataRow()"
        Dim objDataRow As System.Data.DataRow
        Dim objDataCol As System.Data.DataColumn
        Dim objNewDataRow As System.Data.DataRow, objBaseDataRow As System.Data.DataRow
        Dim i As Integer
        Dim objDataRowColInsert_ProcName_Array As New clsObjectArray(50, 5)
        Dim strSQL As String, blnRet As Boolean = False

        Try
            ' Exit Function still runs the Finally block, which returns blnRet, so these early
            ' exits return True.
            If IsNothing(objDataRows_base) Then
                blnRet = True
                Exit Function
            ElseIf objDataRows_base.Length = 0 Then
                blnRet = True
                Exit Function
            End If

            With objDataRowColInsert_ProcName_Array
                .m_subClear()

                ' The list of shared column names comes from the first row only; a later row from
                ' a table missing one of them throws on Item and ends the loop.
                objBaseDataRow = objDataRows_base(0)
                For i = 0 To objBaseDataRow.Table.Columns.Count - 1
                    objDataCol = objBaseDataRow.Table.Columns.Item(i)
                    If Me.Columns.Contains(objDataCol.ColumnName) Then
                        .add(objDataCol.ColumnName)
                    End If
                Next i
            End With

            ' Example: source columns {ID, NAME, TMP} against this table's {ID, NAME, DATE} copy
            ' ID and NAME, while DATE keeps its default.
            For Each objBaseDataRow In objDataRows_base
                objNewDataRow = Me.NewRow
                For i = 0 To objDataRowColInsert_ProcName_Array.Length - 1
                    objNewDataRow.Item(objDataRowColInsert_ProcName_Array.getStringAt(i, "")) = objBaseDataRow.Item(objDataRowColInsert_ProcName_Array.getStringAt(i, ""))
                Next i
                Me.Rows.Add(objNewDataRow)
            Next

            blnRet = True
        Catch exp As Exception
            Call objErrMsg.m_addMsg("Exception : " & exp.Message, _
                                    strFncNam, strFncNam, "clsAppDataTable.vb")
        Finally
            ' Assigned in Finally so that both the early exits and the Catch path set the return
            ' value.
            m_blnInsert_DataRow = blnRet
        End Try

    End Function

    ''' <summary>
    ''' Same as the array overload but reading from a DataRowCollection; a Nothing or empty
    ''' collection returns True.
    ''' </summary>
    Public Function m_blnInsert_DataRow(ByVal objDataRows_base As System.Data.DataRowCollection, _
                                        ByVal objErrMsg As clsMessageBox) As Boolean
        Const strFncNam As String = "m_blnInsert_DataRow( DataRowCollection )"
        Dim objDataRow As System.Data.DataRow
        Dim objDataCol As System.Data.DataColumn
        Dim objNewDataRow As System.Data.DataRow, objBaseDataRow As System.Data.DataRow
        Dim i As Integer
        Dim objDataRowColInsert_ProcName_Array As New clsObjectArray(50, 5)
        Dim strSQL As String, blnRet As Boolean = False

        Try
            If IsNothing(objDataRows_base) Then
                blnRet = True
                Exit Function
            ElseIf objDataRows_base.Count = 0 Then
                blnRet = True
                Exit Function
            End If

            With objDataRowColInsert_ProcName_Array
                .m_subClear()

                ' Column names shared with this table are taken from the first row's table, as in
                ' the array overload.
                objBaseDataRow = objDataRows_base(0)
                For i = 0 To objBaseDataRow.Table.Columns.Count - 1
                    objDataCol = objBaseDataRow.Table.Columns.Item(i)
                    If Me.Columns.Contains(objDataCol.ColumnName) Then
                        .add(objDataCol.ColumnName)
                    End If
                Next i
            End With

            For Each objBaseDataRow In objDataRows_base
                objNewDataRow = Me.NewRow
                For i = 0 To objDataRowColInsert_ProcName_Array.Length - 1
                    objNewDataRow.Item(objDataRowColInsert_ProcName_Array.getStringAt(i, "")) = objBaseDataRow.Item(objDataRowColInsert_ProcName_Array.getStringAt(i, ""))
                Next i
                Me.Rows.Add(objNewDataRow)
            Next

            blnRet = True
        Catch exp As Exception
            Call objErrMsg.m_addMsg("Exception : " & exp.Message, _
                                    strFncNam, strFncNam, "clsAppDataTable.vb")
        Finally
            m_blnInsert_DataRow = blnRet
        End Try

    End Function

    ''' <summary>
    ''' Overwrites the rows of this table that match the base row on the condition fields. The
    ''' condition values are read from the base row under the same names used to filter this table.
    ''' With objSetFlds Nothing or empty every column shared by both tables is copied; otherwise
    ''' only the named fields that this table has.
    ''' </summary>
    Public Function m_blnUpdate_DataRow(ByVal objDataRow_base As System.Data.DataRow, ByVal objCndFlds As clsObjectArray, _
                                        ByVal strAddWhereSQL As String, ByVal blnSkipNull As Boolean, ByVal objSetFlds As clsObjectArray, _
                                        ByVal objErrMsg As clsMessageBox) As Boolean
        Const strFncNam As String = "m_blnUpdate_DataRow()"

        Dim objDataRowArr() As DataRow
        Dim strCndFldVal_Array As New clsObjectArray(50, 5)
        Dim strSQL As String, objClsAppDataTable As clsAppDataTable
        Dim i As Integer, j As Integer, k As Integer, strFieldName As String
        Dim blnRet As Boolean = False, blnSetAllFields As Boolean

        Try
            ' A Nothing base row is a no-op and returns True through the Finally block; missing
            ' condition fields return False with a message.
            If IsNothing(objDataRow_base) Then
                blnRet = True
                Exit Function
            ElseIf IsNothing(objCndFlds) Then
                Call objErrMsg.m_addMsg("objCndFlds is nothing.", strFncNam, strFncNam, "clsAppDataTable.vb")
                Exit Function
            ElseIf objCndFlds.Length = 0 Then
                Call objErrMsg.m_addMsg("objCndFlds has no data.", strFncNam, strFncNam, "clsAppDataTable.vb")
                Exit Function
            End If

            ' Nothing and an empty list both mean copy all shared fields.
            blnSetAllFields = True
            If Not IsNothing(objSetFlds) Then
                If objSetFlds.Length > 0 Then
                    blnSetAllFields = False
                End If
            End If

            With strCndFldVal_Array
                .m_subClear()

                ' Example: objCndFlds {"ID"} with base ID = 5 gives the value list {5}, turned
                ' into strings for the filter.
                For i = 0 To objCndFlds.Length - 1
                    .add(objDataRow_base.Item(objCndFlds.getAt(i)))
                Next i
            End With

            ' The same names serve both as the base row's fields and as this table's filter
            ' fields.
            strSQL = m_strGetConditionFilter(objCndFlds.getStrArray(""), _
                                             strCndFldVal_Array.getStrArray(""), _
                                             strAddWhereSQL, blnSkipNull, objErrMsg)
            If IsNothing(strSQL) Then
                Call objErrMsg.m_addMsg("Returned error", "Me.getConditionFilter()", _
                                        strFncNam, "clsAppDataTable.vb")
                Exit Function
            ElseIf strSQL.Length = 0 Then
                Call objErrMsg.m_addMsg("Returned error", "Me.getConditionFilter()", _
                                        strFncNam, "clsAppDataTable.vb")
                Exit Function
            End If

            ' Every matching row is updated, so conditions that match several rows change all of
            ' them.
            objDataRowArr = Me.Select(strSQL)
            ' Copies by column index of the base row's table, writing under the same column name
            ' here; names this table lacks are skipped.
            If blnSetAllFields Then
                objClsAppDataTable = objDataRow_base.Table
                For i = 0 To objDataRowArr.Length - 1
                    For j = 0 To objClsAppDataTable.Columns.Count - 1
                        If Me.Columns.Contains(objClsAppDataTable.Columns.Item(j).ColumnName) Then
                            objDataRowArr(i).Item(objClsAppDataTable.Columns.Item(j).ColumnName) = _
                                objDataRow_base.Item(j)
                        End If
                    Next j
                Next i
            Else
                ' Named fields are read from the base row by name; a name that is not a column
                ' here is skipped, while a name missing from the base row throws and ends with
                ' False.
                For i = 0 To objDataRowArr.Length - 1
                    For j = 0 To objSetFlds.Length - 1
                        strFieldName = objSetFlds.getStringAt(j, "")
                        If Me.Columns.Contains(strFieldName) Then
                            objDataRowArr(i).Item(strFieldName) = objDataRow_base.Item(strFieldName)
                        End If
                    Next j
                Next i
            End If

            blnRet = True
        Catch exp As Exception
            Call objErrMsg.m_addMsg("Exception : " & exp.Message, strFncNam, strFncNam, "clsAppDataTable.vb")
        Finally
            m_blnUpdate_DataRow = blnRet
        End Try

    End Function

    ''' <summary>
    ''' Same update as the previous overload, but with separate name lists for the base row and this
    ''' table, paired by position. Position i of a _base list is read from the base row and used for
    ''' position i of the matching _this list. All four lists must be non-empty, and each pair must
    ''' have equal lengths.
    ''' </summary>
    Public Function m_blnUpdate_DataRow(ByVal objDataRow_base As System.Data.DataRow, _
                                        ByVal objCndFlds_base As clsObjectArray, ByVal objCndFlds_this As clsObjectArray, _
                                        ByVal strAddWhereSQL As String, ByVal blnSkipNull As Boolean, _
                                        ByVal objSetFlds_base As clsObjectArray, ByVal objSetFlds_this As clsObjectArray, _
                                        ByVal objErrMsg As clsMessageBox) As Boolean
        Const strFncNam As String = "m_blnUpdate_DataRow()"
        Dim objDataRowArr() As DataRow
        Dim strCndFldVal_Array As New clsObjectArray(50, 5)
        Dim strSQL As String
        Dim i As Integer, j As Integer

        Dim blnRet As Boolean = False

        Try
            If IsNothing(objDataRow_base) Then
                blnRet = True
                Exit Function
            ElseIf IsNothing(objCndFlds_base) Then
                Call objErrMsg.m_addMsg("objCndFlds_base is nothing.", strFncNam, strFncNam, "clsAppDataTable.vb")
                Exit Function
            ElseIf objCndFlds_base.Length = 0 Then
                Call objErrMsg.m_addMsg("objCndFlds_base has no data.", strFncNam, strFncNam, "clsAppDataTable.vb")
                Exit Function
            ElseIf IsNothing(objCndFlds_this) Then
                Call objErrMsg.m_addMsg("objCndFlds_this is nothing.", strFncNam, strFncNam, "clsAppDataTable.vb")
                Exit Function
            ElseIf objCndFlds_this.Length = 0 Then
                Call objErrMsg.m_addMsg("objCndFlds_this has no data.", strFncNam, strFncNam, "clsAppDataTable.vb")
                Exit Function
            ElseIf objCndFlds_base.Length <> objCndFlds_this.Length Then
                Call objErrMsg.m_addMsg("Length unmatch. objCndFlds_base[" & objCndFlds_base.Length & _
                                        "] objCndFlds_this[" & objCndFlds_this.Length & "]", _
                                        strFncNam, strFncNam, "clsAppDataTable.vb")
                Exit Function
            ElseIf IsNothing(objSetFlds_base) Then
                Call objErrMsg.m_addMsg("objSetFlds_base is nothing.", strFncNam, strFncNam, "clsAppDataTable.vb")
                Exit Function
            ElseIf IsNothing(objSetFlds_this) Then
                Call objErrMsg.m_addMsg("objSetFlds_this is nothing.", strFncNam, strFncNam, "clsAppDataTable.vb")
                Exit Function
            ElseIf objSetFlds_base.Length = 0 Then
                Call objErrMsg.m_addMsg("objSetFlds_base has no data.", strFncNam, strFncNam, "clsAppDataTable.vb")
                Exit Function
            ElseIf objSetFlds_this.Length = 0 Then
                Call objErrMsg.m_addMsg("objSetFlds_this has no data.", strFncNam, strFncNam, "clsAppDataTable.vb")
                Exit Function
            ElseIf objSetFlds_base.Length <> objSetFlds_this.Length Then
                Call objErrMsg.m_addMsg("Length unmatch. objSetFlds_base[" & objSetFlds_base.Length & _
                                        "] objSetFlds_this[" & objSetFlds_this.Length & "]", _
                                        strFncNam, strFncNam, "clsAppDataTable.vb")
                Exit Function
            End If

            With strCndFldVal_Array
                .m_subClear()

                ' Example: objCndFlds_base {"CODE"} and objCndFlds_this {"ITEM_CD"} filter this
                ' table's ITEM_CD on the base row's CODE value.
                For i = 0 To objCndFlds_base.Length - 1
                    .add(objDataRow_base.Item(objCndFlds_base.getAt(i)))
                Next i
            End With

            ' The filter is built from this table's names with the values read under the base
            ' names.
            strSQL = m_strGetConditionFilter(objCndFlds_this.getStrArray(""), _
                                             strCndFldVal_Array.getStrArray(""), _
                                             strAddWhereSQL, blnSkipNull, objErrMsg)
            If IsNothing(strSQL) Then
                Call objErrMsg.m_addMsg("Returned error", "Me.getConditionFilter()", _
                                        strFncNam, "clsAppDataTable.vb")
                Exit Function
            ElseIf strSQL.Length = 0 Then
                Call objErrMsg.m_addMsg("Returned error", "Me.getConditionFilter()", _
                                        strFncNam, "clsAppDataTable.vb")
                Exit Function
            End If

            objDataRowArr = Me.Select(strSQL)
            ' Set fields are copied pairwise with no column check, so a name missing on either
            ' side throws; rows already written in the loop keep their new values while False is
            ' returned.
            For i = 0 To objDataRowArr.Length - 1
                For j = 0 To objSetFlds_base.Length - 1
                    objDataRowArr(i).Item(objSetFlds_this.getStringAt(j, "")) = objDataRow_base.Item(objSetFlds_base.getStringAt(j, ""))
                Next j
            Next i

            blnRet = True
        Catch exp As Exception
            Call objErrMsg.m_addMsg("Exception : " & exp.Message, strFncNam, strFncNam, "clsAppDataTable.vb")
        Finally
            ' Every early exit and the Catch path return blnRet from here, so only a completed
            ' update, or a Nothing base row, returns True.
            m_blnUpdate_DataRow = blnRet
        End Try

    End Function

#End Region

End Class
