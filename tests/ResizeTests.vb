''' <summary>
''' Windows follow their size: clsFormResize_Std rescales every control and font from the
''' laid-out baseline.
''' </summary>
Public Class ResizeTests
    Inherits ProgramTest

    ''' <summary>
    ''' The walk is depth-first: each child is added before its own descendants, so controls inside
    ''' panels are included too.
    ''' </summary>
    Private Shared Function AllControls(ByVal objParent As Control) As List(Of Control)
        Dim objList As New List(Of Control)
        For Each objChild As Control In objParent.Controls
            objList.Add(objChild)
            objList.AddRange(AllControls(objChild))
        Next
        Return objList
    End Function

    ''' <summary>
    ''' Each control's bounds are expected to equal its baseline rectangle times the width and
    ''' height ratios, rounded by CInt, and each font its baseline size times the smaller ratio. For
    ''' example, a control 100 wide becomes 150 at ratio 1.5, and at ratios 0.8 and 0.5 its font
    ''' scales by 0.5.
    ''' </summary>
    Private Shared Sub AssertScaled(ByVal objForm As Form, ByVal objBase As Dictionary(Of Control, Rectangle), ByVal objFonts As Dictionary(Of Control, Single), ByVal dblRateW As Double, ByVal dblRateH As Double)
        For Each objPair In objBase
            Dim objExpected As New Rectangle(CInt(objPair.Value.Left * dblRateW), CInt(objPair.Value.Top * dblRateH),
                                             CInt(objPair.Value.Width * dblRateW), CInt(objPair.Value.Height * dblRateH))
            ' A single-line text box takes its height from its font, an auto-sized label its size.
            If TypeOf objPair.Key Is TextBox Then
                If Not CType(objPair.Key, TextBox).Multiline Then objExpected.Height = objPair.Key.Height
            ElseIf objPair.Key.AutoSize Then
                objExpected.Size = objPair.Key.Size
            End If
            Assert.True(objExpected = objPair.Key.Bounds, objPair.Key.Name & ": " & objExpected.ToString() & " <> " & objPair.Key.Bounds.ToString())
            Assert.Equal(CSng(objFonts(objPair.Key) * Math.Min(dblRateW, dblRateH)), objPair.Key.Font.Size, 2)
        Next
    End Sub

    Private Shared Sub CheckResizing(ByVal objForm As Form)
        ' Every step is checked against this one baseline rather than the previous size, so
        ' scaling that compounded from the last resize would fail.
        Dim objBase As Dictionary(Of Control, Rectangle) = AllControls(objForm).ToDictionary(Function(c) c, Function(c) c.Bounds)
        Dim objFonts As Dictionary(Of Control, Single) = objBase.Keys.ToDictionary(Function(c) c, Function(c) c.Font.Size)
        Dim objInitial As Size = objForm.ClientSize

        objForm.ClientSize = New Size(CInt(objInitial.Width * 1.5), CInt(objInitial.Height * 1.5))
        ' The ratios come from the client size actually reached after setting it, which can differ
        ' from the requested 1.5.
        AssertScaled(objForm, objBase, objFonts, objForm.ClientSize.Width / objInitial.Width, objForm.ClientSize.Height / objInitial.Height)

        ' The unequal ratios of 0.8 wide and 0.5 high make the fonts follow the smaller one.
        objForm.ClientSize = New Size(CInt(objInitial.Width * 0.8), CInt(objInitial.Height * 0.5))
        AssertScaled(objForm, objBase, objFonts, objForm.ClientSize.Width / objInitial.Width, objForm.ClientSize.Height / objInitial.Height)

        objForm.ClientSize = objInitial
        ' Returning to the initial size must restore the baseline exactly, with nothing left over
        ' from the two earlier resizes.
        AssertScaled(objForm, objBase, objFonts, 1, 1)
    End Sub

    <Fact>
    Public Sub MainWindowScalesItsControlsAndFonts()
        CheckResizing(ShowForm(Of frmMain)())
    End Sub

    <Fact>
    Public Sub SettingsScreenScalesItsControlsAndFonts()
        CheckResizing(ShowForm(Of frmMastMaint)())
    End Sub

    <Fact>
    Public Sub ZeroClientSizeLeavesTheControlsAlone()
        Dim objForm As frmMain = ShowForm(Of frmMain)()
        Dim objBase As Dictionary(Of Control, Rectangle) = AllControls(objForm).ToDictionary(Function(c) c, Function(c) c.Bounds)

        ' A zero size would give ratios of zero, and the test expects the resize to leave every
        ' control at its bounds.
        objForm.ClientSize = New Size(0, 0)

        Assert.All(objBase, Sub(p) Assert.Equal(p.Value, p.Key.Bounds))
    End Sub

End Class
