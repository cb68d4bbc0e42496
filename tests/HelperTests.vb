''' <summary>
''' The common helper library: clsObjectArray, clsCmnString, clsCmnObject,
''' clsCmnFunction and clsFileSystem, called as the forms and clsAppDataTable call them.
''' </summary>
Public Class HelperTests

    ''' <summary>
    ''' Builds a clsObjectArray with the same constructor arguments the other tests use and passes
    ''' all the items to add as one Object array. add spreads an Object array into separate items,
    ''' as ArrayGrowsAndIsReadBack shows, so Arr("a", "b") holds two items rather than one nested
    ''' array.
    ''' </summary>
    Private Shared Function Arr(ByVal ParamArray objItems As Object()) As clsObjectArray
        Dim objArr As New clsObjectArray(4, 1)
        objArr.add(objItems)
        Return objArr
    End Function

    '---------------------------------------------------------------- clsObjectArray
    <Fact>
    Public Sub ArrayGrowsAndIsReadBack()
        Dim objArr As New clsObjectArray(4, 1)
        objArr.m_subAdd("a")
        ' The second argument is a repeat count: "b" is stored three times, which the expected
        ' string array below shows as b, b, b.
        objArr.m_subAdd("b", 3)
        ' An Object array is spread into its elements, so "c" and the integer 5 become two
        ' separate items. A clsObjectArray passed to add is spread the same way. The running total
        ' is 1 + 3 + 2 + 1 + 2 = 9 items.
        objArr.add(New Object() {"c", 5})
        objArr.add(Arr("d"))
        objArr.add("e", 2)

        Assert.Equal(9, objArr.Length())
        Assert.Equal(9, objArr.m_intGetLength())
        ' m_objGetStrArray turns every item into text, so the integer 5 comes back as "5".
        Assert.Equal({"a", "b", "b", "b", "c", "5", "d", "e", "e"}, objArr.m_objGetStrArray())
        ' Indexes are zero-based: a, b, b, b, c puts "c" at index 4.
        Assert.Equal("c", objArr.m_objGet(4))
        ' Reading index 9, one past the last item, gives Nothing instead of an exception.
        Assert.Null(objArr.getAt(9))
        objArr.setAt(0, "z")
        Assert.Equal("z", objArr.getStringAt(0))
        ' Index 5 holds the integer 5 added with "c", and getIntegerAt returns it as an Integer.
        Assert.Equal(5, objArr.getIntegerAt(5))
        ' m_intGetAppearCount counts items equal to the argument, so the three copies of "b" give
        ' 3.
        Assert.Equal(3, objArr.m_intGetAppearCount("b"))

        ' set_first moves the read cursor back to the start. readable and read then walk the items
        ' in stored order. Once the end is reached, read returns Nothing.
        objArr.set_first()
        Dim objRead As New List(Of Object)
        Do While objArr.readable()
            objRead.Add(objArr.read())
        Loop
        Assert.Equal(objArr.getObjArray(), objRead.ToArray())
        Assert.Null(objArr.read())
        objArr.m_subClear()
        Assert.Equal(0, objArr.Length())
    End Sub

    <Fact>
    Public Sub ItemsAreFoundRemovedAndReplaced()
        Dim objArr As clsObjectArray = Arr("apple", "banana", "cherry", "banana", "date", "fig")

        ' intFind gives the index of the first match, 1 here and not 3, and gives -1 when nothing
        ' matches.
        Assert.Equal(1, objArr.intFind("banana"))
        Assert.Equal(-1, objArr.intFind("kiwi"))
        ' intFindSubstring matches items that contain the text: "cherry" at index 2 is the first
        ' one containing "ch".
        Assert.Equal(2, objArr.intFindSubstring("ch"))
        Assert.True(objArr.blnFind("date"))
        Assert.False(objArr.blnFind("kiwi"))
        ' Removing by value drops only the first "banana". The second copy stays, as the next
        ' assertion shows.
        objArr.remove("banana")
        Assert.Equal({"apple", "cherry", "banana", "date", "fig"}, objArr.getStrArray())
        objArr.removeString("fig")
        ' removeBySubstring drops the item containing "che", which is "cherry".
        objArr.removeBySubstring("che")
        Assert.Equal({"apple", "banana", "date"}, objArr.getStrArray())
        objArr.replace("banana", "berry")
        ' With the third argument True, a value that isn't found is appended, which is why "kiwi"
        ' ends up last. replaceBySubstring swaps "date" for "dates" because "date" contains "da".
        objArr.replace("kiwi", "kiwi", True)
        objArr.replaceBySubstring("da", "dates")
        Assert.Equal({"apple", "berry", "dates", "kiwi"}, objArr.getStrArray())
        ' remove(0) takes out "apple", leaving berry, dates, kiwi. remove(-1) then takes out
        ' "kiwi", the last item.
        objArr.remove(0)
        objArr.remove(-1)
        Assert.Equal({"berry", "dates"}, objArr.getStrArray())
        objArr.add(Arr("x", "y", "z"))
        ' Starting from berry, dates, x, y, z, remove(1, 3) drops dates, x and y, the three items
        ' at indexes 1 through 3, and leaves berry, z.
        objArr.remove(1, 3)
        Assert.Equal({"berry", "z"}, objArr.getStrArray())
        ' Passing a clsObjectArray removes each item it lists, in any order, so the array ends
        ' empty.
        objArr.remove(Arr("z", "berry"))
        Assert.Equal(0, objArr.Length())
    End Sub

    <Fact>
    Public Sub ArraysAreSortedTypedAndCompared()
        Dim objArr As clsObjectArray = Arr(5, 3, 9, 1)
        objArr.sort()
        Assert.Equal({1, 3, 5, 9}, objArr.getIntArray())
        ' blnBinarySearch runs on the ascending order that sort just produced: 5 is found and 4 is
        ' not.
        Assert.True(objArr.blnBinarySearch(5))
        Assert.False(objArr.blnBinarySearch(4))
        objArr.sort(False)
        Assert.Equal({9, 5, 3, 1}, objArr.getIntArray())

        ' getIntArray(-1) puts the default -1 in place of an item that can't be read as an integer
        ' ("x"), while the string "7" converts to 7.
        Assert.Equal({-1, 7}, Arr("x", "7").getIntArray(-1))
        ' The string "True" converts to True just as the Boolean items do.
        Assert.Equal({True, False, True}, Arr(True, False, "True").getBoolArray())
        ' A Type item passes through unchanged, and the string item comes back as GetType(String).
        Assert.Equal({GetType(Integer), GetType(String)}, Arr(GetType(Integer), "not a type").getDataTypeArray())

        ' The array is now 9, 5, 3, 1. Changing the copy's first slot leaves the original's 9 in
        ' place, so copy returns a separate array.
        Dim objCopy As clsObjectArray = objArr.copy()
        objCopy.setAt(0, 0)
        Assert.Equal(9, objArr.getAt(0))
        ' blnSameContents ignores order. Multiplicity still counts, so one "a" doesn't match two.
        ' Two empty arrays count as the same.
        Assert.True(Arr("b", "a").blnSameContents(Arr("a", "b")))
        Assert.False(Arr("b", "a").blnSameContents(Arr("a", "c")))
        Assert.False(Arr("a").blnSameContents(Arr("a", "a")))
        Assert.True(New clsObjectArray().blnSameContents(New clsObjectArray()))
    End Sub

    '---------------------------------------------------------------- clsCmnString
    <Fact>
    Public Sub StringsAreSplitAndJoined()
        ' The message box collects validation errors; m_getMsgCnt reports how many have been added
        ' so far.
        Dim objErr As New clsMessageBox
        Dim strParts As String() = Nothing

        ' The first character of the input serves as the delimiter, so ",255,255,0" splits on
        ' commas into three parts. In "/ a /" plus a line break plus " b", "/" is the delimiter,
        ' the leading empty part is dropped, and spaces and the line break are trimmed.
        clsCmnString.m_subSplitStringExGl(",255,255,0", strParts)
        Assert.Equal({"255", "255", "0"}, strParts)
        clsCmnString.m_subSplitStringExGl("/ a /" & vbCrLf & " b", strParts)
        Assert.Equal({"a", "b"}, strParts)
        ' Input made only of spaces yields an empty array rather than one blank item.
        clsCmnString.m_subSplitStringExGl("  ", strParts)
        Assert.Empty(strParts)
        ' Parts are trimmed, but an empty part between two delimiters is kept as "".
        Assert.Equal({"a", "", "b"}, clsCmnString.m_objSplitString(" a,, b ", ",", objErr).getStrArray())
        ' As with m_subSplitStringExGl, the leading ";" acts as the delimiter, and with True the
        ' integers come back sorted: 20, 1, 3 become 1, 3, 20.
        Assert.Equal({1, 3, 20}, clsCmnString.m_objSplitString_to_Integer(";20;1; 3", True, objErr).getIntArray())
        Assert.Equal(0, objErr.m_getMsgCnt())
        ' One part that isn't an integer makes the whole call return Nothing and adds exactly one
        ' message to objErr.
        Assert.Null(clsCmnString.m_objSplitString_to_Integer(";2;x", False, objErr))
        Assert.Equal(1, objErr.m_getMsgCnt())
        ' The line break next to the second comma is trimmed away, so it doesn't produce an extra
        ' item.
        clsCmnString.subSplitStringGl("a, b" & vbCrLf & ",c", ",", strParts)
        Assert.Equal({"a", "b", "c"}, strParts)

        Assert.Equal({"a", "b", "c"}, clsCmnString.getConcatStringArray({"a"}, {"b", "c"}))
        ' Each item is trimmed before joining. Both Nothing and an empty array give "".
        Assert.Equal("a/b", clsCmnString.strConcatStrArrayGl({" a", "b "}, "/"))
        Assert.Equal("", clsCmnString.strConcatStrArrayGl(Nothing, "/"))
        Assert.Equal("", clsCmnString.strConcatStrArrayGl(New String() {}, "/"))
        ' The result is the text before the second delimiter. With True the delimiter itself is
        ' kept ("a,b,"). When the string has no delimiter, the whole string comes back.
        Assert.Equal("a,b", clsCmnString.strSubstringByDelmCount("a,b,c", ",", 2, False))
        Assert.Equal("a,b,", clsCmnString.strSubstringByDelmCount("a,b,c", ",", 2, True))
        Assert.Equal("abc", clsCmnString.strSubstringByDelmCount("abc", ",", 1, False))
        Assert.Equal("abc", clsCmnString.strGetWithoutComment("abc ' x", "'"))
        ' Only the rest of the line after the comment mark, and the space before it, is removed.
        ' Following lines are kept.
        Assert.Equal("abc" & vbCrLf & "def", clsCmnString.strGetWithoutComment("abc ' x" & vbCrLf & "def", "'"))
    End Sub

    <Fact>
    Public Sub StringSetsAreCombined()
        Dim strDup As String() = {}
        ' Unique values come back sorted. Each extra copy of a repeated value goes into strDup:
        ' "b" appears three times, so two "b"s are reported.
        Assert.Equal({"a", "b"}, clsCmnString.getSet_of_Unique({"b", "a", "b", "b"}, False, strDup))
        Assert.Equal({"b", "b"}, strDup)
        Assert.Empty(clsCmnString.getSet_of_Unique(Nothing, False))
        ' The set operations return sorted arrays: c, a, b minus b, d leaves a, c. The union drops
        ' the repeated "a", and the intersection of c, a, b with b, c, d is b, c.
        Assert.Equal({"a", "c"}, clsCmnString.getSet_of_Minus({"c", "a", "b"}, False, {"b", "d"}, False))
        Assert.Equal({"a", "b", "c"}, clsCmnString.getSet_of_Union({"b", "a"}, False, {"c", "a"}, False))
        Assert.Equal({"b", "c"}, clsCmnString.getSet_of_Intersect({"c", "a", "b"}, False, {"b", "c", "d"}, False))
        Assert.Empty(clsCmnString.getSet_of_Intersect({"a"}, False, {}, False))
    End Sub

    <Fact>
    Public Sub CharactersAreChecked()
        ' The second argument allows a decimal point. A leading minus sign is rejected even then.
        ' The third argument True makes an empty string count as numeric.
        Assert.True(clsCmnString.blnIsNumericHalfString("1.5", True))
        Assert.False(clsCmnString.blnIsNumericHalfString("1.5", False))
        Assert.False(clsCmnString.blnIsNumericHalfString("-1", True))
        Assert.True(clsCmnString.blnIsNumericHalfString("", False, True))
        Assert.True(clsCmnString.blnIsAlphaHalfString("abZ"))
        Assert.False(clsCmnString.blnIsAlphaHalfString("ab1"))
        ' Full-width letters and digits are rejected by the half-width checks.
        Assert.Equal({False, False}, {clsCmnString.blnIsAlphaHalfString("ａｂｃ"), clsCmnString.blnIsNumericHalf("１", False)})
        ' blnIsOnlyCharOf passes when every character belongs to the allowed set. The "a" in "12a"
        ' fails m_blnIsOnlyCharOf.
        Assert.True(clsCmnString.blnIsOnlyCharOf("+12.5", "+-0123456789."))
        Assert.False(clsCmnString.m_blnIsOnlyCharOf("12a", "0123456789"))
        Assert.Equal(2, clsCmnString.m_intGetCharCount("a.b.c", "."))
        Assert.True(clsCmnString.blnIsEmptyString("  "))
        ' isEmptyString also treats a full-width space as blank.
        Assert.True(clsCmnString.isEmptyString(" 　 "))
        Assert.False(clsCmnString.isEmptyString(" x "))
        Dim strFound As String = ""
        ' The call returns True and gives "b", the only character the two strings share.
        Assert.True(clsCmnString.blnSearchSingleString("abc", "xyb", strFound))
        Assert.Equal("b", strFound)
        ' With False, matching ignores case, so "B" finds "b" at index 1. The default is
        ' case-sensitive and gives -1.
        Assert.Equal(1, clsCmnString.intSearchIndex({"A", "b"}, "B", False))
        Assert.Equal(-1, clsCmnString.intSearchIndex({"A", "b"}, "B"))
        Assert.Equal(0L, clsCmnString.lngSearchIndex({"A", "b"}, "A"))
    End Sub

    <Fact>
    Public Sub WidthsCommasPaddingAndDates()
        ' The expected count for two half-width letters followed by two wide characters is 3.
        Assert.Equal(3, clsCmnString.intGetStrCountWide("AB漢字"))
        ' Surrounding half- and full-width spaces are trimmed, and full-width letters and digits
        ' become half-width upper case.
        Assert.Equal("ABC1", clsCmnString.strCnvToHalfUpper(" ａｂｃ１　"))
        Assert.Equal("ＡＢ１", clsCmnString.strCnvToWide("AB1"))
        ' For the same number, the last flag changes the expected result from 8 (True) to 7
        ' (False). Text that isn't numeric ("abc") gives 3.
        Assert.Equal(8, clsCmnString.intEditComma("1234.5", 6, 2, True))
        Assert.Equal(7, clsCmnString.intEditComma("1234.5", 6, 2, False))
        Assert.Equal(3, clsCmnString.intEditComma("abc", 6, 2, True))
        Assert.Equal(5, clsCmnString.intEditComma("1234", 4, 0, True))
        Assert.Equal("00012", clsCmnString.strCMPadChar("12", "0", 5, True))
        Assert.Equal("12  ", clsCmnString.strCMPadChar("12", " ", 4, False))
        ' Padding goes on the left with True and on the right with False. A value already longer
        ' than the width comes back unchanged, not cut.
        Assert.Equal("123456", clsCmnString.strCMPadChar("123456", "0", 5, True))
        ' Both "X" and "x" are replaced, so strReplace matches without regard to case.
        Assert.Equal("a-b-", clsCmnString.strReplace("aXbx", "x", "-"))
        ' With True, the yyyyMMdd input comes back as a yyyy/MM/dd date followed by a midnight
        ' time.
        Assert.Equal("2024/01/31 00:00:00", clsCmnString.strCnvCharToDate("20240131", True))
        Assert.Equal("2024/01/05", clsCmnString.varDateFormat(2024, 1, 5))
        Assert.Equal("07:05:00", clsCmnString.varTimeFormat(7, 5, 0))
    End Sub

    '---------------------------------------------------------------- clsCmnObject
    <Fact>
    Public Sub TypesAreCheckedStrictlyAndLoosely()
        ' The _Strict checks test the runtime type exactly, so the Long 1L isn't accepted as an
        ' Integer.
        Assert.True(clsCmnObject.m_blnInteger_Strict(1))
        Assert.False(clsCmnObject.m_blnInteger_Strict(1L))
        Assert.True(clsCmnObject.m_blnString_Strict("1"))
        ' The loose m_blnString accepts a Double but rejects DBNull.
        Assert.True(clsCmnObject.m_blnString(2.5))
        Assert.False(clsCmnObject.m_blnString(DBNull.Value))
        ' Surrounding spaces and a leading minus are accepted. A minus sign inside the number, or
        ' a sign and point with no digits, is rejected.
        Assert.True(clsCmnObject.m_blnDouble(" -1.5 "))
        Assert.False(clsCmnObject.m_blnDouble("1-2"))
        Assert.False(clsCmnObject.m_blnDouble("-."))
        Assert.True(clsCmnObject.m_blnInteger("12"))
        Assert.False(clsCmnObject.m_blnInteger("1.5"))
        ' 3000000000 is above Integer.MaxValue (2147483647), so it fails even though it is all
        ' digits.
        Assert.False(clsCmnObject.m_blnInteger("3000000000"))
        Assert.True(clsCmnObject.m_blnBool("TRUE"))
        ' Case is ignored ("TRUE"), but unlike m_blnDouble a leading space is not trimmed.
        Assert.False(clsCmnObject.m_blnBool(" true"))
        Assert.True(clsCmnObject.m_blnByte("255"))
        ' A Byte holds 0 to 255, so 256 fails.
        Assert.False(clsCmnObject.m_blnByte("256"))
        Assert.True(clsCmnObject.m_blnDecimal("12.50"))
        Assert.False(clsCmnObject.m_blnDecimal("x"))
        Assert.True(clsCmnObject.m_blnDateTime("2024/01/31"))
        Assert.False(clsCmnObject.m_blnDateTime(""))
        ' isStrNull treats text of only spaces as null, and isStrValid accepts text with spaces
        ' around a character.
        Assert.True(clsCmnObject.isStrNull("  "))
        Assert.True(clsCmnObject.isStrValid(" a "))
    End Sub

    <Fact>
    Public Sub ValuesAreReadWithDefaults()
        ' The input is trimmed before conversion. Text that can't be converted returns the given
        ' default, and so does an empty string for m_dblGetDouble.
        Assert.Equal(12, clsCmnObject.m_intGetInteger(" 12 ", -1))
        Assert.Equal(-1, clsCmnObject.m_intGetInteger("abc", -1))
        Assert.Equal(1.5, clsCmnObject.m_dblGetDouble("1.5", 0))
        Assert.Equal(-1.0, clsCmnObject.m_dblGetDouble("", -1))
        Assert.Equal("x", clsCmnObject.m_strGetString(DBNull.Value, "x"))
        Assert.Equal("a", clsCmnObject.m_strGetString_Trimming(" a ", ""))
        ' _Trimming strips surrounding spaces, while _Trim_Non returns the text as is.
        Assert.Equal(" a ", clsCmnObject.m_strGetString_Trim_Non(" a ", ""))
        Assert.Equal("a", clsCmnObject.getString_Trimming(" a "))
        Assert.Equal(12.5D, clsCmnObject.m_dcmGetDecimal("12.5"))
        Assert.True(clsCmnObject.m_blnGetBool("1"))
        ' "1" reads as True, and text that isn't a Boolean falls back to the default passed in.
        Assert.True(clsCmnObject.m_blnGetBool("x", True))
        ' The second argument is a digit count. 2.5 at zero digits gives 2.0 while 2.456 at two
        ' digits gives 2.46, and with no count the value is not rounded.
        Assert.Equal(2.0, clsCmnObject.getDouble(2.5, 0))
        Assert.Equal(2.46, clsCmnObject.getDouble("2.456", 2))
        Assert.Equal(2.456, clsCmnObject.getDouble("2.456"))
        Assert.Equal(7, clsCmnObject.getInteger("7"))
        Assert.Equal(CByte(9), clsCmnObject.getByte("9"))
        Assert.False(clsCmnObject.getBool("maybe"))
        Dim dtm As New DateTime(2024, 1, 31, 13, 5, 9)
        ' getDateTime formats as yyyy/MM/dd HH:mm:ss in 24-hour time.
        Assert.Equal("2024/01/31 13:05:09", clsCmnObject.getDateTime(dtm))
        Assert.Equal("20240131", clsCmnObject.m_strGetDateFormat(dtm, "yyyyMMdd"))
        ' A value that isn't a date returns the third argument instead of formatting.
        Assert.Equal("none", clsCmnObject.m_strGetDateFormat("no date", "yyyyMMdd", "none"))
        Assert.Equal("2024/01/31", clsCmnObject.m_strGetDate(dtm))
    End Sub

    <Fact>
    Public Sub ColoursMinMaxWidthsAndSplits()
        ' Colours are compared through ToArgb because Color equality also compares name and kind,
        ' not just channel values. A component of 256 is out of range and gives Color.Empty.
        Assert.Equal(Color.FromArgb(255, 255, 0).ToArgb(), clsCmnObject.m_objGetColor(",255,255,0").ToArgb())
        Assert.Equal(Color.Empty, clsCmnObject.m_objGetColor(",255,256,0"))
        Assert.Equal(Color.FromArgb(1, 2, 3).ToArgb(), clsCmnObject.getColor(New Object() {1, 2, 3}).ToArgb())
        Assert.Equal(Color.FromArgb(1, 2, 3).ToArgb(), clsCmnObject.getColor(1, 2, 3).ToArgb())
        ' The string form again takes its first character as the delimiter, here "/".
        Assert.Equal(Color.FromArgb(0, 128, 255).ToArgb(), clsCmnObject.getColor("/0/128/255").ToArgb())
        ' Each channel becomes two upper-case hex digits: 255, 8, 0 give FF, 08, 00. A value
        ' already in #RRGGBB form passes through, and Nothing returns the default "bad".
        Assert.Equal("#FF0800", clsCmnObject.getColorNo(",255,8,0"))
        Assert.Equal("#123456", clsCmnObject.getColorNo("#123456"))
        Assert.Equal("bad", clsCmnObject.getColorNo(CObj(Nothing), "bad"))

        Assert.Equal(2, clsCmnObject.objMin(2, 5))
        Assert.Equal(5, clsCmnObject.objMax(2, 5))
        Assert.Equal(1, clsCmnObject.objMin(Arr(3, 1, 2)))
        Assert.Equal(3, clsCmnObject.objMax(Arr(3, 1, 2)))
        ' An empty array has no minimum, so objMin returns Nothing.
        Assert.Null(clsCmnObject.objMin(New clsObjectArray()))

        ' Half-width katakana counts as half-width, while a kanji makes isHalfString false.
        Assert.True(clsCmnObject.isHalfString("ｱAB"))
        Assert.False(clsCmnObject.isHalfString("A漢"))
        Assert.True(clsCmnObject.isWideString("ＡＢ"))
        Assert.Equal("AB1", clsCmnObject.strToHalfString("ＡＢ１"))
        Assert.Equal("ＡＢ１", clsCmnObject.strToWideString("AB1"))

        Assert.Equal(3, clsCmnObject.intGetSplitCount("a,b,c", ","))
        ' blnEqualSplit_as_String isn't symmetric: "a,b" matches the leading parts of "a,b,c", but
        ' the three-part string doesn't match the two-part one.
        Assert.True(clsCmnObject.blnEqualSplit_as_String("a,b", "a,b,c", ","))
        Assert.False(clsCmnObject.blnEqualSplit_as_String("a,b,c", "a,b", ","))
    End Sub

    '---------------------------------------------------------------- clsCmnFunction
    <Fact>
    Public Sub FractionsDatesAndSwaps()
        ' A mixed number adds its parts: 1 + 1/2 = 1.5. The minus sign applies to the whole value,
        ' so "-1 1/2" is -1.5, not -1 + 0.5.
        Assert.Equal(1.5, clsCmnFunction.dblFromFraction("1 1/2"))
        Assert.Equal(0.75, clsCmnFunction.dblFromFraction("3/4"))
        Assert.Equal({-0.75, -1.5}, {clsCmnFunction.dblFromFraction("-3/4"), clsCmnFunction.dblFromFraction("-1 1/2")})
        Assert.Equal(2.0, clsCmnFunction.dblFromFraction("2"))
        ' A Double second argument is returned when the text can't be parsed.
        Assert.Equal(-1.0, clsCmnFunction.dblFromFraction("x/2", -1.0))
        ' Passing the Integer 2 selects the overload that rounds to that many digits: 2/3 = 0.666…
        ' becomes 0.67. In that overload, unparsable text gives Double.MaxValue.
        Assert.Equal(0.67, clsCmnFunction.dblFromFraction("2/3", 2))
        Assert.Equal(Double.MaxValue, clsCmnFunction.dblFromFraction("a", 2))

        Dim strA As String = "a", strB As String = "b"
        clsCmnFunction.swap(strA, strB)
        Assert.Equal({"b", "a"}, {strA, strB})
        Dim objA As Object = 1, objB As Object = "x"
        ' The Object overload swaps values of different types.
        clsCmnFunction.swap(objA, objB)
        Assert.Equal({"x", 1}, {objA, objB})

        ' 2000 is divisible by 400 and so is leap, while 1900 is divisible by 100 but not 400 and
        ' is not. For isShortMonth, February and November count, while December and the invalid
        ' month 13 do not.
        Assert.Equal({True, False, True, False}, {2000, 1900, 2024, 2023}.Select(Function(y) clsCmnFunction.isLeapYear(y)))
        Assert.Equal({True, True, False, False}, {2, 11, 12, 13}.Select(Function(m) clsCmnFunction.isShortMonth(m)))
    End Sub

    <Fact>
    Public Sub ArraysAreShiftedSortedAndSearched()
        Dim objArr As Object() = {"a", "b", "c", "d", "e"}
        ' Items at indexes 0 to 2 move one place right. They overwrite "d" at index 3, index 0
        ' keeps its old "a", and "e" is untouched.
        clsCmnFunction.ArrayShift(objArr, 0, 2, 1)
        Assert.Equal(New Object() {"a", "a", "b", "c", "e"}, objArr)

        Dim objNums As Object() = {5, 2, 8, 2, 9, 1}
        ' Both quicksorts keep duplicate values. QSort with bounds 0 and 5 covers the whole
        ' six-item array.
        clsCmnFunction.QuickSortA(objNums)
        Assert.Equal(New Object() {1, 2, 2, 5, 8, 9}, objNums)
        clsCmnFunction.QuickSortD(objNums)
        Assert.Equal(New Object() {9, 8, 5, 2, 2, 1}, objNums)
        clsCmnFunction.QSort(objNums, 0, 5)
        Assert.Equal(New Object() {1, 2, 2, 5, 8, 9}, objNums)
        Dim objPart As Object() = {3, 1, 2, 0}
        ' Only indexes 0 to 2 are sorted descending (3, 1, 2 become 3, 2, 1). The 0 at index 3
        ' stays outside the range.
        clsCmnFunction.QSortD(objPart, 0, 2)
        Assert.Equal(New Object() {3, 2, 1, 0}, objPart)

        Dim intAt As Integer = -1
        ' The array is ascending 1, 2, 2, 5, 8, 9 here, so 8 is found at index 4.
        Assert.True(clsCmnFunction.blnBSearch(8, objNums, intAt))
        Assert.Equal(4, intAt)
        Assert.False(clsCmnFunction.blnBSearch(4, objNums, intAt))
        Dim intFr, intTo As Integer
        ' The two-output overload reports the whole run of equal values: the two 2s span indexes 1
        ' to 2.
        Assert.True(clsCmnFunction.blnBSearch(2, objNums, intFr, intTo))
        Assert.Equal({1, 2}, {intFr, intTo})
        Dim intLow, intUpp As Integer
        ' For a missing value, intLow and intUpp bracket it. 6 falls between 5 at index 3 and 8 at
        ' index 4. A value below every item gives -1 and 0.
        Assert.False(clsCmnFunction.blnBSearch(6, objNums, 0, 5, intLow, intUpp, intAt))
        Assert.Equal({3, 4}, {intLow, intUpp})
        Assert.False(clsCmnFunction.blnBSearch(0, objNums, 0, 5, intLow, intUpp, intAt))
        Assert.Equal({-1, 0}, {intLow, intUpp})
        ' A start index above the end index returns False.
        Assert.False(clsCmnFunction.blnBSearch(1, objNums, 3, 1, intAt))
    End Sub

    <Fact>
    Public Sub ProcessesAreRunAndFound()
        Dim intId As Integer = 0
        ' With wait True the call returns True for a shell that exits with code 3, so the result
        ' reflects the launch rather than the exit code. The process id comes back through intId.
        Assert.True(clsCmnFunction.execProcess("/bin/sh", "-c ""exit 3""", "", AppWinStyle.Hide, True, intId))
        Assert.True(intId > 0)

        Dim objWatch As Stopwatch = Stopwatch.StartNew()
        intId = 0
        ' With wait False the call returns well before the two-second sleep ends. The child is
        ' still running afterwards, and WaitForExit keeps it from outliving the test.
        Assert.True(clsCmnFunction.execProcess("sleep", "2", "", AppWinStyle.Hide, False, intId))
        Assert.True(objWatch.ElapsedMilliseconds < 1500)
        Dim objChild As Process = Process.GetProcessById(intId)
        Assert.False(objChild.HasExited)
        objChild.WaitForExit()

        Assert.False(clsCmnFunction.execProcess("/no/such/program", "", "", AppWinStyle.Hide, True))
        Dim objPrev As Process = clsCmnFunction.GetPreviousProcess()
        ' GetPreviousProcess either finds nothing or finds another process, never the current one.
        Assert.True(objPrev Is Nothing OrElse objPrev.Id <> Process.GetCurrentProcess().Id)
        Assert.Equal(Microsoft.VisualBasic.Interaction.Command(), String.Join(" ", clsCmnFunction.GetCommandLineArgs()))
    End Sub

    '---------------------------------------------------------------- clsFileSystem
    ''' <summary>Paths are built with backslashes, as the program builds them (MONO_IOMAP=all).</summary>
    <Fact>
    Public Sub FoldersAndFilesAreCreatedCopiedAndDeleted()
        Dim objFs As New clsFileSystem
        ' A random folder under the temp directory keeps runs apart, and the Finally block removes
        ' it even after a failed assertion.
        Dim strRoot As String = IO.Path.Combine(IO.Path.GetTempPath(), "vcp-fs-" & IO.Path.GetRandomFileName())
        Try
            ' One call creates both nested folders.
            Assert.True(objFs.blnDirectoryCreate(strRoot & "\a\b"))
            Assert.True(IO.Directory.Exists(IO.Path.Combine(strRoot, "a", "b")))
            Assert.True(objFs.blnDirectoryExists(strRoot & "\a\b"))
            IO.File.WriteAllText(IO.Path.Combine(strRoot, "a", "x.txt"), "data")
            Assert.True(objFs.blnFileExists(strRoot & "\a\x.txt"))
            Assert.False(objFs.blnFileExists(strRoot & "\a\none.txt"))

            ' The copy creates the missing folder "c" for the destination. With False it refuses
            ' an existing target, and with True it overwrites it.
            Assert.True(objFs.blnFileCopy(strRoot & "\a\x.txt", strRoot & "\c\y.txt", False))
            Assert.Equal("data", IO.File.ReadAllText(IO.Path.Combine(strRoot, "c", "y.txt")))
            Assert.False(objFs.blnFileCopy(strRoot & "\a\x.txt", strRoot & "\c\y.txt", False))
            Assert.True(objFs.blnFileCopy(strRoot & "\a\x.txt", strRoot & "\c\y.txt", True))
            Assert.True(objFs.blnFileDelete(strRoot & "\c\y.txt"))
            Assert.False(IO.File.Exists(IO.Path.Combine(strRoot, "c", "y.txt")))

            ' A folder that still holds files isn't deleted unless the second argument is True.
            Assert.False(objFs.blnDirectoryDelete(strRoot & "\a"))
            Assert.True(objFs.blnDirectoryDelete(strRoot & "\a", True))
            Assert.False(IO.Directory.Exists(IO.Path.Combine(strRoot, "a")))
        Finally
            IO.Directory.Delete(strRoot, True)
        End Try
    End Sub

    <Fact>
    Public Sub PathsAreTakenApartAndResolved()
        Dim objFs As New clsFileSystem
        Dim objErr As New clsMessageBox
        Dim strRoot As String = IO.Path.Combine(IO.Path.GetTempPath(), "vcp-fs-" & IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(IO.Path.Combine(strRoot, "a", "b"))
        ' The current directory is process-wide state changed below, so it is saved here and
        ' restored in the Finally block.
        Dim strCurrent As String = objFs.strGetCurrentDir()
        Try
            ' With True the full name is kept. With False only the last extension, ".gz", is
            ' stripped. strGetExtension includes the dot and returns "" when there is none.
            Assert.Equal("x.tar.gz", objFs.m_strGetFileName("dir/x.tar.gz", True))
            Assert.Equal("x.tar", objFs.m_strGetFileName("dir/x.tar.gz", False, objErr))
            Assert.Equal(".gz", objFs.strGetExtension("dir/x.tar.gz"))
            Assert.Equal("", objFs.strGetExtension("dir/x"))
            Assert.Equal(IO.Path.Combine("dir", "x.tar"), objFs.m_strGetPathWithoutExt(IO.Path.Combine("dir", "x.tar.gz"), objErr))
            Assert.Equal("dir", objFs.strGetDirName(IO.Path.Combine("dir", "x.txt")))
            Assert.Equal(IO.Path.Combine("p", "q"), objFs.strGetCombinedPath("p", "q"))
            Assert.Equal({IO.Path.Combine("p", "q"), IO.Path.Combine("r", "s")}, objFs.strGetCombinedPath(Arr("p", "r"), Arr("q", "s")))
            ' Paths are combined pair by pair, and arrays of different lengths give an empty
            ' result.
            Assert.Empty(objFs.strGetCombinedPath(Arr("p"), Arr("q", "s")))

            Assert.True(objFs.blnSetCurrentDir(strRoot))
            ' The relative path resolves against the directory just set with blnSetCurrentDir.
            Assert.Equal(IO.Path.Combine(strRoot, "a", "f.txt"), objFs.m_strGetFullPath("a" & IO.Path.DirectorySeparatorChar & "f.txt", objErr))
            ' A directory that doesn't exist can't be made current, and the call returns False.
            Assert.False(objFs.blnSetCurrentDir(IO.Path.Combine(strRoot, "none")))
            Assert.True(objFs.blnSetCurrentDir(strCurrent))
            ' The relative "a\b" with a backslash resolves to the platform path under strRoot. The
            ' check below confirms these calls leave the current directory unchanged.
            Assert.Equal(IO.Path.Combine(strRoot, "a", "b"), objFs.strGetDirBasedOnSpecDir(strRoot, "a\b"))
            Assert.Equal(IO.Path.Combine(strRoot, "a", "f.txt"), objFs.m_strGetDirBasedOnSpecPath(strRoot, IO.Path.Combine("a", "f.txt"), objErr))
            Assert.Equal(strCurrent, objFs.strGetCurrentDir())

            ' On this file system the drive name of any path is the root "/".
            Assert.Equal("/", objFs.strGetDriveName(strRoot))
            Assert.True(objFs.blnDriveExists(strRoot))
            Assert.Contains("/", objFs.strGetFixedDriveNames())
            Assert.Equal(0, objErr.m_getMsgCnt())
        Finally
            objFs.blnSetCurrentDir(strCurrent)
            IO.Directory.Delete(strRoot, True)
        End Try
    End Sub

End Class
