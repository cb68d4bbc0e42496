''' <summary>
''' The settings screen and the settings file: frmMastMaint shows and saves
''' clsVCPComm through clsPropertyTable, and the next start reads the file back.
''' </summary>
Public Class SettingsTests
    Inherits ProgramTest

    ''' <summary>
    ''' The form is opened through the main window's link, as a user would, so the program's own
    ''' handler creates it and it is then found among the open forms.
    ''' </summary>
    Private Function OpenSettings() As frmMastMaint
        Dim objMain As frmMain = ShowForm(Of frmMain)()
        ClickLink(Ctl(Of LinkLabel)(objMain, "lnkMastMaint"))
        Return Application.OpenForms.OfType(Of frmMastMaint)().Single()
    End Function

    ''' <summary>
    ''' The arguments alternate between a control name and its value, so they must come in complete
    ''' pairs.
    ''' </summary>
    Private Shared Sub SetText(ByVal objForm As Form, ByVal ParamArray strPairs As String())
        For i As Integer = 0 To strPairs.Length - 1 Step 2
            Ctl(Of TextBox)(objForm, strPairs(i)).Text = strPairs(i + 1)
        Next
    End Sub

    <Fact>
    Public Sub SettingsScreenShowsTheCurrentValues()
        Dim objForm As frmMastMaint = OpenSettings()

        Assert.EndsWith("（動作確認版）", objForm.Text)
        ' These are clsVCPComm's values restored by ProgramTest. The tax rate held as 0.05 shows
        ' as 5, so the form shows rates as percentages.
        Dim objExpected As New Dictionary(Of String, String) From {
            {"txtBodyPrice_Sha_Fr", "500"}, {"txtBodyPrice_Sha_To", "1500"}, {"txtBodyPrice_Pro_Fr", "800"},
            {"txtBodyPrice_Pro_To", "1500"}, {"txtConsuTax_Rate", "5"}, {"txtCommiRate_Pro", "25"},
            {"txtCommiRate_Sha", "15"}, {"txtCommiAdd_Pro", "100"}, {"txtCommiAdd_Sha", "0"},
            {"txtBnkAmoun1_Fr", "0"}, {"txtBnkAmoun1_To", "30419"}, {"txtBnkTrans1", "420"},
            {"txtBnkAmoun2_Fr", "30420"}, {"txtBnkAmoun3_Fr", "30630"}, {"txtBnkAmoun3_To", "2147483647"}}
        For Each objPair In objExpected
            Assert.Equal(objPair.Value, Ctl(Of TextBox)(objForm, objPair.Key).Text)
        Next
        ' The tier lower bounds and the top upper bound are read-only, and the save test shows
        ' each lower bound being derived from the upper bound of the tier below.
        For Each strBox As String In {"txtBnkAmoun1_Fr", "txtBnkAmoun2_Fr", "txtBnkAmoun3_Fr", "txtBnkAmoun3_To"}
            Assert.True(Ctl(Of TextBox)(objForm, strBox).ReadOnly, strBox)
        Next
        Assert.False(Ctl(Of TextBox)(objForm, "txtConsuTax_Rate").ReadOnly)
        Dim objPanel As Control = Ctl(Of TextBox)(objForm, "txtState").Parent
        ' The status panel must lie wholly inside the client area, below its top edge.
        Assert.True(objPanel.Bottom <= objForm.ClientSize.Height AndAlso objPanel.Top > 0)
    End Sub

    <Fact>
    Public Sub SaveWritesTheFileAndTheNextStartReadsItBack()
        Dim objForm As frmMastMaint = OpenSettings()
        ' Tier 1 now ends at 1000 and tier 2 at 2000. The share upper price of 9000 comes back as
        ' 1500 after saving, so that value is not kept.
        SetText(objForm, "txtConsuTax_Rate", "8", "txtCommiAdd_Pro", "50", "txtBodyPrice_Sha_To", "9000",
                "txtBnkAmoun1_To", "1000", "txtBnkAmoun2_To", "2000", "txtBnkTrans2", "500")

        Ctl(Of Button)(objForm, "btnSave").PerformClick()

        Assert.Equal("算定基礎データを保存しました", Ctl(Of TextBox)(objForm, "txtState").Text)
        Assert.True(IO.File.Exists(SettingsFile), "the file lands in the settings folder")
        Assert.Equal({clsVCPComm.m_strXML_FileNm}, IO.Directory.GetFiles(SettingsFolder).Select(Function(f) IO.Path.GetFileName(f)))
        ' Each derived lower bound is one above the tier below: 1000 + 1 = 1001 and 2000 + 1 =
        ' 2001.
        Assert.Equal("1001", Ctl(Of TextBox)(objForm, "txtBnkAmoun2_Fr").Text)
        Assert.Equal("2001", Ctl(Of TextBox)(objForm, "txtBnkAmoun3_Fr").Text)
        Assert.Equal("1500", Ctl(Of TextBox)(objForm, "txtBodyPrice_Sha_To").Text)

        Using objSet As New DataSet
            objSet.ReadXml(SettingsFile)
            Assert.Equal(clsVCPComm.m_strDataSetName, objSet.DataSetName)
            ' There is one row for each single-value table and three rows for the bank transfer
            ' tiers, ranked 1 to 3.
            Assert.Equal({1, 1, 1, 3}, {"BodyPrice", "ConsumptionTax", "VectorCommission", "BankTransfer"}.Select(Function(t) objSet.Tables(t).Rows.Count))
            Assert.Equal({"1", "2", "3"}, objSet.Tables("BankTransfer").Rows.Cast(Of DataRow)().Select(Function(r) r("Rank").ToString()))
        End Using

        ' A fresh start: the defaults come back, then Load reads the file.
        objForm.Dispose()
        ' These are set back to their starting values so that the values checked below can only
        ' come from the file read during frmMain's Load.
        clsVCPComm.m_dblConsuTax_Rate = 0.05
        clsVCPComm.m_intCommAdd_Pro = 100
        clsVCPComm.m_intBnkAmoun2_Fr = 30420
        clsVCPComm.m_intBnkTrans2 = 29999
        Dim objMain As frmMain = ShowForm(Of frmMain)()
        ' The saved 8 reads back as 0.08, and the share upper price is 1500, the value actually
        ' saved, not the 9000 that was typed.
        Assert.Equal(0.08, clsVCPComm.m_dblConsuTax_Rate)
        Assert.Equal(50, clsVCPComm.m_intCommAdd_Pro)
        Assert.Equal(1001, clsVCPComm.m_intBnkAmoun2_Fr)
        Assert.Equal(2000, clsVCPComm.m_intBnkAmoun2_To)
        Assert.Equal(500, clsVCPComm.m_intBnkTrans2)
        Assert.Equal(1500, clsVCPComm.m_intBodyPriceMax_Sha)

        ' Share 1200 taxed at 8%: tax 96; commission 180, its tax 14.4 -> 14; author total
        ' 1200+96-180-14 = 1102, in the middle tier (1001..2000): fee 500.
        Ctl(Of TextBox)(objMain, "txtBodyPrice").Text = "1200"
        Ctl(Of Button)(objMain, "btnCalc").PerformClick()
        Assert.Equal("96", Ctl(Of TextBox)(objMain, "txtBodyTax").Text)
        Assert.Equal("500", Ctl(Of TextBox)(objMain, "txtTransFee_Author").Text)
        ' 602 = 1102 - 500, the author total less the middle tier fee.
        Assert.Equal("602", Ctl(Of TextBox)(objMain, "txtReceive_Author").Text)
    End Sub

    <Fact>
    Public Sub InvalidInputCollectsEveryMessageInOneDialogAndSavesNothing()
        Dim objForm As frmMastMaint = OpenSettings()
        ' Many fields are invalid at once, so each one must still be reported after the first
        ' failure. The two equal upper bounds of 3000 make the middle tier's derived lower bound
        ' 3001, which is above its upper bound.
        SetText(objForm, "txtBodyPrice_Pro_Fr", "", "txtBodyPrice_Sha_Fr", "0", "txtConsuTax_Rate", "abc",
                "txtCommiRate_Pro", "-1", "txtCommiAdd_Sha", "-5", "txtBnkTrans3", "x",
                "txtBnkAmoun1_To", "3000", "txtBnkAmoun2_To", "3000")

        Using objDriver As New DialogDriver(Function(f) f.m_ButtonOK)
            Ctl(Of Button)(objForm, "btnSave").PerformClick()
            Dim strMessage As String = objDriver.Messages.Single()
            For Each strExpected As String In {"プロレジ本体価格（下限（円））には 0 より大きい整数",
                                               "シェアレジ本体価格（下限（円））には 0 より大きい整数",
                                               "消費税率（%）には 0 以上の数値", "プロレジ手数料（手数料率（%））には 0 以上の数値",
                                               "シェアレジ手数料（加算額（円））には 0 以上の整数", "振込み金額（円）　 下段には 0 以上の整数",
                                               "中段 : 下限（円） <= 上限（円）でなければいけません"}
                Assert.Contains(strExpected, strMessage)
            Next
            ' Only the invalid fields are reported, and the untouched professional upper price
            ' produces no message.
            Assert.DoesNotContain("プロレジ本体価格（上限", strMessage)
        End Using
        Assert.Equal("エラーがありました", Ctl(Of TextBox)(objForm, "txtState").Text)
        ' The folder was never created, so nothing at all was written.
        Assert.False(IO.Directory.Exists(SettingsFolder))
        ' The shared tax rate stays at its starting value after the failed save.
        Assert.Equal(0.05, clsVCPComm.m_dblConsuTax_Rate)
    End Sub

    <Fact>
    Public Sub FileWithoutATableShowsTheDialogAndKeepsTheDefaults()
        ' With no file yet, reading returns True and shows no dialog. No DialogDriver is active
        ' here, so a modal dialog would block the test.
        Assert.True(New clsPropertyTable().m_blnReadXML(), "no file: the defaults stand silently")

        clsVCPComm.m_dblConsuTax_Rate = 0.08
        ' A complete file is written first so that a single table can then be removed from a valid
        ' one.
        Assert.True(New clsPropertyTable().m_blnWriteXML())
        Using objSet As New DataSet
            objSet.ReadXml(SettingsFile)
            objSet.Tables.Remove("BankTransfer")
            ' WriteSchema keeps the schema in the file so the remaining tables read back with
            ' their structure.
            objSet.WriteXml(SettingsFile, XmlWriteMode.WriteSchema)
        End Using
        ' This is set back so the check after the failed read shows that the file's 0.08 was not
        ' taken.
        clsVCPComm.m_dblConsuTax_Rate = 0.05

        Using objDriver As New DialogDriver(Function(f) f.m_ButtonOK)
            ' A missing table makes the read return False and report the problem in one dialog,
            ' and the tax rate from the file is not applied.
            Assert.False(New clsPropertyTable().m_blnReadXML())
            Assert.Contains("BankTransferﾃｰﾌﾞﾙがありません", objDriver.Messages.Single())
            Assert.Equal("一部のﾃﾞｰﾀがありません。規定値で処理します。", objDriver.Titles.Single())
        End Using
        Assert.Equal(0.05, clsVCPComm.m_dblConsuTax_Rate)
    End Sub

    <Fact>
    Public Sub LinkBackOpensTheMainWindow()
        Dim objForm As frmMastMaint = ShowForm(Of frmMastMaint)()

        ' The link back shows the main window while the settings form stays visible, so both
        ' remain open.
        ClickLink(Ctl(Of LinkLabel)(objForm, "lnkToMain"))

        Assert.True(Application.OpenForms.OfType(Of frmMain)().Single().Visible)
        Assert.True(objForm.Visible)
    End Sub

End Class
