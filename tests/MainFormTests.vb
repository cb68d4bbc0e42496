''' <summary>
''' The main window's jobs, driven as a user drives frmMain: text boxes, radio buttons
''' and button clicks.
''' </summary>
Public Class MainFormTests
    Inherits ProgramTest

    ''' <summary>
    ''' Box order matches the order of the expected arrays in the calculation tests.
    ''' </summary>
    Private Shared ReadOnly ResultBoxes As String() = {"txtBodyTax", "txtComm_Author", "txtCons_Author", "txtTotal_Author",
        "txtTransFee_Author", "txtReceive_Author", "txtComm_User", "txtTax_User", "txtTotal_User",
        "txtComm_ByAuthor", "txtComm_ByUser", "txtTotal_Vector"}

    Private Shared Function Results(ByVal objForm As frmMain) As String()
        Return ResultBoxes.Select(Function(s) Ctl(Of TextBox)(objForm, s).Text).ToArray()
    End Function

    ''' <summary>
    ''' The mode radio button is checked before its box gets a value. The driver is created before
    ''' the click so any message box raised during the click is answered OK. It is disposed
    ''' afterwards and returned so callers can read the Messages it collected.
    ''' </summary>
    Private Shared Function Calculate(ByVal objForm As frmMain, ByVal strRadio As String, ByVal strBox As String, ByVal strValue As String) As DialogDriver
        Ctl(Of RadioButton)(objForm, strRadio).Checked = True
        Ctl(Of TextBox)(objForm, strBox).Text = strValue
        Dim objDriver As New DialogDriver(Function(f) f.m_ButtonOK)
        Ctl(Of Button)(objForm, "btnCalc").PerformClick()
        objDriver.Dispose()
        Return objDriver
    End Function

    <Fact>
    Public Sub StartShowsEditionLayoutAndCapsMaxima()
        Dim objForm As frmMain = ShowForm(Of frmMain)()

        ' The edition suffix appears both at the end of the caption and in lblEdition.
        Assert.EndsWith("（動作確認版）", objForm.Text)
        Assert.Equal("（動作確認版）", Ctl(Of Label)(objForm, "lblEdition").Text)
        ' The state box shows its default text, with the edition's note, whenever it is cleared.
        Ctl(Of RadioButton)(objForm, "radProRegi").Checked = True
        Assert.Equal("処理指示待ち（本体価格 上限1500円：消費税率・ﾍﾞｸﾀｰ手数料率 変更できます）", Ctl(Of TextBox)(objForm, "txtState").Text)
        ' Panels are listed top to bottom. Each must start at or below the previous one's bottom
        ' and stay within the client width, and the last must end within the client height.
        Dim strPanels As String() = {"pnlBodyPrice_and_Tax", "pnlUserAuthorVector", "pnlRadio_Regi", "pnlRadio_CalcBase", "pnlButton", "pnlState"}
        Dim intBottom As Integer = 0
        For Each strPanel As String In strPanels
            Dim objPanel As Panel = Ctl(Of Panel)(objForm, strPanel)
            Assert.True(objPanel.Top >= intBottom, strPanel & " overlaps the panel above it")
            Assert.True(objPanel.Left >= 0 AndAlso objPanel.Right <= objForm.ClientSize.Width, strPanel & " leaves the client area")
            intBottom = objPanel.Bottom
        Next
        Assert.True(intBottom <= objForm.ClientSize.Height)
        Assert.Equal(1500, clsVCPComm.m_intBodyPriceMax_Sha)
        Assert.Equal(1500, clsVCPComm.m_intBodyPriceMax_Pro)
    End Sub

    <Fact>
    Public Sub BodyPriceFillsEveryBox()
        Dim objForm As frmMain = ShowForm(Of frmMain)()

        ' Share 1200 at 5% tax, 15% commission, fee 420 and buyer fee 100:
        ' tax 60; commission 180, its tax 9; author total 1200+60-180-9 = 1071; payout 1071-420 = 651;
        ' buyer fee 100, its tax 5, buyer total 1365; fees 189 + 105 = 294.
        Calculate(objForm, "radBodyPrice", "txtBodyPrice", "1200")
        ' Fees 294 are the author's 180 + 9 and the buyer's 100 + 5.
        Assert.Equal({"60", "180", "9", "1071", "420", "651", "100", "5", "1365", "189", "105", "294"}, Results(objForm))
        Assert.Equal("計算が終了しました", Ctl(Of TextBox)(objForm, "txtState").Text)

        ' Pro 1000 at 25% plus the add-on 100: tax 50; commission 350, its tax 17.5 -> 18;
        ' author total 1000+50-350-18 = 682; payout 262; no buyer fee; buyer total 1050.
        Ctl(Of RadioButton)(objForm, "radProRegi").Checked = True
        ' The Pro fees total 368 = 350 + 18, all from the author side.
        Calculate(objForm, "radBodyPrice", "txtBodyPrice", "1000")
        Assert.Equal({"50", "350", "18", "682", "420", "262", "0", "0", "1050", "368", "0", "368"}, Results(objForm))
    End Sub

    <Fact>
    Public Sub CommissionReadsTheAddOnSettings()
        ' The add-on settings are changed before the form is shown. The Share commission then
        ' becomes 180 + 20 = 200, and the Pro one 25% of 1000 + 40 = 290.
        clsVCPComm.m_intCommAdd_Pro = 40
        clsVCPComm.m_intCommAdd_Sha = 20
        Dim objForm As frmMain = ShowForm(Of frmMain)()

        Calculate(objForm, "radBodyPrice", "txtBodyPrice", "1200")
        Assert.Equal("200", Ctl(Of TextBox)(objForm, "txtComm_Author").Text)
        Ctl(Of RadioButton)(objForm, "radProRegi").Checked = True
        Calculate(objForm, "radBodyPrice", "txtBodyPrice", "1000")
        Assert.Equal("290", Ctl(Of TextBox)(objForm, "txtComm_Author").Text)
    End Sub

    <Fact>
    Public Sub PayoutGivesBackItsBodyPrice()
        Dim objForm As frmMain = ShowForm(Of frmMain)()

        ' Entering the payout 651 reverses the Share example: the body price 1200 and buyer total
        ' 1365 are filled back in.
        Calculate(objForm, "radReceive_Author", "txtReceive_Author", "651")
        Assert.Equal("1200", Ctl(Of TextBox)(objForm, "txtBodyPrice").Text)
        Assert.Equal("651", Ctl(Of TextBox)(objForm, "txtReceive_Author").Text)
        Assert.Equal("1365", Ctl(Of TextBox)(objForm, "txtTotal_User").Text)
        Assert.Equal("計算が終了しました", Ctl(Of TextBox)(objForm, "txtState").Text)
    End Sub

    <Fact>
    Public Sub BuyerTotalGivesBackItsBodyPrice()
        Dim objForm As frmMain = ShowForm(Of frmMain)()

        ' The buyer total 1365 works back to the same 1200, and from it the payout 651.
        Calculate(objForm, "radReceive_User", "txtTotal_User", "1365")
        Assert.Equal("1200", Ctl(Of TextBox)(objForm, "txtBodyPrice").Text)
        Assert.Equal("1365", Ctl(Of TextBox)(objForm, "txtTotal_User").Text)
        Assert.Equal("651", Ctl(Of TextBox)(objForm, "txtReceive_Author").Text)
    End Sub

    <Theory>
    <InlineData("radBodyPrice", "txtBodyPrice", "abc", "には整数を入力してください")>
    <InlineData("radBodyPrice", "txtBodyPrice", "400", "は 500円以上かつ 1500円以下でなければなりません")>
    <InlineData("radReceive_Author", "txtReceive_Author", "1.5", "には整数を入力してください")>
    <InlineData("radReceive_Author", "txtReceive_Author", "5", "円以下でなければなりません")>
    <InlineData("radReceive_User", "txtTotal_User", "x", "には整数を入力してください")>
    <InlineData("radReceive_User", "txtTotal_User", "9999", "円以下でなければなりません")>
    Public Sub InputErrorsShowTheDialog(ByVal strRadio As String, ByVal strBox As String, ByVal strValue As String, ByVal strMessage As String)
        ' Each case expects exactly one message naming the rule and echoing the input in brackets,
        ' the error text in the state box, and focus back on the rejected box. 400 is rejected
        ' because it is under the 500 minimum.
        Dim objForm As frmMain = ShowForm(Of frmMain)()

        Dim objDriver As DialogDriver = Calculate(objForm, strRadio, strBox, strValue)
        Assert.Single(objDriver.Messages)
        Assert.Contains(strMessage, objDriver.Messages(0))
        Assert.Contains("[" & strValue & "]", objDriver.Messages(0))
        Assert.Equal("エラーがありました", Ctl(Of TextBox)(objForm, "txtState").Text)
        Assert.Same(Ctl(Of TextBox)(objForm, strBox), objForm.ActiveControl)
    End Sub

    <Fact>
    Public Sub OnlyTheChosenModesBoxIsEditable()
        Dim objForm As frmMain = ShowForm(Of frmMain)()
        Dim objModes As New Dictionary(Of String, String) From {
            {"radBodyPrice", "txtBodyPrice"}, {"radReceive_Author", "txtReceive_Author"}, {"radReceive_User", "txtTotal_User"}}

        For Each objMode In objModes
            ' Only the chosen mode's box is editable. The other two mode boxes and the vector
            ' total are read-only.
            Ctl(Of RadioButton)(objForm, objMode.Key).Checked = True
            For Each strBox As String In objModes.Values
                Assert.Equal(strBox <> objMode.Value, Ctl(Of TextBox)(objForm, strBox).ReadOnly)
            Next
            Assert.True(Ctl(Of TextBox)(objForm, "txtTotal_Vector").ReadOnly)
        Next
    End Sub

    <Fact>
    Public Sub CloseAsksAndCancelKeepsTheWindow()
        Dim objForm As frmMain = ShowForm(Of frmMain)()

        ' Cancel is answered to the confirmation both from the button and from Close(), giving two
        ' messages, and the window stays open.
        Using objDriver As New DialogDriver(Function(f) f.m_ButtonCANCEL)
            Ctl(Of Button)(objForm, "btnClose").PerformClick()
            objForm.Close()
            Assert.Equal(2, objDriver.Messages.Count)
            Assert.All(objDriver.Messages, Sub(s) Assert.Contains("Do you want to close this form ?", s))
        End Using
        Assert.False(objForm.IsDisposed)
        Assert.True(objForm.Visible)

        ' Answering OK to the button's confirmation disposes the form. Close() answered OK leaves
        ' it hidden.
        Using New DialogDriver(Function(f) f.m_ButtonOK)
            Ctl(Of Button)(objForm, "btnClose").PerformClick()
        End Using
        Assert.True(objForm.IsDisposed)

        objForm = ShowForm(Of frmMain)()
        Using New DialogDriver(Function(f) f.m_ButtonOK)
            objForm.Close()
        End Using
        Assert.False(objForm.Visible)
    End Sub

    <Fact>
    Public Sub ClickedButtonIsColouredAndOthersRestored()
        Dim objForm As frmMain = ShowForm(Of frmMain)()
        Dim btnCalc As Button = Ctl(Of Button)(objForm, "btnCalc")
        Dim btnClose As Button = Ctl(Of Button)(objForm, "btnClose")
        ' The default back colour is captured before any button is clicked.
        Dim objDefault As Color = btnClose.BackColor

        Calculate(objForm, "radBodyPrice", "txtBodyPrice", "1200")
        ' The clicked button turns to yellow text on black.
        Assert.Equal(Color.FromArgb(255, 255, 0).ToArgb(), btnCalc.ForeColor.ToArgb())
        Assert.Equal(Color.FromArgb(0, 0, 0).ToArgb(), btnCalc.BackColor.ToArgb())

        Using New DialogDriver(Function(f) f.m_ButtonCANCEL)
            ' Clicking Close, even when cancelled, colours it black and gives btnCalc its default
            ' back colour again.
            btnClose.PerformClick()
        End Using
        Assert.Equal(Color.FromArgb(0, 0, 0).ToArgb(), btnClose.BackColor.ToArgb())
        Assert.Equal(objDefault, btnCalc.BackColor)
    End Sub

    <Fact>
    Public Sub MoneyArithmeticRoundsAsTheCalculationsExpect()
        ' m_dblRound45 rounds halves away from zero: 17.5 becomes 18 and -2.345 becomes -2.35.
        ' m_dblRound56 leaves 2.345 at 2.34.
        Assert.Equal(18.0, New clsAppDouble(17.5).m_dblRound45(0))
        Assert.Equal(17.0, New clsAppDouble(17.49).m_dblRound45(0))
        Assert.Equal(-2.35, New clsAppDouble(-2.345).m_dblRound45(2))
        Assert.Equal(2.34, New clsAppDouble(2.345).m_dblRound56(2))
        ' m_dblRoundUpper raises any remainder at the given digit (2.341 becomes 2.35, 651.2
        ' becomes 652) and leaves 651.0 alone. m_dblRoundLower moves -2.349 toward zero to -2.34.
        Assert.Equal(2.35, New clsAppDouble(2.341).m_dblRoundUpper(2))
        Assert.Equal(652.0, New clsAppDouble(651.2).m_dblRoundUpper(0))
        Assert.Equal(651.0, New clsAppDouble(651.0).m_dblRoundUpper(0))
        Assert.Equal(-2.34, New clsAppDouble(-2.349).m_dblRoundLower(2))

        ' 1200 at 15% is 180; plus its 5% tax 9; the operators mix clsAppDouble, Double and Integer.
        Dim objPrice As New clsAppDouble(1200)
        ' 1200 × 0.15 = 180, already whole. 5% of 180 is 9, so the total is 1200 + 60 - 180 - 9 =
        ' 1071.
        Dim objComm As clsAppDouble = (objPrice * 0.15).m_objRound45(0)
        Dim objTotal As clsAppDouble = objPrice + 60 - objComm - (objComm * 0.05).m_objRound45(0)
        Assert.Equal(1071.0, objTotal.m_dblGetRealValue())
        ' The comparison operators accept clsAppDouble with Integer or Double on either side.
        Assert.True(objTotal = 1071)
        Assert.True(objTotal > 1070.5 AndAlso 1072 > objTotal AndAlso objTotal <= objTotal + 0)
        Assert.True(objTotal <> objComm AndAlso objComm < objTotal AndAlso objTotal >= 1071.0)
        ' Division works both ways round: 1071 / 2 = 535.5 and 2142 / 1071 = 2.
        Assert.Equal(535.5, (objTotal / 2).m_dblGetRealValue())
        Assert.Equal(2.0, (2142 / objTotal).m_dblGetRealValue())
    End Sub

End Class
