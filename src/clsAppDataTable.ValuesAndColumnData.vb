' Reads and writes cells of the current row held in m_curr_row, and extracts whole columns as
' typed arrays, on top of the DataTable this class inherits. The per-cell getters take a column
' ordinal or a column name and go through getObject. They then convert the value with clsCmnObject
' helpers or a fixed-decimal format, falling back to a caller-supplied default. The _curr_row
' names forward to the plain methods. The _first_row variants call read_first whenever
' m_ReadRowIndex is not 0 before reading. The column helpers check Columns.Contains first, then
' either report a missing column through a ByRef message with a Nothing result or quietly return
' an empty array. getConditionFilter turns parallel field and value arrays into an And-joined
' filter expression.
Partial Public Class clsAppDataTable
    Inherits System.Data.DataTable



    ''' <summary>
    ''' Builds a filter expression from parallel arrays, one term per field, joined with And and
    ''' ending each term with a newline. It returns "" when a field is unknown. It also returns ""
    ''' or a partial string when an exception is raised. On failure, strErrMsg is changed only if
    ''' the caller passed a non-Nothing value.
    ''' </summary>
    Function getConditionFilter(ByVal strCndField() As String, _
                              ByVal strCndValue() As String, _
                              Optional ByRef strErrMsg As String = Nothing) As String

        Dim blnReturn As Boolean = False
        getConditionFilter = ""
        Try
            ' Empty arrays yield the always-true "  1=1". blnReturn is set first, so the Finally
            ' block adds no prefix to the message. A Nothing array fails at .Length and goes to
            ' the Catch.
            If strCndField.Length = 0 Or strCndValue.Length = 0 Then
                getConditionFilter = "  1=1" & vbNewLine
                blnReturn = True
                Exit Function
            End If

            Dim ii As Integer
            For ii = 0 To strCndField.Length - 1
                ' Every field is validated before any term is built, so one unknown name yields ""
                ' rather than a partial filter. The Finally block then prefixes the method name to
                ' the message.
                If Columns.Contains(strCndField(ii)) = False Then
                    If IsNothing(strErrMsg) = False Then
                        strErrMsg = "Table(" & TableName & ") has not such a field(" & strCndField(ii) & ")"
                    End If
                    Exit Function
                End If
            Next

            Dim strCndFieldAddBrackets() As String, strValue As String
            Dim strFilter As String
            strCndFieldAddBrackets = addBrackets_to_FieldName(strCndField)

            Dim arrDataType() As Type
            ' arrDataType is indexed in step with strCndField, so arrDataType(ii) is the type of
            ' the field named at position ii.
            arrDataType = m_objGetDataType(strCndField)

            Dim objFileSys As New clsFileSystem

            Dim typeDataType As Type
            getConditionFilter = ""
            Dim blnFirst As Boolean = True
            For ii = 0 To strCndFieldAddBrackets.Length - 1
                typeDataType = arrDataType(ii)
                ' Binary columns produce no term. If every field is Byte[], the result is "".
                If typeDataType Is System.Type.GetType("System.Byte[]") Then GoTo nxt_ii

                ' Values are read by the field's position. A value array shorter than the field
                ' array raises an exception partway through, and the terms already appended stay
                ' in the returned string.
                strValue = strCndValue(ii)
                If strValue <> "" Then
                    ' String and DateTime values are quoted, with embedded quotes doubled. For
                    ' example, Name = "O'Neil" becomes the bracketed Name followed by = 'O''Neil'.
                    ' A Double value "3.5" is appended unquoted as = 3.5.
                    If typeDataType Is System.Type.GetType("System.String") Or typeDataType Is System.Type.GetType("System.DateTime") Then
                        strValue = Replace(strValue, "'", "''")
                        strFilter = strCndFieldAddBrackets(ii) & " = '" & strValue & "'"
                    Else
                        strFilter = strCndFieldAddBrackets(ii) & " = " & strValue
                    End If
                Else
                    ' An empty value means "no value". For text and date columns this matches both
                    ' NULL and blank-after-TRIM cells; other types match only NULL.
                    If typeDataType Is System.Type.GetType("System.String") Or typeDataType Is System.Type.GetType("System.DateTime") Then
                        strFilter = "(" & strCndFieldAddBrackets(ii) & " is NULL or TRIM(" & strCndFieldAddBrackets(ii) & ") ='')"
                    Else
                        strFilter = strCndFieldAddBrackets(ii) & " is NULL"
                    End If
                End If
                ' blnFirst places the seven-space indent before the first emitted term and " And "
                ' before the rest. This holds even when leading Byte[] fields were skipped. For
                ' example, two terms give "       A = 1 \n And B is NULL \n".
                If blnFirst = True Then
                    getConditionFilter = getConditionFilter & "       " & strFilter & " " & vbNewLine
                    blnFirst = False
                Else
                    getConditionFilter = getConditionFilter & " And " & strFilter & " " & vbNewLine
                End If
nxt_ii:
            Next

            blnReturn = True
        Catch ex As Exception
            ' The exception text is stored only when the caller supplied a non-Nothing strErrMsg.
            ' Otherwise the failure shows only in the returned value.
            If IsNothing(strErrMsg) = False Then
                strErrMsg = ex.Message
            End If
        Finally
            If blnReturn = False Then
                strErrMsg = "clsAppDataTable : getConditionFilter() : " & strErrMsg
            End If
        End Try

    End Function

    ''' <summary>
    ''' Adapter for clsObjectArray inputs. It converts both arguments with getStrArray("") and
    ''' delegates to the string-array overload.
    ''' </summary>
    Function getConditionFilter(ByVal objCndField As clsObjectArray, _
                              ByVal objCndValue As clsObjectArray) As String
        Dim strCndField() As String
        Dim strCndValue() As String
        ' If either argument is Nothing, both become empty arrays, so the result is "  1=1", which
        ' matches every row.
        If IsNothing(objCndField) Or IsNothing(objCndValue) Then
            ReDim strCndField(-1)
            ReDim strCndValue(-1)
        Else
            strCndField = objCndField.getStrArray("")
            strCndValue = objCndValue.getStrArray("")
        End If

        ' No message variable is passed, so an unknown field comes back as "" with no error text
        ' for the caller.
        Return getConditionFilter(strCndField, strCndValue)
    End Function


    ''' <summary>
    ''' Returns the raw cell of the current row by ordinal, DBNull included. It returns Nothing when
    ''' iCol is outside 0..Columns.Count-1 or there is no current row.
    ''' </summary>
    Function getObject(ByVal iCol As Integer, _
                                        Optional ByVal blnDispErr As Boolean = False) As Object

        getObject = Nothing
        If iCol >= 0 And iCol <= Columns.Count - 1 Then
            If IsNothing(m_curr_row) = False Then
                getObject = m_curr_row(iCol)
            End If
        Else
        End If

    End Function

    ''' <summary>
    ''' Same result as getObject by ordinal; the name only states which row is read.
    ''' </summary>
    Function getObject_curr_row(ByVal iCol As Integer, _
                        Optional ByVal blnDispErr As Boolean = False) As Object

        Return getObject(iCol, blnDispErr)
    End Function

    ''' <summary>
    ''' Unlike the ordinal overload, this maps DBNull to Nothing, so converters called with its
    ''' result never see DBNull. An unknown name or a missing current row also gives Nothing.
    ''' </summary>
    Function getObject(ByVal sCol As String, Optional ByVal blnDispErr As Boolean = False) As Object
        getObject = Nothing
        If Columns.Contains(sCol) Then
            If IsNothing(m_curr_row) = False Then
                If IsDBNull(m_curr_row(sCol)) = False Then
                    getObject = m_curr_row(sCol)
                End If
            End If
        Else
        End If
    End Function

    Function getObject_curr_row(ByVal sCol As String, _
                            Optional ByVal blnDispErr As Boolean = False) As Object

        Return getObject(sCol, blnDispErr)
    End Function


    ''' <summary>
    ''' If m_ReadRowIndex is not 0, read_first is called before the cell is read through m_curr_row.
    ''' The value therefore comes from whichever row read_first leaves current. Later _curr_row
    ''' calls read that same row.
    ''' </summary>
    Function getObject_first_row(ByVal iCol As Integer, _
                                 Optional ByVal blnDispErr As Boolean = False) As Object
        If m_ReadRowIndex <> 0 Then read_first()
        Return getObject(iCol, blnDispErr)
    End Function

    Function getObject_first_row(ByVal sCol As String, _
                                 Optional ByVal blnDispErr As Boolean = False) As Object
        If m_ReadRowIndex <> 0 Then read_first()
        Return getObject(sCol, blnDispErr)
    End Function

    ''' <summary>
    ''' Writes into the current row by ordinal. An out-of-range index or a missing current row is
    ''' ignored without notice. A value the column cannot hold raises the DataRow's exception, which
    ''' is not caught here.
    ''' </summary>
    Sub setObject_curr_row(ByVal iCol As Integer, _
                           ByVal oVal As Object, _
                           Optional ByVal blnDispErr As Boolean = False)
        If iCol >= 0 And iCol <= Columns.Count - 1 Then
            If IsNothing(m_curr_row) = False Then
                m_curr_row(iCol) = oVal
            End If
        Else
        End If
    End Sub

    ''' <summary>
    ''' Name-based write with the same rules: an unknown column or no current row does nothing.
    ''' </summary>
    Sub setObject_curr_row(ByVal sCol As String, _
                           ByVal oVal As Object, _
                           Optional ByVal blnDispErr As Boolean = False)
        If Columns.Contains(sCol) Then
            If IsNothing(m_curr_row) = False Then
                m_curr_row(sCol) = oVal
            End If
        Else
        End If
    End Sub

    ''' <summary>
    ''' Behaves the same as setObject_curr_row by ordinal.
    ''' </summary>
    Sub setObject(ByVal iCol As Integer, _
                   ByVal oVal As Object, _
                   Optional ByVal blnDispErr As Boolean = False)
        If iCol >= 0 And iCol <= Columns.Count - 1 Then
            If IsNothing(m_curr_row) = False Then
                m_curr_row(iCol) = oVal
            End If
        Else
        End If
    End Sub

    ''' <summary>
    ''' Behaves the same as setObject_curr_row by name.
    ''' </summary>
    Sub setObject(ByVal sCol As String, _
                    ByVal oVal As Object, _
                    Optional ByVal blnDispErr As Boolean = False)
        If Columns.Contains(sCol) Then
            If IsNothing(m_curr_row) = False Then
                m_curr_row(sCol) = oVal
            End If
        Else
        End If
    End Sub

    Function getString(ByVal iCol As Integer, _
                        Optional ByVal blnDispErr As Boolean = False, _
                        Optional ByVal sDef As String = "", _
                        Optional ByVal intDecimal As Integer = 0) As String

        Dim oVal As Object = getObject(iCol, blnDispErr)
        ' The decimal format applies only to the three numeric column types. Columns(iCol) is
        ' evaluated only when intDecimal is above 0, so with 0 an out-of-range index gives sDef,
        ' as getObject tolerates it.
        If intDecimal > 0 AndAlso (Columns(iCol).DataType Is DataType_double() Or Columns(iCol).DataType Is DataType_integer() Or Columns(iCol).DataType Is DataType_smallint()) Then
            Dim strFormat As String
            ' One zero per decimal place. For example, intDecimal = 2 gives "#0.00", so 3.14159
            ' formats as "3.14", 5 as "5.00" and 0.5 as "0.50".
            strFormat = "#0." & StrDup(intDecimal, "0")
            ' getObject by ordinal passes DBNull through, so null numeric cells return sDef here.
            If IsDBNull(oVal) Then
                Return sDef
            Else
                Return Format(oVal, strFormat)
            End If
        Else
            ' Non-numeric columns, intDecimal of 0 or less, and out-of-range indexes all take this
            ' path to clsCmnObject.m_strGetString with sDef.
            Return clsCmnObject.m_strGetString(oVal, sDef)
        End If
    End Function

    Function getString_curr_row(ByVal iCol As Integer, _
                                Optional ByVal blnDispErr As Boolean = False, _
                                Optional ByVal sDef As String = "", _
                                Optional ByVal intDecimal As Integer = 0) As String

        Return getString(iCol, blnDispErr, sDef, intDecimal)

    End Function

    Function getString(ByVal sCol As String, _
                        Optional ByVal blnDispErr As Boolean = False, _
                        Optional ByVal sDef As String = "", _
                        Optional ByVal intDecimal As Integer = 0) As String

        Dim oVal As Object = getObject(sCol, blnDispErr)
        ' Columns(sCol) is evaluated only when intDecimal is above 0, so an unknown sCol then gives
        ' sDef, as getObject does.
        If intDecimal > 0 AndAlso (Columns(sCol).DataType Is DataType_double() Or Columns(sCol).DataType Is DataType_integer() Or Columns(sCol).DataType Is DataType_smallint()) Then
            Dim strFormat As String
            strFormat = "#0." & StrDup(intDecimal, "0")
            ' getObject by name has already turned DBNull into Nothing, so this test does not
            ' catch null cells. They reach Format as Nothing.
            If IsDBNull(oVal) Then
                Return sDef
            Else
                Return Format(oVal, strFormat)
            End If
        Else
            Return clsCmnObject.m_strGetString(oVal, sDef)
        End If
    End Function

    Function getString_curr_row(ByVal sCol As String, _
                        Optional ByVal blnDispErr As Boolean = False, _
                        Optional ByVal sDef As String = "", _
                        Optional ByVal intDecimal As Integer = 0) As String

        Return getString(sCol, blnDispErr, sDef, intDecimal)
    End Function

    ''' <summary>
    ''' Reads several columns of the current row at once as unformatted strings, with intDecimal
    ''' fixed at 0. The result has one entry per requested name, in the same order.
    ''' </summary>
    Function getString_curr_row(ByVal sColArr() As String, _
                       Optional ByVal blnDispErr As Boolean = False, _
                       Optional ByVal sDef As String = "") As String()

        ' The array is sized before the Try, so a Nothing sColArr raises NullReferenceException to
        ' the caller.
        Dim sValue(sColArr.Length - 1) As String
        Try
            Dim ii As Integer
            For ii = 0 To sColArr.Length - 1
                ' An exception ends the loop silently. Entries from that position onward stay
                ' Nothing.
                sValue(ii) = getString_curr_row(sColArr(ii), blnDispErr, sDef, 0)
            Next
        Catch ex As Exception
        End Try

        Return sValue
    End Function

    Function getDouble(ByVal iCol As Integer, _
                        Optional ByVal blnDispErr As Boolean = False, _
                        Optional ByVal dDef As Double = 0) As Double

        ' Conversion and the fallback to dDef are left to clsCmnObject.getDouble. Its input is
        ' Nothing for a missing current row or an out-of-range index, and DBNull for a null cell.
        Return clsCmnObject.getDouble(getObject(iCol, blnDispErr), dDef)

    End Function

    Function getDouble_curr_row(ByVal iCol As Integer, _
                        Optional ByVal blnDispErr As Boolean = False, _
                        Optional ByVal dDef As Double = 0) As Double
        Return getDouble(iCol, blnDispErr, dDef)
    End Function

    Function getDouble(ByVal sCol As String, _
                            Optional ByVal blnDispErr As Boolean = False, _
                            Optional ByVal dDef As Double = 0) As Double
        ' Through getObject by name, null cells arrive as Nothing, not DBNull.
        Return clsCmnObject.getDouble(getObject(sCol, blnDispErr), dDef)
    End Function

    Function getDouble_curr_row(ByVal sCol As String, _
                        Optional ByVal blnDispErr As Boolean = False, _
                        Optional ByVal dDef As Double = 0) As Double
        Return getDouble(sCol, blnDispErr, dDef)
    End Function

    Function getDouble_first_row(ByVal iCol As Integer, _
                         Optional ByVal blnDispErr As Boolean = False, _
                         Optional ByVal dDef As Double = 0) As Double
        ' May move the current row via read_first, as getObject_first_row does, before converting.
        Return clsCmnObject.getDouble(getObject_first_row(iCol, blnDispErr), dDef)
    End Function

    Function getDouble_first_row(ByVal sCol As String, _
                                                Optional ByVal blnDispErr As Boolean = False, _
                                                Optional ByVal dDef As Double = 0) As Double
        Return clsCmnObject.getDouble(getObject_first_row(sCol, blnDispErr), dDef)
    End Function

    Function getInteger(ByVal iCol As Integer, _
                          Optional ByVal blnDispErr As Boolean = False, _
                          Optional ByVal iDef As Integer = 0) As Integer

        ' Same pattern as getDouble, with clsCmnObject.getInteger and iDef as the fallback.
        Return clsCmnObject.getInteger(getObject(iCol, blnDispErr), iDef)

    End Function

    Function getInteger_curr_row(ByVal iCol As Integer, _
                          Optional ByVal blnDispErr As Boolean = False, _
                          Optional ByVal iDef As Integer = 0) As Integer
        Return getInteger(iCol, blnDispErr, iDef)
    End Function

    Function getInteger(ByVal sCol As String, _
                          Optional ByVal blnDispErr As Boolean = False, _
                          Optional ByVal iDef As Integer = 0) As Integer

        Return clsCmnObject.getInteger(getObject(sCol, blnDispErr), iDef)

    End Function

    Function getInteger_curr_row(ByVal sCol As String, _
                          Optional ByVal blnDispErr As Boolean = False, _
                          Optional ByVal iDef As Integer = 0) As Integer
        Return getInteger(sCol, blnDispErr, iDef)
    End Function

    Function getInteger_first_row(ByVal iCol As Integer, _
                          Optional ByVal blnDispErr As Boolean = False, _
                          Optional ByVal iDef As Integer = 0) As Integer

        ' Repositions through getObject_first_row, then converts with clsCmnObject.getInteger and
        ' iDef.
        Return clsCmnObject.getInteger(getObject_first_row(iCol, blnDispErr), iDef)

    End Function

    Function getInteger_first_row(ByVal sCol As String, _
                                    Optional ByVal blnDispErr As Boolean = False, _
                                    Optional ByVal iDef As Integer = 0) As Integer

        Return clsCmnObject.getInteger(getObject_first_row(sCol, blnDispErr), iDef)

    End Function

    Function getString_first_row(ByVal iCol As Integer, _
                        Optional ByVal blnDispErr As Boolean = False, _
                        Optional ByVal sDef As String = "", _
                        Optional ByVal intDecimal As Integer = 0) As String

        Dim oVal As Object = getObject_first_row(iCol, blnDispErr)
        ' This uses And, not AndAlso. Columns(iCol) is evaluated even when intDecimal is 0, so an
        ' index outside the columns throws here instead of returning sDef as getString does.
        If intDecimal > 0 And (Columns(iCol).DataType Is DataType_double() Or Columns(iCol).DataType Is DataType_integer() Or Columns(iCol).DataType Is DataType_smallint()) Then
            Dim strFormat As String
            strFormat = "#0." & StrDup(intDecimal, "0")
            If IsDBNull(oVal) Then
                Return sDef
            Else
                Return Format(oVal, strFormat)
            End If
        Else
            Return clsCmnObject.m_strGetString(oVal, sDef)
        End If
    End Function

    Function getString_first_row(ByVal sCol As String, _
                Optional ByVal blnDispErr As Boolean = False, _
                Optional ByVal sDef As String = "", _
                Optional ByVal intDecimal As Integer = 0) As String

        Dim oVal As Object = getObject_first_row(sCol, blnDispErr)
        ' Columns(sCol) yields Nothing for an unknown name. Because And evaluates both sides,
        ' .DataType then throws even when intDecimal is 0.
        If intDecimal > 0 And (Columns(sCol).DataType Is DataType_double() Or Columns(sCol).DataType Is DataType_integer() Or Columns(sCol).DataType Is DataType_smallint()) Then
            Dim strFormat As String
            strFormat = "#0." & StrDup(intDecimal, "0")
            If IsDBNull(oVal) Then
                Return sDef
            Else
                Return Format(oVal, strFormat)
            End If
        Else
            Return clsCmnObject.m_strGetString(oVal, sDef)
        End If
    End Function


    ''' <summary>
    ''' Single-name check. A name the collection cannot look up leaves the result False.
    ''' </summary>
    Function blnColumnExist(ByVal strColumnName As String) As Boolean
        blnColumnExist = False
        Try
            If Columns.Contains(strColumnName) = True Then
                blnColumnExist = True
                Exit Function
            End If

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when every name is present; an empty array gives True. A Nothing array
    ''' throws inside the Try, the exception is swallowed, and the preset True is returned.
    ''' </summary>
    Function blnColumnExist(ByVal strColumnNameArr() As String) As Boolean
        Dim ii As Integer
        blnColumnExist = True
        Try
            For ii = 0 To strColumnNameArr.Length - 1
                If Columns.Contains(strColumnNameArr(ii)) = False Then
                    blnColumnExist = False
                End If
            Next
            Exit Function

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Returns the column's zero-based ordinal, or -1 when the name is not in Columns.
    ''' </summary>
    Function intGetColumnNo(ByVal strColumnName As String) As Integer
        intGetColumnNo = -1
        Try
            If Columns.Contains(strColumnName) = True Then
                intGetColumnNo = Columns.Item(strColumnName).Ordinal
                Exit Function
            End If

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Names are listed in ordinal order. A table without columns gives a zero-length array, not
    ''' Nothing.
    ''' </summary>
    Function getColumnNames() As String()
        Dim strReturn(-1) As String
        If Columns.Count > 0 Then
            ReDim strReturn(Columns.Count - 1)
            Dim ii As Integer
            For ii = 0 To Columns.Count - 1
                strReturn(ii) = Columns(ii).ColumnName
            Next
        End If
        getColumnNames = strReturn
    End Function

    ''' <summary>
    ''' The array is sized for all columns, filled only with names whose type is not
    ''' DataType_BLOB(), then trimmed to intCnt.
    ''' </summary>
    Function getColumnNames_except_BLOB() As String()
        Dim strReturn(-1) As String
        If Columns.Count > 0 Then
            ReDim strReturn(Columns.Count - 1)
            Dim intCnt As Integer = 0
            Dim ii As Integer
            For ii = 0 To Columns.Count - 1
                If Columns.Item(ii).DataType Is DataType_BLOB() = False Then
                    strReturn(intCnt) = Columns(ii).ColumnName
                    intCnt = intCnt + 1
                End If
            Next
            ' For example, columns Id, Photo (BLOB) and Name give intCnt = 2 and the result {Id,
            ' Name}. If every column is a BLOB, intCnt is 0 and ReDim Preserve to -1 leaves an
            ' empty array.
            ReDim Preserve strReturn(intCnt - 1)
        End If
        getColumnNames_except_BLOB = strReturn
    End Function

    ''' <summary>
    ''' Copies one column's cells, DBNull included, into an array indexed by row. A missing column
    ''' sets strErrMsg and returns Nothing.
    ''' </summary>
    Function getColumnData_as_object(ByVal strColumnName As String, _
                                     ByRef strErrMsg As String) As Object()

        Dim blnReturn As Boolean : Dim objData() As Object = Nothing
        Try
            blnReturn = False
            If Columns.Contains(strColumnName) = True Then
                Dim ii As Integer
                ' With zero rows this gives an empty array, and the call still counts as success.
                ReDim objData(Rows.Count - 1)
                For ii = 0 To Rows.Count - 1
                    objData(ii) = Rows.Item(ii).Item(strColumnName)
                Next
            Else
                strErrMsg = "Table(" & TableName & ") has not such field(" & strColumnName & ")."
                Exit Try
            End If
            blnReturn = True
        Catch ex As Exception
            strErrMsg = ex.Message
        Finally
            ' Any failure path, whether missing column or exception, ends with Nothing, so callers
            ' can test the result instead of the message.
            If blnReturn = False Then
                objData = Nothing
            End If
        End Try
        Return objData
    End Function

    ''' <summary>
    ''' Narrows the rows with getSubDataRows, using the condition fields and values, the extra SQL
    ''' text and blnSkipNull, then reads strColumnName from the returned table as strings. Errors go
    ''' into objErrMsg, and the result is Nothing on failure.
    ''' </summary>
    Function getColumnData_as_string(ByVal strColumnName As String, _
                                     ByVal strDefault As String, _
                                     ByVal intDecimal As Integer, _
                                     ByVal objCndFlds As clsObjectArray, _
                                     ByVal objCndVals As clsObjectArray, _
                                     ByVal strAddWhereSQL As String, _
                                     ByVal blnSkipNull As Boolean, _
                                     ByRef objErrMsg As clsMessageBox) As String()
        Const cl_FuncName As String = "getColumnData_as_string()"

        Dim blnReturn As Boolean = False
        getColumnData_as_string = Nothing
        Dim objTable As clsAppDataTable
        Dim strErrMsg As String = ""

        Try
            ' getSubDataRows reports its own problems through objErrMsg, which this method shares
            ' with it.
            objTable = Me.getSubDataRows(objCndFlds, objCndVals, strAddWhereSQL, blnSkipNull, "", objErrMsg)
            If strErrMsg.Length > 0 Then
                objErrMsg.m_addMsg("Returned error : " & strErrMsg, "Me.getDataRows()", _
                                     cl_FuncName, "clsAppDataTable.vb")
                Exit Try
            End If


            ' The sub-table runs the four-argument overload, which fills the local strErrMsg and
            ' returns Nothing on failure, so this check catches both a missing column and a read
            ' error.
            getColumnData_as_string = objTable.getColumnData_as_string(strColumnName, strDefault, intDecimal, strErrMsg)
            If IsNothing(getColumnData_as_string) Then
                objErrMsg.m_addMsg("Returned error : " & strErrMsg, "Me.getColumnData_as_string()", _
                                     cl_FuncName, "clsAppDataTable.vb")
                Exit Try
            End If

            blnReturn = True
        Catch ex As Exception
            objErrMsg.m_addMsg(ex.Message, cl_FuncName, cl_FuncName, "clsAppDataTable.vb")
        Finally
            ' Ensures the caller gets Nothing whenever any step failed, including after an
            ' exception.
            If blnReturn = False Then
                getColumnData_as_string = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Converts every row of one column to text. Numeric columns with intDecimal above 0 use the
    ''' fixed-decimal format; all other columns go through m_strGetString with strDefault.
    ''' </summary>
    Function getColumnData_as_string(ByVal strColumnName As String, _
                                 ByVal strDefault As String, _
                                 ByVal intDecimal As Integer, _
                                 ByRef strErrMsg As String) As String()

        Dim blnReturn As Boolean : Dim strData() As String = Nothing
        Try
            blnReturn = False
            If Columns.Contains(strColumnName) = True Then
                Dim ii As Integer
                ReDim strData(Rows.Count - 1)
                ' Columns(strColumnName) is safe here because Contains was checked just above.
                If intDecimal > 0 And (Columns(strColumnName).DataType Is DataType_double() Or Columns(strColumnName).DataType Is DataType_integer() Or Columns(strColumnName).DataType Is DataType_smallint()) Then
                    Dim strFormat As String = "#0." & StrDup(intDecimal, "0")
                    Dim oVal As Object
                    For ii = 0 To Rows.Count - 1
                        oVal = Rows.Item(ii).Item(strColumnName)
                        If IsDBNull(oVal) Then
                            ' Null numeric cells take strDefault, not a formatted zero.
                            strData(ii) = strDefault
                        Else
                            strData(ii) = Format(oVal, strFormat)
                        End If
                    Next
                Else
                    For ii = 0 To Rows.Count - 1
                        strData(ii) = clsCmnObject.m_strGetString(Rows.Item(ii).Item(strColumnName), strDefault)
                    Next
                End If
            Else
                strErrMsg = "Table(" & TableName & ") has not such field(" & strColumnName & ")."
                Exit Try
            End If
            blnReturn = True
        Catch ex As Exception
            strErrMsg = ex.Message
        Finally
            If blnReturn = False Then
                strData = Nothing
            End If
        End Try
        Return strData
    End Function

    ''' <summary>
    ''' One Double per row, converted by clsCmnObject.getDouble with dblDefault as the fallback. A
    ''' missing column or an exception sets strErrMsg and returns Nothing.
    ''' </summary>
    Function getColumnData_as_double(ByVal strColumnName As String, _
                                     ByVal dblDefault As Double, _
                                     ByRef strErrMsg As String) As Double()

        Dim blnReturn As Boolean : Dim dblData() As Double = Nothing
        Try
            blnReturn = False
            If Columns.Contains(strColumnName) = True Then
                Dim ii As Integer
                ReDim dblData(Rows.Count - 1)
                For ii = 0 To Rows.Count - 1
                    dblData(ii) = clsCmnObject.getDouble(Rows.Item(ii).Item(strColumnName), dblDefault)
                Next
            Else
                strErrMsg = "Table(" & TableName & ") has not such field(" & strColumnName & ")."
                Exit Try
            End If
            blnReturn = True
        Catch ex As Exception
            strErrMsg = ex.Message
        Finally
            If blnReturn = False Then
                dblData = Nothing
            End If
        End Try
        Return dblData
    End Function

    ''' <summary>
    ''' Integer counterpart of getColumnData_as_double, with intDefault as the fallback.
    ''' </summary>
    Function getColumnData_as_integer(ByVal strColumnName As String, _
                                      ByVal intDefault As Integer, _
                                      ByRef strErrMsg As String) As Integer()

        Dim blnReturn As Boolean : Dim intData() As Integer = Nothing
        Try
            blnReturn = False
            If Columns.Contains(strColumnName) = True Then
                Dim ii As Integer
                ReDim intData(Rows.Count - 1)
                For ii = 0 To Rows.Count - 1
                    intData(ii) = clsCmnObject.getInteger(Rows.Item(ii).Item(strColumnName), intDefault)
                Next
            Else
                strErrMsg = "Table(" & TableName & ") has not such field(" & strColumnName & ")."
                Exit Try
            End If
            blnReturn = True
        Catch ex As Exception
            strErrMsg = ex.Message
        Finally
            If blnReturn = False Then
                intData = Nothing
            End If
        End Try
        Return intData
    End Function

    ''' <summary>
    ''' Unlike the overload with strErrMsg, a missing column returns an empty array instead of
    ''' Nothing, and no message is produced.
    ''' </summary>
    Function getColumnData_as_object(ByVal strDestColName As String, _
                                  ByVal blnDispErr As Boolean) As Object()

        Dim objData() As Object = New Object(-1) {}
        If Columns.Contains(strDestColName) = True Then
            ReDim objData(Rows.Count - 1)
            Dim ii As Integer
            For ii = 0 To Rows.Count - 1
                objData(ii) = Rows.Item(ii).Item(strDestColName)
            Next
        Else
        End If
        Return objData
    End Function

    ''' <summary>
    ''' Returns through the ByRef array. It is reset to empty first, so a missing column leaves the
    ''' caller with zero elements rather than stale data.
    ''' </summary>
    Sub getColumnData_as_integer(ByVal strDestColName As String, _
                                 ByRef intValue() As Integer, _
                                 ByVal blnDispErr As Boolean)

        ReDim intValue(-1)
        If Columns.Contains(strDestColName) = True Then
            ReDim intValue(Rows.Count - 1)
            Dim ii As Integer
            For ii = 0 To Rows.Count - 1
                ' Int32.MaxValue is the default handed to clsCmnObject.getInteger. Any cell that
                ' falls back to the default therefore appears as 2147483647, not 0.
                intValue(ii) = clsCmnObject.getInteger(Rows.Item(ii).Item(strDestColName), Int32.MaxValue)
            Next
        Else
        End If

    End Sub

    ''' <summary>
    ''' A missing column gives an empty array; each cell is converted with intDefault as the
    ''' fallback.
    ''' </summary>
    Function getColumnData_as_integer(ByVal strColName As String, _
                                      Optional ByVal intDefault As Integer = 0) As Integer()

        Dim intData(-1) As Integer
        If Me.Columns.Contains(strColName) = True Then
            ReDim intData(Me.Rows.Count - 1)
            Dim ii As Integer
            For ii = 0 To Me.Rows.Count - 1
                intData(ii) = clsCmnObject.getInteger(Me.Rows.Item(ii).Item(strColName), intDefault)
            Next
        End If
        Return intData
    End Function

    ''' <summary>
    ''' Same behaviour as getColumnData_as_integer(strColName, intDefault).
    ''' </summary>
    Function getInteger_column_data(ByVal strColName As String, _
                               Optional ByVal intDefault As Integer = 0) As Integer()

        Dim intData(-1) As Integer
        If Me.Columns.Contains(strColName) = True Then
            ReDim intData(Me.Rows.Count - 1)
            Dim ii As Integer
            For ii = 0 To Me.Rows.Count - 1
                intData(ii) = clsCmnObject.getInteger(Me.Rows.Item(ii).Item(strColName), intDefault)
            Next
        End If
        Return intData
    End Function

    ''' <summary>
    ''' Message-free version of the four-argument getColumnData_as_string. A missing column gives an
    ''' empty array, and exceptions are swallowed.
    ''' </summary>
    Function getString_column_data(ByVal strColumnName As String, _
                            ByVal strDefault As String, _
                            Optional ByVal intDecimal As Integer = 0) As String()

        Dim strData(-1) As String
        Try

            If Me.Columns.Contains(strColumnName) = True Then
                ReDim strData(Me.Rows.Count - 1)
                Dim ii As Integer
                If intDecimal > 0 And (Columns(strColumnName).DataType Is DataType_double() Or Columns(strColumnName).DataType Is DataType_integer() Or Columns(strColumnName).DataType Is DataType_smallint()) Then
                    Dim strFormat As String = "#0." & StrDup(intDecimal, "0")
                    Dim oVal As Object
                    For ii = 0 To Me.Rows.Count - 1
                        oVal = Me.Rows.Item(ii).Item(strColumnName)
                        If IsDBNull(oVal) Then
                            strData(ii) = strDefault
                        Else
                            strData(ii) = Format(oVal, strFormat)
                        End If
                    Next
                Else
                    For ii = 0 To Me.Rows.Count - 1
                        strData(ii) = clsCmnObject.m_strGetString(Me.Rows.Item(ii).Item(strColumnName), strDefault)
                    Next
                End If
            End If

        Catch ex As Exception
        End Try
        ' After a swallowed exception, this can be a full-length array whose later entries are
        ' still Nothing.
        Return strData
    End Function

End Class
