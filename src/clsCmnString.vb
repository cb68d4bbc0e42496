Option Explicit On
Imports VB = Microsoft.VisualBasic

''' <summary>
''' All members are Shared, so they are called on the class name without an instance. Members that
''' take a clsMessageBox catch exceptions, log them there and report failure through their return
''' value.
''' </summary>
Public Class clsCmnString
    Private Const CS_CLASS_NAME As String = "clsCmnString.vb"

    ''' <summary>
    '''   Return str value is in only char of strSet.
    ''' </summary>
    ''' <param name="strSrc"></param>
    ''' <param name="strSet"></param>
    ''' <returns></returns>
    Public Shared Function m_blnIsOnlyCharOf(ByVal strSrc As String, ByVal strSet As String) As Boolean
        Dim ret_blnIsFin As Boolean

        ret_blnIsFin = True

        strSrc = clsCmnObject.m_strGetString(strSrc, "")
        strSet = clsCmnObject.m_strGetString(strSet, "")
        ' Both strings empty counts as True. Exactly one side empty counts as False.
        If strSrc.Length = 0 Then
            If strSet.Length <> 0 Then
                ret_blnIsFin = False
            End If
        Else
            If strSet.Length = 0 Then
                ret_blnIsFin = False
            Else
                Dim intIdx As Int32
                For intIdx = 0 To strSrc.Length - 1
                    ' Every character of strSrc must occur in strSet; order and repeats do not
                    ' matter. Example: "12.5" against "0123456789." is True.
                    If strSet.IndexOf(strSrc.Chars(intIdx)) < 0 Then
                        ret_blnIsFin = False
                        Exit For
                    End If
                Next intIdx
            End If
        End If

        Return ret_blnIsFin
    End Function

    ''' <summary>
    '''   Get count of 'Set' char in 'Src'.
    ''' </summary>
    ''' <param name="strSrc"></param>
    ''' <param name="strSet"></param>
    ''' <returns>When some Nothing, 0 is returned.</returns>
    ''' <remarks>When strSet has more than two string, use only first char.</remarks>
    Public Shared Function m_intGetCharCount(ByVal strSrc As String, ByVal strSet As String) As Integer
        Dim intCount_num As Integer = 0

        ' And evaluates both tests. This is harmless here because IsNothing does not throw, and
        ' either argument being Nothing gives 0.
        If Not VB.IsNothing(strSrc) And Not VB.IsNothing(strSet) Then
            Dim intPos As Integer
            For intPos = 0 To strSrc.Length - 1
                ' Only the first character of strSet is counted. Example: "1,2,3" with "," gives
                ' 2.
                If strSrc.Chars(intPos) = strSet.Chars(0) Then
                    intCount_num += 1
                End If
            Next intPos
        End If

        Return intCount_num
    End Function
    ''' <summary>
    '''   Get substrings index.
    ''' </summary>
    ''' <param name="strSrc">Source string instance to search substrings.</param>
    ''' <param name="strSet">search substrings equal to this string.</param>
    ''' <param name="intIdxStart">Start index to get substrings.</param>
    ''' <returns>When not found substrings, count is 0.</returns>
    Public Shared Function m_objGetSubstrIndex(ByVal strSrc As String, ByVal strSet As String, _
            ByVal intIdxStart As Integer) As clsObjectArray
        Dim objIdxes As New clsObjectArray(50, 5)
        Dim intIdx As Integer

        ' A negative start is taken as 0.
        If intIdxStart < 0 Then
            intIdxStart = 0
        End If

        Do
            ' String.IndexOf with a string argument compares by the current culture and returns
            ' 0-based positions.
            intIdx = strSrc.IndexOf(strSet, intIdxStart)
            If intIdx < 0 Then
                Exit Do
            End If
            objIdxes.m_subAdd(intIdx)
            ' The search resumes after the whole match, so matches never overlap: "aaaa" with "aa"
            ' gives 0 and 2.
            intIdxStart = intIdx + strSet.Length
        Loop

        Return objIdxes
    End Function

    '''*************************************************************************************************
    '''* Summary     : Get string that removed unnecessary character.
    '''* Arguments   : 
    '''*   (Returned) : string of returned data.
    '''*   (Given)    : strSrc_P =  string of checking data.
    '''* Note        : 
    '''*************************************************************************************************
    Public Shared Function m_strGetValidString( _
                ByVal strSrc_P As String _
            ) As String
        Dim strRet As String

        ' Full-width spaces and tabs become half-width spaces before Trim. This way tabs at either
        ' end are removed as well, and inner ones are kept as single spaces. Example: a tab, "a",
        ' a full-width space and "b" give "a b".
        strRet = Replace(strSrc_P, "　", " ")
        strRet = Replace(strRet, vbTab, " ")
        strRet = Trim(strRet)

        Return strRet
    End Function

    '''*************************************************************************************************
    '''* Summary     : Split string by the text notified at first.
    '''* Arguments   : 
    '''*   (Given)      : strValue_P = String for splitting.
    '''*   (ByRef)      : Returning splitted string.
    '''* Note        : 
    '''*************************************************************************************************
    Public Shared Sub m_subSplitStringExGl( _
                ByVal strValue_P As String, _
                ByRef strRetVal_P() As String _
            )
        Dim strValue As String
        Dim intIndex As Integer
        Dim cptn() As String
        Dim mark As String

        strValue = strValue_P

        ' Erase followed by ReDim(-1) hands back a zero-length array, not Nothing, when the input
        ' is blank.
        Erase strRetVal_P
        ReDim strRetVal_P(-1)

        cptn = Split(strValue, vbCrLf)
        strValue = ""
        ' Each line is trimmed before joining, so spaces around line breaks vanish, and the first
        ' character left is the delimiter.
        For intIndex = 0 To UBound(cptn)
            strValue = strValue & m_strGetValidString(cptn(intIndex))
        Next

        If Len(strValue) = 0 Then Exit Sub
        ' Example: "/a / b" gives "a" and "b", and ",1,2" gives "1" and "2".
        mark = Left(strValue, 1)
        strValue = Right(strValue, Len(strValue) - 1)
        strRetVal_P = Split(strValue, mark)
        For intIndex = 0 To UBound(strRetVal_P)
            strRetVal_P(intIndex) = m_strGetValidString(strRetVal_P(intIndex))
        Next
    End Sub

    ''' <summary>
    '''   Get trimmed string and narrow.
    ''' </summary>
    ''' <param name="strSrc"></param>
    ''' <param name="blnNarrow">Convert space and tab to (half character space).</param>
    ''' <param name="objErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function m_strGetValidString( _
            ByVal strSrc As String, ByVal blnNarrow As Boolean, _
            ByVal objErrMsg As clsMessageBox) As String
        Dim CONST_strFuncName As String = "m_strGetValidString(strSrc, blnNarrow)"
        Dim blnIsFin As Boolean = False

        Dim strRetVal As String = ""

        Try
            ' Nothing is not an error here: the result is "" and the call counts as done.
            If VB.IsNothing(strSrc) Then
                blnIsFin = True
                Exit Try
            End If
            ' String.Trim removes all white space from both ends, including tabs and full-width
            ' spaces. blnNarrow only changes the ones inside.
            strRetVal = strSrc.Trim
            If blnNarrow Then
                strRetVal = strRetVal.Replace("　", " ").Replace(ControlChars.Tab, " ")
            End If

            blnIsFin = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " + ex.Message, _
                        CONST_strFuncName, CONST_strFuncName,
                        CS_CLASS_NAME & ".vb")
        Finally
            ' Nothing comes back only when an exception was caught, and callers test for exactly
            ' that.
            If Not blnIsFin Then
                strRetVal = Nothing
            End If
        End Try
        Return strRetVal
    End Function

    ''' <summary>
    '''   Split string by strDelimit
    ''' </summary>
    ''' <param name="strValue">String instance for splitting.</param>
    ''' <param name="strDelimit">Delimiter. but this string is deleted after splitting. when string is something delimiter(>=1) is nothing.</param>
    ''' <param name="strRetVal"></param>
    ''' <param name="objErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function m_blnSplitString(
            ByVal strValue As String, ByVal strDelimit As String,
            ByRef strRetVal() As String,
            ByVal objErrMsg As clsMessageBox) As Boolean
        Dim CONST_strFuncName As String = "m_blnSplitString(strValue, strRetVal())"

        Dim blnIsFin As Boolean = False
        Dim intIdx As Integer

        Try
            ' ReDim comes first so the ByRef array is empty on every early exit.
            ReDim strRetVal(-1)

            ' Nothing counts as empty input and succeeds with an empty array. Line breaks are then
            ' removed, not turned into spaces, so "a" CR LF "b" joins as "ab".
            If VB.IsNothing(strValue) Then
                blnIsFin = True
                Exit Try
            End If

            ''===============================================================================
            '' remove special character.
            ''===============================================================================
            strValue = strValue.Replace(VB.ControlChars.Lf, "") _
                        .Replace(VB.ControlChars.Cr, "") _
                        .Replace(VB.ControlChars.CrLf, "")

            ''===============================================================================
            ''  set validate string.
            ''===============================================================================
            strValue = m_strGetValidString(strValue, False, objErrMsg)
            If VB.IsNothing(strValue) Then
                objErrMsg.m_addMsg( _
                        "Returned error.", _
                        "clsCmnString.m_strGetValidString(strValue, False, objErrMsg)", _
                        CONST_strFuncName, _
                        CS_CLASS_NAME & ".vb")
                Exit Try
            End If
            ' Blank input succeeds with an empty array, so callers must not treat zero pieces as
            ' an error.
            If strValue.Length = 0 Then
                ''===============================================================================
                '' no character. (illegal character. Space or TAB or Return only strings..)
                ''===============================================================================
                blnIsFin = True
                Exit Try
            End If

            ''===============================================================================
            ''  split string.
            ''===============================================================================
            strRetVal = Split(strValue, strDelimit)
            ' Consecutive delimiters give empty pieces: "a,,b" splits into "a", "" and "b". Each
            ' piece is trimmed, and Nothing here means the trim helper caught an exception.
            For intIdx = 0 To strRetVal.Length - 1
                strRetVal(intIdx) = m_strGetValidString(strRetVal(intIdx), False, objErrMsg)
                If VB.IsNothing(strRetVal(intIdx)) Then
                    objErrMsg.m_addMsg( _
                            "Returned error.", _
                            "clsCmnString.m_strGetValidString(strRetVal(intIdx), False, objErrMsg)", _
                            CONST_strFuncName, _
                            CS_CLASS_NAME & ".vb")
                    Exit Try
                End If
            Next intIdx

            blnIsFin = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " + ex.Message, _
                        CONST_strFuncName, CONST_strFuncName,
                        CS_CLASS_NAME & ".vb")
        Finally
            ' Emptying the array on failure means a caller never sees a partly trimmed result.
            If Not blnIsFin Then
                ReDim strRetVal(-1)
            End If
        End Try
        Return blnIsFin
    End Function
    ''' <summary>
    '''   Split string like a strData having a new strloop[0]Delimiter instance in the position of 0 of the string.
    ''' </summary>
    ''' <param name="strValue">String instance for splitting.</param>
    ''' <param name="strRetVal"></param>
    ''' <param name="objErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>Loop string does not exist in a retData.</remarks>
    Private Shared Function m_blnSplitString(
            ByVal strValue As String, _
            ByRef strRetVal() As String,
            ByVal objErrMsg As clsMessageBox) As Boolean
        Dim CONST_strFuncName As String = "m_blnSplitString(strValue, strRetVal())"

        Dim blnIsFin As Boolean = False
        Dim strLoopDelim As String
        Dim strRestData As String
        Dim intIdx As Integer

        Try
            ReDim strRetVal(-1)

            ' As in the overload with a delimiter, Nothing succeeds with an empty array, and line
            ' breaks are dropped without a space.
            If VB.IsNothing(strValue) Then
                blnIsFin = True
                Exit Try
            End If

            ''===============================================================================
            '' remove special character.
            ''===============================================================================
            strValue = strValue.Replace(VB.ControlChars.Lf, "") _
                        .Replace(VB.ControlChars.Cr, "") _
                        .Replace(VB.ControlChars.CrLf, "")

            ''===============================================================================
            ''  set validate string.
            ''===============================================================================
            strValue = m_strGetValidString(strValue, False, objErrMsg)
            If VB.IsNothing(strValue) Then
                objErrMsg.m_addMsg( _
                        "Returned error.", _
                        "clsCmnString.m_strGetValidString(strValue, False, objErrMsg)", _
                        CONST_strFuncName, _
                        CS_CLASS_NAME & ".vb")
                Exit Try
            End If
            ' The first character is the delimiter, so at least one more character is needed.
            ' Shorter input returns True with an empty array.
            If strValue.Length < 2 Then
                ''===============================================================================
                '' no character. (illegal character. Space or TAB or Return only strings.)
                '' can not split string, character only in the position of 0 of the string.
                ''===============================================================================
                blnIsFin = True
                Exit Try
            End If

            ''===============================================================================
            ''  set delimiter from the string of the position of 0,
            ''  and get string except delimiter string.
            ''===============================================================================
            strLoopDelim = strValue.Substring(0, 1)
            strRestData = strValue.Substring(1, strValue.Length - 1)

            ''===============================================================================
            ''  split string by delimiter except the string of the position of 0.
            ''===============================================================================
            strRetVal = strRestData.Split(CChar(strLoopDelim))
            For intIdx = 0 To strRetVal.Length - 1
                strRetVal(intIdx) = m_strGetValidString(strRetVal(intIdx), False, objErrMsg)
                If VB.IsNothing(strRetVal(intIdx)) Then
                    objErrMsg.m_addMsg( _
                            "Returned error.", _
                            "clsCmnString.m_strGetValidString(strRetVal(intIdx), False, objErrMsg)", _
                            CONST_strFuncName, _
                            CS_CLASS_NAME & ".vb")
                    Exit Try
                End If
            Next intIdx

            blnIsFin = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " + ex.Message, _
                        CONST_strFuncName, CONST_strFuncName,
                        CS_CLASS_NAME & ".vb")
        Finally
            ' As in the other overload, failure leaves an empty array rather than a partial one.
            If Not blnIsFin Then
                ReDim strRetVal(-1)
            End If
        End Try
        Return blnIsFin
    End Function
    ''' <summary>
    '''   Split string and get validString array having the capacity(50) and the increment(5).
    ''' </summary>
    ''' <param name="strValue">String instance for splitting.</param>
    ''' <param name="strDelimit">Delimiter. but this string is deleted after splitting. when string is something delimiter(>=1) is nothing.</param>
    ''' <param name="objErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function m_objSplitString(
            ByVal strValue As String, ByVal strDelimit As String,
            ByVal objErrMsg As clsMessageBox) As clsObjectArray
        Dim CONST_strFuncName As String = "m_objSplitString(strValue, strDelimit, ...)"

        Dim blnIsFin As Boolean = False
        Dim objData As clsObjectArray = Nothing

        Dim strSplit() As String
        Dim aryData() As Object
        Dim intIdx As Integer

        Try
            ReDim strSplit(-1)
            If Not m_blnSplitString(strValue, strDelimit, strSplit, objErrMsg) Then
                objErrMsg.m_addMsg( _
                        "Returned error.", _
                        "clsCmnString.m_blnSplitString(strValue, strDelimit, strSplit, objErrMsg)", _
                        CONST_strFuncName, _
                        CS_CLASS_NAME & ".vb")
                Exit Try
            End If

            ' Blank input gives a zero-length strSplit, so an empty list is returned rather than
            ' Nothing.
            ReDim aryData(strSplit.Length - 1)
            For intIdx = 0 To strSplit.Length - 1
                aryData(intIdx) = clsCmnObject.getString_Trimming(strSplit(intIdx), "")
            Next intIdx
            objData = New clsObjectArray(aryData, 50, 5)

            blnIsFin = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " + ex.Message, _
                        CONST_strFuncName, CONST_strFuncName,
                        CS_CLASS_NAME & ".vb")
        Finally
            If Not blnIsFin Then
                objData = Nothing
            End If
        End Try
        Return objData
    End Function
    ''' <summary>
    '''   Split string and get validIntegerdata array having the capacity(50) and the increment(5), if it is allow to sort, it is sorted.
    ''' </summary>
    ''' <param name="strValue">String instance for splitting.</param>
    ''' <param name="blnSortA">Sort flag, it is True then sort in acsending order.</param>
    ''' <param name="objErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function m_objSplitString_to_Integer(
            ByVal strValue As String, ByVal blnSortA As Boolean,
            ByVal objErrMsg As clsMessageBox) As clsObjectArray
        Dim CONST_strFuncName As String = "m_objSplitString_to_Integer(strValue, ...)"

        Dim blnIsFin As Boolean = False
        Dim objData As clsObjectArray = Nothing

        Dim strSplit() As String
        Dim aryData() As Object
        Dim intIdx As Integer
        Dim strMsg As String

        Try
            ReDim strSplit(-1)
            If Not m_blnSplitString( _
                        strValue _
                        , strSplit _
                        , objErrMsg) Then
                objErrMsg.m_addMsg( _
                        "Returned error.", _
                        "clsCmnString.m_blnSplitString(strValue, strSplit, objErrMsg)", _
                        CONST_strFuncName, _
                        CS_CLASS_NAME & ".vb")
                Exit Try
            End If

            ' As in m_objSplitString, blank input or a lone delimiter character gives an empty
            ' list, not Nothing.
            ReDim aryData(strSplit.Length - 1)
            For intIdx = 0 To strSplit.Length - 1
                aryData(intIdx) = clsCmnObject.getInteger(strSplit(intIdx), Integer.MaxValue)
                ' Integer.MaxValue marks a failed conversion, so a piece equal to 2147483647 is
                ' rejected as well. The first bad piece ends the whole call with Nothing, and
                ' later pieces are not looked at.
                If aryData(intIdx) = Integer.MaxValue Then
                    strMsg = ""
                    strMsg += "Data [" + strSplit(intIdx) + "] is not numeric"
                    objErrMsg.m_addMsg( _
                            "Returned error : " + strMsg, _
                            "clsCmnString.m_blnSplitString(strValue, strSplit, objErrMsg)", _
                            CONST_strFuncName, _
                            CS_CLASS_NAME & ".vb")
                    Exit Try
                End If
            Next intIdx
            objData = New clsObjectArray(aryData, 50, 5)
            ' Sorting runs only after every piece has converted.
            If blnSortA Then
                objData.sort(True)
            End If

            blnIsFin = True
        Catch ex As Exception
            objErrMsg.m_addMsg("Exception : " + ex.Message, _
                        CONST_strFuncName, CONST_strFuncName,
                        CS_CLASS_NAME & ".vb")
        Finally
            If Not blnIsFin Then
                objData = Nothing
            End If
        End Try
        Return objData
    End Function

    ''' <summary>
    '''   Get concatenated string array.
    ''' </summary>
    ''' <param name="arr_1"></param>
    ''' <param name="arr_2"></param>
    ''' <returns></returns>
    ''' <remarks>
    '''   1. Parameter is not modified.<br />
    '''   2. Cometion order is arr_1 then arr_2 is.
    ''' </remarks>
    Public Shared Function getConcatStringArray(ByVal arr_1() As String, ByVal arr_2() As String) As String()
        Dim rBufStrArr() As String
        Dim intIdx As Integer

        ' Neither argument may be Nothing. Example: lengths 2 and 3 give 5 elements, with arr_2
        ' starting at index 2.
        ReDim rBufStrArr(arr_1.Length + arr_2.Length - 1)
        For intIdx = 0 To arr_1.Length - 1
            rBufStrArr(intIdx) = arr_1(intIdx)
        Next intIdx
        For intIdx = 0 To arr_2.Length - 1
            rBufStrArr(intIdx + arr_1.Length) = arr_2(intIdx)
        Next intIdx

        Return rBufStrArr
    End Function
    ''' <summary>
    '''   Get set of unique string array from the string array.
    ''' </summary>
    ''' <param name="strArr"></param>
    ''' <param name="blnSort">Whether sort is done by string is True, otherwise False.</param>
    ''' <param name="strDupArr"></param>
    ''' <returns></returns>
    ''' <remarks>1. When the array length is 0 before and after function run, only non nothing is returned.
    '''   2. Original string array is not retured by changed.
    ''' </remarks>
    Public Shared Function getSet_of_Unique(ByRef strArr() As String, _
        ByVal blnSort As Boolean, Optional ByRef strDupArr() As String = Nothing) As String()

        Dim retStrArr() As String
        Dim intIdx_all As Integer
        Dim intIdx_unique As Integer
        Dim intIdx_dup As Integer
        Dim sortStrArr() As String

        retStrArr = New String() {}
        If Information.IsNothing(strArr) Then
            Return retStrArr
        End If

        Select Case strArr.Length
            Case 0
                Return retStrArr

            Case Else
                ' The work is done on a copy, so the caller's array keeps its order even though it
                ' is passed ByRef.
                ReDim sortStrArr(strArr.Length - 1)
                Array.Copy(strArr, sortStrArr, strArr.Length)

                ' Sorting happens only when blnSort is False; True means the caller states the
                ' array is already in ascending order. The loop below compares each item only with
                ' the last one kept, so equal strings must sit next to each other or duplicates
                ' slip through.
                If Not blnSort Then
                    clsCmnFunction.QSort(sortStrArr, 0, sortStrArr.Length - 1)
                End If

                ReDim retStrArr(sortStrArr.Length - 1)

                ' Duplicates are collected only when the caller passes a non-Nothing array, and
                ' its old contents are replaced. Example: the unsorted {"b","a","b","b"} gives
                ' {"a","b"}, with duplicates {"b","b"}.
                If Not Information.IsNothing(strDupArr) Then
                    ReDim strDupArr(sortStrArr.Length - 1)
                End If
                retStrArr(0) = sortStrArr(0)
                intIdx_unique = 1
                intIdx_dup = 0
                For intIdx_all = 1 To sortStrArr.Length - 1
                    If sortStrArr(intIdx_all) = retStrArr(intIdx_unique - 1) Then
                        ''===============================================================================
                        ''  the string is duplicate.
                        ''===============================================================================
                        If Not Information.IsNothing(strDupArr) Then
                            strDupArr(intIdx_dup) = sortStrArr(intIdx_all)
                            intIdx_dup += 1
                        End If
                    Else
                        ''===============================================================================
                        ''  the string is unique.
                        ''===============================================================================
                        retStrArr(intIdx_unique) = sortStrArr(intIdx_all)
                        intIdx_unique += 1
                    End If
                Next intIdx_all
                ReDim Preserve retStrArr(intIdx_unique - 1)
                If Not Information.IsNothing(strDupArr) Then
                    ' With no duplicates this leaves strDupArr as a zero-length array, not
                    ' Nothing.
                    ReDim Preserve strDupArr(intIdx_dup - 1)
                End If
        End Select

        Return retStrArr
    End Function
    ''' <summary>
    '''   Get set of difference string array between strSrc and strTarget.
    ''' </summary>
    ''' <param name="strArr_ORG">Source string array.</param>
    ''' <param name="blnSort_ORG">
    '''   True: strArr_ORG string had been sorted in accending order.,
    '''   False: strArr_ORG string is not sorted.
    ''' </param>
    ''' <param name="strArr_MIN">Target string array.</param>
    ''' <param name="blnSort_MIN">
    '''   True: strArr_MIN string had been sorted in accending order.,
    '''   False: strArr_MIN string is not sorted.
    ''' </param>
    ''' <returns></returns>
    ''' <remarks>
    '''   1. Original string array is not retured by changed.
    ''' </remarks>
    Public Shared Function getSet_of_Minus(ByRef strArr_ORG() As String, _
                    ByVal blnSort_ORG As Boolean, _
                    ByRef strArr_MIN() As String, _
                    ByVal blnSort_MIN As Boolean) As String()

        Dim intLoop_ORG As Integer
        Dim intLoop_MIN As Integer
        Dim intIdx_ret As Integer
        ' The result is the unique strings of strArr_ORG that are not in strArr_MIN, in the order
        ' getSet_of_Unique gives. Example: {"c","a","b"} minus {"b","d"} gives {"a","c"}.
        Dim strArr_Inter() As String = getSet_of_Intersect(strArr_ORG, blnSort_ORG, strArr_MIN, blnSort_MIN)
        Dim strArr_uniq() As String
        Dim retStrArr() As String = New String() {}

        strArr_uniq = getSet_of_Unique(strArr_ORG, blnSort_ORG)
        If strArr_uniq.Length > 0 Then
            ReDim retStrArr(strArr_uniq.Length - 1)
            intIdx_ret = 0
            For intLoop_ORG = 0 To strArr_uniq.Length - 1
                intLoop_MIN = 0
                Do While intLoop_MIN < strArr_Inter.Length
                    If _
                            strArr_uniq(intLoop_ORG) = strArr_Inter(intLoop_MIN) Then
                        ' Continue For also leaves the inner Do loop, and it skips this string
                        ' because it is in the intersection.
                        Continue For
                    End If
                    intLoop_MIN += 1
                Loop

                retStrArr(intIdx_ret) = strArr_uniq(intLoop_ORG)
                intIdx_ret += 1
            Next intLoop_ORG
            ' When every string is removed, this makes a zero-length array.
            ReDim Preserve retStrArr(intIdx_ret - 1)
        End If

        Return retStrArr
    End Function
    ''' <summary>
    '''   Get set of union string array between strArr_A and strArr_B.
    ''' </summary>
    ''' <param name="strArr_A">Operand A string array.</param>
    ''' <param name="blnSort_A">
    '''   True: strArr_A string had been sorted in accending order.,
    '''   False: strArr_A string is not sorted.
    ''' </param>
    ''' <param name="strArr_B">Operand B string array.</param>
    ''' <param name="blnSort_B">
    '''   True: strArr_B string had been sorted in accending order.,
    '''   False: strArr_B string is not sorted.
    ''' </param>
    ''' <returns></returns>
    ''' <remarks>1.Original string array is not retured by changed.
    '''  2.Arguments which input 'True' to 'Sor_' arguments does more fast.
    '''  3.When strArr_A and strArr_B is both blank string array, only string array size is 0 is returned.
    ''' </remarks>
    Public Shared Function getSet_of_Union(ByRef strArr_A() As String, _
                    ByVal blnSort_A As Boolean, _
                    ByRef strArr_B() As String, _
                    ByVal blnSort_B As Boolean) As String()

        Dim strArr_uniq_A() As String
        Dim strArr_uniq_B() As String
        Dim retStrArr() As String = New String() {}

        '===============================================================================
        '   Get unique array.
        '===============================================================================
        strArr_uniq_A = getSet_of_Unique(strArr_A, blnSort_A)
        strArr_uniq_B = getSet_of_Unique(strArr_B, blnSort_B)

        '===============================================================================
        '  Check index range.
        '===============================================================================
        If strArr_uniq_A.Length > 0 Then
            ''===============================================================================
            '' 'A' is not blank. May be setting B.
            ''===============================================================================
            If strArr_uniq_B.Length > 0 Then
                ''===============================================================================
                ''   Check overlap at A and B array.
                ''===============================================================================
                retStrArr = strArr_uniq_A
                ' Array.Resize allocates a new array here because B adds elements, so
                ' strArr_uniq_A itself stays unchanged.
                Array.Resize(retStrArr, strArr_uniq_A.Length + _
                                            strArr_uniq_B.Length)
                Array.ConstrainedCopy(strArr_uniq_B, 0, retStrArr, _
                                            strArr_uniq_A.Length, strArr_uniq_B.Length)
                ' The joined list holds each string at most twice, once from A and once from B.
                ' Passing False sorts it again, so such pairs become neighbours and merge.
                ' Example: {"b","a"} and {"c","a"} give {"a","b","c"}.
                retStrArr = getSet_of_Unique(retStrArr, False)
            Else
                ''===============================================================================
                ''   'B' is blank.
                ''===============================================================================
                retStrArr = strArr_uniq_A
            End If
        Else
            ''===============================================================================
            '' 'A' is blank.
            ''===============================================================================
            If strArr_uniq_B.Length > 0 Then
                ''===============================================================================
                ''   Not blank 'B'.
                ''===============================================================================
                retStrArr = strArr_uniq_B
            Else
                ''===============================================================================
                ''   Both strings are blanks.
                ''===============================================================================
            End If
        End If

        Return retStrArr
    End Function
    ''' <summary>
    '''   Get set of Intersecrt(common) strings of strArr_A and strArr_B.
    ''' </summary>
    ''' <param name="strArr_A">Operand A string array.</param>
    ''' <param name="blnSort_A">
    '''   True: strArr_A string had been sorted in accending order.,
    '''   False: strArr_A string is not sorted.
    ''' </param>
    ''' <param name="strArr_B">Operand B string array.</param>
    ''' <param name="blnSort_B">
    '''   True: strArr_B string had been sorted in accending order.,
    '''   False: strArr_B string is not sorted.
    ''' </param>
    ''' <returns></returns>
    ''' <remarks>1.Original string array is not retured by changed.
    '''  2.Arguments which input 'True' to 'Sor_' arguments does more fast.
    '''  3.When strArr_A and strArr_B is both blank string array, only string array size is 0 is returned.
    ''' </remarks>
    Public Shared Function getSet_of_Intersect(ByRef strArr_A() As String, _
                    ByVal blnSort_A As Boolean, _
                    ByRef strArr_B() As String, _
                    ByVal blnSort_B As Boolean) As String()

        Dim strArr_uniq_A() As String
        Dim strArr_uniq_B() As String
        Dim retStrArr() As String = New String() {}
        Dim intIdx_A As Integer
        Dim intIdx_B As Integer
        Dim intIdx_ret As Integer

        '===============================================================================
        '   Get unique array.
        '===============================================================================
        strArr_uniq_A = getSet_of_Unique(strArr_A, blnSort_A)
        strArr_uniq_B = getSet_of_Unique(strArr_B, blnSort_B)

        ' If either side is empty, the result is empty.
        If strArr_uniq_A.Length > 0 And strArr_uniq_B.Length > 0 Then
            ''===============================================================================
            ''   Check overlap at A and B array.
            ''===============================================================================
            intIdx_ret = 0
            ' This is sized for the worst case. Both inputs are unique, so each string of A
            ' matches at most once, and the count never exceeds the shorter length.
            ReDim retStrArr(strArr_uniq_A.Length + strArr_uniq_B.Length - 1)
            For intIdx_A = 0 To strArr_uniq_A.Length - 1
                For intIdx_B = 0 To strArr_uniq_B.Length - 1
                    ' The result keeps the order of strArr_uniq_A. Example: {"c","a","b"} and
                    ' {"b","c","d"} give {"b","c"}.
                    If strArr_uniq_A(intIdx_A) = strArr_uniq_B(intIdx_B) Then
                        retStrArr(intIdx_ret) = strArr_uniq_A(intIdx_A)
                        intIdx_ret += 1
                    End If
                Next intIdx_B
            Next intIdx_A
            ' With no match this makes a zero-length array.
            ReDim Preserve retStrArr(intIdx_ret - 1)
        End If

        Return retStrArr
    End Function

    '''*************************************************************************************************
    '''* Summary     : Get destination string by intCount numbers from subject string of that delimiter is stihat.
    '''* Arguments   : 
    '''*   (Returned) : Destination string.
    '''*   (Given)    : strValue_P =  subject string.
    '''*   (Given)     : strDelm_P = Delimiter string.
    '''*   (Given)     : intCount_P = substring cont. when minus, all count delimiter of strValue_P is default.
    '''*   (Given)     : blnIncludeLastDelm_P = that is True, destination stihclude last delimiter.
    '''* Note        : 
    '''*************************************************************************************************
    Public Shared Function strSubstringByDelmCount( _
        ByVal strValue As String _
        , ByVal strDelm As String _
        , ByVal intCount As Integer _
        , ByVal blnIncludeLastDelm As Boolean _
        ) As String
        Dim strRetVal As String = ""
        Dim intCount_Dlm As Integer

        ' m_intGetCharCount decides only two things: the no-delimiter case and the default for a
        ' negative count. The loop below does its own search with InStr.
        intCount_Dlm = m_intGetCharCount(strValue, strDelm)
        ' Without a delimiter the input comes back whole, whatever intCount and blnIncludeLastDelm
        ' are.
        If intCount_Dlm = 0 Then
            ''------------------------------------------------------------
            '' have no delimiter.
            ''------------------------------------------------------------
            strRetVal = strValue
            Return strRetVal
        End If

        If intCount < 0 Then
            ''------------------------------------------------------------
            '' set default count delimiter.
            ''------------------------------------------------------------
            intCount = intCount_Dlm
        End If

        Dim intResult As Integer
        Dim intIdx As Integer = 1
        Dim intPosi As Integer
        intCount_Dlm = 0
        Do
            ' InStr is 1-based, and restarting one past the match finds each occurrence. Example:
            ' "a,b,c" with "," and count 2 gives "a,b", or "a,b," when blnIncludeLastDelm is True.
            intResult = InStr(intIdx, strValue, strDelm)
            If intResult = 0 Then
                Exit Do
            End If

            intPosi = intResult
            intIdx = intResult + 1
            intCount_Dlm += 1
            ' A count of 0 also stops after the first delimiter, so it acts like 1. A count above
            ' the number of delimiters stops at the last one.
            If intCount_Dlm >= intCount Then
                Exit Do
            End If
        Loop
        ' Only the delimiter's first character was counted above; without the whole delimiter
        ' the input comes back whole, as with no delimiter.
        If intCount_Dlm = 0 Then
            Return strValue
        End If

        If blnIncludeLastDelm Then
            ''------------------------------------------------------------
            '' get ret value include last delimiter.
            ''------------------------------------------------------------
            strRetVal = Left(strValue, intPosi + Len(strDelm) - 1)
        Else
            ''------------------------------------------------------------
            '' get ret value except last delimiter.
            ''------------------------------------------------------------
            strRetVal = Left(strValue, intPosi - 1)
        End If

        Return strRetVal
    End Function
    '''*************************************************************************************************
    '''* Summary     : チェック文字列が数値ならTrueを返す
    '''* Arguments   : 
    '''*   (Returned) : True=チェックOK、False=NG
    '''*   (Given)    : strValue_P =  チェックデータ
    '''*   (Given)     : blnAllowPeriod_P = 小数点を認める場合True
    '''*   (Given)     : blnAllowSpace_P = 空白文字を許す場合True
    '''* Note        : 
    '''*************************************************************************************************
    Public Shared Function blnIsNumericHalf(strValue As String _
            , blnAllowPeriod As Boolean _
            , Optional blnAllowSpace As Boolean = False _
            ) As Boolean

        If blnAllowSpace And Len(strValue) = 0 Then
            Return True
        End If

        ' Only the first character is examined. Codes 48 to 57 are "0" to "9", and 46 is ".".
        Dim intAsc As Integer = AscW(Left(strValue, 1))
        If (48 <= intAsc) And (intAsc <= 57) Then
            Return True
        End If
        If blnAllowPeriod AndAlso (intAsc = 46) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    '''   Return str value is in only char of strSet.
    ''' </summary>
    ''' <param name="strSrc"></param>
    ''' <param name="strSet"></param>
    ''' <returns></returns>
    Public Shared Function blnIsOnlyCharOf(ByVal strSrc As String, ByVal strSet As String) As Boolean
        Dim ret_blnIsFin As Boolean

        ret_blnIsFin = True

        strSrc = clsCmnObject.m_strGetString(strSrc, "")
        strSet = clsCmnObject.m_strGetString(strSet, "")
        ' Same rule as m_blnIsOnlyCharOf: both empty is True, and exactly one side empty is False.
        If strSrc.Length = 0 Then
            If strSet.Length <> 0 Then
                ret_blnIsFin = False
            End If
        Else
            If strSet.Length = 0 Then
                ret_blnIsFin = False
            Else
                Dim intIdx As Int32
                For intIdx = 0 To strSrc.Length - 1
                    If strSet.IndexOf(strSrc.Chars(intIdx)) < 0 Then
                        ret_blnIsFin = False
                        Exit For
                    End If
                Next intIdx
            End If
        End If

        Return ret_blnIsFin
    End Function

    '''*************************************************************************************************
    '''* Summary     : space文字のみの文字列か調べる
    '''* Arguments   : 
    '''*   (Returned) : true=space文字のみで構成されている
    '''*   (Given)    : strString_prm =  対象文字列
    '''* Note        : 
    '''*************************************************************************************************
    Public Shared Function isEmptyString(ByVal strString_prm As String) As Boolean

        Dim strTrimValue As String

        ' vbNarrow turns full-width spaces into half-width ones, so a text made only of full-width
        ' spaces counts as empty.
        strTrimValue = Trim(StrConv(strString_prm, vbNarrow))
        Return (strTrimValue.Length = 0)


    End Function
    Public Shared Function intGetStrCountWide(ByVal strValue As String) As Integer
        Dim intLoop As Integer
        Dim intChar As Integer
        Dim intLen As Integer
        Dim intCount As Integer
        ''------------------------------------------------------------
        '' get string length.
        ''------------------------------------------------------------
        intLen = Len(strValue)

        intChar = Len(strValue)
        intCount = 0
        For intLoop = 1 To intChar
            Dim intAsc As Integer

            ''------------------------------------------------------------
            '' get 1 character.(Multi Byte)
            ''------------------------------------------------------------
            ' Counted in Shift_JIS bytes, as Asc does on a Japanese system, whatever this machine's
            ' code page is.
            intAsc = System.Text.Encoding.GetEncoding(932).GetByteCount(Mid(strValue, intLoop, 1))

            ''------------------------------------------------------------
            '' set count chars.(Multi Byte)
            ''------------------------------------------------------------
            If intAsc = 1 Then

                intCount = intCount + 1
            End If
        Next
        ' Characters of one Shift_JIS byte count as narrow, and every other character as one
        ' full unit. Narrow ones count half each, with an odd one rounded up. Example: "AB" plus
        ' two full-width characters gives 4 - 2 \ 2 = 3, and "ABC" gives 2.
        Return (intLen - intCount \ 2)

    End Function
    '''*************************************************************************************************
    '''* Summary     : チェック文字列が空かtrimしたらから文字ならTrueを返す
    '''* Arguments   : 
    '''*   (Returned) : True=チェックOK、False=NG
    '''*   (Given)    : strValue =  チェックデータ
    '''* Note        : 
    '''*************************************************************************************************
    Public Shared Function blnIsEmptyString(strValue As String) As Boolean
        Dim blnIsEmpty As Boolean = False
        If Trim(strValue) = "" Then
            blnIsEmpty = True
        End If
        Return blnIsEmpty
    End Function
    '''*************************************************************************************************
    '''* Summary     : チェック文字列が半角数値ならTrueを返す
    '''* Arguments   : 
    '''*   (Returned) : True=チェックOK、False=NG
    '''*   (Given)    : strValue_P =  チェックデータ
    '''*   (Given)     : blnAllowPeriod_P = 小数点を認める場合True
    '''*   (Given)     : blnAllowSpace_P = 空白文字を許す場合True
    '''* Note        : 
    '''*************************************************************************************************
    Public Shared Function blnIsNumericHalfString( _
                ByVal strValue As String _
                , ByVal blnAllowPeriod As Boolean _
                , Optional ByVal blnAllowSpace As Boolean = False _
            ) As Boolean

        Dim intIdx As Integer
        If blnAllowSpace And Len(strValue) = 0 Then
            Return True
        End If

        ' IsNumeric also accepts signs, surrounding spaces and exponents. The per-character loop
        ' below rejects those, so "-1" returns False.
        If Not IsNumeric(strValue) Then
            Return False
        End If

        ' Right(strValue, intIdx) gives the last intIdx characters, and blnIsNumericHalf looks
        ' only at the first of them. Over the loop each character is checked once, from the last
        ' back to the first. For "1.5" the checks are "5", then "." and then "1".
        For intIdx = 1 To Len(strValue)
            If Not blnIsNumericHalf(Right(strValue, intIdx), blnAllowPeriod, blnAllowSpace) Then
                Return False
            End If
        Next

        Return True

    End Function
    '''*************************************************************************************************
    '''* Summary     : チェック文字列がアルファベットならTrueを返す
    '''* Arguments   : 
    '''*   (Returned) : True=チェックOK、False=NG
    '''*   (Given)    : strValue_P =  チェックデータ
    '''*   (Given)     : blnAllowSpace_P = 空白文字を許す場合True
    '''* Note        : 
    '''*************************************************************************************************
    Public Shared Function blnIsAlphaHalf(ByVal strValue As String, _
                                          Optional ByVal blnAllowSpace As Boolean = False) As Boolean

        If (blnAllowSpace And Len(strValue) = 0) Then
            Return True
        End If

        ' Only the first character is examined. Codes 65 to 90 are "A" to "Z", and 97 to 122 are
        ' "a" to "z".
        Dim intAsc As Integer = AscW(Left(strValue, 1))
        If ((97 <= intAsc) And (intAsc <= 122)) Or _
            ((65 <= intAsc) And (intAsc <= 90)) Then
            Return True
        End If
        Return False

    End Function

    '''*************************************************************************************************
    '''* Summary     : チェック文字列がアルファベットならTrueを返す
    '''* Arguments   : 
    '''*   (Returned) : True=チェックOK、False=NG
    '''*   (Given)    : strValue_P =  チェックデータ
    '''*   (Given)     : blnAllowSpace_P = 空白文字を許す場合True
    '''* Note        : 
    '''*************************************************************************************************
    Public Shared Function blnIsAlphaHalfString(ByVal strValue As String, _
                                                 Optional ByVal blnAllowSpace As Boolean = False) As Boolean

        Dim intIdx As Integer

        ' Empty text passes only when spaces are allowed, as in blnIsNumericHalfString.
        If (Len(strValue) = 0) Then
            Return blnAllowSpace
        End If

        ' As in blnIsNumericHalfString, each pass checks one character, from the end back to the
        ' start, so "ab1" fails on its first pass.
        For intIdx = 1 To Len(strValue)
            If Not blnIsAlphaHalf(Right(strValue, intIdx), blnAllowSpace) Then
                Return False
            End If
        Next
        Return True

    End Function

    '''*************************************************************************************************
    '''* Summary     : 数値文字列にコンマを編集する
    '''* Arguments   : 
    '''*   (Returned) : 編集後の文字列長さ、エラー時は-1
    '''*   (Given)    : strPrmValue =  対象文字列
    '''*   (Given)    : intPrmIntLen =  整数部長さ
    '''*   (Given)    : intPrmDecLen =  小数部長さ、小数なしの時は0設定
    '''*   (Given)    : blnPrmEditComma = コンマ編集要否
    '''* Note        : 
    '''*************************************************************************************************
    Public Shared Function intEditComma( _
                ByVal strPrmValue As String, ByVal intPrmIntLen As Integer, ByVal intPrmDecLen As Integer, _
                ByVal blnPrmEditComma As Boolean _
            ) As Integer

        ' Static keeps the flag across all calls, so a call that starts while another is still
        ' running returns -1 at once.
        Static blnInProc As Boolean = False
        Dim strFormat As String
        Dim strDec As String

        Dim intLoop As Integer
        Dim intKanmaAfterLen As Integer
        Const strKanmaPatt As String = "###,"

        ' -1 stays the result if the guard trips or an exception is swallowed below. Only a length
        ' ever leaves this function: strPrmValue is ByVal, so the formatted text is discarded.
        intEditComma = -1
        If blnInProc Then
            Exit Function
        End If

        blnInProc = True
        Try
            ''------------------------------------------------------------
            '' 数値しかこない仕組みなので実際はこの条件にはならない
            '' If not numeric("1,234")  <-- should not encoming value, before call this method.
            ''     return len("1,234") <-- return this string length 5.
            ''------------------------------------------------------------
            If Not IsNumeric(strPrmValue) Then
                ' A non-numeric value is not formatted; its own length is returned instead of -1.
                intEditComma = Len(strPrmValue)
                Exit Try
            End If

            ''------------------------------------------------------------
            '' 書式文字列を作成する
            ''------------------------------------------------------------
            strFormat = New String("#", Len(strPrmValue) - 1)
            strFormat = strFormat & "0"

            If intPrmDecLen > 0 Then
                ' intPrmDecLen 2 gives ".00", so "1234.5" becomes "1234.50", and any extra
                ' decimals are rounded away.
                strDec = "." & New String("0", intPrmDecLen)
            Else
                strDec = ""
            End If

            ''------------------------------------------------------------
            '' 日本語混入対応
            strPrmValue = Format(CDbl(strPrmValue), strFormat & strDec)

            If blnPrmEditComma Then
                ''======================================================================
                '' コンマ編集する場合、コンマ編集用書式文字列を作成する
                ''======================================================================
                strFormat = ""
                ' One "###," group is added for every three integer digits beyond the first three,
                ' so a comma pattern appears when intPrmIntLen is 4 or more. Example:
                ' intPrmIntLen 4 with two decimals gives "###,##0.00", which turns 1234.5 into
                ' "1,234.50", length 8.
                intKanmaAfterLen = (intPrmIntLen - 1) \ 3
                For intLoop = 1 To intKanmaAfterLen
                    strFormat = strFormat & strKanmaPatt
                Next
                strFormat = strFormat & "##0"

                strPrmValue = Format(CDbl(strPrmValue), strFormat & strDec)

            End If

            ''======================================================================
            '' コンマ編集した文字列長を返す
            ''======================================================================
            intEditComma = Len(strPrmValue)

        Catch ex As Exception
        Finally
            ' Clearing the flag in Finally means an exception cannot leave the guard set and block
            ' every later call.
            blnInProc = False
        End Try

    End Function

    '''*************************************************************************************************
    '''* Summary     : 指定文字列に指定文字を前埋めか後埋めしてから返す
    '''* Arguments   : 
    '''*   (Returned) : 埋めた結果
    '''*   (Given)    : strPrmBase =  編集元文字列
    '''*   (Given)    : strPrmChar =  1文字に限る
    '''*   (Given)     : intPrmLen = 埋め後の文字列長さ
    '''*   (Given)     : blnPrmFore = 前埋めの場合True
    '''* Note        : 
    '''*************************************************************************************************
    Public Shared Function strCMPadChar( _
                ByVal strPrmBase As String _
                , ByVal strPrmChar As String _
                , ByVal intPrmLen As Integer _
                , ByVal blnPrmFore As Boolean _
            ) As String

        Dim strPrm1 As String
        Dim intPadCount As Integer

        intPadCount = intPrmLen - Len(strPrmBase)
        ' A base already at or over intPrmLen comes back unchanged, never cut.
        If intPadCount <= 0 Then
            strPrm1 = ""
        Else
            ' CChar uses only the first character of strPrmChar. Example: "12" padded in front to
            ' 5 with "0" gives "00012".
            strPrm1 = New String(CChar(strPrmChar), intPadCount)
        End If

        If blnPrmFore Then
            Return strPrm1 & strPrmBase
        Else
            Return strPrmBase & strPrm1
        End If

    End Function
    ''' <summary>
    '''   Get the string of strSrc_P deleting the comment(hereinafter) from strSrc_P is substringed form coment(hereinafter) to line feed.
    ''' </summary>
    ''' <param name="strSrc_P">Source string instance.</param>
    ''' <param name="strComment_P">Comment string instance.</param>
    ''' <returns>When comment substring count is less than 1, only blank string is returned.</returns>
    Public Shared Function strGetWithoutComment(ByVal strSrc_P As String, ByVal strComment_P As String) As String
        Dim rStrArr() As String = {}
        ' Each line is cut on its own, so a comment runs only to its line feed. Example:
        ' "abc ' x" CR LF "def" with "'" gives "abc" CR LF "def".
        Dim strLines() As String = VB.Split(strSrc_P, vbCrLf)
        For intLine As Integer = 0 To VB.UBound(strLines)
            Call subSplitStringGl(strLines(intLine), strComment_P, rStrArr)
            ' Element 0 is the text before the first marker, already trimmed; VB Split always
            ' gives at least one element.
            strLines(intLine) = rStrArr(0)
        Next
        Return VB.Join(strLines, vbCrLf)
    End Function
    ''' <summary>
    '''   String receptacle of global variable usability.
    ''' </summary>
    ''' <param name="strValue_P">String of the source.</param>
    ''' <param name="strDelimit_P">Delimiter.</param>
    ''' <param name="strRetVal_P">String of result of the split return</param>
    ''' <remarks>The following form can call it without creating clsCmnString instance.
    '''     call subSplitStringGl()
    ''' </remarks>
    Public Shared Sub subSplitStringGl(ByVal strValue_P As String, ByVal strDelimit_P As String, ByRef strRetVal_P() As String)
        Dim i As Integer
        Dim strArr() As String
        Dim wStr As String = ""

        '●文字列の再構築
        wStr = strValue_P '引数のコピー
        ' Unlike m_subSplitStringExGl, lines are joined untrimmed, and CR LF pairs vanish without
        ' leaving a space.
        strArr = VB.Split(wStr, vbCrLf)
        wStr = ""
        For i = 0 To VB.UBound(strArr)
            wStr = wStr & strArr(i)
        Next

        ' VB Split uses the whole delimiter string, so it may be longer than one character.
        ' Example: "a, b" CR LF ",c" with "," gives "a", "b" and "c".
        strRetVal_P = Split(wStr, strDelimit_P)
        For i = 0 To VB.UBound(strRetVal_P)
            strRetVal_P(i) = clsCmnString.m_strGetValidString(strRetVal_P(i))
        Next
    End Sub

    '''*************************************************************************************************
    '''* Summary     : 文字列配列を指定文字列で連結した文字列を返す
    '''* Arguments   : 
    '''*   (Returned)  : 連結した文字列
    '''*               : エラーの場合には""
    '''*   (ByRef)     : strArrayP = 連結元文字列配列
    '''*   (Given)     : strDelmP = 連結区切り文字
    '''* Refference   : 
    '''* Note        : 
    '''*************************************************************************************************
    Public Shared Function strConcatStrArrayGl(ByRef strArrayP() As String, _
                                               ByVal strDelmP As String) As String

        Dim wI As Long
        Dim wMax As Long
        Dim wTemp As String = ""

        Try
            ' A Nothing array makes UBound throw, and the catch turns that into "".
            wMax = VB.UBound(strArrayP)

        Catch ex As Exception
            Return wTemp
        End Try
        ' A zero-length array has nothing to join.
        If wMax < 0 Then
            Return wTemp
        End If

        ' Every element is trimmed before joining, starting from index 0. Example: {" a","b "}
        ' with "/" gives "a/b".
        wTemp = m_strGetValidString(strArrayP(0))
        For wI = 1 To wMax
            wTemp = wTemp & strDelmP _
                    & m_strGetValidString(strArrayP(wI))
        Next

        Return wTemp

    End Function

    '''*************************************************************************************************
    '''* Summary     : 文字列を置き換える
    '''* Arguments   : 
    '''*   (Returned) : 置き換え後の文字列
    '''*   (Given)    : strRepString =  置き換え対象の文字列
    '''*   (Given)    : strFindString =  検索文字列
    '''*   (Given)     : strRepWith = 置き換える文字列
    '''*   (Given)     : lngStart = 置き換え対象の文字列に対する置き換え開始位置。省略可能。
    '''* Note        : 
    '''*************************************************************************************************
    Public Shared Function strReplace(ByVal strRepString As String, _
                ByVal strFindString As String, _
                ByVal strRepWith As String, _
                Optional ByVal lngStart As Long = 1) As String

        Dim lngLen As Long
        Dim lngP As Long

        lngLen = Len(strFindString)

        Do
            ' vbTextCompare makes the match ignore case. lngStart is 1-based.
            lngP = InStr(lngStart, strRepString, strFindString, vbTextCompare)
            If lngP <> 0 Then
                strRepString = Left(strRepString, lngP - 1) & strRepWith & _
                          Mid(strRepString, lngP + lngLen)
                ' The next search starts after the inserted text, so a replacement that contains
                ' the search text is not replaced again. Example: "aXbx" with "x" and "-" gives
                ' "a-b-".
                lngStart = lngP + Len(strRepWith)
            End If
        Loop While lngP <> 0

        Return strRepString

    End Function

    '''*************************************************************************************************
    '''* Summary     : シーケンシャルサーチ
    '''* Arguments   : 
    '''*   (Returned) : 一致する要素の添字、不一致の場合-1
    '''*   (ByRef)     : strArrayP = 検索対象となる文字列配列
    '''*   (Given)     : strSearchP = 検索文字列
    '''*   (Given)     : blnStrCaseP = 文字列の大小を区別する場合True
    '''* Refference   : 
    '''* Note        : 
    '''*************************************************************************************************
    Public Shared Function intSearchIndex(ByRef strArrayP() As String, ByVal strSearchP As String, _
                            Optional ByVal blnStrCaseP As Boolean = True) As Integer

        Dim wRet As Integer = -1

        ' Returns the first matching index, or -1 when there is none.
        For wIx As Integer = LBound(strArrayP) To UBound(strArrayP)
            ' With blnStrCaseP False both sides are upper-cased. This branch always ends the
            ' iteration, so the exact comparison below runs only when blnStrCaseP is True.
            If Not blnStrCaseP Then
                If UCase(strArrayP(wIx)) <> UCase(strSearchP) Then
                    Continue For
                End If

                wRet = wIx
                Exit For
            End If
            If strArrayP(wIx) = strSearchP Then
                wRet = wIx
                Exit For
            End If
        Next

        Return wRet

    End Function

    '''*************************************************************************************************
    '''* Summary     : シーケンシャルサーチ
    '''* Arguments   : 
    '''*   (Returned) : 一致する要素の添字、不一致の場合-1
    '''*   (ByRef)     : strArrayP = 検索対象となる文字列配列
    '''*   (Given)     : strSearchP = 検索文字列
    '''*   (Given)     : blnStrCaseP = 文字列の大小を区別する場合True
    '''* Refference   : clsLgCmnManage.lngSearchIndexGl
    '''* Note        : 
    '''*************************************************************************************************
    Public Shared Function lngSearchIndex(ByRef strArrayP() As String, ByVal strSearchP As String, _
                            Optional ByVal blnStrCaseP As Boolean = True) As Long

        Dim wRet As Long = -1

        For wIx As Long = LBound(strArrayP) To UBound(strArrayP)
            ' Same rules as intSearchIndex, with Long indexes.
            If Not blnStrCaseP Then
                If UCase(strArrayP(wIx)) <> UCase(strSearchP) Then
                    Continue For
                End If

                wRet = wIx
                Exit For
            End If
            If strArrayP(wIx) = strSearchP Then
                wRet = wIx
                Exit For
            End If
        Next

        Return wRet

    End Function

    '''*************************************************************************************************
    '''* Summary     : KeyPress時のキー抑止処理
    '''* Arguments   : 
    '''*   (ByRef)    : KeyAscii =  キーコード。許可しない場合は0に設定
    '''*   (Given)    : strNonPermitP =  許可しない文字の文字列
    '''* Note        : 文字列に含まれている文字をはじく
    '''*************************************************************************************************
    Public Shared Sub subCancelInput(ByRef KeyAscii As Integer, ByVal strNonPermitP As String)
        ''------------------------------------------------------------
        '' 検索文字列に含まれている場合はKeyAsciiを0にして処理を抜ける
        ''------------------------------------------------------------
        If (InStr(strNonPermitP, Chr(KeyAscii))) Then
            ' Setting KeyAscii to 0 tells the caller to drop the key. An empty strNonPermitP never
            ' cancels anything.
            KeyAscii = 0
        End If
    End Sub

    '''*************************************************************************************************
    '''* Summary     : String1にString2の文字が含まれていればその文字を戻り値に返す
    '''* Arguments   : 
    '''*   (Returned) : True=該当文字あり、False=なし
    '''*   (Given)    : strString1P =  比較対象文字列
    '''*   (Given)     : strString2P =  文字列
    '''*   (ByRef)     : strResultP =  見つかった文字を設定
    '''* Note        : strResultPにはString2の中で先に現れる、String1に含まれる文字が設定される
    '''* Refference   : 
    '''*************************************************************************************************
    Public Shared Function blnSearchSingleString(ByVal strString1P As String _
                                                , ByVal strString2P As String _
                                                , ByRef strResultP As String _
                                                ) As Boolean
        Dim blnRet As Boolean = False
        Dim ix As Long

        ' Characters are tried in the order of strString2P, so the first one that also occurs in
        ' strString1P wins. Example: "abc" and "xyb" give "b". strResultP is left untouched when
        ' nothing matches.
        For ix = 1 To Len(strString2P)
            If InStr(strString1P, Mid(strString2P, ix, 1)) Then
                strResultP = Mid(strString2P, ix, 1)
                blnRet = True
                Return blnRet
            End If
        Next

        Return blnRet

    End Function

    '''*************************************************************************************************
    '''* Summary     : サーバ時刻の文字列(文字型)を日付型に変換可能なものに変換する
    '''* Arguments   : 
    '''*   (Returned) : 変換後の文字列
    '''*   (Given)    : strDateP =  日付文字列(yyyymmdd)
    '''*   (Given)     : blnTimeP =  時刻(00:00:00)を付加する場合True
    '''* Note        : yyyymmdd ⇒ yyyy/mm/dd hh:mm:ss
    '''*************************************************************************************************
    Public Shared Function strCnvCharToDate(ByVal strDateP As String _
                                            , ByVal blnTimeP As Boolean _
                                            ) As String

        ' The year is characters 1 to 4, the month 5 to 6 and the day the last two, so the input
        ' must be exactly 8 characters. Example: "12345678" gives "1234/56/78". No check is made
        ' that the parts form a real date.
        Dim strRet As String

        '------------------------------------------------------------
        '文字列を日付型に変換可能なものに変換する。
        '------------------------------------------------------------
        strRet = Left(strDateP, 4) & "/" & Mid(strDateP, 5, 2) & "/" & Right(strDateP, 2)

        '------------------------------------------------------------
        '時刻が必要な場合は時刻を付加する
        '------------------------------------------------------------
        If blnTimeP Then
            strRet = strRet & " 00:00:00"
        End If

        Return strRet

    End Function

    '''*************************************************************************************************
    '''* Summary     : 年月日を日付書式の文字列に整形する
    ''' 変換出力日付の区切りは”/”固定
    '''* Arguments   : 
    '''*   (Returned) : 変換後の文字列
    '''*   (Given)    : 年
    '''*   (Given)     : 月
    '''*   (Given)     : 日
    '''* Refference   : 
    '''* Note        : yyyy/mm/dd
    '''*************************************************************************************************
    Public Shared Function varDateFormat(ByVal varYea As Object, _
                                        ByVal varMon As Object, _
                                        ByVal varDay As Object _
                                        ) As String

        Dim wNen As String
        Dim wGetu As String
        Dim wNiti As String

        ''------------------------------------------------------------
        '' 年月日の文字列化 + 分離文字適用 
        ''------------------------------------------------------------

        wNen = Format(varYea, "0000") & "/"
        ' "00" pads to at least two digits but never cuts: 5 gives "05", and 123 stays "123".
        ' Values are not range-checked.
        wGetu = Format(varMon, "00") & "/"
        wNiti = Format(varDay, "00")
        Return wNen & wGetu & wNiti

    End Function
    '''*************************************************************************************************
    '''* Summary     : 時刻のフォーマットを整えるよ
    '''* Arguments   : 
    '''*   (Returned) : 変換後の文字列
    '''*   (Given)    : 時
    '''*   (Given)    : 分
    '''*   (Given)    : 秒
    '''* Note        : hh:mm:ss
    '''*************************************************************************************************
    Public Shared Function varTimeFormat(ByVal varHou As Object, _
                                        ByVal varMin As Object, _
                                        ByVal varSec As Object _
                                        ) As String
        Dim wJikan As String
        Dim wHun As String
        Dim wByou As String

        ' Same padding rule as varDateFormat: 7, 5 and 0 give "07:05:00".
        wJikan = Format(varHou, "00") & ":"
        wHun = Format(varMin, "00") & ":"
        wByou = Format(varSec, "00")
        Return wJikan & wHun & wByou

    End Function
    ''' <summary>
    '''   任意の文字列を半角＆大文字に変換する関数
    '''   Convert any string to halfwidth and uppercase.
    ''' </summary>
    ''' <param name="strString_prm">任意の文字列<br />
    '''   Any string</param>
    ''' <returns>変換後の文字列<br />
    '''   Converted string</returns>
    ''' <remarks>変換をしたくない時は各種別に設定すること。</remarks>
    Public Shared Function strCnvToHalfUpper(strString_prm As String) As String

        Dim strRet As String = ""       '返り値を初期化
        Dim strRetVal As String


        ' Narrowing runs before Trim and upper-casing. That way full-width spaces get trimmed, and
        ' full-width letters come out as half-width capitals.
        strRetVal = Trim(StrConv(strString_prm, vbNarrow))          '1.trimして半角変換
        strRetVal = StrConv(strRetVal, vbUpperCase)                 '2.大文字変換


        Return strRetVal

    End Function

    '''*************************************************************************************************
    '''* Summary     : 任意の文字列を全角変換する関数
    '''* Arguments   : 
    '''*   (Returned) : 変換後の文字列
    '''*   (Given)     : 任意の文字列
    '''* Note        :
    '''*************************************************************************************************
    Public Shared Function strCnvToWide(strString As String) As String

        Return StrConv(strString, vbWide)

    End Function


End Class
