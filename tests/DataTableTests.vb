''' <summary>
''' The data-table library (L4-L9): clsAppDataTable and its nested clsRowCompare, on tables that
''' the tests build.
''' </summary>
Public Class DataTableTests

    Private Shared Function Arr(ByVal ParamArray objItems As Object()) As clsObjectArray
        Dim objArr As New clsObjectArray(10, 5)
        For Each objItem As Object In objItems
            objArr.m_subAdd(objItem)
        Next
        Return objArr
    End Function

    ''' <summary>Code (key), Name, Qty, Price: five rows, one of them with no Qty.</summary>
    Private Shared Function Stock() As clsAppDataTable
        Dim objTable As New clsAppDataTable("Stock")
        Assert.True(objTable.appendField({"Code", "Name", "Qty", "Price"}, {GetType(String), GetType(String), GetType(Integer), GetType(Double)}, {10, 20, 0, 0}))
        For Each objRow As Object() In {New Object() {"C3", "cherry", 30, 1.5}, New Object() {"A1", "apple", 10, 0.5},
                                        New Object() {"B2", "banana", 20, 0.25}, New Object() {"D4", "date", DBNull.Value, 3.0},
                                        New Object() {"E5", "apple", 10, 0.75}}
            Assert.True(objTable.record_add({"Code", "Name", "Qty", "Price"}, objRow))
        Next
        Return objTable
    End Function

    Private Shared Function Codes(ByVal objRows As IEnumerable(Of DataRow)) As String()
        Return objRows.Select(Function(r) r("Code").ToString()).ToArray()
    End Function

    Private Shared Function Codes(ByVal objTable As DataTable) As String()
        Return Codes(objTable.Rows.Cast(Of DataRow)())
    End Function

    '---------------------------------------------------------------- L4 schema
    <Fact>
    Public Sub L4_FieldsAreAppendedRenamedRetypedAndRemoved()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()
        Assert.Equal(10, objTable.Columns("Code").MaxLength)

        Assert.True(objTable.m_blnField_append(Arr("Note"), Arr(GetType(String)), Arr(5), objErr))
        Assert.Equal(5, objTable.Columns("Note").MaxLength)
        Assert.True(objTable.changeFieldName("Note", "Memo", objErr))
        Assert.True(objTable.m_blnField_Type_change(Arr("Qty"), Arr(GetType(String)), Arr(4), objErr))
        Assert.Equal(GetType(String), objTable.Columns("Qty").DataType)
        Assert.Equal("30", objTable.Rows(0)("Qty"))
        Assert.True(objTable.m_blnField_remove(Arr("Memo", "Nope"), objErr))
        Assert.Equal({"Code", "Name", "Price", "Qty"}, objTable.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))
        Assert.Equal(0, objErr.m_getMsgCnt())

        Dim objRetyped As clsAppDataTable = objTable.changeFieldType({"Price"}, {GetType(String)}, {8})
        Assert.Equal(GetType(String), objRetyped.Columns("Price").DataType)
        Assert.Equal("1.5", objRetyped.Rows(0)("Price"))
    End Sub

    <Fact>
    Public Sub L4_ClashingFieldsAreRefusedAndLeaveTheTableAlone()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()
        Dim strErr As String = ""

        Assert.False(objTable.appendField({"Extra", "Qty"}, {GetType(String), GetType(Integer)}, {5, 0}, strErr))
        Assert.Contains("has the field(Qty)", strErr)
        Assert.False(objTable.m_blnField_append(Arr("Extra", "Code"), Arr(GetType(String), GetType(String)), Arr(5, 5), objErr))
        Assert.Equal(1, objErr.m_getMsgCnt())
        Assert.False(objTable.changeFieldName("Nope", "Other", objErr))
        Assert.False(objTable.changeFieldName("Name", "Code", objErr))
        Assert.Equal(4, objTable.Columns.Count)
    End Sub

    <Fact>
    Public Sub L4_KeysAreCreatedAndARepeatedKeyRefused()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()

        Assert.True(objTable.createPrimaryKey({"Code"}, objErr))
        Assert.Equal("Code", objTable.PrimaryKey.Single().ColumnName)
        Assert.False(objTable.record_add({"Code", "Name"}, {"A1", "again"}))
        Assert.False(objTable.createPrimaryKey(Arr("Name"), objErr))
        Assert.Equal(1, objErr.m_getMsgCnt())

        Dim objOther As clsAppDataTable = Stock()
        Assert.True(objOther.m_blnPrimaryKey_Create(Arr("Code"), objErr))
        Assert.Equal("Code", objOther.PrimaryKey.Single().ColumnName)

        Assert.True(objTable.createUniqueKey({"Price"}))
        Assert.False(objTable.record_add({"Code", "Price"}, {"F6", 0.5}))
        Assert.False(objTable.createUniqueKey({"Name"}))
        Assert.False(objTable.m_blnCreateUniqueKey(Arr("Qty"), True, objErr))
        Assert.True(objTable.m_blnCreateUniqueKey(Arr("Code", "Name"), True, objErr))
    End Sub

    <Fact>
    Public Sub L4_TablesAreMadeFromChosenFieldsOrTheSchema()
        Dim objErr As New clsMessageBox
        Dim objTable As clsAppDataTable = Stock()

        Dim objSelected As clsAppDataTable = objTable.objCreateTable_SelectField({"Name", "Qty"}, "Sel", objErr)
        Assert.Equal({"Name", "Qty"}, objSelected.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))
        Assert.Equal(5, objSelected.Rows.Count)
        Dim objExcept As clsAppDataTable = objTable.objCreateTable_ExceptField({"Name", "Qty"}, "Exc", objErr)
        Assert.Equal({"Code", "Price"}, objExcept.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))
        Assert.Equal("Exc", objExcept.TableName)

        Dim objUnique As clsAppDataTable = objTable.m_objCreateDataTable(Arr("Name"), "Names", True, objErr)
        Assert.Equal({"apple", "banana", "cherry", "date"}, objUnique.Rows.Cast(Of DataRow)().Select(Function(r) r("Name").ToString()).OrderBy(Function(s) s))

        Dim objSchema As clsAppDataTable = objTable.objCreateDataTableSchema("Empty", objErr)
        Assert.Equal(4, objSchema.Columns.Count)
        Assert.Equal(0, objSchema.Rows.Count)
        Assert.Equal(0, objTable.m_objCreateDataTableSchema("Empty2", objErr).Rows.Count)
        Assert.Equal(0, objErr.m_getMsgCnt())
    End Sub

End Class
