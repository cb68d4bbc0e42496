''' <summary>
''' The data-table library: clsAppDataTable and its nested clsRowCompare, on tables that
''' the tests build.
''' </summary>
Public Class DataTableTests

    ''' <summary>
    ''' Packs the arguments into a clsObjectArray in the order given. The m_ overloads take these
    ''' lists where the other overloads take plain arrays.
    ''' </summary>
    Private Shared Function Arr(ByVal ParamArray objItems As Object()) As clsObjectArray
        Dim objArr As New clsObjectArray(10, 5)
        For Each objItem As Object In objItems
            objArr.m_subAdd(objItem)
        Next
        Return objArr
    End Function

    ''' <summary>Code (key), Name, Qty, Price: five rows, one of them with no Qty.</summary>
    Private Shared Function Stock() As clsAppDataTable
        ' Rows go in as C3, A1, B2, D4, E5, so row indexes 0 to 4 follow that order. Strings get
        ' lengths 10 and 20, and numbers get 0.
        Dim objTable As New clsAppDataTable("Stock")
        Assert.True(objTable.appendField({"Code", "Name", "Qty", "Price"}, {GetType(String), GetType(String), GetType(Integer), GetType(Double)}, {10, 20, 0, 0}))
        For Each objRow As Object() In {New Object() {"C3", "cherry", 30, 1.5}, New Object() {"A1", "apple", 10, 0.5},
                                        New Object() {"B2", "banana", 20, 0.25}, New Object() {"D4", "date", DBNull.Value, 3.0},
                                        New Object() {"E5", "apple", 10, 0.75}}
            Assert.True(objTable.record_add({"Code", "Name", "Qty", "Price"}, objRow))
        Next
        ' record_add stores a number it cannot read as 0.
        Assert.Equal(0, objTable.Rows(3)("Qty"))
        ' The null is put back by hand so that D4 holds a real null in Qty. The null-ordering,
        ' default-value and filter tests below rely on it.
        objTable.Rows(3)("Qty") = DBNull.Value
        Return objTable
    End Function

    ''' <summary>
    ''' Keeps the order in which the rows arrive, so tests that use this overload assert the exact
    ''' order a method returned.
    ''' </summary>
    Private Shared Function Codes(ByVal objRows As IEnumerable(Of DataRow)) As String()
        Return objRows.Select(Function(r) r("Code").ToString()).ToArray()
    End Function

    ''' <summary>The codes in order; Select without a sort gives no fixed order under Mono.</summary>
    Private Shared Function SortedCodes(ByVal objRows As IEnumerable(Of DataRow)) As String()
        Return Codes(objRows).OrderBy(Function(s) s).ToArray()
    End Function

    ''' <summary>
    ''' Reads the codes in the table's current row order, which shows the effect of in-place sorts
    ''' and deletes.
    ''' </summary>
    Private Shared Function Codes(ByVal objTable As DataTable) As String()
        Return Codes(objTable.Rows.Cast(Of DataRow)())
    End Function

    '---------------------------------------------------------------- schema
    <Fact>
    Public Sub FieldsAreAppendedRenamedRetypedAndRemoved()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()
        ' The length 10 passed for Code in Stock becomes the column's MaxLength.
        Assert.Equal(10, objTable.Columns("Code").MaxLength)

        Assert.True(objTable.m_blnField_append(Arr("Note"), Arr(GetType(String)), Arr(5), objErr))
        Assert.Equal(5, objTable.Columns("Note").MaxLength)
        Assert.True(objTable.changeFieldName("Note", "Memo", objErr))
        ' Retyping converts the stored values, so the integer 30 in row 0 becomes the string "30".
        Assert.True(objTable.m_blnField_Type_change(Arr("Qty"), Arr(GetType(String)), Arr(4), objErr))
        Assert.Equal(GetType(String), objTable.Columns("Qty").DataType)
        Assert.Equal("30", objTable.Rows(0)("Qty"))
        ' "Nope" does not exist, yet the call still returns True, and the message count stays 0 at
        ' the check below.
        Assert.True(objTable.m_blnField_remove(Arr("Memo", "Nope"), objErr))
        ' After the retype Qty is listed last, after Price, and Memo is gone.
        Assert.Equal({"Code", "Name", "Price", "Qty"}, objTable.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))
        Assert.Equal(0, objErr.m_getMsgCnt())

        ' This call returns a table, and the retyped column is read from that result: Price 1.5
        ' becomes "1.5".
        Dim objRetyped As clsAppDataTable = objTable.changeFieldType({"Price"}, {GetType(String)}, {8})
        Assert.Equal(GetType(String), objRetyped.Columns("Price").DataType)
        Assert.Equal("1.5", objRetyped.Rows(0)("Price"))
    End Sub

    <Fact>
    Public Sub ClashingFieldsAreRefusedAndLeaveTheTableAlone()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()
        Dim strErr As String = ""

        ' The list holds one clashing name, Qty, and the call is refused. The count of 4 columns
        ' checked further down shows that Extra was not added either.
        Assert.False(objTable.appendField({"Extra", "Qty"}, {GetType(String), GetType(Integer)}, {5, 0}, strErr))
        Assert.Contains("has the field(Qty)", strErr)
        ' The message-box overload refuses the clash with Code and records it as exactly one
        ' message.
        Assert.False(objTable.m_blnField_append(Arr("Extra", "Code"), Arr(GetType(String), GetType(String)), Arr(5, 5), objErr))
        Assert.Equal(1, objErr.m_getMsgCnt())
        Assert.False(objTable.changeFieldName("Nope", "Other", objErr))
        Assert.False(objTable.changeFieldName("Name", "Code", objErr))
        ' Four columns remain, so neither the refused appends nor the refused renames changed the
        ' schema.
        Assert.Equal(4, objTable.Columns.Count)
    End Sub

    <Fact>
    Public Sub KeysAreCreatedAndARepeatedKeyRefused()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()

        ' Once Code is the key, record_add returns False for a second A1 instead of throwing.
        Assert.True(objTable.createPrimaryKey({"Code"}, objErr))
        Assert.Equal("Code", objTable.PrimaryKey.Single().ColumnName)
        Assert.False(objTable.record_add({"Code", "Name"}, {"A1", "again"}))
        ' Name holds "apple" twice (A1 and E5), so a key on it is refused, and that refusal is the
        ' one message in the box.
        Assert.False(objTable.createPrimaryKey(Arr("Name"), objErr))
        Assert.Equal(1, objErr.m_getMsgCnt())

        Dim objOther As clsAppDataTable = Stock()
        Assert.True(objOther.m_blnPrimaryKey_Create(Arr("Code"), objErr))
        Assert.Equal("Code", objOther.PrimaryKey.Single().ColumnName)

        ' All five prices differ, so the unique key is accepted. The insert of 0.5 is then refused
        ' because A1 already has that price.
        Assert.True(objTable.createUniqueKey({"Price"}))
        Assert.False(objTable.record_add({"Code", "Price"}, {"F6", 0.5}))
        Assert.False(objTable.createUniqueKey({"Name"}))
        ' Qty holds 10 twice (A1 and E5), so it cannot be unique. Code with Name together is
        ' unique, because Code alone already is.
        Assert.False(objTable.m_blnCreateUniqueKey(Arr("Qty"), True, objErr))
        Assert.True(objTable.m_blnCreateUniqueKey(Arr("Code", "Name"), True, objErr))
    End Sub

    <Fact>
    Public Sub TablesAreMadeFromChosenFieldsOrTheSchema()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()

        ' Choosing fields keeps every row: all five come through, duplicate names included.
        Dim objSelected As clsAppDataTable = objTable.objCreateTable_SelectField({"Name", "Qty"}, "Sel", objErr)
        Assert.Equal({"Name", "Qty"}, objSelected.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))
        Assert.Equal(5, objSelected.Rows.Count)
        Dim objExcept As clsAppDataTable = objTable.objCreateTable_ExceptField({"Name", "Qty"}, "Exc", objErr)
        Assert.Equal({"Code", "Price"}, objExcept.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))
        Assert.Equal("Exc", objExcept.TableName)
        ' An unknown name such as "Zz" in the excluded list is ignored. Removing the other three
        ' leaves only Price.
        Assert.Equal({"Price"}, objTable.objCreateTable_ExceptField({"Qty", "Zz", "Name", "Code"}, "Exc2", objErr).Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))

        ' With the distinct flag True, the five Name values collapse to four, since "apple"
        ' appears twice.
        Dim objUnique As clsAppDataTable = objTable.m_objCreateDataTable(Arr("Name"), "Names", True, objErr)
        Assert.Equal({"apple", "banana", "cherry", "date"}, objUnique.Rows.Cast(Of DataRow)().Select(Function(r) r("Name").ToString()).OrderBy(Function(s) s))

        ' The schema copy has all four columns and no rows.
        Dim objSchema As clsAppDataTable = objTable.objCreateDataTableSchema("Empty", objErr)
        Assert.Equal(4, objSchema.Columns.Count)
        Assert.Equal(0, objSchema.Rows.Count)
        Assert.Equal(0, objTable.m_objCreateDataTableSchema("Empty2", objErr).Rows.Count)
        Assert.Equal(0, objErr.m_getMsgCnt())
    End Sub

    '---------------------------------------------------------------- queries
    <Fact>
    Public Sub RowsAreFoundByCondition()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()
        Dim strErr As String = ""

        ' The filter starts with a "  1=1" line and adds one " And [field] = value " line per
        ' pair. The string is quoted, the integer Qty is not, and the extra text follows on its
        ' own line. Apples are A1 (0.5) and E5 (0.75), both with Qty 10, so Price < 0.6 leaves
        ' only A1.
        Dim strFilter As String = objTable.getConditionFilter({"Name", "Qty"}, {"apple", "10"}, " And [Price] < 0.6", True, strErr)
        Assert.Equal("  1=1" & vbNewLine & " And [Name] = 'apple' " & vbNewLine & " And [Qty] = 10 " & vbNewLine & "  And [Price] < 0.6 " & vbNewLine, strFilter)
        Assert.Equal({"A1"}, Codes(objTable.getDataRows(strFilter)))
        ' "Code DESC" puts E5 before A1.
        Assert.Equal({"E5", "A1"}, Codes(objTable.getDataRows({"Name"}, {"apple"}, "Code DESC")))
        ' Qty > 10 matches C3 (30) and B2 (20), and sorting by Code gives B2 then C3. In the next
        ' call, Qty DESC orders C3, B2, A1, E5, D4, so position 1 with a count of 1 gives B2.
        Assert.Equal({"B2", "C3"}, Codes(objTable.getDataRows("[Qty] > 10", 0, 5, "Code")))
        Assert.Equal({"B2"}, Codes(objTable.getDataRows("", 1, 1, "Qty DESC")))
        ' With False, an empty value matches only the null Qty, which is D4. With True the empty
        ' value puts no limit on Qty, so all 5 rows match.
        Assert.Equal({"D4"}, Codes(objTable.getDataRows({"Qty"}, {""}, "", False, strErr)))
        Assert.Equal(5, objTable.getDataRows({"Qty"}, {""}, "", True, strErr).Length)
        ' Returns the rows in no fixed order, so SortedCodes is used.
        Assert.Equal({"A1", "E5"}, SortedCodes(objTable.m_objGetDataRows(Arr("Name"), Arr("apple"), "", True, objErr)))
        Assert.Equal({"D4"}, Codes(objTable.m_objGetDataRows("[Price] > 2", objErr)))
        ' An empty Name value with True matches every row. They are sorted by Qty then Code, both
        ' ascending with nulls highest, which puts D4 last.
        Assert.Equal({"A1", "E5", "B2", "C3", "D4"}, Codes(objTable.m_objGetDataRows(Arr("Name"), Arr(""), "", True, Arr("Qty", "Code"), Arr(True, True), Arr(False, False), objErr)))
        ' And binds before Or. So 0.2 < Price < 0.3 selects B2 (0.25), and the Code test adds D4.
        Assert.Equal({"B2", "D4"}, SortedCodes(objTable.objCreateDataRows("[Price] > 0.2 And [Price] < 0.3 Or [Code] = 'D4'", objErr)))
        Assert.Equal(0, objErr.m_getMsgCnt())
    End Sub

    <Fact>
    Public Sub FiltersMatchAllForNoInputAndFailForUnknownFields()
        Dim objTable As clsAppDataTable = Stock()
        Dim strErr As String = ""

        ' Without fields or values only the "1=1" line remains, which matches every row.
        Assert.Equal("  1=1" & vbNewLine, objTable.getConditionFilter(CType(Nothing, String()), Nothing, "", True, strErr))
        ' An unknown field makes the whole filter Nothing and puts the field's name in the error
        ' text.
        Assert.Null(objTable.getConditionFilter({"Nope"}, {"1"}, "", True, strErr))
        Assert.Contains("has not such a field(Nope)", strErr)
        ' The first selected name is prefixed by two spaces and each later one by a comma. One
        ' unknown name makes the result empty.
        Assert.Equal("  [Code] " & vbNewLine & " ,[Qty] " & vbNewLine, objTable.getSelectFilter({"Code", "Qty"}))
        Assert.Equal("", objTable.getSelectFilter({"Code", "Nope"}))
        ' A single quote inside a value is doubled, so O'Neil becomes 'O''Neil'.
        Assert.Contains("And [Name] = 'O''Neil'", objTable.getConditionFilter({"Name"}, {"O'Neil"}, "", True, strErr))
    End Sub

    <Fact>
    Public Sub SubTablesCarryTheMatchingRowsAndColumns()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()

        Assert.Equal({"A1", "E5"}, SortedCodes(objTable.getSubDataRows({"Name"}, {"apple"}, "Apples", False).Rows.Cast(Of DataRow)()))
        Assert.Equal("Apples", objTable.getSubDataRows(Arr("Name"), Arr("apple"), "Apples", False).TableName)
        ' Among the apple rows, Price DESC gives E5 (0.75) before A1 (0.5).
        Assert.Equal({"E5", "A1"}, Codes(objTable.getSubDataRows_Sort("[Name] = 'apple'", "Price DESC")))
        ' The blank Qty value with True adds no equality test, so only the appended ">= 20"
        ' applies. That keeps B2 (20) and C3 (30), while D4's null fails the comparison.
        Assert.Equal({"B2", "C3"}, SortedCodes(objTable.getSubDataRows(Arr("Qty"), Arr(""), " And [Qty] >= 20", True, "Big", objErr).Rows.Cast(Of DataRow)()))
        Assert.Equal(0, objTable.getSubDataRows("[Qty] > 100", "None", False).Rows.Count)

        ' With the distinct flag, the Name column alone gives 4 rows.
        Dim objNames As clsAppDataTable = objTable.getSubDataColumns({"Name"}, "Names", True)
        Assert.Equal(4, objNames.Rows.Count)
        Assert.Equal(1, objNames.Columns.Count)
        ' Qty = 10 matches A1 and E5, and both are "apple" with 10, so the distinct flag leaves
        ' one row.
        Dim objSub As clsAppDataTable = objTable.getSubTable("[Qty] = 10", {"Name", "Qty"}, "Tens", True)
        Assert.Equal(1, objSub.Rows.Count)
        Assert.Equal({"Name", "Qty"}, objSub.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))
        ' The first list chooses the output column, Code, and the second and third lists filter on
        ' Name, which gives A1 and E5.
        Dim objEx As clsAppDataTable = objTable.getSubTableEx(Arr("Code"), Arr("Name"), Arr("apple"), "Ex", False)
        Assert.Equal({"A1", "E5"}, SortedCodes(objEx.Rows.Cast(Of DataRow)()))
        Assert.Equal(1, objEx.Columns.Count)
    End Sub

    <Fact>
    Public Sub RowsAreFoundByKeyAndPosition()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()
        Assert.True(objTable.createPrimaryKey({"Code"}, objErr))

        ' The lookup goes through the primary key made above; a value with no row, such as Z9,
        ' gives Nothing.
        Assert.Equal("banana", objTable.m_objGetDataRow_PrKey(Arr("B2"), objErr)("Name"))
        Assert.Null(objTable.m_objGetDataRow_PrKey(Arr("Z9"), objErr))
        Dim objRow As DataRow = Nothing
        ' The found row comes back through the ByRef argument.
        Assert.True(objTable.m_blnGetPrKeyRecord(Arr("Code"), Arr("C3"), objRow, objErr))
        Assert.Equal("cherry", objRow("Name"))
        Assert.Equal("C3", objTable.m_objGetDataRow_by_RowIndex(0)("Code"))
        ' Index 9 lies past the five rows, and the last row of an empty table does not exist, so
        ' both give Nothing.
        Assert.Null(objTable.m_objGetDataRow_by_RowIndex(9))
        Assert.Equal("E5", objTable.m_objGetDataRow_Last()("Code"))
        Assert.Null(New clsAppDataTable("Empty").m_objGetDataRow_Last())
    End Sub

    <Fact>
    Public Sub MessagesAlreadyInTheBoxDoNotFailAGoodCall()
        ' The box starts with one message. Every call below must still succeed, and the count of 1
        ' at the end shows that none of them added another.
        Dim objErr As New clsMessageBox
        objErr.m_addMsg("earlier", "", "", "")
        Dim objTable As clsAppDataTable = Stock()

        Assert.Equal({"A1", "E5"}, SortedCodes(objTable.m_objCreateDataTable(Arr("Name"), Arr("apple"), "", True, "Apples", objErr).Rows.Cast(Of DataRow)()))
        Assert.Equal({"A1", "E5"}, SortedCodes(objTable.objCreateDataRows({"Name"}, {"apple"}, "", True, objErr)))
        Assert.Equal({"E5", "D4", "C3", "B2", "A1"}, Codes(objTable.objCreateSortedDataRows("Code", False, objErr)))
        Assert.Equal(5, clsAppDataTable.clsRowCompare.m_objCreateRowCompareArray(objTable.Select(), Arr("Code"), Nothing, Nothing, objErr).Length)
        Dim objSorted As clsAppDataTable.clsRowCompare() = clsAppDataTable.clsRowCompare.createRowCompareArray(objTable, {"Code"}, True)
        ' X0 exists only in Orders, so the range search finds nothing and returns an empty array
        ' rather than Nothing.
        Dim objX0 As clsAppDataTable.clsRowCompare = clsAppDataTable.clsRowCompare.createRowCompareArray(Orders().Rows(1), Arr("Code"))
        Dim intFr, intTo As Integer
        Assert.Empty(clsAppDataTable.m_objBinarySearch(objX0, objSorted, intFr, intTo, objErr))
        Assert.NotNull(New clsAppDataSet_XML("Stock").m_objGetNewDataTable("Items", objErr))
        Assert.Equal(1, objErr.m_getMsgCnt())
    End Sub

    '---------------------------------------------------------------- edits
    <Fact>
    Public Sub RowsAreInsertedFromListsRowsAndCollections()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()
        Dim objCopy As clsAppDataTable = Stock().objCreateDataTableSchema("Copy", objErr)

        ' Only Code and Qty are set here. The copy came from the schema, so it starts empty.
        Assert.True(objCopy.m_blnInsert_DataRow(Arr("Code", "Qty"), Arr("Z9", 99), objErr))
        Assert.True(objCopy.m_blnInsert_DataRow(objTable.Rows(0), objErr))
        Assert.True(objCopy.m_blnInsert_DataRow({objTable.Rows(1), objTable.Rows(2)}, objErr))
        ' Rows are appended one at a time, as a pair and as the whole collection. That gives Z9,
        ' C3, then A1 and B2, then all five rows: 9 rows in all.
        Assert.True(objCopy.m_blnInsert_DataRow(objTable.Rows, objErr))
        Assert.Equal({"Z9", "C3", "A1", "B2", "C3", "A1", "B2", "D4", "E5"}, Codes(objCopy))
        Assert.Equal(99, objCopy.Rows(0)("Qty"))

        ' One unknown field refuses the whole insert with one message. The later count of 10 shows
        ' no row was left behind.
        Assert.False(objCopy.m_blnInsert_DataRow(Arr("Code", "Nope"), Arr("Y8", 1), objErr))
        Assert.Equal(1, objErr.m_getMsgCnt())
        Assert.False(objCopy.blnInsert_DataRow(Arr("Nope"), Arr(1), objErr))
        ' The string "2.5" is stored in the Double column as 2.5.
        Assert.True(objCopy.blnInsert_DataRow(Arr("Code", "Price"), Arr("Y8", "2.5")))
        Assert.Equal(2.5, objCopy.m_objGetDataRow_Last()("Price"))
        Assert.Equal(10, objCopy.Rows.Count)

        ' Appends an empty row and returns that same row object, which is now the last row.
        Dim objNew As DataRow = objCopy.m_objAddDataRow_New()
        Assert.Same(objCopy.m_objGetDataRow_Last(), objNew)
        ' makeRecord skips the unknown "Nope" and fills the rest. The count goes only from 10 to
        ' 11, and that one row came from the empty append above, so makeRecord added none.
        Dim objMade As DataRow = objCopy.makeRecord({"Code", "Qty", "Nope"}, {"M1", "7", 1})
        Assert.Equal({"M1", "7"}, {objMade("Code").ToString(), objMade("Qty").ToString()})
        Assert.Equal(11, objCopy.Rows.Count)
    End Sub

    <Fact>
    Public Sub RowsAreUpdatedByConditionAndByRow()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()
        Dim strErr As String = ""

        ' Every row with Name = apple (A1 and E5) gets Qty 11.
        Assert.True(objTable.blnUpdate_DataRow({"Qty"}, {"11"}, {"Name"}, {"apple"}, strErr))
        Assert.Equal({11, 11}, objTable.Select("[Name] = 'apple'").Select(Function(r) CInt(r("Qty"))))
        ' Rows(2) is B2, and the string "9" is stored as 9.0.
        Assert.True(objTable.blnUpdate_DataRow(Arr("Price"), Arr("9"), Arr("Code"), Arr("B2")))
        Assert.Equal(9.0, objTable.Rows(2)("Price"))

        Dim objChanges As clsAppDataTable = objTable.objCreateDataTableSchema("Changes", objErr)
        objChanges.record_add({"Code", "Name", "Qty", "Price"}, {"C3", "cherries", 31, 1.6})
        ' The change row is matched to the table by Code. The last list limits which fields are
        ' copied, so only Qty 31 arrives and Name stays "cherry".
        Assert.True(objTable.m_blnUpdate_DataRow(objChanges.Rows(0), Arr("Code"), "", True, Arr("Qty"), objErr))
        Assert.Equal({"cherry", "31"}, {objTable.Rows(0)("Name").ToString(), objTable.Rows(0)("Qty").ToString()})
        ' Passing Nothing as the field list copies every field, so Name and Price change too.
        Assert.True(objTable.m_blnUpdate_DataRow(objChanges.Rows(0), Arr("Code"), "", True, Nothing, objErr))
        Assert.Equal("cherries", objTable.Rows(0)("Name"))
        Assert.Equal(1.6, objTable.Rows(0)("Price"))
        Assert.Equal(0, objErr.m_getMsgCnt())
        ' With no key fields the update is refused and adds one message.
        Assert.False(objTable.m_blnUpdate_DataRow(objChanges.Rows(0), Arr(), "", True, Nothing, objErr))
        Assert.Equal(1, objErr.m_getMsgCnt())
    End Sub

    <Fact>
    Public Sub RowsAreDeletedAndRemoved()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()
        Dim strErr As String = ""

        ' Deleting the apples removes A1 and E5 and keeps the order of the rest.
        Assert.True(objTable.blnDelete_DataRow({"Name"}, {"apple"}, strErr))
        Assert.Equal({"C3", "B2", "D4"}, Codes(objTable))
        Assert.False(objTable.blnDelete_DataRow({"Nope"}, {"x"}, strErr))
        Assert.Contains("Nope", strErr)
        ' Rows(1) is now B2.
        Assert.True(objTable.record_remove(objTable.Rows(1)))
        Assert.Equal({"C3", "D4"}, Codes(objTable))
        ' A row that belongs to another table still gives True, while the count stays at 2.
        Assert.True(objTable.record_remove(Stock().Rows(0)))
        Assert.Equal(2, objTable.Rows.Count)
        objTable.record_remove_all()
        Assert.Equal(0, objTable.Rows.Count)

        Dim objOther As clsAppDataTable = Stock()
        ' Deleting every row leaves all four columns in place.
        Assert.True(objOther.m_blnDelete_DataRow_All(objErr))
        Assert.Equal(0, objOther.Rows.Count)
        Assert.Equal(4, objOther.Columns.Count)
        objOther = Stock()
        Assert.True(objOther.blnDelete_DataRow_All(objErr))
        Assert.Equal(0, objOther.Rows.Count)
    End Sub

    <Fact>
    Public Sub RecordsAreAddedFromSharedFields()
        Dim objTable As clsAppDataTable = Stock()
        Dim objNames As New clsAppDataTable("Names")
        objNames.appendField({"Name", "Code"}, {GetType(String), GetType(String)}, {20, 10})
        Dim strErr As String = ""

        ' Only the fields both tables share, Name and Code, are copied. Qty and Price have no
        ' column here.
        objNames.record_add_contains_field(objTable, objTable.Rows(0))
        objNames.record_add_contains_field(objTable, {objTable.Rows(1), objTable.Rows(2)})
        Assert.Equal({"C3", "A1", "B2"}, Codes(objNames))
        Assert.Equal("cherry", objNames.Rows(0)("Name"))
        ' The error text puts spaces around the unknown field's name.
        Assert.False(objNames.record_add({"Code", "Qty"}, {"X", 1}, strErr))
        Assert.Contains("has not such a field( Qty )", strErr)
        Assert.True(objNames.record_add(Arr("Code"), Arr("Q7")))
        Assert.Equal(4, objNames.Rows.Count)

        ' A row the table refuses is reported, not dropped.
        Assert.True(objNames.createPrimaryKey({"Code"}))
        ' Once Code is a key, a repeated C3 throws ConstraintException instead of returning False.
        Assert.Throws(Of ConstraintException)(Sub() objNames.record_add_contains_field(objTable, objTable.Rows(0)))
        ' D4 is added first, which takes the count from 4 to 5, and A1 then throws. A count of 5
        ' shows D4 stays.
        Assert.Throws(Of ConstraintException)(Sub() objNames.record_add_contains_field(objTable, {objTable.Rows(3), objTable.Rows(1)}))
        Assert.Equal(5, objNames.Rows.Count)
    End Sub

    '---------------------------------------------------------------- sort and search
    <Fact>
    Public Sub RowComparersOrderByTheirKeysAndFlags()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()

        ' Qty descending with nulls lowest, then Code ascending: nulls go last when descending.
        Dim objSorted As clsAppDataTable.clsRowCompare() = clsAppDataTable.clsRowCompare.m_objCreateRowCompareArray(objTable, Arr("Qty", "Code"), Arr(False, True), Arr(True, True), objErr)
        ' Qty descending gives C3 (30), B2 (20), then the tie at 10 broken by Code ascending, A1
        ' before E5, and the null D4 last.
        Assert.Equal({"C3", "B2", "A1", "E5", "D4"}, Codes(objSorted.Select(Function(c) c.getDataRow())))
        ' Nulls highest, ascending: the null comes last.
        Dim objNullHigh As clsAppDataTable.clsRowCompare() = clsAppDataTable.clsRowCompare.createRowCompareArray(objTable, {"Qty", "Code"}, {True, True}, {False, False})
        ' Ascending Qty gives A1, E5, B2, C3, with the null treated as highest and so last.
        Assert.Equal({"A1", "E5", "B2", "C3", "D4"}, Codes(objNullHigh.Select(Function(c) c.getDataRow())))
        ' False gives descending Price: 3.0, 1.5, 0.75, 0.5, 0.25.
        Dim objDesc As clsAppDataTable.clsRowCompare() = clsAppDataTable.clsRowCompare.createRowCompareArray(objTable, {"Price"}, False)
        Assert.Equal({"D4", "C3", "E5", "A1", "B2"}, Codes(objDesc.Select(Function(c) c.getDataRow())))

        ' The single-row overload builds one comparer. Its operators compare only the key fields,
        ' so A1 and E5 are equal as "apple", and both are below "banana".
        Dim objA1 As clsAppDataTable.clsRowCompare = clsAppDataTable.clsRowCompare.createRowCompareArray(objTable.Rows(1), Arr("Name"))
        Dim objE5 As clsAppDataTable.clsRowCompare = clsAppDataTable.clsRowCompare.createRowCompareArray(objTable.Rows(4), Arr("Name"))
        Dim objB2 As clsAppDataTable.clsRowCompare = clsAppDataTable.clsRowCompare.m_objCreateRowCompareArray(objTable.Rows(2), Arr("Name"), Nothing, Nothing, objErr)
        Assert.True(objA1 = objE5 AndAlso objA1 <= objE5 AndAlso objA1 >= objE5)
        Assert.True(objA1 < objB2 AndAlso objB2 > objA1 AndAlso objA1 <> objB2)
        Assert.False(objA1 > objB2 OrElse objA1 >= objB2)
        Assert.Equal(0, objErr.m_getMsgCnt())

        ' Empty flag lists are accepted, and every row still gets a comparer.
        Assert.Null(clsAppDataTable.clsRowCompare.m_objCreateRowCompareArray(objTable, Arr("Qty"), Arr(), Arr(), objErr).FirstOrDefault(Function(c) c Is Nothing))
        Dim strErr As String = ""
        ' One flag for two fields gives an empty array and sets the error text.
        Assert.Empty(clsAppDataTable.clsRowCompare.createRowCompareArray(objTable, {"Qty", "Code"}, {True}, {True}, strErr))
        Assert.NotEqual("", strErr)
    End Sub

    <Fact>
    Public Sub TablesAndRowsAreSorted()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()

        Assert.Equal({"A1", "B2", "C3", "D4", "E5"}, Codes(objTable.objCreateSortedTable(Arr("Code"), True, "Sorted", objErr)))
        Assert.Equal({"D4", "C3", "E5", "A1", "B2"}, Codes(objTable.objCreateSortedTable({"Price"}, False, "ByPrice", objErr)))
        ' Qty and Code both run descending. That makes E5 come before A1 in the tie at 10, and
        ' D4's null comes last.
        Assert.Equal({"C3", "B2", "E5", "A1", "D4"}, Codes(objTable.objCreateSortedTable(Arr("Qty", "Code"), Arr(False, False), Arr(True, True), "Mixed", objErr)))
        ' Ascending with nulls lowest puts D4 first.
        Assert.Equal({"D4", "A1", "E5", "B2", "C3"}, Codes(objTable.m_objCreateSortedTable(Arr("Qty", "Code"), Arr(True, True), Arr(True, True), "Nulls", objErr)))
        Assert.Equal({"E5", "D4", "C3", "B2", "A1"}, Codes(objTable.objCreateSortedDataRows("Code", False, objErr)))
        Assert.Equal({"apple", "apple", "banana", "cherry", "date"}, objTable.objCreateSortedDataRows(Arr("Name", "Code"), True, objErr).Select(Function(r) r("Name").ToString()))
        Assert.Equal(0, objErr.m_getMsgCnt())

        ' makeSort reorders the table's own rows. With True here the codes come out E5 down to A1.
        objTable.makeSort({"Code"}, True)
        Assert.Equal({"E5", "D4", "C3", "B2", "A1"}, Codes(objTable))
        ' Names come out date, cherry, banana, apple, and the two apples stay A1 then E5.
        objTable.makeSort(Arr("Name", "Code"), Arr(False, True))
        Assert.Equal({"D4", "C3", "B2", "A1", "E5"}, Codes(objTable))
        ' execSort on Price gives ascending order: 0.25, 0.5, 0.75, 1.5, 3.0.
        objTable.execSort({"Price"})
        Assert.Equal({"B2", "A1", "E5", "C3", "D4"}, Codes(objTable))
        ' The flags are the same as in the first comparer array in the test on row comparers, and
        ' the order produced is the same.
        Assert.True(objTable.m_blnMakeSort(Arr("Qty", "Code"), Arr(False, True), Arr(True, True), objErr))
        Assert.Equal({"C3", "B2", "A1", "E5", "D4"}, Codes(objTable))
    End Sub

    <Fact>
    Public Sub BinarySearchFindsRowsInASortedArray()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()
        ' The searches below need the array sorted on the same field they compare. Here the two
        ' apples sit at positions 0 and 1.
        Dim objSorted As clsAppDataTable.clsRowCompare() = clsAppDataTable.clsRowCompare.createRowCompareArray(objTable, {"Name"}, True)
        Dim objProbe As New clsAppDataTable("Probe")
        objProbe.appendField({"Name"}, {GetType(String)}, {20})
        objProbe.record_add({"Name"}, {"apple"})
        objProbe.record_add({"Name"}, {"fig"})
        Dim objApple As clsAppDataTable.clsRowCompare = clsAppDataTable.clsRowCompare.createRowCompareArray(objProbe.Rows(0), Arr("Name"))
        Dim objFig As clsAppDataTable.clsRowCompare = clsAppDataTable.clsRowCompare.createRowCompareArray(objProbe.Rows(1), Arr("Name"))

        Assert.Equal("apple", clsAppDataTable.binarySearch(objApple, objSorted).getDataRow()("Name"))
        ' "fig" has no row, so the single-result search gives Nothing.
        Assert.Null(clsAppDataTable.binarySearch(objFig, objSorted))
        Dim intAt As Integer = -1
        Assert.NotNull(clsAppDataTable.objBinarySearch(objApple, objSorted, intAt))
        ' The position returned is that of one of the two apples, so it lies between 0 and 1.
        Assert.InRange(intAt, 0, 1)
        Dim intFr, intTo As Integer
        ' The range search returns every match and sets the first and last positions, 0 and 1.
        Assert.Equal({"A1", "E5"}, SortedCodes(clsAppDataTable.objBinarySearch(objApple, objSorted, intFr, intTo).Select(Function(c) c.getDataRow())))
        Assert.Equal({0, 1}, {intFr, intTo})
        Assert.Equal(2, clsAppDataTable.m_objBinarySearch(objApple, objSorted, intFr, intTo, objErr).Length)
        Assert.NotNull(clsAppDataTable.m_objBinarySearch(objApple, objSorted, intAt, objErr))
        Assert.Null(clsAppDataTable.m_objBinarySearch(objFig, objSorted, intAt, objErr))
    End Sub

    '---------------------------------------------------------------- set operations
    ''' <summary>Orders: OrderNo, Code, Count; B2 ordered twice, X0 unknown to Stock.</summary>
    Private Shared Function Orders() As clsAppDataTable
        ' B2 appears in orders 1 and 4, C3 in order 3, and X0 has no Stock row.
        Dim objTable As New clsAppDataTable("Orders")
        objTable.appendField({"OrderNo", "Code", "Count"}, {GetType(Integer), GetType(String), GetType(Integer)}, {0, 10, 0})
        For Each objRow As Object() In {New Object() {1, "B2", 5}, New Object() {2, "X0", 1}, New Object() {3, "C3", 2}, New Object() {4, "B2", 7}}
            objTable.record_add({"OrderNo", "Code", "Count"}, objRow)
        Next
        Return objTable
    End Function

    <Fact>
    Public Sub DuplicateRowsAreRemoved()
        Dim objErr As New clsMessageBox
        Dim objNames As clsAppDataTable = Stock().objCreateTable_SelectField({"Name"}, "Names", objErr)

        ' The five names hold four distinct values.
        Assert.Equal(4, objNames.objCreateUniqueTable("U", objErr).Rows.Count)
        Assert.Equal(4, objNames.objCreateUniqueDataRows(objErr).Length)
        Dim objCopy As clsAppDataTable = objNames.getCopy()
        ' makeUniqueTable changes the copy in place. The result lists the names alphabetically,
        ' not in their stored order of cherry, apple, banana, date.
        objCopy.makeUniqueTable()
        Assert.Equal({"apple", "banana", "cherry", "date"}, objCopy.Rows.Cast(Of DataRow)().Select(Function(r) r("Name").ToString()))
        objNames.m_subMakeUniqueTable()
        Assert.Equal({"apple", "banana", "cherry", "date"}, objNames.Rows.Cast(Of DataRow)().Select(Function(r) r("Name").ToString()))
        Assert.Equal(0, objErr.m_getMsgCnt())
    End Sub

    <Fact>
    Public Sub MinusAndIntersectCompareOnTheGivenFields()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()

        ' Minus keeps the Stock rows whose Code is absent from Orders: A1, D4 and E5.
        Assert.Equal({"A1", "D4", "E5"}, SortedCodes(objTable.m_objGetMinusTable(Orders(), "Minus", Arr("Code"), Arr("Code"), objErr).Rows.Cast(Of DataRow)()))
        Assert.Equal({"A1", "D4", "E5"}, SortedCodes(objTable.makeMinusTable(Orders(), "Minus", Arr("Code"), Arr("Code"), objErr).Rows.Cast(Of DataRow)()))
        ' B2 comes back once although it was ordered twice, and the result keeps Stock's four
        ' columns.
        Dim objBoth As clsAppDataTable = objTable.makeIntersect(Orders(), "Both", False, {"Code"}, {"Code"})
        Assert.Equal({"B2", "C3"}, SortedCodes(objBoth.Rows.Cast(Of DataRow)()))
        Assert.Equal(4, objBoth.Columns.Count)
        Assert.Equal(0, objErr.m_getMsgCnt())
    End Sub

    <Fact>
    Public Sub TablesAreJoinedOnTheirKeys()
        Dim objTable As clsAppDataTable = Stock()
        ' The empty filter arrays mean neither side is filtered before the join.
        Dim stcMain As New clsAppDataTable.STC_JOINT_TABLE_EX With {.m_strKeyField = {"Code"}, .m_strFltrFlds = {}, .m_strFltrVals = {}}
        Dim stcSub As New clsAppDataTable.STC_JOINT_TABLE_EX With {.m_strKeyField = {"Code"}, .m_strFltrFlds = {}, .m_strFltrVals = {}}

        ' Stock's columns come first, then the Orders columns, with the shared Code appearing
        ' once. B2 joins twice and C3 once, and X0 has no partner.
        Dim objAll As clsAppDataTable = objTable.makeJointTableEx_All(stcMain, stcSub, Orders(), "Joined")
        Assert.Equal({"Code", "Name", "Qty", "Price", "OrderNo", "Count"}, objAll.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))
        Assert.Equal({"B2|1", "B2|4", "C3|3"}, objAll.Rows.Cast(Of DataRow)().Select(Function(r) r("Code").ToString() & "|" & r("OrderNo").ToString()).OrderBy(Function(s) s))
        Assert.Equal("Joined", objAll.TableName)

        ' Code appears between the two chosen fields even though it was not listed.
        Dim objSome As clsAppDataTable = objTable.makeJointTableEx(stcMain, stcSub, Orders(), "Some", {"Name", "Count"})
        Assert.Equal({"Name", "Code", "Count"}, objSome.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))
        Assert.Equal(3, objSome.Rows.Count)
        ' With the distinct flag, "banana", "banana" and "cherry" reduce to 2 rows.
        Assert.Equal(2, objTable.makeJointTableEx(stcMain, stcSub, Orders(), True, "U", {"Name"}).Rows.Count)

        ' Filtering Orders to Count = 7 leaves only order 4.
        stcSub.m_strFltrFlds = {"Count"}
        stcSub.m_strFltrVals = {"7"}
        Assert.Equal({"4"}, objTable.m_objGetJoinTableEx_All(stcMain, stcSub, Orders(), "F").Rows.Cast(Of DataRow)().Select(Function(r) r("OrderNo").ToString()))
        Assert.Equal(1, objTable.m_objGetJoinTableEx(stcMain, stcSub, Orders(), "F2").Rows.Count)
        ' The filter field need not be among the chosen columns.
        Assert.Equal({"4"}, objTable.makeJointTableEx(stcMain, stcSub, Orders(), "F3", {"Name", "OrderNo"}).Rows.Cast(Of DataRow)().Select(Function(r) r("OrderNo").ToString()))
        Assert.Equal(1, objTable.m_objGetJoinTableEx(stcMain, stcSub, Orders(), "F4", {"Name", "OrderNo"}).Rows.Count)
        ' This structure filters with an expression. Banana joins orders 1 and 4, which gives 2
        ' rows.
        Dim stcMainF As New clsAppDataTable.STC_JOINT_TABLE With {.m_strKeyField = {"Code"}, .m_strFilter = "[Name] = 'banana'"}
        Dim stcSubF As New clsAppDataTable.STC_JOINT_TABLE With {.m_strKeyField = {"Code"}, .m_strFilter = ""}
        Assert.Equal(2, objTable.makeJointTableEx(stcMainF, stcSubF, Orders(), "F5", {"OrderNo"}).Rows.Count)

        ' This variant keeps keys and filters in clsObjectArray lists. Name = banana restricts the
        ' Stock side.
        Dim stcMainW As New clsAppDataTable.STC_JOINT_TABLE_WEX(0)
        Dim stcSubW As New clsAppDataTable.STC_JOINT_TABLE_WEX(0)
        stcMainW.m_objKeyFlds.m_subAdd("Code")
        stcSubW.m_objKeyFlds.m_subAdd("Code")
        stcMainW.m_objSelFlds.m_subAdd("Name")
        stcMainW.m_objSelVals.m_subAdd("banana")
        Dim objW As clsAppDataTable = objTable.makeJointTableWEx(stcMainW, stcSubW, Orders(), False, "W", Arr("Name", "OrderNo"))
        Assert.Equal({"1", "4"}, objW.Rows.Cast(Of DataRow)().Select(Function(r) r("OrderNo").ToString()).OrderBy(Function(s) s))
        ' With all columns kept, the two banana rows differ in OrderNo, so the distinct flag keeps
        ' both.
        Assert.Equal(2, objTable.m_objGetJoinTableWEx(stcMainW, stcSubW, Orders(), True, "W2").Rows.Count)
    End Sub

    '---------------------------------------------------------------- cursor and columns
    <Fact>
    Public Sub CursorWalksTheRowsAndReadsTheCurrentOne()
        Dim objTable As clsAppDataTable = Stock()

        Assert.True(objTable.read_first())
        Assert.Equal("C3", objTable.getString("Code"))
        Assert.True(objTable.read_next())
        Assert.Equal("A1", objTable.get_curr_row()("Code"))
        Assert.Equal(10, objTable.getInteger("Qty"))
        Assert.Equal(0.5, objTable.getDouble(3))
        ' The last argument sets two decimals, so 0.5 is read as "0.50".
        Assert.Equal("0.50", objTable.getString("Price", False, "", 2))
        Assert.True(objTable.read_prev())
        Assert.Equal("cherry", objTable.getString(1))
        ' Moving before the first row fails and leaves no current row.
        Assert.False(objTable.read_prev())
        Assert.Null(objTable.get_curr_row())
        ' Row 3 is D4. Its null Qty reads as Nothing through getObject by name but as DBNull.Value
        ' through the index.
        Assert.True(objTable.read_at(3))
        Assert.Null(objTable.getObject("Qty"))
        Assert.Equal(-1, objTable.getInteger("Qty", False, -1))
        Assert.Equal(DBNull.Value, objTable.getObject(2))
        ' setObject writes into the current row, which is still D4.
        objTable.setObject("Qty", 40)
        objTable.setObject(1, "dates")
        Assert.Equal({"40", "dates"}, {objTable.Rows(3)("Qty").ToString(), objTable.Rows(3)("Name").ToString()})
        Assert.True(objTable.read_last())
        Assert.Equal("E5", objTable.getString("Code"))
        Assert.False(objTable.read_next())
        ' Index 5 lies past the last of the five rows.
        Assert.False(objTable.read_at(5))
        ' The first-row readers ignore the cursor, which now sits on E5.
        Assert.Equal("C3", objTable.getString_first_row("Code"))
        Assert.Equal(30, objTable.getInteger_first_row("Qty"))
        ' The clone has no rows, so the default "none" is returned.
        Assert.Equal("none", objTable.getClone().getString(0, False, "none"))
    End Sub

    <Fact>
    Public Sub ColumnsAreReadWhole()
        Dim objTable As clsAppDataTable = Stock()
        Dim strErr As String = ""

        Assert.Equal({"Code", "Name", "Qty", "Price"}, objTable.getColumnNames())
        Assert.Equal(5, objTable.getRecCount())
        ' D4's null becomes the given "-" here, and -1 or 0 in the integer readers below.
        Assert.Equal({"30", "10", "20", "-", "10"}, objTable.getColumnData_as_string("Qty", "-", 0, strErr))
        Assert.Equal({"1.50", "0.50", "0.25", "3.00", "0.75"}, objTable.getString_column_data("Price", "", 2))
        Assert.Equal({30, 10, 20, -1, 10}, objTable.getColumnData_as_integer("Qty", -1, strErr))
        Assert.Equal({30, 10, 20, 0, 10}, objTable.getInteger_column_data("Qty"))
        Assert.Equal({1.5, 0.5, 0.25, 3.0, 0.75}, objTable.getColumnData_as_double("Price", 0, strErr))
        Assert.Equal(DBNull.Value, objTable.getColumnData_as_object("Qty", strErr)(3))
        Dim objErr As New clsMessageBox
        ' The filter Qty = 10 picks A1 and E5, both named apple.
        Assert.Equal({"apple", "apple"}, objTable.getColumnData_as_string("Name", "", 0, Arr("Qty"), Arr("10"), "", True, objErr))

        ' An unknown column gives Nothing and puts its name in the error text.
        Assert.Null(objTable.getColumnData_as_string("Nope", "", 0, strErr))
        Assert.Contains("has not such field(Nope)", strErr)
        Assert.Null(objTable.getColumnData_as_double("Nope", 0, strErr))
    End Sub

    <Fact>
    Public Sub CopiesAndClonesAreIndependent()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()

        Dim objCopy As clsAppDataTable = objTable.getCopy("Copy")
        Assert.Equal(Codes(objTable), Codes(objCopy))
        ' Changing the copy leaves the original row at C3, so the copy holds its own rows.
        objCopy.Rows(0)("Code") = "Z9"
        Assert.Equal("C3", objTable.Rows(0)("Code"))
        Assert.Equal(5, objTable.m_objGetCopy(objErr).Rows.Count)
        Assert.Equal(5, objTable.m_objGetCopy().Rows.Count)
        ' The clone keeps all four columns but no rows.
        Dim objClone As clsAppDataTable = objTable.getClone()
        Assert.Equal(0, objClone.Rows.Count)
        Assert.Equal(4, objClone.Columns.Count)
    End Sub

End Class
