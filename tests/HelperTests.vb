''' <summary>
''' The common helper library (L11-L15): clsObjectArray, clsCmnString, clsCmnObject,
''' clsCmnFunction and clsFileSystem, called as the forms and clsAppDataTable call them.
''' </summary>
Public Class HelperTests

    Private Shared Function Arr(ByVal ParamArray objItems As Object()) As clsObjectArray
        Dim objArr As New clsObjectArray(4, 1)
        objArr.add(objItems)
        Return objArr
    End Function

    '---------------------------------------------------------------- L11 clsObjectArray
    <Fact>
    Public Sub L11_ArrayGrowsAndIsReadBack()
        Dim objArr As New clsObjectArray(4, 1)
        objArr.m_subAdd("a")
        objArr.m_subAdd("b", 3)
        objArr.add(New Object() {"c", 5})
        objArr.add(Arr("d"))
        objArr.add("e", 2)

        Assert.Equal(9, objArr.Length())
        Assert.Equal(9, objArr.m_intGetLength())
        Assert.Equal({"a", "b", "b", "b", "c", "5", "d", "e", "e"}, objArr.m_objGetStrArray())
        Assert.Equal("c", objArr.m_objGet(4))
        Assert.Null(objArr.getAt(9))
        objArr.setAt(0, "z")
        Assert.Equal("z", objArr.getStringAt(0))
        Assert.Equal(5, objArr.getIntegerAt(5))
        Assert.Equal(3, objArr.m_intGetAppearCount("b"))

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
    Public Sub L11_ItemsAreFoundRemovedAndReplaced()
        Dim objArr As clsObjectArray = Arr("apple", "banana", "cherry", "banana", "date", "fig")

        Assert.Equal(1, objArr.intFind("banana"))
        Assert.Equal(-1, objArr.intFind("kiwi"))
        Assert.Equal(2, objArr.intFindSubstring("ch"))
        Assert.True(objArr.blnFind("date"))
        Assert.False(objArr.blnFind("kiwi"))
        objArr.remove("banana")
        Assert.Equal({"apple", "cherry", "banana", "date", "fig"}, objArr.getStrArray())
        objArr.removeString("fig")
        objArr.removeBySubstring("che")
        Assert.Equal({"apple", "banana", "date"}, objArr.getStrArray())
        objArr.replace("banana", "berry")
        objArr.replace("kiwi", "kiwi", True)
        objArr.replaceBySubstring("da", "dates")
        Assert.Equal({"apple", "berry", "dates", "kiwi"}, objArr.getStrArray())
        objArr.remove(0)
        objArr.remove(-1)
        Assert.Equal({"berry", "dates"}, objArr.getStrArray())
        objArr.add(Arr("x", "y", "z"))
        objArr.remove(1, 3)
        Assert.Equal({"berry", "z"}, objArr.getStrArray())
        objArr.remove(Arr("z", "berry"))
        Assert.Equal(0, objArr.Length())
    End Sub

    <Fact>
    Public Sub L11_ArraysAreSortedTypedAndCompared()
        Dim objArr As clsObjectArray = Arr(5, 3, 9, 1)
        objArr.sort()
        Assert.Equal({1, 3, 5, 9}, objArr.getIntArray())
        Assert.True(objArr.blnBinarySearch(5))
        Assert.False(objArr.blnBinarySearch(4))
        objArr.sort(False)
        Assert.Equal({9, 5, 3, 1}, objArr.getIntArray())

        Assert.Equal({-1, 7}, Arr("x", "7").getIntArray(-1))
        Assert.Equal({True, False, True}, Arr(True, False, "True").getBoolArray())
        Assert.Equal({GetType(Integer), GetType(String)}, Arr(GetType(Integer), "not a type").getDataTypeArray())

        Dim objCopy As clsObjectArray = objArr.copy()
        objCopy.setAt(0, 0)
        Assert.Equal(9, objArr.getAt(0))
        Assert.True(Arr("b", "a").blnSameContents(Arr("a", "b")))
        Assert.False(Arr("b", "a").blnSameContents(Arr("a", "c")))
        Assert.False(Arr("a").blnSameContents(Arr("a", "a")))
        Assert.True(New clsObjectArray().blnSameContents(New clsObjectArray()))
    End Sub

End Class
