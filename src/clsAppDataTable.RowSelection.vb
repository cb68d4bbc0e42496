' Finds and selects rows of this DataTable subclass in several ways: by primary key, by row
' position or page, in a sorted order, by an equality filter turned into DataTable.Select
' expression text, and by binary search over clsRowCompare objects. Most methods set a Boolean
' flag only as the last step of the Try. An early GoTo EXITPROC or a caught exception leaves the
' flag False, and the Finally then turns the result into Nothing, with the reason added to the
' clsMessageBox passed in. The one exception is that the paging overloads also return Nothing for
' a start row outside the rows. Sorted and searched results come from clsRowCompare arrays built
' over the whole table, and the DataRows are then copied out of them. The paging overloads slice
' either that sorted array or the plain Select() result. Filter text comes from
' m_strGetConditionFilter, which brackets column names, quotes string and date values, and joins
' the conditions with And.
Partial Public Class clsAppDataTable : Inherits DataTable

    ''' <summary>
    ''' Builds a UniqueConstraint over the named columns, then adds it to or removes it from the
    ''' table's Constraints depending on blnSetUnqKey. Every name is checked against Columns first,
    ''' so an unknown field is reported with the table name and False is returned before any
    ''' constraint is touched. ADO.NET checks the current data when a unique constraint is added, so
    ''' Add throws (and is logged below) if existing rows already repeat a value combination over
    ''' these columns.
    ''' </summary>
    Private Function m_blnCreateUniqueKey(ByVal strFields() As String, ByVal blnSetUnqKey As Boolean, ByVal objErrMsg As clsMessageBox) As Boolean
        'PARAMETER: objErrMsg
        Const THIS_PROC As String = "m_blnCreateUniqueKey()"
        Dim blnRetVal As Boolean = False
        Dim dcFlds() As DataColumn   'fields that will comprise the Sort Key
        Dim uniConstraint As UniqueConstraint     'Unique Condition to apply to filter the rows.
        Dim intCnt As Integer
        Dim Ex As Exception

        Try
            'get the field arrays from the table for the required fields.
            ReDim dcFlds(strFields.Length - 1)
            For intCnt = 0 To strFields.Length - 1
                If Not Me.Columns.Contains(strFields(intCnt)) Then
                    objErrMsg.m_addMsg("Field name error : Field(" & strFields(intCnt) & ") Table (" & Me.TableName & ")", THIS_PROC, THIS_PROC, CS_CLASS_NAME)
                    GoTo EXITPROC
                End If
                ' Columns keep the caller's order, so {"Dept","Id"} gives a constraint over Dept
                ' and then Id.
                dcFlds(intCnt) = Me.Columns(strFields(intCnt))
            Next

            'determine the search key.
            uniConstraint = New UniqueConstraint(dcFlds)
            If blnSetUnqKey Then
                Me.Constraints.Add(uniConstraint)
            Else
                Me.Constraints.Remove(uniConstraint)
            End If

            ' Reached only after the Add or Remove call returned without throwing.
            blnRetVal = True

        Catch Ex
            objErrMsg.m_addMsg("Exception : " & Ex.Message, THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
        End Try

EXITPROC:
        Return blnRetVal
    End Function

    '--------------------------------------------
    '   create a Unicode searck key for this table. can be used in binary search
    '   algorithm to quickly search for blocks of rows.
    '   search key is an array of data columns. the format of this array determines the query.
    Public Function m_blnCreateUniqueKey(ByVal objFieldArr As clsObjectArray, ByVal blnSetUnqKey As Boolean, ByVal objErrMsg As clsMessageBox) As Boolean
        '------------------------------------------------------------
        'PARAMETER: objErrMsg
        '------------------------------------------------------------
        Const THIS_PROC As String = "m_blnCreateUniqueKey()"
        Dim blnRetVal As Boolean = False
        Dim Ex As Exception

        Try

            ' Converts the clsObjectArray to a string array and delegates to the private overload,
            ' which checks the columns and logs its own errors. This method returns False whenever
            ' that overload does.
            If Not Me.m_blnCreateUniqueKey( _
                objFieldArr.getStrArray(""),
                blnSetUnqKey, _
                objErrMsg) Then GoTo EXITPROC

            blnRetVal = True
        Catch Ex
            objErrMsg.m_addMsg("Exception : " & Ex.Message, THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
        End Try

EXITPROC:
        Return blnRetVal
    End Function


    Public Function m_objGetDataRow_PrKey(ByVal objPrKeyValue As clsObjectArray, _
        ByVal objErrMsg As clsMessageBox) As DataRow
        ' Looks a row up with Rows.Find, which needs the table to already have a primary key and
        ' takes the values in key-column order. No key is set here. Returns Nothing when no row
        ' matches, or when Find throws, in which case the exception text goes to objErrMsg.
        Const THIS_PROC As String = "m_objGetDataRow_PrKey()"
        Dim blnRetVal As Boolean = False
        Dim drReturn As DataRow = Nothing

        Try

            ' Values pair with PrimaryKey columns by position; for example, a two-column key needs
            ' a two-element array such as {1001, 2}.
            drReturn = Me.Rows.Find(objPrKeyValue.getObjArray)


            blnRetVal = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, THIS_PROC, THIS_PROC, CS_CLASS_NAME)

        End Try

        Return drReturn
    End Function


    Public Function m_blnGetPrKeyRecord(ByVal objPrKeyField As clsObjectArray, _
        ByVal objPrKeyValue As clsObjectArray, _
        ByRef objDataRow As DataRow, _
        ByVal objErrMsg As clsMessageBox) As Boolean
        ' Calls m_blnSetPrimaryKey with True, runs Rows.Find into the ByRef objDataRow, then calls
        ' m_blnSetPrimaryKey with False in the Finally. Returns True once the lookup ran, even if
        ' no row matched, so callers must test objDataRow for Nothing as well as checking the
        ' return value.
        Const THIS_PROC As String = "m_blnGetPrKeyRecord()"
        Dim blnRetVal As Boolean = False

        Try
            ' Cleared first, so a failed lookup never leaves the caller's previous row in the
            ' ByRef argument.
            objDataRow = Nothing

            If Not Me.m_blnSetPrimaryKey(objPrKeyField, True, objErrMsg) Then GoTo EXITPROC


            objDataRow = Me.Rows.Find(objPrKeyValue.getObjArray)

            blnRetVal = True


        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, THIS_PROC, THIS_PROC, CS_CLASS_NAME)

        Finally
            ' A Finally runs on every exit from the Try, including the GoTo EXITPROC after a
            ' failed key set and any caught exception, so the False call is made on each path. Its
            ' result is ignored.
            Call m_blnSetPrimaryKey(objPrKeyField, False, objErrMsg)

        End Try
EXITPROC:
        Return blnRetVal
    End Function

    Private Function m_strSetBrackets_to_FieldName(ByVal strFld As String, ByVal objErrMsg As clsMessageBox) As String
        ' Wraps a column name in square brackets for a DataTable filter expression, which lets
        ' names with spaces or operator characters be used. Each bracket is added only if missing:
        ' "Qty" and "[Qty" both become "[Qty]", and "[Qty]" is unchanged.
        Const THIS_PROC As String = "m_strSetBrackets_to_FieldName()"
        Dim blnRetVal As Boolean = False
        Dim strRetVal As String = strFld
        Try
            ' A Nothing or empty name is logged and yields Nothing, because the GoTo out of the
            ' Try still runs the Finally with blnRetVal False.
            If IsNothing(strFld) Then
                objErrMsg.m_addMsg("Error : strFld is nothing.", THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
                GoTo EXITPROC
            End If

            If strFld.Length = 0 Then
                objErrMsg.m_addMsg("Error : strFld is zero length.", THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
                GoTo EXITPROC
            End If

            If Left(strFld, 1) <> "[" Then
                strRetVal = "[" & strRetVal
            End If

            If Right(strFld, 1) <> "]" Then
                strRetVal = strRetVal & "]"
            End If

            blnRetVal = True

        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, THIS_PROC, THIS_PROC, "clsAppDataTable.vb")

        Finally
            If Not blnRetVal Then strRetVal = Nothing
        End Try
EXITPROC:
        Return strRetVal
    End Function

    Private Function m_strSetBrackets_to_FieldName(ByVal strFlds() As String, ByVal objErrMsg As clsMessageBox) As String()
        ' Brackets each name in order with the single-name overload and stops at the first one
        ' that comes back Nothing.
        Const THIS_PROC As String = "m_strSetBrackets_to_FieldName()"
        Dim blnRetVal As Boolean = False
        Dim strRetVal() As String = Nothing
        Dim intCnt As Integer
        Try
            ReDim strRetVal(strFlds.Length - 1)
            For intCnt = 0 To strRetVal.Length - 1
                strRetVal(intCnt) = m_strSetBrackets_to_FieldName(strFlds(intCnt), objErrMsg)
                ' This early exit, or an exception such as one from a Nothing array, makes the
                ' Finally return Nothing rather than a partly filled array. An empty input array
                ' gives an empty array.
                If IsNothing(strRetVal(intCnt)) Then GoTo EXITPROC
            Next

            blnRetVal = True

        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, THIS_PROC, THIS_PROC, "clsAppDataTable.vb")

        Finally
            If Not blnRetVal Then strRetVal = Nothing
        End Try
EXITPROC:
        Return strRetVal
    End Function


    '   NOTE - if the fields are text type or datetime type, then value should include
    '       single quotes as delimiters !!! this has to be set before sending it to this function.
    '   error from invoking function.
    'blnSkipNullChecking - means that we will not check for NULL but only with a <> "" check (or 0 if Int/Numeric/Byte type)
    Private Function m_strGetConditionFilter(ByVal strCndField() As String, ByVal strCndValue() As String, _
        ByVal strAddWhereSQL As String, _
        ByVal blnSkipNull As Boolean, _
        ByVal objErrMsg As clsMessageBox) As String
        ' Builds DataTable.Select filter text from parallel field and value arrays: one equality
        ' or null test per field, joined by And, followed by strAddWhereSQL. String and DateTime
        ' values are quoted here. Trace: fields {Name, Qty} of types String and Int32, values
        ' {O'Brien, 5}, blnSkipNull False and no extra SQL give "     [Name] = 'O''Brien' " &
        ' vbCrLf & " And [Qty] = 5 " & vbCrLf.
        Const THIS_PROC As String = "m_strGetConditionFilter()"
        Dim blnRetVal As Boolean = False
        Dim strRetVal As String = Nothing
        Dim strTemp() As String
        'strValue is declared in prior versions as ByRef.
        ' I think it was passing gargbage....
        Dim strValue As String
        Dim strSQLTemp As String
        Dim intCnt As Integer
        Dim objFileSys As clsFileSystem

        'ARRAY---------------
        Dim typFldType() As System.Type
        Dim blnFirstConditionPassed As Boolean
        Dim typTemp As System.Type
        Dim Ex As Exception


        Try

            ' Starts as "", so a call with no conditions and no extra SQL returns "" rather than
            ' Nothing.
            strRetVal = ""
            '---------------------------------------------------
            'CONDITION FILTER
            ' get the conditions for the filter.
            If Not (IsNothing(strCndField) Or IsNothing(strCndValue)) Then
                ' Both arrays must be present and non-empty for any field condition to be built.
                ' Otherwise only strAddWhereSQL is used.
                If strCndField.Length > 0 And strCndValue.Length > 0 Then
                    For intCnt = 0 To strCndField.Length - 1
                        ' Every name is checked before any text is built, so one bad name anywhere
                        ' makes the whole filter Nothing through the Finally.
                        If Not Me.Columns.Contains(strCndField(intCnt)) Then
                            objErrMsg.m_addMsg("Field Name Error( " & strCndField(intCnt) & " ) Table Name (" & Me.TableName & ")", "", "", "")
                            GoTo EXITPROC
                        End If
                    Next

                    '01-16-08
                    strTemp = m_strSetBrackets_to_FieldName(strCndField, objErrMsg)
                    If IsNothing(strTemp) Then GoTo EXITPROC

                    ' Types are looked up from the unbracketed names and read by the same index as
                    ' the bracketed ones.
                    typFldType = Me.m_objGetDataType(strCndField)
                    objFileSys = New clsFileSystem

                    ' True until a condition has been written, so the first condition gets no
                    ' leading And.
                    blnFirstConditionPassed = True
                    For intCnt = 0 To strTemp.Length - 1
                        typTemp = typFldType(intCnt)

                        '01-13-08 skip binary data.
                        If typTemp Is System.Type.GetType("System.Byte[]") Then
                            Continue For
                        End If

                        strSQLTemp = ""
                        ' Values pair with fields by position. If there are fewer values than
                        ' fields, the indexing throws and the filter becomes Nothing.
                        strValue = strCndValue(intCnt)

                        If strValue <> "" Then
                            If typTemp Is System.Type.GetType("System.String") Or typTemp Is System.Type.GetType("System.DateTime") Then
                                '03-31-08
                                strValue = Replace(strValue, "'", "''")
                                strSQLTemp = strTemp(intCnt) & " = '" & strValue & "'"

                            Else
                                ' Other types go in unquoted, so the value text must already be a
                                ' valid literal for the column, such as 5 or 2.5.
                                strSQLTemp = strTemp(intCnt) & " = " & strValue

                            End If


                        Else
                            ' For an empty value, blnSkipNull True leaves the field out entirely.
                            ' With False, strings and dates also match blank text after TRIM,
                            ' giving "([Name] is NULL or TRIM([Name]) ='')", while other types get
                            ' only "[Qty] is NULL".
                            If Not blnSkipNull Then
                                If typTemp Is System.Type.GetType("System.String") Or typTemp Is System.Type.GetType("System.DateTime") Then
                                    strSQLTemp = "(" & strTemp(intCnt) & " is NULL or TRIM(" & strTemp(intCnt) & ") ='')"

                                Else
                                    strSQLTemp = strTemp(intCnt) & " is NULL"


                                End If
                            End If
                        End If


                        ' Fields that produced no text (binary columns, or blank values when nulls
                        ' are skipped) add nothing and no And.
                        If strSQLTemp.Length > 0 Then
                            If blnFirstConditionPassed Then
                                blnFirstConditionPassed = False
                                strRetVal = strRetVal & "     " & strSQLTemp & " " & vbCrLf

                            Else
                                strRetVal = strRetVal & " And " & strSQLTemp & " " & vbCrLf

                            End If
                        End If
                    Next

                End If
            End If

            'ADDITIONAL WHERE CLAUSE
            'ADDITIONAL WHERE CONDITION STRING.
            If Not IsNothing(strAddWhereSQL) Then
                ' The extra SQL is joined with only a space, so it must carry its own leading
                ' operator, such as "And [Qty] > 0". When no field condition was built, "1=1 " is
                ' put first so that operator still has a left side: "1=1 " & vbCrLf & " And [Qty]
                ' > 0 " & vbCrLf.
                If strAddWhereSQL.Length > 0 Then
                    If strRetVal.Length = 0 Then
                        strRetVal = "1=1 " & vbCrLf
                    End If

                    strRetVal = strRetVal & " " & strAddWhereSQL & " " & vbCrLf
                End If
            End If

            blnRetVal = True

        Catch Ex
            objErrMsg.m_addMsg("Exception : " & Ex.Message, THIS_PROC, THIS_PROC, "clsAppDataTable.vb")

        Finally
            ' Error paths return Nothing, which lets callers tell a failure apart from the "" of
            ' an empty filter.
            If Not blnRetVal Then strRetVal = Nothing
        End Try
EXITPROC:
        Return strRetVal
    End Function

    'take an array of field names and converts to indexes for fast access.
    Public Function m_intGetColumnIndex(ByVal objFldName As clsObjectArray) As Integer()
        '11-28-07
        Const THIS_PROC As String = "m_intGetColumnIndex(objFldName)"
        ' Maps field names to column positions without reporting errors.
        Dim blnRetVal As Boolean = False
        Dim intRetVal() As Integer = New Integer() {}
        Try

            ' A Nothing list counts as success and returns the empty array created above.
            If IsNothing(objFldName) Then
                blnRetVal = True
                GoTo EXITPROC
            End If

            ReDim intRetVal(objFldName.Length - 1)
            For intCnt As Integer = 0 To objFldName.Length - 1
                ' Columns.IndexOf returns -1 for a name not in the table, and this overload keeps
                ' that -1 in its slot instead of failing. With Id as the first column,
                ' {"Id","Nope"} gives {0, -1}, so callers must check each index.
                intRetVal(intCnt) = Me.Columns.IndexOf(objFldName.getStringAt(intCnt, ""))
            Next

            blnRetVal = True

        Catch ex As Exception

        Finally
            ' Exceptions leave no message here; the result is simply Nothing.
            If Not blnRetVal Then intRetVal = Nothing
        End Try
EXITPROC:
        Return intRetVal

    End Function

    'take an array of field names and converts to indexes for fast access.
    Public Function m_intGetColumnIndex(ByVal objFldName As clsObjectArray, ByVal objErrMsg As clsMessageBox) As Integer()
        '11-28-07
        Const THIS_PROC As String = "m_intGetColumnIndex(objFldName, objErrMsg)"
        Dim blnRetVal As Boolean = False
        Dim intRetVal() As Integer = New Integer() {}

        Try
            ' Unlike the overload above, a Nothing list is an error here and returns Nothing.
            If IsNothing(objFldName) Then
                objErrMsg.m_addMsg("Error : Param objFldName(Nothing)", THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
                GoTo EXITPROC
            End If

            ReDim intRetVal(objFldName.Length - 1)
            For intCnt As Integer = 0 To objFldName.Length - 1
                intRetVal(intCnt) = Me.Columns.IndexOf(objFldName.getStringAt(intCnt, ""))
                '01-19-07
                If intRetVal(intCnt) < 0 Then
                    objErrMsg.m_addMsg("Error : Param objFldName(" & objFldName.getStringAt(intCnt, "") & ")", THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
                    GoTo EXITPROC
                End If

            Next

            blnRetVal = True

        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
        Finally
            If Not blnRetVal Then intRetVal = Nothing
        End Try
EXITPROC:
        Return intRetVal

    End Function


    '01-14-08 same function as above.
    'take an array of field names and converts to indexes for fast access.
    Public Function m_objGetColumnIndex(ByVal objFldName As clsObjectArray, ByVal objErrMsg As clsMessageBox) As clsObjectArray
        '11-28-07
        Const THIS_PROC As String = "m_objGetColumnIndex(objFldName, objErrMsg)"
        Dim blnRetVal As Boolean = False
        Dim intTemp As Integer
        ' Same checks as the Integer() overload, but the indexes are appended in field order to a
        ' new clsObjectArray.
        Dim objRetVal As New clsObjectArray(50, 5)

        Try
            If IsNothing(objFldName) Then
                objErrMsg.m_addMsg("Error : Param objFldName(Nothing)", THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
                GoTo EXITPROC
            End If


            For intCnt As Integer = 0 To objFldName.Length - 1
                intTemp = Me.Columns.IndexOf(objFldName.getStringAt(intCnt, ""))
                '01-19-07
                If intTemp < 0 Then
                    objErrMsg.m_addMsg("Error : Param objFldName(" & objFldName.getStringAt(intCnt, "") & ")", THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
                    ' Leaving here runs the Finally with blnRetVal False, so the partly filled
                    ' array is discarded and Nothing is returned.
                    GoTo EXITPROC
                End If
                objRetVal.add(intTemp)

            Next

            blnRetVal = True

        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
        Finally
            If Not blnRetVal Then objRetVal = Nothing
        End Try
EXITPROC:
        Return objRetVal

    End Function

    'return datarow based on the index into the collection
    ' if invalid row # then return Nothing.
    Public Function m_objGetDataRow_by_RowIndex(ByVal objRowIndex As Object) As DataRow
        '12-23-07
        Const THIS_PROC As String = "m_objGetDataRows()"
        Dim blnRetVal As Boolean = False
        Dim intRowIndex As Integer
        Dim drRetVal As DataRow = Nothing
        Dim Ex As Exception
        Try
            ' getInteger gets -1 as its fallback. Any index outside 0 to Count - 1 returns
            ' Nothing: with 3 rows, indexes -1 and 3 give Nothing and 2 gives the last row.
            intRowIndex = clsCmnObject.getInteger(objRowIndex, -1)

            If intRowIndex < 0 Or intRowIndex > Me.Rows.Count - 1 Then
                GoTo EXITPROC
            End If

            drRetVal = Me.Rows(intRowIndex)

            blnRetVal = True

        Catch Ex
            ' Having no clsMessageBox, a failure here only yields Nothing.
            drRetVal = Nothing

        End Try

EXITPROC:
        Return drRetVal
    End Function

    'get the last row in the datatable.
    Public Function m_objGetDataRow_Last() As DataRow
        '01-23-08s
        If Me.Rows.Count > 0 Then
            ' An empty table returns Nothing.
            Return Me.Rows(Me.Rows.Count - 1)
        End If
        Return Nothing
    End Function

    '01-24-08 add row to table. this will create the new row. returns new datarow
    Public Function m_objAddDataRow_New() As DataRow
        ' InsertAt at position Count appends the row that NewRow built with column defaults, so
        ' the row read back at Count - 1 is that same row, now attached to the table. Column
        ' constraints are checked against those defaults when it is inserted, before the caller
        ' fills any values.
        Me.Rows.InsertAt(Me.NewRow(), Me.Rows.Count)
        Return Me.Rows(Me.Rows.Count - 1)
    End Function

    'array based condition filter.
    Public Function m_objGetDataRows(ByVal objCndFlds As clsObjectArray, ByVal objCndVals As clsObjectArray, _
        ByVal objErrMsg As clsMessageBox) As DataRow()
        '01-06-08
        Const THIS_PROC As String = "m_objGetDataRows(objCndFlds, objCndVals, objErrMsg)"
        Dim blnRetVal As Boolean = False
        Dim drRowCompare As clsAppDataTable.clsRowCompare
        Dim drRowCompare_this() As clsAppDataTable.clsRowCompare
        Dim drRowCompare_return() As clsAppDataTable.clsRowCompare
        Dim drCompareValue As DataRow
        Dim drRetVal() As DataRow = Nothing
        Dim Ex As Exception
        Dim intFind_Fr As Integer
        Dim intFind_To As Integer
        Dim intCnt As Integer
        Dim intCntJ As Integer

        ' Finds rows whose condition fields equal the given values by binary search rather than a
        ' filter expression. A clsRowCompare is built over a search row and matched against
        ' comparers for every table row over the same fields. The DataRows are then copied out of
        ' the matches.
        Try
            '-----------------------------------------------
            'do a search to find the ...compare row.
            drCompareValue = Me.NewRow
            ' The search row from NewRow is never added to the table. Setting each field converts
            ' the value to the column type, so a value that cannot be converted throws and is
            ' logged. Values pair with fields by position.
            For intCnt = 0 To objCndFlds.Length - 1
                drCompareValue(objCndFlds.getStringAt(intCnt, "")) = objCndVals.getAt(intCnt)
            Next

            '----------------------------------------------
            'create the Row object of where condition - Greater then lessthan
            drRowCompare = m_objCreateRowCompare(drCompareValue, objCndFlds, objErrMsg)
            If IsNothing(drRowCompare) Then
                objErrMsg.m_addMsg("Returned error", "Me.m_objCreateRowCompare(objDataRow, objCndFlds, objErrMsg)", THIS_PROC, "clsAppDataTable.vb")
                GoTo EXITPROC
            End If

            '------------------------------------------------------------------------
            'create the rowCompare objects for the entire datatable.
            drRowCompare_this = clsAppDataTable.clsRowCompare.m_objCreateRowCompareArray( _
                Me, objCndFlds, Nothing, Nothing, objErrMsg)
            If IsNothing(drRowCompare_this) Then
                objErrMsg.m_addMsg("Returned error", "clsAppDataTable.clsRowCompare.m_objCreateRowCompareArray(Me, objCndFlds, Nothing, Nothing, objErrMsg)", THIS_PROC, "clsAppDataTable.vb")
                GoTo EXITPROC
            End If

            '------------------------------------------------------------------------
            'now find the row(s) within the entire datatable that contain these values.
            drRowCompare_return = m_objBinarySearch(drRowCompare, drRowCompare_this, intFind_Fr, intFind_To, objErrMsg)

            '01-07-08
            If IsNothing(drRowCompare_return) Then
                objErrMsg.m_addMsg("Returned error", "clsAppDataTable.m_objBinarySearch(objRowCompare, objRowCompare_this, intFind_Fr, intFind_To, objErrMsg)", THIS_PROC, "clsAppDataTable.vb")
                GoTo EXITPROC
            End If

            ReDim drRetVal(drRowCompare_return.Length - 1)
            For intCntJ = 0 To drRowCompare_return.Length - 1
                drRetVal(intCntJ) = drRowCompare_return(intCntJ).getDataRow
            Next


            blnRetVal = True

        Catch Ex
            objErrMsg.m_addMsg("Exception : " & Ex.Message, THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
        Finally
            If Not blnRetVal Then drRetVal = Nothing
        End Try
EXITPROC:
        Return drRetVal

    End Function

    'get all the rows in th etable
    Public Function m_objGetDataRows() As DataRow()
        '01-13-08s
        Return Me.Select()
    End Function

    'get all the rows in th etable
    Public Function m_objGetDataRows(ByVal objErrMsg As clsMessageBox) As DataRow()
        '11-26-07
        Const THIS_PROC As String = "m_objGetDataRows()"
        Dim blnRetVal As Boolean = False
        Dim drRetVal() As DataRow = Nothing
        Dim Ex As Exception

        Try

            ' Select() with no arguments returns the current rows and leaves out rows marked
            ' Deleted, which Rows still holds until AcceptChanges.
            drRetVal = Me.Select()

            blnRetVal = True
            ' The GoTo leaves through the Finally with blnRetVal already True, so the array is
            ' kept.
            GoTo EXITPROC

        Catch Ex
            objErrMsg.m_addMsg("Exception : " & Ex.Message, THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
        Finally
            If Not blnRetVal Then drRetVal = Nothing
        End Try
EXITPROC:
        Return drRetVal

    End Function

    'get all the rows in th etable
    Public Function m_objGetDataRows(ByVal objFldKeys As clsObjectArray, ByVal objSortAscend As clsObjectArray, _
        ByVal objNullLowest As clsObjectArray, _
        ByVal objErrMsg As clsMessageBox) As DataRow()
        '---------------------------------------------------------------
        'PARAMETERS:
        '   objFldKeys - these are the fields on which we will do a sort.
        '   objSortAscend is clsObjectArray of True/False values indicating if the sort is Ascending. the element
        '       objects come from form = clsSpreadSheet.enumSortOrder
        '   objNullLowest = is clsObjectArray of True False values indicating whether to consider NULL values
        '       less than (true) or greater than (false) when doing a comparison - sorting.
        'all of these arrays have correspond to objFldKeys.
        '---------------------------------------------------------------
        Const THIS_PROC As String = "m_objGetDataRows(objFldKeys, objSortAscend, objNullLowest)"
        Dim blnRetVal As Boolean = False
        Dim drRetVal() As DataRow = Nothing
        Dim intCnt As Integer
        Dim drRowCompare() As clsAppDataTable.clsRowCompare
        Dim Ex As Exception


        Try

            ' Validation comes before any sorting. The keys must be present and non-empty, each
            ' optional array must be Nothing or the same length as the keys, and every key must be
            ' a column of this table.
            If IsNothing(objFldKeys) Then
                objErrMsg.m_addMsg("Parameter error : Nothing (objFldKeys)", THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
                GoTo EXITPROC
            End If

            If objFldKeys.Length = 0 Then
                objErrMsg.m_addMsg("Parameter error : Empty (objFldKeys)", THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
                GoTo EXITPROC
            End If

            If Not IsNothing(objSortAscend) Then
                If objSortAscend.Length <> objFldKeys.Length Then
                    objErrMsg.m_addMsg("Parameter error : Length (objFldKeys[" & objFldKeys.Length & "] <> objSortAscend[" & objSortAscend.Length & "])", THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
                    GoTo EXITPROC
                End If
            End If

            If Not IsNothing(objNullLowest) Then
                If objNullLowest.Length <> objFldKeys.Length Then
                    objErrMsg.m_addMsg("Parameter error : Length (objFldKeys[" & objFldKeys.Length & "] <> objNullLowest[" & objNullLowest.Length & "])", THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
                    GoTo EXITPROC
                End If
            End If

            'check that each field in the key array exists in the table.
            For intCnt = 0 To objFldKeys.Length - 1
                If Not Me.Columns.Contains(objFldKeys.getStringAt(intCnt, "")) Then
                    objErrMsg.m_addMsg("Parameter error : Field Name (" & objFldKeys.getStringAt(intCnt, "") & ") Table (" & Me.TableName & ")", THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
                    GoTo EXITPROC
                End If
            Next

            ' Nothing sort-direction or null-order arrays are passed straight through. The order
            ' of the comparers returned is the order of the rows in the result.
            drRowCompare = clsAppDataTable.clsRowCompare.m_objCreateRowCompareArray( _
                Me, objFldKeys, objSortAscend, objNullLowest, objErrMsg)
            If IsNothing(drRowCompare) Then
                objErrMsg.m_addMsg("Returned error", "clsRowCompare.m_objCreateRowCompareArray()", THIS_PROC, "clsAppDataTable.vb")
                GoTo EXITPROC
            End If

            ReDim drRetVal(drRowCompare.Length - 1)
            For intCnt = 0 To drRowCompare.Length - 1
                ' Only the DataRows are copied out, so the caller gets the table's own rows rather
                ' than copies.
                drRetVal(intCnt) = drRowCompare(intCnt).getDataRow
            Next

            blnRetVal = True

        Catch Ex
            objErrMsg.m_addMsg("Exception : " & Ex.Message, THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
        Finally
            If Not blnRetVal Then drRetVal = Nothing
        End Try
EXITPROC:
        Return drRetVal

    End Function


    '01-13-08 rows within a certain index.
    'start row is 0 based.
    'just apply a filter on the collection, columns are not checked if they exist.
    Public Function m_objGetDataRows(ByVal intStartRow As Integer, ByVal intRowCount As Integer, ByVal objErrMsg As clsMessageBox) As DataRow()
        '11-26-07
        Const THIS_PROC As String = "m_objGetDataRows(intStartRow, intRowCount, objErrMsg)"
        Dim blnRetVal As Boolean = False
        Dim drRetVal() As DataRow = Nothing
        Dim dtRows As DataRowCollection
        Dim intCnt As Integer
        Dim Ex As Exception

        Try

            ' Rows is read directly, so unlike the Select-based overloads, rows marked Deleted are
            ' included in the page.
            dtRows = Me.Rows

            ' An empty table gives an empty array. In a non-empty table, a start outside 0 to
            ' Count - 1 leaves drRetVal Nothing while still counting as success, so the caller
            ' gets Nothing with no message.
            If dtRows.Count > 0 Then
                If (0 <= intStartRow And intStartRow < dtRows.Count) Then
                    ' The count is clipped to the rows left: with 10 rows, start 8 and count 5
                    ' give Min(5, 2) = 2 rows, indexes 8 and 9. A count of 0 gives an empty array.
                    intRowCount = Math.Min(intRowCount, dtRows.Count - intStartRow)

                    ReDim drRetVal(intRowCount - 1)
                    For intCnt = 0 To intRowCount - 1
                        drRetVal(intCnt) = dtRows(intCnt + intStartRow)
                    Next
                End If

            Else
                ReDim drRetVal(-1)

            End If

            blnRetVal = True

        Catch Ex
            objErrMsg.m_addMsg("Exception : " & Ex.Message, THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
        Finally
            If Not blnRetVal Then drRetVal = Nothing
        End Try
EXITPROC:
        Return drRetVal

    End Function

    '-------------------------------------------------------
    '01-13-08 in addition to the row rowindex filters, also apply another level where condition
    'that conforms to the field sort keys.
    Public Function m_objGetDataRows(ByVal intStartRow As Integer, ByVal intRowCount As Integer, _
        ByVal objFldKeys As clsObjectArray, _
        ByVal objSortAscend As clsObjectArray, _
        ByVal objNullLowest As clsObjectArray, _
        ByVal objErrMsg As clsMessageBox) As DataRow()
        '11-26-07
        Const THIS_PROC As String = "m_objGetDataRows(intStartRow, intRowCount, objFldKeys, objSortAscend, objNullLowest)"
        Dim blnRetVal As Boolean = False
        Dim drWork() As DataRow
        Dim drRetVal() As DataRow = Nothing
        Dim intCnt As Integer
        Dim Ex As Exception
        Dim blnEnableSortKey As Boolean

        Try
            blnEnableSortKey = False
            If Not IsNothing(objFldKeys) Then
                If objFldKeys.Length > 0 Then
                    blnEnableSortKey = True
                End If
            End If

            ' Keys given means the page is cut from the sorted rows; otherwise it is cut from
            ' Select(), which leaves out deleted rows. Either way, the row indexes refer to that
            ' work array, not to Rows.
            If blnEnableSortKey Then
                drWork = Me.m_objGetDataRows( _
                    objFldKeys, objSortAscend, objNullLowest, _
                    objErrMsg)

                If IsNothing(drWork) Then
                    objErrMsg.m_addMsg("Returned error", "Me.m_objGetDataRows(objFldKeys, objSortAscend, objNullLowest)", THIS_PROC, "clsAppDataTable.vb")
                    GoTo EXITPROC
                End If

            Else
                drWork = Me.m_objGetDataRows( _
                    objErrMsg)

                If IsNothing(drWork) Then
                    'deallocate and exit.
                    objErrMsg.m_addMsg("Returned error", "Me.m_objGetDataRows()", THIS_PROC, "clsAppDataTable.vb")
                    GoTo EXITPROC
                End If
            End If


            If drWork.Length > 0 Then
                If (0 <= intStartRow And intStartRow < drWork.Length) Then
                    ' Same clipping as the unsorted overload: start 0 with count 100 over 40 rows
                    ' yields all 40, and a start past the end returns Nothing even though the call
                    ' succeeded.
                    intRowCount = Math.Min(intRowCount, drWork.Length - intStartRow)

                    ReDim drRetVal(intRowCount - 1)
                    For intCnt = 0 To intRowCount - 1
                        drRetVal(intCnt) = drWork(intCnt + intStartRow)
                    Next
                End If

            Else
                ReDim drRetVal(-1)

            End If

            blnRetVal = True

        Catch Ex
            objErrMsg.m_addMsg("Exception : " & Ex.Message, THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
        Finally
            If Not blnRetVal Then drRetVal = Nothing
        End Try
EXITPROC:
        Return drRetVal

    End Function


    'create and object array filter based condition filter.
    Public Function m_objGetDataRows(ByVal objCndFlds As clsObjectArray, ByVal objCndVals As clsObjectArray, _
        ByVal strAddWhereSQL As String, _
        ByVal blnSkipNull As Boolean, _
        ByVal objErrMsg As clsMessageBox) As DataRow()
        '11-26-07
        Const THIS_PROC As String = "m_objGetDataRows()"
        Dim blnRetVal As Boolean = False
        Dim strFilter As String
        Dim strCndFlds() As String
        Dim strCndVals() As String
        Dim drRetVal() As DataRow = Nothing
        Dim Ex As Exception

        Try
            ' Calling getStrArray on a Nothing objCndFlds or objCndVals throws and is logged, so
            ' absent conditions must be passed as empty arrays.
            strCndFlds = objCndFlds.getStrArray("")
            strCndVals = objCndVals.getStrArray("")
            strFilter = m_strGetConditionFilter( _
                strCndFlds, strCndVals, _
                strAddWhereSQL, blnSkipNull, _
                objErrMsg)

            If IsNothing(strFilter) Then
                objErrMsg.m_addMsg("Returned error", "Me.m_strGetConditionFilter()", THIS_PROC, "clsAppDataTable.vb")
                GoTo EXITPROC
            End If

            ' The built filter goes to the overload that takes a filter string. A Nothing from it
            ' is failure; otherwise its rows are returned as given.
            drRetVal = Me.m_objGetDataRows(strFilter, objErrMsg)

            If IsNothing(drRetVal) Then GoTo EXITPROC


            blnRetVal = True
        Catch Ex
            objErrMsg.m_addMsg("Exception : " & Ex.Message, THIS_PROC, THIS_PROC, "clsAppDataTable.vb")
        Finally
            If Not blnRetVal Then drRetVal = Nothing
        End Try
EXITPROC:
        Return drRetVal

    End Function


End Class
