' Sorts this DataTable in place, searches sorted clsRowCompare arrays, returns framework Type
' objects for column definitions, and handles disposal. Both execSort overloads build a sort
' string and fetch every row in that order with DataTable.Select. The rows go into a temporary
' clsAppDataTable; then this table is cleared and refilled by copying values by column index. The
' binary searches all rest on array order under clsRowCompare's <, > and = operators; the range
' overload calls the bounded private search again and again. Dispose sets m_blnDisposed, so repeat
' calls do nothing further.
Option Strict Off
Option Explicit On

Imports System
Imports System.Windows.Forms

Partial Public Class clsAppDataTable
	Inherits System.Data.DataTable
	
	''' <summary>
	''' Visual Basic structures cannot declare a parameterless Sub New, so the integer argument only
	''' selects the constructor that builds the three arrays; a structure made without it leaves all
	''' three fields Nothing.
	''' </summary>
	Public Structure STC_JOINT_TABLE_WEX
		Dim m_objKeyFlds As clsObjectArray
		Dim m_objSelFlds As clsObjectArray
		Dim m_objSelVals As clsObjectArray
		
		Public Sub New(ByVal intDummy As Integer)
			'Initialize Key Fields Array
			Me.m_objKeyFlds = New clsObjectArray(50, 5)
			'Initialize Select Fields Array
			Me.m_objSelFlds = New clsObjectArray(50, 5)
			'Initialize Select Values Array
			Me.m_objSelVals = New clsObjectArray(50, 5)
		End Sub
	End Structure
	
	''' <summary>
	''' With no keys given, every column name in column order becomes a key; blnDesc applies the
	''' same direction to all keys. An empty key array leaves the table untouched. For keys
	''' {"A","B"} with blnDesc True, the sort string is "A DESC", newline, ", B DESC", newline.
	''' </summary>
	Public Sub execSort(Optional ByVal strSortKeyArr_prm() As String = Nothing, Optional ByVal blnDesc As Boolean = False)
		Dim tbl_sort As clsAppDataTable = Nothing
		Dim strSortKeyArr() As String = New String() {}
		Dim ii As Integer
		Dim dtr_row_view As System.Data.DataRow
		Dim dtr_rows_select() As System.Data.DataRow
		Dim strSort_Order As String
		Dim strSortKey As String
		Dim jj As Integer
		Dim kk As Integer
		Dim dtr_new_row As System.Data.DataRow

		If IsNothing(strSortKeyArr_prm) Then
			ReDim strSortKeyArr(Me.Columns.Count - 1)
			For ii = 0 To Me.Columns.Count - 1
				strSortKeyArr(ii) = Me.Columns.Item(ii).ColumnName
			Next
		Else
			strSortKeyArr = strSortKeyArr_prm
		End If

		If strSortKeyArr.Length > 0 Then
			strSort_Order = ""
			If blnDesc Then
				strSort_Order = " DESC"
			End If
			strSortKey = ""
			strSortKey = strSortKey & strSortKeyArr(0) & strSort_Order & vbNewLine
			For jj = 1 To strSortKeyArr.Length - 1 Step 1
				strSortKey = strSortKey & ", " & _
					strSortKeyArr(jj) & strSort_Order & vbNewLine
			Next
			'Select and Convert
			dtr_rows_select = Me.Select("1 = 1", strSortKey)
			tbl_sort = New clsAppDataTable(dtr_rows_select, Me.TableName & "_Temp", Me)
			'Store sorted data
			Me.Clear()
			For Each dtr_row_view In tbl_sort.Rows
				dtr_new_row = Me.NewRow
				For kk = 0 To Me.Columns.Count - 1 Step 1
					dtr_new_row.Item(kk) = dtr_row_view.Item(kk)
				Next kk
				Me.Rows.Add(dtr_new_row)
			Next

			tbl_sort = Nothing
		End If
	End Sub
	''' <summary>
	''' Each key takes its own direction, and True means ascending here, the reverse of blnDesc
	''' above. blnOrderArr must be at least as long as strSortKeyArr, or indexing it fails. For
	''' {"A","B"} with {True,False}, the sort string is "A", newline, ", B DESC", newline.
	''' </summary>
	Public Sub execSort(ByVal strSortKeyArr() As String, ByVal blnOrderArr() As Boolean)
		Dim tbl_sort As clsAppDataTable = Nothing
		Dim dtr_row_view As System.Data.DataRow
		Dim dtr_rows_select() As System.Data.DataRow
		Dim strSortOrder As String
		Dim strSortKey As String
		Dim jj As Integer
		Dim kk As Integer
		Dim dtr_new_row As System.Data.DataRow

		If strSortKeyArr.Length > 0 Then
			strSortOrder = ""
			strSortKey = ""
			If blnOrderArr(0) Then
				strSortOrder = ""
			Else
				strSortOrder = " DESC"
			End If
			strSortKey = strSortKey & strSortKeyArr(0) & strSortOrder & vbNewLine
			For jj = 1 To strSortKeyArr.Length - 1 Step 1
				If blnOrderArr(jj) Then
					strSortOrder = ""
				Else
					strSortOrder = " DESC"
				End If
				strSortKey = strSortKey & ", " & _
					strSortKeyArr(jj) & strSortOrder & vbNewLine
			Next
			'Select and Convert
			dtr_rows_select = Me.Select("1 = 1", strSortKey)
			tbl_sort = New clsAppDataTable(dtr_rows_select, Me.TableName & "_Temp", Me)
			'Store sorted data
			Me.Clear()
			For Each dtr_row_view In tbl_sort.Rows
				dtr_new_row = Me.NewRow
				For kk = 0 To Me.Columns.Count - 1 Step 1
					dtr_new_row.Item(kk) = dtr_row_view.Item(kk)
				Next kk
				Me.Rows.Add(dtr_new_row)
			Next

			tbl_sort = Nothing
		End If
	End Sub

	''' <summary>
	''' Searches the inclusive range intIdxFr..intIdxTo. It returns Nothing for a null or empty
	''' array, a negative or out-of-range bound, or bounds in reverse order. The loop only ever
	''' tests midpoints lying strictly between intFr and intTo, so both original bounds are checked
	''' after it. intFoundOrder is written only on a hit.
	''' </summary>
	Private Shared Function objBinarySearch( _
		ByVal rowCompare As clsRowCompare _
	, ByVal rowCompArr() As clsRowCompare _
	, ByVal intIdxFr As Integer _
	, ByVal intIdxTo As Integer _
	, ByRef intFoundOrder As Integer _
	) As clsRowCompare
		Dim intMid As Integer
		Dim intFr As Integer
		Dim intTo As Integer

		'Check rowCompArr
		If IsNothing(rowCompArr) Then
			Return Nothing
		Else
			If rowCompArr.Length = 0 Then
				Return Nothing
			End If
		End If

		If intIdxFr < 0 Or intIdxTo < 0 Then
			Return Nothing
		ElseIf (intIdxFr > rowCompArr.Length - 1) Or (intIdxTo > rowCompArr.Length - 1) Then
			Return Nothing
		ElseIf (intIdxFr > intIdxTo) Then
			Return Nothing
		End If

		intFr = intIdxFr
		intTo = intIdxTo
		Do While (intTo - intFr) > 1
			' Floor of the average; bounds 2 and 7 give midpoint 4.
			intMid = System.Math.Floor((intFr + intTo) / 2)
			If rowCompArr(intMid) < rowCompare Then
				intFr = intMid
			ElseIf rowCompArr(intMid) > rowCompare Then
				intTo = intMid
			Else
				intFoundOrder = intMid
				Return rowCompArr(intMid)
			End If
		Loop

		If rowCompArr(intIdxFr) = rowCompare Then
			intFoundOrder = intIdxFr
			Return rowCompArr(intIdxFr)
		End If

		If rowCompArr(intIdxTo) = rowCompare Then
			intFoundOrder = intIdxTo
			Return rowCompArr(intIdxTo)
		End If

		Return Nothing
	End Function
	''' <summary>
	''' Reads rowCompArr.Length before any null check, so a Nothing array raises an error here
	''' instead of returning Nothing.
	''' </summary>
	Public Shared Function objBinarySearch( _
		ByVal rowCompare As clsRowCompare _
	, ByVal rowCompArr() As clsRowCompare _
	, ByRef intFoundOrder As Integer _
	) As clsRowCompare
		Return objBinarySearch(rowCompare, rowCompArr, 0, rowCompArr.Length - 1, intFoundOrder)
	End Function
	Public Shared Function objBinarySearch(ByVal rowCompare As clsRowCompare, ByVal rowCompArr() As clsRowCompare) As clsRowCompare
		Dim intDummy As Integer = -1
		Return objBinarySearch(rowCompare, rowCompArr, intDummy)
	End Function
	''' <summary>
	''' Returns the slice of all elements equal to rowCompare, which must lie next to each other,
	''' and sets intRetFr and intRetTo to its inclusive bounds. On a miss it returns Nothing and
	''' leaves both ByRef values unchanged. Trace for values [1,2,2,2,3] searching 2: the first hit
	''' is index 2. The left search over 0..1 finds index 1, and the next search over 0..0 misses.
	''' The right search over 3..4 finds index 3, and 4..4 misses. The result is indices 1 to 3.
	''' </summary>
	Public Shared Function objBinarySearch( _
		ByVal rowCompare As clsRowCompare _
	, ByVal rowCompArr() As clsRowCompare _
	, ByRef intRetFr As Integer _
	, ByRef intRetTo As Integer _
	) As clsRowCompare()
		Dim intRet_Ctr As Integer
		Dim intCenterOrder As Integer
		Dim objTmpRowCompare As clsRowCompare
		Dim intChkTo As Integer
		Dim intChkFr As Integer
		Dim rowCompRetArr() As clsRowCompare = Nothing

		intCenterOrder = -1
		objTmpRowCompare = objBinarySearch(rowCompare, rowCompArr, intCenterOrder)
		If IsNothing(objTmpRowCompare) Then
			Return Nothing
		End If

		intRetFr = intCenterOrder
		intRetTo = intCenterOrder
		intChkTo = intCenterOrder - 1
		Do
			' Each pass searches only left of the leftmost hit so far. When intChkTo reaches -1,
			' the bounds check returns Nothing and ends the loop.
			objTmpRowCompare = objBinarySearch(rowCompare, rowCompArr, 0, intChkTo, intRetFr)
			If IsNothing(objTmpRowCompare) Then
				Exit Do
			End If
			intChkTo = intRetFr - 1
		Loop

		intChkFr = intCenterOrder + 1
		Do
			' Mirrors the left scan; once intChkFr passes the last index, the bounds check ends
			' the loop.
			objTmpRowCompare = objBinarySearch(rowCompare, rowCompArr, intChkFr, rowCompArr.Length - 1, intRetTo)
			If IsNothing(objTmpRowCompare) Then
				Exit Do
			End If
			intChkFr = intRetTo + 1
		Loop

		ReDim rowCompRetArr(intRetTo - intRetFr)
		intRet_Ctr = 0
		For ii As Integer = intRetFr To intRetTo Step 1
			rowCompRetArr(intRet_Ctr) = rowCompArr(ii)
			intRet_Ctr = intRet_Ctr + 1
		Next

		Return rowCompRetArr
	End Function
	''' <summary>
	''' Unlike the private search, this checks the first and last elements before the loop and sets
	''' intFoundOrder to -1 on a miss, and it accepts a Nothing array.
	''' </summary>
	Public Shared Function binarySearch( _
		ByVal rowCompare As clsRowCompare _
	, ByVal rowCompArr() As clsRowCompare _
	, ByRef intFoundOrder As Integer _
	) As clsRowCompare
		Dim intMid As Integer
		Dim intFr As Integer
		Dim intTo As Integer

		intFoundOrder = -1
		'Check rowCompArr
		If IsNothing(rowCompArr) Then
			Return Nothing
		Else
			If rowCompArr.Length = 0 Then
				Return Nothing
			End If
		End If

		If rowCompArr(0) = rowCompare Then
			intFoundOrder = 0
			Return rowCompArr(0)
		ElseIf rowCompArr(rowCompArr.Length - 1) = rowCompare Then
			intFoundOrder = rowCompArr.Length - 1
			Return rowCompArr(rowCompArr.Length - 1)
		End If

		intFr = 0
		intTo = rowCompArr.Length - 1
		Do While (intTo - intFr) > 1
			intMid = System.Math.Floor((intFr + intTo) / 2)
			If rowCompArr(intMid) < rowCompare Then
				intFr = intMid
			ElseIf rowCompArr(intMid) > rowCompare Then
				intTo = intMid
			Else
				intFoundOrder = intMid
				Return rowCompArr(intMid)
			End If
		Loop

		Return Nothing
	End Function
	''' <summary>
	''' Same steps as the overload above, without reporting the index.
	''' </summary>
	Public Shared Function binarySearch( _
		ByVal rowCompare As clsRowCompare _
	, ByVal rowCompArr() As clsRowCompare _
	) As clsRowCompare
		Dim intMid As Integer
		Dim intFr As Integer
		Dim intTo As Integer

		'Check rowCompArr
		If IsNothing(rowCompArr) Then
			Return Nothing
		Else
			If rowCompArr.Length = 0 Then
				Return Nothing
			End If
		End If

		If rowCompArr(0) = rowCompare Then
			Return rowCompArr(0)
		ElseIf rowCompArr(rowCompArr.Length - 1) = rowCompare Then
			Return rowCompArr(rowCompArr.Length - 1)
		End If

		intFr = 0
		intTo = rowCompArr.Length - 1
		Do While (intTo - intFr) > 1
			intMid = System.Math.Floor((intFr + intTo) / 2)
			If rowCompArr(intMid) < rowCompare Then
				intFr = intMid
			ElseIf rowCompArr(intMid) > rowCompare Then
				intTo = intMid
			Else
				Return rowCompArr(intMid)
			End If
		Loop

		Return Nothing
	End Function
	
	''' <summary>
	''' Each helper resolves a framework type by name, for use as a DataColumn data type;
	''' "System.Byte[]" is a byte array.
	''' </summary>
	Public Function DataType_string() As System.Type
		Return System.Type.GetType("System.String")
	End Function
	Public Function DataType_integer() As System.Type
		Return System.Type.GetType("System.Int32")
	End Function
	Public Function DataType_smallint() As System.Type
		Return System.Type.GetType("System.Int16")
	End Function
	Public Function DataType_double() As System.Type
		Return System.Type.GetType("System.Double")
	End Function
	Public Function DataType_decimal() As System.Type
		Return System.Type.GetType("System.Decimal")
	End Function
	Public Function DataType_date_time() As System.Type
		Return System.Type.GetType("System.DateTime")
	End Function
	Public Function DataType_BLOB() As System.Type
		Return System.Type.GetType("System.Byte[]")
	End Function

	'****************************
    ' private variables
    '****************************
	
	Private Sub clearMembers()
		' Only raises the flag; no members are released here.
		If Not m_blnClearedMembers Then
			m_blnClearedMembers = True
		End If
	End Sub
	Public Sub Dispose()
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' m_objComponent is disposed only on the explicit path (True). m_blnDisposed is set
	''' afterwards, so a second call skips both steps.
	''' </summary>
	Private Sub Dispose(ByVal blnDisposing As Boolean)
		If Not m_blnDisposed Then
			If blnDisposing Then
				m_objComponent.Dispose()
			End If
			Me.clearMembers()
		End If
		m_blnDisposed = True
	End Sub
End Class
