''' <summary>
''' The XML data set as a caller uses it: schema, rows, write, read back, per-table reads.
''' </summary>
Public Class DataSetXmlTests
    Inherits ProgramTest

    ''' <summary>
    ''' Builds the two-column Items table inside the given set and fills it with two rows, so each
    ''' test starts from the same contents. A refused insert fails the calling test at once.
    ''' </summary>
    Private Shared Function Items(ByVal objSet As clsAppDataSet_XML, ByVal objErr As clsMessageBox) As clsAppDataTable
        Dim objNames As New clsObjectArray(10, 5)
        Dim objTypes As New clsObjectArray(10, 5)
        Dim objLengths As New clsObjectArray(10, 5)
        ' The three arrays are parallel, so the n-th name goes with the n-th type and the n-th
        ' length. Here Code is a string of length 10 and Qty an integer with length 0.
        objNames.m_subAdd("Code") : objTypes.m_subAdd(objSet.DataType_string) : objLengths.m_subAdd(10)
        objNames.m_subAdd("Qty") : objTypes.m_subAdd(objSet.DataType_integer) : objLengths.m_subAdd(0)
        Dim objTable As clsAppDataTable = objSet.m_objCreateDataTableSchema("Items", objNames, objTypes, objLengths, objErr)
        For Each objRow As Object() In {New Object() {"A1", 3}, New Object() {"B2", 7}}
            Dim objValues As New clsObjectArray(10, 5)
            objValues.m_subAdd(objRow(0)) : objValues.m_subAdd(objRow(1))
            Assert.True(objTable.m_blnInsert_DataRow(objNames, objValues, objErr))
        Next
        Return objTable
    End Function

    <Fact>
    Public Sub TablesAreWrittenAndReadBack()
        Dim objErr As New clsMessageBox
        Dim objSet As New clsAppDataSet_XML("Stock")
        Items(objSet, objErr)
        ' The file sits one folder below SettingsFolder, so the write is checked on a nested path
        ' and not only on a flat one.
        Dim strFile As String = IO.Path.Combine(SettingsFolder, "sub", "stock.xml")

        Assert.True(objSet.m_blnWriteXML(strFile))
        ' A fresh set does the reading, so the table found below can only come from the XML on
        ' disk.
        Dim objRead As New clsAppDataSet_XML("Stock")
        Assert.True(objRead.m_blnReadXML(strFile))
        Dim objTable As clsAppDataTable = objRead.m_objGetExistingDataTable("Items")

        ' Qty must come back as Integer, not as text, so the file has to carry the column types
        ' along with the values.
        Assert.Equal(GetType(Integer), objTable.Columns("Qty").DataType)
        ' Each row is compared as "Code|Qty" in file order, for example "A1|3" and then "B2|7".
        Assert.Equal({"A1|3", "B2|7"}, objTable.Rows.Cast(Of DataRow)().Select(Function(r) r("Code").ToString() & "|" & r("Qty").ToString()))
        Assert.Equal(0, objErr.m_getMsgCnt())

        ' A plain file name is written to the current folder.
        Dim strCurrent As String = Environment.CurrentDirectory
        ' The relative name "plain.xml" resolves against the current directory. The Finally block
        ' restores that directory so later tests do not run in the changed folder.
        Environment.CurrentDirectory = IO.Path.GetDirectoryName(strFile)
        Try
            Assert.True(objSet.m_blnWriteXML("plain.xml"))
        Finally
            Environment.CurrentDirectory = strCurrent
        End Try
        Assert.True(IO.File.Exists(IO.Path.Combine(IO.Path.GetDirectoryName(strFile), "plain.xml")))
    End Sub

    <Fact>
    Public Sub PerTableReadsWalkTheRows()
        Dim objErr As New clsMessageBox
        Dim objSet As New clsAppDataSet_XML("Stock")
        Items(objSet, objErr)

        ' The set's per-table calls keep a separate cursor for each table name. read_first and
        ' read_next move it, and fields are read by name or by column index, where 0 is Code and 1
        ' is Qty.
        Assert.Equal(2, objSet.getRecCount("Items"))
        Assert.True(objSet.read_first("Items"))
        Assert.Equal("A1", objSet.getString("Items", "Code", ""))
        Assert.Equal(3, objSet.getInteger("Items", "Qty", 0))
        Assert.True(objSet.read_next("Items"))
        Assert.Equal("B2", objSet.getString("Items", 0, ""))
        Assert.Equal(7, objSet.getInteger("Items", 1, 0))
        ' Past the second row read_next gives False, and from then on getString returns the
        ' supplied default, here "none".
        Assert.False(objSet.read_next("Items"))
        Assert.Equal("none", objSet.getString("Items", "Code", "none"))

        Assert.True(objSet.m_blnRemoveDataTable("Items", objErr))
        Assert.False(objSet.Tables.Contains("Items"))
    End Sub

    <Fact>
    Public Sub UnknownTablesAndUnreadableFilesFail()
        Dim objErr As New clsMessageBox
        Dim objSet As New clsAppDataSet_XML("Stock")

        ' An unknown table name gives Nothing and adds exactly one message. The cursor and count
        ' calls below give False and 0 for it instead of throwing.
        Assert.Null(objSet.m_objGetExistingDataTable("Nope", objErr))
        Assert.Equal(1, objErr.m_getMsgCnt())
        Assert.False(objSet.read_first("Nope"))
        Assert.Equal(0, objSet.getRecCount("Nope"))

        ' A missing file and a file of malformed XML are both reported as False rather than as an
        ' exception.
        Assert.False(objSet.m_blnReadXML(IO.Path.Combine(SettingsFolder, "missing.xml")))
        IO.Directory.CreateDirectory(SettingsFolder)
        Dim strBroken As String = IO.Path.Combine(SettingsFolder, "broken.xml")
        IO.File.WriteAllText(strBroken, "<not xml")
        Assert.False(objSet.m_blnReadXML(strBroken))
    End Sub

End Class
