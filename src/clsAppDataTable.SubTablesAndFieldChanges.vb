' Extends the application's DataTable subclass with ways to cut out sub-tables and to reshape its
' columns. Row subsets are chosen either by a DataTable.Select filter string or by parallel arrays
' of condition fields and values, which getConditionFilter turns into that filter string. Column
' subsets copy the chosen columns' definitions and values into a newly built table, optionally
' passed through a uniqueness step afterwards. Most clsObjectArray overloads only convert their
' argument to a string, type or integer array and hand off to the array overload, so the behavior
' lives in the array versions. Key and schema methods change this table in place, while the
' type-change methods return a new table and leave this one as it was.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices

Partial Public Class clsAppDataTable
    Inherits DataTable

    ''' <summary>
    ''' Converts both condition lists to string arrays and passes them, with the sort and the ByRef
    ''' message, to the string-array overload, so any message that overload writes reaches this
    ''' caller.
    ''' </summary>
    Public Function getDataRows(ByVal objCndField As clsObjectArray, _
        ByVal objCndValue As clsObjectArray, Optional ByVal strSort As String = "", _
        Optional ByRef strErrMsg As String = vbNullString) As DataRow()
        Dim a_strCndField() As String = objCndField.getStrArray(""), _
            a_strCndValue() As String = objCndValue.getStrArray("")
        Return getDataRows(a_strCndField, a_strCndValue, strSort, strErrMsg)
    End Function


    Public Overloads Function getSubDataRows(ByVal strFilter As String, _
        ByVal blnMakeUnique As Boolean) As clsAppDataTable

        ' Passes an empty string as the new table name, leaving the naming decision to the
        ' three-argument filter overload.
        Return getSubDataRows(strFilter, "", blnMakeUnique)
    End Function


    Public Overloads Function getSubDataRows(ByVal objCndField As clsObjectArray, _
        ByVal objCndValue As clsObjectArray, ByVal strNewTableName As String, _
        ByVal blnMakeUnique As Boolean) As clsAppDataTable

        ' Both lists are flattened to strings with "" as the fallback value; the field and value
        ' arrays are matched by position when the filter is built.
        Dim a_strCndField() As String = objCndField.getStrArray(""), _
        a_strCndValue() As String = objCndValue.getStrArray("")
        Return getSubDataRows(a_strCndField, a_strCndValue, strNewTableName, _
            blnMakeUnique)
    End Function

    Public Overloads Function getSubDataRows(ByVal strCndField() As String, _
        ByVal strCndValue() As String, ByVal strNewTableName As String, _
        ByVal blnMakeUnique As Boolean) As clsAppDataTable

        ' Stays Nothing if building the filter or the sub-table throws, because the exception is
        ' swallowed and Nothing is returned.
        Dim rtnTab As clsAppDataTable = Nothing

        Try
            ' The condition arrays are turned into one filter expression, so rows are chosen by
            ' the same filter path as the string overload.
            Dim strFilter As String = Me.getConditionFilter(strCndField, _
                strCndValue, vbNullString)
            rtnTab = getSubDataRows(strFilter, strNewTableName,
                blnMakeUnique)

        Catch ex As Exception
        End Try

        Return rtnTab
    End Function


    ''' <summary>
    ''' Unlike getSubDataRows, this path applies a sort order and has no uniqueness step.
    ''' </summary>
    Public Overloads Function getSubDataRows_Sort( _
        ByVal strFilter As String, ByVal strSort As String, _
        ByVal strNewTableName As String) As clsAppDataTable
        'Extract sub data rows from the table with new sorted order by field( strSort ). 
        'New table name gets from strNewTableName.

        Dim a_Row() As DataRow
        Dim sRow As DataRow, dRow As DataRow
        ' The returned table starts from getClone and is filled here only with the selected rows.
        Dim rtnTbl As clsAppDataTable = getClone()

        Try
            ' A Nothing or empty name keeps whatever name the getClone result already carries.
            If Not IsNothing(strNewTableName) AndAlso strNewTableName.Length > 0 Then
                rtnTbl.TableName = strNewTableName
            End If

            With rtnTbl
                .MinimumCapacity = Me.MinimumCapacity
                .CaseSensitive = Me.CaseSensitive
            End With

            ' DataTable.Select applies the filter expression and a sort string such as "Name DESC,
            ' Id ASC"; an empty filter selects every row.
            a_Row = Me.Select(strFilter, strSort)
            ' Values are copied by column position, so this relies on the getClone result having
            ' the same column order as this table.
            For Each sRow In a_Row
                dRow = rtnTbl.NewRow

                For j As Integer = 0 To rtnTbl.Columns.Count - 1
                    dRow.Item(j) = sRow.Item(j)
                Next j

                rtnTbl.Rows.Add(dRow)
            Next sRow

        Catch ex As Exception

        End Try

        ' An invalid filter or sort makes Select throw; the exception is swallowed and the table
        ' is returned with whatever rows were added before the failure.
        Return rtnTbl
    End Function


    Public Overloads Function getSubDataRows_Sort( _
        ByVal strFilter As String, ByVal strSort As String) As clsAppDataTable

        ' An empty name keeps the name already on the getClone result.
        Return getSubDataRows_Sort(strFilter, strSort, "")
    End Function


    Public Overloads Function getSubDataRows_Sort(ByVal strCndField() As String, _
        ByVal strCndValue() As String, ByVal strSort As String, _
        ByVal strNewTableName As String) As clsAppDataTable

        ' Returned as Nothing when filter building or the inner call throws.
        Dim rtnTab As clsAppDataTable = Nothing

        Try
            Dim strFilter As String = Me.getConditionFilter(strCndField, _
                strCndValue, vbNullString)
            rtnTab = getSubDataRows_Sort(strFilter, strSort, strNewTableName)

        Catch ex As Exception
        End Try

        Return rtnTab
    End Function

    ''' <summary>
    ''' blnDispErr is accepted here but not read by this method.
    ''' </summary>
    Public Function getSubDataColumns(ByVal strColNameArr() As String, _
        ByVal strNewTableName As String, ByVal blnMakeUnique As Boolean, _
        Optional ByVal blnDispErr As Boolean = False) As clsAppDataTable
        'Extract a table for column named( strColNameArr() ) and beeing given a new table name( strNewTableName ).

        Dim rtnTab As clsAppDataTable = getClone()

        ' This named getClone result is only what is returned when a requested column is missing;
        ' otherwise it is replaced below.
        rtnTab.TableName = strNewTableName

        ' Every requested name must exist; if one is missing, the getClone result is returned with
        ' no column subset built and no uniqueness step.
        For i As Integer = 0 To strColNameArr.Length - 1
            If (Not Me.Columns.Contains(strColNameArr(i))) Then
                Return rtnTab
            End If
        Next i

        rtnTab = Nothing

        ' The new table name is passed through m_strGetValidString before the table is created.
        rtnTab = New clsAppDataTable(clsCmnString.m_strGetValidString(strNewTableName))

        With rtnTab
            .MinimumCapacity = Me.MinimumCapacity
            .CaseSensitive = Me.CaseSensitive
        End With

        Dim dCol As DataColumn
        Dim dc As DataColumn

        For i As Integer = 0 To strColNameArr.Length - 1
            ' The column is looked up by the name as returned by m_strGetValidString, while the
            ' row copy below uses the raw name.
            dc = Me.Columns.Item(clsCmnString.m_strGetValidString(strColNameArr(i)))

            With dc
                ' Only name, type, expression, column mapping and MaxLength are carried over; keys
                ' and other column settings of this table are not.
                dCol = New DataColumn(.ColumnName, .DataType, .Expression, .ColumnMapping)
                dCol.MaxLength = .MaxLength
            End With

            rtnTab.Columns.Add(dCol)
        Next i

        Dim row As DataRow, dRow As DataRow
        ' Every row of this table is copied, keeping only the requested columns and their values.
        For Each row In Me.Rows
            dRow = rtnTab.NewRow

            For j As Integer = 0 To strColNameArr.Length - 1

                dRow.Item(strColNameArr(j)) = row.Item(strColNameArr(j))
            Next j

            rtnTab.Rows.Add(dRow)
        Next row

        If blnMakeUnique Then
            ' Uniqueness is applied after all rows are copied, so it works only on the reduced set
            ' of columns.
            rtnTab.m_subMakeUniqueTable()
        End If

        Return rtnTab
    End Function


    Public Function getSubDataColumns(ByVal objColNames As clsObjectArray, _
        ByVal strNewTableName As String, ByVal blnMakeUnique As Boolean, _
        Optional ByVal blnDispErr As Boolean = False) As clsAppDataTable

        Dim rtnTab As clsAppDataTable = Nothing

        Try
            ' A throw from the conversion or the array overload is caught, and Nothing is
            ' returned.
            Dim a_strColNames() As String = objColNames.getStrArray("")
            rtnTab = getSubDataColumns(a_strColNames, strNewTableName, blnMakeUnique, _
                blnDispErr)

        Catch ex As Exception
            rtnTab = Nothing
        End Try

        Return rtnTab
    End Function


    Public Function getSubDataColumns(ByVal objColNames As clsObjectArray, _
        ByVal strNewTableName As String, ByVal blnMakeUnique As Boolean, _
        ByVal objErrMsg As clsMessageBox) As clsAppDataTable

        Dim strThisMthd As String = "getSubDataColumns()"
        Dim rtnTbl As clsAppDataTable = Nothing

        Try
            Dim a_strColNames() As String = objColNames.getStrArray("")
            ' The subset is built without uniqueness, so duplicate removal goes through
            ' objCreateUniqueTable and can report to objErrMsg.
            rtnTbl = Me.getSubDataColumns(a_strColNames, strNewTableName, False,
                False)

            If blnMakeUnique Then
                rtnTbl = rtnTbl.objCreateUniqueTable(strNewTableName, objErrMsg)
            End If

        Catch ex As Exception
            ' objErrMsg is used without a Nothing check, so callers of this overload must supply
            ' one.
            objErrMsg.m_addMsg("Exception : " & ex.Message, strThisMthd, _
                strThisMthd, "clsAppDataTable.vb")

        End Try

        Return rtnTbl
    End Function


    Public Function getSubTableEx(ByVal strFilter As String, _
        ByVal strColNameArr() As String, ByVal strNewTableName As String, _
        ByVal blnMakeUnique As Boolean, Optional ByRef strErrMsg As String = Nothing) As clsAppDataTable

        Dim bln_Success As Boolean = False
        Dim rtnTbl As clsAppDataTable = Nothing, objCltn As New Collection

        Try
            ' VB Collection keys are compared without regard to case, so {"Id", "NAME", "id"}
            ' reduces to {"Id", "NAME"}, keeping the first spelling met.
            For i As Integer = 0 To strColNameArr.Length - 1
                If Not objCltn.Contains(strColNameArr(i)) Then
                    objCltn.Add(strColNameArr(i), strColNameArr(i))
                End If
            Next i

            ' ReDim makes a new array for the ByVal parameter, so the caller's array is left as it
            ' was.
            ReDim strColNameArr(objCltn.Count - 1)

            ' Collection items are indexed from 1, so item i fills array slot i - 1.
            For i As Integer = 1 To objCltn.Count
                strColNameArr(i - 1) = clsCmnObject.m_strGetString( _
                    objCltn.Item(i), "")
            Next i

            ' Rows are filtered first with no uniqueness step, then the deduplicated columns are
            ' cut out, so uniqueness is judged on the final columns only.
            rtnTbl = getSubDataRows(strFilter, "", False)
            rtnTbl = rtnTbl.getSubDataColumns(strColNameArr, strNewTableName, _
                blnMakeUnique, False)

            bln_Success = True
        Catch ex As Exception
            ' The message is written only when the caller passed a non-Nothing string such as "",
            ' since the default Nothing turns reporting off.
            If Not IsNothing(strErrMsg) Then
                strErrMsg = "clsAppDataTable : getSubTableEx() : Error[" & _
                    ex.Message & "]"
            End If

        Finally

        End Try

        Return rtnTbl
    End Function

    Public Function getSubTableEx(ByVal objSelFlds As clsObjectArray, _
    ByVal objCndFlds As clsObjectArray, _
    ByVal objCndVals As clsObjectArray, _
    ByVal strNewTableName As String, ByVal blnMakeUnique As Boolean, _
    Optional ByRef strErrMsg As String = Nothing) As clsAppDataTable

        Dim bln_Success As Boolean = False
        ' Starts as the getClone result, which is what comes back if converting the field list or
        ' building the filter throws.
        Dim rtnTbl As clsAppDataTable = Me.getClone()

        Try
            Dim a_strFlds() As String = objSelFlds.getStrArray("")
            Dim strFilter As String = Me.getConditionFilter(objCndFlds, objCndVals)
            ' The inner overload catches its own errors and may return Nothing, which then
            ' replaces the getClone result.
            rtnTbl = getSubTableEx(strFilter, a_strFlds, strNewTableName,
                blnMakeUnique, strErrMsg)

            bln_Success = True
        Catch ex As Exception

            If Not IsNothing(strErrMsg) Then
                strErrMsg = "clsAppDataTable : getSubTableEx() : Error[" &
                    ex.Message & "]"
            End If

        Finally

        End Try

        Return rtnTbl
    End Function

    Public Function getSubTable(ByVal strFilter As String, _
    ByVal strColNameArr() As String, ByVal strNewTableName As String, _
    ByVal blnMakeUnique As Boolean) As clsAppDataTable

        Dim bln_Success As Boolean = False
        Dim rtnTbl As clsAppDataTable = Nothing

        Try
            ' Same pipeline as getSubTableEx but without deduplicating the column names, so a
            ' repeated name makes the column copy fail.
            rtnTbl = getSubDataRows(strFilter, "", False)
            rtnTbl = rtnTbl.getSubDataColumns(strColNameArr, strNewTableName, _
                blnMakeUnique, False)

            bln_Success = True
        Catch ex As Exception
            ' On any failure the user sees a message box and the method returns Nothing or the row
            ' subset built so far.
            MsgBox(ex.Message)
        Finally

        End Try

        Return rtnTbl
    End Function

    Public Function getSubTable(ByVal strCndFlds() As String, _
        ByVal strCndVals() As String, _
        ByVal strColNameArr() As String, ByVal strNewTableName As String, _
        ByVal blnMakeUnique As Boolean) As clsAppDataTable

        Dim bln_Success As Boolean = False
        Dim rtnTbl As clsAppDataTable = Nothing

        Try
            ' Errors from building the filter are swallowed and leave the result Nothing; errors
            ' inside getSubTable are shown by that method.
            Dim strFilter As String = Me.getConditionFilter(strCndFlds, strCndVals, vbNullString)
            rtnTbl = getSubTable(strFilter, strColNameArr, strNewTableName, _
                blnMakeUnique)

            bln_Success = True
        Catch ex As Exception
        Finally

        End Try

        Return rtnTbl
    End Function

    Public Function createPrimaryKey(ByVal strFields() As String, _
        Optional ByVal objErrMsg As clsMessageBox = Nothing) As Boolean

        Const strThisMthd As String = "createPrimaryKey()"
        Dim bln_Success As Boolean = False
        ' The current key is kept before any change, so the catch can put it back if the new key
        ' is rejected.
        Dim a_OldKey() As DataColumn = Me.PrimaryKey

        Try
            Dim a_Col() As DataColumn

            If strFields.Length > 0 Then
                ReDim a_Col(strFields.Length - 1)

                Dim j As Integer = 0

                ' Names not found among this table's columns are skipped, so {"Id", "Missing"}
                ' gives a key on Id alone.
                For i As Integer = 0 To strFields.Length - 1
                    If Me.Columns.Contains(strFields(i)) Then
                        a_Col(j) = Me.Columns.Item(strFields(i))
                        j = j + 1
                    End If
                Next i

                ' When no name matched, j is 0 and this leaves an empty array, so the key is not
                ' touched and the method still returns True.
                ReDim Preserve a_Col(j - 1)

                If a_Col.Length > 0 Then
                    ' Assigning PrimaryKey throws when existing rows hold duplicate or null values
                    ' in these columns, after dropping the old key; the catch reports it, puts
                    ' the old key back and returns False.
                    Me.PrimaryKey = a_Col
                End If
            End If

            ' An empty strFields array also reaches here, leaving the key unchanged and returning
            ' True.
            bln_Success = True
        Catch ex As Exception
            If Not IsNothing(objErrMsg) Then
                objErrMsg.m_addMsg("clsAppDataTable : " & strThisMthd & " : Error[" & _
                    ex.Message & "]", "", "", "")
            End If
            Me.PrimaryKey = a_OldKey
        End Try

        Return bln_Success
    End Function

    Public Function createPrimaryKey(ByVal objFields As clsObjectArray, _
        Optional ByVal objErrMsg As clsMessageBox = Nothing) As Boolean

        Const strThisMthd As String = "createPrimaryKey()"
        Dim bln_Success As Boolean = False
        Dim a_strFields() As String = {}

        Try
            ' If the list conversion throws, the message is reported here and False is returned
            ' without calling the string overload.
            a_strFields = objFields.getStrArray("")
            bln_Success = createPrimaryKey(a_strFields, objErrMsg)
        Catch ex As Exception
            If Not IsNothing(objErrMsg) Then
                objErrMsg.m_addMsg("clsAppDataTable : " & strThisMthd & " : Error[" & _
                    ex.Message & "]", "", "", "")
            End If

        End Try

        Return bln_Success
    End Function
    ''' <summary>
    ''' Columns are matched to this table by name only, so DataColumn objects from another table
    ''' with the same names can be used.
    ''' </summary>
    Private Function createPrimaryKey(ByVal columns() As DataColumn) As Boolean
        'Create primary keys for the table by the columns().

        Dim bln_fun As Boolean = False

        Try
            If (columns.Length > 0) Then
                Dim uIdx As Integer
                Dim uColName As String
                Dim uFldAry(columns.Length - 1) As String
                Dim idx As Integer
                idx = 0
                For uIdx = 0 To columns.Length - 1 Step 1
                    uColName = columns(uIdx).ColumnName
                    If (Me.Columns.Contains(uColName)) Then
                        uFldAry(idx) = uColName
                        idx = idx + 1
                    End If
                Next uIdx
                ' With no matching names idx is 0 and the array becomes empty; the string overload
                ' then leaves the key alone and returns True.
                ReDim Preserve uFldAry(idx - 1)

                ' Called without an error sink, so a rejected key shows only as a False return,
                ' after the old key has been put back.
                If (Me.createPrimaryKey(uFldAry)) = False Then
                    Exit Try
                End If
            End If
            bln_fun = True
        Catch ex As Exception

        End Try

        Return bln_fun
    End Function

    Public Function createUniqueKey(ByVal strFields() As String) As Boolean

        Dim bln_Success As Boolean = False

        Try
            ' One constraint is built over all listed columns together, so it is the combination
            ' of values that must be unique.
            Dim a_col(strFields.Length - 1) As DataColumn

            For i As Integer = 0 To strFields.Length - 1
                a_col(i) = Me.Columns.Item(strFields(i))
            Next i

            Dim c As New UniqueConstraint(a_col)
            ' Adding the constraint fails if existing rows already repeat a combination; that and
            ' any other exception are swallowed and give False.
            Me.Constraints.Add(c)

            bln_Success = True
        Catch ex As Exception

        End Try

        Return bln_Success
    End Function

    Public Function createUniqueKey(ByVal objFieldArr As clsObjectArray) _
        As Boolean

        Return createUniqueKey(objFieldArr.getStrArray(""))
    End Function

    ''' <summary>
    ''' Every name is checked against the table and the name and type counts are compared before any
    ''' column is added, so a failed check adds nothing.
    ''' </summary>
    Public Function appendField(ByVal strColName() As String, ByVal objDataType() As System.Type, _
        ByVal intMaxLength() As Integer, Optional ByRef strErrMsg As String = Nothing) As Boolean
        'Append a field to the end of table.

        Dim bln_Success As Boolean = False

        Try
            '1. Check if the field already exists.
            For i As Integer = 0 To strColName.Length - 1 Step 1
                If Me.Columns.Contains(strColName(i)) Then
                    ' As elsewhere, the message is only written when the caller passed a
                    ' non-Nothing string.
                    If Not IsNothing(strErrMsg) Then
                        strErrMsg = "clsAppDataTable : appendField() : Error[" & _
                            " Already, table(" & TableName & ") has the field(" & _
                            strColName(i) & "). ]"
                    End If

                    Exit Try
                End If
            Next i

            '2. Check if length of field name list = length of data type list.
            If strColName.Length <> objDataType.Length Then
                If Not IsNothing(strErrMsg) Then
                    strErrMsg = "clsAppDataTable : appendField() : Error[" & _
                        " Array length unmatch, Columns length(" & strColName.Length & ") <> Data Types length(" & _
                        objDataType.Length & "). ]"
                End If

                Exit Try
            End If

            '3. Append fields one after another.
            For i As Integer = 0 To strColName.Length - 1
                ' intMaxLength is indexed in step with the names, so it must be at least as long
                ' as strColName or the loop throws part-way, after the earlier columns have
                ' already been added.
                Dim newcol As New DataColumn(strColName(i), objDataType(i))

                ' The Type objects are compared by reference, and only a column whose type is the
                ' object returned by DataType_string gets a MaxLength.
                If objDataType(i) Is DataType_string() Then
                    newcol.MaxLength = intMaxLength(i)
                End If

                ' A name repeated inside strColName passes the check above but fails here on its
                ' second add, leaving the first copy in the table.
                Me.Columns.Add(newcol)
            Next i

            bln_Success = True
        Catch ex As Exception
            If Not IsNothing(strErrMsg) Then
                strErrMsg = "clsAppDataTable : appendField() : Error[" & ex.Message & _
                    "]"
            End If
        End Try

        Return bln_Success
    End Function

    ''' <summary>
    ''' Same checks as the overload above, but failures are silent and one MaxLength, 255 by
    ''' default, goes to every string column, e.g. {"Code", "Qty"} with {String, Integer} gives Code
    ''' a MaxLength of 255.
    ''' </summary>
    Public Function appendField(ByVal strColName() As String, _
        ByVal objDataType() As System.Type, Optional ByVal intMaxLength As Integer = 255) _
        As Boolean
        'Append a field to the end of table.

        Dim bln_Success As Boolean = False

        Try
            '1. Check if the field already exists.
            For i As Integer = 0 To strColName.Length - 1 Step 1
                If Me.Columns.Contains(strColName(i)) Then
                    Exit Try
                End If
            Next i

            '2. Check if length of field name list = length of data type list.
            If strColName.Length <> objDataType.Length Then
                Exit Try
            End If

            '3. Append fields one after another.
            For i As Integer = 0 To strColName.Length - 1
                Dim newcol As New DataColumn(strColName(i), objDataType(i))

                If objDataType(i) Is DataType_string() Then
                    newcol.MaxLength = intMaxLength
                End If

                Me.Columns.Add(newcol)
            Next i

            bln_Success = True
        Catch ex As Exception

        End Try

        Return bln_Success
    End Function

    Public Function appendField(ByVal objColNameArr As clsObjectArray, _
        ByVal objDataType() As System.Type, _
        Optional ByVal intMaxLength As Integer = 255) As Boolean

        Return appendField(objColNameArr.getStrArray(""), objDataType, intMaxLength)
    End Function

    Public Function appendField(ByVal objColNameArr As clsObjectArray, _
        ByVal objDataTypeArr As clsObjectArray, _
        Optional ByVal intMaxLength As Integer = 255) As Boolean

        ' getDataTypeArray supplies the types in the same order as the names, so the pairing by
        ' position is kept.
        Return appendField(objColNameArr.getStrArray(""), _
            objDataTypeArr.getDataTypeArray(), intMaxLength)
    End Function

    Public Function appendField(ByVal objColNameArr As clsObjectArray, _
        ByVal objDataTypeArr As clsObjectArray, _
        ByVal objMaxLength As clsObjectArray, _
        Optional ByRef strErrMsg As String = Nothing) As Boolean

        ' Missing or unconvertible lengths turn into 0 through getIntArray(0), and that value
        ' becomes MaxLength for any string column.
        Return appendField(objColNameArr.getStrArray(""), _
            objDataTypeArr.getDataTypeArray(), _
            objMaxLength.getIntArray(0), strErrMsg)
    End Function

    ''' <summary>
    ''' This table is never changed; a new table with the listed columns retyped is returned, or
    ''' Nothing on any failure.
    ''' </summary>
    Public Function changeFieldType(ByVal strColName() As String, _
        ByVal newType() As System.Type, ByVal intMaxLength() As Integer, _
        Optional ByVal objErrMsg As clsMessageBox = Nothing) _
        As clsAppDataTable
        'return new table.

        Dim bln_Success As Boolean = False
        Dim rtnTab As clsAppDataTable = Nothing

        Try
            '1. Check if the field is in the table.
            For i As Integer = 0 To strColName.Length - 1 Step 1
                If Not Me.Columns.Contains(strColName(i)) Then
                    If Not IsNothing(objErrMsg) Then
                        objErrMsg.m_addMsg( _
                            "Table( " & Me.TableName & _
                                " ) does not contains the field( " & _
                                strColName(i) & " ). ", "", "", "" _
                            )
                    End If

                    Exit Try
                End If
            Next i

            '2. Check if length of field name list = length of data type list.
            If strColName.Length <> newType.Length Then
                If Not IsNothing(objErrMsg) Then
                    objErrMsg.m_addMsg( _
                        "Number of field names( " & strColName.Length & _
                        " ) unequals number of field types( " & Me.TableName & _
                        " ) does not contains the field( " & newType.Length & _
                        " ). ", "", "", "" _
                        )
                End If

                Exit Try
            End If

            ' The new table keeps only the name, MinimumCapacity and CaseSensitive; keys and
            ' constraints of this table are not carried over.
            rtnTab = New clsAppDataTable(Me.TableName)

            With rtnTab
                .MinimumCapacity = Me.MinimumCapacity
                .CaseSensitive = Me.CaseSensitive
            End With

            '3. Change the data type of fields one after another.
            Dim dCol As DataColumn, newcol As DataColumn, j As Integer

            ' Every column is rebuilt in its original order, so values can be copied by position
            ' below.
            For i As Integer = 0 To Me.Columns.Count - 1
                dCol = Me.Columns.Item(i)
                With dCol
                    ' A negative index means the column is not listed and keeps its own type and
                    ' MaxLength; otherwise slot j of newType and intMaxLength applies.
                    j = clsCmnString.intSearchIndex(strColName, .ColumnName, False)

                    If j < 0 Then
                        newcol = New DataColumn(.ColumnName, .DataType, .Expression, _
                            .ColumnMapping)
                        newcol.MaxLength = .MaxLength
                    Else
                        newcol = New DataColumn(.ColumnName, newType(j), .Expression, _
                            .ColumnMapping)

                        If newType(j) Is DataType_string() Then
                            newcol.MaxLength = intMaxLength(j)
                        End If

                    End If
                End With
                rtnTab.Columns.Add(newcol)
            Next i

            Dim row As DataRow
            Dim dRow As DataRow
            For Each row In Me.Rows
                dRow = rtnTab.NewRow

                For i As Integer = 0 To Me.Columns.Count - 1
                    ' Each value is converted to the new column type as it is assigned; a value
                    ' that cannot be converted throws, and the Finally then returns Nothing.
                    dRow.Item(rtnTab.Columns(i)) = row.Item(Me.Columns(i))
                Next i

                rtnTab.Rows.Add(dRow)
            Next row

            bln_Success = True
        Catch ex As Exception
            If Not IsNothing(objErrMsg) Then
                objErrMsg.m_addMsg(ex.Message, "", "", "")
            End If

        Finally
            ' Every failure path, including the early exits before rtnTab was built and an
            ' exception after part of the copy, ends with Nothing.
            If (Not bln_Success) Then rtnTab = Nothing

        End Try

        Return rtnTab
    End Function

    Public Function changeFieldType(ByVal objColNameArr As clsObjectArray, _
        ByVal objDataTypeArr As clsObjectArray, _
        ByVal objMaxLength As clsObjectArray, _
        Optional ByVal objErrMsg As clsMessageBox = Nothing) _
        As clsAppDataTable
        'return new table.

        Return changeFieldType(objColNameArr.getStrArray(""), _
                    objDataTypeArr.getDataTypeArray(), objMaxLength.getIntArray(0), _
                    objErrMsg)
    End Function

    ''' <summary>
    ''' Same result as changeFieldType but with no Try block, so a failed value conversion throws to
    ''' the caller, and one MaxLength applies to every retyped string column.
    ''' </summary>
    Public Function changeDataType(ByVal strColName() As String, _
        ByVal newType() As System.Type, _
        Optional ByVal intMaxLength As Integer = 255) As clsAppDataTable
        'return new table.

        '1. Check if the field is in the table.
        For i As Integer = 0 To strColName.Length - 1 Step 1
            If Not Me.Columns.Contains(strColName(i)) Then
                ' A missing column or a count mismatch returns Nothing before any new table is
                ' built.
                Return Nothing
            End If
        Next i

        '2. Check if length of field name list = length of data type list.
        If strColName.Length <> newType.Length Then
            Return Nothing
        End If

        Dim dataTab As clsAppDataTable = New clsAppDataTable(Me.TableName)

        With dataTab
            .MinimumCapacity = Me.MinimumCapacity
            .CaseSensitive = Me.CaseSensitive
        End With

        '3. Change the data type of fields one after another.
        Dim dCol As DataColumn, newcol As DataColumn, j As Integer

        For i As Integer = 0 To Me.Columns.Count - 1
            dCol = Me.Columns.Item(i)
            With dCol
                j = clsCmnString.intSearchIndex(strColName, .ColumnName, False)

                If j < 0 Then
                    newcol = New DataColumn(.ColumnName, .DataType, .Expression, _
                        .ColumnMapping)
                    newcol.MaxLength = .MaxLength
                Else
                    newcol = New DataColumn(.ColumnName, newType(j), .Expression, _
                        .ColumnMapping)

                    If newType(j) Is DataType_string() Then
                        newcol.MaxLength = intMaxLength
                    End If
                End If
            End With
            dataTab.Columns.Add(newcol)
        Next i

        Dim row As DataRow
        Dim newRow As DataRow
        For Each row In Me.Rows
            newRow = dataTab.NewRow

            For i As Integer = 0 To Me.Columns.Count - 1
                ' Values are copied by position, which matches because the loop above added the
                ' columns in this table's order.
                newRow.Item(dataTab.Columns(i)) = row.Item(Me.Columns(i))
            Next i

            dataTab.Rows.Add(newRow)
        Next row

        Return dataTab
    End Function

    ''' <summary>
    ''' The column is renamed in place; objErrMsg must not be Nothing, because it is written to on
    ''' every failure.
    ''' </summary>
    Public Function changeFieldName(ByVal strCurrName As String, _
        ByVal strNewName As String, ByVal objErrMsg As clsMessageBox) As Boolean

        Dim strThisFunc As String = "changeFieldName()"

        Dim bln_Success As Boolean = False
        Dim strLocalErrMsg As String = ""

        Try

            If Me.Columns.Contains(strCurrName) Then
                ' Setting ColumnName to a name another column already uses throws, and the
                ' exception is reported through the catch.
                Me.Columns.Item(strCurrName).ColumnName = strNewName
            Else
                strLocalErrMsg = "Table( " & Me.TableName & _
                    " ) has no field( " & _
                    strCurrName & " )"

                Exit Try
            End If

            bln_Success = True

        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, _
                strThisFunc, strThisFunc, "clsAppDataTable.vb")

        Finally
            If Not bln_Success Then
                ' This also runs after an exception, when strLocalErrMsg is still the empty string
                ' it started with.
                objErrMsg.m_addMsg(strLocalErrMsg, strThisFunc, strThisFunc, "clsAppDataTable.vb")

            End If
        End Try

        Return bln_Success
    End Function

    Public Function changeFieldName(ByVal objCurrName As clsObjectArray, _
        ByVal objNewName As clsObjectArray, ByVal objErrMsg As clsMessageBox) As Boolean
        Dim strThisFunc As String = "changeFieldName()"

        Dim bln_Success As Boolean = False
        Dim strLocalErrMsg As String = ""

        Try
            ' Old and new names are paired by position, so both lists must be the same length
            ' before anything is renamed.
            If objCurrName.Length <> objNewName.Length Then
                strLocalErrMsg = "objCurrName.Length <> objNewName.Length"

                Exit Try
            End If

            For i As Integer = 0 To objCurrName.Length - 1
                ' Renames happen one at a time and stop at the first failure; with {"A", "B"} to
                ' {"X", "Y"} and no column B, A stays renamed to X.
                If Not Me.changeFieldName(objCurrName.getAt(i), objNewName.getAt(i),
                    objErrMsg) Then

                    objErrMsg.m_addMsg("Returned error.", "changeFieldName(objCurrName.getAt(i), objNewName.getAt(i), objErrMsg)", strThisFunc, "clsAppDataTable.vb")
                    Exit Try
                End If

            Next i

            bln_Success = True

        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, _
                strThisFunc, strThisFunc, "clsAppDataTable.vb")

        Finally
            ' Only the length-mismatch message is added here, because the single-rename call has
            ' already reported its own failure.
            If Not bln_Success AndAlso strLocalErrMsg.Length > 0 Then
                objErrMsg.m_addMsg(strLocalErrMsg, strThisFunc, strThisFunc, "clsAppDataTable.vb")

            End If
        End Try

        Return bln_Success
    End Function

End Class
