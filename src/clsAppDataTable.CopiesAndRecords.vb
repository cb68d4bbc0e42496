' Row-level helpers for a DataTable subclass: reading one column as strings, copying the table,
' inserting, updating and deleting rows, and selecting rows by filter. Inserts go through NewRow
' and are added only once every field is set, with values converted to each column's type by the
' clsCmnObject helpers. Update, delete and the condition-based selects first turn field/value
' arrays into a filter string with getConditionFilter, then act on the rows Select returns. Errors
' are reported through a ByRef string, written only when the caller passed one that is not
' Nothing, or through a clsMessageBox, and the Boolean result says whether the call finished.
Imports System.Data.OleDb


Partial Public Class clsAppDataTable
    Inherits System.Data.DataTable

    ''' <summary>
    ''' Returns one string per row of the named column, in row order, or Nothing when the column is
    ''' missing or an exception occurs; strErrMsg is written only on failure. For double, integer
    ''' and smallint columns with intDecimal &gt; 0, each value is formatted with a fixed number of
    ''' decimals, e.g. intDecimal 2 gives the pattern "#0.00", so 3.14159 becomes "3.14" and 0.5
    ''' becomes "0.50". All other cases go through m_strGetString with strDefault. A table with no
    ''' rows gives a zero-length array.
    ''' </summary>
    Public Function getString_column_data(ByVal strColumnName As String, ByVal strDefault As String, ByVal intDecimal As Integer, ByRef strErrMsg As String) As String()
        Dim strValue As String()
        Dim strFormat As String
        Dim intRow As Integer
        Dim objTmp As Object
        Dim blnRet As Boolean

        blnRet = False
        strValue = Nothing

        Try

            If Me.Columns.Contains(strColumnName) Then
                ReDim strValue(Me.Rows.Count - 1)

                ' The type checks compare against the class's DataType_* getters, so a column of
                ' any other numeric type falls to the plain string branch even when intDecimal is
                ' set.
                If intDecimal > 0 And (Me.Columns(strColumnName).DataType Is DataType_double() _
                    Or Me.Columns(strColumnName).DataType Is DataType_integer() _
                    Or Me.Columns(strColumnName).DataType Is DataType_smallint()) Then
                    strFormat = "#0." & New String("0"c, intDecimal)

                    For intRow = 0 To Me.Rows.Count - 1
                        objTmp = Me.Rows(intRow).Item(strColumnName)

                        ' DBNull cannot be passed to Format, so null cells take strDefault
                        ' instead.
                        If IsDBNull(objTmp) Then
                            strValue(intRow) = strDefault
                        Else
                            strValue(intRow) = Format(objTmp, strFormat)
                        End If
                    Next
                Else
                    For intRow = 0 To Me.Rows.Count - 1
                        strValue(intRow) = clsCmnObject.m_strGetString(Me.Rows(intRow).Item(strColumnName), strDefault)
                    Next
                End If
            Else
                strErrMsg = "Table(" & Me.TableName & ") has not such field(" & strColumnName & ")."
                Exit Try
            End If

            blnRet = True
        Catch ex As Exception
            strErrMsg = ex.Message
        Finally
            ' Clearing the array in Finally means a partly filled array is never returned after an
            ' exception.
            If blnRet = False Then
                strValue = Nothing
            End If
        End Try

        Return strValue
    End Function

    '--------------------------------------------------------------
    '   ex : getColumnData_as_string("ID", strValue, False, "")
    '   ex : getColumnData_as_string("ID", strValue, False, "", 0)
    '   ex : getColumnData_as_string("ID", strValue, False)
    '--------------------------------------------------------------
    Public Sub getColumnData_as_string(ByVal strColumnName As String, _
                                        ByRef strValue() As String, _
                                        ByVal strDefault As String, _
                                        ByVal blnDispErr As Boolean, _
                                        Optional ByVal intDecimal As Integer = 0)

        Dim strFormat As String
        Dim intCnt As Integer
        Dim objTmp As Object

        ' Starting from a zero-length array means a missing column leaves the caller with an empty
        ' array rather than Nothing or the array it passed in.
        ReDim strValue(-1)

        If Me.Columns.Contains(strColumnName) Then
            ' Same conversion as getString_column_data, but the result comes back through the
            ' ByRef array and a missing column is not reported.
            ReDim strValue(Me.Rows.Count - 1)

            If intDecimal > 0 And (Me.Columns(strColumnName).DataType Is DataType_double() _
                Or Me.Columns(strColumnName).DataType Is DataType_integer() _
                Or Me.Columns(strColumnName).DataType Is DataType_smallint()) Then
                strFormat = "#0." & New String("0"c, intDecimal)

                For intCnt = 0 To Me.Rows.Count - 1
                    objTmp = Me.Rows(intCnt).Item(strColumnName)

                    If IsDBNull(objTmp) Then
                        strValue(intCnt) = strDefault
                    Else
                        strValue(intCnt) = Format(objTmp, strFormat)
                    End If
                Next
            Else
                For intCnt = 0 To Me.Rows.Count - 1
                    strValue(intCnt) = clsCmnObject.m_strGetString(Me.Rows(intCnt).Item(strColumnName), strDefault)
                Next
            End If
        Else
        End If
    End Sub

    Public Sub getColumnData_as_string(ByVal strColumnName As String, _
                                        ByRef strValue() As String, _
                                        ByVal blnDispErr As Boolean, _
                                        Optional ByVal strDefault As String = "", _
                                        Optional ByVal intDecimal As Integer = 0)
        Dim strFormat As String
        Dim intCnt As Integer
        Dim objTmp As Object

        ' Differs from the overload above only in parameter order, with strDefault optional here
        ' and defaulting to "". A missing column again yields a zero-length array.
        ReDim strValue(-1)

        If Me.Columns.Contains(strColumnName) Then
            ReDim strValue(Me.Rows.Count - 1)

            If intDecimal > 0 And (Me.Columns(strColumnName).DataType Is DataType_double() _
                Or Me.Columns(strColumnName).DataType Is DataType_integer() _
                Or Me.Columns(strColumnName).DataType Is DataType_smallint()) Then
                strFormat = "#0." & New String("0"c, intDecimal)

                For intCnt = 0 To Me.Rows.Count - 1
                    objTmp = Me.Rows(intCnt).Item(strColumnName)

                    If IsDBNull(objTmp) Then
                        strValue(intCnt) = strDefault
                    Else
                        strValue(intCnt) = Format(objTmp, strFormat)
                    End If
                Next
            Else
                For intCnt = 0 To Me.Rows.Count - 1
                    strValue(intCnt) = clsCmnObject.m_strGetString(Me.Rows(intCnt).Item(strColumnName), strDefault)
                Next
            End If
        Else
        End If
    End Sub


    '9999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999
    '   Copy
    '9999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999999
    Public Function getClone() As clsAppDataTable
        Dim hold As clsAppDataTable
        Dim objTbl As clsAppDataTable

        ' The result of the base Clone is cast to clsAppDataTable and passed to the constructor,
        ' so that constructor must accept a table whose type is this class.
        hold = CType(MyBase.Clone(), clsAppDataTable)
        objTbl = New clsAppDataTable(hold, "")

        Return objTbl
    End Function
    Public Function getCopy() As clsAppDataTable
        Dim objTbl As clsAppDataTable

        ' The copy is built from this table itself through the same constructor getClone uses,
        ' passing an empty second argument.
        objTbl = New clsAppDataTable(Me, "")

        Return objTbl
    End Function
    Public Function getCopy(ByVal strTableName As String) As clsAppDataTable
        Dim objTbl As clsAppDataTable

        ' The new table first takes this table's name; strTableName replaces it only when it is
        ' not Nothing and not empty.
        objTbl = New clsAppDataTable(Me, "")
        objTbl.TableName = Me.TableName

        If IsNothing(strTableName) = False AndAlso strTableName.Length > 0 Then
            objTbl.TableName = strTableName
        End If

        Return objTbl
    End Function

    ''' <summary>
    ''' Appends one new row to this table for each source row, copying values column by column by
    ''' name. With no field list, every column of the first source row's table that this table also
    ''' has is copied. With a list, each named field must exist in the source table or the call
    ''' fails before any row is added; names this table lacks are skipped. Nothing or an empty row
    ''' array returns True with no change.
    ''' </summary>
    Public Function blnInsert_DataRow(ByVal objDataRows_base() As System.Data.DataRow, ByVal objSetFlds_base As clsObjectArray, ByVal objErrMsg As clsMessageBox) As Boolean
        Dim strProc As String = "blnInsert_DataRow()"

        Dim blnRet As Boolean = False

        Dim objTmpFields As New clsObjectArray(50, 5)
        Dim objNewRow As DataRow
        Dim objDataRow_base As DataRow
        Dim dtbBaseColumn As DataColumn
        Dim intFieldIdx_base As Integer
        Dim strFieldName As String
        Dim intFieldIdx As Integer

        Dim objRow As DataRow

        Try
            If IsNothing(objDataRows_base) = True Then

                blnRet = True
                Exit Try
            ElseIf objDataRows_base.Length = 0 Then

                blnRet = True
                Exit Try
            End If

            ' A non-empty field list switches from copying every shared column to copying only the
            ' listed ones.
            Dim blnSetOtherColumns_Default As Boolean = True

            If IsNothing(objSetFlds_base) = False AndAlso objSetFlds_base.Length > 0 Then
                blnSetOtherColumns_Default = False
            End If

            With objTmpFields
                .m_subClear()
                ' The column list is built once from the first row's table and reused for every
                ' row, so all source rows are expected to have that table's columns.
                objDataRow_base = objDataRows_base(0)

                If blnSetOtherColumns_Default = True Then

                    For intFieldIdx_base = 0 To objDataRow_base.Table.Columns.Count - 1
                        dtbBaseColumn = objDataRow_base.Table.Columns(intFieldIdx_base)

                        If Me.Columns.Contains(dtbBaseColumn.ColumnName) = True Then
                            .add(dtbBaseColumn.ColumnName)
                        End If
                    Next
                Else
                    For intFieldIdx = 0 To objSetFlds_base.Length - 1
                        strFieldName = objSetFlds_base.getStringAt(intFieldIdx, "")

                        If objDataRow_base.Table.Columns.Contains(strFieldName) = False Then
                            objErrMsg.m_addMsg("Error : Field Name( " & strFieldName & " ) Table Name(" & objDataRow_base.Table.TableName & ")", strProc, strProc, "clsAppDataTable.vb")
                            Exit Try
                        End If

                        If Me.Columns.Contains(strFieldName) Then
                            .add(strFieldName)
                        End If
                    Next
                End If
            End With

            ' An exception while copying stops the loop; rows already added stay in the table and
            ' the call returns False.
            For Each objRow In objDataRows_base
                objNewRow = Me.NewRow

                For intFieldIdx = 0 To objTmpFields.Length - 1
                    objNewRow(objTmpFields.getStringAt(intFieldIdx, "")) = objRow(objTmpFields.getStringAt(intFieldIdx, ""))
                Next

                Me.Rows.Add(objNewRow)
            Next

            blnRet = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, strProc, strProc, "clsAppDataTable.vb")
        End Try

        Return blnRet
    End Function
    ''' <summary>
    ''' Builds one row from parallel name and value lists, matched by position. The first name this
    ''' table lacks fails the call before Rows.Add, so no partial row is added. Values are stored as
    ''' given, with no type conversion, and the row is added only after every field is set.
    ''' </summary>
    Public Function blnInsert_DataRow(ByVal objSetFlds As clsObjectArray, ByVal objSetVals As clsObjectArray, ByVal objErrMsg As clsMessageBox) As Boolean
        Dim strProc As String = "blnInsert_DataRow()"

        Dim blnRet As Boolean = False
        Dim objRow As DataRow
        Dim intCnt As Integer

        Try
            objRow = Me.NewRow

            For intCnt = 0 To objSetFlds.Length - 1
                If Me.Columns.Contains(objSetFlds.getAt(intCnt)) = False Then
                    objErrMsg.m_addMsg("Table( " + Me.TableName + " ) has not such a field( " + objSetFlds.getAt(intCnt) + " )", strProc, strProc, "clsAppDataTable.vb")
                    Exit Try
                End If

                ' A value is stored only for a field name that is non-blank after trimming.
                If clsCmnObject.getString_Trimming(objSetFlds.getAt(intCnt), "").Length > 0 Then
                    objRow.Item(objSetFlds.getAt(intCnt)) = objSetVals.getAt(intCnt)
                End If
            Next

            Me.Rows.Add(objRow)

            blnRet = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, strProc, strProc, "clsAppDataTable.vb")
        End Try

        Return blnRet
    End Function
    Public Function blnInsert_DataRow(ByVal objSetFlds As clsObjectArray, ByVal objSetVals As clsObjectArray, _
                                      Optional ByRef strErrMsg As String = Nothing) As Boolean
        ' Delegates to record_add, so values here are converted to each column's type and errors
        ' follow record_add's message rules.
        blnInsert_DataRow = record_add(objSetFlds.getStrArray(""), objSetVals.getObjArray(), strErrMsg)
    End Function

    Public Function blnUpdate_DataRow(ByVal objSetFlds As clsObjectArray, ByVal objSetVals As clsObjectArray, _
                                        ByVal objCndFlds As clsObjectArray, ByVal objCndVals As clsObjectArray, _
                                        Optional ByRef strErrMsg As String = Nothing) As Boolean
        ' getStrArray turns every set value into a string before the update; the DataRow converts
        ' it to the column's type on assignment.
        Return blnUpdate_DataRow(objSetFlds.getStrArray(""), objSetVals.getStrArray(""), objCndFlds.getStrArray(""), objCndVals.getStrArray(""), strErrMsg)
    End Function
    Public Function blnDelete_DataRow(ByVal objCndFlds As clsObjectArray, ByVal objCndVals As clsObjectArray, _
                                        Optional ByRef strErrMsg As String = Nothing) As Boolean
        Return blnDelete_DataRow(objCndFlds.getStrArray(""), objCndVals.getStrArray(""), strErrMsg)
    End Function

    ''' <summary>
    ''' Sets the listed fields on every row matching the condition filter, with set names and values
    ''' matched by position. A filter with no matching rows still returns True. An exception partway
    ''' leaves earlier assignments in place and returns False.
    ''' </summary>
    Public Function blnUpdate_DataRow(ByVal strSetFlds() As String, ByVal strSetVals() As String, _
                                      ByVal strCndFlds() As String, ByVal strCndVals() As String, _
                                       Optional ByRef strErrMsg As String = Nothing) As Boolean

        Dim blnRet As Boolean = False
        Dim objRows() As DataRow
        Dim objRow As DataRow
        Dim intCnt As Integer
        Dim strFilter As String

        Try

            strFilter = getConditionFilter(strCndFlds, strCndVals, strErrMsg)
            ' An empty filter counts as failure; the reason, if any, is whatever
            ' getConditionFilter wrote into strErrMsg.
            If strFilter.Length = 0 Then Exit Try

            objRows = Me.Select(strFilter)

            For Each objRow In objRows
                For intCnt = 0 To strSetFlds.Length - 1
                    objRow.Item(strSetFlds(intCnt)) = strSetVals(intCnt)
                Next
            Next

            blnRet = True
        Catch ex As Exception
            If IsNothing(strErrMsg) = False Then
                strErrMsg = ex.Message
            End If
        Finally
            ' The method name is prefixed only on failure and only when the caller supplied a
            ' message string.
            If blnRet = False AndAlso IsNothing(strErrMsg) = False Then
                strErrMsg = "clsAppDataTable : blnUpdate_DataRow() : " & strErrMsg
            End If
        End Try

        Return blnRet
    End Function
    ''' <summary>
    ''' Deletes every row matching the condition filter. No matching rows still returns True; an
    ''' empty filter returns False.
    ''' </summary>
    Public Function blnDelete_DataRow(ByVal strCndFlds() As String, ByVal strCndVals() As String, _
                                       Optional ByRef strErrMsg As String = Nothing) As Boolean

        Dim blnRet As Boolean = False

        Dim strFilter As String
        Dim dtrRows() As DataRow

        Try
            strFilter = getConditionFilter(strCndFlds, strCndVals, strErrMsg)
            If strFilter.Length = 0 Then Exit Try

            dtrRows = Me.Select(strFilter)

            If record_remove(dtrRows, strErrMsg) = False Then
                Exit Try
            End If

            blnRet = True
        Catch ex As Exception
            If IsNothing(strErrMsg) = False Then
                strErrMsg = ex.Message
            End If
        Finally
            If blnRet = False AndAlso IsNothing(strErrMsg) = False Then
                strErrMsg = "clsAppDataTable : blnDelete_DataRow() : " & strErrMsg
            End If
        End Try

        Return blnRet
    End Function


    Public Sub record_remove_all()
        ' Clear empties the rows but keeps the columns.
        Me.Clear()
    End Sub


    ''' <summary>
    ''' Removes the first row in Rows that Equals data_row and stops. A row not found in this table
    ''' removes nothing and still returns True.
    ''' </summary>
    Public Function record_remove(ByVal data_row As System.Data.DataRow, _
                                    Optional ByRef strErrMsg As String = Nothing) As Boolean

        Dim blnRet As Boolean = False

        Try
            Dim intI As Integer

            For intI = 0 To Me.Rows.Count - 1
                If data_row.Equals(Me.Rows.Item(intI)) = True Then
                    Me.Rows.RemoveAt(intI)
                    Exit For
                End If
            Next

            blnRet = True
        Catch ex As Exception
            If IsNothing(strErrMsg) = False Then
                strErrMsg = ex.Message
            End If
        Finally
            If blnRet = False AndAlso IsNothing(strErrMsg) = False Then
                strErrMsg = "clsAppDataTable : record_remove() : [" & strErrMsg & "]"
            End If
        End Try

        Return blnRet
    End Function


    Public Function record_remove(ByVal data_row() As System.Data.DataRow, _
                                    Optional ByRef strErrMsg As String = Nothing) As Boolean
        Dim blnRet As Boolean = False

        Try
            Dim intI As Integer

            ' Rows are removed one at a time; the first failure stops the loop and rows removed
            ' before it stay removed.
            For intI = 0 To data_row.Length - 1
                If record_remove(data_row(intI), strErrMsg) = False Then
                    Exit Try
                End If
            Next

            blnRet = True
        Catch ex As Exception
            If IsNothing(strErrMsg) = False Then
                strErrMsg = ex.Message
            End If
        Finally
            If blnRet = False AndAlso IsNothing(strErrMsg) = False Then
                strErrMsg = "clsAppDataTable : record_remove() : [" & strErrMsg & "]"
            End If
        End Try

        Return blnRet
    End Function

    ''' <summary>
    ''' Builds a row with each value converted to its column's type. Nothing when a value cannot be
    ''' stored.
    ''' </summary>
    Public Function makeRecord(ByVal field_name() As String, ByVal field_vals() As Object) As System.Data.DataRow
        Dim data_row As System.Data.DataRow
        Dim intI As Integer
        Dim objTmp As Object
        Dim strTmp As String
        Dim intErr As Integer

        ' NewRow only creates a row with this table's columns; makeRecord never adds it to Rows,
        ' so the caller decides whether to add it.
        data_row = Me.NewRow

        Try
            For intI = 0 To field_name.Length - 1
                ' Names this table lacks are skipped silently, unlike record_add, which fails on
                ' them.
                If Me.Columns.Contains(field_name(intI)) = True Then
                    Select Case True
                        Case Me.Columns(field_name(intI)).DataType Is DataType_date_time

                            ' Date values are stored as "yyyy/MM/dd HH:mm:ss" text and left to the
                            ' column to convert; a value that gives an empty string becomes
                            ' DBNull.
                            strTmp = clsCmnObject.m_strGetDateFormat(field_vals(intI), "yyyy/MM/dd HH:mm:ss", "")
                            If strTmp.Length = 0 Then
                                objTmp = System.DBNull.Value
                            Else
                                objTmp = strTmp
                            End If
                        Case Me.Columns(field_name(intI)).DataType Is DataType_double
                            ' Numbers that cannot be read fall back to 0 rather than null, e.g. a
                            ' blank text value in an integer column becomes 0.
                            objTmp = clsCmnObject.getDouble(field_vals(intI), 0.0#)
                        Case Me.Columns(field_name(intI)).DataType Is DataType_integer
                            objTmp = clsCmnObject.getInteger(field_vals(intI), 0)
                        Case Me.Columns(field_name(intI)).DataType Is DataType_smallint
                            objTmp = clsCmnObject.getInteger(field_vals(intI), 0)
                        Case Me.Columns(field_name(intI)).DataType Is DataType_string
                            objTmp = clsCmnObject.m_strGetString(field_vals(intI), "")
                        Case Else
                            objTmp = field_vals(intI)
                    End Select

                    data_row.Item(field_name(intI)) = objTmp
                End If
            Next
        Catch ex As Exception
            intErr = 0
            ' A row that could not be filled completely is not handed out.
            data_row = Nothing
        End Try

        Return data_row
    End Function
    Public Function makeRecord(ByVal field_name As clsObjectArray, ByVal field_vals() As Object) As System.Data.DataRow
        Return makeRecord(field_name.getStrArray(""), field_vals)
    End Function
    ''' <summary>
    ''' Adds one row from parallel name and value arrays, converting each value to its column's
    ''' type. field_vals must be at least as long as field_name. The row is added only after every
    ''' field is set, so a missing column or a failed conversion adds nothing.
    ''' </summary>
    Public Function record_add(ByVal field_name() As String, ByVal field_vals() As Object, _
                                    Optional ByRef strErrMsg As String = Nothing) As Boolean
        Dim blnRet As Boolean = False

        Try
            Dim data_row As System.Data.DataRow
            Dim intI As Integer
            Dim objTmp As Object
            Dim strTmp As String

            data_row = Me.NewRow

            For intI = 0 To field_name.Length - 1
                ' Unlike makeRecord, a name this table lacks fails the whole call.
                If Me.Columns.Contains(field_name(intI)) = False Then
                    If IsNothing(strErrMsg) = False Then
                        strErrMsg = "Table( " & Me.TableName & " ) has not such a field( " & field_name(intI) & " )"
                    End If
                    Exit Try
                End If

                Select Case True
                    Case Me.Columns(field_name(intI)).DataType Is DataType_date_time

                        strTmp = clsCmnObject.m_strGetDateFormat(field_vals(intI), "yyyy/MM/dd HH:mm:ss", "")
                        If strTmp.Length = 0 Then
                            objTmp = System.DBNull.Value
                        Else
                            objTmp = strTmp
                        End If
                    Case Me.Columns(field_name(intI)).DataType Is DataType_double
                        objTmp = clsCmnObject.getDouble(field_vals(intI), 0.0#)
                    ' Decimal columns are converted through getDouble, a case makeRecord does not
                    ' handle.
                    Case Me.Columns(field_name(intI)).DataType Is DataType_decimal
                        objTmp = clsCmnObject.getDouble(field_vals(intI), 0.0#)
                    Case Me.Columns(field_name(intI)).DataType Is DataType_integer
                        objTmp = clsCmnObject.getInteger(field_vals(intI), 0)
                    Case Me.Columns(field_name(intI)).DataType Is DataType_smallint
                        objTmp = clsCmnObject.getInteger(field_vals(intI), 0)
                    Case Me.Columns(field_name(intI)).DataType Is DataType_string
                        objTmp = clsCmnObject.m_strGetString(field_vals(intI), "")
                    Case Else
                        objTmp = field_vals(intI)
                End Select

                data_row.Item(field_name(intI)) = objTmp
            Next

            Me.Rows.Add(data_row)

            blnRet = True
        Catch ex As Exception
            If IsNothing(strErrMsg) = False Then
                strErrMsg = ex.Message
            End If
        Finally
            If blnRet = False AndAlso IsNothing(strErrMsg) = False Then
                strErrMsg = "clsAppDataTable : record_add() : " & strErrMsg
            End If
        End Try

        Return blnRet
    End Function


    Public Function record_add(ByVal field_name As clsObjectArray, ByVal field_vals As clsObjectArray, _
                                    Optional ByRef strErrMsg As String = Nothing) As Boolean

        ' Both lists are converted to arrays first; names pass through getStrArray with "" as the
        ' default.
        Return record_add(field_name.getStrArray(""), field_vals.getObjArray(), strErrMsg)
    End Function

    ''' <summary>
    ''' Adds one row to this table from a row shaped like objTbl_Base. Values are read from data_row
    ''' by column position in objTbl_Base, so data_row's columns must be in objTbl_Base's order, and
    ''' written to this table by name. Columns this table lacks are skipped.
    ''' </summary>
    Public Sub record_add_contains_field(ByVal objTbl_Base As clsAppDataTable, _
                                            ByVal data_row As System.Data.DataRow)
        Dim data_row_add As System.Data.DataRow
        Dim intI As Integer
        Dim strFld As String

        Try
            data_row_add = Me.NewRow

            For intI = 0 To objTbl_Base.Columns.Count - 1
                strFld = objTbl_Base.Columns.Item(intI).ColumnName
                If Me.Columns.Contains(strFld) Then
                    data_row_add.Item(strFld) = data_row(intI)
                End If
            Next

            Me.Rows.Add(data_row_add)
        Catch ex As Exception
            ' A Sub has no result, so the caller learns of a row that was not added from the
            ' exception itself.
            Throw
        End Try
    End Sub

    Public Sub record_add_contains_field(ByVal objTbl_Base As clsAppDataTable, _
                                            ByVal data_row() As System.Data.DataRow)
        Dim intI As Integer

        Try
            For intI = 0 To data_row.Length - 1
                ' A failing row stops the loop; the rows before it stay added.
                record_add_contains_field(objTbl_Base, data_row(intI))
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns a new table from getSubDataRows using the filter 1&lt;&gt;1, which is false for
    ''' every row, or Nothing after logging the exception.
    ''' </summary>
    Public Function objCreateDataTableSchema(ByVal strNewTableName As String, ByVal objErrMsg As clsMessageBox) As clsAppDataTable
        Dim strProc As String = "objCreateDataTableSchema()"

        Dim blnRet As Boolean = False

        Dim objTbl_New As clsAppDataTable = Nothing

        Try

            objTbl_New = getSubDataRows("1<>1", strNewTableName, False)

            blnRet = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, strProc, strProc, "clsAppDataTable.vb")
        Finally
            If blnRet = False Then
                objTbl_New = Nothing
            End If
        End Try

        Return objTbl_New
    End Function

    ''' <summary>
    ''' Returns the rows matching strFilter, or an empty array after logging an exception, so
    ''' callers can loop over the result without a Nothing check.
    ''' </summary>
    Public Function objCreateDataRows(ByVal strFilter As String, ByVal objErrMsg As clsMessageBox) As System.Data.DataRow()
        Dim strProc As String = "objCreateDataRows()"

        Dim blnRet As Boolean = False

        Dim objDataRows() As System.Data.DataRow = New System.Data.DataRow() {}

        Try
            objDataRows = Me.Select(strFilter)

            blnRet = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, strProc, strProc, "clsAppDataTable.vb")
        Finally
            If blnRet = False Then
                objDataRows = New System.Data.DataRow() {}
            End If
        End Try

        Return objDataRows
    End Function

    Public Function objCreateDataRows(ByVal strCndField() As String, ByVal strCndValue() As String, _
                                        ByVal strAddWhereSQL As String, ByVal blnSkipNull As Boolean, _
                                        ByVal objErrMsg As clsMessageBox) As System.Data.DataRow()
        Dim strProc As String = "objCreateDataRows()"

        Dim blnRet As Boolean = False

        Dim objDataRows() As System.Data.DataRow = New System.Data.DataRow() {}
        Dim strErrMsg As String = ""

        Try
            ' This five-argument getConditionFilter reports failure by returning Nothing, while
            ' the three-argument form used by update and delete is checked for an empty string.
            Dim strFilter As String = getConditionFilter(strCndField, strCndValue, strAddWhereSQL, blnSkipNull, strErrMsg)

            If IsNothing(strFilter) Then
                objErrMsg.m_addMsg("Returned error : " & strErrMsg, "Me.getConditionFilter()", strProc, "clsAppDataTable.vb")
                Exit Try
            End If

            ' Only messages added by the select count as its failure.
            Dim intMsgCnt As Integer = objErrMsg.m_getMsgCnt
            objDataRows = objCreateDataRows(strFilter, objErrMsg)

            ' The message count before the call is compared with the count after, since the
            ' single-filter overload still returns an array when it logs a failure.
            If objErrMsg.m_getMsgCnt > intMsgCnt Then
                objErrMsg.m_addMsg("Returned error : ", "Me.objCreateDataRows(strFilter)", strProc, "clsAppDataTable.vb")
                Exit Try
            End If

            blnRet = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, strProc, strProc, "clsAppDataTable.vb")
        Finally
            If blnRet = False Then
                objDataRows = New System.Data.DataRow() {}
            End If
        End Try

        Return objDataRows
    End Function

    Public Function objCreateDataRows(ByVal objCndField As clsObjectArray, ByVal objCndValue As clsObjectArray, _
                                        ByVal strAddWhereSQL As String, ByVal blnSkipNull As Boolean, _
                                            ByVal objErrMsg As clsMessageBox) As System.Data.DataRow()
        Dim strCndField() As String
        Dim strCndValue() As String

        ' Both lists are turned into string arrays with "" for missing entries before the array
        ' overload builds the filter.
        strCndField = objCndField.getStrArray("")
        strCndValue = objCndValue.getStrArray("")

        Return objCreateDataRows(strCndField, strCndValue, strAddWhereSQL, blnSkipNull, objErrMsg)
    End Function

End Class
