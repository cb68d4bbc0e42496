' Joins two clsAppDataTable tables on key columns and picks row subsets by filter, sort, paging or
' field/value conditions. The makeJointTableEx and makeJointTableWEx overloads prepare their
' arguments: they turn clsObjectArray lists into string arrays, filter rows, and project the
' requested columns plus the key columns. They then call a makeJointTableEx_All overload, which
' builds the merged schema, narrows both sides to their common keys and pairs rows in a nested
' loop. When blnMakeUnique is set, m_subMakeUniqueTable runs last, on the joined result. The
' getDataRows overloads build a filter through getConditionFilter and run DataTable.Select,
' reporting failures through a ByRef message string, and getSubDataRows wraps the chosen rows in a
' new table. Most methods catch every exception and return what they have built so far, an empty
' array or Nothing, instead of throwing.
Imports System.Data
Imports System.Data.OleDb

Partial Public Class clsAppDataTable
    Inherits System.Data.DataTable

    ''' <summary>
    ''' Inner join of this table with clsSubDataTable on the paired key lists in the two structures.
    ''' The result has every column of this table, then each column of the sub table whose name is
    ''' new. It has one row for each pair of filtered rows whose keys match. If the key lists differ
    ''' in length, or a key column is missing from either table, the result has the merged columns
    ''' but no rows.
    ''' </summary>
    Public Function makeJointTableEx_All(ByVal stcMaiTable As STC_JOINT_TABLE_EX, _
                                          ByVal stcSubTable As STC_JOINT_TABLE_EX, _
                                          ByVal clsSubDataTable As clsAppDataTable, _
                                          ByVal strNewTableName As String) As clsAppDataTable
        Dim dcColumn As DataColumn
        Dim dcNewColumn As DataColumn
        ' The result exists before any check, so every early return still hands back a table,
        ' never Nothing.
        Dim dtRtnTable As New clsAppDataTable
        Dim i As Integer
        Dim dtMainTable As clsAppDataTable
        Dim dtSubTable As clsAppDataTable

#Region "Make New Target Table"

        'Create Columns
        'and Column Expression

        If( _
            IsNothing(strNewTableName) = False _
        AndAlso (strNewTableName.Length > 0) _
        )Then

            dtRtnTable.TableName = strNewTableName

        End If


        ' Both work tables start as the unfiltered inputs and are replaced only when a filter
        ' applies. The schema and key checks below still read Me and clsSubDataTable, not these
        ' copies.
        dtMainTable = Me
        dtSubTable = clsSubDataTable

        ' Rows are narrowed only when both the field list and the value list are non-empty. The
        ' wrappers empty m_strFltrFlds after filtering, so this step is skipped for tables they
        ' have already filtered.
        If (stcMaiTable.m_strFltrFlds.Length > 0) And (stcMaiTable.m_strFltrVals.Length > 0) Then
            dtMainTable = Me.getSubDataRows( _
                              stcMaiTable.m_strFltrFlds, _
                              stcMaiTable.m_strFltrVals, _
                              "", _
                              True)
        End If

        If (stcSubTable.m_strFltrFlds.Length > 0) And (stcSubTable.m_strFltrVals.Length > 0) Then
            dtSubTable = clsSubDataTable.getSubDataRows( _
                             stcSubTable.m_strFltrFlds, _
                             stcSubTable.m_strFltrVals, _
                             "", _
                             True)
        End If

        Try


#Region "Copy Merge Table Structure"

            ' The result takes its namespace and case sensitivity from this table, and the larger
            ' of the two minimum capacities.
            With dtRtnTable

                .Namespace = Me.Namespace
                .MinimumCapacity = Math.Max(Me.MinimumCapacity, clsSubDataTable.MinimumCapacity)
                .CaseSensitive = Me.CaseSensitive

            End With


            ' Main columns are added first, so on a name clash the main table's data type,
            ' expression and MaxLength win.
            For i = 0 To Me.Columns.Count - 1

                dcColumn = Me.Columns.Item(i)

                Dim wCol As DataColumn = dcColumn

                ' Only name, data type, expression and mapping go to the constructor, plus
                ' MaxLength below. Other settings, such as AllowDBNull, DefaultValue or
                ' uniqueness, keep their DataColumn defaults in the result.
                dcNewColumn = New DataColumn _
                                    (wCol.ColumnName, _
                                     wCol.DataType, _
                                     wCol.Expression, _
                                     wCol.ColumnMapping _
                                    )
                dcNewColumn.MaxLength = wCol.MaxLength
                dtRtnTable.Columns.Add(dcNewColumn)


            Next

            For i = 0 To clsSubDataTable.Columns.Count - 1

                dcColumn = clsSubDataTable.Columns.Item(i)

                Dim wCol As DataColumn = dcColumn

                ' Skips names already taken, including the key columns when both sides use the
                ' same names. Example: main (ID, Name) with sub (ID, Price) gives ID, Name, Price.
                If (dtRtnTable.Columns.Contains(wCol.ColumnName)) Then Continue For


                dcNewColumn = New DataColumn _
                                    (wCol.ColumnName, _
                                     wCol.DataType, _
                                     wCol.Expression, _
                                     wCol.ColumnMapping _
                                    )
                dcNewColumn.MaxLength = wCol.MaxLength
                dtRtnTable.Columns.Add(dcNewColumn)

            Next


#End Region


        Catch wEx As Exception

        End Try

        ' Keys pair by position, so the nth main key matches the nth sub key; a count mismatch
        ' leaves a rows-free result.
        If (stcMaiTable.m_strKeyField.Length <> stcSubTable.m_strKeyField.Length) Then
            Return dtRtnTable
        End If

        ' Every key must exist on its own side; the first missing one ends the join with the
        ' columns only.
        For i = 0 To stcMaiTable.m_strKeyField.Length - 1
            If (Me.Columns.Contains(stcMaiTable.m_strKeyField(i)) = False) Then
                Return dtRtnTable
            End If
        Next

        For i = 0 To stcSubTable.m_strKeyField.Length - 1
            If (clsSubDataTable.Columns.Contains(stcSubTable.m_strKeyField(i)) = False) Then
                Return dtRtnTable
            End If
        Next

#End Region

        Try


            '<< 処理方針 >>
            '1) 抽出条件用テーブルを作成する
            '2) 両テーブルから１レコード取得し、キーフィールド値を抽出条件用に設定する(抽出条件フィールド・値配列を作る)
            '3) 抽出条件用テーブルにレコードがあれば、合併テーブルに該当レコード情報をコピー
            '   なければ次の抽出条件へ


            Dim dtMaiTableKeys As clsAppDataTable
            Dim dtSubTableKeys As clsAppDataTable

            Dim dtCndTable As clsAppDataTable

            Dim drMaiRow As clsAppDataTable.clsRowCompare()
            Dim drSubRow As clsAppDataTable.clsRowCompare()


            ' Key-only views of the filtered tables, the input for finding the key combinations
            ' both sides share.
            dtMaiTableKeys = dtMainTable.getSubDataColumns(stcMaiTable.m_strKeyField, "", True, True)
            dtSubTableKeys = dtSubTable.getSubDataColumns(stcSubTable.m_strKeyField, "", True, True)

            ' dtCndTable holds the key combinations found in both key views, so rows outside it
            ' can never join.
            dtCndTable = dtMaiTableKeys.makeIntersect(dtSubTableKeys, "", False, Nothing, Nothing)

            ' The name is reused: from here dtMaiTableKeys holds full main rows, cut down to those
            ' whose m_strKeyField values appear in dtCndTable. Its columns are therefore all
            ' copied into each joined row below.
            dtMaiTableKeys = dtMainTable.makeIntersect(dtCndTable, _
                                                       "", _
                                                       True, _
                                                       stcMaiTable.m_strKeyField, _
                                                       Nothing)

            ' The same narrowing for the sub side, matched on the sub key names, so the two sides
            ' may use different column names for the same key.
            dtSubTableKeys = dtSubTable.makeIntersect(dtCndTable, _
                                                      "", _
                                                      True, _
                                                      stcSubTable.m_strKeyField, _
                                                      Nothing)


            ' Empty arrays make the pairing loops run zero times if an intersect gave Nothing,
            ' leaving a table with columns but no rows.
            drMaiRow = New clsAppDataTable.clsRowCompare() {}
            drSubRow = New clsAppDataTable.clsRowCompare() {}


            Dim strFields As String

            If Not IsNothing(dtMaiTableKeys) Then

                strFields = Nothing
                ' Wraps each narrowed row in a clsRowCompare built over the key fields, so the =
                ' operator below can compare rows across the two tables.
                drMaiRow = clsAppDataTable.clsRowCompare.createRowCompareArray(dtMaiTableKeys, _
                                                                             stcMaiTable.m_strKeyField, _
                                                                             strFields)

            End If

            If Not IsNothing(dtSubTableKeys) Then

                strFields = Nothing
                drSubRow = clsAppDataTable.clsRowCompare.createRowCompareArray(dtSubTableKeys, _
                                                                             stcSubTable.m_strKeyField, _
                                                                             strFields)

            End If


            Dim intM As Integer
            Dim intS As Integer

            ' Every main row is compared with every sub row, so matches multiply. Two main rows
            ' and three sub rows sharing one key give six joined rows.
            For intM = 0 To drMaiRow.Length - 1

                For intS = 0 To drSubRow.Length - 1

                    ' The = operator of clsRowCompare decides whether the pair joins. Each match
                    ' adds exactly one row.
                    If drMaiRow(intM) = drSubRow(intS) Then
                        Dim wNewRow As DataRow = dtRtnTable.NewRow
                        Dim wRow As DataRow = drMaiRow(intM).getDataRow()

                        Dim intCol As Integer
                        Dim strCol As String

                        ' Values are copied by column name; every name in the narrowed main table
                        ' also exists in the result, which took all of Me's columns.
                        For intCol = 0 To dtMaiTableKeys.Columns.Count - 1
                            strCol = dtMaiTableKeys.Columns(intCol).ColumnName
                            wNewRow(strCol) = wRow(strCol)
                        Next


                        wRow = drSubRow(intS).getDataRow()

                        For intCol = 0 To dtSubTableKeys.Columns.Count - 1
                            strCol = dtSubTableKeys.Columns(intCol).ColumnName

                            ' Columns the main table also has, keys included, are not overwritten,
                            ' so each shared column keeps the main row's value.
                            If (dtMainTable.Columns.Contains(strCol) = True) Then Continue For


                            wNewRow(strCol) = wRow(strCol)
                        Next

                        ' A failure on any row, such as a value that does not fit the column type,
                        ' jumps to the catch. The rows added before it stay in the result.
                        dtRtnTable.Rows.Add(wNewRow)

                    End If

                Next


            Next

        Catch wEx As Exception

        Finally


        End Try

        ' After an exception the result may hold only some of the joined rows, with no sign of the
        ' failure.
        Return dtRtnTable



    End Function




    ''' <summary>
    ''' Prepares both tables before makeJointTableEx_All. When strColumnNames is given, each side is
    ''' filtered and then cut to the requested names it has, plus its key fields. Without column
    ''' names, both tables pass through unchanged, and makeJointTableEx_All does the filtering.
    ''' Returns Nothing if anything throws.
    ''' </summary>
    Public Function makeJointTableEx(ByVal stcMaiTable As STC_JOINT_TABLE_EX, _
                                      ByVal stcSubTable As STC_JOINT_TABLE_EX, _
                                      ByVal clsSubDataTable As clsAppDataTable, _
                                      Optional ByVal strNewTableName As String = "", _
                                      Optional ByVal strColumnNames() As String = Nothing _
                                     ) As clsAppDataTable

        Dim dtMainTable As clsAppDataTable

        Dim dtSubTable As clsAppDataTable

        ' Ordered lists of the column names to keep on each side; intFind keeps a key out of the
        ' list when it is already there.
        Dim objArrMainColumns As New clsObjectArray(50, 5)
        Dim objArrSubColumns As New clsObjectArray(50, 5)

        Dim dtColumns As clsAppDataTable

        Dim i As Integer


        dtMainTable = Me
        dtSubTable = clsSubDataTable
        dtColumns = Nothing

        Try

            ' Projection runs only for a non-Nothing name array; an empty array still projects
            ' down to the key fields alone.
            If (Not IsNothing(strColumnNames)) Then

#Region "Create Main Table Columns"

                ' Requested names missing from this table are dropped silently, so one list can
                ' name columns of both tables.
                For i = 0 To strColumnNames.Length - 1
                    If Me.Columns.Contains(strColumnNames(i)) = True Then
                        objArrMainColumns.add(strColumnNames(i))
                    End If
                Next

                ' Key fields are always kept, because makeJointTableEx_All rejects the join when a
                ' key column is missing.
                For i = 0 To stcMaiTable.m_strKeyField.Length - 1
                    If (objArrMainColumns.intFind(stcMaiTable.m_strKeyField(i)) < 0) Then
                        objArrMainColumns.add(stcMaiTable.m_strKeyField(i))
                    End If
                Next

                ' Rows are filtered before the projection, which may drop the filter fields.
                If (stcMaiTable.m_strFltrFlds.Length > 0) And (stcMaiTable.m_strFltrVals.Length > 0) Then
                    dtMainTable = dtMainTable.getSubDataRows(stcMaiTable.m_strFltrFlds, stcMaiTable.m_strFltrVals, "", True)
                    ' Clearing the fields makes makeJointTableEx_All skip its filter, whose
                    ' columns may no longer exist. Only this local copy of the argument is
                    ' changed.
                    stcMaiTable.m_strFltrFlds = New String() {}
                End If
                ' dtMainTable now holds only the filtered rows and kept columns, and it becomes Me
                ' inside makeJointTableEx_All.
                dtMainTable = dtMainTable.getSubDataColumns(objArrMainColumns.getStrArray(""), "", True, False)

#End Region

            End If


            If (Not IsNothing(strColumnNames)) Then

#Region "Create Sub Table Columns"

                ' The same request list is checked against the sub table, so a name found in both
                ' tables is kept on both sides. The join keeps the main side's value.
                For i = 0 To strColumnNames.Length - 1
                    If clsSubDataTable.Columns.Contains(strColumnNames(i)) = True Then
                        objArrSubColumns.add(strColumnNames(i))
                    End If
                Next

                For i = 0 To stcSubTable.m_strKeyField.Length - 1
                    If (objArrSubColumns.intFind(stcSubTable.m_strKeyField(i)) < 0) Then
                        objArrSubColumns.add(stcSubTable.m_strKeyField(i))
                    End If
                Next

                ' Same order as the main side: filter first, clear the filter fields, then
                ' project.
                If (stcSubTable.m_strFltrFlds.Length > 0) And (stcSubTable.m_strFltrVals.Length > 0) Then
                    dtSubTable = dtSubTable.getSubDataRows(stcSubTable.m_strFltrFlds, stcSubTable.m_strFltrVals, "", True)
                    stcSubTable.m_strFltrFlds = New String() {}
                End If
                dtSubTable = dtSubTable.getSubDataColumns(objArrSubColumns.getStrArray(""), "", True, False)

#End Region

            End If


            ' Runs the join on the prepared main table, so its schema and key checks see the
            ' projected columns, not this table's.
            dtColumns = dtMainTable.makeJointTableEx_All(stcMaiTable, _
                                                                   stcSubTable, _
                                                                   dtSubTable, _
                                                                   strNewTableName)


        Catch wEx As Exception

        End Try

        ' Nothing when an exception escaped the preparation or the join; otherwise the joined
        ' table.
        Return dtColumns
    End Function

    ''' <summary>
    ''' Entry point for STC_JOINT_TABLE_WEX callers, whose keys, filter fields and values are
    ''' clsObjectArray lists. It copies them into STC_JOINT_TABLE_EX arrays and runs the
    ''' column-aware join. It then removes duplicate rows through m_subMakeUniqueTable when
    ''' blnMakeUnique is True.
    ''' </summary>
    Public Function makeJointTableWEx( _
                                      ByVal stcMaiTableWEX As STC_JOINT_TABLE_WEX, _
                                      ByVal stcSubTableWEX As STC_JOINT_TABLE_WEX, _
                                      ByVal objSubDataTable As clsAppDataTable, _
                                      ByVal blnMakeUnique As Boolean, _
                                      Optional ByVal strNewTableName As String = "", _
                                      Optional ByVal objColumnNames As clsObjectArray = Nothing _
                                     ) As clsAppDataTable

        Dim dtReturn As clsAppDataTable = Nothing

        Dim stcMaiTable As New STC_JOINT_TABLE_EX
        Dim stcSubTable As New STC_JOINT_TABLE_EX

        Dim strColumns() As String = Nothing

        Try

            ' getStrArray turns each list into a string array; m_objSelFlds and m_objSelVals
            ' become the filter fields and values.
            stcMaiTable.m_strKeyField = stcMaiTableWEX.m_objKeyFlds.getStrArray("")
            stcMaiTable.m_strFltrFlds = stcMaiTableWEX.m_objSelFlds.getStrArray("")
            stcMaiTable.m_strFltrVals = stcMaiTableWEX.m_objSelVals.getStrArray("")

            stcSubTable.m_strKeyField = stcSubTableWEX.m_objKeyFlds.getStrArray("")
            stcSubTable.m_strFltrFlds = stcSubTableWEX.m_objSelFlds.getStrArray("")
            stcSubTable.m_strFltrVals = stcSubTableWEX.m_objSelVals.getStrArray("")


            If Not IsNothing(objColumnNames) Then
                strColumns = objColumnNames.getStrArray("")
            End If


            ' With a String name and a String() list, this call binds to the column-aware overload
            ' without blnMakeUnique.
            dtReturn = makeJointTableEx(stcMaiTable, _
                                        stcSubTable, _
                                        objSubDataTable, _
                                        strNewTableName, _
                                        strColumns _
                                        )

            ' Duplicates are removed from the joined rows, after any multiplication by repeated
            ' keys, not from the inputs.
            If blnMakeUnique Then
                dtReturn.m_subMakeUniqueTable()
            End If

        Catch ex As Exception

        End Try


        Return dtReturn

    End Function


    ''' <summary>
    ''' Same join as the column-aware overload, with optional removal of duplicate rows from the
    ''' result when blnMakeUnique is True.
    ''' </summary>
    Public Function makeJointTableEx(ByVal stcMaiTable As STC_JOINT_TABLE_EX, _
                                     ByVal stcSubTable As STC_JOINT_TABLE_EX, _
                                     ByVal clsSubDataTable As clsAppDataTable, _
                                     ByVal blnMakeUnique As Boolean, _
                                     Optional ByVal strNewTableName As String = "", _
                                     Optional ByVal strColumnNames() As String = Nothing _
                                     ) As clsAppDataTable

        Dim dtReturn As clsAppDataTable = Nothing

        Try


            ' Passing a String and a String() selects the overload without blnMakeUnique, so this
            ' call does not come back here.
            dtReturn = makeJointTableEx(stcMaiTable, _
                                        stcSubTable, _
                                        clsSubDataTable, _
                                        strNewTableName, _
                                        strColumnNames _
                                        )

            If blnMakeUnique Then
                dtReturn.m_subMakeUniqueTable()
            End If

        Catch ex As Exception

        End Try


        Return dtReturn
    End Function

    ''' <summary>
    ''' Variant that takes the column list as a clsObjectArray. blnMakeUnique and the column list
    ''' are required here and the table name comes last, which differs from the neighbouring
    ''' overloads.
    ''' </summary>
    Public Function makeJointTableEx(ByVal stcMaiTable As STC_JOINT_TABLE_EX, _
                                      ByVal stcSubTable As STC_JOINT_TABLE_EX, _
                                      ByVal clsSubDataTable As clsAppDataTable, _
                                      ByVal blnMakeUnique As Boolean, _
                                      ByVal objColumnNames As clsObjectArray, _
                                      Optional ByVal strNewTableName As String = "" _
                                      ) As clsAppDataTable

        Dim dtReturn As clsAppDataTable = Nothing

        Dim strColumns() As String = Nothing

        Try

            ' A Nothing list stays a Nothing array, which turns off column projection further
            ' down.
            If Not IsNothing(objColumnNames) Then
                strColumns = objColumnNames.getStrArray("")
            End If

            ' Hands over to the Boolean overload, which joins and then optionally removes
            ' duplicates.
            dtReturn = makeJointTableEx(stcMaiTable, _
                                        stcSubTable, _
                                        clsSubDataTable, _
                                        blnMakeUnique, _
                                        strNewTableName, _
                                        strColumns _
                                        )

        Catch ex As Exception

        End Try


        Return dtReturn
    End Function


    ''' <summary>
    ''' The same join as the STC_JOINT_TABLE_EX version, but each side carries one filter string in
    ''' m_strFilter instead of field/value arrays.
    ''' </summary>
    Public Function makeJointTableEx_All(ByVal stcMaiTable As STC_JOINT_TABLE, _
                                         ByVal stcSubTable As STC_JOINT_TABLE, _
                                         ByVal clsSubDataTable As clsAppDataTable, _
                                         ByVal strNewTableName As String) As clsAppDataTable
        Dim dcColumn As DataColumn
        Dim dcNewColumn As DataColumn
        Dim dtRtnTable As New clsAppDataTable
        Dim i As Integer

        Dim dtMainTable As clsAppDataTable
        Dim dtSubTable As clsAppDataTable

#Region "Make New Target Table"

        'Create Columns
        'and Column Expression

        If _
            IsNothing(strNewTableName) = False _
        AndAlso (strNewTableName.Length > 0) _
        Then

            dtRtnTable.TableName = strNewTableName

        End If


        dtMainTable = Me
        dtSubTable = clsSubDataTable

        ' Unlike the EX version, both filters are applied every time, whatever the filter strings
        ' contain; the column-aware wrapper clears them to "" after filtering.
        dtMainTable = Me.getSubDataRows(stcMaiTable.m_strFilter, True)
        dtSubTable = clsSubDataTable.getSubDataRows(stcSubTable.m_strFilter, True)

        Try

#Region "Copy Merge Table Structure"

            With dtRtnTable

                .Namespace = Me.Namespace
                .MinimumCapacity = Math.Max(Me.MinimumCapacity, clsSubDataTable.MinimumCapacity)
                .CaseSensitive = Me.CaseSensitive

            End With


            ' Schema copy as in the EX overload: main columns first, then sub columns whose names
            ' are new, using Me and clsSubDataTable rather than the filtered tables.
            For i = 0 To Me.Columns.Count - 1

                dcColumn = Me.Columns.Item(i)

                Dim wCol As DataColumn = dcColumn

                dcNewColumn = New DataColumn _
                                    (wCol.ColumnName, _
                                     wCol.DataType, _
                                     wCol.Expression, _
                                     wCol.ColumnMapping _
                                    )
                dcNewColumn.MaxLength = wCol.MaxLength
                dtRtnTable.Columns.Add(dcNewColumn)


            Next

            For i = 0 To clsSubDataTable.Columns.Count - 1

                dcColumn = clsSubDataTable.Columns.Item(i)

                Dim wCol As DataColumn = dcColumn

                If (dtRtnTable.Columns.Contains(wCol.ColumnName)) Then Continue For


                dcNewColumn = New DataColumn _
                                    (wCol.ColumnName, _
                                     wCol.DataType, _
                                     wCol.Expression, _
                                     wCol.ColumnMapping _
                                    )
                dcNewColumn.MaxLength = wCol.MaxLength
                dtRtnTable.Columns.Add(dcNewColumn)

            Next


#End Region


        Catch wEx As Exception

        End Try

        ' A key count mismatch, or a key column missing from either table, returns the merged
        ' columns without rows.
        If (stcMaiTable.m_strKeyField.Length <> stcSubTable.m_strKeyField.Length) Then
            Return dtRtnTable
        End If

        For i = 0 To stcMaiTable.m_strKeyField.Length - 1
            If (Me.Columns.Contains(stcMaiTable.m_strKeyField(i)) = False) Then
                Return dtRtnTable
            End If
        Next

        For i = 0 To stcSubTable.m_strKeyField.Length - 1
            If (clsSubDataTable.Columns.Contains(stcSubTable.m_strKeyField(i)) = False) Then
                Return dtRtnTable
            End If
        Next

#End Region

        Try


            '<< 処理方針 >>
            '1) 抽出条件用テーブルを作成する
            '2) 両テーブルから１レコード取得し、キーフィールド値を抽出条件用に設定する(抽出条件フィールド・値配列を作る)
            '3) 抽出条件用テーブルにレコードがあれば、合併テーブルに該当レコード情報をコピー
            '   なければ次の抽出条件へ


            Dim dtMaiTableKeys As clsAppDataTable
            Dim dtSubTableKeys As clsAppDataTable

            Dim dtCndTable As clsAppDataTable

            Dim drMaiRow As clsAppDataTable.clsRowCompare()
            Dim drSubRow As clsAppDataTable.clsRowCompare()

            'キー列の作成
            dtMaiTableKeys = dtMainTable.getSubDataColumns(stcMaiTable.m_strKeyField, "", True, True)
            dtSubTableKeys = dtSubTable.getSubDataColumns(stcSubTable.m_strKeyField, "", True, True)

            ' Key combinations present on both sides; each side is then cut to rows with those
            ' keys before pairing.
            dtCndTable = dtMaiTableKeys.makeIntersect(dtSubTableKeys, "", False, Nothing, Nothing)

            dtMaiTableKeys = dtMainTable.makeIntersect(dtCndTable, _
                                                       "", _
                                                       True, _
                                                       stcMaiTable.m_strKeyField, _
                                                       Nothing)

            dtSubTableKeys = dtSubTable.makeIntersect(dtCndTable, _
                                                      "", _
                                                      True, _
                                                      stcSubTable.m_strKeyField, _
                                                      Nothing)


            drMaiRow = New clsAppDataTable.clsRowCompare() {}
            drSubRow = New clsAppDataTable.clsRowCompare() {}


            Dim strFields As String

            If Not IsNothing(dtMaiTableKeys) Then

                strFields = Nothing
                drMaiRow = clsAppDataTable.clsRowCompare.createRowCompareArray(dtMaiTableKeys, _
                                                                             stcMaiTable.m_strKeyField, _
                                                                             strFields)

            End If

            If Not IsNothing(dtSubTableKeys) Then

                strFields = Nothing
                drSubRow = clsAppDataTable.clsRowCompare.createRowCompareArray(dtSubTableKeys, _
                                                                             stcSubTable.m_strKeyField, _
                                                                             strFields)

            End If


            Dim intM As Integer
            Dim intS As Integer

            ' Every pair of main and sub rows is tested, so repeated keys give one joined row per
            ' matching pair.
            For intM = 0 To drMaiRow.Length - 1

                For intS = 0 To drSubRow.Length - 1
                    If drMaiRow(intM) = drSubRow(intS) Then
                        Dim wNewRow As DataRow = dtRtnTable.NewRow
                        Dim wRow As DataRow = drMaiRow(intM).getDataRow()

                        Dim intCol As Integer
                        Dim strCol As String

                        For intCol = 0 To dtMaiTableKeys.Columns.Count - 1
                            strCol = dtMaiTableKeys.Columns(intCol).ColumnName
                            wNewRow(strCol) = wRow(strCol)
                        Next


                        wRow = drSubRow(intS).getDataRow()

                        For intCol = 0 To dtSubTableKeys.Columns.Count - 1
                            strCol = dtSubTableKeys.Columns(intCol).ColumnName

                            ' Columns the main table also has keep the main row's value; only new
                            ' sub columns are filled from the sub row.
                            If (dtMainTable.Columns.Contains(strCol) = True) Then Continue For


                            wNewRow(strCol) = wRow(strCol)
                        Next

                        dtRtnTable.Rows.Add(wNewRow)

                    End If

                Next


            Next

        Catch wEx As Exception

        Finally


        End Try


        ' Rows added before an exception stay in the returned table.
        Return dtRtnTable

    End Function

    ''' <summary>
    ''' Column-aware wrapper for STC_JOINT_TABLE. With a column list, each side is filtered by its
    ''' m_strFilter and then cut to the requested names it has plus its keys. Without one, the
    ''' tables go to makeJointTableEx_All unchanged.
    ''' </summary>
    Public Function makeJointTableEx(ByVal stcMaiTable As STC_JOINT_TABLE, _
                                  ByVal stcSubTable As STC_JOINT_TABLE, _
                                  ByVal clsSubDataTable As clsAppDataTable, _
                                  Optional ByVal strNewTableName As String = "", _
                                  Optional ByVal strColumnNames() As String = Nothing _
                                 ) As clsAppDataTable

        Dim dtMainTable As clsAppDataTable

        Dim dtSubTable As clsAppDataTable

        Dim objArrMainColumns As New clsObjectArray(50, 5)
        Dim objArrSubColumns As New clsObjectArray(50, 5)

        Dim dtColumns As clsAppDataTable

        Dim i As Integer


        dtMainTable = Me
        dtSubTable = clsSubDataTable
        dtColumns = Nothing

        Try

            If (Not IsNothing(strColumnNames)) Then

#Region "Create Main Table Columns"

                For i = 0 To strColumnNames.Length - 1
                    If Me.Columns.Contains(strColumnNames(i)) = True Then
                        objArrMainColumns.add(strColumnNames(i))
                    End If
                Next

                ' Keys are appended when they are not already listed, so the key check in
                ' makeJointTableEx_All finds them after projection.
                For i = 0 To stcMaiTable.m_strKeyField.Length - 1
                    If (objArrMainColumns.intFind(stcMaiTable.m_strKeyField(i)) < 0) Then
                        objArrMainColumns.add(stcMaiTable.m_strKeyField(i))
                    End If
                Next

                ' Rows are filtered before the projection, which may drop the filter's fields.
                dtMainTable = dtMainTable.getSubDataRows(stcMaiTable.m_strFilter, True)
                ' Cleared so that makeJointTableEx_All filters the projected table with an empty
                ' string instead of a filter that may name dropped columns.
                stcMaiTable.m_strFilter = ""
                dtMainTable = dtMainTable.getSubDataColumns(objArrMainColumns.getStrArray(""), "", True, False)

#End Region

            End If


            If (Not IsNothing(strColumnNames)) Then

#Region "Create Sub Table Columns"

                For i = 0 To strColumnNames.Length - 1
                    If clsSubDataTable.Columns.Contains(strColumnNames(i)) = True Then
                        objArrSubColumns.add(strColumnNames(i))
                    End If
                Next

                For i = 0 To stcSubTable.m_strKeyField.Length - 1
                    If (objArrSubColumns.intFind(stcSubTable.m_strKeyField(i)) < 0) Then
                        objArrSubColumns.add(stcSubTable.m_strKeyField(i))
                    End If
                Next

                ' The sub side follows the same order: filter, clear the filter, then project.
                dtSubTable = dtSubTable.getSubDataRows(stcSubTable.m_strFilter, True)
                stcSubTable.m_strFilter = ""
                dtSubTable = dtSubTable.getSubDataColumns(objArrSubColumns.getStrArray(""), "", True, False)

#End Region

            End If


            ' Joins on the prepared main table, so the schema of the result follows the projected
            ' columns.
            dtColumns = dtMainTable.makeJointTableEx_All(stcMaiTable, _
                                                         stcSubTable, _
                                                         dtSubTable, _
                                                         strNewTableName)


        Catch wEx As Exception

        End Try

        Return dtColumns
    End Function

    ''' <summary>
    ''' Boolean variant for STC_JOINT_TABLE: joins through the column-aware overload, then runs
    ''' m_subMakeUniqueTable on the result when blnMakeUnique is True.
    ''' </summary>
    Public Function makeJointTableEx(ByVal stcMaiTable As STC_JOINT_TABLE, _
                                     ByVal stcSubTable As STC_JOINT_TABLE, _
                                     ByVal clsSubDataTable As clsAppDataTable, _
                                     ByVal blnMakeUnique As Boolean, _
                                     Optional ByVal strNewTableName As String = "", _
                                     Optional ByVal strColumnNames() As String = Nothing _
                                     ) As clsAppDataTable

        Dim dtReturn As clsAppDataTable = Nothing

        Try


            dtReturn = makeJointTableEx(stcMaiTable, _
                                        stcSubTable, _
                                        clsSubDataTable, _
                                        strNewTableName, _
                                        strColumnNames _
                                        )

            If blnMakeUnique Then
                dtReturn.m_subMakeUniqueTable()
            End If

        Catch ex As Exception

        End Try


        Return dtReturn
    End Function


    ''' <summary>
    ''' レコード数を返します
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getRecCount() As Integer

        ' Counts every row in the Rows collection, including rows marked Deleted that have not yet
        ' been accepted.
        Return Me.Rows.Count


    End Function

    ''' <summary>
    ''' 条件を満たすレコード配列を返します。
    ''' </summary>
    ''' <param name="objCndField"></param>
    ''' <param name="objCndValue"></param>
    ''' <param name="strAddWhereSQL"></param>
    ''' <param name="blnSkipNull"></param>
    ''' <param name="objErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function getSubDataRows(ByVal objCndField As clsObjectArray, _
                                  ByVal objCndValue As clsObjectArray, _
                                  ByVal strAddWhereSQL As String, _
                                  ByVal blnSkipNull As Boolean, _
                                  ByVal strTableName As String, _
                                  ByVal objErrMsg As clsMessageBox) As clsAppDataTable

        'ログ：========================================================================================================
        Const constFncName As String = "getSubDataRows"

        Dim blnRet As Boolean = False


        ' Stays Nothing unless a table was built without error, so callers test the result for
        ' Nothing.
        getSubDataRows = Nothing


        '出力作成========================================================================================================
        Dim dtOut As clsAppDataTable
        dtOut = Nothing

        Try


            '条件を満たすレコード配列を宣言します
            Dim drGet() As DataRow

            Dim strErrMsg As String
            ' Starts empty because the callee reads any non-empty message as a failure.
            strErrMsg = ""

            '条件を満たすレコード配列を返します。
            '条件式はADOオブジェクトの Filter プロパティに倣います
            drGet = Me.getDataRows(objCndField, _
                                   objCndValue, _
                                   strAddWhereSQL, _
                                   blnSkipNull, _
                                   strErrMsg _
                                   )


            ' A filter or selection error is logged to objErrMsg and the method returns Nothing
            ' instead of an empty table.
            If strErrMsg.Length > 0 Then

                objErrMsg.m_addMsg(strErrMsg, "Me.getDataRows()", constFncName, "clsAppDataTable.vb")
                Exit Try

            End If


            ' Wraps the selected rows in a new table named strTableName, built with this table as
            ' the third argument.
            dtOut = New clsAppDataTable(drGet, strTableName, Me)


            '正常終了
            blnRet = True


        Catch ex As Exception

            objErrMsg.m_addMsg("Exception : " & ex.Message, constFncName, constFncName, "clsAppDataTable.vb")

        Finally

            ' On any failure a partly built table is disposed, so the caller gets Nothing and
            ' never a half-filled table.
            If blnRet = False Then

                If IsNothing(dtOut) = False Then
                    dtOut.Dispose()

                    dtOut = Nothing

                End If

            End If

        End Try


        getSubDataRows = dtOut

    End Function

    ''' <summary>
    ''' Copies the rows matching strFilter into a clone of this table, renames it when a name is
    ''' given, and optionally removes duplicate rows. A bad filter expression makes Select throw,
    ''' and the catch returns the clone empty.
    ''' </summary>
    Public Overloads Function getSubDataRows(ByVal strFilter As String, _
                                  ByVal strNewTableName As String, _
                                  ByVal blnMakeUnique As Boolean _
                                 ) As clsAppDataTable

        Dim dtReturn As clsAppDataTable

        Dim drRow As DataRow = Nothing
        Dim drNewRow As DataRow = Nothing
        Dim drSelect() As DataRow = Nothing
        Dim i As Integer

        ' The clone is made before the Try, so the method returns this table's structure even when
        ' selection fails.
        dtReturn = Me.getClone()

        Try

            If _
                IsNothing(strNewTableName) = False _
            AndAlso (strNewTableName.Length > 0) _
            Then

                dtReturn.TableName = strNewTableName

            End If

            ' DataTable.Select with an empty filter matches every row; matches come back in the
            ' table's default order.
            drSelect = Me.Select(strFilter)

            For Each drRow In drSelect

                drNewRow = dtReturn.NewRow

                ' Values are copied by position, so this relies on the clone keeping this table's
                ' column order.
                For i = 0 To dtReturn.Columns.Count - 1

                    drNewRow(i) = drRow(i)

                Next
                dtReturn.Rows.Add(drNewRow)

            Next


            ' De-duplication runs after all matching rows are copied, on the copy only; this table
            ' is not changed.
            If blnMakeUnique = True Then
                dtReturn.m_subMakeUniqueTable()
            End If

        Catch wEx As Exception


        End Try


        Return dtReturn


    End Function

    ''' <summary>
    ''' 条件を満たすレコード配列を返します。
    ''' </summary>
    ''' <param name="strFilter"></param>
    ''' <param name="strSort"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDataRows(ByVal strFilter As String, _
                               Optional ByVal strSort As String = "", _
                               Optional ByRef strErrMsg As String = Nothing _
                              ) As DataRow()

        Dim blnRet As Boolean = False

        ' An empty array is the default, so a failed Select returns no rows rather than Nothing.
        getDataRows = New DataRow() {}

        'いずれかの引数が
        'NULL または 0の場合、条件なし、ソートの実行なしとみなします


        Try


            ' An empty filter selects every row and an empty sort keeps the default order.
            getDataRows = Me.Select( _
                                   strFilter, _
                                   strSort _
                                   )

            blnRet = True

        Catch ex As Exception

            ' The message is written only when the caller passed a non-Nothing string. With the
            ' default Nothing, errors are silent and only the empty result shows them.
            If IsNothing(strErrMsg) = False Then

                strErrMsg = ex.Message

            End If

        Finally

            ' On failure the message gets a method prefix, for example "clsAppDataTable :
            ' getDataRows() : " followed by the exception text.
            If (blnRet = False) Then

                If IsNothing(strErrMsg) = False Then _
                     strErrMsg = "clsAppDataTable : getDataRows() : " & strErrMsg

            End If

        End Try


    End Function

    ''' <summary>
    ''' Returns one page of the filtered and sorted rows, starting at zero-based position
    ''' intStartRow and holding at most intRowCount rows.
    ''' </summary>
    Public Function getDataRows(ByVal strFilter As String, _
                                ByVal intStartRow As Integer, _
                                ByVal intRowCount As Integer, _
                                Optional ByVal strSort As String = "", _
                                Optional ByRef strErrMsg As String = Nothing _
                              ) As DataRow()

        Dim blnRet As Boolean = False

        getDataRows = New DataRow() {}

        'いずれかの引数が
        'NULL または 0の場合、条件なし、ソートの実行なしとみなします

        Try

            Dim drSel() As DataRow
            Dim intIdx As Integer


            Try

                drSel = Me.Select(strFilter, strSort)

                ' A start position outside the selection gives an empty array without error.
                ' Example: 5 matching rows and intStartRow 5 gives no rows.
                If (0 <= intStartRow) And (intStartRow < drSel.Length) Then

                    ' The count is clamped to the rows left. Example: 10 matches, start 8, count 5
                    ' gives min(5, 2) = 2, so rows 8 and 9 are returned.
                    intRowCount = Math.Min(intRowCount, drSel.Length - intStartRow)

                    ' The result is resized to exactly the clamped count; a count of zero gives an
                    ' empty array.
                    ReDim getDataRows(intRowCount - 1)

                    For intIdx = 0 To intRowCount - 1
                        getDataRows.SetValue(drSel(intIdx + intStartRow), intIdx)
                    Next

                End If

                blnRet = True

            Catch exSub As Exception

                ' Select errors, such as a bad filter or sort expression, are reported only
                ' through a non-Nothing strErrMsg.
                If IsNothing(strErrMsg) = False Then
                    strErrMsg = exSub.Message
                End If


            End Try

        Finally

            ' The prefix is added only when the page could not be read and a message string was
            ' supplied.
            If (blnRet = False) And _
            (IsNothing(strErrMsg) = False) Then

                strErrMsg = "clsAppDataTable : getDataRows() : " & strErrMsg

            End If

        End Try


    End Function


    ''' <summary>
    ''' 条件を満たすレコード配列を返します。
    ''' </summary>
    ''' <param name="strCndField">条件列</param>
    ''' <param name="strCndValue">'条件列を満たす値</param>
    ''' <param name="strAddWhereSQL">条件列値以外の条件</param>
    ''' <param name="blnSkipNull"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDataRows(ByVal strCndField() As String, _
                               ByVal strCndValue() As String, _
                               ByVal strAddWhereSQL As String, _
                               ByVal blnSkipNull As Boolean, _
                          ByRef strErrMsg As String) As DataRow()

        Dim blnRet As Boolean = False

        ' Starts empty; the Finally resets it to empty on any failure as well.
        getDataRows = New DataRow() {}

        'いずれかの引数が
        'NULL または 0の場合、条件なし、ソートの実行なしとみなします

        Dim strFilter As String


        Try

            ' getConditionFilter turns the field/value arrays, the extra WHERE text and the
            ' blnSkipNull flag into one filter string, and reports problems through strErrMsg.
            strFilter = Me.getConditionFilter( _
                                  strCndField, _
                                  strCndValue, _
                                  strAddWhereSQL, _
                                  blnSkipNull, _
                                  strErrMsg)


            ' A Nothing filter ends the method with an empty array and no added message.
            If IsNothing(strFilter) = True Then Exit Try


            ' The filter runs with no sort; any error the inner call reports is already prefixed.
            getDataRows = Me.getDataRows(strFilter, "", strErrMsg)


            ' Any non-empty text counts as an error, so a message already present on entry also
            ' ends the call with no rows.
            If IsNothing(strErrMsg) = False Then

                If strErrMsg.Length > 0 Then Exit Try


            End If


            blnRet = True

        Catch ex As Exception

            If IsNothing(strErrMsg) = False Then

                strErrMsg = ex.Message

            End If

        Finally

            '戻り値が設定されていない状態で抜けた場合は
            'ゼロ配列を設定する
            If (blnRet = False) Then

                ' Any failed path returns a zero-length array, discarding rows from an earlier
                ' step.
                ReDim getDataRows(-1)

            End If

        End Try


    End Function

    ''' <summary>
    ''' 条件を満たすレコード配列を返します。
    ''' </summary>
    ''' <param name="objCndField"></param>
    ''' <param name="objCndValue"></param>
    ''' <param name="strAddWhereSQL"></param>
    ''' <param name="blnSkipNull"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDataRows(ByVal objCndField As clsObjectArray, _
                               ByVal objCndValue As clsObjectArray, _
                               ByVal strAddWhereSQL As String, _
                               ByVal blnSkipNull As Boolean, _
                          ByRef strErrMsg As String) As DataRow()

        ' Both lists are turned into string arrays and passed to the string-array overload, so the
        ' same filter rules and error handling apply.
        Dim strCndField() As String = objCndField.getStrArray("")
        Dim strCndValue() As String = objCndValue.getStrArray("")

        getDataRows = Me.getDataRows(strCndField, _
                                     strCndValue, _
                                     strAddWhereSQL, _
                                     blnSkipNull, _
                                     strErrMsg)


    End Function

    ''' <summary>
    ''' 条件を満たすレコード配列を返します。
    ''' </summary>
    ''' <param name="strCndField">条件列</param>
    ''' <param name="strCndValue">'条件列を満たす値</param>
    ''' <param name="strSort">ソート順</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDataRows(ByVal strCndField() As String, _
                               ByVal strCndValue() As String, _
                               Optional ByVal strSort As String = "", _
                               Optional ByRef strErrMsg As String = Nothing _
                              ) As DataRow()

        Dim blnRet As Boolean = False

        ' Default empty result; it is replaced only when the filter is built and Select runs.
        getDataRows = New DataRow() {}

        'いずれかの引数が
        'NULL または 0の場合、条件なし、ソートの実行なしとみなします

        Dim strFilter As String


        Try

            ' This getConditionFilter call takes only fields and values, with no extra WHERE text
            ' and no null-skipping flag.
            strFilter = Me.getConditionFilter( _
                                     strCndField, _
                                     strCndValue, _
                                     strErrMsg)

            ' The filter is used only when no message was reported. With a Nothing strErrMsg, no
            ' check is possible and selection goes ahead.
            If IsNothing(strErrMsg) = False Then

                If strErrMsg.Length > 0 Then Exit Try

            End If

            ' The inner call applies the sort and prefixes its own errors, so a Select failure
            ' reaches the caller with the prefix twice after the Finally below.
            getDataRows = Me.getDataRows(strFilter, strSort, strErrMsg)

            If IsNothing(strErrMsg) = False Then

                If strErrMsg.Length > 0 Then Exit Try

            End If


            blnRet = True

        Catch ex As Exception

            If IsNothing(strErrMsg) = False Then

                strErrMsg = ex.Message

            End If

        Finally

            ' Unlike the overload with blnSkipNull, the array is not reset here; a failure leaves
            ' the array already assigned, usually empty.
            If (blnRet = False) Then

                If IsNothing(strErrMsg) = False Then _
                                 strErrMsg = "clsAppDataTable : getDataRows() : " & strErrMsg

            End If

        End Try


    End Function


End Class
