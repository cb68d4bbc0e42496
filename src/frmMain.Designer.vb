<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.pnlBodyPrice_and_Tax = New System.Windows.Forms.Panel
        Me.txtBodyTax = New System.Windows.Forms.TextBox
        Me.txtBodyPrice = New System.Windows.Forms.TextBox
        Me.lblBodyTax = New System.Windows.Forms.Label
        Me.lblBodyPrice = New System.Windows.Forms.Label
        Me.pnlUserAuthorVector = New System.Windows.Forms.Panel
        Me.grpVector = New System.Windows.Forms.GroupBox
        Me.txtComm_ByUser = New System.Windows.Forms.TextBox
        Me.lblComm_ByUser = New System.Windows.Forms.Label
        Me.txtTotal_Vector = New System.Windows.Forms.TextBox
        Me.txtComm_ByAuthor = New System.Windows.Forms.TextBox
        Me.lblTotal_Vector = New System.Windows.Forms.Label
        Me.lblComm_ByAuthor = New System.Windows.Forms.Label
        Me.grpUser = New System.Windows.Forms.GroupBox
        Me.txtTotal_User = New System.Windows.Forms.TextBox
        Me.txtTax_User = New System.Windows.Forms.TextBox
        Me.txtComm_User = New System.Windows.Forms.TextBox
        Me.lblTotal_User = New System.Windows.Forms.Label
        Me.lblTax_User = New System.Windows.Forms.Label
        Me.lblComm_User = New System.Windows.Forms.Label
        Me.grpAuthor = New System.Windows.Forms.GroupBox
        Me.txtReceive_Author = New System.Windows.Forms.TextBox
        Me.txtTransFee_Author = New System.Windows.Forms.TextBox
        Me.txtTotal_Author = New System.Windows.Forms.TextBox
        Me.txtCons_Author = New System.Windows.Forms.TextBox
        Me.txtComm_Author = New System.Windows.Forms.TextBox
        Me.lblReceive_Author = New System.Windows.Forms.Label
        Me.lblTransFee_Author = New System.Windows.Forms.Label
        Me.lblTotal_Author = New System.Windows.Forms.Label
        Me.lblTax_Author = New System.Windows.Forms.Label
        Me.lblComm_Author = New System.Windows.Forms.Label
        Me.pnlButton = New System.Windows.Forms.Panel
        Me.lnkMastMaint = New System.Windows.Forms.LinkLabel
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnCalc = New System.Windows.Forms.Button
        Me.pnlRadio_CalcBase = New System.Windows.Forms.Panel
        Me.radReceive_User = New System.Windows.Forms.RadioButton
        Me.radReceive_Author = New System.Windows.Forms.RadioButton
        Me.radBodyPrice = New System.Windows.Forms.RadioButton
        Me.pnlRadio_Regi = New System.Windows.Forms.Panel
        Me.radProRegi = New System.Windows.Forms.RadioButton
        Me.radShareRegi = New System.Windows.Forms.RadioButton
        Me.pnlState = New System.Windows.Forms.Panel
        Me.txtState = New System.Windows.Forms.TextBox
        Me.lblStateTitle = New System.Windows.Forms.Label
        Me.lblEdition = New System.Windows.Forms.Label
        Me.pnlBodyPrice_and_Tax.SuspendLayout()
        Me.pnlUserAuthorVector.SuspendLayout()
        Me.grpVector.SuspendLayout()
        Me.grpUser.SuspendLayout()
        Me.grpAuthor.SuspendLayout()
        Me.pnlButton.SuspendLayout()
        Me.pnlRadio_CalcBase.SuspendLayout()
        Me.pnlRadio_Regi.SuspendLayout()
        Me.pnlState.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBodyPrice_and_Tax
        '
        Me.pnlBodyPrice_and_Tax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlBodyPrice_and_Tax.Controls.Add(Me.lblEdition)
        Me.pnlBodyPrice_and_Tax.Controls.Add(Me.txtBodyTax)
        Me.pnlBodyPrice_and_Tax.Controls.Add(Me.txtBodyPrice)
        Me.pnlBodyPrice_and_Tax.Controls.Add(Me.lblBodyTax)
        Me.pnlBodyPrice_and_Tax.Controls.Add(Me.lblBodyPrice)
        Me.pnlBodyPrice_and_Tax.Location = New System.Drawing.Point(12, 26)
        Me.pnlBodyPrice_and_Tax.Name = "pnlBodyPrice_and_Tax"
        Me.pnlBodyPrice_and_Tax.Size = New System.Drawing.Size(552, 27)
        Me.pnlBodyPrice_and_Tax.TabIndex = 7
        '
        'txtBodyTax
        '
        Me.txtBodyTax.Location = New System.Drawing.Point(239, 4)
        Me.txtBodyTax.Name = "txtBodyTax"
        Me.txtBodyTax.ReadOnly = True
        Me.txtBodyTax.Size = New System.Drawing.Size(68, 19)
        Me.txtBodyTax.TabIndex = 6
        Me.txtBodyTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBodyPrice
        '
        Me.txtBodyPrice.Location = New System.Drawing.Point(77, 4)
        Me.txtBodyPrice.Name = "txtBodyPrice"
        Me.txtBodyPrice.ReadOnly = True
        Me.txtBodyPrice.Size = New System.Drawing.Size(68, 19)
        Me.txtBodyPrice.TabIndex = 5
        Me.txtBodyPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBodyTax
        '
        Me.lblBodyTax.AutoSize = True
        Me.lblBodyTax.Location = New System.Drawing.Point(159, 7)
        Me.lblBodyTax.Name = "lblBodyTax"
        Me.lblBodyTax.Size = New System.Drawing.Size(65, 12)
        Me.lblBodyTax.TabIndex = 4
        Me.lblBodyTax.Text = "本体消費税"
        '
        'lblBodyPrice
        '
        Me.lblBodyPrice.AutoSize = True
        Me.lblBodyPrice.Location = New System.Drawing.Point(20, 7)
        Me.lblBodyPrice.Name = "lblBodyPrice"
        Me.lblBodyPrice.Size = New System.Drawing.Size(53, 12)
        Me.lblBodyPrice.TabIndex = 3
        Me.lblBodyPrice.Text = "本体価格"
        '
        'pnlUserAuthorVector
        '
        Me.pnlUserAuthorVector.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlUserAuthorVector.Controls.Add(Me.grpVector)
        Me.pnlUserAuthorVector.Controls.Add(Me.grpUser)
        Me.pnlUserAuthorVector.Controls.Add(Me.grpAuthor)
        Me.pnlUserAuthorVector.Location = New System.Drawing.Point(3, 64)
        Me.pnlUserAuthorVector.Name = "pnlUserAuthorVector"
        Me.pnlUserAuthorVector.Size = New System.Drawing.Size(561, 227)
        Me.pnlUserAuthorVector.TabIndex = 8
        '
        'grpVector
        '
        Me.grpVector.Controls.Add(Me.txtComm_ByUser)
        Me.grpVector.Controls.Add(Me.lblComm_ByUser)
        Me.grpVector.Controls.Add(Me.txtTotal_Vector)
        Me.grpVector.Controls.Add(Me.txtComm_ByAuthor)
        Me.grpVector.Controls.Add(Me.lblTotal_Vector)
        Me.grpVector.Controls.Add(Me.lblComm_ByAuthor)
        Me.grpVector.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpVector.Location = New System.Drawing.Point(325, 5)
        Me.grpVector.Name = "grpVector"
        Me.grpVector.Size = New System.Drawing.Size(189, 152)
        Me.grpVector.TabIndex = 9
        Me.grpVector.TabStop = False
        Me.grpVector.Text = "Ｖｅｃｔｏｒへの支払額"
        '
        'txtComm_ByUser
        '
        Me.txtComm_ByUser.Location = New System.Drawing.Point(88, 66)
        Me.txtComm_ByUser.Name = "txtComm_ByUser"
        Me.txtComm_ByUser.ReadOnly = True
        Me.txtComm_ByUser.Size = New System.Drawing.Size(68, 21)
        Me.txtComm_ByUser.TabIndex = 14
        Me.txtComm_ByUser.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblComm_ByUser
        '
        Me.lblComm_ByUser.AutoSize = True
        Me.lblComm_ByUser.Location = New System.Drawing.Point(6, 69)
        Me.lblComm_ByUser.Name = "lblComm_ByUser"
        Me.lblComm_ByUser.Size = New System.Drawing.Size(78, 14)
        Me.lblComm_ByUser.TabIndex = 13
        Me.lblComm_ByUser.Text = "手数料(c+d)"
        '
        'txtTotal_Vector
        '
        Me.txtTotal_Vector.Location = New System.Drawing.Point(56, 99)
        Me.txtTotal_Vector.Name = "txtTotal_Vector"
        Me.txtTotal_Vector.ReadOnly = True
        Me.txtTotal_Vector.Size = New System.Drawing.Size(68, 21)
        Me.txtTotal_Vector.TabIndex = 12
        Me.txtTotal_Vector.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtComm_ByAuthor
        '
        Me.txtComm_ByAuthor.Location = New System.Drawing.Point(108, 45)
        Me.txtComm_ByAuthor.Name = "txtComm_ByAuthor"
        Me.txtComm_ByAuthor.ReadOnly = True
        Me.txtComm_ByAuthor.Size = New System.Drawing.Size(68, 21)
        Me.txtComm_ByAuthor.TabIndex = 11
        Me.txtComm_ByAuthor.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotal_Vector
        '
        Me.lblTotal_Vector.AutoSize = True
        Me.lblTotal_Vector.Location = New System.Drawing.Point(6, 99)
        Me.lblTotal_Vector.Name = "lblTotal_Vector"
        Me.lblTotal_Vector.Size = New System.Drawing.Size(44, 14)
        Me.lblTotal_Vector.TabIndex = 7
        Me.lblTotal_Vector.Text = "合　計"
        '
        'lblComm_ByAuthor
        '
        Me.lblComm_ByAuthor.AutoSize = True
        Me.lblComm_ByAuthor.Location = New System.Drawing.Point(21, 48)
        Me.lblComm_ByAuthor.Name = "lblComm_ByAuthor"
        Me.lblComm_ByAuthor.Size = New System.Drawing.Size(78, 14)
        Me.lblComm_ByAuthor.TabIndex = 4
        Me.lblComm_ByAuthor.Text = "手数料(a+b)"
        '
        'grpUser
        '
        Me.grpUser.Controls.Add(Me.txtTotal_User)
        Me.grpUser.Controls.Add(Me.txtTax_User)
        Me.grpUser.Controls.Add(Me.txtComm_User)
        Me.grpUser.Controls.Add(Me.lblTotal_User)
        Me.grpUser.Controls.Add(Me.lblTax_User)
        Me.grpUser.Controls.Add(Me.lblComm_User)
        Me.grpUser.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpUser.Location = New System.Drawing.Point(172, 5)
        Me.grpUser.Name = "grpUser"
        Me.grpUser.Size = New System.Drawing.Size(150, 152)
        Me.grpUser.TabIndex = 8
        Me.grpUser.TabStop = False
        Me.grpUser.Text = "利用者への請求額"
        '
        'txtTotal_User
        '
        Me.txtTotal_User.Location = New System.Drawing.Point(62, 119)
        Me.txtTotal_User.Name = "txtTotal_User"
        Me.txtTotal_User.ReadOnly = True
        Me.txtTotal_User.Size = New System.Drawing.Size(68, 21)
        Me.txtTotal_User.TabIndex = 12
        Me.txtTotal_User.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTax_User
        '
        Me.txtTax_User.Location = New System.Drawing.Point(76, 86)
        Me.txtTax_User.Name = "txtTax_User"
        Me.txtTax_User.ReadOnly = True
        Me.txtTax_User.Size = New System.Drawing.Size(68, 21)
        Me.txtTax_User.TabIndex = 11
        Me.txtTax_User.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtComm_User
        '
        Me.txtComm_User.Location = New System.Drawing.Point(62, 48)
        Me.txtComm_User.Name = "txtComm_User"
        Me.txtComm_User.ReadOnly = True
        Me.txtComm_User.Size = New System.Drawing.Size(68, 21)
        Me.txtComm_User.TabIndex = 10
        Me.txtComm_User.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotal_User
        '
        Me.lblTotal_User.AutoSize = True
        Me.lblTotal_User.Location = New System.Drawing.Point(17, 119)
        Me.lblTotal_User.Name = "lblTotal_User"
        Me.lblTotal_User.Size = New System.Drawing.Size(44, 14)
        Me.lblTotal_User.TabIndex = 7
        Me.lblTotal_User.Text = "合　計"
        '
        'lblTax_User
        '
        Me.lblTax_User.AutoSize = True
        Me.lblTax_User.Location = New System.Drawing.Point(6, 89)
        Me.lblTax_User.Name = "lblTax_User"
        Me.lblTax_User.Size = New System.Drawing.Size(78, 14)
        Me.lblTax_User.TabIndex = 6
        Me.lblTax_User.Text = "同消費税(d)"
        '
        'lblComm_User
        '
        Me.lblComm_User.AutoSize = True
        Me.lblComm_User.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblComm_User.Location = New System.Drawing.Point(18, 48)
        Me.lblComm_User.Name = "lblComm_User"
        Me.lblComm_User.Size = New System.Drawing.Size(50, 11)
        Me.lblComm_User.TabIndex = 4
        Me.lblComm_User.Text = "手数料(c)"
        '
        'grpAuthor
        '
        Me.grpAuthor.Controls.Add(Me.txtReceive_Author)
        Me.grpAuthor.Controls.Add(Me.txtTransFee_Author)
        Me.grpAuthor.Controls.Add(Me.txtTotal_Author)
        Me.grpAuthor.Controls.Add(Me.txtCons_Author)
        Me.grpAuthor.Controls.Add(Me.txtComm_Author)
        Me.grpAuthor.Controls.Add(Me.lblReceive_Author)
        Me.grpAuthor.Controls.Add(Me.lblTransFee_Author)
        Me.grpAuthor.Controls.Add(Me.lblTotal_Author)
        Me.grpAuthor.Controls.Add(Me.lblTax_Author)
        Me.grpAuthor.Controls.Add(Me.lblComm_Author)
        Me.grpAuthor.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpAuthor.Location = New System.Drawing.Point(2, 5)
        Me.grpAuthor.Name = "grpAuthor"
        Me.grpAuthor.Size = New System.Drawing.Size(172, 214)
        Me.grpAuthor.TabIndex = 7
        Me.grpAuthor.TabStop = False
        Me.grpAuthor.Text = "作者への支払額"
        '
        'txtReceive_Author
        '
        Me.txtReceive_Author.Location = New System.Drawing.Point(98, 176)
        Me.txtReceive_Author.Name = "txtReceive_Author"
        Me.txtReceive_Author.ReadOnly = True
        Me.txtReceive_Author.Size = New System.Drawing.Size(68, 21)
        Me.txtReceive_Author.TabIndex = 13
        Me.txtReceive_Author.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTransFee_Author
        '
        Me.txtTransFee_Author.Location = New System.Drawing.Point(89, 138)
        Me.txtTransFee_Author.Name = "txtTransFee_Author"
        Me.txtTransFee_Author.ReadOnly = True
        Me.txtTransFee_Author.Size = New System.Drawing.Size(68, 21)
        Me.txtTransFee_Author.TabIndex = 12
        Me.txtTransFee_Author.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotal_Author
        '
        Me.txtTotal_Author.Location = New System.Drawing.Point(83, 102)
        Me.txtTotal_Author.Name = "txtTotal_Author"
        Me.txtTotal_Author.ReadOnly = True
        Me.txtTotal_Author.Size = New System.Drawing.Size(68, 21)
        Me.txtTotal_Author.TabIndex = 11
        Me.txtTotal_Author.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCons_Author
        '
        Me.txtCons_Author.Location = New System.Drawing.Point(83, 75)
        Me.txtCons_Author.Name = "txtCons_Author"
        Me.txtCons_Author.ReadOnly = True
        Me.txtCons_Author.Size = New System.Drawing.Size(68, 21)
        Me.txtCons_Author.TabIndex = 10
        Me.txtCons_Author.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtComm_Author
        '
        Me.txtComm_Author.Location = New System.Drawing.Point(83, 48)
        Me.txtComm_Author.Name = "txtComm_Author"
        Me.txtComm_Author.ReadOnly = True
        Me.txtComm_Author.Size = New System.Drawing.Size(68, 21)
        Me.txtComm_Author.TabIndex = 9
        Me.txtComm_Author.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblReceive_Author
        '
        Me.lblReceive_Author.AutoSize = True
        Me.lblReceive_Author.Location = New System.Drawing.Point(10, 179)
        Me.lblReceive_Author.Name = "lblReceive_Author"
        Me.lblReceive_Author.Size = New System.Drawing.Size(63, 14)
        Me.lblReceive_Author.TabIndex = 8
        Me.lblReceive_Author.Text = "振込金額"
        '
        'lblTransFee_Author
        '
        Me.lblTransFee_Author.AutoSize = True
        Me.lblTransFee_Author.Location = New System.Drawing.Point(6, 138)
        Me.lblTransFee_Author.Name = "lblTransFee_Author"
        Me.lblTransFee_Author.Size = New System.Drawing.Size(77, 14)
        Me.lblTransFee_Author.TabIndex = 7
        Me.lblTransFee_Author.Text = "振込手数料"
        '
        'lblTotal_Author
        '
        Me.lblTotal_Author.AutoSize = True
        Me.lblTotal_Author.Location = New System.Drawing.Point(19, 99)
        Me.lblTotal_Author.Name = "lblTotal_Author"
        Me.lblTotal_Author.Size = New System.Drawing.Size(44, 14)
        Me.lblTotal_Author.TabIndex = 6
        Me.lblTotal_Author.Text = "合　計"
        '
        'lblTax_Author
        '
        Me.lblTax_Author.AutoSize = True
        Me.lblTax_Author.Location = New System.Drawing.Point(19, 70)
        Me.lblTax_Author.Name = "lblTax_Author"
        Me.lblTax_Author.Size = New System.Drawing.Size(78, 14)
        Me.lblTax_Author.TabIndex = 5
        Me.lblTax_Author.Text = "同消費税(b)"
        '
        'lblComm_Author
        '
        Me.lblComm_Author.AutoSize = True
        Me.lblComm_Author.Location = New System.Drawing.Point(19, 45)
        Me.lblComm_Author.Name = "lblComm_Author"
        Me.lblComm_Author.Size = New System.Drawing.Size(64, 14)
        Me.lblComm_Author.TabIndex = 4
        Me.lblComm_Author.Text = "手数料(a)"
        '
        'pnlButton
        '
        Me.pnlButton.BackColor = System.Drawing.SystemColors.Control
        Me.pnlButton.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlButton.Controls.Add(Me.lnkMastMaint)
        Me.pnlButton.Controls.Add(Me.btnClose)
        Me.pnlButton.Controls.Add(Me.btnCalc)
        Me.pnlButton.Location = New System.Drawing.Point(54, 394)
        Me.pnlButton.Name = "pnlButton"
        Me.pnlButton.Size = New System.Drawing.Size(510, 45)
        Me.pnlButton.TabIndex = 9
        '
        'lnkMastMaint
        '
        Me.lnkMastMaint.AutoSize = True
        Me.lnkMastMaint.Location = New System.Drawing.Point(16, 16)
        Me.lnkMastMaint.Name = "lnkMastMaint"
        Me.lnkMastMaint.Size = New System.Drawing.Size(187, 12)
        Me.lnkMastMaint.TabIndex = 3
        Me.lnkMastMaint.TabStop = True
        Me.lnkMastMaint.Text = "算定基礎ﾌﾟﾛﾊﾟﾃｨ確認／設定画面へ"
        '
        'btnClose
        '
        Me.btnClose.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClose.Location = New System.Drawing.Point(382, 10)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(114, 28)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "終了"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnCalc
        '
        Me.btnCalc.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCalc.Location = New System.Drawing.Point(256, 7)
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.Size = New System.Drawing.Size(114, 28)
        Me.btnCalc.TabIndex = 1
        Me.btnCalc.Text = "価格計算"
        Me.btnCalc.UseVisualStyleBackColor = True
        '
        'pnlRadio_CalcBase
        '
        Me.pnlRadio_CalcBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlRadio_CalcBase.Controls.Add(Me.radReceive_User)
        Me.pnlRadio_CalcBase.Controls.Add(Me.radReceive_Author)
        Me.pnlRadio_CalcBase.Controls.Add(Me.radBodyPrice)
        Me.pnlRadio_CalcBase.Location = New System.Drawing.Point(24, 331)
        Me.pnlRadio_CalcBase.Name = "pnlRadio_CalcBase"
        Me.pnlRadio_CalcBase.Size = New System.Drawing.Size(447, 57)
        Me.pnlRadio_CalcBase.TabIndex = 10
        '
        'radReceive_User
        '
        Me.radReceive_User.AutoSize = True
        Me.radReceive_User.Location = New System.Drawing.Point(39, 27)
        Me.radReceive_User.Name = "radReceive_User"
        Me.radReceive_User.Size = New System.Drawing.Size(190, 16)
        Me.radReceive_User.TabIndex = 2
        Me.radReceive_User.Text = "利用者への請求額を設定して計算"
        Me.radReceive_User.UseVisualStyleBackColor = True
        '
        'radReceive_Author
        '
        Me.radReceive_Author.AutoSize = True
        Me.radReceive_Author.Location = New System.Drawing.Point(213, 3)
        Me.radReceive_Author.Name = "radReceive_Author"
        Me.radReceive_Author.Size = New System.Drawing.Size(209, 16)
        Me.radReceive_Author.TabIndex = 1
        Me.radReceive_Author.Text = "作者への振り込み金額を設定して計算"
        Me.radReceive_Author.UseVisualStyleBackColor = True
        '
        'radBodyPrice
        '
        Me.radBodyPrice.AutoSize = True
        Me.radBodyPrice.Checked = True
        Me.radBodyPrice.Location = New System.Drawing.Point(39, 6)
        Me.radBodyPrice.Name = "radBodyPrice"
        Me.radBodyPrice.Size = New System.Drawing.Size(146, 16)
        Me.radBodyPrice.TabIndex = 0
        Me.radBodyPrice.TabStop = True
        Me.radBodyPrice.Text = "本体価格を設定して計算"
        Me.radBodyPrice.UseVisualStyleBackColor = True
        '
        'pnlRadio_Regi
        '
        Me.pnlRadio_Regi.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlRadio_Regi.Controls.Add(Me.radProRegi)
        Me.pnlRadio_Regi.Controls.Add(Me.radShareRegi)
        Me.pnlRadio_Regi.Location = New System.Drawing.Point(85, 294)
        Me.pnlRadio_Regi.Name = "pnlRadio_Regi"
        Me.pnlRadio_Regi.Size = New System.Drawing.Size(395, 29)
        Me.pnlRadio_Regi.TabIndex = 11
        '
        'radProRegi
        '
        Me.radProRegi.AutoSize = True
        Me.radProRegi.Location = New System.Drawing.Point(224, 3)
        Me.radProRegi.Name = "radProRegi"
        Me.radProRegi.Size = New System.Drawing.Size(135, 16)
        Me.radProRegi.TabIndex = 1
        Me.radProRegi.Text = "プロレジを想定して計算"
        Me.radProRegi.UseVisualStyleBackColor = True
        '
        'radShareRegi
        '
        Me.radShareRegi.AutoSize = True
        Me.radShareRegi.Checked = True
        Me.radShareRegi.Location = New System.Drawing.Point(49, 2)
        Me.radShareRegi.Name = "radShareRegi"
        Me.radShareRegi.Size = New System.Drawing.Size(143, 16)
        Me.radShareRegi.TabIndex = 0
        Me.radShareRegi.TabStop = True
        Me.radShareRegi.Text = "シェアレジを想定して計算"
        Me.radShareRegi.UseVisualStyleBackColor = True
        '
        'pnlState
        '
        Me.pnlState.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlState.Controls.Add(Me.txtState)
        Me.pnlState.Controls.Add(Me.lblStateTitle)
        Me.pnlState.Location = New System.Drawing.Point(54, 445)
        Me.pnlState.Name = "pnlState"
        Me.pnlState.Size = New System.Drawing.Size(465, 33)
        Me.pnlState.TabIndex = 12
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
        Me.txtState.TabIndex = 1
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
        'lblEdition
        '
        Me.lblEdition.AutoSize = True
        Me.lblEdition.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblEdition.Location = New System.Drawing.Point(345, 10)
        Me.lblEdition.Name = "lblEdition"
        Me.lblEdition.Size = New System.Drawing.Size(101, 12)
        Me.lblEdition.TabIndex = 7
        Me.lblEdition.Text = "（料率変動対応版）"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(595, 490)
        Me.Controls.Add(Me.pnlState)
        Me.Controls.Add(Me.pnlRadio_Regi)
        Me.Controls.Add(Me.pnlRadio_CalcBase)
        Me.Controls.Add(Me.pnlButton)
        Me.Controls.Add(Me.pnlUserAuthorVector)
        Me.Controls.Add(Me.pnlBodyPrice_and_Tax)
        Me.Name = "frmMain"
        Me.Text = "シェアﾚｼﾞ・プロﾚｼﾞ価格シミュレーション"
        Me.pnlBodyPrice_and_Tax.ResumeLayout(False)
        Me.pnlBodyPrice_and_Tax.PerformLayout()
        Me.pnlUserAuthorVector.ResumeLayout(False)
        Me.grpVector.ResumeLayout(False)
        Me.grpVector.PerformLayout()
        Me.grpUser.ResumeLayout(False)
        Me.grpUser.PerformLayout()
        Me.grpAuthor.ResumeLayout(False)
        Me.grpAuthor.PerformLayout()
        Me.pnlButton.ResumeLayout(False)
        Me.pnlButton.PerformLayout()
        Me.pnlRadio_CalcBase.ResumeLayout(False)
        Me.pnlRadio_CalcBase.PerformLayout()
        Me.pnlRadio_Regi.ResumeLayout(False)
        Me.pnlRadio_Regi.PerformLayout()
        Me.pnlState.ResumeLayout(False)
        Me.pnlState.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBodyPrice_and_Tax As System.Windows.Forms.Panel
    Friend WithEvents lblBodyTax As System.Windows.Forms.Label
    Friend WithEvents lblBodyPrice As System.Windows.Forms.Label
    Friend WithEvents txtBodyTax As System.Windows.Forms.TextBox
    Friend WithEvents txtBodyPrice As System.Windows.Forms.TextBox
    Friend WithEvents pnlUserAuthorVector As System.Windows.Forms.Panel
    Friend WithEvents grpVector As System.Windows.Forms.GroupBox
    Friend WithEvents lblTotal_Vector As System.Windows.Forms.Label
    Friend WithEvents lblComm_ByAuthor As System.Windows.Forms.Label
    Friend WithEvents grpUser As System.Windows.Forms.GroupBox
    Friend WithEvents lblTotal_User As System.Windows.Forms.Label
    Friend WithEvents lblTax_User As System.Windows.Forms.Label
    Friend WithEvents lblComm_User As System.Windows.Forms.Label
    Friend WithEvents grpAuthor As System.Windows.Forms.GroupBox
    Friend WithEvents lblReceive_Author As System.Windows.Forms.Label
    Friend WithEvents lblTransFee_Author As System.Windows.Forms.Label
    Friend WithEvents lblTotal_Author As System.Windows.Forms.Label
    Friend WithEvents lblTax_Author As System.Windows.Forms.Label
    Friend WithEvents lblComm_Author As System.Windows.Forms.Label
    Friend WithEvents pnlButton As System.Windows.Forms.Panel
    Friend WithEvents btnCalc As System.Windows.Forms.Button
    Friend WithEvents pnlRadio_CalcBase As System.Windows.Forms.Panel
    Friend WithEvents radBodyPrice As System.Windows.Forms.RadioButton
    Friend WithEvents txtReceive_Author As System.Windows.Forms.TextBox
    Friend WithEvents txtTransFee_Author As System.Windows.Forms.TextBox
    Friend WithEvents txtTotal_Author As System.Windows.Forms.TextBox
    Friend WithEvents txtCons_Author As System.Windows.Forms.TextBox
    Friend WithEvents txtComm_Author As System.Windows.Forms.TextBox
    Friend WithEvents txtTotal_User As System.Windows.Forms.TextBox
    Friend WithEvents txtTax_User As System.Windows.Forms.TextBox
    Friend WithEvents txtComm_User As System.Windows.Forms.TextBox
    Friend WithEvents txtTotal_Vector As System.Windows.Forms.TextBox
    Friend WithEvents txtComm_ByAuthor As System.Windows.Forms.TextBox
    Friend WithEvents pnlRadio_Regi As System.Windows.Forms.Panel
    Friend WithEvents radShareRegi As System.Windows.Forms.RadioButton
    Friend WithEvents radProRegi As System.Windows.Forms.RadioButton
    Friend WithEvents radReceive_Author As System.Windows.Forms.RadioButton
    Friend WithEvents radReceive_User As System.Windows.Forms.RadioButton
    Friend WithEvents txtComm_ByUser As System.Windows.Forms.TextBox
    Friend WithEvents lblComm_ByUser As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lnkMastMaint As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlState As System.Windows.Forms.Panel
    Friend WithEvents lblStateTitle As System.Windows.Forms.Label
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents lblEdition As System.Windows.Forms.Label

End Class
