<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMastMaint
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlTitle = New System.Windows.Forms.Panel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.pnlButton = New System.Windows.Forms.Panel
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.lnkToMain = New System.Windows.Forms.LinkLabel
        Me.pnlBodyPrice = New System.Windows.Forms.Panel
        Me.grpBodyPrice = New System.Windows.Forms.GroupBox
        Me.lblBodyPrice_Max = New System.Windows.Forms.Label
        Me.lblBodyPrice_Min = New System.Windows.Forms.Label
        Me.txtBodyPrice_Sha_Fr = New System.Windows.Forms.TextBox
        Me.txtBodyPrice_Sha_To = New System.Windows.Forms.TextBox
        Me.lblBodyPrice_Sha = New System.Windows.Forms.Label
        Me.txtBodyPrice_Pro_Fr = New System.Windows.Forms.TextBox
        Me.txtBodyPrice_Pro_To = New System.Windows.Forms.TextBox
        Me.lblBodyPrice_Pro = New System.Windows.Forms.Label
        Me.pnlConsuTax = New System.Windows.Forms.Panel
        Me.grpConsuTax_Rate = New System.Windows.Forms.GroupBox
        Me.txtConsuTax_Rate = New System.Windows.Forms.TextBox
        Me.lblConsuTax_Rate = New System.Windows.Forms.Label
        Me.pnlVectorCommission = New System.Windows.Forms.Panel
        Me.grpVectorCommission = New System.Windows.Forms.GroupBox
        Me.txtCommiAdd_Sha = New System.Windows.Forms.TextBox
        Me.txtCommiAdd_Pro = New System.Windows.Forms.TextBox
        Me.lblCommiAdd = New System.Windows.Forms.Label
        Me.txtCommiRate_Sha = New System.Windows.Forms.TextBox
        Me.lblCommiSha = New System.Windows.Forms.Label
        Me.lblCommiRate = New System.Windows.Forms.Label
        Me.txtCommiRate_Pro = New System.Windows.Forms.TextBox
        Me.lblCommiPro = New System.Windows.Forms.Label
        Me.pnlBnkProperty = New System.Windows.Forms.Panel
        Me.grpBnkProperty = New System.Windows.Forms.GroupBox
        Me.lblBnkAmoun_Max = New System.Windows.Forms.Label
        Me.lblBnkAmoun_Min = New System.Windows.Forms.Label
        Me.txtBnkAmoun3_Fr = New System.Windows.Forms.TextBox
        Me.txtBnkTrans3 = New System.Windows.Forms.TextBox
        Me.lblBnkTrans3_Pref = New System.Windows.Forms.Label
        Me.txtBnkAmoun3_To = New System.Windows.Forms.TextBox
        Me.txtBnkAmoun2_Fr = New System.Windows.Forms.TextBox
        Me.txtBnkTrans2 = New System.Windows.Forms.TextBox
        Me.lblBnkTrans2_Pref = New System.Windows.Forms.Label
        Me.txtBnkAmoun2_To = New System.Windows.Forms.TextBox
        Me.txtBnkAmoun1_Fr = New System.Windows.Forms.TextBox
        Me.txtBnkTrans1 = New System.Windows.Forms.TextBox
        Me.lblBnkTrans1_Pref = New System.Windows.Forms.Label
        Me.txtBnkAmoun1_To = New System.Windows.Forms.TextBox
        Me.lblBnkTrans = New System.Windows.Forms.Label
        Me.lblBnkAmoun = New System.Windows.Forms.Label
        Me.pnlState = New System.Windows.Forms.Panel
        Me.txtState = New System.Windows.Forms.TextBox
        Me.lblStateTitle = New System.Windows.Forms.Label
        Me.pnlTitle.SuspendLayout()
        Me.pnlButton.SuspendLayout()
        Me.pnlBodyPrice.SuspendLayout()
        Me.grpBodyPrice.SuspendLayout()
        Me.pnlConsuTax.SuspendLayout()
        Me.grpConsuTax_Rate.SuspendLayout()
        Me.pnlVectorCommission.SuspendLayout()
        Me.grpVectorCommission.SuspendLayout()
        Me.pnlBnkProperty.SuspendLayout()
        Me.grpBnkProperty.SuspendLayout()
        Me.pnlState.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTitle
        '
        Me.pnlTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Location = New System.Drawing.Point(65, 27)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(402, 35)
        Me.pnlTitle.TabIndex = 41
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Green
        Me.lblTitle.Location = New System.Drawing.Point(70, 7)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(258, 16)
        Me.lblTitle.TabIndex = 25
        Me.lblTitle.Text = "算定基礎プロパティ確認／変更画面"
        '
        'pnlButton
        '
        Me.pnlButton.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlButton.Controls.Add(Me.btnSave)
        Me.pnlButton.Controls.Add(Me.btnClose)
        Me.pnlButton.Controls.Add(Me.lnkToMain)
        Me.pnlButton.Location = New System.Drawing.Point(56, 720)
        Me.pnlButton.Name = "pnlButton"
        Me.pnlButton.Size = New System.Drawing.Size(484, 56)
        Me.pnlButton.TabIndex = 48
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(218, 14)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(123, 24)
        Me.btnSave.TabIndex = 18
        Me.btnSave.Text = "XMLﾌｧｲﾙへ保存"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(347, 16)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 24)
        Me.btnClose.TabIndex = 20
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lnkToMain
        '
        Me.lnkToMain.AutoSize = True
        Me.lnkToMain.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lnkToMain.Location = New System.Drawing.Point(21, 21)
        Me.lnkToMain.Name = "lnkToMain"
        Me.lnkToMain.Size = New System.Drawing.Size(196, 14)
        Me.lnkToMain.TabIndex = 19
        Me.lnkToMain.TabStop = True
        Me.lnkToMain.Text = "ｼｪｱﾚｼﾞ・ﾌﾟﾛﾚｼﾞ価格ｼﾐｭﾚｰｼｮﾝへ"
        '
        'pnlBodyPrice
        '
        Me.pnlBodyPrice.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlBodyPrice.Controls.Add(Me.grpBodyPrice)
        Me.pnlBodyPrice.Location = New System.Drawing.Point(33, 73)
        Me.pnlBodyPrice.Name = "pnlBodyPrice"
        Me.pnlBodyPrice.Size = New System.Drawing.Size(518, 119)
        Me.pnlBodyPrice.TabIndex = 49
        '
        'grpBodyPrice
        '
        Me.grpBodyPrice.Controls.Add(Me.lblBodyPrice_Max)
        Me.grpBodyPrice.Controls.Add(Me.lblBodyPrice_Min)
        Me.grpBodyPrice.Controls.Add(Me.txtBodyPrice_Sha_Fr)
        Me.grpBodyPrice.Controls.Add(Me.txtBodyPrice_Sha_To)
        Me.grpBodyPrice.Controls.Add(Me.lblBodyPrice_Sha)
        Me.grpBodyPrice.Controls.Add(Me.txtBodyPrice_Pro_Fr)
        Me.grpBodyPrice.Controls.Add(Me.txtBodyPrice_Pro_To)
        Me.grpBodyPrice.Controls.Add(Me.lblBodyPrice_Pro)
        Me.grpBodyPrice.Location = New System.Drawing.Point(62, 13)
        Me.grpBodyPrice.Name = "grpBodyPrice"
        Me.grpBodyPrice.Size = New System.Drawing.Size(391, 88)
        Me.grpBodyPrice.TabIndex = 43
        Me.grpBodyPrice.TabStop = False
        Me.grpBodyPrice.Text = "本体価格の制限"
        '
        'lblBodyPrice_Max
        '
        Me.lblBodyPrice_Max.AutoSize = True
        Me.lblBodyPrice_Max.Location = New System.Drawing.Point(207, 14)
        Me.lblBodyPrice_Max.Name = "lblBodyPrice_Max"
        Me.lblBodyPrice_Max.Size = New System.Drawing.Size(53, 12)
        Me.lblBodyPrice_Max.TabIndex = 39
        Me.lblBodyPrice_Max.Text = "上限（円）"
        '
        'lblBodyPrice_Min
        '
        Me.lblBodyPrice_Min.AutoSize = True
        Me.lblBodyPrice_Min.Location = New System.Drawing.Point(123, 15)
        Me.lblBodyPrice_Min.Name = "lblBodyPrice_Min"
        Me.lblBodyPrice_Min.Size = New System.Drawing.Size(53, 12)
        Me.lblBodyPrice_Min.TabIndex = 38
        Me.lblBodyPrice_Min.Text = "下限（円）"
        '
        'txtBodyPrice_Sha_Fr
        '
        Me.txtBodyPrice_Sha_Fr.Location = New System.Drawing.Point(146, 65)
        Me.txtBodyPrice_Sha_Fr.Name = "txtBodyPrice_Sha_Fr"
        Me.txtBodyPrice_Sha_Fr.Size = New System.Drawing.Size(66, 19)
        Me.txtBodyPrice_Sha_Fr.TabIndex = 2
        Me.txtBodyPrice_Sha_Fr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBodyPrice_Sha_To
        '
        Me.txtBodyPrice_Sha_To.Location = New System.Drawing.Point(260, 65)
        Me.txtBodyPrice_Sha_To.Name = "txtBodyPrice_Sha_To"
        Me.txtBodyPrice_Sha_To.Size = New System.Drawing.Size(66, 19)
        Me.txtBodyPrice_Sha_To.TabIndex = 3
        Me.txtBodyPrice_Sha_To.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBodyPrice_Sha
        '
        Me.lblBodyPrice_Sha.AutoSize = True
        Me.lblBodyPrice_Sha.Location = New System.Drawing.Point(40, 71)
        Me.lblBodyPrice_Sha.Name = "lblBodyPrice_Sha"
        Me.lblBodyPrice_Sha.Size = New System.Drawing.Size(98, 12)
        Me.lblBodyPrice_Sha.TabIndex = 34
        Me.lblBodyPrice_Sha.Text = "シェアレジ本体価格"
        '
        'txtBodyPrice_Pro_Fr
        '
        Me.txtBodyPrice_Pro_Fr.Location = New System.Drawing.Point(133, 40)
        Me.txtBodyPrice_Pro_Fr.Name = "txtBodyPrice_Pro_Fr"
        Me.txtBodyPrice_Pro_Fr.Size = New System.Drawing.Size(66, 19)
        Me.txtBodyPrice_Pro_Fr.TabIndex = 0
        Me.txtBodyPrice_Pro_Fr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBodyPrice_Pro_To
        '
        Me.txtBodyPrice_Pro_To.Location = New System.Drawing.Point(247, 40)
        Me.txtBodyPrice_Pro_To.Name = "txtBodyPrice_Pro_To"
        Me.txtBodyPrice_Pro_To.Size = New System.Drawing.Size(66, 19)
        Me.txtBodyPrice_Pro_To.TabIndex = 1
        Me.txtBodyPrice_Pro_To.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBodyPrice_Pro
        '
        Me.lblBodyPrice_Pro.AutoSize = True
        Me.lblBodyPrice_Pro.Location = New System.Drawing.Point(27, 46)
        Me.lblBodyPrice_Pro.Name = "lblBodyPrice_Pro"
        Me.lblBodyPrice_Pro.Size = New System.Drawing.Size(90, 12)
        Me.lblBodyPrice_Pro.TabIndex = 4
        Me.lblBodyPrice_Pro.Text = "プロレジ本体価格"
        '
        'pnlConsuTax
        '
        Me.pnlConsuTax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlConsuTax.Controls.Add(Me.grpConsuTax_Rate)
        Me.pnlConsuTax.Location = New System.Drawing.Point(33, 207)
        Me.pnlConsuTax.Name = "pnlConsuTax"
        Me.pnlConsuTax.Size = New System.Drawing.Size(492, 84)
        Me.pnlConsuTax.TabIndex = 50
        '
        'grpConsuTax_Rate
        '
        Me.grpConsuTax_Rate.Controls.Add(Me.txtConsuTax_Rate)
        Me.grpConsuTax_Rate.Controls.Add(Me.lblConsuTax_Rate)
        Me.grpConsuTax_Rate.Location = New System.Drawing.Point(10, 12)
        Me.grpConsuTax_Rate.Name = "grpConsuTax_Rate"
        Me.grpConsuTax_Rate.Size = New System.Drawing.Size(443, 65)
        Me.grpConsuTax_Rate.TabIndex = 44
        Me.grpConsuTax_Rate.TabStop = False
        Me.grpConsuTax_Rate.Text = "消費税"
        '
        'txtConsuTax_Rate
        '
        Me.txtConsuTax_Rate.Location = New System.Drawing.Point(234, 23)
        Me.txtConsuTax_Rate.Name = "txtConsuTax_Rate"
        Me.txtConsuTax_Rate.Size = New System.Drawing.Size(66, 19)
        Me.txtConsuTax_Rate.TabIndex = 8
        Me.txtConsuTax_Rate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblConsuTax_Rate
        '
        Me.lblConsuTax_Rate.AutoSize = True
        Me.lblConsuTax_Rate.Location = New System.Drawing.Point(142, 28)
        Me.lblConsuTax_Rate.Name = "lblConsuTax_Rate"
        Me.lblConsuTax_Rate.Size = New System.Drawing.Size(71, 12)
        Me.lblConsuTax_Rate.TabIndex = 7
        Me.lblConsuTax_Rate.Text = "消費税率（%）"
        '
        'pnlVectorCommission
        '
        Me.pnlVectorCommission.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlVectorCommission.Controls.Add(Me.grpVectorCommission)
        Me.pnlVectorCommission.Location = New System.Drawing.Point(33, 308)
        Me.pnlVectorCommission.Name = "pnlVectorCommission"
        Me.pnlVectorCommission.Size = New System.Drawing.Size(492, 127)
        Me.pnlVectorCommission.TabIndex = 51
        '
        'grpVectorCommission
        '
        Me.grpVectorCommission.Controls.Add(Me.txtCommiAdd_Sha)
        Me.grpVectorCommission.Controls.Add(Me.txtCommiAdd_Pro)
        Me.grpVectorCommission.Controls.Add(Me.lblCommiAdd)
        Me.grpVectorCommission.Controls.Add(Me.txtCommiRate_Sha)
        Me.grpVectorCommission.Controls.Add(Me.lblCommiSha)
        Me.grpVectorCommission.Controls.Add(Me.lblCommiRate)
        Me.grpVectorCommission.Controls.Add(Me.txtCommiRate_Pro)
        Me.grpVectorCommission.Controls.Add(Me.lblCommiPro)
        Me.grpVectorCommission.Location = New System.Drawing.Point(40, 2)
        Me.grpVectorCommission.Name = "grpVectorCommission"
        Me.grpVectorCommission.Size = New System.Drawing.Size(408, 111)
        Me.grpVectorCommission.TabIndex = 47
        Me.grpVectorCommission.TabStop = False
        Me.grpVectorCommission.Text = "プロレジ・ｼｪｱﾚｼﾞの手数料（対本体価格）"
        '
        'txtCommiAdd_Sha
        '
        Me.txtCommiAdd_Sha.Location = New System.Drawing.Point(297, 70)
        Me.txtCommiAdd_Sha.Name = "txtCommiAdd_Sha"
        Me.txtCommiAdd_Sha.Size = New System.Drawing.Size(66, 19)
        Me.txtCommiAdd_Sha.TabIndex = 8
        Me.txtCommiAdd_Sha.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCommiAdd_Pro
        '
        Me.txtCommiAdd_Pro.Location = New System.Drawing.Point(297, 40)
        Me.txtCommiAdd_Pro.Name = "txtCommiAdd_Pro"
        Me.txtCommiAdd_Pro.Size = New System.Drawing.Size(66, 19)
        Me.txtCommiAdd_Pro.TabIndex = 6
        Me.txtCommiAdd_Pro.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCommiAdd
        '
        Me.lblCommiAdd.AutoSize = True
        Me.lblCommiAdd.Location = New System.Drawing.Point(295, 22)
        Me.lblCommiAdd.Name = "lblCommiAdd"
        Me.lblCommiAdd.Size = New System.Drawing.Size(65, 12)
        Me.lblCommiAdd.TabIndex = 16
        Me.lblCommiAdd.Text = "加算額（円）"
        '
        'txtCommiRate_Sha
        '
        Me.txtCommiRate_Sha.Location = New System.Drawing.Point(194, 67)
        Me.txtCommiRate_Sha.Name = "txtCommiRate_Sha"
        Me.txtCommiRate_Sha.Size = New System.Drawing.Size(66, 19)
        Me.txtCommiRate_Sha.TabIndex = 7
        Me.txtCommiRate_Sha.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCommiSha
        '
        Me.lblCommiSha.AutoSize = True
        Me.lblCommiSha.Location = New System.Drawing.Point(46, 70)
        Me.lblCommiSha.Name = "lblCommiSha"
        Me.lblCommiSha.Size = New System.Drawing.Size(86, 12)
        Me.lblCommiSha.TabIndex = 14
        Me.lblCommiSha.Text = "シェアレジ手数料"
        '
        'lblCommiRate
        '
        Me.lblCommiRate.AutoSize = True
        Me.lblCommiRate.Location = New System.Drawing.Point(188, 22)
        Me.lblCommiRate.Name = "lblCommiRate"
        Me.lblCommiRate.Size = New System.Drawing.Size(71, 12)
        Me.lblCommiRate.TabIndex = 13
        Me.lblCommiRate.Text = "手数料率（%）"
        '
        'txtCommiRate_Pro
        '
        Me.txtCommiRate_Pro.Location = New System.Drawing.Point(194, 37)
        Me.txtCommiRate_Pro.Name = "txtCommiRate_Pro"
        Me.txtCommiRate_Pro.Size = New System.Drawing.Size(66, 19)
        Me.txtCommiRate_Pro.TabIndex = 5
        Me.txtCommiRate_Pro.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCommiPro
        '
        Me.lblCommiPro.AutoSize = True
        Me.lblCommiPro.Location = New System.Drawing.Point(46, 40)
        Me.lblCommiPro.Name = "lblCommiPro"
        Me.lblCommiPro.Size = New System.Drawing.Size(78, 12)
        Me.lblCommiPro.TabIndex = 11
        Me.lblCommiPro.Text = "プロレジ手数料"
        '
        'pnlBnkProperty
        '
        Me.pnlBnkProperty.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlBnkProperty.Controls.Add(Me.grpBnkProperty)
        Me.pnlBnkProperty.Location = New System.Drawing.Point(33, 481)
        Me.pnlBnkProperty.Name = "pnlBnkProperty"
        Me.pnlBnkProperty.Size = New System.Drawing.Size(492, 209)
        Me.pnlBnkProperty.TabIndex = 52
        '
        'grpBnkProperty
        '
        Me.grpBnkProperty.Controls.Add(Me.lblBnkAmoun_Max)
        Me.grpBnkProperty.Controls.Add(Me.lblBnkAmoun_Min)
        Me.grpBnkProperty.Controls.Add(Me.txtBnkAmoun3_Fr)
        Me.grpBnkProperty.Controls.Add(Me.txtBnkTrans3)
        Me.grpBnkProperty.Controls.Add(Me.lblBnkTrans3_Pref)
        Me.grpBnkProperty.Controls.Add(Me.txtBnkAmoun3_To)
        Me.grpBnkProperty.Controls.Add(Me.txtBnkAmoun2_Fr)
        Me.grpBnkProperty.Controls.Add(Me.txtBnkTrans2)
        Me.grpBnkProperty.Controls.Add(Me.lblBnkTrans2_Pref)
        Me.grpBnkProperty.Controls.Add(Me.txtBnkAmoun2_To)
        Me.grpBnkProperty.Controls.Add(Me.txtBnkAmoun1_Fr)
        Me.grpBnkProperty.Controls.Add(Me.txtBnkTrans1)
        Me.grpBnkProperty.Controls.Add(Me.lblBnkTrans1_Pref)
        Me.grpBnkProperty.Controls.Add(Me.txtBnkAmoun1_To)
        Me.grpBnkProperty.Controls.Add(Me.lblBnkTrans)
        Me.grpBnkProperty.Controls.Add(Me.lblBnkAmoun)
        Me.grpBnkProperty.Location = New System.Drawing.Point(21, 16)
        Me.grpBnkProperty.Name = "grpBnkProperty"
        Me.grpBnkProperty.Size = New System.Drawing.Size(409, 173)
        Me.grpBnkProperty.TabIndex = 48
        Me.grpBnkProperty.TabStop = False
        Me.grpBnkProperty.Text = "銀行振込み算定基礎"
        '
        'lblBnkAmoun_Max
        '
        Me.lblBnkAmoun_Max.AutoSize = True
        Me.lblBnkAmoun_Max.Location = New System.Drawing.Point(157, 55)
        Me.lblBnkAmoun_Max.Name = "lblBnkAmoun_Max"
        Me.lblBnkAmoun_Max.Size = New System.Drawing.Size(53, 12)
        Me.lblBnkAmoun_Max.TabIndex = 61
        Me.lblBnkAmoun_Max.Text = "上限（円）"
        '
        'lblBnkAmoun_Min
        '
        Me.lblBnkAmoun_Min.AutoSize = True
        Me.lblBnkAmoun_Min.Location = New System.Drawing.Point(73, 56)
        Me.lblBnkAmoun_Min.Name = "lblBnkAmoun_Min"
        Me.lblBnkAmoun_Min.Size = New System.Drawing.Size(53, 12)
        Me.lblBnkAmoun_Min.TabIndex = 60
        Me.lblBnkAmoun_Min.Text = "下限（円）"
        '
        'txtBnkAmoun3_Fr
        '
        Me.txtBnkAmoun3_Fr.Location = New System.Drawing.Point(36, 132)
        Me.txtBnkAmoun3_Fr.Name = "txtBnkAmoun3_Fr"
        Me.txtBnkAmoun3_Fr.ReadOnly = True
        Me.txtBnkAmoun3_Fr.Size = New System.Drawing.Size(66, 19)
        Me.txtBnkAmoun3_Fr.TabIndex = 15
        Me.txtBnkAmoun3_Fr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBnkTrans3
        '
        Me.txtBnkTrans3.Location = New System.Drawing.Point(307, 133)
        Me.txtBnkTrans3.Name = "txtBnkTrans3"
        Me.txtBnkTrans3.Size = New System.Drawing.Size(66, 19)
        Me.txtBnkTrans3.TabIndex = 17
        Me.txtBnkTrans3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBnkTrans3_Pref
        '
        Me.lblBnkTrans3_Pref.AutoSize = True
        Me.lblBnkTrans3_Pref.Location = New System.Drawing.Point(222, 135)
        Me.lblBnkTrans3_Pref.Name = "lblBnkTrans3_Pref"
        Me.lblBnkTrans3_Pref.Size = New System.Drawing.Size(91, 12)
        Me.lblBnkTrans3_Pref.TabIndex = 57
        Me.lblBnkTrans3_Pref.Text = "下段　　　　　N - "
        '
        'txtBnkAmoun3_To
        '
        Me.txtBnkAmoun3_To.Location = New System.Drawing.Point(150, 132)
        Me.txtBnkAmoun3_To.Name = "txtBnkAmoun3_To"
        Me.txtBnkAmoun3_To.ReadOnly = True
        Me.txtBnkAmoun3_To.Size = New System.Drawing.Size(66, 19)
        Me.txtBnkAmoun3_To.TabIndex = 16
        Me.txtBnkAmoun3_To.Text = "2147483647"
        Me.txtBnkAmoun3_To.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBnkAmoun2_Fr
        '
        Me.txtBnkAmoun2_Fr.Location = New System.Drawing.Point(37, 100)
        Me.txtBnkAmoun2_Fr.Name = "txtBnkAmoun2_Fr"
        Me.txtBnkAmoun2_Fr.ReadOnly = True
        Me.txtBnkAmoun2_Fr.Size = New System.Drawing.Size(66, 19)
        Me.txtBnkAmoun2_Fr.TabIndex = 12
        Me.txtBnkAmoun2_Fr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBnkTrans2
        '
        Me.txtBnkTrans2.Location = New System.Drawing.Point(308, 101)
        Me.txtBnkTrans2.Name = "txtBnkTrans2"
        Me.txtBnkTrans2.Size = New System.Drawing.Size(66, 19)
        Me.txtBnkTrans2.TabIndex = 14
        Me.txtBnkTrans2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBnkTrans2_Pref
        '
        Me.lblBnkTrans2_Pref.AutoSize = True
        Me.lblBnkTrans2_Pref.Location = New System.Drawing.Point(227, 102)
        Me.lblBnkTrans2_Pref.Name = "lblBnkTrans2_Pref"
        Me.lblBnkTrans2_Pref.Size = New System.Drawing.Size(29, 12)
        Me.lblBnkTrans2_Pref.TabIndex = 53
        Me.lblBnkTrans2_Pref.Text = "中段"
        '
        'txtBnkAmoun2_To
        '
        Me.txtBnkAmoun2_To.Location = New System.Drawing.Point(151, 100)
        Me.txtBnkAmoun2_To.Name = "txtBnkAmoun2_To"
        Me.txtBnkAmoun2_To.Size = New System.Drawing.Size(66, 19)
        Me.txtBnkAmoun2_To.TabIndex = 13
        Me.txtBnkAmoun2_To.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBnkAmoun1_Fr
        '
        Me.txtBnkAmoun1_Fr.Location = New System.Drawing.Point(39, 70)
        Me.txtBnkAmoun1_Fr.Name = "txtBnkAmoun1_Fr"
        Me.txtBnkAmoun1_Fr.ReadOnly = True
        Me.txtBnkAmoun1_Fr.Size = New System.Drawing.Size(66, 19)
        Me.txtBnkAmoun1_Fr.TabIndex = 9
        Me.txtBnkAmoun1_Fr.Text = "0"
        Me.txtBnkAmoun1_Fr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBnkTrans1
        '
        Me.txtBnkTrans1.Location = New System.Drawing.Point(310, 71)
        Me.txtBnkTrans1.Name = "txtBnkTrans1"
        Me.txtBnkTrans1.Size = New System.Drawing.Size(66, 19)
        Me.txtBnkTrans1.TabIndex = 11
        Me.txtBnkTrans1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBnkTrans1_Pref
        '
        Me.lblBnkTrans1_Pref.AutoSize = True
        Me.lblBnkTrans1_Pref.Location = New System.Drawing.Point(223, 73)
        Me.lblBnkTrans1_Pref.Name = "lblBnkTrans1_Pref"
        Me.lblBnkTrans1_Pref.Size = New System.Drawing.Size(91, 12)
        Me.lblBnkTrans1_Pref.TabIndex = 49
        Me.lblBnkTrans1_Pref.Text = "上段　　　　　N - "
        '
        'txtBnkAmoun1_To
        '
        Me.txtBnkAmoun1_To.Location = New System.Drawing.Point(153, 70)
        Me.txtBnkAmoun1_To.Name = "txtBnkAmoun1_To"
        Me.txtBnkAmoun1_To.Size = New System.Drawing.Size(66, 19)
        Me.txtBnkAmoun1_To.TabIndex = 10
        Me.txtBnkAmoun1_To.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBnkTrans
        '
        Me.lblBnkTrans.AutoSize = True
        Me.lblBnkTrans.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblBnkTrans.Location = New System.Drawing.Point(300, 26)
        Me.lblBnkTrans.Name = "lblBnkTrans"
        Me.lblBnkTrans.Size = New System.Drawing.Size(114, 12)
        Me.lblBnkTrans.TabIndex = 47
        Me.lblBnkTrans.Text = "　振込み金額（円）　"
        '
        'lblBnkAmoun
        '
        Me.lblBnkAmoun.AutoSize = True
        Me.lblBnkAmoun.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblBnkAmoun.Location = New System.Drawing.Point(73, 26)
        Me.lblBnkAmoun.Name = "lblBnkAmoun"
        Me.lblBnkAmoun.Size = New System.Drawing.Size(130, 12)
        Me.lblBnkAmoun.TabIndex = 46
        Me.lblBnkAmoun.Text = "　振込み元の金額(N)　"
        '
        'pnlState
        '
        Me.pnlState.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlState.Controls.Add(Me.txtState)
        Me.pnlState.Controls.Add(Me.lblStateTitle)
        Me.pnlState.Location = New System.Drawing.Point(75, 785)
        Me.pnlState.Name = "pnlState"
        Me.pnlState.Size = New System.Drawing.Size(465, 33)
        Me.pnlState.TabIndex = 53
        '
        'txtState
        '
        Me.txtState.BackColor = System.Drawing.SystemColors.Control
        Me.txtState.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtState.ForeColor = System.Drawing.Color.DarkGreen
        Me.txtState.Location = New System.Drawing.Point(76, 9)
        Me.txtState.Name = "txtState"
        Me.txtState.ReadOnly = True
        Me.txtState.Size = New System.Drawing.Size(189, 12)
        Me.txtState.TabIndex = 21
        Me.txtState.Text = "処理指示待ち"
        '
        'lblStateTitle
        '
        Me.lblStateTitle.AutoSize = True
        Me.lblStateTitle.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblStateTitle.Location = New System.Drawing.Point(16, 12)
        Me.lblStateTitle.Name = "lblStateTitle"
        Me.lblStateTitle.Size = New System.Drawing.Size(52, 12)
        Me.lblStateTitle.TabIndex = 0
        Me.lblStateTitle.Text = "< State >"
        '
        'frmMastMaint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(588, 827)
        Me.Controls.Add(Me.pnlState)
        Me.Controls.Add(Me.pnlBnkProperty)
        Me.Controls.Add(Me.pnlVectorCommission)
        Me.Controls.Add(Me.pnlConsuTax)
        Me.Controls.Add(Me.pnlBodyPrice)
        Me.Controls.Add(Me.pnlButton)
        Me.Controls.Add(Me.pnlTitle)
        Me.Name = "frmMastMaint"
        Me.Text = "算定基礎プロパティ"
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnlButton.ResumeLayout(False)
        Me.pnlButton.PerformLayout()
        Me.pnlBodyPrice.ResumeLayout(False)
        Me.grpBodyPrice.ResumeLayout(False)
        Me.grpBodyPrice.PerformLayout()
        Me.pnlConsuTax.ResumeLayout(False)
        Me.grpConsuTax_Rate.ResumeLayout(False)
        Me.grpConsuTax_Rate.PerformLayout()
        Me.pnlVectorCommission.ResumeLayout(False)
        Me.grpVectorCommission.ResumeLayout(False)
        Me.grpVectorCommission.PerformLayout()
        Me.pnlBnkProperty.ResumeLayout(False)
        Me.grpBnkProperty.ResumeLayout(False)
        Me.grpBnkProperty.PerformLayout()
        Me.pnlState.ResumeLayout(False)
        Me.pnlState.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents pnlButton As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lnkToMain As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlBodyPrice As System.Windows.Forms.Panel
    Friend WithEvents grpBodyPrice As System.Windows.Forms.GroupBox
    Friend WithEvents lblBodyPrice_Max As System.Windows.Forms.Label
    Friend WithEvents lblBodyPrice_Min As System.Windows.Forms.Label
    Friend WithEvents txtBodyPrice_Sha_Fr As System.Windows.Forms.TextBox
    Friend WithEvents txtBodyPrice_Sha_To As System.Windows.Forms.TextBox
    Friend WithEvents lblBodyPrice_Sha As System.Windows.Forms.Label
    Friend WithEvents txtBodyPrice_Pro_Fr As System.Windows.Forms.TextBox
    Friend WithEvents txtBodyPrice_Pro_To As System.Windows.Forms.TextBox
    Friend WithEvents lblBodyPrice_Pro As System.Windows.Forms.Label
    Friend WithEvents pnlConsuTax As System.Windows.Forms.Panel
    Friend WithEvents grpConsuTax_Rate As System.Windows.Forms.GroupBox
    Friend WithEvents pnlVectorCommission As System.Windows.Forms.Panel
    Friend WithEvents grpVectorCommission As System.Windows.Forms.GroupBox
    Friend WithEvents txtCommiAdd_Sha As System.Windows.Forms.TextBox
    Friend WithEvents txtCommiAdd_Pro As System.Windows.Forms.TextBox
    Friend WithEvents lblCommiAdd As System.Windows.Forms.Label
    Friend WithEvents txtCommiRate_Sha As System.Windows.Forms.TextBox
    Friend WithEvents lblCommiSha As System.Windows.Forms.Label
    Friend WithEvents lblCommiRate As System.Windows.Forms.Label
    Friend WithEvents txtCommiRate_Pro As System.Windows.Forms.TextBox
    Friend WithEvents lblCommiPro As System.Windows.Forms.Label
    Friend WithEvents pnlBnkProperty As System.Windows.Forms.Panel
    Friend WithEvents grpBnkProperty As System.Windows.Forms.GroupBox
    Friend WithEvents lblBnkAmoun_Max As System.Windows.Forms.Label
    Friend WithEvents lblBnkAmoun_Min As System.Windows.Forms.Label
    Friend WithEvents txtBnkAmoun3_Fr As System.Windows.Forms.TextBox
    Friend WithEvents txtBnkTrans3 As System.Windows.Forms.TextBox
    Friend WithEvents lblBnkTrans3_Pref As System.Windows.Forms.Label
    Friend WithEvents txtBnkAmoun3_To As System.Windows.Forms.TextBox
    Friend WithEvents txtBnkAmoun2_Fr As System.Windows.Forms.TextBox
    Friend WithEvents txtBnkTrans2 As System.Windows.Forms.TextBox
    Friend WithEvents lblBnkTrans2_Pref As System.Windows.Forms.Label
    Friend WithEvents txtBnkAmoun2_To As System.Windows.Forms.TextBox
    Friend WithEvents txtBnkAmoun1_Fr As System.Windows.Forms.TextBox
    Friend WithEvents txtBnkTrans1 As System.Windows.Forms.TextBox
    Friend WithEvents lblBnkTrans1_Pref As System.Windows.Forms.Label
    Friend WithEvents txtBnkAmoun1_To As System.Windows.Forms.TextBox
    Friend WithEvents lblBnkTrans As System.Windows.Forms.Label
    Friend WithEvents lblBnkAmoun As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents pnlState As System.Windows.Forms.Panel
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents lblStateTitle As System.Windows.Forms.Label
    Friend WithEvents txtConsuTax_Rate As System.Windows.Forms.TextBox
    Friend WithEvents lblConsuTax_Rate As System.Windows.Forms.Label
End Class
