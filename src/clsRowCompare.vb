Option Strict On
Option Explicit On

Partial Public Class clsAppDataTable
    Inherits System.Data.DataTable

    Partial Public Class clsRowCompare
        ''' <summary>
        ''' Every m_addMsg call here passes CS_CLASS_NAME with ".vb" appended as its file-name
        ''' argument; the constant has no other use in this file.
        ''' </summary>
        Const CS_CLASS_NAME As String = "clsRowCompare"

        ''' <summary>
        ''' Wraps one DataRow with the key columns it is compared on. For each key it keeps an
        ''' ascending flag and a nulls-lowest flag, and the three arrays are parallel by key
        ''' position.
        ''' </summary>
        Private m_data_row As System.Data.DataRow
        ''' <summary>
        ''' These start as zero-length arrays rather than Nothing, so Length reads 0 before
        ''' m_blnSetCompareKey runs. Length stays 0 for all three arrays when that method receives
        ''' no keys on a new instance.
        ''' </summary>
        Private m_strCmpKeyArr() As String = New String() {}
        Private m_blnSortAscend() As Boolean = New Boolean() {}
        Private m_blnNullLowest() As Boolean = New Boolean() {}

        ''' <summary>
        ''' Nothing or empty keys give an empty key array and leave the flag arrays as they were. A
        ''' Nothing or empty flag array sets every key's flag to True. Otherwise the flag array
        ''' needs at least as many entries as there are keys. A shorter one fails into the Catch,
        ''' which empties the key array, logs to objErrMsg and returns False.
        ''' </summary>
        Private Function m_blnSetCompareKey( _
            ByVal strCmpKeyArr() As String _
            , ByVal blnSortAscend() As Boolean _
            , ByVal blnNullLowest() As Boolean _
            , ByVal objErrMsg As clsMessageBox _
            ) As Boolean
            ' ii indexes the key array and both caller flag arrays together. A flag array longer
            ' than the key array therefore works, with its extra entries never read, but a shorter
            ' one does not.
            Dim ii As Integer
            Dim strCurrent_function As String = "m_blnSetCompareKey()"

            ' The result stays False unless the whole Try completes, so any caught exception
            ' returns False.
            m_blnSetCompareKey = False

            Try
                If IsNothing(strCmpKeyArr) Then
                    ' ReDim to -1 gives a zero-length array, not Nothing. The flag arrays are not
                    ' touched in this branch and keep whatever length they had, which on a new
                    ' instance is zero.
                    ReDim m_strCmpKeyArr(-1)
                ElseIf strCmpKeyArr.Length = 0 Then
                    ReDim m_strCmpKeyArr(-1)
                Else
                    ' All three arrays are sized from the key count, never from the flag arrays.
                    ' Example: keys {"A","B"}, blnSortAscend {False, True, True} and blnNullLowest
                    ' Nothing give m_blnSortAscend {False, True} and m_blnNullLowest {True, True}.
                    ReDim Me.m_strCmpKeyArr(strCmpKeyArr.Length - 1)
                    ReDim Me.m_blnSortAscend(strCmpKeyArr.Length - 1)
                    ReDim Me.m_blnNullLowest(strCmpKeyArr.Length - 1)
                    For ii = 0 To strCmpKeyArr.Length - 1 Step 1
                        ' Values are copied into new arrays, so later changes to the caller's
                        ' arrays don't reach this instance.
                        Me.m_strCmpKeyArr(ii) = strCmpKeyArr(ii)
                        ' Nothing and zero-length are handled alike, and both mean True for this
                        ' key. A partial array is not padded. With keys {"A","B"}, a blnSortAscend
                        ' of {False} reads index 1 on the second pass and throws.
                        If Not IsNothing(blnSortAscend) Then
                            If blnSortAscend.Length > 0 Then
                                Me.m_blnSortAscend(ii) = blnSortAscend(ii)
                            Else
                                Me.m_blnSortAscend(ii) = True
                            End If
                        Else
                            Me.m_blnSortAscend(ii) = True
                        End If
                        ' The same default rule is checked independently of the ascending flags,
                        ' so one flag array may be supplied while the other is Nothing.
                        If Not IsNothing(blnNullLowest) Then
                            If blnNullLowest.Length > 0 Then
                                Me.m_blnNullLowest(ii) = blnNullLowest(ii)
                            Else
                                Me.m_blnNullLowest(ii) = True
                            End If
                        Else
                            Me.m_blnNullLowest(ii) = True
                        End If
                    Next
                End If

                ' Reached only after every key and both of its flags were copied.
                m_blnSetCompareKey = True
            Catch ex As Exception
                ' Only the key array is reset here. The two flag arrays keep their new length and
                ' whatever entries were filled before the exception, while the key count reads 0.
                ReDim Me.m_strCmpKeyArr(-1)
                ' The message carries ex.Message, and the function name is given both as the
                ' source and as the caller.
                objErrMsg.m_addMsg("Exception : " & ex.Message, strCurrent_function, strCurrent_function, CS_CLASS_NAME & ".vb")
            End Try
        End Function

        ''' <summary>
        ''' Being Private, this constructor can only be called from code inside clsRowCompare, such
        ''' as the shared factory functions here, which wrap each row through it.
        ''' </summary>
        Private Sub New( _
            ByVal data_row As System.Data.DataRow _
            , ByVal strCmpKeyArr() As String _
            , ByVal blnSortAscend() As Boolean _
            , ByVal blnNullLowest() As Boolean _
            , ByVal objErrMsg As clsMessageBox _
            )
            ' The DataRow is held by reference, so edits made to the row after construction are
            ' seen through this wrapper.
            Me.m_data_row = data_row
            ' The Boolean result is dropped, and callers detect failure by the message count on
            ' objErrMsg.
            Me.m_blnSetCompareKey(strCmpKeyArr, blnSortAscend, blnNullLowest, objErrMsg)
        End Sub

        ''' <summary>
        ''' This overload builds a single clsRowCompare, not an array. Any failure returns Nothing,
        ''' including a Nothing objCmpKeyArr, whose exception is caught and logged.
        ''' </summary>
        Public Shared Function m_objCreateRowCompareArray( _
            ByVal data_row As System.Data.DataRow _
            , ByVal objCmpKeyArr As clsObjectArray _
            , ByVal objSortAscend As clsObjectArray _
            , ByVal objNullLowest As clsObjectArray _
            , ByVal objErrMsg As clsMessageBox _
            ) As clsRowCompare
            Dim strCurrent_function As String = "m_objCreateRowCompareArray()"
            ' Nothing is the default result for every early exit and for the Catch.
            m_objCreateRowCompareArray = Nothing

            Dim row_compare As clsRowCompare = Nothing
            Dim cmp_key_arr() As String
            Dim blnSortAscendArr() As Boolean
            Dim blnNullLowestArr() As Boolean

            ' blnRetCd is the single success flag. It is set True only as the last step of the Try
            ' and read in Finally to decide whether row_compare survives.
            Dim blnRetCd As Boolean = False
            Try
                ' Clearing first means the count check below sees only messages from this
                ' construction.
                objErrMsg.m_clearMsg()

                ' Reaching this line means m_clearMsg returned, so objErrMsg is known to be
                ' non-Nothing for the constructor and the logging below.
                cmp_key_arr = objCmpKeyArr.getStrArray("")
                ' A missing objSortAscend becomes a Nothing array, which m_blnSetCompareKey turns
                ' into True for every key. objNullLowest is handled the same way just below.
                If Not IsNothing(objSortAscend) Then
                    blnSortAscendArr = objSortAscend.getBoolArray(False)
                Else
                    blnSortAscendArr = Nothing
                End If
                If Not IsNothing(objNullLowest) Then
                    blnNullLowestArr = objNullLowest.getBoolArray(False)
                Else
                    blnNullLowestArr = Nothing
                End If

                ' m_blnSetCompareKey catches its own exceptions and reports a short flag array
                ' only through objErrMsg. That is why success is judged by the message count
                ' rather than by a Try around New.
                row_compare = New clsRowCompare( _
                data_row _
                , cmp_key_arr _
                , blnSortAscendArr _
                , blnNullLowestArr _
                , objErrMsg)
                ' The Try is left before blnRetCd is set, so Finally turns the result into
                ' Nothing.
                If (objErrMsg.m_getMsgCnt() > 0) Then
                    ' This is added after the constructor's own message, so a failure leaves at
                    ' least two messages, the last naming the constructor as the source.
                    objErrMsg.m_addMsg("Returned error ", "New clsRowCompare( DataRow )", strCurrent_function, CS_CLASS_NAME & ".vb")
                    Exit Try
                End If

                blnRetCd = True
            Catch ex As Exception
                objErrMsg.m_addMsg("Exception : " & ex.Message, strCurrent_function, strCurrent_function, CS_CLASS_NAME & ".vb")
            Finally
                ' This covers both the Exit Try path and the Catch path, since neither of them
                ' sets blnRetCd.
                If (blnRetCd = False) Then
                    row_compare = Nothing
                End If
            End Try
            ' The assignment comes after the Try, so the caller gets whatever Finally left in
            ' row_compare.
            m_objCreateRowCompareArray = row_compare
        End Function

        ''' <summary>
        ''' Only messages added while a row is wrapped count as a failure. A failure on any row
        ''' discards the whole array and returns Nothing.
        ''' </summary>
        Private Shared Function m_objCreateRowCompareArray( _
            ByVal objDataRows() As System.Data.DataRow _
            , ByVal strCmpKeyArr() As String _
            , ByVal blnSortAscend() As Boolean _
            , ByVal blnNullLowest() As Boolean _
            , ByVal objErrMsg As clsMessageBox _
            ) As clsRowCompare()
            Dim strCurrent_function As String = "m_objCreateRowCompareArray()"
            m_objCreateRowCompareArray = Nothing

            Dim row_compare_arr() As clsRowCompare = Nothing
            ' The baseline is taken before the parameter checks. Example: with 3 messages already
            ' on objErrMsg at entry, a row counts as failed only once the count reaches 4.
            Dim intMsgCnt As Integer = objErrMsg.m_getMsgCnt()

            Dim blnRetCd As Boolean = False
            Try

                ' Each parameter check logs one message and leaves through Finally, so the caller
                ' gets Nothing. The row array is checked first, so it is the one reported when
                ' both it and the keys are missing.
                If IsNothing(objDataRows) Then
                    objErrMsg.m_addMsg("Parameter error : Nothing (objDataRows)", strCurrent_function, strCurrent_function, CS_CLASS_NAME & ".vb")
                    Exit Try
                End If

                ' This is stricter than m_blnSetCompareKey, which accepts no keys. Here Nothing
                ' and an empty key array are both refused, so every wrapper returned has at least
                ' one key.
                If IsNothing(strCmpKeyArr) Then
                    objErrMsg.m_addMsg("Parameter error : Nothing (strCmpKeyArr)", strCurrent_function, strCurrent_function, CS_CLASS_NAME & ".vb")
                    Exit Try
                ElseIf strCmpKeyArr.Length = 0 Then
                    objErrMsg.m_addMsg("Parameter error : Empty (strCmpKeyArr)", strCurrent_function, strCurrent_function, CS_CLASS_NAME & ".vb")
                    Exit Try
                End If

                ' Zero rows make ReDim to -1 give a zero-length array. The loop body never runs,
                ' and that empty array goes to QSort like any other.
                ReDim row_compare_arr(objDataRows.Length - 1)
                For ctr As Integer = 0 To objDataRows.Length - 1 Step 1
                    ' The caller's key and flag arrays are handed to every row, but each instance
                    ' copies them into its own arrays, so no two wrappers share storage.
                    row_compare_arr(ctr) = New clsRowCompare( _
                    objDataRows(ctr) _
                    , strCmpKeyArr _
                    , blnSortAscend _
                    , blnNullLowest _
                    , objErrMsg)
                    ' The loop stops at the first failing row. Wrappers already built are dropped
                    ' with the whole array in Finally.
                    If (objErrMsg.m_getMsgCnt() > intMsgCnt) Then
                        objErrMsg.m_addMsg("Returned error ", "New clsRowCompare( DataRow )", strCurrent_function, CS_CLASS_NAME & ".vb")
                        Exit Try
                    End If
                Next
                ' objBinarySearch and binarySearch over the result assume QSort orders it by the
                ' same comparison they use.
                QSort(row_compare_arr)

                ' blnRetCd is set only after sorting, so an exception raised by QSort also yields
                ' Nothing.
                blnRetCd = True
            Catch ex As Exception
                objErrMsg.m_addMsg("Exception : " & ex.Message, strCurrent_function, strCurrent_function, CS_CLASS_NAME & ".vb")
            Finally
                If (blnRetCd = False) Then
                    row_compare_arr = Nothing
                End If
            End Try
            Return (row_compare_arr)
        End Function

        ''' <summary>
        ''' Converts the clsObjectArray arguments and delegates. A Nothing objSortAscend or
        ''' objNullLowest is passed on as Nothing, which sets every flag to True. A Nothing
        ''' objCmpKeyArr throws inside the Try and is logged.
        ''' </summary>
        Public Shared Function m_objCreateRowCompareArray( _
            ByVal objDataRows() As System.Data.DataRow _
            , ByVal objCmpKeyArr As clsObjectArray _
            , ByVal objSortAscend As clsObjectArray _
            , ByVal objNullLowest As clsObjectArray _
            , ByVal objErrMsg As clsMessageBox _
            ) As clsRowCompare()
            Dim strCurrent_function As String = "Public Shared Function m_objCreateRowCompareArray()"
            m_objCreateRowCompareArray = Nothing

            Dim cmp_key_arr() As String
            Dim blnSortAscendArr() As Boolean
            Dim blnNullLowestArr() As Boolean

            Dim blnRetCd As Boolean = False
            Try

                cmp_key_arr = objCmpKeyArr.getStrArray("")
                If Not IsNothing(objSortAscend) Then
                    blnSortAscendArr = objSortAscend.getBoolArray(False)
                Else
                    blnSortAscendArr = Nothing
                End If
                If Not IsNothing(objNullLowest) Then
                    blnNullLowestArr = objNullLowest.getBoolArray(False)
                Else
                    blnNullLowestArr = Nothing
                End If

                ' Called with arguments, the function's own name invokes an overload, here the
                ' private DataRow() one; without arguments it is the return variable.
                m_objCreateRowCompareArray = m_objCreateRowCompareArray( _
                    objDataRows _
                    , cmp_key_arr _
                    , blnSortAscendArr _
                    , blnNullLowestArr _
                    , objErrMsg _
                    )
                ' A Nothing here can only come from the callee's own failure paths, because on
                ' success that overload returns the array it built.
                If IsNothing(m_objCreateRowCompareArray) Then
                    ' The callee has already logged its reason, so a failure leaves at least two
                    ' messages.
                    objErrMsg.m_addMsg("Returned error ", "Private Shared Function m_objCreateRowCompareArray()", strCurrent_function, CS_CLASS_NAME & ".vb")
                    Exit Try
                End If

                blnRetCd = True
            Catch ex As Exception
                objErrMsg.m_addMsg("Exception : " & ex.Message, strCurrent_function, strCurrent_function, CS_CLASS_NAME & ".vb")
            Finally
                If (blnRetCd = False) Then
                    m_objCreateRowCompareArray = Nothing
                End If
            End Try
        End Function

        ''' <summary>
        ''' Same rules as the DataRow() overload, taking rows in table.Rows order.
        ''' </summary>
        Private Shared Function m_objCreateRowCompareArray( _
            ByVal table As clsAppDataTable _
            , ByVal strCmpKeyArr() As String _
            , ByVal blnSortAscend() As Boolean _
            , ByVal blnNullLowest() As Boolean _
            , ByVal objErrMsg As clsMessageBox _
            ) As clsRowCompare()

            Dim strCurrent_function As String = "m_objCreateRowCompareArray()"
            m_objCreateRowCompareArray = Nothing

            Dim row_compare_arr() As clsRowCompare = Nothing
            Dim intMsgCnt As Integer = objErrMsg.m_getMsgCnt()

            Dim blnRetCd As Boolean = False
            Try

                ' A Nothing table is logged here instead of thrown, unlike createRowCompareArray,
                ' which reads table.Rows without any check.
                If IsNothing(table) Then
                    objErrMsg.m_addMsg("Parameter error : Nothing (table)", strCurrent_function, strCurrent_function, CS_CLASS_NAME & ".vb")
                    Exit Try
                End If

                If IsNothing(strCmpKeyArr) Then
                    objErrMsg.m_addMsg("Parameter error : Nothing (strCmpKeyArr)", strCurrent_function, strCurrent_function, CS_CLASS_NAME & ".vb")
                    Exit Try
                ElseIf strCmpKeyArr.Length = 0 Then
                    objErrMsg.m_addMsg("Parameter error : Empty (strCmpKeyArr)", strCurrent_function, strCurrent_function, CS_CLASS_NAME & ".vb")
                    Exit Try
                End If

                ' Rows are taken by index from table.Rows, so the wrappers start in the table's
                ' row order before QSort runs.
                ReDim row_compare_arr(table.Rows.Count - 1)
                With table
                    For ctr As Integer = 0 To .Rows.Count - 1 Step 1
                        row_compare_arr(ctr) = New clsRowCompare( _
                        .Rows(ctr) _
                        , strCmpKeyArr _
                        , blnSortAscend _
                        , blnNullLowest _
                        , objErrMsg)
                        If (objErrMsg.m_getMsgCnt() > intMsgCnt) Then
                            objErrMsg.m_addMsg("Returned error ", "New clsRowCompare( DataRow )", strCurrent_function, CS_CLASS_NAME & ".vb")
                            Exit Try
                        End If
                    Next
                End With
                ' Sorting happens only when every row was wrapped without raising the message
                ' count.
                QSort(row_compare_arr)

                blnRetCd = True
            Catch ex As Exception
                objErrMsg.m_addMsg("Exception : " & ex.Message, strCurrent_function, strCurrent_function, CS_CLASS_NAME & ".vb")
            Finally
                If (blnRetCd = False) Then
                    row_compare_arr = Nothing
                End If
            End Try
            Return (row_compare_arr)
        End Function

        ''' <summary>
        ''' Table counterpart of the wrapper above, with the same defaults and error logging.
        ''' </summary>
        Public Shared Function m_objCreateRowCompareArray( _
            ByVal table As clsAppDataTable _
            , ByVal objCmpKeyArr As clsObjectArray _
            , ByVal objSortAscend As clsObjectArray _
            , ByVal objNullLowest As clsObjectArray _
            , ByVal objErrMsg As clsMessageBox _
            ) As clsRowCompare()
            Dim strCurrent_function As String = "Public Shared Function m_objCreateRowCompareArray()"
            m_objCreateRowCompareArray = Nothing

            Dim cmp_key_arr() As String
            Dim blnSortAscendArr() As Boolean
            Dim blnNullLowestArr() As Boolean

            Dim blnRetCd As Boolean = False
            Try

                cmp_key_arr = objCmpKeyArr.getStrArray("")
                If Not IsNothing(objSortAscend) Then
                    blnSortAscendArr = objSortAscend.getBoolArray(False)
                Else
                    blnSortAscendArr = Nothing
                End If
                If Not IsNothing(objNullLowest) Then
                    blnNullLowestArr = objNullLowest.getBoolArray(False)
                Else
                    blnNullLowestArr = Nothing
                End If

                ' The table argument's type selects the private table overload rather than the
                ' DataRow() one.
                m_objCreateRowCompareArray = m_objCreateRowCompareArray( _
                    table _
                    , cmp_key_arr _
                    , blnSortAscendArr _
                    , blnNullLowestArr _
                    , objErrMsg _
                    )
                If IsNothing(m_objCreateRowCompareArray) Then
                    objErrMsg.m_addMsg("Returned error ", "Private Shared Function m_objCreateRowCompareArray()", strCurrent_function, CS_CLASS_NAME & ".vb")
                    Exit Try
                End If

                blnRetCd = True
            Catch ex As Exception
                objErrMsg.m_addMsg("Exception : " & ex.Message, strCurrent_function, strCurrent_function, CS_CLASS_NAME & ".vb")
            Finally
                If (blnRetCd = False) Then
                    m_objCreateRowCompareArray = Nothing
                End If
            End Try
        End Function

        ''' <summary>
        ''' These overloads have no Try block, so a Nothing table raises an exception to the caller.
        ''' strErrMsg is cleared only when it is supplied. An error stops the loop and replaces the
        ''' array with an empty one, not Nothing.
        ''' </summary>
        Public Shared Function createRowCompareArray( _
            ByVal table As clsAppDataTable _
            , ByVal blnSort_ASC As Boolean _
            , Optional ByRef strErrMsg As String = Nothing _
            ) As clsRowCompare()
            ' An omitted strErrMsg stays Nothing, so the test inside the loop can never fire and
            ' every row is wrapped. Only a supplied string is reset to "" and used to stop on
            ' error.
            If (Not IsNothing(strErrMsg)) Then
                strErrMsg = ""
            End If
            Dim row_compare_arr() As clsRowCompare
            ' An empty table gives a zero-length array, and the loop below is skipped.
            ReDim row_compare_arr(table.Rows.Count - 1)

            For ctr As Integer = 0 To table.Rows.Count - 1 Step 1
                ' A non-empty strErrMsg after any row ends the loop, whichever row produced the
                ' message.
                row_compare_arr(ctr) = New clsRowCompare(table.Rows(ctr), table, strErrMsg)
                If ((Not IsNothing(strErrMsg)) AndAlso strErrMsg.Length > 0) Then
                    ' This discards every wrapper built so far, including the successful ones. The
                    ' emptied array still goes through the sort below and is returned.
                    ReDim row_compare_arr(-1)
                    Exit For
                End If
            Next ctr

            ' blnSort_ASC is a Boolean and is never Nothing, so one of the two sorts always runs.
            If (Not IsNothing(blnSort_ASC)) Then
                ' True sends the array to QSort and False sends it to QSortD.
                If (blnSort_ASC = True) Then
                    QSort(row_compare_arr)
                Else
                    QSortD(row_compare_arr)
                End If
            End If
            ' A failure therefore shows as a zero-length array with a non-empty strErrMsg, never
            ' as Nothing. An empty table also gives zero length, so only strErrMsg tells the two
            ' apart.
            Return (row_compare_arr)
        End Function

        ''' <summary>
        ''' strErrMsg is required here, and blnNullLowest is passed to every row.
        ''' </summary>
        Public Shared Function createRowCompareArray( _
            ByVal table As clsAppDataTable _
            , ByVal blnSort_ASC As Boolean _
            , ByVal blnNullLowest As Boolean _
            , ByRef strErrMsg As String _
            ) As clsRowCompare()
            ' strErrMsg has no default here, but a Nothing string can still be passed, and it
            ' disables the stop-on-error check just as an omitted one does in the first overload.
            If (Not IsNothing(strErrMsg)) Then
                strErrMsg = ""
            End If
            Dim row_compare_arr() As clsRowCompare
            ReDim row_compare_arr(table.Rows.Count - 1)

            For ctr As Integer = 0 To table.Rows.Count - 1 Step 1
                ' A single blnNullLowest value covers the whole table and is passed unchanged to
                ' each row's constructor.
                row_compare_arr(ctr) = New clsRowCompare(table.Rows(ctr), table, blnNullLowest, strErrMsg)
                If ((Not IsNothing(strErrMsg)) AndAlso strErrMsg.Length > 0) Then
                    ReDim row_compare_arr(-1)
                    Exit For
                End If
            Next ctr

            If (Not IsNothing(blnSort_ASC)) Then
                If (blnSort_ASC = True) Then
                    QSort(row_compare_arr)
                Else
                    QSortD(row_compare_arr)
                End If
            End If
            Return (row_compare_arr)
        End Function

        Public Shared Function createRowCompareArray( _
            ByVal table As clsAppDataTable _
            , ByVal strCmpKeyArr() As String _
            , ByVal blnSort_ASC As Boolean _
            , Optional ByRef strErrMsg As String = Nothing _
            ) As clsRowCompare()
            If (Not IsNothing(strErrMsg)) Then
                strErrMsg = ""
            End If
            Dim row_compare_arr() As clsRowCompare
            ReDim row_compare_arr(table.Rows.Count - 1)

            For ctr As Integer = 0 To table.Rows.Count - 1 Step 1
                ' The same strCmpKeyArr goes to each row. This overload does not check it for
                ' Nothing or empty the way m_objCreateRowCompareArray does.
                row_compare_arr(ctr) = New clsRowCompare(table.Rows(ctr), strCmpKeyArr, strErrMsg)
                If ((Not IsNothing(strErrMsg)) AndAlso strErrMsg.Length > 0) Then
                    ReDim row_compare_arr(-1)
                    Exit For
                End If
            Next ctr

            ' blnSort_ASC chooses one direction for the whole array, whatever the keys are.
            If (Not IsNothing(blnSort_ASC)) Then
                If (blnSort_ASC = True) Then
                    QSort(row_compare_arr)
                Else
                    QSortD(row_compare_arr)
                End If
            End If
            Return (row_compare_arr)
        End Function

        Public Shared Function createRowCompareArray( _
            ByVal table As clsAppDataTable _
            , ByVal strCmpKeyArr() As String _
            , ByVal blnSort_ASC As Boolean _
            , ByVal blnNullLowest() As Boolean _
            , Optional ByRef strErrMsg As String = Nothing _
            ) As clsRowCompare()
            If (Not IsNothing(strErrMsg)) Then
                strErrMsg = ""
            End If
            Dim row_compare_arr() As clsRowCompare
            ReDim row_compare_arr(table.Rows.Count - 1)

            For ctr As Integer = 0 To table.Rows.Count - 1 Step 1
                ' blnNullLowest is an array here, read per key, unlike the single Boolean of the
                ' second overload.
                row_compare_arr(ctr) = New clsRowCompare(table.Rows(ctr), strCmpKeyArr, blnNullLowest, strErrMsg)
                If ((Not IsNothing(strErrMsg)) AndAlso strErrMsg.Length > 0) Then
                    ReDim row_compare_arr(-1)
                    Exit For
                End If
            Next ctr

            If (Not IsNothing(blnSort_ASC)) Then
                If (blnSort_ASC = True) Then
                    QSort(row_compare_arr)
                Else
                    QSortD(row_compare_arr)
                End If
            End If
            Return (row_compare_arr)
        End Function

        ''' <summary>
        ''' Direction comes per key from blnSortAscend, and the array is always sorted with QSort.
        ''' </summary>
        Public Shared Function createRowCompareArray( _
                    ByVal table As clsAppDataTable _
                    , ByVal strCmpKeyArr() As String _
                    , ByVal blnSortAscend() As Boolean _
                    , ByVal blnNullLowest() As Boolean _
                    , Optional ByRef strErrMsg As String = Nothing _
                    ) As clsRowCompare()
            If (Not IsNothing(strErrMsg)) Then
                strErrMsg = ""
            End If
            Dim row_compare_arr() As clsRowCompare
            ReDim row_compare_arr(table.Rows.Count - 1)

            For ctr As Integer = 0 To table.Rows.Count - 1 Step 1
                row_compare_arr(ctr) = New clsRowCompare(table.Rows(ctr), strCmpKeyArr, blnSortAscend, blnNullLowest, strErrMsg)
                If ((Not IsNothing(strErrMsg)) AndAlso strErrMsg.Length > 0) Then
                    ReDim row_compare_arr(-1)
                    Exit For
                End If
            Next ctr

            ' QSort runs with no direction choice, and it also runs after an error, on the emptied
            ' array.
            QSort(row_compare_arr)
            Return (row_compare_arr)
        End Function

        ''' <summary>
        ''' Delegates to the overload taking String() keys, so the same rules apply.
        ''' </summary>
        Public Shared Function createRowCompareArray( _
            ByVal table As clsAppDataTable _
            , ByVal objCmpKeyArr As clsObjectArray _
            , ByVal blnSort_ASC As Boolean _
            , Optional ByRef strErrMsg As String = Nothing _
            ) As clsRowCompare()
            Dim strCmpKeyArr() As String
            ' There is no Try here, so anything getStrArray throws, including for a Nothing
            ' objCmpKeyArr, reaches the caller.
            strCmpKeyArr = objCmpKeyArr.getStrArray("")
            ' strErrMsg is passed on ByRef, so a message written by the String() overload comes
            ' back to this caller. An omitted strErrMsg goes on as Nothing and disables stopping
            ' on error there.
            Return (clsAppDataTable.clsRowCompare.createRowCompareArray(table, strCmpKeyArr, blnSort_ASC, strErrMsg))
        End Function
    End Class
End Class
