<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMsgBox
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドして、コンポーネントの一覧をクリーンアップします。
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
        Me.pnlMsgTitle = New System.Windows.Forms.Panel()
        Me.lblMsgTitle = New System.Windows.Forms.Label()
        Me.pnlButton = New System.Windows.Forms.Panel()
        Me.btnButtonRETRY = New System.Windows.Forms.Button()
        Me.btnButtonYES = New System.Windows.Forms.Button()
        Me.btnButtonNO = New System.Windows.Forms.Button()
        Me.btnButtonCANCEL = New System.Windows.Forms.Button()
        Me.btnButtonOK = New System.Windows.Forms.Button()
        Me.pnlErrMsg = New System.Windows.Forms.Panel()
        Me.txtHidden = New System.Windows.Forms.TextBox()
        Me.txtErrMsg = New System.Windows.Forms.TextBox()
        Me.pnlMsgPrmpt = New System.Windows.Forms.Panel()
        Me.lblMsgPrmpt = New System.Windows.Forms.Label()
        Me.pnlCopy = New System.Windows.Forms.Panel()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.pnlMsgTitle.SuspendLayout()
        Me.pnlButton.SuspendLayout()
        Me.pnlErrMsg.SuspendLayout()
        Me.pnlMsgPrmpt.SuspendLayout()
        Me.pnlCopy.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMsgTitle
        '
        Me.pnlMsgTitle.BackColor = System.Drawing.SystemColors.Control
        Me.pnlMsgTitle.Controls.Add(Me.lblMsgTitle)
        Me.pnlMsgTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMsgTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlMsgTitle.Name = "pnlMsgTitle"
        Me.pnlMsgTitle.Size = New System.Drawing.Size(544, 33)
        Me.pnlMsgTitle.TabIndex = 1
        '
        'lblMsgTitle
        '
        Me.lblMsgTitle.AutoSize = True
        Me.lblMsgTitle.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsgTitle.Location = New System.Drawing.Point(15, 10)
        Me.lblMsgTitle.Name = "lblMsgTitle"
        Me.lblMsgTitle.Size = New System.Drawing.Size(41, 19)
        Me.lblMsgTitle.TabIndex = 0
        Me.lblMsgTitle.Text = "Title"
        '
        'pnlButton
        '
        Me.pnlButton.BackColor = System.Drawing.SystemColors.Control
        Me.pnlButton.Controls.Add(Me.btnButtonRETRY)
        Me.pnlButton.Controls.Add(Me.btnButtonYES)
        Me.pnlButton.Controls.Add(Me.btnButtonNO)
        Me.pnlButton.Controls.Add(Me.btnButtonCANCEL)
        Me.pnlButton.Controls.Add(Me.btnButtonOK)
        Me.pnlButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButton.Location = New System.Drawing.Point(0, 282)
        Me.pnlButton.Name = "pnlButton"
        Me.pnlButton.Size = New System.Drawing.Size(544, 48)
        Me.pnlButton.TabIndex = 2
        '
        'btnButtonRETRY
        '
        Me.btnButtonRETRY.BackColor = System.Drawing.SystemColors.Control
        Me.btnButtonRETRY.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnButtonRETRY.ForeColor = System.Drawing.Color.SaddleBrown
        Me.btnButtonRETRY.Location = New System.Drawing.Point(37, 8)
        Me.btnButtonRETRY.Margin = New System.Windows.Forms.Padding(4)
        Me.btnButtonRETRY.Name = "btnButtonRETRY"
        Me.btnButtonRETRY.Size = New System.Drawing.Size(85, 27)
        Me.btnButtonRETRY.TabIndex = 5
        Me.btnButtonRETRY.Text = "RETRY"
        Me.btnButtonRETRY.UseVisualStyleBackColor = True
        '
        'btnButtonYES
        '
        Me.btnButtonYES.BackColor = System.Drawing.SystemColors.Control
        Me.btnButtonYES.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnButtonYES.ForeColor = System.Drawing.Color.Blue
        Me.btnButtonYES.Location = New System.Drawing.Point(144, 8)
        Me.btnButtonYES.Margin = New System.Windows.Forms.Padding(4)
        Me.btnButtonYES.Name = "btnButtonYES"
        Me.btnButtonYES.Size = New System.Drawing.Size(85, 27)
        Me.btnButtonYES.TabIndex = 4
        Me.btnButtonYES.Text = "YES"
        Me.btnButtonYES.UseVisualStyleBackColor = True
        '
        'btnButtonNO
        '
        Me.btnButtonNO.BackColor = System.Drawing.SystemColors.Control
        Me.btnButtonNO.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnButtonNO.ForeColor = System.Drawing.Color.Red
        Me.btnButtonNO.Location = New System.Drawing.Point(237, 8)
        Me.btnButtonNO.Margin = New System.Windows.Forms.Padding(4)
        Me.btnButtonNO.Name = "btnButtonNO"
        Me.btnButtonNO.Size = New System.Drawing.Size(85, 27)
        Me.btnButtonNO.TabIndex = 3
        Me.btnButtonNO.Text = "NO"
        Me.btnButtonNO.UseVisualStyleBackColor = True
        '
        'btnButtonCANCEL
        '
        Me.btnButtonCANCEL.BackColor = System.Drawing.SystemColors.Control
        Me.btnButtonCANCEL.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnButtonCANCEL.ForeColor = System.Drawing.Color.DarkGreen
        Me.btnButtonCANCEL.Location = New System.Drawing.Point(330, 8)
        Me.btnButtonCANCEL.Margin = New System.Windows.Forms.Padding(4)
        Me.btnButtonCANCEL.Name = "btnButtonCANCEL"
        Me.btnButtonCANCEL.Size = New System.Drawing.Size(85, 27)
        Me.btnButtonCANCEL.TabIndex = 2
        Me.btnButtonCANCEL.Text = "CANCEL"
        Me.btnButtonCANCEL.UseVisualStyleBackColor = True
        '
        'btnButtonOK
        '
        Me.btnButtonOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnButtonOK.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnButtonOK.ForeColor = System.Drawing.Color.Blue
        Me.btnButtonOK.Location = New System.Drawing.Point(423, 8)
        Me.btnButtonOK.Margin = New System.Windows.Forms.Padding(4)
        Me.btnButtonOK.Name = "btnButtonOK"
        Me.btnButtonOK.Size = New System.Drawing.Size(85, 27)
        Me.btnButtonOK.TabIndex = 1
        Me.btnButtonOK.Text = "OK"
        Me.btnButtonOK.UseVisualStyleBackColor = True
        '
        'pnlErrMsg
        '
        Me.pnlErrMsg.BackColor = System.Drawing.SystemColors.Control
        Me.pnlErrMsg.Controls.Add(Me.txtHidden)
        Me.pnlErrMsg.Controls.Add(Me.txtErrMsg)
        Me.pnlErrMsg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlErrMsg.Location = New System.Drawing.Point(0, 74)
        Me.pnlErrMsg.Name = "pnlErrMsg"
        Me.pnlErrMsg.Size = New System.Drawing.Size(544, 182)
        Me.pnlErrMsg.TabIndex = 3
        '
        'txtHidden
        '
        Me.txtHidden.Font = New System.Drawing.Font("MS Gothic", 10.0!)
        Me.txtHidden.Location = New System.Drawing.Point(25, 121)
        Me.txtHidden.Name = "txtHidden"
        Me.txtHidden.Size = New System.Drawing.Size(54, 21)
        Me.txtHidden.TabIndex = 1
        Me.txtHidden.Text = "Hidden"
        Me.txtHidden.Visible = False
        '
        'txtErrMsg
        '
        Me.txtErrMsg.BackColor = System.Drawing.SystemColors.Control
        Me.txtErrMsg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtErrMsg.Font = New System.Drawing.Font("MS Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtErrMsg.Location = New System.Drawing.Point(12, 15)
        Me.txtErrMsg.Multiline = True
        Me.txtErrMsg.Name = "txtErrMsg"
        Me.txtErrMsg.ReadOnly = True
        Me.txtErrMsg.Size = New System.Drawing.Size(461, 100)
        Me.txtErrMsg.TabIndex = 0
        Me.txtErrMsg.Text = "aaaaa" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "WWWWW"
        Me.txtErrMsg.WordWrap = False
        '
        'pnlMsgPrmpt
        '
        Me.pnlMsgPrmpt.BackColor = System.Drawing.SystemColors.Control
        Me.pnlMsgPrmpt.Controls.Add(Me.lblMsgPrmpt)
        Me.pnlMsgPrmpt.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlMsgPrmpt.Location = New System.Drawing.Point(0, 256)
        Me.pnlMsgPrmpt.Name = "pnlMsgPrmpt"
        Me.pnlMsgPrmpt.Size = New System.Drawing.Size(544, 26)
        Me.pnlMsgPrmpt.TabIndex = 4
        '
        'lblMsgPrmpt
        '
        Me.lblMsgPrmpt.AutoSize = True
        Me.lblMsgPrmpt.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsgPrmpt.Location = New System.Drawing.Point(15, 7)
        Me.lblMsgPrmpt.Name = "lblMsgPrmpt"
        Me.lblMsgPrmpt.Size = New System.Drawing.Size(51, 17)
        Me.lblMsgPrmpt.TabIndex = 2
        Me.lblMsgPrmpt.Text = "Label1"
        '
        'pnlCopy
        '
        Me.pnlCopy.Controls.Add(Me.btnCopy)
        Me.pnlCopy.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCopy.Location = New System.Drawing.Point(0, 33)
        Me.pnlCopy.Name = "pnlCopy"
        Me.pnlCopy.Size = New System.Drawing.Size(544, 41)
        Me.pnlCopy.TabIndex = 5
        '
        'btnCopy
        '
        Me.btnCopy.BackColor = System.Drawing.SystemColors.Control
        Me.btnCopy.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopy.ForeColor = System.Drawing.Color.Indigo
        Me.btnCopy.Location = New System.Drawing.Point(6, 7)
        Me.btnCopy.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(108, 27)
        Me.btnCopy.TabIndex = 7
        Me.btnCopy.Text = "Copy Message"
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'frmMsgBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 330)
        Me.Controls.Add(Me.pnlErrMsg)
        Me.Controls.Add(Me.pnlCopy)
        Me.Controls.Add(Me.pnlMsgPrmpt)
        Me.Controls.Add(Me.pnlButton)
        Me.Controls.Add(Me.pnlMsgTitle)
        Me.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmMsgBox"
        Me.Text = "Error Message"
        Me.TopMost = True
        Me.pnlMsgTitle.ResumeLayout(False)
        Me.pnlMsgTitle.PerformLayout()
        Me.pnlButton.ResumeLayout(False)
        Me.pnlErrMsg.ResumeLayout(False)
        Me.pnlErrMsg.PerformLayout()
        Me.pnlMsgPrmpt.ResumeLayout(False)
        Me.pnlMsgPrmpt.PerformLayout()
        Me.pnlCopy.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMsgTitle As System.Windows.Forms.Panel
    Friend WithEvents pnlButton As System.Windows.Forms.Panel
    Friend WithEvents btnButtonOK As System.Windows.Forms.Button
    Friend WithEvents pnlErrMsg As System.Windows.Forms.Panel
    Friend WithEvents txtErrMsg As System.Windows.Forms.TextBox
    Friend WithEvents btnButtonYES As System.Windows.Forms.Button
    Friend WithEvents btnButtonNO As System.Windows.Forms.Button
    Friend WithEvents btnButtonCANCEL As System.Windows.Forms.Button
    Friend WithEvents lblMsgTitle As System.Windows.Forms.Label
    Friend WithEvents btnButtonRETRY As System.Windows.Forms.Button
    Friend WithEvents pnlMsgPrmpt As System.Windows.Forms.Panel
    Friend WithEvents lblMsgPrmpt As System.Windows.Forms.Label
    Friend WithEvents txtHidden As System.Windows.Forms.TextBox
    Friend WithEvents pnlCopy As System.Windows.Forms.Panel
    Friend WithEvents btnCopy As System.Windows.Forms.Button
End Class
