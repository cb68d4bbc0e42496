' Extends DataSet with named-table management, XML persistence, cursor-style row reading and SQL
' text generation. Most lookups go through m_objGetExistingDataTable, so tables are handled as
' clsAppDataTable. The create and add methods first call m_blnRemoveDataTable, so a new table
' silently replaces any table of the same name; they then append it to Tables and report problems
' into a caller-supplied clsMessageBox. The read_* methods move a current-row position kept by
' clsAppDataTable, and the get*_curr_row accessors read whichever row that position points at, so
' navigation must come before reading. The private SQL builders turn parallel arrays of field
' names, value strings and column types into Update, Delete and Insert text.
Option Strict On

Public Class clsAppDataSet_XML
    Inherits DataSet

    ''' <summary>
    ''' Passed as the file argument to m_addMsg only by m_objAddDataTable's exception handler; every
    ''' other message in this class passes the literal file name instead.
    ''' </summary>
    Private Const CS_CLASS_NAME As String = "clsAppDataSet_XML"
    ''' <summary>
    ''' Chains to the named constructor with an empty name, so both constructors end up in the same
    ''' initialisation path.
    ''' </summary>
    Public Sub New()
        Me.New("")
    End Sub

    ''' <summary>
    ''' The base DataSet is constructed first, and only then is its DataSetName replaced with the
    ''' caller's value.
    ''' </summary>
    Public Sub New(ByVal strDataSetName As String)
        MyBase.New()
        MyBase.DataSetName = strDataSetName
    End Sub

    ''' <summary>
    ''' Saves every table, row and schema of this DataSet to strXMLPath and creates any missing
    ''' parent folders first. Returns True only when WriteXml finished. Any exception, such as a
    ''' Nothing path, an invalid path or a denied write, is swallowed and yields False, with no
    ''' message recorded anywhere.
    ''' </summary>
    Public Function m_blnWriteXML(ByVal strXMLPath As String) As Boolean

        m_blnWriteXML = False

        Try

            ' For a bare file name such as "data.xml", GetDirectoryName gives an empty string. No
            ' folder is created in that case, and the file lands in the process's current
            ' directory.
            Dim strDir = System.IO.Path.GetDirectoryName(strXMLPath)
            If strDir <> "" AndAlso Not (System.IO.Directory.Exists(strDir)) Then
                System.IO.Directory.CreateDirectory(strDir)
            End If

            ' WriteSchema embeds the XSD ahead of the data. m_blnReadXML can then rebuild the real
            ' column types and names; without the schema, ReadXml's inference would turn every
            ' column into a string column.
            MyBase.WriteXml(strXMLPath, XmlWriteMode.WriteSchema) 'Write .Xml file
            ' The flag is set only after a full write, so a half-written file still reports False.
            m_blnWriteXML = True
        Catch ex As Exception
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Loads strXMLPath into this DataSet in place and returns True when ReadXml completed. A
    ''' missing file and any read exception both return False silently, so callers cannot tell the
    ''' two apart from the result.
    ''' </summary>
    Public Function m_blnReadXML(ByVal strXMLPath As String) As Boolean

        m_blnReadXML = False

        Try
            ' Checking existence first turns the common missing-file case into a plain False
            ' instead of an exception being raised and swallowed.
            If Not (System.IO.File.Exists(strXMLPath)) Then
                Exit Try
            End If

            ' In Auto mode an inline schema, as written by m_blnWriteXML, is read before the data.
            ' Tables that ReadXml creates are plain DataTable objects, and that is the case
            ' m_objGetExistingDataTable's fallback wrap exists for.
            MyBase.ReadXml(strXMLPath, XmlReadMode.Auto) 'Read .Xml file
            m_blnReadXML = True
        Catch ex As Exception

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Looks a table up by name and returns it as a clsAppDataTable. It returns Nothing and adds a
    ''' message to objErrMsg when the name is not in Tables or the lookup throws. Almost every
    ''' public accessor below calls this first.
    ''' </summary>
    Public Function m_objGetExistingDataTable(ByVal strTableName As String, ByVal objErrMsg As clsMessageBox) As clsAppDataTable

        Const CS_PROCEDURE_NAME As String = "m_objGetExistingDataTable()"

        Dim blnSuccess As Boolean = False
        Dim appDataTable As clsAppDataTable = Nothing

        Try

            With Me
                If .Tables.Contains(strTableName) Then
                    Try
                        ' The direct cast succeeds for tables that were added through this class's
                        ' create and add methods.
                        appDataTable = CType(Me.Tables(strTableName), clsAppDataTable)
                    Catch ex As Exception
                        ' If the stored table is a plain DataTable, for example one loaded by
                        ' ReadXml, the cast throws and a clsAppDataTable is built from it through
                        ' the two-argument constructor. That new object is not added to Tables
                        ' here.
                        appDataTable = New clsAppDataTable(Me.Tables(strTableName), "")
                    End Try
                Else
                    ' A missing name logs its message and leaves appDataTable as Nothing, so
                    ' Nothing is returned.
                    objErrMsg.m_addMsg("Error Table Name[" & strTableName & "]", CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
                    Exit Try
                End If
            End With

            'Set successful flag.
            blnSuccess = True

        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
        Finally
            ' Only a failed run disposes a table, and appDataTable is only ever assigned after a
            ' successful lookup. In practice the failure paths therefore return Nothing without
            ' disposing anything.
            If Not (blnSuccess) Then
                If Not IsNothing(appDataTable) Then
                    appDataTable.Dispose()
                    appDataTable = Nothing
                End If
            End If
        End Try

        Return appDataTable
    End Function

    ''' <summary>
    ''' Convenience overload: the clsMessageBox is local and thrown away, so a caller learns of
    ''' failure only through the Nothing result.
    ''' </summary>
    Public Function m_objGetExistingDataTable(ByVal strTableName As String) As clsAppDataTable
        Dim objErrMsg As New clsMessageBox
        Return m_objGetExistingDataTable(strTableName, objErrMsg)
    End Function

    ''' <summary>
    ''' Removes the named table if it is present. A name that is not present counts as success,
    ''' which lets create methods call this unconditionally before adding a replacement. False means
    ''' the table exists but could not be removed, or an exception occurred; each case adds a
    ''' message.
    ''' </summary>
    Public Function m_blnRemoveDataTable(ByVal strDataTTblName As String, ByVal objErrMsg As clsMessageBox) As Boolean

        Const CS_PROCEDURE_NAME As String = "m_blnRemoveDataTable()"

        Dim blnSucceed As Boolean = False
        Try

            With Me.Tables
                ' When the name is absent the With block is skipped and execution falls through to
                ' set the success flag.
                If .Contains(strDataTTblName) Then
                    ' The cast requires the stored table to be a clsAppDataTable; a plain
                    ' DataTable makes it throw, and that is reported through the exception
                    ' message.
                    Dim tbl As clsAppDataTable = CType(Me.Tables(strDataTTblName), clsAppDataTable)
                    ' DataTableCollection.CanRemove returns False when the table takes part in a
                    ' relation or a foreign-key constraint. Such a table stays in place and the
                    ' caller gets False.
                    If .CanRemove(tbl) Then
                        .Remove(tbl)
                    Else
                        objErrMsg.m_addMsg("The existing table[" & strDataTTblName & "] is not removable.", CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
                        Exit Try
                    End If

                End If
            End With

            blnSucceed = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
        End Try

        Return blnSucceed

    End Function

    ''' <summary>
    ''' Copies objDataTable into a new clsAppDataTable named strNewTblName. Any table already using
    ''' that name is replaced, the copy is appended to Tables, and the instance now held by the
    ''' collection is returned. The result is Nothing on any failure, with the reason in objErrMsg.
    ''' </summary>
    Public Function m_objAddDataTable(ByVal objDataTable As clsAppDataTable, _
                                      ByVal strNewTblName As String, _
                                      ByVal objErrMsg As clsMessageBox) As clsAppDataTable

        Const CS_PROCEDURE_NAME As String = "m_objAddDataTable()"

        Dim blnSucceed As Boolean = False
        Dim tbl As clsAppDataTable = Nothing

        Try

            'Check the parameter existance.
            If IsNothing(strNewTblName) Then
                objErrMsg.m_addMsg("strNewTblName is nothing", CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
                Exit Try
            End If
            ' Nothing and empty names are rejected before anything is removed, so a bad name never
            ' deletes an existing table.
            If strNewTblName.Length = 0 Then
                objErrMsg.m_addMsg("strNewTblName's length is 0", CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
                Exit Try
            End If

            'Remove the old table if it exists.
            If Not (Me.m_blnRemoveDataTable(strNewTblName, objErrMsg)) Then
                ' m_blnRemoveDataTable has already logged its own reason; this second message
                ' records which caller it failed under.
                objErrMsg.m_addMsg("Returned error", "Me.m_blnRemoveDataTable()", CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
                Exit Try
            End If

            'Create a new table.
            ' Only messages added by the constructor count as its failure.
            Dim intMsgCnt As Integer = objErrMsg.m_getMsgCnt
            ' The constructor reports problems only by adding to objErrMsg, which is why the
            ' message count is compared instead of a return value.
            Dim appDataTbl As clsAppDataTable = New clsAppDataTable(objDataTable, strNewTblName, objErrMsg)
            ' For example, if the box already held 2 messages from the caller and holds 3 after
            ' construction, the constructor failed. Messages added before this call never count as
            ' its failure.
            If objErrMsg.m_getMsgCnt > intMsgCnt Then
                objErrMsg.m_addMsg("Returned error", "New clsAppDataTable()", CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
                Exit Try
            End If

            'Add the table to the dataset.
            Me.Tables.Add(appDataTbl)

            'Get the added table.
            tbl = Me.m_objGetExistingDataTable(strNewTblName, objErrMsg)
            ' Fetching the table back by name confirms the add and returns the object stored in
            ' the collection. Because appDataTbl is a clsAppDataTable, the lookup's direct cast
            ' succeeds.
            If IsNothing(tbl) Then
                objErrMsg.m_addMsg("Returned error", "Me.m_objGetExistingDataTable()", CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
                Exit Try
            End If

            'Set successful flag.
            blnSucceed = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, CS_CLASS_NAME)
        Finally
            ' tbl is only assigned by the final lookup, so disposal here only covers a failure
            ' raised after that point.
            If Not (blnSucceed) Then
                If Not IsNothing(tbl) Then
                    tbl.Dispose()
                    tbl = Nothing
                End If
            End If
        End Try

        Return tbl
    End Function

    ''' <summary>
    ''' Uses the source table's own TableName as the new name, with the same replace-then-add
    ''' behaviour.
    ''' </summary>
    Public Function m_objAddDataTable(ByVal objDataTable As clsAppDataTable, ByVal objErrMsg As clsMessageBox) As clsAppDataTable
        Return m_objAddDataTable(objDataTable, objDataTable.TableName, objErrMsg)
    End Function

    ''' <summary>
    ''' A plain DataTable is first wrapped through the two-argument constructor with an empty second
    ''' argument, then added under the source's TableName.
    ''' </summary>
    Public Function m_objAddDataTable(ByVal objDataTable As DataTable, ByVal objErrMsg As clsMessageBox) As clsAppDataTable
        Dim objAppDataTable As New clsAppDataTable(objDataTable, "")
        Return m_objAddDataTable(objAppDataTable, objDataTable.TableName, objErrMsg)
    End Function

    ''' <summary>
    ''' Creates an empty clsAppDataTable named strTableName, replaces any existing table of that
    ''' name, and appends it to Tables. The result is the new table, or Nothing with messages in
    ''' objErrMsg.
    ''' </summary>
    Public Function m_objGetNewDataTable(ByVal strTableName As String, ByVal objErrMsg As clsMessageBox) As clsAppDataTable

        Const CS_PROCEDURE_NAME As String = "m_objGetNewDataTable()"

        Dim blnSuccess As Boolean = False
        Dim appDataTable As clsAppDataTable = Nothing

        Try

            'Remove the old table if it exists.
            If Not (Me.m_blnRemoveDataTable(strTableName, objErrMsg)) Then
                objErrMsg.m_addMsg("Returned error", "Me.m_blnRemoveDataTable()", CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
                Exit Try
            End If

            'Create a table.
            ' Same rule as in m_objAddDataTable: only messages added by the constructor count.
            Dim intMsgCnt As Integer = objErrMsg.m_getMsgCnt
            ' Same message-count rule as in m_objAddDataTable: only messages that this constructor
            ' adds count as its failure.
            appDataTable = New clsAppDataTable(strTableName, objErrMsg)
            If objErrMsg.m_getMsgCnt > intMsgCnt Then
                ' The table name is embedded in the source argument so the log shows which table
                ' failed to build.
                objErrMsg.m_addMsg("Returned error", "New clsAppDataTable(" & strTableName & ")", CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
                Exit Try
            End If

            'Add the new table to the table control.
            Me.Tables.Add(appDataTable)

            'Set successful flag.
            blnSuccess = True

        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
        Finally
            ' If Tables.Add throws, the table that was just constructed is disposed before Nothing
            ' is returned.
            If Not (blnSuccess) Then
                If Not IsNothing(appDataTable) Then
                    appDataTable.Dispose()
                    appDataTable = Nothing
                End If
            End If
        End Try

        Return appDataTable
    End Function

    ''' <summary>
    ''' Same as the overload above, but the messages go to a local box and are discarded, and any
    ''' exception is also swallowed. Only Nothing signals failure.
    ''' </summary>
    Public Function m_objGetNewDataTable(ByVal strTableName As String) As clsAppDataTable

        Const CS_PROCEDURE_NAME As String = "m_objGetNewDataTable()"

        Dim objErrMsg As New clsMessageBox
        Dim result As clsAppDataTable = Nothing

        Try
            result = Me.m_objGetNewDataTable(strTableName, objErrMsg)
        Catch ex As Exception
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Creates a table named strTableName, replacing any table of that name, and adds its columns
    ''' from three parallel arrays of field names, types and lengths through
    ''' clsAppDataTable.m_blnField_append. Returns the table, or Nothing on failure.
    ''' </summary>
    Public Function m_objCreateDataTableSchema(ByVal strTableName As String, ByVal objFldName As clsObjectArray, _
                                               ByVal objFldType As clsObjectArray, _
                                               ByVal objFldLeng As clsObjectArray, _
                                               ByVal objErrMsg As clsMessageBox) As clsAppDataTable

        Const CS_PROCEDURE_NAME As String = "m_objCreateDataTableSchema()"

        Dim blnSuccess As Boolean = False
        Dim table As clsAppDataTable = Nothing

        Try

            'Remove the old table if it exists.
            If Not (Me.m_blnRemoveDataTable(strTableName, objErrMsg)) Then
                ' No extra message is added here; m_blnRemoveDataTable has already recorded why
                ' removal failed.
                Exit Try
            End If

            'Create a table.
            table = New clsAppDataTable(strTableName)

            'Add the newly created table to the data table collection.
            Me.Tables.Add(table)

            'Create the table schema.
            If Not (table.m_blnField_append(objFldName, objFldType, objFldLeng, objErrMsg)) Then
                ' The table is added to Tables before its columns are appended. If appending
                ' fails, Nothing is returned but the table stays in the DataSet with the columns
                ' added so far.
                Exit Try
            End If

            'Set successful flag.
            blnSuccess = True

        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
        Finally
            If Not (blnSuccess) Then
                ' On failure the reference is only dropped, not disposed, unlike the other create
                ' methods.
                table = Nothing
            End If
        End Try

        Return table
    End Function

    ''' <summary>
    ''' Returns the DataType of each named column, in the order of strFlds, so it lines up
    ''' index-for-index with the value arrays that the SQL builders take. The first unknown name
    ''' logs a message and makes the result Nothing.
    ''' </summary>
    Private Function m_objGetFieldType(ByVal strFlds As String(), ByVal appDataTable_schema As clsAppDataTable, ByVal objErrMsg As clsMessageBox) As Type()

        Const CS_PROCEDURE_NAME As String = "m_objGetFieldType()"

        Dim types As Type() = Nothing
        Dim blnSuccess As Boolean = False

        Try
            Dim table As clsAppDataTable = appDataTable_schema
            With table

                ' An empty strFlds gives a zero-length array and counts as success. A Nothing
                ' strFlds throws here and is reported as an exception.
                types = New Type(strFlds.Length - 1) {}

                Dim lngI As Integer
                For lngI = 0 To strFlds.Length - 1
                    If (.Columns.Contains(strFlds(lngI))) Then
                        'Get the field type.
                        types(lngI) = .Columns(strFlds(lngI)).DataType
                    Else
                        ' This message passes empty procedure and file arguments, unlike every
                        ' other message in the class.
                        objErrMsg.m_addMsg("Error : Field Name ( " & strFlds(lngI) & " ) Table Name ( " & appDataTable_schema.TableName & " )", "", "", "")
                        Exit Try
                    End If
                Next
            End With

            'Set successful flag.
            blnSuccess = True

        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
        Finally
            If Not (blnSuccess) Then
                types = Nothing
            End If
        End Try

        Return types
    End Function

    ''' <summary>
    ''' Wraps one field name in square brackets, adding only the bracket that is missing. Nothing or
    ''' an empty name is rejected with a message and gives Nothing.
    ''' </summary>
    Private Function m_strSetBrackets_to_FieldName(ByVal strFld As String, ByVal objErrMsg As clsMessageBox) As String

        Const CS_PROCEDURE_NAME As String = "m_strSetBrackets_to_FieldName()"

        Dim str As String = strFld
        Dim blnSuccess As Boolean = False

        Try

            If IsNothing(strFld) Then
                objErrMsg.m_addMsg("Error : strFld is nothing.", CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
                Exit Try
            End If
            If strFld.Length = 0 Then
                objErrMsg.m_addMsg("Error : strFld is zero length.", CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
                Exit Try
            End If

            ' Each end is checked on the original input. "Name" becomes "[Name]", "[Name" becomes
            ' "[Name]", and "[Name]" is returned unchanged.
            If Left(strFld, 1) <> "[" Then
                str = "[" & str
            End If

            If Right(strFld, 1) <> "]" Then
                str = str & "]"
            End If

            'Set successful flag.
            blnSuccess = True

        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
        Finally
            If Not (blnSuccess) Then
                str = Nothing
            End If
        End Try

        Return str
    End Function

    ''' <summary>
    ''' Brackets every name in strFlds and returns a new array of the same length, or Nothing as
    ''' soon as any element is Nothing or empty. The failing element's reason is already in
    ''' objErrMsg from the single-name overload.
    ''' </summary>
    Private Function m_strSetBrackets_to_FieldName(ByVal strFlds As String(), ByVal objErrMsg As clsMessageBox) As String()

        Const CS_PROCEDURE_NAME As String = "m_strSetBrackets_to_FieldName()"

        Dim blnSuccess As Boolean = False
        Dim strAry As String() = Nothing

        Try
            strAry = New String(strFlds.Length - 1) {}

            Dim lngI As Integer
            For lngI = 0 To strAry.Length - 1
                strAry(lngI) = m_strSetBrackets_to_FieldName(strFlds(lngI), objErrMsg)
                ' The single-name overload signals failure by returning Nothing, so the first bad
                ' element ends the whole conversion.
                If (IsNothing(strAry(lngI))) Then
                    Exit Try
                End If
            Next

            'Set successful flag.
            blnSuccess = True

        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
        Finally
            If Not (blnSuccess) Then
                strAry = Nothing
            End If
        End Try

        Return strAry
    End Function

    ''' <summary>
    ''' Public form with no validation. An empty string gets both brackets added and becomes "[]",
    ''' while a lone "]" becomes "[]" because only the opening bracket is missing.
    ''' </summary>
    Public Function m_strSetBrackets_to_FieldName(ByVal strFld As String) As String

        Dim str As String = strFld
        If Left(strFld, 1) <> "[" Then str = "[" & str
        If Right(strFld, 1) <> "]" Then str = str & "]"

        Return str
    End Function

    ''' <summary>
    ''' Public array form. Every element goes through the unchecked single-name overload, so empty
    ''' or Nothing elements do not stop the loop.
    ''' </summary>
    Public Function m_strSetBrackets_to_FieldName(ByVal strFlds As String()) As String()

        ' If strFlds is Nothing, the allocation below throws before strAry is replaced, so the
        ' caller gets this empty array.
        Dim strAry As String() = New String() {}

        Try
            strAry = New String(strFlds.Length - 1) {}

            Dim lngI As Integer
            For lngI = 0 To strAry.Length - 1
                strAry(lngI) = m_strSetBrackets_to_FieldName(strFlds(lngI))
            Next

        Catch ex As Exception
        End Try

        Return strAry
    End Function

    ''' <summary>
    ''' Builds an Update statement from parallel arrays: set field names, values as text and column
    ''' types, then condition names, values and types. strAddWhereSQL is appended raw. Index i of
    ''' each names array must match index i of its values and types arrays. Returns Nothing on
    ''' exception.
    ''' </summary>
    Private Function m_strGetSQL_update(ByVal strDbTblName As String, _
                                        ByVal strSetFlds As String(), _
                                        ByVal strSetVals As String(), _
                                        ByVal objSetFlds_Type() As Type, _
                                        ByVal strCndFlds As String(), _
                                        ByVal strCndVals As String(), _
                                        ByVal objCndFlds_Type() As Type, _
                                        ByVal strAddWhereSQL As String, _
                                        ByVal blnSkipNull As Boolean, _
                                        ByRef objErrMsg As clsMessageBox) As String

        Const CS_PROCEDURE_NAME As String = "m_strGetSQL_update()"

        Dim blnSucess As Boolean = False
        Dim strSQL As String = Nothing

        Try

            'Create the update SQL strings.
            strSQL = strSQL & "Update " & strDbTblName & vbCrLf
            ' Trace: table T, set fields A and B with values "x'y" and "" and types String and
            ' Int32 give "Update T", "Set    ", "A = 'x''y' " and ", B = NULL ", each ending in
            ' vbCrLf.
            strSQL = strSQL & "Set    " & vbCrLf

            Dim blnIsFirstFld As Boolean = True
            Dim objFldType As Type
            Dim lngF As Integer
            Dim strVal As String
            Dim strCmdPart As String
            For lngF = 0 To strSetFlds.Length - 1

                objFldType = objSetFlds_Type(lngF)

                'Skip Binary Data
                If objFldType Is System.Type.GetType("System.Byte[]") Then
                    Continue For
                End If

                strVal = strSetVals(lngF)
                ' An empty value string always writes NULL in the Set list; there is no way to set
                ' an empty string through this builder.
                If strVal <> "" Then
                    'Check field type.
                    If (objFldType Is System.Type.GetType("System.String")) Or (objFldType Is System.Type.GetType("System.DateTime")) Then
                        strVal = Replace(strVal, "'", "''")
                        strCmdPart = strSetFlds(lngF) & " = '" & strVal & "'"
                    Else
                        strCmdPart = strSetFlds(lngF) & " = " & strVal
                    End If
                Else
                    strCmdPart = strSetFlds(lngF) & " = NULL"
                End If

                ' The first field gets no comma and every later field is prefixed with ", ", so
                ' skipped binary columns never leave a stray comma.
                If (blnIsFirstFld) Then
                    strSQL = strSQL & strCmdPart & " " & vbCrLf
                    blnIsFirstFld = False
                Else
                    strSQL = strSQL & ", " & strCmdPart & " " & vbCrLf
                End If

            Next lngF

            'Create the where SQL string.
            Dim blnIsFirstNonBlankCndn As Boolean = True
            ' Condition fields are joined the same way. The first non-empty condition opens the
            ' clause with "Where" and the rest are joined with " And ".
            For lngF = 0 To strCndFlds.Length - 1

                objFldType = objCndFlds_Type(lngF)

                'Skip Binary Data
                If objFldType Is System.Type.GetType("System.Byte[]") Then
                    Continue For
                End If

                strCmdPart = ""
                strVal = strCndVals(lngF)
                If strVal <> "" Then
                    'Check field type.
                    If objFldType Is System.Type.GetType("System.String") Then
                        strVal = Replace(strVal, "'", "''")
                        strCmdPart = strCndFlds(lngF) & " = '" & strVal & "'"
                    ElseIf (objFldType Is System.Type.GetType("System.DateTime")) Then
                        ' In conditions a DateTime value is wrapped in # delimiters, whereas the
                        ' Set list quotes dates with single quotes.
                        strCmdPart = strCndFlds(lngF) & " = #" & strVal & "#"
                    Else
                        strCmdPart = strCndFlds(lngF) & " = " & strVal
                    End If
                Else
                    ' With blnSkipNull True, an empty condition value adds nothing, so that field
                    ' does not restrict the update at all.
                    If Not (blnSkipNull) Then
                        If (objFldType Is System.Type.GetType("System.String")) Or (objFldType Is System.Type.GetType("System.DateTime")) Then
                            ' Otherwise a string or date condition with no value matches both NULL
                            ' and blank-after-TRIM cells, while other types match only NULL.
                            strCmdPart = "(" & strCndFlds(lngF) & " is NULL or TRIM(" & strCndFlds(lngF) & ")='')"
                        Else
                            strCmdPart = strCndFlds(lngF) & " is NULL"
                        End If
                    End If
                End If

                ' If every condition was skipped or blank-and-skipped, no Where clause is emitted
                ' and the statement targets every row.
                If (strCmdPart.Length() > 0) Then
                    If blnIsFirstNonBlankCndn Then
                        blnIsFirstNonBlankCndn = False
                        strSQL = strSQL & "Where " & strCmdPart & " " & vbCrLf
                    Else
                        strSQL = strSQL & " And " & strCmdPart & " " & vbCrLf
                    End If
                End If

            Next lngF

            'Add Additional where SQL
            If Not (IsNothing(strAddWhereSQL)) AndAlso (strAddWhereSQL.Length > 0) Then
                ' The extra text goes after the last condition with no keyword added. It must
                ' begin with "And ..." when conditions exist or "Where ..." when none were
                ' written.
                strSQL = strSQL & " " & strAddWhereSQL & " " & vbCrLf
            End If

            'Set successful flag.
            blnSucess = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
        Finally
            If Not (blnSucess) Then
                strSQL = Nothing
            End If
        End Try

        Return strSQL
    End Function

    ''' <summary>
    ''' Builds a Delete statement with the same condition rules as m_strGetSQL_update, except that
    ''' dates are quoted as N'...' and blanks are tested with RTRIM(LTRIM()). Returns Nothing on
    ''' exception.
    ''' </summary>
    Private Function m_strGetSQL_delete(ByVal strDbTblName As String,
                                        ByVal strCndFlds As String(),
                                        ByVal strCndVals As String(),
                                        ByVal objCndFlds_Type() As Type,
                                        ByVal strAddWhereSQL As String,
                                        ByVal blnSkipNull As Boolean,
                                        ByRef objErrMsg As clsMessageBox) As String

        Const CS_PROCEDURE_NAME As String = "m_strGetSQL_delete()"

        Dim blnSucess As Boolean = False
        Dim strSQL As String = Nothing

        Try

            ' Empty condition arrays count as success but leave strSQL as Nothing, and no message
            ' is added. A caller therefore gets Nothing both here and on failure.
            If (strCndFlds.Length() = 0) Or (strCndVals.Length() = 0) Then
                blnSucess = True
                Exit Try
            End If

            'Create the delete SQL strings.
            strSQL = strSQL & "Delete From " & strDbTblName & " " & vbCrLf

            Dim blnIsFirstNonBlankCndn As Boolean = True
            Dim objFldType As Type
            Dim strVal As String
            Dim strCmdPart As String
            Dim lngF As Integer
            For lngF = 0 To strCndFlds.Length - 1

                objFldType = objCndFlds_Type(lngF)

                'Skip Binary Data
                If objFldType Is System.Type.GetType("System.Byte[]") Then
                    Continue For
                End If

                strCmdPart = ""
                strVal = strCndVals(lngF)
                If strVal <> "" Then
                    'Check field type.
                    If (objFldType Is System.Type.GetType("System.String")) Or (objFldType Is System.Type.GetType("System.DateTime")) Then
                        strVal = Replace(strVal, "'", "''")
                        ' The N prefix marks the literal as Unicode text; dates take this same
                        ' prefix here.
                        strCmdPart = strCndFlds(lngF) & " = N'" & strVal & "'"                         '//UNICODE

                    Else
                        strCmdPart = strCndFlds(lngF) & " = " & strVal
                    End If
                Else
                    If Not (blnSkipNull) Then
                        If (objFldType Is System.Type.GetType("System.String")) Or (objFldType Is System.Type.GetType("System.DateTime")) Then
                            ' A blank string or date condition matches NULL or a value that is
                            ' empty once both ends are trimmed.
                            strCmdPart = "(" & strCndFlds(lngF) & " is NULL or RTRIM(LTRIM(" & strCndFlds(lngF) & "))='')"
                        Else
                            strCmdPart = strCndFlds(lngF) & " is NULL"
                        End If
                    End If
                End If

                ' If all conditions were skipped, the statement is a bare "Delete From" with no
                ' Where clause.
                If (strCmdPart.Length() > 0) Then
                    If blnIsFirstNonBlankCndn Then
                        blnIsFirstNonBlankCndn = False
                        strSQL = strSQL & "Where " & strCmdPart & " " & vbCrLf
                    Else
                        strSQL = strSQL & " And " & strCmdPart & " " & vbCrLf
                    End If
                End If
            Next lngF

            'Add Additional where SQL
            If Not (IsNothing(strAddWhereSQL)) AndAlso (strAddWhereSQL.Length > 0) Then
                strSQL = strSQL & " " & strAddWhereSQL & " " & vbCrLf
            End If

            'Set successful flag.
            blnSucess = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
        Finally
            If Not (blnSucess) Then
                strSQL = Nothing
            End If
        End Try

        Return strSQL
    End Function

    ''' <summary>
    ''' Builds an Insert statement listing the field names, then the matching values, one per line.
    ''' Binary columns are skipped identically in both lists so names and values stay aligned.
    ''' Example: fields ID and Name with values "5" and "O'Neil" give ( ID , Name ) Values ( 5 ,
    ''' N'O''Neil' ).
    ''' </summary>
    Private Function m_strGetSQL_insert(ByVal strDbTblName As String, _
                                        ByVal strSetFlds As String(), _
                                        ByVal strSetVals As String(), _
                                        ByVal objSetFlds_Type() As Type, _
                                        ByVal objErrMsg As clsMessageBox) As String

        Const CS_PROCEDURE_NAME As String = "m_strGetSQL_insert()"

        Dim blnSucess As Boolean = False
        Dim strSQL As String = Nothing

        Try
            'Create the insert SQL strings.
            strSQL = strSQL & "insert into " & strDbTblName & vbCrLf
            strSQL = strSQL & "            ( " & vbCrLf

            'Add fields.
            Dim blnIsFirstFld As Boolean = True
            Dim objFldType As Type
            Dim lngF As Integer
            For lngF = 0 To strSetFlds.Length - 1

                ' The types array is indexed by field position, so it must be at least as long as
                ' strSetFlds.
                objFldType = objSetFlds_Type(lngF)

                'Skip Binary Data
                If objFldType Is System.Type.GetType("System.Byte[]") Then
                    Continue For
                End If
                If blnIsFirstFld Then
                    strSQL = strSQL & "              " & strSetFlds(lngF) & " " & vbCrLf
                    blnIsFirstFld = False
                Else
                    strSQL = strSQL & "            , " & strSetFlds(lngF) & " " & vbCrLf
                End If

            Next lngF

            strSQL = strSQL & "            ) " & vbCrLf
            strSQL = strSQL & "            Values " & vbCrLf
            strSQL = strSQL & "            ( " & vbCrLf

            'Add values.
            blnIsFirstFld = True
            Dim strVal As String
            ' The value loop runs over strSetVals but reads types by the same index. Arrays of
            ' unequal length raise an exception, which yields Nothing.
            For lngF = 0 To strSetVals.Length - 1

                objFldType = objSetFlds_Type(lngF)

                'Skip Binary Data
                If objFldType Is System.Type.GetType("System.Byte[]") Then
                    Continue For
                End If

                strVal = strSetVals(lngF)
                ' Strings and dates get doubled quotes and an N'...' wrapper; numbers and other
                ' types are inserted as given.
                If strVal <> "" Then
                    'Check field type.
                    If (objFldType Is System.Type.GetType("System.String")) Or (objFldType Is System.Type.GetType("System.DateTime")) Then
                        strVal = Replace(strVal, "'", "''")
                        strVal = "N'" & strVal & "'"                                '//UNICODE
                    End If
                Else
                    ' An empty value string becomes the NULL keyword, so an empty string cannot be
                    ' inserted.
                    strVal = "NULL"
                End If

                If (blnIsFirstFld) Then
                    strSQL = strSQL & "              " & strVal & " " & vbCrLf
                    blnIsFirstFld = False
                Else
                    strSQL = strSQL & "            , " & strVal & " " & vbCrLf
                End If

            Next lngF

            strSQL = strSQL & "            ) " & vbCrLf

            'Set successful flag.
            blnSucess = True

        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " & ex.Message, CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, "clsAppDataSet_XML.vb")
        Finally
            If Not (blnSucess) Then
                strSQL = Nothing
            End If
        End Try

        Return strSQL
    End Function

    ''' <summary>
    ''' The DataType_* functions return the .NET types that DataColumn uses, resolved by name with
    ''' Type.GetType. DataType_BLOB gives the Byte[] type that every SQL builder here skips.
    ''' </summary>
    Public Function DataType_string() As Type
        Return System.Type.GetType("System.String")
    End Function

    Public Function DataType_integer() As Type
        Return System.Type.GetType("System.Int32")
    End Function

    Public Function DataType_smallint() As Type
        Return System.Type.GetType("System.Int16")
    End Function

    Public Function DataType_double() As Type
        Return System.Type.GetType("System.Double")
    End Function

    Public Function DataType_decimal() As Type
        Return System.Type.GetType("System.Decimal")
    End Function

    Public Function DataType_date_time() As Type
        Return System.Type.GetType("System.DateTime")
    End Function

    Public Function DataType_BLOB() As Type
        Return System.Type.GetType("System.Byte[]")
    End Function

    ''' <summary>
    ''' Runs the managed cleanup path and then suppresses finalization, so Finalize and its
    ''' assertion will not run for an object disposed this way.
    ''' </summary>
    Public Overloads Sub Dispose()
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' blnDisposing True means the call came from Dispose; False means it came from the finalizer,
    ''' where other managed objects may already be finalized and so m_objComponent is not touched.
    ''' </summary>
    Private Overloads Sub Dispose(ByVal blnDisposing As Boolean)
        If Not m_blnDisposed Then
            If blnDisposing Then
                ' dispose managed resources
                m_objComponent.Dispose()
            End If
            ' release unmanaged resources
            clearMembers()
        End If
        ' The flag is set after the guarded block, so a second call to Dispose does nothing.
        m_blnDisposed = True
    End Sub

    ''' <summary>
    ''' Only flips m_blnClearedMembers, so repeated calls have no further effect.
    ''' </summary>
    Private Sub clearMembers()
        ' clear members
        If Not (m_blnClearedMembers) Then
            m_blnClearedMembers = True
        End If
    End Sub

    ''' <summary>
    ''' In debug builds the assertion fires when an instance is finalized without Dispose having
    ''' been called, because Dispose suppresses finalization.
    ''' </summary>
    Protected Overrides Overloads Sub Finalize()
        Debug.Assert(m_blnDisposed, "Dispose() wasn't called.")
        Dispose(False)
        MyBase.Finalize()
    End Sub

    ''' <summary>
    ''' m_objComponent is the only resource this class itself disposes; the two flags keep Dispose
    ''' and clearMembers from running their work twice.
    ''' </summary>
    Private m_objComponent As New System.ComponentModel.Component
    Private m_blnDisposed As Boolean = False
    Private m_blnClearedMembers As Boolean = False

    ''' <summary>
    ''' Sets the primary key on the named table from strFields by delegating to
    ''' clsAppDataTable.createPrimaryKey with Nothing as its second argument. Returns that method's
    ''' result, or False when anything throws.
    ''' </summary>
    Public Function createPrimaryKey(ByVal strTblName As String, ByVal strFields As String()) As Boolean

        createPrimaryKey = False

        Dim tb As clsAppDataTable = Nothing
        Try

            tb = m_objGetExistingDataTable(strTblName)
            ' A missing table makes tb Nothing, so this call throws a NullReferenceException,
            ' which is caught and turns into False.
            createPrimaryKey = tb.createPrimaryKey(strFields, Nothing)

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Adds a UniqueConstraint over the named columns of the named table and returns True once the
    ''' constraint is added. A missing table, an unknown column or existing duplicate values make a
    ''' constraint call throw, and that exception becomes False.
    ''' </summary>
    Public Function createUniqueKey(ByVal strTblName As String, ByVal strFields As String()) As Boolean

        createUniqueKey = False
        Try

            Dim tb As clsAppDataTable = m_objGetExistingDataTable(strTblName)

            ' The array has one slot per field name, and column order follows strFields.
            Dim cols_Unique As DataColumn() = New DataColumn(strFields.Length - 1) {}
            Dim lngI As Integer
            For lngI = 0 To strFields.Length - 1
                cols_Unique(lngI) = tb.Columns(strFields(lngI))
            Next

            Dim unique As New UniqueConstraint(cols_Unique)
            ' Adding the constraint checks the rows already in the table, so duplicate data fails
            ' at this point.
            tb.Constraints.Add(unique)

            createUniqueKey = True

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Renames one column of the named table. It returns False when the table or column is missing,
    ''' or when the new name is rejected, for example because another column already has it and
    ''' DataColumn throws.
    ''' </summary>
    Public Function renameColumn(ByVal strTableName As String, ByVal strCurrName As String, ByVal strNewName As String) As Boolean

        renameColumn = False

        Dim tb As clsAppDataTable = m_objGetExistingDataTable(strTableName)
        If Not (IsNothing(tb)) Then
            If tb.Columns.Contains(strCurrName) Then
                Try
                    tb.Columns(strCurrName).ColumnName = strNewName
                    renameColumn = True
                Catch ex As Exception
                End Try
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns the number of columns in the named table, or 0 when the table is missing, which
    ''' looks the same as a table with no columns.
    ''' </summary>
    Public Function getFieldCount(ByVal strTableName As String) As Integer

        getFieldCount = 0

        Dim tb As clsAppDataTable = m_objGetExistingDataTable(strTableName)
        If Not (IsNothing(tb)) Then
            getFieldCount = tb.Columns.Count()
        End If

    End Function

    ''' <summary>
    ''' read_first, read_last, read_next, read_prev and read_at all move the current-row position of
    ''' the named table through clsAppDataTable. They return False when the table is missing or the
    ''' move fails.
    ''' </summary>
    Public Function read_first(ByVal strTableName As String) As Boolean
        read_first = False

        Dim table As clsAppDataTable = m_objGetExistingDataTable(strTableName)
        If Not IsNothing(table) Then
            read_first = table.read_first
        End If
    End Function

    Public Function read_last(ByVal strTableName As String) As Boolean
        read_last = False

        Dim table As clsAppDataTable = m_objGetExistingDataTable(strTableName)
        If Not IsNothing(table) Then
            read_last = table.read_last
        End If
    End Function

    Public Function read_next(ByVal strTableName As String) As Boolean
        read_next = False

        Dim table As clsAppDataTable = m_objGetExistingDataTable(strTableName)
        If Not IsNothing(table) Then
            read_next = table.read_next
        End If
    End Function

    Public Function read_prev(ByVal strTableName As String) As Boolean
        read_prev = False

        Dim table As clsAppDataTable = m_objGetExistingDataTable(strTableName)
        If Not IsNothing(table) Then
            read_prev = table.read_prev
        End If
    End Function

    ''' <summary>
    ''' intRow is passed through unchecked; clsAppDataTable.read_at decides what an out-of-range row
    ''' means.
    ''' </summary>
    Public Function read_at(ByVal strTableName As String, _
                            ByVal intRow As Integer) As Boolean

        read_at = False

        Dim table As clsAppDataTable = m_objGetExistingDataTable(strTableName)
        If Not IsNothing(table) Then
            read_at = table.read_at(intRow)
        End If
    End Function

    ''' <summary>
    ''' Rows.Count includes rows still marked Deleted until AcceptChanges is called, and a missing
    ''' table gives 0.
    ''' </summary>
    Public Function getRecCount(ByVal strTableName As String) As Integer

        getRecCount = 0

        Dim table As clsAppDataTable = m_objGetExistingDataTable(strTableName)
        If Not IsNothing(table) Then
            getRecCount = table.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Returns the row at the named table's current-row position, or Nothing when the table is
    ''' missing.
    ''' </summary>
    Public Function getCurrentRow(ByVal strTableName As String) As DataRow

        getCurrentRow = Nothing

        Dim table As clsAppDataTable = m_objGetExistingDataTable(strTableName)
        If Not IsNothing(table) Then
            getCurrentRow = table.get_curr_row
        End If
    End Function

    ''' <summary>
    ''' Returns clsAppDataTable.getRecordValue for the named table, or an empty array when the table
    ''' is missing.
    ''' </summary>
    Public Function getRecordValue(ByVal strTableName As String, Optional ByVal blnDispMsg As Boolean = False) As String()

        getRecordValue = New String() {}

        Dim table As clsAppDataTable = m_objGetExistingDataTable(strTableName)
        If Not IsNothing(table) Then
            getRecordValue = table.getRecordValue()
        End If
    End Function

    ''' <summary>
    ''' Returns the named table's column names, or an empty array when the table is missing.
    ''' </summary>
    Public Function getColumnNames(ByVal strTableName As String, Optional ByVal blnDispMsg As Boolean = False) As String()

        getColumnNames = New String() {}

        Dim table As clsAppDataTable = m_objGetExistingDataTable(strTableName)
        If Not IsNothing(table) Then
            getColumnNames = table.getColumnNames
        End If
    End Function

    ''' <summary>
    ''' Returns the first value that the array overload gives back. When nothing comes back, because
    ''' the table or column is missing or there are no rows, the result is Integer.MaxValue, so
    ''' callers must test for that value rather than for 0.
    ''' </summary>
    Public Function getColumnData_as_integer(ByVal strTableName As String, _
                                             ByVal strDestColName As String, _
                                             Optional ByVal blnDispErr As Boolean = False) As Integer

        Dim intValueArr As Integer() = New Integer() {}
        getColumnData_as_integer(strTableName, strDestColName, intValueArr, blnDispErr)
        If intValueArr.Count > 0 Then
            Return intValueArr(0)
        End If
        Return Integer.MaxValue
    End Function

    ''' <summary>
    ''' Fills intValueArr through clsAppDataTable.getColumnData_as_integer.
    ''' </summary>
    Public Sub getColumnData_as_integer(ByVal strTableName As String, _
                                        ByVal strDestColName As String, _
                                        ByRef intValueArr As Integer(), _
                                        Optional ByVal blnDispErr As Boolean = False)

        ' The array is reset first, so a missing table leaves it empty rather than holding the
        ' caller's previous values.
        intValueArr = New Integer() {}

        Dim table As clsAppDataTable = m_objGetExistingDataTable(strTableName)
        If Not IsNothing(table) Then
            table.getColumnData_as_integer(strDestColName, intValueArr, blnDispErr)
        End If
    End Sub

    ''' <summary>
    ''' Returns the first string of the column, or strDefault when nothing came back.
    ''' </summary>
    Public Function getColumnData_first_record_as_string(ByVal strTableName As String, _
                                                         ByVal strDestColName As String, _
                                                         ByVal strDefault As String, _
                                                         Optional ByVal blnDispErr As Boolean = False) As String


        Dim strValueArr As String() = New String() {}
        ' These arguments resolve to the overload without strDefault, because under Option Strict
        ' a Boolean cannot become the String parameter. strDefault is used only when the array is
        ' empty.
        getColumnData_as_string(strTableName, strDestColName, strValueArr, blnDispErr)
        If strValueArr.Count > 0 Then
            Return strValueArr(0)
        End If
        Return strDefault

    End Function

    ''' <summary>
    ''' Overload that passes strDefault to clsAppDataTable.getColumnData_as_string; the array is
    ''' first reset to empty.
    ''' </summary>
    Public Sub getColumnData_as_string(ByVal strTableName As String, _
                                       ByVal strDestColName As String, _
                                       ByRef strValueArr As String(), _
                                       ByVal strDefault As String, _
                                       Optional ByVal blnDispErr As Boolean = False)

        strValueArr = New String() {}

        Dim table As clsAppDataTable = m_objGetExistingDataTable(strTableName)
        If Not IsNothing(table) Then
            table.getColumnData_as_string(strDestColName, strValueArr, strDefault, blnDispErr, 0)
        End If
    End Sub

    ''' <summary>
    ''' Same as the default overload above, but with "" as the fallback when nothing comes back.
    ''' </summary>
    Public Function getColumnData_as_string(ByVal strTableName As String, _
                                            ByVal strDestColName As String, _
                                            Optional ByVal blnDispErr As Boolean = False) As String

        Dim strValueArr As String() = New String() {}
        getColumnData_as_string(strTableName, strDestColName, strValueArr, blnDispErr)
        If strValueArr.Count > 0 Then
            Return strValueArr(0)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' The array is reset first, then filled by the table with "" as the default and 0 as the last
    ''' argument.
    ''' </summary>
    Public Sub getColumnData_as_string(ByVal strTableName As String, _
                                       ByVal strDestColName As String, _
                                       ByRef strValueArr As String(), _
                                       Optional ByVal blnDispErr As Boolean = False)

        strValueArr = New String() {}

        Dim table As clsAppDataTable = m_objGetExistingDataTable(strTableName)
        If Not IsNothing(table) Then
            table.getColumnData_as_string(strDestColName, strValueArr, blnDispErr, "", 0)
        End If
    End Sub

    ''' <summary>
    ''' Returns the value of column iCol in the named table's current row. It returns Nothing when
    ''' the table is missing, the index is out of range, there is no current row or the cell is
    ''' DBNull, so all these cases look alike.
    ''' </summary>
    Public Function getObject_curr_row(ByVal strTableName As String, ByVal iCol As Integer, Optional ByVal blnDispErr As Boolean = False) As Object

        getObject_curr_row = Nothing

        Dim table As clsAppDataTable = m_objGetExistingDataTable(strTableName)
        If Not (IsNothing(table)) Then
            ' Valid indexes run from 0 to Columns.Count - 1; with 3 columns, an iCol of 3 or -1
            ' returns Nothing.
            If (iCol >= 0) And (iCol <= table.Columns.Count - 1) Then
                Dim objDataRow As DataRow = table.get_curr_row

                If Not (IsNothing(objDataRow)) Then
                    ' DBNull is turned into Nothing so the typed getters below can fall back to
                    ' their defaults.
                    If Not (IsDBNull(objDataRow.Item(iCol))) Then
                        getObject_curr_row = objDataRow.Item(iCol)
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads a column from the first row. This has a side effect: it moves the table's current-row
    ''' position to the first row, which affects later read_next and get*_curr_row calls.
    ''' </summary>
    Public Function getObject_first_row(ByVal strTableName As String, ByVal sCol As String, Optional ByVal blnDispErr As Boolean = False) As Object

        getObject_first_row = Nothing

        Dim table As clsAppDataTable = m_objGetExistingDataTable(strTableName)
        If Not (IsNothing(table)) Then
            If (table.Columns.Contains(sCol)) Then
                ' The result of read_first is not checked; with no rows, get_curr_row decides what
                ' comes back, and a Nothing row gives Nothing here.
                table.read_first()

                Dim objDataRow As DataRow = table.get_curr_row

                If Not (IsNothing(objDataRow)) Then
                    If Not (IsDBNull(objDataRow.Item(sCol))) Then
                        getObject_first_row = objDataRow.Item(sCol)
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Name-based twin of the index overload above, with the same Nothing cases, where the column
    ''' is checked by name instead of by range.
    ''' </summary>
    Public Function getObject_curr_row(ByVal strTableName As String, ByVal sCol As String, Optional ByVal blnDispErr As Boolean = False) As Object

        getObject_curr_row = Nothing

        Dim table As clsAppDataTable = m_objGetExistingDataTable(strTableName)
        If Not (IsNothing(table)) Then
            If (table.Columns.Contains(sCol)) Then
                Dim objDataRow As DataRow = table.get_curr_row

                If Not (IsNothing(objDataRow)) Then
                    If Not (IsDBNull(objDataRow.Item(sCol))) Then
                        getObject_curr_row = objDataRow.Item(sCol)
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' getObject and its index overload are short forms of getObject_curr_row.
    ''' </summary>
    Public Function getObject(ByVal strTableName As String, ByVal sCol As String, Optional ByVal blnDispErr As Boolean = False) As Object
        getObject = getObject_curr_row(strTableName, sCol, blnDispErr)
    End Function

    Public Function getObject(ByVal strTableName As String, ByVal iCol As Integer, Optional ByVal blnDispErr As Boolean = False) As Object
        getObject = getObject_curr_row(strTableName, iCol, blnDispErr)
    End Function

    ''' <summary>
    ''' Returns every column of the current row as an array in column order. DBNull cells are left
    ''' as Nothing, and the whole result is Nothing when the table or current row is missing.
    ''' </summary>
    Private Function getObjects_curr_row(ByVal strTableName As String, Optional ByVal blnDispErr As Boolean = False) As Object()

        Dim objDatas As Object() = Nothing

        Dim table As clsAppDataTable = m_objGetExistingDataTable(strTableName)
        If Not (IsNothing(table)) Then
            Dim objDataRow As DataRow = table.get_curr_row

            If Not (IsNothing(objDataRow)) Then
                ' The array is sized to the column count, so index i always matches column i.
                ReDim objDatas(table.Columns.Count - 1)

                Dim lngC As Integer
                For lngC = 0 To table.Columns.Count - 1
                    If Not (IsDBNull(objDataRow.Item(lngC))) Then
                        objDatas(lngC) = objDataRow.Item(lngC)
                    End If
                Next lngC
            End If
        End If

        Return objDatas
    End Function

    Private Function getObjects(ByVal strTableName As String, Optional ByVal blnDispErr As Boolean = False) As Object()
        getObjects = getObjects_curr_row(strTableName, blnDispErr)
    End Function

    ''' <summary>
    ''' Public entry point for reading all columns of the current row at once.
    ''' </summary>
    Public Function getAllColData_curr_row(ByVal strTableName As String, Optional ByVal blnDispErr As Boolean = False) As Object()
        getAllColData_curr_row = getObjects_curr_row(strTableName, blnDispErr)
    End Function

    ''' <summary>
    ''' Converts the current-row value with clsCmnObject.getInteger, using iDef as its default;
    ''' missing and DBNull cells reach it as Nothing.
    ''' </summary>
    Public Function getInteger_curr_row(ByVal strTableName As String, _
                                        ByVal iCol As Integer, _
                                        ByVal iDef As Integer, _
                                        Optional ByVal blnDispErr As Boolean = False) As Integer

        getInteger_curr_row = clsCmnObject.getInteger(getObject_curr_row(strTableName, iCol, blnDispErr), iDef)
    End Function

    Public Function getInteger_curr_row(ByVal strTableName As String, _
                                        ByVal sCol As String, _
                                        ByVal iDef As Integer, _
                                        Optional ByVal blnDispErr As Boolean = False) As Integer

        getInteger_curr_row = clsCmnObject.getInteger(getObject_curr_row(strTableName, sCol, blnDispErr), iDef)
    End Function

    Public Function getInteger(ByVal strTableName As String, _
                               ByVal iCol As Integer, _
                               ByVal iDef As Integer, _
                               Optional ByVal blnDispErr As Boolean = False) As Integer
        getInteger = getInteger_curr_row(strTableName, iCol, iDef, blnDispErr)
    End Function

    Public Function getInteger(ByVal strTableName As String, _
                               ByVal sCol As String, _
                               ByVal iDef As Integer, _
                               Optional ByVal blnDispErr As Boolean = False) As Integer

        getInteger = getInteger_curr_row(strTableName, sCol, iDef, blnDispErr)
    End Function

    ''' <summary>
    ''' Returns the first row's value when clsCmnObject.m_blnString accepts it, otherwise sDef. Like
    ''' getObject_first_row, it moves the current row to the first row.
    ''' </summary>
    Public Function getString_first_row(ByVal strTableName As String, _
                                        ByVal sCol As String, _
                                        ByVal sDef As String, _
                                        Optional ByVal blnDispErr As Boolean = False) As String

        getString_first_row = sDef

        Dim objData As Object = getObject_first_row(strTableName, sCol, blnDispErr)
        If Not (IsNothing(objData)) Then
            ' A value that is present but not accepted as a string, such as a number, still
            ' returns sDef rather than being converted.
            If (clsCmnObject.m_blnString(objData)) Then
                getString_first_row = CType(objData, String)
            End If
        End If
    End Function

    ''' <summary>
    ''' Same rule for the current row by column index: sDef unless a value is present and accepted
    ''' as a string.
    ''' </summary>
    Public Function getString_curr_row(ByVal strTableName As String, _
                                       ByVal iCol As Integer, _
                                       ByVal sDef As String, _
                                       Optional ByVal blnDispErr As Boolean = False) As String

        getString_curr_row = sDef

        Dim objData As Object = getObject_curr_row(strTableName, iCol, blnDispErr)
        If Not (IsNothing(objData)) Then
            If (clsCmnObject.m_blnString(objData)) Then
                getString_curr_row = CType(objData, String)
            End If
        End If
    End Function

    ''' <summary>
    ''' Name-based version of the rule above.
    ''' </summary>
    Public Function getString_curr_row(ByVal strTableName As String, _
                                       ByVal sCol As String, _
                                       ByVal sDef As String, _
                                       Optional ByVal blnDispErr As Boolean = False) As String

        getString_curr_row = sDef

        Dim objData As Object = getObject_curr_row(strTableName, sCol, blnDispErr)
        If Not (IsNothing(objData)) Then
            If (clsCmnObject.m_blnString(objData)) Then
                getString_curr_row = CType(objData, String)
            End If
        End If
    End Function

    ''' <summary>
    ''' getString overloads are short forms of getString_curr_row.
    ''' </summary>
    Public Function getString(ByVal strTableName As String, _
                              ByVal iCol As Integer, _
                              ByVal sDef As String, _
                              Optional ByVal blnDispErr As Boolean = False) As String
        getString = getString_curr_row(strTableName, iCol, sDef, blnDispErr)
    End Function

    Public Function getString(ByVal strTableName As String, _
                              ByVal sCol As String, _
                              ByVal sDef As String, _
                              Optional ByVal blnDispErr As Boolean = False) As String
        getString = getString_curr_row(strTableName, sCol, sDef, blnDispErr)
    End Function

    ''' <summary>
    ''' Returns bDef unless the current-row value is present and clsCmnObject.m_blnBool accepts it
    ''' as a Boolean; the value is not converted.
    ''' </summary>
    Public Function getBool_curr_row(ByVal strTableName As String, _
                                     ByVal iCol As Integer, _
                                     ByVal bDef As Boolean, _
                                     Optional ByVal blnDispErr As Boolean = False) As Boolean

        getBool_curr_row = bDef

        Dim objData As Object = getObject_curr_row(strTableName, iCol, blnDispErr)
        If Not (IsNothing(objData)) Then
            If (clsCmnObject.m_blnBool(objData)) Then
                getBool_curr_row = CType(objData, Boolean)
            End If
        End If
    End Function

    ''' <summary>
    ''' Name-based version of the Boolean getter above, with the same default rules.
    ''' </summary>
    Public Function getBool_curr_row(ByVal strTableName As String, _
                                     ByVal sCol As String, _
                                     ByVal bDef As Boolean, _
                                     Optional ByVal blnDispErr As Boolean = False) As Boolean

        getBool_curr_row = bDef

        Dim objData As Object = getObject_curr_row(strTableName, sCol, blnDispErr)
        If Not (IsNothing(objData)) Then
            If (clsCmnObject.m_blnBool(objData)) Then
                getBool_curr_row = CType(objData, Boolean)
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns every column's DataType in column order. A table with no columns gives an empty
    ''' array, and a Nothing table throws inside the Try and also gives an empty array.
    ''' </summary>
    Private Function objGetFieldType_all(ByRef table As clsAppDataTable) As System.Type()

        Dim objRet As System.Type() = New System.Type() {}

        Dim cols As DataColumnCollection
        Dim lngI As Integer

        Try
            With table
                'Allocate the table schema.
                ReDim objRet(table.Columns.Count - 1)

                cols = .Columns
                For lngI = 0 To cols.Count - 1
                    ' Index i of the result matches column i of the table, so it can be paired
                    ' with Columns or getColumnNames by position.
                    objRet(lngI) = cols(lngI).DataType()
                Next lngI
            End With
        Catch ex As Exception
            objRet = New System.Type() {}
        End Try

        Return objRet
    End Function

    ''' <summary>
    ''' Same logic and results as objGetFieldType_all.
    ''' </summary>
    Private Function getFieldType(ByRef table As clsAppDataTable) As System.Type()

        Dim objRet As System.Type() = New System.Type() {}

        Dim cols As DataColumnCollection
        Dim lngI As Integer

        Try
            With table
                'Allocate the table schema.
                ReDim objRet(table.Columns.Count - 1)

                cols = .Columns
                For lngI = 0 To cols.Count - 1
                    objRet(lngI) = cols(lngI).DataType()
                Next lngI
            End With
        Catch ex As Exception
            objRet = New System.Type() {}
        End Try
        Return objRet
    End Function

    ''' <summary>
    ''' Public version of m_objGetFieldType. It gives an empty array, rather than Nothing, when any
    ''' name is missing or an exception occurs, and reports through the ByRef strErrMsg instead of a
    ''' clsMessageBox.
    ''' </summary>
    Public Function objGetFieldType(ByVal appDataTable As clsAppDataTable, ByVal strFlds As String(), Optional ByRef strErrMsg As String = Nothing) As System.Type()

        Dim objRet As System.Type() = New System.Type() {}
        Dim blnSuccess As Boolean = False

        Try
            With appDataTable

                'Allocate the table schema.
                ReDim objRet(strFlds.Length - 1)

                'Save the schema field types.
                Dim lngI As Integer
                For lngI = 0 To strFlds.Length - 1
                    If (.Columns.Contains(strFlds(lngI))) Then
                        objRet(lngI) = .Columns(strFlds(lngI)).DataType()
                    Else
                        ' The message is written only when the caller passed a non-Nothing string.
                        ' Leaving the optional argument out therefore suppresses it, while passing
                        ' "" lets the message come back.
                        If Not (IsNothing(strErrMsg)) Then
                            strErrMsg = "Table[" & appDataTable.TableName & "] does not contain the field[" & strFlds(lngI) & "]"
                        End If
                        Exit Try
                    End If
                Next lngI
            End With

            'Set successful flag.
            blnSuccess = True

        Catch ex As Exception
            If Not (IsNothing(strErrMsg)) Then
                strErrMsg = "Table[" & appDataTable.TableName & "], Exceltion[" & ex.Message & "]"
            End If
        Finally
            ' A partly filled array is never returned; any failure replaces it with an empty one.
            If Not (blnSuccess) Then
                objRet = New System.Type() {}
            End If
        End Try

        Return objRet
    End Function

End Class
