' Supplies set operations, a row cursor and filter-text builders for clsAppDataTable.
' m_subMakeUniqueTable removes duplicate rows in place. m_objGetMinusTable keeps the rows of this
' table that have no key match in another table. The join methods build an inner join on explicit
' key columns: m_objGetJoinTableWEx converts its list-based spec and calls m_objGetJoinTableEx,
' which can project and filter both tables first and then calls m_objGetJoinTableEx_All to do the
' merge. The read_* methods move one shared cursor, stored in m_ReadRowIndex and m_curr_row, which
' get_curr_row and getRecordValue use. The bracket and filter helpers turn field names and values
' into column lists and condition text for queries.
Option Explicit On 
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Globalization
Partial Public Class clsAppDataTable
    Inherits DataTable

    ''' <summary>
    ''' Rebuilds this table so that each distinct row appears once. Every column takes part in the
    ''' comparison, so two rows count as duplicates only when all of their values match. The schema
    ''' is kept and only the rows are replaced.
    ''' </summary>
    Public Sub m_subMakeUniqueTable()
        Dim objUnqTable As clsAppDataTable
        Dim objErrMsg As clsMessageBox
        Dim objColNames As clsObjectArray
        Dim rowData As DataRow
        Dim arrRowComp() As clsAppDataTable.clsRowCompare
        Dim rowCompTmp As clsAppDataTable.clsRowCompare
        Dim arrUniqRow() As System.Data.DataRow
        Dim intCopySet As Integer

        Dim intColIndex As Integer
        Dim intRowIndex As Integer
        Dim NewRow As DataRow
        Dim idxCol As Integer

        ' An empty table has nothing to remove, and the steps below read arrRowComp(0) and
        ' arrUniqRow(0), which would fail on zero rows.
        If Me.Rows.Count <= 0 Then Exit Sub

        objErrMsg = New clsMessageBox

        ' The comparison set is every column name, in column order.
        objColNames = New clsObjectArray(50, 5)
        For intColIndex = 0 To Me.Columns.Count - 1
            objColNames.add(Me.Columns(intColIndex).ColumnName)
        Next
        arrRowComp = clsAppDataTable.clsRowCompare.m_objCreateRowCompareArray(Me, objColNames, Nothing, Nothing, objErrMsg)
        'Re-Dim to the actual size (Incase of there are duplicate data)
        ReDim arrUniqRow(Me.Rows.Count - 1)

        ' The first compare element is always kept, so the scan below starts at index 1 and
        ' compares each element with the last one kept.
        arrUniqRow(0) = arrRowComp(0).getDataRow()
        'Set old-comparing index
        rowCompTmp = arrRowComp(0)
        ' intCopySet counts the kept rows and is also the next free slot in arrUniqRow.
        intCopySet = 1
        For intRowIndex = 1 To arrRowComp.Length - 1
            ' arrRowComp comes back sorted, so equal rows sit next to each other and comparing
            ' with the last kept element removes them all. For example, A, B, A keeps A, B.
            If rowCompTmp <> arrRowComp(intRowIndex) Then
                rowCompTmp = arrRowComp(intRowIndex)
                arrUniqRow(intCopySet) = arrRowComp(intRowIndex).getDataRow()
                intCopySet += 1
            End If
        Next
        ' Trims the array to the rows that were kept. For example, five rows A, A, B, B, C leave
        ' intCopySet = 3, so arrUniqRow becomes 0..2.
        ReDim Preserve arrUniqRow(intCopySet - 1)

        'Create Temporary data table to save the Uniq data
        objUnqTable = New clsAppDataTable(arrUniqRow, Me.TableName() & "_Temp", Me)

        'Clear old table and refill data
        Me.Clear()

        ' Values are copied back by column index, so this relies on objUnqTable having the same
        ' column order as this table.
        For Each rowData In objUnqTable.Rows
            NewRow = Me.NewRow

            'Copy row data to temp row
            For idxCol = 0 To Me.Columns.Count - 1
                NewRow(idxCol) = rowData(idxCol)
            Next

            Me.Rows.Add(NewRow)
        Next

        objUnqTable = Nothing
    End Sub

    ''' <summary>
    ''' Returns a new table of the rows of this table whose objMaiComp values have no match in
    ''' objSubTbl on its objSubComp columns. For example, main keys 1, 2, 3 against sub key 2 give
    ''' rows 1 and 3. Duplicate main rows are all kept. Any failed step adds a message to objErrMsg
    ''' and returns Nothing.
    ''' </summary>
    Public Function m_objGetMinusTable(ByVal objSubTbl As clsAppDataTable, _
                                ByVal strNewTblName As String, _
                                ByVal objMaiComp As clsObjectArray, _
                                ByVal objSubComp As clsObjectArray, _
                                ByVal objErrMsg As clsMessageBox) As clsAppDataTable

        ' ====================================================================================
        Dim m_status As Boolean
        ' Used as the procedure name in every message this method adds to objErrMsg.
        Dim strProcName As String
        ' ====================================================================================

        ' ====================================================================================
        strProcName = "m_objGetMinusTable()"
        ' Stays False unless the whole Try finishes, so every Exit Try and every exception leads
        ' the Finally block to return Nothing.
        m_status = False
        ' ====================================================================================

        Try

            Dim objMaiTbl As clsAppDataTable

            ' The rows are taken from a copy, so this table is never changed.
            objMaiTbl = Me.m_objGetCopy(objErrMsg)
            If IsNothing(objMaiTbl) Then
                objErrMsg.m_addMsg("Returned error", "Me.m_objGetCopy()", strProcName, "clsAppDataTable.vb")
                Exit Try
            End If

            Dim objSubSortTbl As clsAppDataTable
            ' The sub table is sorted on its compare columns before arrSubComp is built from it,
            ' so m_objBinarySearch can search it.
            objSubSortTbl = objSubTbl.m_objCreateSortedTable(objSubComp, Nothing, Nothing, "", objErrMsg)

            If IsNothing(objSubSortTbl) Then
                objErrMsg.m_addMsg("Returned error", "objSubTbl.m_objCreateSortedTable()", strProcName, "clsAppDataTable.vb")
                Exit Try
            End If

            'make array of row comparing element
            Dim arrMaiComp() As clsAppDataTable.clsRowCompare
            Dim arrSubComp() As clsAppDataTable.clsRowCompare

            ' Builds one compare element per main row, limited to the objMaiComp columns. The
            ' order of columns in objMaiComp and objSubComp pairs them up for the comparison.
            arrMaiComp = clsAppDataTable.clsRowCompare.m_objCreateRowCompareArray(objMaiTbl, objMaiComp, Nothing, Nothing, objErrMsg)

            If IsNothing(arrMaiComp) Then
                objErrMsg.m_addMsg("Returned error", "rowMaiComp = clsAppDataTable.clsRowCompare.m_objCreateRowCompareArray()", strProcName, "clsAppDataTable.vb")
                Exit Try
            End If

            arrSubComp = clsAppDataTable.clsRowCompare.m_objCreateRowCompareArray(objSubSortTbl, objSubComp, Nothing, Nothing, objErrMsg)

            If IsNothing(arrSubComp) Then
                objErrMsg.m_addMsg("Returned error", "rowSubComp = clsAppDataTable.clsRowCompare.m_objCreateRowCompareArray()", strProcName, "clsAppDataTable.vb")
                Exit Try
            End If

            ' Sized for the case where no main row is matched. The array is trimmed after the
            ' loop.
            Dim arrRowData(objMaiTbl.Rows.Count - 1) As DataRow
            Dim intMaxPos As Integer
            Dim intIndex As Integer

            Dim objFindRowComp As clsAppDataTable.clsRowCompare     'Not Found : Nothing

            ' intMaxPos starts at -1 and goes into every search call. How it is used is decided
            ' inside m_objBinarySearch.
            intMaxPos = -1

            intIndex = 0
            ' Only main rows for which the search returns Nothing are kept. A found element means
            ' the key exists in the sub table.
            For intRowIndex = 0 To arrMaiComp.Length - 1
                objFindRowComp = m_objBinarySearch(arrMaiComp(intRowIndex), arrSubComp, intMaxPos, objErrMsg)

                'Not found main comparing value
                If IsNothing(objFindRowComp) Then

                    'Get non duplicate data row
                    arrRowData(intIndex) = arrMaiComp(intRowIndex).getDataRow()
                    ' intIndex counts the kept rows. If every row matched, it stays 0 and the
                    ' ReDim below leaves an empty array, which gives a table with no rows.
                    intIndex += 1
                End If
            Next

            'Set array size
            ReDim Preserve arrRowData(intIndex - 1)

            Dim strSetTableName As String

            ' A Nothing name becomes an empty table name.
            If IsNothing(strNewTblName) Then
                strSetTableName = ""
            Else
                strSetTableName = strNewTblName
            End If

            ' The copied table objMaiTbl is passed as the template for the result.
            m_objGetMinusTable = New clsAppDataTable(arrRowData, strSetTableName, objMaiTbl)

            m_status = True

        Catch expErr As Exception

            ' Any exception is logged, and m_status is still False, so Finally returns Nothing.
            objErrMsg.m_addMsg(expErr.Message, strProcName, _
                               strProcName, "clsAppDataTable.vb")

        Finally
            If Not m_status Then
                m_objGetMinusTable = Nothing
            End If
        End Try

    End Function

    'in-case that explict specify "key" for two tables
    Public Function m_objGetJoinTableEx_All(ByVal stcMaiTable As clsAppDataTable.STC_JOINT_TABLE_EX, _
                                             ByVal stcSubTable As clsAppDataTable.STC_JOINT_TABLE_EX, _
                                             ByVal clsSubDataTable As clsAppDataTable, _
                                             ByVal strNewTableName As String) As clsAppDataTable
        ' Inner-joins this table with clsSubDataTable on the key lists in the two structures. The
        ' result has every column of this table, followed by the sub-table columns whose names are
        ' not already present. Each pair of rows with equal keys gives one output row, so two main
        ' rows and three sub rows with the same key give six rows.
        Dim MaiColumn As DataColumn
        Dim NewColumn As DataColumn

        ' The result table is created first, so failing key checks further down return it with its
        ' columns but with no rows.
        m_objGetJoinTableEx_All = New clsAppDataTable()

        If Not IsNothing(strNewTableName) AndAlso strNewTableName.Length > 0 Then
            m_objGetJoinTableEx_All.TableName = strNewTableName
        End If

        Dim MaiDataTable As clsAppDataTable
        Dim SubDataTable As clsAppDataTable

        MaiDataTable = Me
        SubDataTable = clsSubDataTable

        Dim objMaiTable As clsAppDataTable
        Dim objSubTable As clsAppDataTable

        ' Rows are filtered only when both the filter field list and the filter value list are
        ' non-empty. Otherwise the whole table is used. Both lists must be non-Nothing, because
        ' the And operator evaluates both length checks.
        If (stcMaiTable.m_strFltrFlds.Length > 0) And _
            (stcMaiTable.m_strFltrVals.Length > 0) Then
            objMaiTable = MaiDataTable.getSubDataRows(stcMaiTable.m_strFltrFlds, stcMaiTable.m_strFltrVals, "", True)
        Else
            objMaiTable = MaiDataTable
        End If

        If (stcSubTable.m_strFltrFlds.Length > 0) And _
            (stcSubTable.m_strFltrVals.Length > 0) Then
            objSubTable = SubDataTable.getSubDataRows(stcSubTable.m_strFltrFlds, stcSubTable.m_strFltrVals, "", True)
        Else
            objSubTable = SubDataTable
        End If

        ' Copies the table settings and column definitions into the result. Any failure here
        ' returns Nothing.
        Try
            With m_objGetJoinTableEx_All
                .Namespace = MaiDataTable.Namespace
                ' The result reserves room for the larger of the two minimum capacities.
                .MinimumCapacity = Math.Max(MaiDataTable.MinimumCapacity, SubDataTable.MinimumCapacity)
                .CaseSensitive = MaiDataTable.CaseSensitive
            End With
            'Copy All main table columns at first
            For idxCol = 0 To MaiDataTable.Columns.Count - 1
                MaiColumn = MaiDataTable.Columns(idxCol)

                With MaiColumn
                    ' The copy keeps the data type, the expression, the column mapping and, on the
                    ' next line, MaxLength. Constraints, keys and defaults are not copied.
                    NewColumn = New DataColumn(.ColumnName, .DataType, .Expression, .ColumnMapping)
                    NewColumn.MaxLength = .MaxLength
                    m_objGetJoinTableEx_All.Columns.Add(NewColumn)
                End With
            Next

            'Copy All sub table columns
            For idxCol = 0 To SubDataTable.Columns.Count - 1
                MaiColumn = SubDataTable.Columns(idxCol)
                With MaiColumn
                    ' If a column name appears in both tables, only the main table's column is
                    ' kept.
                    If Not m_objGetJoinTableEx_All.Columns.Contains(.ColumnName) Then
                        NewColumn = New DataColumn(.ColumnName, .DataType, .Expression, .ColumnMapping)
                        NewColumn.MaxLength = .MaxLength
                        m_objGetJoinTableEx_All.Columns.Add(NewColumn)
                    End If
                End With
            Next

        Catch exErr As Exception
            ' A schema that could not be built gives no table.
            m_objGetJoinTableEx_All = Nothing
            Exit Function
        End Try

        'Verify Maitate and Substate Fields
        If stcMaiTable.m_strKeyField.Length <> stcSubTable.m_strKeyField.Length Then
            Exit Function
        End If

        ' Each key field must exist in its own unfiltered table. A missing key also returns the
        ' empty-schema table.
        For idxCol = 0 To stcMaiTable.m_strKeyField.Length - 1
            If Not MaiDataTable.Columns.Contains(stcMaiTable.m_strKeyField(idxCol)) Then
                Exit Function
            End If
        Next

        For idxCol = 0 To stcSubTable.m_strKeyField.Length - 1
            If Not SubDataTable.Columns.Contains(stcSubTable.m_strKeyField(idxCol)) Then
                Exit Function
            End If
        Next

        Try
            'Arrange Main/Support table which have only One
            Dim objMaiKeyTable, objSubKeyTable, objIntsKeyTable As clsAppDataTable

            ' Reduces each filtered table to its key columns only, so the two sets of keys can be
            ' intersected.
            objMaiKeyTable = objMaiTable.getSubDataColumns(stcMaiTable.m_strKeyField, "", True, True)
            objSubKeyTable = objSubTable.getSubDataColumns(stcSubTable.m_strKeyField, "", True, True)

            ' objIntsKeyTable holds the key values found in both tables.
            objIntsKeyTable = objMaiKeyTable.makeIntersect(objSubKeyTable, "", False, Nothing, Nothing)

            Dim objFinMaiTable, objFinSubTable As clsAppDataTable

            ' Each table is cut down to the rows whose key appears in the common key set, which
            ' keeps the nested loop below short.
            objFinMaiTable = objMaiTable.makeIntersect(objIntsKeyTable, "", True, stcMaiTable.m_strKeyField, Nothing)
            objFinSubTable = objSubTable.makeIntersect(objIntsKeyTable, "", True, stcSubTable.m_strKeyField, Nothing)

            'Restore Main/Support Table(objFinMaiTable/objFinSubTable) to have Key field
            Dim arrMaiRowCp(-1) As clsAppDataTable.clsRowCompare
            Dim arrSubRowCp(-1) As clsAppDataTable.clsRowCompare

            If Not IsNothing(objFinMaiTable) Then
                arrMaiRowCp = clsAppDataTable.clsRowCompare.createRowCompareArray(objFinMaiTable, stcMaiTable.m_strKeyField)
            End If

            If Not IsNothing(objFinSubTable) Then
                arrSubRowCp = clsAppDataTable.clsRowCompare.createRowCompareArray(objFinSubTable, stcSubTable.m_strKeyField)
            End If

            Dim intMaiRowIdx As Integer
            Dim intSubRowIdx As Integer
            Dim intFldIdx As Integer
            Dim rowMaiComp As clsAppDataTable.clsRowCompare
            Dim rowSubComp As clsAppDataTable.clsRowCompare
            Dim rowMaiData As DataRow
            Dim rowSubData As DataRow
            Dim NewRow As DataRow
            Dim strColName As String
            'Extract and merge data
            For intMaiRowIdx = 0 To arrMaiRowCp.Length - 1
                ' Every main element is compared with every sub element. The cost grows with the
                ' product of the two row counts, and a many-to-many key produces every pairing.
                For intSubRowIdx = 0 To arrSubRowCp.Length - 1
                    '키 값이 같다
                    If arrMaiRowCp(intMaiRowIdx) = arrSubRowCp(intSubRowIdx) Then
                        NewRow = m_objGetJoinTableEx_All.NewRow()

                        'Copy Maitate Data
                        rowMaiComp = arrMaiRowCp(intMaiRowIdx)
                        rowMaiData = rowMaiComp.getDataRow()

                        For intFldIdx = 0 To objFinMaiTable.Columns.Count - 1
                            strColName = objFinMaiTable.Columns(intFldIdx).ColumnName
                            ' Main values are copied by column name, so they land in the right
                            ' columns even though the result's column order comes from the
                            ' unfiltered table.
                            NewRow(strColName) = rowMaiData(strColName)
                        Next

                        rowSubComp = arrSubRowCp(intSubRowIdx)
                        rowSubData = rowSubComp.getDataRow()


                        For intFldIdx = 0 To objFinSubTable.Columns.Count - 1
                            strColName = objFinSubTable.Columns(intFldIdx).ColumnName
                            ' A sub column whose name also exists in the main table is skipped, so
                            ' the main table's value for that name wins.
                            If Not objMaiTable.Columns.Contains(strColName) Then
                                NewRow(strColName) = rowSubData(strColName)
                            End If
                        Next

                        m_objGetJoinTableEx_All.Rows.Add(NewRow)

                    End If
                Next
            Next
        Catch exErr As Exception
            ' A partly joined table is not handed out.
            m_objGetJoinTableEx_All = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Before joining, optionally projects both tables down to the columns in strColumnNames that
    ''' each table has, plus that table's key fields. For example, names {"Name", "Qty"} with main
    ''' key "ID", where the main table has no Qty column, keep the main columns Name and ID. Without
    ''' strColumnNames it simply calls m_objGetJoinTableEx_All. Any exception returns Nothing.
    ''' </summary>
    Public Function m_objGetJoinTableEx(ByVal stcMaiTable As clsAppDataTable.STC_JOINT_TABLE_EX, _
                                        ByVal stcSubTable As clsAppDataTable.STC_JOINT_TABLE_EX, _
                                        ByVal clsSubDataTable As clsAppDataTable, Optional ByVal strNewTableName As String = "", Optional ByVal strColumnNames() As String = Nothing) As clsAppDataTable

        Dim MaiDataTable As clsAppDataTable
        Dim SubDataTable As clsAppDataTable

        MaiDataTable = Me
        SubDataTable = clsSubDataTable


        ' Collects the main table's projection columns. obj_Col_Array2 collects the sub table's.
        Dim obj_Col_Array As clsObjectArray = New clsObjectArray(50, 5)      'In case of strColumnNames()
        Dim obj_Col_Array2 As clsObjectArray = New clsObjectArray(50, 5)      'In case of strColumnNames()
        m_objGetJoinTableEx = Nothing

        Try
            If Not IsNothing(strColumnNames) Then
                For Idx As Integer = 0 To strColumnNames.Length - 1
                    If Me.Columns.Contains(strColumnNames(Idx)) Then
                        obj_Col_Array.add(strColumnNames(Idx))
                    End If
                Next

                For Idx As Integer = 0 To stcMaiTable.m_strKeyField.Length - 1
                    ' An intFind result below 0 means the key is not in the list yet, so it is
                    ' added. This keeps the key column through the projection so the join can
                    ' still match rows.
                    If obj_Col_Array.intFind(stcMaiTable.m_strKeyField(Idx)) < 0 Then
                        obj_Col_Array.add(stcMaiTable.m_strKeyField(Idx))
                    End If
                Next
                ' Rows are filtered before the projection, which may drop the filter fields.
                If (stcMaiTable.m_strFltrFlds.Length > 0) And (stcMaiTable.m_strFltrVals.Length > 0) Then
                    MaiDataTable = MaiDataTable.getSubDataRows(stcMaiTable.m_strFltrFlds, stcMaiTable.m_strFltrVals, "", True)
                    ' Clearing the filter fields makes the filter check in m_objGetJoinTableEx_All
                    ' false, so the filter is not applied again to a projection that may no longer
                    ' contain those fields.
                    stcMaiTable.m_strFltrFlds = New String() {}
                End If
                ' This replaces the main table only for this call; Me itself is not changed.
                MaiDataTable = MaiDataTable.m_objCreateDataTable(obj_Col_Array.getStrArray(""), "", True)
            End If

            If Not IsNothing(strColumnNames) Then
                For Idx As Integer = 0 To strColumnNames.Length - 1
                    If SubDataTable.Columns.Contains(strColumnNames(Idx)) Then
                        obj_Col_Array2.add(strColumnNames(Idx))
                    End If
                Next

                For Idx As Integer = 0 To stcSubTable.m_strKeyField.Length - 1
                    If obj_Col_Array2.intFind(stcSubTable.m_strKeyField(Idx)) < 0 Then
                        obj_Col_Array2.add(stcSubTable.m_strKeyField(Idx))
                    End If
                Next
                If (stcSubTable.m_strFltrFlds.Length > 0) And (stcSubTable.m_strFltrVals.Length > 0) Then
                    SubDataTable = SubDataTable.getSubDataRows(stcSubTable.m_strFltrFlds, stcSubTable.m_strFltrVals, "", True)
                    stcSubTable.m_strFltrFlds = New String() {}
                End If
                SubDataTable = SubDataTable.m_objCreateDataTable(obj_Col_Array2.getStrArray(""), "", True)
            End If

            ' Runs on MaiDataTable, which may be the projected copy, so the join's column order
            ' follows the projection.
            m_objGetJoinTableEx = MaiDataTable.m_objGetJoinTableEx_All(stcMaiTable, stcSubTable, SubDataTable, strNewTableName)
        Catch expErr As Exception
        End Try
    End Function


    ''' <summary>
    ''' Accepts keys, filter fields and filter values as clsObjectArray lists, converts them to the
    ''' string arrays that STC_JOINT_TABLE_EX holds, and runs m_objGetJoinTableEx. When
    ''' blnMakeUnique is True, duplicate rows are then removed from the result. Any exception
    ''' returns Nothing.
    ''' </summary>
    Public Function m_objGetJoinTableWEx(ByVal stcMaiTableWEX As clsAppDataTable.STC_JOINT_TABLE_WEX, _
                                                 ByVal stcSubTableWEX As clsAppDataTable.STC_JOINT_TABLE_WEX, _
                                                 ByVal objSubDataTable As clsAppDataTable, _
                                                 ByVal blnMakeUnique As Boolean, Optional ByVal strNewTableName As String = "", Optional ByVal objColumnNames As clsObjectArray = Nothing) As clsAppDataTable
        Dim objResult As clsAppDataTable = Nothing
        Dim stcMaiTable As clsAppDataTable.STC_JOINT_TABLE_EX = New clsAppDataTable.STC_JOINT_TABLE_EX()
        Dim stcSubTable As clsAppDataTable.STC_JOINT_TABLE_EX = New clsAppDataTable.STC_JOINT_TABLE_EX()
        Dim strColumnNames() As String = Nothing

        Try
            ' The Sel lists of the WEX structure become the filter fields and filter values of the
            ' EX structure.
            stcMaiTable.m_strKeyField = stcMaiTableWEX.m_objKeyFlds.getStrArray("")
            stcMaiTable.m_strFltrFlds = stcMaiTableWEX.m_objSelFlds.getStrArray("")
            stcMaiTable.m_strFltrVals = stcMaiTableWEX.m_objSelVals.getStrArray("")

            stcSubTable.m_strKeyField = stcSubTableWEX.m_objKeyFlds.getStrArray("")
            stcSubTable.m_strFltrFlds = stcSubTableWEX.m_objSelFlds.getStrArray("")
            stcSubTable.m_strFltrVals = stcSubTableWEX.m_objSelVals.getStrArray("")

            If Not IsNothing(objColumnNames) Then
                strColumnNames = objColumnNames.getStrArray("")
            End If

            ' The optional column list passes through unchanged, so Nothing means every column is
            ' kept.
            objResult = Me.m_objGetJoinTableEx(stcMaiTable, stcSubTable, objSubDataTable, strNewTableName, strColumnNames)

            If blnMakeUnique Then
                ' If the join returned Nothing, this call throws, the Catch ignores it and
                ' objResult stays Nothing.
                objResult.m_subMakeUniqueTable()
            End If

        Catch exErr As Exception

        End Try
        Return objResult
    End Function

    ''' <summary>
    ''' Adds new columns to this table from parallel arrays of names, types and maximum lengths. It
    ''' returns True only when every column was added. Messages go to objErrMsg.
    ''' </summary>
    Public Function m_appendField(ByVal strColName() As String, _
                                    ByVal objDataType() As Type, _
                                    ByVal intMaxLength() As Integer, _
                                    ByVal objErrMsg As clsMessageBox) As Boolean

        ' ====================================================================================
        Dim m_status As Boolean
        Dim strProcName As String

        Dim intIndex As Integer
        Dim objNewCol As DataColumn
        ' ====================================================================================

        ' ====================================================================================
        strProcName = "m_appendField()"
        m_status = False
        ' ====================================================================================

        Try
            'Check Columns
            For intIndex = 0 To strColName.Length - 1
                ' A name that already exists stops the whole call before any column is added.
                If Me.Columns.Contains(strColName(intIndex)) Then
                    objErrMsg.m_addMsg("Error : Already, table(" & TableName() & ") has the field(" & strColName(intIndex) & ").", strProcName, strProcName, "clsAppDataTable.vb")
                    Exit Try
                End If
            Next

            'Array length unmatch
            If strColName.Length <> objDataType.Length Then
                objErrMsg.m_addMsg("Error : Array length unmatch, Columns length(" & CType(strColName.Length, String) & ") <> Data Types length(" & CType(objDataType.Length, String) & ").", strProcName, strProcName, "clsAppDataTable.vb")
                Exit Try
            End If

            'Append Field
            For intIndex = 0 To strColName.Length - 1
                objNewCol = New DataColumn(strColName(intIndex), objDataType(intIndex))
                ' The type is compared by reference with DataType_string(), so only string columns
                ' get a MaxLength.
                If objDataType(intIndex) Is DataType_string() Then
                    objNewCol.MaxLength = intMaxLength(intIndex)
                End If
                ' Columns are added one at a time, so if an exception is raised part way through,
                ' the columns added before it stay in the table.
                Columns.Add(objNewCol)
            Next

            m_status = True

        Catch expErr As Exception

            objErrMsg.m_addMsg("Exception : " & expErr.Message, strProcName, strProcName, "clsAppDataTable.vb")
        End Try

        m_appendField = m_status

    End Function

    ''' <summary>
    ''' Converts the three lists to arrays and delegates to the array overload. Missing lengths are
    ''' filled with the default 0 passed to getIntArray.
    ''' </summary>
    Public Function m_appendField(ByVal objColNameArr As clsObjectArray, _
                                    ByVal objDataTypeArr As clsObjectArray, _
                                    ByVal objMaxLength As clsObjectArray, _
                                    ByVal objErrMsg As clsMessageBox) As Boolean
        ' ====================================================================================
        Dim m_status As Boolean
        ' ====================================================================================

        ' ====================================================================================
        m_status = m_appendField(objColNameArr.getStrArray(""), objDataTypeArr.getDataTypeArray(), objMaxLength.getIntArray(0), objErrMsg)
        ' ====================================================================================

        ' ====================================================================================
        m_appendField = m_status
        ' ====================================================================================
    End Function

    ''' <summary>
    ''' Copies every cell into a two-dimensional array indexed (row, column). A table with no rows
    ''' gives an array whose first dimension has length zero.
    ''' </summary>
    Public Function getTableArrayValue() As Object(,)
        Dim resultArray(Me.Rows.Count - 1, Me.Columns.Count - 1) As Object
        For idxRow As Integer = 0 To Rows.Count - 1
            For idxCol As Integer = 0 To Columns.Count - 1
                resultArray(idxRow, idxCol) = Rows(idxRow).Item(idxCol)
            Next
        Next
        Return resultArray
    End Function

    ''' <summary>
    ''' Returns one string per row, with the values joined by ", ". For example, the row (1, "A",
    ''' DBNull) gives "1, A, ". It moves the shared cursor from the first row to the end, so the
    ''' cursor is reset to -1 when it returns. The table needs at least one column, because column 0
    ''' is read before the loop.
    ''' </summary>
    Public Function getRecordValue() As String()

        Dim bResult As Boolean
        Dim strResult(-1) As String
        Dim index As Integer

        ReDim strResult(Rows.Count - 1)
        index = 0
        bResult = read_first()

        Do While bResult
            Dim rowData As DataRow = get_curr_row()
            strResult(index) = rowData(0).ToString
            For idxCol As Integer = 1 To Columns.Count - 1
                strResult(index) = strResult(index) & ", " & rowData(idxCol).ToString
            Next
            index += 1
            bResult = read_next()
        Loop

        Return strResult
    End Function

    '---------------------------------------------------------------------------------
    ' 현재 Datate 레코드값을 읽는다.
    Public Function get_curr_row() As DataRow

        ' Returns the row at the cursor and refreshes m_curr_row from Rows. If rows were removed
        ' and the index is now out of range, the cursor is reset to -1 and Nothing is returned.
        Dim m_rtnVal As DataRow = Nothing

        ' The cursor stays valid only while m_ReadRowIndex is between 0 and Rows.Count - 1. Each
        ' method below sets it to -1 and sets m_curr_row to Nothing when a move fails.
        If m_ReadRowIndex >= 0 And m_ReadRowIndex <= Me.Rows.Count - 1 Then

            m_rtnVal = Rows.Item(m_ReadRowIndex)
            m_curr_row = m_rtnVal

        Else

            m_ReadRowIndex = -1
            m_curr_row = Nothing

        End If

        '---------------------------------------------------------------------------------
        get_curr_row = m_rtnVal
        '---------------------------------------------------------------------------------

    End Function

    ' 데이터셋 첫번째 로우로 이동 (같은 개념으로 레코드 첫번째로 이동)
    '---------------------------------------------------------------------------------
    Public Function read_first() As Boolean

        ' 첫번째 데이터 로우 이동
        '-----------------------------------------------------------------------------
        If Rows.Count > 0 Then
            ' A successful move always updates m_ReadRowIndex and m_curr_row together, so the two
            ' stay in step.
            m_ReadRowIndex = 0
            m_curr_row = Rows.Item(m_ReadRowIndex)
            read_first = True
        Else
            m_ReadRowIndex = -1
            m_curr_row = Nothing
            read_first = False
        End If

    End Function

    ' 데이터셋 마지막 로우로 이동 (같은 개념으로 레코드 마지막으로 이동)
    '---------------------------------------------------------------------------------
    Public Function read_last() As Boolean

        ' 마지막 데이터 로우 이동
        '-----------------------------------------------------------------------------
        If Rows.Count > 0 Then
            m_ReadRowIndex = Rows.Count - 1
            m_curr_row = Rows.Item(m_ReadRowIndex)
            read_last = True
        Else
            m_ReadRowIndex = -1
            m_curr_row = Nothing
            read_last = False
        End If

    End Function

    ' 데이터셋 다음 로우로 이동 (같은 개념으로 레코드 다음 레코드 이동)
    '---------------------------------------------------------------------------------
    Public Function read_next() As Boolean

        ' 다음 로우 이동
        '-----------------------------------------------------------------------------
        If m_ReadRowIndex >= 0 And m_ReadRowIndex < Me.Rows.Count - 1 Then
            ' Moving past the last row resets the cursor to -1 rather than staying on that row, so
            ' a later read_prev also fails. Call read_first, read_last or read_at to start again.
            m_ReadRowIndex = m_ReadRowIndex + 1
            m_curr_row = Rows.Item(m_ReadRowIndex)
            read_next = True
        Else
            m_ReadRowIndex = -1
            m_curr_row = Nothing
            read_next = False
        End If

    End Function

    ' 데이터셋 이전 로우로 이동 (같은 개념으로 레코드 이전 레코드 이동)
    '---------------------------------------------------------------------------------
    Public Function read_prev() As Boolean

        ' 이전 로우 이동
        '-----------------------------------------------------------------------------
        If m_ReadRowIndex > 0 And m_ReadRowIndex <= Me.Rows.Count - 1 Then
            m_ReadRowIndex = m_ReadRowIndex - 1
            m_curr_row = Rows.Item(m_ReadRowIndex)
            read_prev = True
        Else
            m_ReadRowIndex = -1
            m_curr_row = Nothing
            read_prev = False
        End If

    End Function

    ' 데이터셋 레코드 위치값으로 이동
    '---------------------------------------------------------------------------------
    Public Function read_at(ByVal intRow As Integer) As Boolean

        ' 지정 로우 이동
        '-----------------------------------------------------------------------------
        If intRow >= 0 And intRow <= Me.Rows.Count - 1 Then
            ' An out-of-range intRow, including a negative one, leaves no current row rather than
            ' keeping the old position.
            m_ReadRowIndex = intRow
            m_curr_row = Rows.Item(m_ReadRowIndex)
            read_at = True
        Else
            m_ReadRowIndex = -1
            m_curr_row = Nothing
            read_at = False
        End If

    End Function


    ''' <summary>
    ''' Wraps a field name in square brackets, adding only the side that is missing. For example,
    ''' "Qty" and "[Qty" both give "[Qty]", and an empty string gives "[]".
    ''' </summary>
    Public Function addBrackets_to_FieldName(ByVal strFld As String) As String
        addBrackets_to_FieldName = strFld
        If Left(strFld, 1) <> "[" Then
            addBrackets_to_FieldName = "[" & addBrackets_to_FieldName
        End If
        If Right(strFld, 1) <> "]" Then
            addBrackets_to_FieldName = addBrackets_to_FieldName & "]"
        End If
    End Function

    ''' <summary>
    ''' Applies the single-name form to each element. A Nothing array raises an exception that is
    ''' caught, and an empty array is returned.
    ''' </summary>
    Public Function addBrackets_to_FieldName(ByVal strFlds() As String) As String()
        Dim strResult() As String = New String() {}
        Try
            ReDim strResult(strFlds.Length - 1)
            For intIdx As Integer = 0 To strResult.Length - 1
                strResult(intIdx) = Me.addBrackets_to_FieldName(strFlds(intIdx))
            Next
        Catch expErr As Exception
        End Try
        Return strResult
    End Function

    ''' <summary>
    ''' Collects the column names of the given columns and builds the select list from them. Any
    ''' exception gives an empty string.
    ''' </summary>
    Public Function getSelectFilter(ByVal objDataColumn() As DataColumn) As String
        getSelectFilter = ""

        Try
            Dim strTarFlds() As String
            ReDim strTarFlds(objDataColumn.Length - 1)
            For intIdx As Integer = 0 To strTarFlds.Length - 1
                strTarFlds(intIdx) = objDataColumn(intIdx).ColumnName
            Next
            getSelectFilter = getSelectFilter(strTarFlds)
        Catch expErr As Exception

        End Try
    End Function

    ''' <summary>
    ''' Builds a column list for a SELECT, one bracketed name per line, separated by leading commas
    ''' and skipping Byte[] columns. For example, A (Int32), B (Byte[]), C (String) give "  [A] "
    ''' and " ,[C] " on separate lines. If any name is not a column of this table, the result is an
    ''' empty string.
    ''' </summary>
    Public Function getSelectFilter(ByVal strSelField() As String) As String
        Dim m_fn_status As Boolean = False

        getSelectFilter = ""
        Try
            Dim intIndex As Integer
            Dim arrAddBracketsFlds() As String
            Dim arrDataType() As System.Type
            Dim blnFirst As Boolean
            Dim objDataType As System.Type

            For intIndex = 0 To strSelField.Length - 1
                If Columns.Contains(strSelField(intIndex)) = False Then
                    Exit Try
                End If
            Next

            arrAddBracketsFlds = addBrackets_to_FieldName(strSelField)

            If arrAddBracketsFlds.Length = 0 Then
                Exit Try
            End If

            ' Type lookup uses the plain names, while the text uses the bracketed ones. Both
            ' arrays are read with the same index.
            arrDataType = m_objGetDataType(strSelField)

            If arrDataType.Length = 0 Then
                Exit Try
            End If

            getSelectFilter = ""
            blnFirst = True
            For intIndex = 0 To arrAddBracketsFlds.Length - 1
                objDataType = arrDataType(intIndex)

                'Except Blob colums
                If Not objDataType Is Type.GetType("System.Byte[]") Then
                    ' blnFirst is cleared only when a column is actually written, so a skipped
                    ' Byte[] column at the start does not leave a stray comma.
                    If blnFirst Then
                        getSelectFilter = getSelectFilter & "  " & arrAddBracketsFlds(intIndex) & " " & vbNewLine
                        blnFirst = False
                    Else
                        getSelectFilter = getSelectFilter & " ," & arrAddBracketsFlds(intIndex) & " " & vbNewLine
                    End If
                End If
            Next

            m_fn_status = True
        Catch expErr As Exception

        End Try
    End Function

    Public Function getSelectFilter(ByVal objSelField As clsObjectArray) As String
        Return getSelectFilter(objSelField.getStrArray(""))
    End Function

    ''' <summary>
    ''' Builds the select list for every column that getColumnNames returns.
    ''' </summary>
    Public Function getSelectFilter() As String
        Try
            Dim arrColNames As String()

            getSelectFilter = ""

            arrColNames = getColumnNames()

            getSelectFilter = getSelectFilter(arrColNames)

        Catch expErr As Exception

        End Try
    End Function

    ''' <summary>
    ''' Builds condition text from parallel arrays of fields and values. Each condition is joined to
    ''' the rest by " And ". For example, Name (String) = "O'Neil" and Qty (Int32) = "5" give "
    ''' 1=1", then " And [Name] = 'O''Neil' ", then " And [Qty] = 5 ". On failure it returns Nothing
    ''' and puts a prefixed message in strErrMsg.
    ''' </summary>
    Public Function getConditionFilter(ByVal strCndField() As String, _
                                                ByVal strCndValue() As String, _
                                                ByVal strAddWhereSQL As String, _
                                                ByVal blnSkipNull As Boolean, _
                                                ByRef strErrMsg As String) As String
        Dim m_fn_status As Boolean = False

        getConditionFilter = ""

        Try

            Dim intIndex As Integer
            Dim arrAddBracketsFlds() As String
            Dim arrDataType() As System.Type
            Dim objDataType As System.Type
            Dim strCndPart As String
            Dim strCndVal As String

            ' Starting with the always-true 1=1 lets every condition, including the first, be
            ' appended with " And ". With no fields this is the whole result.
            getConditionFilter = "  1=1" & vbNewLine

            ' If either array is Nothing or empty, no field conditions are added, but
            ' strAddWhereSQL is still appended.
            If Not (IsNothing(strCndField) Or IsNothing(strCndValue)) Then
                If strCndField.Length > 0 And strCndValue.Length > 0 Then

                    For intIndex = 0 To strCndField.Length - 1
                        If Columns.Contains(strCndField(intIndex)) = False Then
                            ' An unknown field ends the call before any text is built. The Finally
                            ' block then returns Nothing.
                            strErrMsg = "Table(" & TableName() & ") has not such a field(" & strCndField(intIndex) & ")"
                            Exit Try
                        End If
                    Next

                    arrAddBracketsFlds = addBrackets_to_FieldName(strCndField)

                    arrDataType = m_objGetDataType(strCndField)

                    Dim objFileSystem As clsFileSystem = New clsFileSystem()

                    For intIndex = 0 To arrAddBracketsFlds.Length - 1
                        objDataType = arrDataType(intIndex)

                        'Except Blob colums
                        If Not objDataType Is Type.GetType("System.Byte[]") Then
                            strCndPart = ""

                            ' Values are read by the field's index, so the value array must be at
                            ' least as long as the field array. Otherwise the exception leads to a
                            ' Nothing result.
                            strCndVal = strCndValue(intIndex)
                            If strCndVal <> "" Then
                                If objDataType Is Type.GetType("System.String") Or _
                                   objDataType Is Type.GetType("System.DateTime") Then

                                    ' Single quotes are doubled so that a quote inside the value
                                    ' does not end the literal.
                                    strCndVal = Replace(strCndVal, "'", "''")

                                    strCndPart = arrAddBracketsFlds(intIndex) & " = '" & strCndVal & "'"

                                ElseIf isPlainLiteral(strCndVal) Then
                                    strCndPart = arrAddBracketsFlds(intIndex) & " = " & strCndVal
                                Else
                                    strCndVal = Replace(strCndVal, "'", "''")

                                    strCndPart = arrAddBracketsFlds(intIndex) & " = '" & strCndVal & "'"
                                End If
                            ElseIf Not blnSkipNull Then
                                If objDataType Is Type.GetType("System.String") Or _
                                   objDataType Is Type.GetType("System.DateTime") Then
                                    strCndPart = "(" & arrAddBracketsFlds(intIndex) & " is NULL or TRIM(" & arrAddBracketsFlds(intIndex) & ") ='')"
                                Else
                                    strCndPart = arrAddBracketsFlds(intIndex) & " is NULL"
                                End If
                            End If

                            If strCndPart.Length > 0 Then
                                getConditionFilter = getConditionFilter & " And " & strCndPart & " " & vbNewLine
                            End If
                        End If
                    Next
                End If

            End If

            ' The extra text is appended as given, after a space, so it must supply its own
            ' connective such as And.
            If Not IsNothing(strAddWhereSQL) AndAlso strAddWhereSQL.Length > 0 Then
                getConditionFilter = getConditionFilter & " " & strAddWhereSQL & " " & vbNewLine
            End If

            m_fn_status = True
        Catch expErr As Exception
            strErrMsg = expErr.Message
        Finally
            ' Every path that does not reach the end of the Try returns Nothing with the message
            ' prefixed by the class and method name.
            If Not m_fn_status Then
                getConditionFilter = Nothing
                strErrMsg = "clsAppDataTable : getConditionFilter() : " & strErrMsg
            End If
        End Try
    End Function

    ''' <summary>
    ''' Decides whether a value can go into a condition unquoted. Numbers are parsed with the
    ''' invariant culture, so "1.5e3" and "-2" pass, while "1,5" fails because thousands separators
    ''' are not allowed. "True" and "false" pass as Booleans.
    ''' </summary>
    Private Shared Function isPlainLiteral(ByVal strVal As String) As Boolean
        Dim dblVal As Double
        Dim blnVal As Boolean
        Return Double.TryParse(strVal, NumberStyles.Float, CultureInfo.InvariantCulture, dblVal) _
            OrElse Boolean.TryParse(strVal, blnVal)
    End Function

    ''' <summary>
    ''' If either list is Nothing, both arrays stay Nothing, and the result is just "  1=1" plus any
    ''' extra text.
    ''' </summary>
    Public Function getConditionFilter(ByVal objCndField As clsObjectArray, _
                                                ByVal objCndValue As clsObjectArray, _
                                                ByVal strAddWhereSQL As String, _
                                                ByVal blnSkipNull As Boolean, _
                                                ByRef strErrMsg As String) As String
        Dim arrCndField() As String = Nothing
        Dim arrCndValue() As String = Nothing

        If Not (IsNothing(objCndField) Or IsNothing(objCndValue)) Then
            arrCndField = objCndField.getStrArray("")
            arrCndValue = objCndValue.getStrArray("")
        End If

        Return getConditionFilter(arrCndField, arrCndValue, strAddWhereSQL, blnSkipNull, strErrMsg)
    End Function

End Class
