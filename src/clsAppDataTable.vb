' Extends DataTable with copy constructors, filtered sub-table creation, column type lookups, row
' insertion by field name and primary-key management. Most copy paths rebuild the columns from a
' source table (name, type, expression, mapping and MaxLength), pass that table's primary key to
' createPrimaryKey, then copy row values by column ordinal, so source and target column order must
' match. Methods that take a clsMessageBox report failures there and return Nothing or False
' instead of throwing. m_objCreateDataTable detects a failed constructor by the growth in that
' box's message count. Key-changing methods keep the previous key and put it back when the new one
' cannot be applied.
Partial Public Class clsAppDataTable
    '----------------------------------------------------------------
    '全てのデータテーブルクラスの基底クラス
    '----------------------------------------------------------------
    Inherits DataTable

    '===============================================
    'クラス名=[clsAppDataTable]
    '機能
    '   DataTableクラスを継承し追加メソッドを追加しています
    '履歴
    '2013/08/01　作成
    '===============================================
    '定数
    Private Const CS_CLASS_NAME As String = "clsAppDataTable"
    Private m_objComponent As New ComponentModel.Component
    Private m_blnDisposed As Boolean = False
    Private m_blnClearedMembers As Boolean = False
    Private m_ReadRowIndex As Integer = -1
    Private m_curr_row As DataRow = Nothing

    Private m_objRowCompare_this() As clsAppDataTable.clsRowCompare = Nothing
    Private m_objFldComp_this As clsObjectArray = Nothing

    ''' <summary>
    ''' Creates an empty table with no columns and the default table name.
    ''' </summary>
    Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' Empty table with the given name; no columns are defined.
    ''' </summary>
    Sub New(ByVal strNewTableName As String)
        MyBase.new()
        TableName = strNewTableName
    End Sub

    ''' <summary>
    ''' Deep copy of any DataTable: its schema, its primary key and every row. An empty
    ''' strNewTableName keeps the source's name. Errors are not caught here, so they reach the
    ''' caller.
    ''' </summary>
    Sub New( _
       ByVal data_table As DataTable _
        , Optional ByVal strNewTableName As String = "" _
        )
        MyBase.new()
        If strNewTableName = "" Then
            TableName = data_table.TableName
        Else
            TableName = strNewTableName
        End If
        ' Namespace, MinimumCapacity and CaseSensitive come from the source; CaseSensitive also
        ' governs how Select filters compare strings in the copy.
        [Namespace] = data_table.Namespace

        With data_table
            MinimumCapacity = .MinimumCapacity
            CaseSensitive = .CaseSensitive
        End With 'data_table

        Dim objCol As DataColumn
        Dim objRow As DataRow
        Dim objPrepareColumn As DataColumn
        Dim objPrepareRow As DataRow
        Dim intCol As Integer
        ' Only name, type, expression, mapping and MaxLength carry over to each new column; other
        ' column settings such as DefaultValue stay at the DataColumn defaults.
        For Each objCol In data_table.Columns
            With objCol
                objPrepareColumn = New DataColumn(.ColumnName, .DataType, .Expression, .ColumnMapping)
                objPrepareColumn.MaxLength = .MaxLength
            End With 'objCol
            Columns.Add(objPrepareColumn)
        Next
        ' Called after the columns exist and before any row is copied, so any constraint it sets
        ' applies as each row below is added.
        createPrimaryKey(data_table.PrimaryKey)
        '=============================================================================
        For Each objRow In data_table.Rows
            objPrepareRow = NewRow()
            ' Values go by ordinal: source column 0 into new column 0, and so on. This matches
            ' because the columns were just added in the source's order.
            For intCol = 0 To data_table.Columns.Count - 1
                objPrepareRow(intCol) = objRow(intCol)
            Next 'intCol
            Rows.Add(objPrepareRow)
        Next 'objRow
    End Sub

    ''' <summary>
    ''' Builds a table with objTbl_base's schema and key, holding copies of the given rows, for
    ''' example the result of a Select on the base. Failures go to objErrMsg instead of being
    ''' thrown, leaving only the rows copied so far.
    ''' </summary>
    Sub New( _
        ByVal objDataRows() As DataRow _
        , ByVal strTblName As String _
        , ByVal objTbl_base As clsAppDataTable _
        , ByVal objErrMsg As clsMessageBox _
        )
        MyBase.new()
        Dim str_proc_name As String = "clsAppDataTable.New()"
        Dim blnEnd As Boolean = False
        Dim objCol As DataColumn
        Dim objPrepareColumn As DataColumn
        Dim objOrgRow As DataRow
        Dim objNewRow As DataRow
        Dim intCol As Integer
        Try
            TableName = strTblName
            [Namespace] = objTbl_base.Namespace
            With objTbl_base
                MinimumCapacity = .MinimumCapacity
                CaseSensitive = .CaseSensitive
            End With 'objTbl_base

            For Each objCol In objTbl_base.Columns
                With objCol
                    objPrepareColumn = New DataColumn(.ColumnName, .DataType, .Expression, .ColumnMapping)
                    objPrepareColumn.MaxLength = .MaxLength
                End With 'objCol
                Columns.Add(objPrepareColumn)
            Next
            createPrimaryKey(objTbl_base.PrimaryKey)

            ' Nothing or an empty array gives a table with columns and key but no rows.
            If Not IsNothing(objDataRows) AndAlso objDataRows.Length > 0 Then
                For Each objOrgRow In objDataRows
                    objNewRow = NewRow()
                    ' Loops over this table's column count, so every row passed in must have at
                    ' least that many columns, in the same order as objTbl_base.
                    For intCol = 0 To Columns.Count - 1
                        objNewRow(intCol) = objOrgRow(intCol)
                    Next 'intCol
                    Rows.Add(objNewRow)
                Next 'objOrgRow
            End If
            blnEnd = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, str_proc_name, str_proc_name, CS_CLASS_NAME)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the rows that match a DataTable filter expression such as "Age &gt; 30"; Nothing or
    ''' an empty filter returns all rows. An empty array means nothing matched, while Nothing means
    ''' the Select failed, for example on a bad expression, and a message was logged.
    ''' </summary>
    Function m_objGetDataRows(ByVal strFilter As String, ByVal objErrMsg As clsMessageBox) As DataRow()
        Dim str_proc_name As String = "m_objGetDataRows()"
        Dim blnEnd As Boolean = False
        Dim blnFilterAll As Boolean
        Dim objReturnDataRows() As DataRow = Nothing
        Try

            blnFilterAll = True
            If Not IsNothing(strFilter) Then
                If strFilter.Length > 0 Then
                    blnFilterAll = False
                End If
            End If

            If blnFilterAll Then
                objReturnDataRows = [Select]()
            Else
                objReturnDataRows = [Select](strFilter)
            End If
            blnEnd = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, "Filter=[" & strFilter & "]", str_proc_name, "clsAppDataTable.vb")
        Finally
            If Not blnEnd Then
                ' Lets callers such as m_objCreateDataTable tell a failure apart from an empty
                ' result.
                objReturnDataRows = Nothing
            End If
        End Try

        Return objReturnDataRows
    End Function

    ''' <summary>
    ''' Full copy of this table under a new name. The name must be non-empty; Nothing or "" logs a
    ''' parameter error and returns Nothing.
    ''' </summary>
    Function m_objGetCopy(ByVal strTableName As String, ByVal objErrMsg As clsMessageBox) As clsAppDataTable
        Dim str_proc_name As String = "m_objGetCopy(strTableName, objErrMsg)"
        Dim blnEnd As Boolean = False
        Dim objReturn As clsAppDataTable = Nothing
        Try
            If IsNothing(strTableName) Then
                objErrMsg.m_addMsg("Param error : strTableName(Nothing)", str_proc_name, str_proc_name, "clsAppDataTable.vb")
                Exit Try
            End If

            If strTableName.Length = 0 Then
                objErrMsg.m_addMsg("Param error : strTableName(Empty)", str_proc_name, str_proc_name, "clsAppDataTable.vb")
                Exit Try
            End If

            ' Me is a clsAppDataTable, so this binds to the clsAppDataTable copy constructor. That
            ' constructor copies schema, key and every row and lets exceptions reach the catch
            ' below.
            objReturn = New clsAppDataTable(Me, strTableName)
            blnEnd = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, str_proc_name, str_proc_name, CS_CLASS_NAME)
        Finally
            ' Disposes a table built before a failure, so a partial copy is never returned.
            If Not blnEnd Then
                If IsNothing(objReturn) = False Then
                    objReturn.Dispose()
                    objReturn = Nothing
                End If
            End If
        End Try

        Return objReturn
    End Function

    ''' <summary>
    ''' Makes a new table named strTblName holding the rows that match strFilter, with this table's
    ''' schema and key. On any failure it logs a message and returns Nothing.
    ''' </summary>
    Function m_objCreateDataTable( _
        ByVal strFilter As String _
        , ByVal strTblName As String _
        , ByVal objErrMsg As clsMessageBox _
        ) As clsAppDataTable
        Dim str_proc_name As String = "m_objCreateDataTable()"
        Dim blnEnd As Boolean = False
        Dim objDataRows() As DataRow
        Dim objData As clsAppDataTable = Nothing
        Try
            ' No filter means a full copy through m_objGetCopy, which also demands a non-empty
            ' strTblName; the filtered path below accepts any name.
            If IsNothing(strFilter) Then
                objData = m_objGetCopy(strTblName, objErrMsg)
                If IsNothing(objData) Then
                    objErrMsg.m_addMsg("Returned error", "Me.m_objGetCopy()", str_proc_name, "clsAppDataTable.vb")
                    Exit Try
                End If
                blnEnd = True
                Exit Try
            End If

            If strFilter.Length = 0 Then
                objData = m_objGetCopy(strTblName, objErrMsg)
                If IsNothing(objData) Then
                    objErrMsg.m_addMsg("Returned error", "Me.m_objGetCopy()", str_proc_name, "clsAppDataTable.vb")
                    Exit Try
                End If
                blnEnd = True
                Exit Try
            End If

            ' A filter that matches nothing yields an empty array, not Nothing, so it still
            ' produces an empty table with the full schema.
            objDataRows = m_objGetDataRows(strFilter, objErrMsg)
            If IsNothing(objDataRows) Then
                objErrMsg.m_addMsg("Returned error", "Me.m_objGetDataRows()", str_proc_name, "clsAppDataTable.vb")
                Exit Try
            End If

            ' Failure is detected by the messages the constructor adds to objErrMsg.
            Dim intMsgCnt As Integer = objErrMsg.m_getMsgCnt
            objData = New clsAppDataTable(objDataRows, strTblName, Me, objErrMsg)
            If objErrMsg.m_getMsgCnt > intMsgCnt Then
                objErrMsg.m_addMsg("Returned error", "New clsAppDataTable()", str_proc_name, "clsAppDataTable.vb")
                Exit Try
            End If

            blnEnd = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, str_proc_name, str_proc_name, "clsAppDataTable.vb")
        Finally
            ' A table that was built but reported errors through the message count is disposed,
            ' and Nothing is returned.
            If Not blnEnd Then
                If Not IsNothing(objData) Then
                    objData.Dispose()
                    objData = Nothing
                End If
            End If
        End Try

        Return objData
    End Function

    ''' <summary>
    ''' Returns the column's data type, or Nothing when no column has that name.
    ''' </summary>
    Function m_objGetDataType(ByVal strColName As String) As Type
        Dim objReturn As Type = Nothing
        If Columns.Contains(strColName) Then
            objReturn = Columns(strColName).DataType()
        End If
        Return objReturn
    End Function

    ''' <summary>
    ''' Looks up each name with the single-name overload. The result has one entry per name, in the
    ''' same order, with Nothing for unknown names; an empty array gives an empty result.
    ''' </summary>
    Function m_objGetDataType(ByVal strColName() As String) As [Type]()
        Dim objTypes(strColName.Length - 1) As Type
        Dim cnt As Integer
        For cnt = 0 To strColName.Length - 1
            objTypes(cnt) = m_objGetDataType(strColName(cnt))
        Next cnt
        Return objTypes
    End Function

    ''' <summary>
    ''' Adds one row, putting value i of objSetVals into the field named by item i of objSetFlds;
    ''' columns that are not named keep their default. Returns False after logging if a name is
    ''' unknown or the row cannot be added.
    ''' </summary>
    Function m_blnInsert_DataRow( _
        ByVal objSetFlds As clsObjectArray _
        , ByVal objSetVals As clsObjectArray _
        , ByVal objErrMsg As clsMessageBox _
        ) As Boolean
        Dim str_proc_name As String = "m_blnInsert_DataRow()"
        Dim blnReturn As Boolean = False
        Dim objRow As DataRow
        Dim intCol As Integer
        Try
            '-----------------------------------------
            objRow = NewRow()
            '-----------------------------------------
            For intCol = 0 To objSetFlds.Length - 1
                ' Checked for each field before Rows.Add, so an unknown name leaves the table
                ' unchanged; the detached row from NewRow is simply dropped.
                If Columns.Contains(objSetFlds.m_objGet(intCol)) = False Then
                    objErrMsg.m_addMsg("Field name error : Field( " + objSetFlds.m_objGet(intCol) + " ) Table( " + TableName + " )", str_proc_name, str_proc_name, "clsAppDataTable.vb")
                    Exit Try
                End If
                If clsCmnObject.m_strGetString_Trimming(objSetFlds.m_objGet(intCol), "").Length > 0 Then
                    objRow.Item(objSetFlds.m_objGet(intCol)) = objSetVals.m_objGet(intCol)
                End If
            Next intCol
            '-----------------------------------------
            Rows.Add(objRow)
            ' Reached only after Rows.Add succeeded; a constraint violation there, such as a
            ' duplicate key, goes to the catch and returns False.
            blnReturn = True
            '-----------------------------------------

        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, str_proc_name, str_proc_name, "clsAppDataTable.vb")
            Exit Try
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' Builds a table with base_table's schema from the rows held by clsRowCompare objects; any
    ''' exception is rethrown to the caller.
    ''' </summary>
    Sub New(ByVal comp_rows() As clsAppDataTable.clsRowCompare, ByVal strNewTableName As String, ByVal base_table As clsAppDataTable)
        MyBase.new()
        Try
            TableName = strNewTableName
            [Namespace] = base_table.Namespace
            With base_table
                MinimumCapacity = .MinimumCapacity
                CaseSensitive = .CaseSensitive
            End With 'base_table

            Dim objCol As DataColumn
            Dim objPrepareColumn As DataColumn
            For Each objCol In base_table.Columns
                With objCol
                    objPrepareColumn = New DataColumn(.ColumnName, .DataType, .Expression, .ColumnMapping)
                    objPrepareColumn.MaxLength = .MaxLength
                End With 'objCol
                Columns.Add(objPrepareColumn)
            Next

            ' With Nothing or no entries, the table keeps its columns but createPrimaryKey is not
            ' reached, so it gets no key.
            If IsNothing(comp_rows) OrElse comp_rows.Length <= 0 Then Exit Try
            createPrimaryKey(base_table.PrimaryKey)

            Dim rowcnt As Integer
            For rowcnt = 0 To comp_rows.Length - 1
                ' Copies by ordinal, so each wrapped row must follow base_table's column order.
                Dim objTmpRow As DataRow = comp_rows(rowcnt).getDataRow
                Dim objPrepareRow As DataRow = NewRow()
                Dim colcnt As Integer
                For colcnt = 0 To Columns.Count - 1
                    objPrepareRow(colcnt) = objTmpRow(colcnt)
                Next 'colcnt
                Rows.Add(objPrepareRow)
            Next 'rowcnt
        Catch ex As Exception
            ' This constructor takes no message box, so a table that would hold only part of the
            ' rows is reported by the exception itself.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Works like the clsRowCompare overload but from plain DataRows. createPrimaryKey is never
    ''' called here, so the result has no primary key.
    ''' </summary>
    Sub New(ByVal data_rows() As DataRow, ByVal strNewTableName As String, ByVal base_table As clsAppDataTable)
        MyBase.new()
        Try
            TableName = strNewTableName
            [Namespace] = base_table.Namespace
            With base_table
                MinimumCapacity = .MinimumCapacity
                CaseSensitive = .CaseSensitive
            End With 'base_table

            Dim objCol As DataColumn
            Dim objPrepareColumn As DataColumn
            For Each objCol In base_table.Columns
                With objCol
                    objPrepareColumn = New DataColumn(.ColumnName, .DataType, .Expression, .ColumnMapping)
                    objPrepareColumn.MaxLength = .MaxLength
                End With 'objCol
                Columns.Add(objPrepareColumn)
            Next

            If IsNothing(data_rows) OrElse data_rows.Length <= 0 Then Exit Try

            Dim objOrgRow As DataRow
            For Each objOrgRow In data_rows
                Dim objNewRow As DataRow = NewRow()
                Dim colcnt As Integer
                ' Loops over this table's column count; each source row needs at least that many
                ' columns, in base_table's order.
                For colcnt = 0 To Columns.Count - 1
                    objNewRow(colcnt) = objOrgRow(colcnt)
                Next 'colcnt
                Rows.Add(objNewRow)
            Next 'objOrgRow
        Catch ex As Exception
            ' As in the overload above, the exception goes to the caller.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same deep copy as the DataTable overload; it is chosen whenever the source is a
    ''' clsAppDataTable, as in m_objGetCopy.
    ''' </summary>
    Sub New( _
        ByVal data_table As clsAppDataTable _
        , Optional ByVal strNewTableName As String = "" _
        )
        MyBase.new()
        ' In Visual Basic, Nothing compares equal to "", so a Nothing name also keeps the source's
        ' name.
        If strNewTableName = "" Then
            TableName = data_table.TableName
        Else
            TableName = strNewTableName
        End If
        [Namespace] = data_table.Namespace

        With data_table
            MinimumCapacity = .MinimumCapacity
            CaseSensitive = .CaseSensitive
        End With 'data_table

        Dim objCol As DataColumn
        Dim objRow As DataRow
        Dim objPrepareColumn As DataColumn
        Dim objPrepareRow As DataRow
        Dim intCol As Integer
        For Each objCol In data_table.Columns
            With objCol
                objPrepareColumn = New DataColumn(.ColumnName, .DataType, .Expression, .ColumnMapping)
                objPrepareColumn.MaxLength = .MaxLength
            End With 'objCol
            Columns.Add(objPrepareColumn)
        Next
        createPrimaryKey(data_table.PrimaryKey)
        '=============================================================================
        For Each objRow In data_table.Rows
            objPrepareRow = NewRow()
            For intCol = 0 To data_table.Columns.Count - 1
                objPrepareRow(intCol) = objRow(intCol)
            Next 'intCol
            Rows.Add(objPrepareRow)
        Next 'objRow
    End Sub

    ''' <summary>
    ''' Empty table with no columns. The name is set only when strNewTableName is non-empty;
    ''' otherwise the table keeps DataTable's default empty name.
    ''' </summary>
    Sub New( _
        ByVal strNewTableName As String _
        , ByVal objErrMsg As clsMessageBox _
        )
        MyBase.new()
        Dim str_proc_name As String = "New(ByVal strNewTableName As String)"
        Dim blnEnd As Boolean = False
        Try
            If Not IsNothing(strNewTableName) AndAlso strNewTableName.Length > 0 Then
                TableName = strNewTableName
            End If
            blnEnd = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, str_proc_name, str_proc_name, CS_CLASS_NAME)
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' Deep copy like the clsAppDataTable overload, but errors are logged to objErrMsg instead of
    ''' thrown. A Nothing or empty name leaves the default empty name instead of taking the
    ''' source's.
    ''' </summary>
    Sub New( _
        ByVal objAppDataTable As clsAppDataTable _
        , ByVal strNewTableName As String _
        , ByVal objErrMsg As clsMessageBox _
        )
        MyBase.new()
        Dim str_proc_name As String = "clsAppDataTable.New()"
        Dim blnEnd As Boolean = False
        Dim objCol As DataColumn
        Dim objRow As DataRow
        Dim objPrepareColumn As DataColumn
        Dim objPrepareRow As DataRow
        Dim intCol As Integer
        Try
            If Not IsNothing(strNewTableName) AndAlso strNewTableName.Length > 0 Then
                TableName = strNewTableName
            End If
            With objAppDataTable
                [Namespace] = .Namespace
                MinimumCapacity = .MinimumCapacity
                CaseSensitive = .CaseSensitive
            End With 'objAppDataTable

            For Each objCol In objAppDataTable.Columns
                With objCol
                    objPrepareColumn = New DataColumn(.ColumnName, .DataType, .Expression, .ColumnMapping)
                    objPrepareColumn.MaxLength = .MaxLength
                End With 'objCol
                Columns.Add(objPrepareColumn)
            Next
            createPrimaryKey(objAppDataTable.PrimaryKey)
            '=============================================================================
            For Each objRow In objAppDataTable.Rows
                objPrepareRow = NewRow()
                For intCol = 0 To objAppDataTable.Columns.Count - 1
                    objPrepareRow(intCol) = objRow(intCol)
                Next 'intCol
                Rows.Add(objPrepareRow)
            Next 'objRow
            blnEnd = True
        Catch ex As Exception
            ' After a logged failure the object still exists and holds whatever columns and rows
            ' were added before the exception.
            objErrMsg.m_addMsg("Exception : " & ex.Message, str_proc_name, str_proc_name, CS_CLASS_NAME)
            Exit Try
        End Try
    End Sub

#Region "Count"

    ''' <summary>
    ''' Rows.Count also counts rows marked Deleted that have not yet been accepted.
    ''' </summary>
    Function m_intGetRecCount() As Integer
        Return Rows.Count
    End Function

#End Region 'Count

#Region "Copy"

    ''' <summary>
    ''' Copies under this table's own name through m_objGetCopy(name, ...). A table whose TableName
    ''' is empty therefore yields Nothing and a parameter error.
    ''' </summary>
    Function m_objGetCopy(ByVal objErrMsg As clsMessageBox) As clsAppDataTable
        Dim str_proc_name As String = "m_objGetCopy()"
        Dim blnEnd As Boolean = False
        Dim objRetData As clsAppDataTable = Nothing
        Try
            objRetData = m_objGetCopy(TableName, objErrMsg)

            blnEnd = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, str_proc_name, str_proc_name, CS_CLASS_NAME)
            Exit Try
        Finally
            If Not blnEnd Then
                If IsNothing(objRetData) = False Then
                    objRetData.Dispose()
                End If
                objRetData = Nothing
            End If
        End Try
        Return objRetData
    End Function

    ''' <summary>
    ''' Copy with no message box, so exceptions reach the caller; the "" name keeps this table's
    ''' TableName.
    ''' </summary>
    Function m_objGetCopy() As clsAppDataTable
        Return New clsAppDataTable(Me, "")
    End Function

    ''' <summary>
    ''' Putting a column into PrimaryKey makes it non-nullable, and clearing the key does not undo
    ''' that. AllowDBNull is therefore restored on each old key column before the key is dropped.
    ''' Always returns True.
    ''' </summary>
    Private Function m_blnPrimaryKey_Release() As Boolean
        Dim str_proc_name As String = "m_blnPrimaryKey_Release()"
        With Me
            Dim objKeys() As DataColumn = .PrimaryKey
            If objKeys.Length > 0 Then
                Dim cnt As Integer
                For cnt = 0 To objKeys.Length - 1
                    objKeys(cnt).AllowDBNull = True
                Next cnt
                .PrimaryKey = Nothing
            End If
        End With
        Return True
    End Function

    ''' <summary>
    ''' Replaces the key with the named columns, in order; for example {"ID", "Seq"} gives a
    ''' composite key. Every name is resolved before the old key is touched, so an unknown name
    ''' returns False with the old key intact.
    ''' </summary>
    Function m_blnPrimaryKey_Create( _
    ByVal objPrKeyField As clsObjectArray _
    , ByVal objErrMsg As clsMessageBox _
    ) As Boolean
        Dim str_proc_name As String = "m_blnPrimaryKey_Create()"
        Dim blnReturn As Boolean = False
        Dim objDataColumn() As DataColumn
        Dim objOldPrKey() As DataColumn = PrimaryKey
        Dim cnt As Integer
        Try
            ' An empty list makes a zero-length array, and assigning that array clears the key.
            ReDim objDataColumn(objPrKeyField.Length - 1)
            With Me
                For cnt = 0 To objPrKeyField.Length - 1
                    If .Columns.Contains(objPrKeyField.getStringAt(cnt, "")) Then
                        objDataColumn(cnt) = .Columns(objPrKeyField.getStringAt(cnt, ""))
                    Else
                        objErrMsg.m_addMsg( _
                            "Field name error : Field(" _
                            & objPrKeyField.getStringAt(cnt, "") _
                            & ") Table (" _
                            & .TableName _
                            & ")" _
                            , str_proc_name _
                            , str_proc_name _
                            , CS_CLASS_NAME _
                            )
                        Exit Try
                    End If
                Next cnt
            End With 'Me
            ' Releasing first leaves the old key columns nullable when they are not part of the
            ' new key.
            m_blnPrimaryKey_Release()
            '-----------------------------------
            With Me
                ' Assigning the key throws if existing rows hold duplicates or nulls in these
                ' columns. The old key is already released by then, so the catch puts it back.
                .PrimaryKey = objDataColumn
            End With
            '-----------------------------------
            blnReturn = True
        Catch ex As Exception
            objErrMsg.m_addMsg( _
                "Exception : " & ex.Message _
                , str_proc_name _
                , str_proc_name _
                , CS_CLASS_NAME _
                )
            PrimaryKey = objOldPrKey
            Exit Try
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' Sets or clears a key from one column name. With blnSetPrKey True, that single column becomes
    ''' the whole key. With False, the entire key is cleared, whatever columns it had, and only the
    ''' named column is made nullable again.
    ''' </summary>
    Function m_blnSetPrimaryKey( _
    ByVal objPrKeyField As Object _
    , ByVal blnSetPrKey As Boolean _
    , ByVal objErrMsg As clsMessageBox _
    ) As Boolean
        Dim str_proc_name As String = "m_blnSetPrimaryKey(ByVal objPrKeyField As Object, ...)"
        Dim blnReturn As Boolean = False
        Dim objDataColumn() As DataColumn
        Dim objOldPrKey() As DataColumn = PrimaryKey
        Try
            ' The same conversion of objPrKeyField is used again for the lookup below, so the
            ' validated name and the key column agree.
            If Not Columns.Contains(clsCmnObject.getString_Trim_Non(objPrKeyField, "")) Then
                objErrMsg.m_addMsg( _
                    "Field name error : Field(" _
                    & clsCmnObject.getString_Trim_Non(objPrKeyField, "") _
                    & ") Table (" _
                    & TableName _
                    & ")" _
                    , str_proc_name _
                    , str_proc_name _
                    , CS_CLASS_NAME _
                    )
                Exit Try
            End If
            '-----------------------------------
            objDataColumn = Nothing
            ReDim objDataColumn(0)
            With Me
                objDataColumn(0) = .Columns(clsCmnObject.getString_Trim_Non(objPrKeyField, ""))
                ' The new key replaces any existing one directly. The old key columns are not
                ' passed through m_blnPrimaryKey_Release here; a failed assignment drops the old
                ' key, and the catch puts it back.
                If blnSetPrKey Then
                    .PrimaryKey = objDataColumn
                Else
                    .PrimaryKey = Nothing
                    objDataColumn(0).AllowDBNull = True
                End If
            End With
            blnReturn = True
        Catch ex As Exception
            objErrMsg.m_addMsg( _
                "Exception : " & ex.Message _
                , str_proc_name _
                , str_proc_name _
                , CS_CLASS_NAME _
                )
            PrimaryKey = objOldPrKey
            Exit Try
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' Multi-column form of the overload above, and every name is resolved first, so an unknown
    ''' name fails before the key is changed. True sets the listed columns as the key; False clears
    ''' the key and makes each listed column nullable.
    ''' </summary>
    Function m_blnSetPrimaryKey( _
    ByVal objPrKeyField As clsObjectArray _
    , ByVal blnSetPrKey As Boolean _
    , ByVal objErrMsg As clsMessageBox _
    ) As Boolean
        Dim str_proc_name As String = "m_blnSetPrimaryKey()"
        Dim blnReturn As Boolean = False
        Dim objDataColumn() As DataColumn = Nothing
        Dim objOldPrKey() As DataColumn = PrimaryKey
        Dim cnt As Integer
        Try
            ' An empty list makes a zero-length array; with blnSetPrKey True, assigning it clears
            ' the key.
            ReDim objDataColumn(objPrKeyField.Length - 1)
            With Me
                For cnt = 0 To objPrKeyField.Length - 1
                    If .Columns.Contains(objPrKeyField.getStringAt(cnt, "")) Then
                        objDataColumn(cnt) = .Columns(objPrKeyField.getStringAt(cnt, ""))
                    Else
                        objErrMsg.m_addMsg( _
                            "Field name error : Field(" _
                            & objPrKeyField.getStringAt(cnt, "") _
                            & ") Table (" _
                            & TableName _
                            & ")" _
                            , str_proc_name _
                            , str_proc_name _
                            , CS_CLASS_NAME _
                            )
                        Exit Try
                    End If
                Next cnt
            End With 'Me
            '-----------------------------------
            With Me
                If blnSetPrKey Then
                    .PrimaryKey = objDataColumn
                Else
                    .PrimaryKey = Nothing
                    Dim cnt2 As Integer
                    For cnt2 = 0 To objDataColumn.Length - 1
                        objDataColumn(cnt2).AllowDBNull = True
                    Next cnt2
                End If
            End With
            blnReturn = True
        Catch ex As Exception
            objErrMsg.m_addMsg( _
                "Exception : " & ex.Message _
                , str_proc_name _
                , str_proc_name _
                , CS_CLASS_NAME _
                )
        Finally
            ' The inner Try swallows errors from this cleanup, so the restore of the old key that
            ' follows is still attempted.
            Try
                ' On any failure the key is cleared and the columns freed, then the key the table
                ' had before is put back below.
                If Not blnReturn Then
                    PrimaryKey = Nothing
                    If IsNothing(objDataColumn) = False Then
                        Dim cnt3 As Integer
                        For cnt3 = 0 To objDataColumn.Length - 1
                            objDataColumn(cnt3).AllowDBNull = True
                        Next cnt3
                    End If
                End If
            Catch ex As Exception
            End Try
            If Not blnReturn Then PrimaryKey = objOldPrKey
        End Try
        Return blnReturn
    End Function

#End Region 'Copy
End Class
