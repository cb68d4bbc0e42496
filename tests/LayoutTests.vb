''' <summary>
''' The grid layout (clsDynamicDesign) and the control and form helpers (clsCmnControl).
''' </summary>
Public Class LayoutTests
    Inherits ProgramTest

    <Fact>
    Public Sub GridPlacesControlsInTheirCells()
        Dim objPanel As New Panel With {.Size = New Size(420, 220)}
        Dim btnA As New Button, btnB As New Button, btnC As New Button, btnD As New Button
        ' The area inside the margins is 400 x 200: cells of 100 x 100.
        Using objDesign As New clsDynamicDesign(objPanel, 10, 10, 10, 10)
            ' Two rows by four columns: the first argument is the row count and the second the
            ' column count.
            objDesign.m_createImgGrid(2, 4)
            ' m_putControl takes row, column, control, alignment, and width and height as
            ' fractions of the cell. btnA is half a 100-pixel cell, 50 by 50, at the top-left
            ' margin point (10, 10).
            objDesign.m_putControl(1, 1, btnA, ContentAlignment.TopLeft, 0.5, 0.5)
            ' Cell (1, 2) spans x 110 to 210 and y 10 to 110. A 50 by 50 control aligned
            ' bottom-right starts at (160, 60).
            objDesign.m_putControl(1, 2, btnB, ContentAlignment.BottomRight, 0.5, 0.5)
            ' The extra arguments 2 and 1 widen the area to two columns and one row. Width 1.0
            ' over 200 pixels gives 200, height 0.5 gives 50, and centring it in rows 110 to 210
            ' puts its top at 135.
            objDesign.m_putControl(2, 1, btnC, ContentAlignment.MiddleCenter, 1, 0.5, 2, 1)
            ' Column 4 starts at 10 + 300 = 310 and row 2 at 110. Half width and full height give
            ' 50 by 100, middle-left. The last argument sets the font size to 12.
            objDesign.m_putControl(2, 4, btnD, ContentAlignment.MiddleLeft, 0.5, 1, 1, 1, 12)
            ' Controls are placed before m_alignControl runs, and the asserted bounds are read
            ' after the design is disposed, so disposal leaves them in place.
            objDesign.m_alignControl()
        End Using

        Assert.Same(objPanel, btnA.Parent)
        Assert.Equal(New Rectangle(10, 10, 50, 50), btnA.Bounds)
        Assert.Equal(New Rectangle(160, 60, 50, 50), btnB.Bounds)
        Assert.Equal(New Rectangle(10, 135, 200, 50), btnC.Bounds)
        Assert.Equal(New Rectangle(310, 110, 50, 100), btnD.Bounds)
        Assert.Equal(12.0F, btnD.Font.Size)
    End Sub

    <Fact>
    Public Sub GridLeavesSpaceBetweenCellsAndCentresForms()
        Dim objPanel As New Panel With {.Size = New Size(420, 220)}
        Dim btnA As New Button, btnB As New Button
        Using objDesign As New clsDynamicDesign(objPanel, 0, 0, 0, 0)
            ' The third and fourth arguments are the row gap and the column gap.
            objDesign.m_createImgGrid(2, 2, 20, 10)
            ' With no size arguments the control fills its cell: x = 205 + 10 = 215 and y = 100 +
            ' 20 = 120.
            objDesign.m_putControl(2, 2, btnB)
            objDesign.m_alignControl()
        End Using
        ' Columns (420 - 10) / 2 = 205 wide, rows (220 - 20) / 2 = 100 high.
        Assert.Equal(New Rectangle(215, 120, 205, 100), btnB.Bounds)

        Dim objForm As New Form With {.Size = New Size(300, 200)}
        Using objDesign As New clsDynamicDesign(objForm, 0, 0, 0, 0)
            ' The expected point uses only the working area's size: half of it minus half the 300
            ' by 200 form.
            objDesign.m_alignFormCenter()
        End Using
        Dim objArea As Size = Screen.PrimaryScreen.WorkingArea.Size
        Assert.Equal(New Point(CInt(objArea.Width / 2 - 150), CInt(objArea.Height / 2 - 100)), objForm.Location)
        objForm.Dispose()
    End Sub

    <Fact>
    Public Sub StateBoxKeepsADefaultText()
        Dim txtState As New TextBox With {.Text = "idle"}
        ' The text present when clsCmnControl is constructed becomes the default text.
        Dim objState As New clsCmnControl(txtState)

        ' Setting the current text changes only what is shown. After m_subSetDefaultText, clearing
        ' shows the new default.
        objState.m_subSetCurrentText("busy")
        Assert.Equal("busy", txtState.Text)
        Assert.Equal("idle", objState.m_strGetDefaultText())
        objState.m_subSetDefaultText("idle (edition)")
        objState.m_subClearText()
        Assert.Equal("idle (edition)", txtState.Text)
    End Sub

    <Fact>
    Public Sub FormsAreSizedCentredAndCounted()
        Dim objForm As frmMastMaint = ShowForm(Of frmMastMaint)()
        Dim objSize As Size = objForm.Size

        ' A factor of 0 leaves the size alone. With 0.5 and 0.8 the width and height are scaled
        ' separately and truncated with Int.
        clsCmnControl.changeFormSize(objForm, 0)
        Assert.Equal(objSize, objForm.Size)
        clsCmnControl.changeFormSize(objForm, 0.5, 0.8)
        Assert.Equal(New Size(Int(objSize.Width * 0.5), Int(objSize.Height * 0.8)), objForm.Size)
        clsCmnControl.alignFormCenter(objForm)
        Dim objArea As Size = Screen.PrimaryScreen.WorkingArea.Size
        Assert.Equal(New Point(CInt(objArea.Width / 2 - objForm.Width / 2), CInt(objArea.Height / 2 - objForm.Height / 2)), objForm.Location)

        ' Form names are matched with case, so the lower-case name counts 0. objIsAliveForm
        ' returns the open instance, or Nothing when no such form is open.
        Assert.Equal(1, clsCmnControl.intAliveFormCount("frmMastMaint"))
        Assert.Same(objForm, clsCmnControl.objIsAliveForm("frmMastMaint"))
        Assert.Equal(0, clsCmnControl.intAliveFormCount("frmmastmaint"))
        Assert.Null(clsCmnControl.objIsAliveForm("frmMain"))
        Assert.False(clsCmnControl.blnActiveWindow("frmMain"))
    End Sub

    <Fact>
    Public Sub ControlsAreAlignedToEachOther()
        Dim objBase As New Button With {.Bounds = New Rectangle(100, 10, 50, 30)}
        Dim objOther As New Button With {.Bounds = New Rectangle(0, 0, 20, 10)}

        ' setRight puts the right edge at 90, so the 20-wide button's left becomes 70.
        clsCmnControl.setRight(objOther, 90)
        Assert.Equal(70, objOther.Left)
        ' The left is base right 150 + gap 5 = 155 and the top matches the base's top. True also
        ' copies the base's height, 30.
        clsCmnControl.alignTopRightward(objBase, objOther, 5, True)
        Assert.Equal(New Rectangle(155, 10, 20, 30), objOther.Bounds)
        ' The top is base bottom 40 + 4 = 44, and centring 20 pixels under 50 gives 100 + 15 =
        ' 115.
        clsCmnControl.alignVCenterDownward(objBase, objOther, 4)
        Assert.Equal(New Point(115, 44), objOther.Location)
        ' The left is 100 - 6 - 20 = 74. Both controls are 30 high, so the top equals the base's
        ' top, 10.
        clsCmnControl.alignHCenterLeftward(objBase, objOther, 6)
        Assert.Equal(New Point(74, 10), objOther.Location)
        ' Widening the right edge to 150 from a left of 74 gives a width of 76.
        clsCmnControl.wideToRight(objOther, 150)
        Assert.Equal(76, objOther.Width)
        Assert.Equal(150, clsCmnControl.getRight(objBase))
        objOther.Height = 20
        ' Placing a 20-high control 5 pixels above a top of 10 gives -15. A negative position is
        ' kept as is.
        clsCmnControl.subAlignCtlLeftUpward(objBase, objOther, 5)
        Assert.Equal(New Point(100, -15), objOther.Location)

        Dim btnMove As New Button With {.Size = New Size(75, 23)}
        clsCmnControl.moveCtlToRightBottom(New Panel With {.Size = New Size(300, 200)}, btnMove, 10, 20)
        ' x = 300 - 75 - 10 = 215 and y = 200 - 23 - 20 = 157, so the third argument is the right
        ' margin and the fourth the bottom margin.
        Assert.Equal(New Point(215, 157), btnMove.Location)

        Dim objCaption As Object = New TextBox
        ' The text and a size-12 font are applied, and with -1 as the last argument the font comes
        ' out bold.
        clsCmnControl.subSetCtlCaption(objCaption, "abc", "Arial", 12, -1)
        Dim txtCaption As TextBox = CType(objCaption, TextBox)
        Assert.Equal({"abc", "12", "True"}, {txtCaption.Text, txtCaption.Font.Size.ToString(), txtCaption.Font.Bold.ToString()})
    End Sub

    <Fact>
    Public Sub ListAndComboHelpersReadAndSetTheSelection()
        Dim objForm As New Form
        Dim objList As New ListBox With {.SelectionMode = SelectionMode.MultiSimple}
        Dim objChecked As New CheckedListBox
        Dim objCombo As New ComboBox
        objForm.Controls.AddRange({objList, objChecked, objCombo})

        clsCmnControl.subListAddGl(objList, "a", False)
        clsCmnControl.subListAddGl(objList, "b", False)
        ' With False a value already in the list isn't added again. With True a duplicate "a" is
        ' added, and removing "a" then drops only the first one.
        clsCmnControl.subListAddGl(objList, "a", False)
        Assert.Equal({"a", "b"}, objList.Items.Cast(Of String)())
        clsCmnControl.subListAddGl(objList, "a", True)
        clsCmnControl.subListRemoveGl(objList, "a")
        Assert.Equal({"b", "a"}, objList.Items.Cast(Of String)())
        Assert.True(clsCmnControl.blnListIsExistGl(objList, "b"))
        Assert.False(clsCmnControl.blnListIsExistGl(objList, "c"))

        objList.SetSelected(1, True)
        Dim lngIdx As Long() = Nothing
        Dim strValues As String() = Nothing
        ' The selected count is returned and the selected indexes come back through lngIdx.
        Assert.Equal(1L, clsCmnControl.lngListGetSelIndexGl(objList, lngIdx))
        Assert.Equal({1L}, lngIdx)
        clsCmnControl.subListAllSelectGl(objList)
        Assert.Equal(2L, clsCmnControl.lngListGetSelectedGl(objList, strValues))
        Assert.Equal({"b", "a"}, strValues)
        clsCmnControl.subListClearSelectGl(objList)
        Assert.Equal(0L, clsCmnControl.lngListGetSelCountGl(objList))

        objChecked.Items.AddRange({"x", "y", "z"})
        ' The same select-all, clear and count helpers also accept a CheckedListBox.
        clsCmnControl.subListAllSelectGl(objChecked)
        Assert.Equal(3L, clsCmnControl.lngListGetSelCountGl(objChecked))
        clsCmnControl.subListClearSelectGl(objChecked)
        Assert.Equal(0L, clsCmnControl.lngListGetSelCountGl(objChecked))

        objCombo.Items.AddRange({"red", "green"})
        ' Selecting by text returns the matching index, or -1 when no item matches.
        Assert.Equal(1, clsCmnControl.intCMSelectTextCmbBox(objCombo, "green"))
        Dim strText As String = ""
        Assert.Equal(1, clsCmnControl.intCMGetSelectedTextCmbBox(objCombo, strText))
        Assert.Equal("green", strText)
        Assert.Equal(-1, clsCmnControl.intCMSelectTextCmbBox(objCombo, "blue"))
        objForm.Dispose()
    End Sub

End Class
