' Builds new tables and row arrays from this DataTable's rows: copies with a chosen or excluded
' set of columns, sorted or duplicate-free copies, sorted or duplicate-free DataRow arrays, and
' the rows of this table that do or do not match rows of another table. The column-exclusion
' methods turn their list into a list of kept columns and hand it to the column-selection methods.
' Ordering and duplicate checks go through clsRowCompare arrays, which are either turned into a
' new table by a constructor that takes them together with a source table, or read back row by
' row. Most methods report problems by adding messages to a clsMessageBox and return Nothing or an
' empty array instead of throwing. makeSort and makeUniqueTable change this table in place.
Partial Public Class clsAppDataTable
    Inherits DataTable

    ' create a table with selected fields
    Public Function objCreateTable_SelectField(ByVal strColNameArr() As String, _
                                            ByVal strNewTableName As String, _
                                            ByVal objErrMsg As clsMessageBox) As clsAppDataTable
        ' The procedure name goes into every message this method adds, so errors in objErrMsg can
        ' be traced to this overload; failure is shown to the caller by a Nothing result, not by
        ' an exception.
        Dim strThisProcedure As String = "objCreateTable_SelectField()"
        ' blnSuccess becomes True only after every column and row has been copied; the Finally
        ' block reads it to decide whether the half-built table is thrown away.
        Dim blnSuccess As Boolean = False
        Dim objAppDataTable As clsAppDataTable = Nothing

        Try
            Dim objNewRow As DataRow
            Dim objExistRow As DataRow
            Dim i As Integer
            Dim j As Integer
            Dim objDataColumn As DataColumn
            Dim objNewCol As DataColumn

            '   make sure specified fields exist in this datatable object
            For i = 0 To (strColNameArr.Length - 1)
                ' All names are checked before any table is created, so a bad name leaves nothing
                ' to clean up; the first missing name adds one message, and Exit Try leaves
                ' blnSuccess False, so the method returns Nothing.
                If Me.Columns.Contains(strColNameArr(i)) = False Then    ' error
                    objErrMsg.m_addMsg("Error : Field (" & strColNameArr(i) & ") is not found in table (" & Me.TableName & ")", strThisProcedure, strThisProcedure, "clsAppDataTable.vb")            ' add error to mssage box object
                    Exit Try
                End If
            Next i

            objAppDataTable = New clsAppDataTable                     ' create a data table object
            If IsNothing(strNewTableName) = False Then          ' table name not specified -> no default value assign
                ' A Nothing or empty name leaves TableName as the new object already has it.
                If strNewTableName.Length > 0 Then objAppDataTable.TableName = strNewTableName
            End If
            With objAppDataTable
                ' CaseSensitive is copied so string comparisons in the new table behave as they do
                ' in this one.
                .MinimumCapacity = Me.MinimumCapacity
                .CaseSensitive = Me.CaseSensitive
            End With

            '   create fields in the new table
            '   i - index to fields; j - index to rows
            For i = 0 To (strColNameArr.Length - 1)

                ' Columns are added in the order of strColNameArr, not in this table's order;
                ' names ("B","A") on a table with columns A,B,C give a table with B then A. A name
                ' listed twice makes Columns.Add throw a DuplicateNameException, which ends in the
                ' Catch with a Nothing result.
                objDataColumn = Me.Columns(strColNameArr(i))                    ' create a field in new table
                With objDataColumn
                    ' Only the name, data type, expression, column mapping and MaxLength carry
                    ' over; other column settings such as AllowDBNull, DefaultValue, Unique and
                    ' primary keys are not copied.
                    objNewCol = New DataColumn(.ColumnName, .DataType, .Expression, .ColumnMapping)
                    objNewCol.MaxLength = .MaxLength
                End With

                objAppDataTable.Columns.Add(objNewCol)        ' add field to new table
            Next i

            ' Each source row gives exactly one new row, so row count and row order match this
            ' table; values are moved by column name, so column positions in the two tables need
            ' not agree.
            For Each objExistRow In Me.Rows       ' add data to the new table
                objNewRow = objAppDataTable.NewRow()

                For j = 0 To (strColNameArr.Length - 1)
                    objNewRow(strColNameArr(j)) = objExistRow(strColNameArr(j))          ' assign data to table
                Next j

                objAppDataTable.Rows.Add(objNewRow)     ' add row to new table
            Next

            blnSuccess = True

        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, strThisProcedure, strThisProcedure, "clsAppDataTable.vb")            ' add error to mssage box object
        Finally
            ' On failure the partly built table is disposed and the reference cleared, so the
            ' caller gets either a fully populated table or Nothing.
            If blnSuccess = False Then
                If IsNothing(objAppDataTable) = False Then
                    objAppDataTable.Dispose()
                    objAppDataTable = Nothing
                End If
            End If
        End Try

        Return objAppDataTable                                            ' return results
    End Function


    ' create a table with selected fields
    Public Function objCreateTable_SelectField(ByVal objColNames As clsObjectArray, _
                                            ByVal strNewTableName As String, _
                                            ByVal objErrMsg As clsMessageBox) As clsAppDataTable
        Dim strThisProcedure As String = "objCreateTable_SelectField"
        Dim blnSuccess As Boolean = False
        Dim objAppDataTable As clsAppDataTable = Nothing

        Try
            ' The clsObjectArray is turned into strings with getStrArray(""), and the string-array
            ' overload does the checking and copying.
            Dim strNames() As String = objColNames.getStrArray("")           ' get column names
            objAppDataTable = Me.objCreateTable_SelectField(strNames, strNewTableName, objErrMsg) ' create new table
            ' A Nothing result means the inner call has already added its own message; this adds a
            ' second one naming this overload, so the call chain shows in objErrMsg.
            If IsNothing(objAppDataTable) = True Then
                objErrMsg.m_addMsg("Returned error ", strThisProcedure, strThisProcedure, "clsAppDataTable.vb")            ' add error to mssage box object
                Exit Try
            End If

            blnSuccess = True

        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, strThisProcedure, strThisProcedure, "clsAppDataTable.vb")            ' add error to mssage box object
        Finally
            If blnSuccess = False Then
                If IsNothing(objAppDataTable) = False Then
                    objAppDataTable.Dispose()
                    objAppDataTable = Nothing
                End If
            End If
        End Try

        Return objAppDataTable                                            ' return results
    End Function


    ''' <summary>
    ''' Selects columns and can then remove duplicate rows: the selected table is built first and,
    ''' when blnMakeUnique is True, passed through objCreateUniqueTable.
    ''' </summary>
    Public Function objCreateTable_SelectField(ByVal objColNames As clsObjectArray, _
                                        ByVal strNewTableName As String, _
                                        ByVal blnMakeUnique As Boolean, _
                                        ByVal objErrMsg As clsMessageBox) As clsAppDataTable
        Dim strThisProcedure As String = "objCreateTable_SelectField"
        Dim blnSuccess As Boolean = False
        Dim objAppDataTable As clsAppDataTable = Nothing

        Try
            objAppDataTable = Me.objCreateTable_SelectField(objColNames, strNewTableName, objErrMsg)
            If IsNothing(objAppDataTable) = True Then
                objErrMsg.m_addMsg("Returned error ", strThisProcedure, strThisProcedure, "clsAppDataTable.vb")
                Exit Try
            End If

            If blnMakeUnique = True Then      ' test if unique table
                ' Uniqueness is applied after selection, so the duplicate check sees only the
                ' selected columns; the unique table is named strNewTableName, or takes the
                ' selected table's name when strNewTableName is empty.
                objAppDataTable = objAppDataTable.objCreateUniqueTable(strNewTableName, objErrMsg)  ' call create unique table
            End If

            blnSuccess = True

        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, strThisProcedure, strThisProcedure, "clsAppDataTable.vb")
        Finally
            If blnSuccess = False Then
                If IsNothing(objAppDataTable) = False Then
                    objAppDataTable.Dispose()
                    objAppDataTable = Nothing
                End If
            End If
        End Try

        Return objAppDataTable
    End Function


    ' create a table with except fields
    Public Function objCreateTable_ExceptField(ByVal objExpNames As clsObjectArray, _
                                            ByVal strNewTableName As String, _
                                            ByVal objErrMsg As clsMessageBox) As clsAppDataTable
        Dim strThisProcedure As String = "objCreateTable_ExceptField"
        Dim blnSuccess As Boolean = False
        Dim objAppDataTable As clsAppDataTable = Nothing
        ' Collects the names of the columns to keep, in this table's column order.
        Dim objSelectFld As New clsObjectArray(50, 5)

        Try
            Dim i As Integer

            '   assemble the field names
            For i = 0 To (Me.Columns.Count - 1)

                ' A column is kept when blnFind does not find its name in objExpNames, so excluded
                ' names that match no column have no effect; excluding "B" and "Z" from columns
                ' A,B,C keeps A and C.
                If objExpNames.blnFind(Me.Columns(i).ColumnName) = False Then
                    objSelectFld.add(Me.Columns(i).ColumnName)
                End If

            Next i

            '   create select the field table
            objAppDataTable = objCreateTable_SelectField(objSelectFld, strNewTableName, objErrMsg)
            ' No message is added here, because the select-field overloads have already reported
            ' the failure.
            If IsNothing(objAppDataTable) = True Then
                Exit Try
            End If

            blnSuccess = True

        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, strThisProcedure, strThisProcedure, "clsAppDataTable.vb")
        Finally
            If blnSuccess = False Then
                If IsNothing(objAppDataTable) = False Then
                    objAppDataTable.Dispose()
                    objAppDataTable = Nothing
                End If
            End If
        End Try

        Return objAppDataTable
    End Function

    ''' <summary>
    ''' Copies the excluded names into a clsObjectArray and passes them to the clsObjectArray
    ''' overload, which returns the result.
    ''' </summary>
    Public Function objCreateTable_ExceptField(ByVal strExpNames() As String, _
                                            ByVal strNewTableName As String, _
                                            ByVal objErrMsg As clsMessageBox) As clsAppDataTable
        Dim strThisProcedure As String = "objCreateTable_ExceptField"
        Dim objSelectFld As New clsObjectArray(50, 5)

        Try
            Dim i As Integer

            '   assemble the field names
            With objSelectFld
                For i = 0 To (strExpNames.Length - 1)
                    .add(strExpNames(i))
                Next i
            End With

            '   create select the field table
            Return objCreateTable_ExceptField(objSelectFld, strNewTableName, objErrMsg)

        Catch ex As Exception
            ' After an exception, control passes End Try with no Return, so VB gives the function
            ' its default result, Nothing.
            objErrMsg.m_addMsg("Exception : " & ex.Message, strThisProcedure, strThisProcedure, "clsAppDataTable.vb")
        End Try

    End Function


#Region "Sort table"

    ' - create a sorted table from current data table object
    ' - Return object is a new table. Current table is unchanged
    ' - The new table will have a new name.  This function will never change the table name of the current object
    Public Function objCreateSortedTable(ByVal objFldKeys As clsObjectArray, _
                                    ByVal blnSortAsc As Boolean, _
                                     ByVal strTableName As String, _
                                     Optional ByRef strErrMsg As String = Nothing) As clsAppDataTable
        ' This overload reports errors through the optional ByRef string instead of a
        ' clsMessageBox, and passes strTableName to the constructor as given, with no fallback to
        ' this table's name.
        Dim blnSuccess As Boolean = False
        Dim objDataTable As clsAppDataTable = Nothing
        Dim objRowCompare() As clsRowCompare

        Try
            ' A Nothing key list selects the createRowCompareArray form that takes no keys.
            If IsNothing(objFldKeys) = True Then
                objRowCompare = clsRowCompare.createRowCompareArray(Me, blnSortAsc, strErrMsg)   ' make row sort objects
            Else
                objRowCompare = clsRowCompare.createRowCompareArray(Me, objFldKeys, blnSortAsc, strErrMsg)   ' make row sort objects
            End If

            ' The new table is built by the constructor from the comparer array with this table as
            ' source; nothing in this method writes to this table.
            objDataTable = New clsAppDataTable(objRowCompare, strTableName, Me)    ' create new table
            blnSuccess = True
        Catch ex As Exception
            ' Callers that leave out strErrMsg get the default Nothing, so the exception text is
            ' written only when a string variable was passed in.
            If IsNothing(strErrMsg) = False Then
                strErrMsg = "clsAppDataTable : objCreateSortedTable() : Error[" & ex.Message & "]"
            End If
        Finally
            If blnSuccess = False Then
                objDataTable = Nothing
            End If
        End Try

        Return objDataTable
    End Function


    Public Function objCreateSortedTable(ByVal strFldKeys() As String, _
                                        ByVal blnSortAsc As Boolean, _
                                        ByVal strTableName As String, _
                                        ByVal objErrMsg As clsMessageBox) As clsAppDataTable
        Dim strThisProcedure As String = "objCreateSortedTable"
        Dim blnSuccess As Boolean = False
        Dim objDataTable As clsAppDataTable = Nothing
        Dim objRowCompare() As clsRowCompare
        ' sErrMsg starts empty and createRowCompareArray fills it when it has a problem; apart
        ' from exceptions, a non-empty value after the call is the only failure signal this method
        ' checks.
        Dim sErrMsg As String = ""

        Try
            ' Both a Nothing array and a zero-length array fall back to the no-key form, so an
            ' empty key list never reaches the keyed form.
            If IsNothing(strFldKeys) = True Then     ' test for empty array
                objRowCompare = clsRowCompare.createRowCompareArray(Me, blnSortAsc, sErrMsg)   ' make row sort objects
            ElseIf strFldKeys.Length = 0 Then     ' test for empty length
                objRowCompare = clsRowCompare.createRowCompareArray(Me, blnSortAsc, sErrMsg)   ' make row sort objects
            Else
                objRowCompare = clsRowCompare.createRowCompareArray(Me, strFldKeys, blnSortAsc, sErrMsg)   ' make row sort objects
            End If

            If sErrMsg.Length > 0 Then
                objErrMsg.m_addMsg("Returned error : " & sErrMsg, "clsRowCompare.createRowCompareArray()", strThisProcedure, "clsAppDataTable.vb")
                Exit Try
            End If

            ' strTableName replaces this table's name only when it is a non-empty string; Nothing
            ' or "" keeps Me.TableName for the new table.
            Dim strTblName As String = Me.TableName
            If IsNothing(strTableName) = False Then      ' table name not specified -> use the owner one
                If strTableName.Length > 0 Then strTblName = strTableName
            End If

            objDataTable = New clsAppDataTable(objRowCompare, strTblName, Me)    ' create new table
            blnSuccess = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, strThisProcedure, strThisProcedure, "clsAppDataTable.vb")
        Finally
            If blnSuccess = False Then
                objDataTable = Nothing
            End If
        End Try

        Return objDataTable
    End Function

    ''' <summary>
    ''' Same steps as the string-array overload, but only a Nothing key list falls back to the
    ''' no-key form; an empty clsObjectArray is passed to the keyed form.
    ''' </summary>
    Public Function objCreateSortedTable(ByVal objFldKeys As clsObjectArray, _
                                        ByVal blnSortAsc As Boolean, _
                                       ByVal strTableName As String, _
                                       ByVal objErrMsg As clsMessageBox) As clsAppDataTable
        Dim strThisProcedure As String = "objCreateSortedTable"
        Dim blnSuccess As Boolean = False
        Dim objDataTable As clsAppDataTable = Nothing
        Dim objRowCompare() As clsRowCompare
        Dim strErrMsg As String = ""

        Try
            If IsNothing(objFldKeys) = True Then
                objRowCompare = clsRowCompare.createRowCompareArray(Me, blnSortAsc, strErrMsg)   ' make row sort objects
            Else
                objRowCompare = clsRowCompare.createRowCompareArray(Me, objFldKeys, blnSortAsc, strErrMsg)   ' make row sort objects
            End If

            If strErrMsg.Length > 0 Then
                objErrMsg.m_addMsg("Returned error : " & strErrMsg, "clsRowCompare.createRowCompareArray()", strThisProcedure, "clsAppDataTable.vb")
                Exit Try
            End If

            Dim strTblName As String = Me.TableName
            If IsNothing(strTableName) = False Then
                If strTableName.Length > 0 Then strTblName = strTableName
            End If

            objDataTable = New clsAppDataTable(objRowCompare, strTblName, Me)    ' create new table
            blnSuccess = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, strThisProcedure, strThisProcedure, "clsAppDataTable.vb")
        Finally
            If blnSuccess = False Then
                objDataTable = Nothing
            End If
        End Try

        Return objDataTable
    End Function

    ''' <summary>
    ''' objNullLowest is passed on only in the keyed form; when objFldKeys is Nothing it is not
    ''' used.
    ''' </summary>
    Public Function objCreateSortedTable(ByVal objFldKeys As clsObjectArray, _
                                ByVal blnSortAsc As Boolean, _
                                ByVal objNullLowest As clsObjectArray, _
                                ByVal strTableName As String, _
                                ByVal objErrMsg As clsMessageBox) As clsAppDataTable
        Dim strThisProcedure As String = "objCreateSortedTable"
        Dim blnSuccess As Boolean = False
        Dim objDataTable As clsAppDataTable = Nothing
        Dim objRowCompare() As clsRowCompare
        Dim strErrMsg As String = ""

        Try
            If IsNothing(objFldKeys) = True Then
                objRowCompare = clsRowCompare.createRowCompareArray(Me, blnSortAsc, strErrMsg)   ' make row sort objects
            Else
                objRowCompare = clsRowCompare.createRowCompareArray(Me, objFldKeys, blnSortAsc, objNullLowest, strErrMsg)   ' make row sort objects
            End If

            If strErrMsg.Length > 0 Then
                objErrMsg.m_addMsg("Returned error : " & strErrMsg, "clsRowCompare.createRowCompareArray()", strThisProcedure, "clsAppDataTable.vb")
                Exit Try
            End If

            Dim strTblName As String = Me.TableName
            If IsNothing(strTableName) = False Then
                If strTableName.Length > 0 Then strTblName = strTableName
            End If

            objDataTable = New clsAppDataTable(objRowCompare, strTblName, Me)    ' create new table
            blnSuccess = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, strThisProcedure, strThisProcedure, "clsAppDataTable.vb")
        Finally
            If blnSuccess = False Then
                objDataTable = Nothing
            End If
        End Try

        Return objDataTable
    End Function


    ''' <summary>
    ''' Takes a sort direction per key through objSortAscend; when objFldKeys is Nothing the
    ''' comparers are built ascending with a fixed True, and neither objSortAscend nor objNullLowest
    ''' is used.
    ''' </summary>
    Public Function objCreateSortedTable(ByVal objFldKeys As clsObjectArray, _
                                ByVal objSortAscend As clsObjectArray, _
                                ByVal objNullLowest As clsObjectArray, _
                                ByVal strTableName As String, _
                                ByVal objErrMsg As clsMessageBox) As clsAppDataTable
        Dim strThisProcedure As String = "objCreateSortedTable"
        Dim blnSuccess As Boolean = False
        Dim objDataTable As clsAppDataTable = Nothing
        Dim objRowCompare() As clsRowCompare
        Dim strErrMsg As String = ""

        Try
            If IsNothing(objFldKeys) = True Then
                objRowCompare = clsRowCompare.createRowCompareArray(Me, True, strErrMsg)   ' make row sort objects
            Else
                objRowCompare = clsRowCompare.createRowCompareArray(Me, objFldKeys, objSortAscend, objNullLowest, strErrMsg)   ' make row sort objects
            End If

            If strErrMsg.Length > 0 Then
                objErrMsg.m_addMsg("Returned error : " & strErrMsg, "clsRowCompare.createRowCompareArray()", strThisProcedure, "clsAppDataTable.vb")
                Exit Try
            End If

            Dim strTblName As String = Me.TableName
            If IsNothing(strTableName) = False Then
                If strTableName.Length > 0 Then strTblName = strTableName
            End If

            objDataTable = New clsAppDataTable(objRowCompare, strTblName, Me)    ' create new table
            blnSuccess = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, strThisProcedure, strThisProcedure, "clsAppDataTable.vb")
        Finally
            If blnSuccess = False Then
                objDataTable = Nothing
            End If
        End Try

        Return objDataTable
    End Function

    ' - create a sorted/unique table from current data table object
    ' - Return object is a new table. Current table is unchanged
    ' - The new table will have a new name.  This function will never change the table name of the current object
    Public Function objCreateUniqueTable(ByVal strTableName As String, _
                                          ByVal objErrMsg As clsMessageBox) As clsAppDataTable
        Dim strThisProcedure As String = "objCreateUniqueTable"
        Dim blnSuccess As Boolean = False
        Dim objDataTable As clsAppDataTable = Nothing
        Dim objRowCompare() As clsRowCompare
        Dim objRowCompare_Uni() As clsRowCompare
        Dim strErrMsg As String = ""

        Try
            Dim i As Integer
            Dim intUnique As Integer                    ' index to unique row

            '   create the row comparing object
            objRowCompare = clsRowCompare.createRowCompareArray(Me, True, strErrMsg)   ' make row sort objects
            ' The comparers are built with no keys and ascending, and are compacted below before
            ' the new table is made.
            If strErrMsg.Length > 0 Then
                objErrMsg.m_addMsg("Returned error : " & strErrMsg, "clsRowCompare.createRowCompareArray()", strThisProcedure, "clsAppDataTable.vb")
                Exit Try
            End If

            ' The unique array starts as long as the input and is trimmed afterwards; for a table
            ' with no rows this ReDim gives an empty array, intUnique stays 0, and the later ReDim
            ' Preserve to -1 keeps it empty.
            ReDim objRowCompare_Uni(objRowCompare.Length - 1)
            If objRowCompare.Length > 0 Then
                objRowCompare_Uni(0) = objRowCompare(0)                        ' store first element
                intUnique = 1
                For i = 1 To (objRowCompare.Length - 1)
                    ' Each entry is compared only with the last one kept, so a row is dropped only
                    ' when it equals its kept neighbour; for comparers A,A,B,B,B,C the kept
                    ' entries are A,B,C with intUnique ending at 3.
                    If objRowCompare_Uni(intUnique - 1) <> objRowCompare(i) Then  '        add current element
                        objRowCompare_Uni(intUnique) = objRowCompare(i)
                        intUnique = intUnique + 1
                    End If
                Next i
            End If
            ' Trims the array to the intUnique entries actually filled, indices 0 to intUnique -
            ' 1.
            ReDim Preserve objRowCompare_Uni(intUnique - 1)

            ' - create new data table
            Dim strTblName As String = Me.TableName
            If IsNothing(strTableName) = False Then     ' if table name not specified -> uses the current one
                If strTableName.Length > 0 Then strTblName = strTableName     ' if table name is specified -> assign it here
            End If

            ' The new table is built from the compacted comparers only, so duplicate rows of this
            ' table do not reach it.
            objDataTable = New clsAppDataTable(objRowCompare_Uni, strTblName, Me)  ' create new table
            blnSuccess = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, strThisProcedure, strThisProcedure, "clsAppDataTable.vb")
        Finally
            If blnSuccess = False Then
                objDataTable = Nothing
            End If
        End Try

        Return objDataTable
    End Function


    ' create a sorted data row list
    Public Function objCreateSortedDataRows(ByVal objFldKeys As clsObjectArray, _
                                    ByVal blnSortAsc As Boolean, _
                                     ByVal objErrMsg As clsMessageBox) As DataRow()
        Dim strThisProcedure As String = "objCreateSortedDataRows"
        Dim blnSuccess As Boolean = False
        ' Starts as an empty array, so every failure path returns a zero-length array rather than
        ' Nothing.
        Dim objDataRowArr() As DataRow = New DataRow() {}
        Dim objRowCompare() As clsRowCompare
        Dim strErrMsg As String = ""

        Try
            Dim i As Integer

            If IsNothing(objFldKeys) = True Then
                objRowCompare = clsRowCompare.createRowCompareArray(Me, blnSortAsc, strErrMsg)   ' make row sort objects
            Else
                objRowCompare = clsRowCompare.createRowCompareArray(Me, objFldKeys, blnSortAsc, strErrMsg)   ' make row sort objects
            End If

            If strErrMsg.Length > 0 Then
                objErrMsg.m_addMsg("Returned error : " & strErrMsg, "clsRowCompare.createRowCompareArray()", strThisProcedure, "clsAppDataTable.vb")
                Exit Try
            End If

            ' One DataRow per comparer, in the order of the comparer array, taken from each
            ' comparer with getDataRow.
            ReDim objDataRowArr(objRowCompare.Length() - 1)
            For i = 0 To (objRowCompare.Length - 1)
                objDataRowArr(i) = objRowCompare(i).getDataRow()
            Next i

            blnSuccess = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, strThisProcedure, strThisProcedure, "clsAppDataTable.vb")
        Finally
            If blnSuccess = False Then
                ' Resetting to an empty array keeps a partly filled array from reaching the
                ' caller.
                ReDim objDataRowArr(-1)
            End If
        End Try

        Return objDataRowArr
    End Function

    ' create a row array sorting with only one key
    Public Function objCreateSortedDataRows(ByVal strFldKey As String, _
                                ByVal blnSortAsc As Boolean, _
                                ByVal objErrMsg As clsMessageBox) As DataRow()
        ' Puts the single key into a clsObjectArray and reuses the clsObjectArray overload.
        Dim strThisProcedure As String = "objCreateSortedDataRows"
        Dim blnSuccess As Boolean = False
        Dim objDataRowArr() As DataRow = New DataRow() {}

        Try
            Dim objFldKey As New clsObjectArray(50, 5)

            objFldKey.add(strFldKey)
            ' Success is judged by the messages that the sort adds to the collector.
            Dim intMsgCnt As Integer = objErrMsg.m_getMsgCnt()
            objDataRowArr = Me.objCreateSortedDataRows(objFldKey, blnSortAsc, objErrMsg)
            ' A zero-length result alone cannot tell a failure from a table with no rows, since
            ' both give zero rows; a rise in the message count is what marks failure here.
            If objErrMsg.m_getMsgCnt() > intMsgCnt Then Exit Try

            blnSuccess = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, strThisProcedure, strThisProcedure, "clsAppDataTable.vb")
        Finally
            If blnSuccess = False Then
                ReDim objDataRowArr(-1)
            End If
        End Try

        Return objDataRowArr
    End Function


    ' create a sorted table from current data table object
    Public Function objCreateUniqueDataRows(ByVal objErrMsg As clsMessageBox) As DataRow()
        ' Returns DataRow references instead of a new table, using the same no-key comparers and
        ' neighbour check as objCreateUniqueTable.
        Dim strThisProcedure As String = "objCreateUniqueDataRows"
        Dim blnSuccess As Boolean = False
        Dim objDataRowArr() As DataRow = New DataRow() {}
        Dim objRowCompare() As clsRowCompare
        Dim objRowCompare_Uni() As clsRowCompare
        Dim strErrMsg As String = ""

        Try
            Dim i As Integer
            Dim intUnique As Integer                    ' index to unique row

            '   create the row comparing object
            objRowCompare = clsRowCompare.createRowCompareArray(Me, True, strErrMsg)   ' make row sort objects
            If strErrMsg.Length > 0 Then
                objErrMsg.m_addMsg("Returned error : " & strErrMsg, "clsRowCompare.createRowCompareArray()", strThisProcedure, "clsAppDataTable.vb")
                Exit Try
            End If


            ' As in objCreateUniqueTable, a table with no rows leaves intUnique at 0, and both
            ' ReDims give empty arrays, so an empty table returns an empty row array.
            ReDim objRowCompare_Uni(objRowCompare.Length - 1)
            If objRowCompare.Length > 0 Then
                objRowCompare_Uni(0) = objRowCompare(0)                        ' store first element
                intUnique = 1
                For i = 1 To (objRowCompare.Length - 1)
                    ' Only neighbouring equal entries are merged, so the result has at most as
                    ' many rows as this table and keeps the comparer order.
                    If objRowCompare_Uni(intUnique - 1) <> objRowCompare(i) Then  '        add current element
                        objRowCompare_Uni(intUnique) = objRowCompare(i)
                        intUnique = intUnique + 1
                    End If
                Next i
            End If
            ReDim Preserve objRowCompare_Uni(intUnique - 1)

            ' - create new data table
            ReDim objDataRowArr(objRowCompare_Uni.Length - 1)
            For i = 0 To (objRowCompare_Uni.Length - 1)
                objDataRowArr(i) = objRowCompare_Uni(i).getDataRow()
            Next i

            blnSuccess = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, strThisProcedure, strThisProcedure, "clsAppDataTable.vb")
        Finally
            If blnSuccess = False Then
                ReDim objDataRowArr(-1)
            End If
        End Try

        Return objDataRowArr
    End Function

#End Region

    ''' <summary>
    ''' Returns the rows of this table that have no match in objSubTbl, comparing objMaiComp fields
    ''' of this table with objSubComp fields of the sub table; a Nothing field list on either side
    ''' uses the no-key comparers.
    ''' </summary>
    Public Function makeMinusTable(ByVal objSubTbl As clsAppDataTable, _
                                   ByVal strNewTbl As String, _
                                   ByVal objMaiComp As clsObjectArray, _
                                   ByVal objSubComp As clsObjectArray, _
                                   ByRef objErrMsg As clsMessageBox) As clsAppDataTable
        Dim strThisProcedure As String = "makeMinusTable()"
        Dim blnSuccess As Boolean = False
        Dim objMkMinusTbl As clsAppDataTable = Nothing

        Try
            '   copy this object
            Dim objMaiTbl As clsAppDataTable = Me.getSubDataRows("1=1", "", False)
            ' The sub table is sorted ascending on objSubComp before its comparers are built,
            ' because binarySearch probes objSubRowComp and a binary search needs its array in
            ' order; errors from this sort do not reach objErrMsg.
            Dim objSubTblBin As clsAppDataTable = objSubTbl.objCreateSortedTable(objSubComp, True, "")
            Dim objMaiRowComp() As clsRowCompare
            Dim objSubRowComp() As clsRowCompare
            Dim i As Integer

            '   create the main row comparing structure
            If IsNothing(objMaiComp) = True Then
                objMaiRowComp = clsRowCompare.createRowCompareArray(objMaiTbl)
            Else
                objMaiRowComp = clsRowCompare.createRowCompareArray(objMaiTbl, objMaiComp)
            End If

            If IsNothing(objSubComp) = True Then
                objSubRowComp = clsRowCompare.createRowCompareArray(objSubTblBin)
            Else
                objSubRowComp = clsRowCompare.createRowCompareArray(objSubTblBin, objSubComp)
            End If

            '   create all existing records in the main table
            Dim objDataRow_1() As DataRow = New DataRow(objMaiTbl.Rows.Count - 1) {}
            Dim intIndex As Integer = 0
            For i = 0 To (objMaiRowComp.Length - 1)
                ' A Nothing result from binarySearch means no sub row matches, so that main row is
                ' kept.
                If IsNothing(Me.binarySearch(objMaiRowComp(i), objSubRowComp)) = True Then
                    objDataRow_1(intIndex) = objMaiRowComp(i).getDataRow()
                    intIndex = intIndex + 1
                End If
            Next i
            ReDim Preserve objDataRow_1(intIndex - 1)

            ' The result table uses the copy objMaiTbl as its source table.
            objMkMinusTbl = New clsAppDataTable(objDataRow_1, strNewTbl, objMaiTbl)
            blnSuccess = True

        Catch ex As Exception
            objErrMsg.m_addMsg(ex.Message, strThisProcedure, strThisProcedure, "clsAppDataTable.vb")
        Finally
            If blnSuccess = False Then
                objMkMinusTbl = Nothing
            End If
        End Try

        Return objMkMinusTbl
    End Function


    ''' <summary>
    ''' Passes straight to execSort; with no arguments it is called with Nothing for the keys and
    ''' blnDesc False.
    ''' </summary>
    Public Sub makeSort(Optional ByVal strSortKeyArr() As String = Nothing, _
                        Optional ByVal blnDesc As Boolean = False)
        Me.execSort(strSortKeyArr, blnDesc)
    End Sub

    Public Sub makeSort(ByVal objSortKeyArr As clsObjectArray, _
                        ByVal objOrderArr As clsObjectArray)
        ' One Boolean per entry of objOrderArr, so the direction array follows the length of
        ' objOrderArr, not the length of the key list.
        Dim blnDescArr(objOrderArr.Length() - 1) As Boolean

        '   prepare the ascending direction array
        Dim i As Integer
        For i = 0 To (objOrderArr.Length() - 1)
            blnDescArr(i) = clsCmnObject.getBool(objOrderArr.getAt(i), False)
        Next i

        '   sort
        Me.execSort(objSortKeyArr.getStrArray(""), blnDescArr)
    End Sub


    ''' <summary>
    ''' Removes duplicate rows from this table in place: the kept rows go into a temporary table,
    ''' this table is cleared, and the kept values are copied back.
    ''' </summary>
    Public Sub makeUniqueTable()

        ' The guard is needed because objUniqueRow(0) and objFldKeys(0) are read without a length
        ' check below.
        If Me.Rows.Count > 0 Then                       ' only work if there is at least 1 row in the table
            Dim intUnique As Integer           ' index to unique array
            Dim i As Integer

            '   create the unique row output
            Me.execSort(Nothing, False)
            ' The table goes through execSort first and the comparers are built from it
            ' afterwards, because the check below removes only duplicates that sit next to each
            ' other.
            Dim objFldKeys() As clsRowCompare = clsRowCompare.createRowCompareArray(Me)

            '   go through the table and find number of unique rows
            Dim objUniqueRow() As DataRow = New DataRow(Me.Rows.Count - 1) {}
            objUniqueRow(0) = objFldKeys(0).getDataRow                       ' store first element
            Dim objPrevRow As clsRowCompare = objFldKeys(0)                  ' store first element
            intUnique = 1
            For i = 1 To (objFldKeys.Length - 1)
                ' objPrevRow holds the last kept entry; for rows A,A,B,C,C the kept rows are A,B,C
                ' and intUnique ends at 3.
                If objPrevRow <> objFldKeys(i) Then   ' make sure no duplicate with previous element
                    objPrevRow = objFldKeys(i)                 '        add current element
                    objUniqueRow(intUnique) = objFldKeys(i).getDataRow()          ' store first element
                    intUnique = intUnique + 1
                End If
            Next i
            ReDim Preserve objUniqueRow(intUnique - 1)


            ' - create new data table
            Dim objNewTbl As New clsAppDataTable(objUniqueRow, Me.TableName & "_Temp", Me)

            '   copy the rows from new table to the current one
            Me.Clear()
            ' After Me.Clear(), values are copied back by column index, so the temporary table
            ' must have this table's columns in the same order; the "_Temp" name applies only to
            ' that temporary table.
            Dim objNewRow As DataRow
            Dim objExistRow As DataRow
            For Each objExistRow In objNewTbl.Rows
                objNewRow = Me.NewRow

                ' -  add data to the new table
                For i = 0 To (Me.Columns.Count - 1)
                    objNewRow(i) = objExistRow(i)          ' assign data to table
                Next i

                Me.Rows.Add(objNewRow)         ' add the new row to the existing table
            Next

            '   delete the new table
            objNewTbl = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Returns the rows of this table that have a match in a made-unique copy of clsSubTbl; there
    ''' is no Try block or clsMessageBox here, so exceptions pass to the caller.
    ''' </summary>
    Public Function makeIntersect(ByVal clsSubTbl As clsAppDataTable, _
                                    ByVal strNewTbl As String, _
                                    Optional ByVal blnUniqueTable As Boolean = False, _
                                    Optional ByVal strMaiComp() As String = Nothing, _
                                    Optional ByVal strSubComp() As String = Nothing) As clsAppDataTable
        Dim objMain As clsAppDataTable = Me
        Dim objSubTbl As clsAppDataTable = clsSubTbl.getCopy()                     ' copy the sub table because this process has to make it unique
        Dim objMaiRowComp() As clsRowCompare
        Dim objSubRowComp() As clsRowCompare
        Dim clsNewTbl As clsAppDataTable = Nothing

        '   execute data unique function
        objSubTbl.m_subMakeUniqueTable()

        '   create the main row comparing structure
        If IsNothing(strMaiComp) = True Then
            ' A Nothing field list on either side uses the no-key comparers; the sub side's keyed
            ' form gets an extra True argument that the main side does not.
            objMaiRowComp = clsRowCompare.createRowCompareArray(objMain)
        Else
            objMaiRowComp = clsRowCompare.createRowCompareArray(objMain, strMaiComp)
        End If

        '   create the incoming row comparing structure
        If IsNothing(strSubComp) = True Then
            objSubRowComp = clsRowCompare.createRowCompareArray(objSubTbl)
        Else
            objSubRowComp = clsRowCompare.createRowCompareArray(objSubTbl, strSubComp, True)
        End If

        '   create the same component
        Dim objBinSearchArr() As DataRow = New DataRow(objMain.Rows.Count - 1) {}
        ' Same upper-bound sizing as in makeMinusTable; with no matches, ReDim Preserve to -1
        ' gives an empty array.
        Dim intIndex As Integer = 0
        Dim i As Integer
        For i = 0 To (objMaiRowComp.Length - 1)
            ' A non-Nothing result from binarySearch means a match, so the main row is kept; each
            ' matching occurrence in this table is kept, even though the sub table was made
            ' unique.
            If IsNothing(Me.binarySearch(objMaiRowComp(i), objSubRowComp)) = False Then
                objBinSearchArr(intIndex) = objMaiRowComp(i).getDataRow()            ' create list of same components in binary search zone
                intIndex = intIndex + 1
            End If
        Next i
        ReDim Preserve objBinSearchArr(intIndex - 1)

        ' - create the new intersect table
        clsNewTbl = New clsAppDataTable(objBinSearchArr, strNewTbl, objMain)

        ' - test if need unique table
        If blnUniqueTable = True Then
            ' Removes duplicates from the result table in place, which merges repeated matching
            ' rows from this table.
            clsNewTbl.m_subMakeUniqueTable()
        End If

        '   return results
        Return clsNewTbl
    End Function

End Class    ' public class clsAppDataTable
