' Builds arrays of clsRowCompare objects, each wrapping one DataRow with an ordered list of key
' column names and, per key, an ascending flag and a nulls-lowest flag, and sorts them in place.
' The shared createRowCompareArray factories unwrap clsObjectArray inputs into plain arrays and
' create each object through a private constructor that calls setCompareKey. Key-setup failures
' are reported through an optional ByRef error string, and only when the caller supplies one does
' a failure empty the returned array. The < and > operators compare two rows key by key, with
' DBNull and empty strings handled as null. QSort and QSortD use those operators to order an array
' ascending or descending.
Partial Public Class clsAppDataTable
    Inherits DataTable


    Partial Public Class clsRowCompare


#Region "  Public Create Array Function "

        ''' <summary>
        ''' One sort direction for all keys plus optional per-key null flags; the clsObjectArray
        ''' inputs are unwrapped to String and Boolean arrays (defaults "" and False) and passed on.
        ''' objCmpKeyArr must not be Nothing, since getStrArray is called on it directly, while a
        ''' Nothing objNullLowest is forwarded as Nothing.
        ''' </summary>
        Public Shared Function createRowCompareArray(ByVal table As clsAppDataTable, _
                ByVal objCmpKeyArr As clsObjectArray, ByVal blnSort_ASC As Boolean, _
                ByVal objNullLowest As clsObjectArray, Optional ByRef strErrMsg As String = Nothing) As clsRowCompare()
            Dim blnNullLowest_arr() As Boolean
            Dim strCmpKeyArr() As String
            strCmpKeyArr = objCmpKeyArr.getStrArray("")
            If Not IsNothing(objNullLowest) Then
                blnNullLowest_arr = objNullLowest.getBoolArray(False)
            Else
                blnNullLowest_arr = Nothing
            End If
            Return createRowCompareArray(table, strCmpKeyArr, blnSort_ASC, blnNullLowest_arr, strErrMsg)
        End Function

        ''' <summary>
        ''' Per-key direction variant: each flag list is unwrapped only when given, and Nothing is
        ''' forwarded unchanged.
        ''' </summary>
        Public Shared Function createRowCompareArray(ByVal table As clsAppDataTable, _
                ByVal objCmpKeyArr As clsObjectArray, ByVal objSortAscend As clsObjectArray, _
                ByVal objNullLowest As clsObjectArray, Optional ByRef strErrMsg As String = Nothing) As clsRowCompare()
            Dim blnNullLowest_arr() As Boolean
            Dim blnSortAscend_arr() As Boolean
            Dim strCmpKeyArr() As String
            strCmpKeyArr = objCmpKeyArr.getStrArray("")
            If Not IsNothing(objSortAscend) Then
                blnSortAscend_arr = objSortAscend.getBoolArray(False)
            Else
                blnSortAscend_arr = Nothing
            End If
            If Not IsNothing(objNullLowest) Then
                blnNullLowest_arr = objNullLowest.getBoolArray(False)
            Else
                blnNullLowest_arr = Nothing
            End If
            Return createRowCompareArray(table, strCmpKeyArr, blnSortAscend_arr, blnNullLowest_arr, _
                        strErrMsg)
        End Function

        ''' <summary>
        ''' Each row is compared on all of the table's columns in column order, ascending with nulls
        ''' lowest. strErrMsg is cleared only when the caller supplied one; if it was omitted it
        ''' stays Nothing, a key-setup failure can't be detected here, and the row objects simply
        ''' keep an empty key list.
        ''' </summary>
        Public Shared Function createRowCompareArray(ByVal table As clsAppDataTable, _
                Optional ByRef strErrMsg As String = Nothing) As clsRowCompare()
            Dim row_comp() As clsRowCompare
            Dim i As Integer

            If Not IsNothing(strErrMsg) Then
                strErrMsg = ""
            End If
            ' A table with no rows gives ReDim(-1), an empty array, and the loop body never runs.
            ReDim row_comp(table.Rows.Count - 1)
            With table
                For i = 0 To .Rows.Count - 1
                    row_comp(i) = New clsRowCompare(.Rows(i), table, strErrMsg)
                    ' The first failing row discards all work and returns an empty array, so
                    ' callers must check strErrMsg to tell "no rows" from "failed".
                    If Not IsNothing(strErrMsg) AndAlso strErrMsg.Length > 0 Then
                        ReDim row_comp(-1)
                        Exit For
                    End If
                Next
            End With
            Return row_comp
        End Function

        ''' <summary>
        ''' Same loop as above, but every row uses the caller's column names, all ascending with
        ''' nulls lowest.
        ''' </summary>
        Public Shared Function createRowCompareArray(ByVal table As clsAppDataTable, _
                ByVal strCmpKeyArr() As String, _
                Optional ByRef strErrMsg As String = Nothing) As clsRowCompare()
            Dim row_comp() As clsRowCompare
            Dim i As Integer

            If Not IsNothing(strErrMsg) Then
                strErrMsg = ""
            End If
            ReDim row_comp(table.Rows.Count - 1)
            With table
                For i = 0 To .Rows.Count - 1
                    row_comp(i) = New clsRowCompare(.Rows(i), strCmpKeyArr, strErrMsg)
                    If Not IsNothing(strErrMsg) AndAlso strErrMsg.Length > 0 Then
                        ReDim row_comp(-1)
                        Exit For
                    End If
                Next
            End With
            Return row_comp
        End Function

        ''' <summary>
        ''' Unwraps the key names (default "") and delegates to the String-array overload.
        ''' </summary>
        Public Shared Function createRowCompareArray(ByVal table As clsAppDataTable, _
                ByVal objCmpKeyArr As clsObjectArray, _
                Optional ByRef strErrMsg As String = Nothing) As clsRowCompare()
            Dim strCmpKeyArr() As String
            strCmpKeyArr = objCmpKeyArr.getStrArray("")
            Return createRowCompareArray(table, strCmpKeyArr, strErrMsg)
        End Function

        ''' <summary>
        ''' Single-row form returning one object; a failure is reported only through strErrMsg, and
        ''' the object is still returned.
        ''' </summary>
        Public Shared Function createRowCompareArray(ByVal data_row As DataRow, _
                ByVal objCmpKeyArr As clsObjectArray, _
                Optional ByRef strErrMsg As String = Nothing) As clsRowCompare
            Dim row_comp As clsRowCompare
            Dim strCmpKeyArr() As String
            strCmpKeyArr = objCmpKeyArr.getStrArray("")
            row_comp = New clsRowCompare(data_row, strCmpKeyArr, strErrMsg)
            Return row_comp
        End Function

        ''' <summary>
        ''' Builds from a loose row array and sorts before returning; blnSort_ASC chooses QSort or
        ''' QSortD, applied on top of each key's own ascending flag, which is True for every key
        ''' here.
        ''' </summary>
        Public Shared Function createRowCompareArray(ByVal data_rows() As DataRow, _
                        ByVal objCmpKeyArr As clsObjectArray, _
                        ByVal blnSort_ASC As Boolean, _
                        Optional ByRef strErrMsg As String = Nothing) As clsRowCompare()
            Dim row_comp() As clsRowCompare
            Dim i As Integer
            Dim strCmpKeyArr() As String

            If Not IsNothing(strErrMsg) Then
                strErrMsg = ""
            End If
            strCmpKeyArr = objCmpKeyArr.getStrArray("")
            ReDim row_comp(data_rows.Length - 1)
            For i = 0 To data_rows.Length - 1
                row_comp(i) = New clsRowCompare(data_rows(i), strCmpKeyArr, strErrMsg)
                If Not IsNothing(strErrMsg) AndAlso strErrMsg.Length > 0 Then
                    ' The sort below then gets an empty array and returns at once.
                    ReDim row_comp(-1)
                    Exit For
                End If
            Next
            If blnSort_ASC Then
                QSort(row_comp)
            Else
                QSortD(row_comp)
            End If
            Return row_comp
        End Function

#End Region

#Region " Sort "

        ''' <summary>
        ''' Recursive in-place quicksort of positions l..r. l and r are Object, so their comparisons
        ''' and index arithmetic are late-bound; callers normally enter through the one-argument
        ''' overload.
        ''' </summary>
        Public Shared Sub QSort(ByRef objRowCompArr() As clsRowCompare, ByVal l As Object, ByVal r As Object)
            Dim i As Long
            Dim j As Long
            Dim tmp As clsRowCompare
            Dim pivot As clsRowCompare

            ' An empty array, crossed bounds or out-of-range bounds return silently, e.g. l=0, r=5
            ' on a 5-element array sorts nothing.
            If objRowCompArr.Length = 0 Then
                Return
            End If
            If l > r Then
                Return
            End If
            If l < 0 Or l > objRowCompArr.Length - 1 Or r < 0 Or r > objRowCompArr.Length - 1 Then
                Return
            End If
            ' The middle element is the pivot, index 2 for l=0, r=4; it is held as an object
            ' reference, so later swaps don't change what the scans compare against.
            pivot = objRowCompArr((l + r) \ 2)
            i = l
            j = r
            Do
                ' These are the class's operators, both False for rows equal on every key, so each
                ' scan stops at an element equal to the pivot instead of running past it.
                While objRowCompArr(i) < pivot
                    i = i + 1
                End While
                While objRowCompArr(j) > pivot
                    j = j - 1
                End While
                ' Once the scans meet or cross, no element left of i is greater than the pivot and
                ' none right of j is less.
                If i >= j Then
                    Exit Do
                End If
                tmp = objRowCompArr(i)
                objRowCompArr(i) = objRowCompArr(j)
                objRowCompArr(j) = tmp
                ' Stepping past the swapped pair keeps the loop moving when both elements equal
                ' the pivot.
                i = i + 1
                j = j - 1
            Loop
            ' Recursion happens only for sides holding at least two elements.
            If l < i - 1 Then
                QSort(objRowCompArr, l, i - 1)
            End If
            If r > j + 1 Then
                QSort(objRowCompArr, j + 1, r)
            End If
        End Sub

        ''' <summary>
        ''' Sorts the whole array ascending; an empty array gives r = -1, which the guard turns
        ''' away.
        ''' </summary>
        Public Shared Sub QSort(ByRef objRowCompArr() As clsRowCompare)
            QSort(objRowCompArr, 0, objRowCompArr.Length - 1)
        End Sub

        ''' <summary>
        ''' Mirror of QSort with the two scan comparisons swapped, so greater rows come first; a key
        ''' whose own flag is descending therefore ends up in ascending order here.
        ''' </summary>
        Public Shared Sub QSortD(ByRef objRowCompArr() As clsRowCompare, ByVal l As Object, ByVal r As Object)
            Dim i As Long
            Dim j As Long
            Dim tmp As clsRowCompare
            Dim pivot As clsRowCompare

            If objRowCompArr.Length = 0 Then
                Return
            End If
            If l > r Then
                Return
            End If
            If l < 0 Or l > objRowCompArr.Length - 1 Or r < 0 Or r > objRowCompArr.Length - 1 Then
                Return
            End If
            pivot = objRowCompArr((l + r) \ 2)
            i = l
            j = r
            Do
                While objRowCompArr(i) > pivot
                    i = i + 1
                End While
                While objRowCompArr(j) < pivot
                    j = j - 1
                End While
                If i >= j Then
                    Exit Do
                End If
                tmp = objRowCompArr(i)
                objRowCompArr(i) = objRowCompArr(j)
                objRowCompArr(j) = tmp
                i = i + 1
                j = j - 1
            Loop
            If l < i - 1 Then
                QSortD(objRowCompArr, l, i - 1)
            End If
            If r > j + 1 Then
                QSortD(objRowCompArr, j + 1, r)
            End If
        End Sub

        ''' <summary>
        ''' Sorts the whole array descending.
        ''' </summary>
        Public Shared Sub QSortD(ByRef objRowCompArr() As clsRowCompare)
            QSortD(objRowCompArr, 0, objRowCompArr.Length - 1)
        End Sub

#End Region

#Region " Class Constructor "

        ''' <summary>
        ''' All constructors are private, so objects are made only through the shared factories;
        ''' each stores the row first and then builds the key lists from it or from the given keys.
        ''' </summary>
        Private Sub New(ByVal data_row As DataRow, Optional ByRef strErrMsg As String = Nothing)
            m_data_row = data_row
            ' The keys come from the table the row itself belongs to.
            setCompareKey(data_row.Table, strErrMsg)
        End Sub

        Private Sub New(ByVal data_row As DataRow, ByVal table As clsAppDataTable, Optional ByRef strErrMsg As String = Nothing)
            m_data_row = data_row
            setCompareKey(table, strErrMsg)
        End Sub

        Private Sub New(ByVal data_row As DataRow, ByVal strCmpKeyArr() As String, _
                Optional ByRef strErrMsg As String = Nothing)
            m_data_row = data_row
            setCompareKey(strCmpKeyArr, strErrMsg)
        End Sub

        ''' <summary>
        ''' Variants below let the caller fix null placement for every column or per key.
        ''' </summary>
        Private Sub New(ByVal data_row As DataRow, ByVal blnNullLowest As Boolean, ByRef strErrMsg As String)
            m_data_row = data_row
            setCompareKey(data_row.Table, blnNullLowest, strErrMsg)
        End Sub

        Private Sub New(ByVal data_row As DataRow, ByVal table As clsAppDataTable, _
                ByVal blnNullLowest As Boolean, ByRef strErrMsg As String)
            m_data_row = data_row
            setCompareKey(table, blnNullLowest, strErrMsg)
        End Sub

        Private Sub New(ByVal data_row As DataRow, ByVal strCmpKeyArr() As String, ByVal blnNullLowest() As Boolean, _
                ByRef strErrMsg As String)
            m_data_row = data_row
            setCompareKey(strCmpKeyArr, blnNullLowest, strErrMsg)
        End Sub

        Private Sub New(ByVal data_row As DataRow, ByVal strCmpKeyArr() As String, _
            ByVal blnSortAscend() As Boolean, ByVal blnNullLowest() As Boolean, _
            ByRef strErrMsg As String)
            m_data_row = data_row
            setCompareKey(strCmpKeyArr, blnSortAscend, blnNullLowest, strErrMsg)
        End Sub

#End Region

        ''' <summary>
        ''' Gives back the wrapped row, e.g. to read the rows out in sorted order.
        ''' </summary>
        Public Function getDataRow() As DataRow
            Return m_data_row
        End Function

        ''' <summary>
        ''' Uses every column name in column order, ascending and nulls lowest. When the table is
        ''' Nothing or has no columns only the key array is emptied and the flag arrays keep their
        ''' earlier contents; the operators never read them then, because their key loop runs zero
        ''' times.
        ''' </summary>
        Private Sub setCompareKey(ByVal table As clsAppDataTable, Optional ByRef strErrMsg As String = Nothing)
            Dim i As Integer

            Try
                If IsNothing(table) Then
                    ReDim m_strCmpKeyArr(-1)
                    Return
                End If
                If table.Columns.Count = 0 Then
                    ReDim m_strCmpKeyArr(-1)
                    Return
                End If
                ReDim m_strCmpKeyArr(table.Columns.Count - 1)
                ReDim m_blnSortAscend(table.Columns.Count - 1)
                ReDim m_blnNullLowest(table.Columns.Count - 1)
                For i = 0 To table.Columns.Count - 1
                    m_strCmpKeyArr(i) = table.Columns(i).ColumnName
                    m_blnSortAscend(i) = True
                    m_blnNullLowest(i) = True
                Next
            Catch ex As Exception
                ' An emptied key list makes this row compare equal to every other row; the message
                ' is written only when the caller passed a string.
                ReDim m_strCmpKeyArr(-1)
                If Not IsNothing(strErrMsg) Then
                    strErrMsg = "clsRowCompare : setCompareKey() : Error[" & ex.Message & "]"
                End If
            End Try

        End Sub


        ''' <summary>
        ''' Same as above, but the one null-placement flag given is applied to every column.
        ''' </summary>
        Private Sub setCompareKey(ByVal table As clsAppDataTable, ByVal blnNullLowest As Boolean, _
                    ByRef strErrMsg As String)
            Dim i As Integer

            Try
                If IsNothing(table) Then
                    ReDim m_strCmpKeyArr(-1)
                    Return
                End If
                If table.Columns.Count = 0 Then
                    ReDim m_strCmpKeyArr(-1)
                    Return
                End If
                ReDim m_strCmpKeyArr(table.Columns.Count - 1)
                ReDim m_blnSortAscend(table.Columns.Count - 1)
                ReDim m_blnNullLowest(table.Columns.Count - 1)
                For i = 0 To table.Columns.Count - 1
                    m_strCmpKeyArr(i) = table.Columns(i).ColumnName
                    m_blnSortAscend(i) = True
                    If Not IsNothing(blnNullLowest) Then
                        m_blnNullLowest(i) = blnNullLowest
                    Else
                        m_blnNullLowest(i) = True
                    End If
                Next
            Catch ex As Exception
                ReDim m_strCmpKeyArr(-1)
                If Not IsNothing(strErrMsg) Then
                    strErrMsg = "clsRowCompare : setCompareKey() : Error[" & ex.Message & "]"
                End If
            End Try
        End Sub


        ''' <summary>
        ''' Copies the caller's names as given; they aren't checked against any table here, so an
        ''' unknown name fails only later inside the operators, where the exception is swallowed.
        ''' </summary>
        Private Sub setCompareKey(ByVal strCmpKeyArr() As String, Optional ByRef strErrMsg As String = Nothing)
            Dim i As Integer

            Try
                If IsNothing(strCmpKeyArr) Then
                    ReDim m_strCmpKeyArr(-1)
                    Return
                End If
                If strCmpKeyArr.Length = 0 Then
                    ReDim m_strCmpKeyArr(-1)
                    Return
                End If
                ReDim m_strCmpKeyArr(strCmpKeyArr.Length - 1)
                ReDim m_blnSortAscend(strCmpKeyArr.Length - 1)
                ReDim m_blnNullLowest(strCmpKeyArr.Length - 1)
                For i = 0 To strCmpKeyArr.Length - 1
                    m_strCmpKeyArr(i) = strCmpKeyArr(i)
                    m_blnSortAscend(i) = True
                    m_blnNullLowest(i) = True
                Next
            Catch ex As Exception
                ReDim m_strCmpKeyArr(-1)
                If Not IsNothing(strErrMsg) Then
                    strErrMsg = "clsRowCompare : setCompareKey() : Error[" & ex.Message & "]"
                End If
            End Try

        End Sub

        ''' <summary>
        ''' Null flags are read by position: a non-empty flag array must be at least as long as the
        ''' key array, otherwise the index error lands in the Catch and empties the keys. An empty
        ''' or Nothing array means nulls lowest for every key.
        ''' </summary>
        Private Sub setCompareKey(ByVal strCmpKeyArr() As String, ByVal blnNullLowest() As Boolean, _
                    Optional ByRef strErrMsg As String = Nothing)
            Dim i As Integer

            Try
                If IsNothing(strCmpKeyArr) Then
                    ReDim m_strCmpKeyArr(-1)
                    Return
                End If
                If strCmpKeyArr.Length = 0 Then
                    ReDim m_strCmpKeyArr(-1)
                    Return
                End If
                ReDim m_strCmpKeyArr(strCmpKeyArr.Length - 1)
                ReDim m_blnSortAscend(strCmpKeyArr.Length - 1)
                ReDim m_blnNullLowest(strCmpKeyArr.Length - 1)
                For i = 0 To strCmpKeyArr.Length - 1
                    m_strCmpKeyArr(i) = strCmpKeyArr(i)
                    m_blnSortAscend(i) = True
                    If Not IsNothing(blnNullLowest) Then
                        If blnNullLowest.Length > 0 Then
                            m_blnNullLowest(i) = blnNullLowest(i)
                        Else
                            m_blnNullLowest(i) = True
                        End If
                    Else
                        m_blnNullLowest(i) = True
                    End If
                Next
            Catch ex As Exception
                ReDim m_strCmpKeyArr(-1)
                If Not IsNothing(strErrMsg) Then
                    strErrMsg = "clsRowCompare : setCompareKey() : Error[" & ex.Message & "]"
                End If
            End Try

        End Sub

        ''' <summary>
        ''' Both flag arrays follow the positional rule above. Keys {"A","B"} with ascend {False}
        ''' succeed for i=0 but fail at i=1, so the Catch leaves the row with no keys at all.
        ''' </summary>
        Private Sub setCompareKey(ByVal strCmpKeyArr() As String, ByVal blnSortAscend() As Boolean, _
                ByVal blnNullLowest() As Boolean, _
                Optional ByRef strErrMsg As String = Nothing)
            Dim i As Integer

            Try
                If IsNothing(strCmpKeyArr) Then
                    ReDim m_strCmpKeyArr(-1)
                    Return
                End If
                If strCmpKeyArr.Length = 0 Then
                    ReDim m_strCmpKeyArr(-1)
                    Return
                End If
                ReDim m_strCmpKeyArr(strCmpKeyArr.Length - 1)
                ReDim m_blnSortAscend(strCmpKeyArr.Length - 1)
                ReDim m_blnNullLowest(strCmpKeyArr.Length - 1)
                For i = 0 To strCmpKeyArr.Length - 1
                    m_strCmpKeyArr(i) = strCmpKeyArr(i)
                    If Not IsNothing(blnSortAscend) Then
                        If blnSortAscend.Length > 0 Then
                            m_blnSortAscend(i) = blnSortAscend(i)
                        Else
                            m_blnSortAscend(i) = True
                        End If
                    Else
                        m_blnSortAscend(i) = True
                    End If

                    If Not IsNothing(blnNullLowest) Then
                        If blnNullLowest.Length > 0 Then
                            m_blnNullLowest(i) = blnNullLowest(i)
                        Else
                            m_blnNullLowest(i) = True
                        End If
                    Else
                        m_blnNullLowest(i) = True
                    End If
                Next
            Catch ex As Exception
                ReDim m_strCmpKeyArr(-1)
                If Not IsNothing(strErrMsg) Then
                    strErrMsg = "clsRowCompare : setCompareKey() : Error[" & ex.Message & "]"
                End If
            End Try

        End Sub

        ''' <summary>
        ''' The first key position where the two rows differ decides; rows equal on every compared
        ''' position give False. Only as many positions as the shorter key list are compared, and
        ''' each row reads its value from its own DataRow by its own key name.
        ''' </summary>
        Public Shared Operator <(ByVal row1 As clsRowCompare, ByVal row2 As clsRowCompare) As Boolean
            Dim data1 As Object
            Dim data2 As Object
            Dim is_less As Boolean = False
            Dim i As Integer
            Try
                For i = 0 To Math.Min(row1.m_strCmpKeyArr.Length, row2.m_strCmpKeyArr.Length) - 1

                    data1 = row1.m_data_row(row1.m_strCmpKeyArr(i))
                    data2 = row2.m_data_row(row2.m_strCmpKeyArr(i))
                    ' Where clsCmnObject.m_blnString_Strict accepts the value, an empty string is
                    ' handled as DBNull, so it sorts together with nulls.
                    If clsCmnObject.m_blnString_Strict(data1) Then
                        If data1 = "" Then
                            data1 = System.DBNull.Value
                        End If
                    End If
                    If clsCmnObject.m_blnString_Strict(data2) Then
                        If data2 = "" Then
                            data2 = System.DBNull.Value
                        End If
                    End If

                    ' Both present: Object < and > are late-bound, so their meaning depends on the
                    ' runtime types. Ascending 3 vs 5 gives True, or False when row1's flag for
                    ' this key is descending; 5 vs 3 gives False, or True when row2's flag is
                    ' descending. Equal values fall through to the next key.
                    If Not IsDBNull(data1) And Not IsDBNull(data2) Then
                        If data1 < data2 Then
                            is_less = True
                            If Not row1.m_blnSortAscend(i) Then
                                is_less = False
                            End If
                            Exit For
                        ElseIf data1 > data2 Then
                            is_less = False
                            If Not row2.m_blnSortAscend(i) Then
                                is_less = True
                            End If
                            Exit For
                        End If
                    ElseIf IsDBNull(data1) And Not IsDBNull(data2) Then
                        is_less = row1.m_blnNullLowest(i)
                        If Not row1.m_blnSortAscend(i) Then
                            is_less = Not is_less
                        End If
                        Exit For
                    ElseIf Not IsDBNull(data1) And IsDBNull(data2) Then
                        is_less = Not row2.m_blnNullLowest(i)
                        If Not row2.m_blnSortAscend(i) Then
                            is_less = Not is_less
                        End If
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try
            ' Any exception, such as an unknown column name or values that can't be compared, is
            ' swallowed; is_less is only set right before Exit For, so such a case returns False.
            Return is_less
        End Operator


        ''' <summary>
        ''' Mirrors &lt; with the rows' roles exchanged: for the same two rows and flags, a &gt; b
        ''' gives the same answer as b &lt; a, which keeps QSort's two scans consistent.
        ''' </summary>
        Public Shared Operator >(ByVal row1 As clsRowCompare, ByVal row2 As clsRowCompare) As Boolean
            Dim data1 As Object
            Dim data2 As Object
            Dim is_great As Boolean = False
            Dim i As Integer

            Try
                For i = 0 To Math.Min(row1.m_strCmpKeyArr.Length, row2.m_strCmpKeyArr.Length) - 1

                    data1 = row1.m_data_row(row1.m_strCmpKeyArr(i))
                    data2 = row2.m_data_row(row2.m_strCmpKeyArr(i))
                    If clsCmnObject.m_blnString_Strict(data1) Then
                        If data1 = "" Then
                            data1 = System.DBNull.Value
                        End If
                    End If
                    If clsCmnObject.m_blnString_Strict(data2) Then
                        If data2 = "" Then
                            data2 = System.DBNull.Value
                        End If
                    End If

                    If Not IsDBNull(data1) And Not IsDBNull(data2) Then
                        If data1 > data2 Then
                            is_great = True
                            If Not row2.m_blnSortAscend(i) Then
                                is_great = False
                            End If
                            Exit For
                        ElseIf data1 < data2 Then
                            is_great = False
                            If Not row1.m_blnSortAscend(i) Then
                                is_great = True
                            End If
                            Exit For
                        End If
                    ElseIf Not IsDBNull(data1) And IsDBNull(data2) Then
                        ' row2 null, row1 present: with nulls lowest and ascending the present
                        ' value is greater, so True; a descending key flips it.
                        is_great = row2.m_blnNullLowest(i)
                        If Not row2.m_blnSortAscend(i) Then
                            is_great = Not is_great
                        End If
                        Exit For
                    ElseIf IsDBNull(data1) And Not IsDBNull(data2) Then
                        ' row1 null, row2 present: greater only when row1 places nulls highest,
                        ' flipped for a descending key.
                        is_great = Not row1.m_blnNullLowest(i)
                        If Not row1.m_blnSortAscend(i) Then
                            is_great = Not is_great
                        End If
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try

            ' As with <, a swallowed exception leaves the result False.
            Return is_great

        End Operator

    End Class

End Class
