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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.lblRequestCode = New System.Windows.Forms.Label()
        Me.txtRequestCode = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.txtFax = New System.Windows.Forms.TextBox()
        Me.txtTel = New System.Windows.Forms.TextBox()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.txtZipCode = New System.Windows.Forms.TextBox()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.txtPostName = New System.Windows.Forms.TextBox()
        Me.txtCompanyName = New System.Windows.Forms.TextBox()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.lblFax = New System.Windows.Forms.Label()
        Me.lblTel = New System.Windows.Forms.Label()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.lblZipCode = New System.Windows.Forms.Label()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.lblPostName = New System.Windows.Forms.Label()
        Me.lblCompanyName = New System.Windows.Forms.Label()
        Me.lblOldSerialNo = New System.Windows.Forms.Label()
        Me.lblOldSerial = New System.Windows.Forms.Label()
        Me.lblNewSerialNo = New System.Windows.Forms.Label()
        Me.lblNewSerial = New System.Windows.Forms.Label()
        Me.lblActivate = New System.Windows.Forms.Label()
        Me.txtActivate = New System.Windows.Forms.TextBox()
        Me.btnEmail = New System.Windows.Forms.Button()
        Me.btnFax = New System.Windows.Forms.Button()
        Me.btnActivate = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblRequestCode
        '
        Me.lblRequestCode.AutoSize = True
        Me.lblRequestCode.Location = New System.Drawing.Point(12, 9)
        Me.lblRequestCode.Name = "lblRequestCode"
        Me.lblRequestCode.Size = New System.Drawing.Size(87, 12)
        Me.lblRequestCode.TabIndex = 0
        Me.lblRequestCode.Text = "リクエストコード ： "
        '
        'txtRequestCode
        '
        Me.txtRequestCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRequestCode.Location = New System.Drawing.Point(91, 9)
        Me.txtRequestCode.Name = "txtRequestCode"
        Me.txtRequestCode.Size = New System.Drawing.Size(393, 18)
        Me.txtRequestCode.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(98, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(272, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "必要事項を入力の上、所定のボタンをクリックして下さい。"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtEmail)
        Me.GroupBox1.Controls.Add(Me.txtFax)
        Me.GroupBox1.Controls.Add(Me.txtTel)
        Me.GroupBox1.Controls.Add(Me.txtAddress)
        Me.GroupBox1.Controls.Add(Me.txtZipCode)
        Me.GroupBox1.Controls.Add(Me.txtUserName)
        Me.GroupBox1.Controls.Add(Me.txtPostName)
        Me.GroupBox1.Controls.Add(Me.txtCompanyName)
        Me.GroupBox1.Controls.Add(Me.lblEmail)
        Me.GroupBox1.Controls.Add(Me.lblFax)
        Me.GroupBox1.Controls.Add(Me.lblTel)
        Me.GroupBox1.Controls.Add(Me.lblAddress)
        Me.GroupBox1.Controls.Add(Me.lblZipCode)
        Me.GroupBox1.Controls.Add(Me.lblUserName)
        Me.GroupBox1.Controls.Add(Me.lblPostName)
        Me.GroupBox1.Controls.Add(Me.lblCompanyName)
        Me.GroupBox1.Controls.Add(Me.lblOldSerialNo)
        Me.GroupBox1.Controls.Add(Me.lblOldSerial)
        Me.GroupBox1.Controls.Add(Me.lblNewSerialNo)
        Me.GroupBox1.Controls.Add(Me.lblNewSerial)
        Me.GroupBox1.Location = New System.Drawing.Point(60, 85)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(381, 307)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ユーザ情報"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(106, 270)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(263, 19)
        Me.txtEmail.TabIndex = 20
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(106, 240)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(128, 19)
        Me.txtFax.TabIndex = 19
        '
        'txtTel
        '
        Me.txtTel.Location = New System.Drawing.Point(106, 210)
        Me.txtTel.Name = "txtTel"
        Me.txtTel.Size = New System.Drawing.Size(128, 19)
        Me.txtTel.TabIndex = 18
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(106, 180)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(263, 19)
        Me.txtAddress.TabIndex = 17
        '
        'txtZipCode
        '
        Me.txtZipCode.Location = New System.Drawing.Point(106, 150)
        Me.txtZipCode.Name = "txtZipCode"
        Me.txtZipCode.Size = New System.Drawing.Size(85, 19)
        Me.txtZipCode.TabIndex = 16
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(106, 120)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(263, 19)
        Me.txtUserName.TabIndex = 15
        '
        'txtPostName
        '
        Me.txtPostName.Location = New System.Drawing.Point(106, 90)
        Me.txtPostName.Name = "txtPostName"
        Me.txtPostName.Size = New System.Drawing.Size(263, 19)
        Me.txtPostName.TabIndex = 14
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Location = New System.Drawing.Point(106, 57)
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Size = New System.Drawing.Size(263, 19)
        Me.txtCompanyName.TabIndex = 13
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Location = New System.Drawing.Point(13, 270)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(49, 12)
        Me.lblEmail.TabIndex = 12
        Me.lblEmail.Text = "E-mail： "
        '
        'lblFax
        '
        Me.lblFax.AutoSize = True
        Me.lblFax.Location = New System.Drawing.Point(11, 240)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(61, 12)
        Me.lblFax.TabIndex = 11
        Me.lblFax.Text = "FAX番号： "
        '
        'lblTel
        '
        Me.lblTel.AutoSize = True
        Me.lblTel.Location = New System.Drawing.Point(11, 210)
        Me.lblTel.Name = "lblTel"
        Me.lblTel.Size = New System.Drawing.Size(63, 12)
        Me.lblTel.TabIndex = 10
        Me.lblTel.Text = "電話番号： "
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.Location = New System.Drawing.Point(11, 180)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(39, 12)
        Me.lblAddress.TabIndex = 9
        Me.lblAddress.Text = "住所： "
        '
        'lblZipCode
        '
        Me.lblZipCode.AutoSize = True
        Me.lblZipCode.Location = New System.Drawing.Point(11, 150)
        Me.lblZipCode.Name = "lblZipCode"
        Me.lblZipCode.Size = New System.Drawing.Size(63, 12)
        Me.lblZipCode.TabIndex = 8
        Me.lblZipCode.Text = "郵便番号： "
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Location = New System.Drawing.Point(11, 120)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(99, 12)
        Me.lblUserName.TabIndex = 7
        Me.lblUserName.Text = "使用者名（必須）： "
        '
        'lblPostName
        '
        Me.lblPostName.AutoSize = True
        Me.lblPostName.Location = New System.Drawing.Point(11, 90)
        Me.lblPostName.Name = "lblPostName"
        Me.lblPostName.Size = New System.Drawing.Size(51, 12)
        Me.lblPostName.TabIndex = 6
        Me.lblPostName.Text = "部署名： "
        '
        'lblCompanyName
        '
        Me.lblCompanyName.AutoSize = True
        Me.lblCompanyName.Location = New System.Drawing.Point(11, 60)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(87, 12)
        Me.lblCompanyName.TabIndex = 5
        Me.lblCompanyName.Text = "会社名（必須）： "
        '
        'lblOldSerialNo
        '
        Me.lblOldSerialNo.AutoSize = True
        Me.lblOldSerialNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOldSerialNo.Location = New System.Drawing.Point(282, 30)
        Me.lblOldSerialNo.Name = "lblOldSerialNo"
        Me.lblOldSerialNo.Size = New System.Drawing.Size(74, 14)
        Me.lblOldSerialNo.TabIndex = 4
        Me.lblOldSerialNo.Text = "MSS16U1234"
        '
        'lblOldSerial
        '
        Me.lblOldSerial.AutoSize = True
        Me.lblOldSerial.Location = New System.Drawing.Point(200, 30)
        Me.lblOldSerial.Name = "lblOldSerial"
        Me.lblOldSerial.Size = New System.Drawing.Size(87, 12)
        Me.lblOldSerial.TabIndex = 3
        Me.lblOldSerial.Text = "旧シリアル番号： "
        '
        'lblNewSerialNo
        '
        Me.lblNewSerialNo.AutoSize = True
        Me.lblNewSerialNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNewSerialNo.Location = New System.Drawing.Point(93, 30)
        Me.lblNewSerialNo.Name = "lblNewSerialNo"
        Me.lblNewSerialNo.Size = New System.Drawing.Size(74, 14)
        Me.lblNewSerialNo.TabIndex = 2
        Me.lblNewSerialNo.Text = "MSS17U1234"
        '
        'lblNewSerial
        '
        Me.lblNewSerial.AutoSize = True
        Me.lblNewSerial.Location = New System.Drawing.Point(11, 30)
        Me.lblNewSerial.Name = "lblNewSerial"
        Me.lblNewSerial.Size = New System.Drawing.Size(87, 12)
        Me.lblNewSerial.TabIndex = 1
        Me.lblNewSerial.Text = "新シリアル番号： "
        '
        'lblActivate
        '
        Me.lblActivate.AutoSize = True
        Me.lblActivate.Enabled = False
        Me.lblActivate.Location = New System.Drawing.Point(14, 398)
        Me.lblActivate.Name = "lblActivate"
        Me.lblActivate.Size = New System.Drawing.Size(70, 12)
        Me.lblActivate.TabIndex = 4
        Me.lblActivate.Text = "承認コード ： "
        '
        'txtActivate
        '
        Me.txtActivate.Enabled = False
        Me.txtActivate.Location = New System.Drawing.Point(90, 398)
        Me.txtActivate.Name = "txtActivate"
        Me.txtActivate.Size = New System.Drawing.Size(394, 19)
        Me.txtActivate.TabIndex = 5
        '
        'btnEmail
        '
        Me.btnEmail.Location = New System.Drawing.Point(60, 439)
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.Size = New System.Drawing.Size(51, 27)
        Me.btnEmail.TabIndex = 6
        Me.btnEmail.Text = "E-mail"
        Me.btnEmail.UseVisualStyleBackColor = True
        '
        'btnFax
        '
        Me.btnFax.Location = New System.Drawing.Point(219, 439)
        Me.btnFax.Name = "btnFax"
        Me.btnFax.Size = New System.Drawing.Size(51, 27)
        Me.btnFax.TabIndex = 7
        Me.btnFax.Text = "FAX"
        Me.btnFax.UseVisualStyleBackColor = True
        '
        'btnActivate
        '
        Me.btnActivate.Enabled = False
        Me.btnActivate.Location = New System.Drawing.Point(390, 439)
        Me.btnActivate.Name = "btnActivate"
        Me.btnActivate.Size = New System.Drawing.Size(51, 27)
        Me.btnActivate.TabIndex = 8
        Me.btnActivate.Text = "承認"
        Me.btnActivate.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(496, 478)
        Me.Controls.Add(Me.btnActivate)
        Me.Controls.Add(Me.btnFax)
        Me.Controls.Add(Me.btnEmail)
        Me.Controls.Add(Me.txtActivate)
        Me.Controls.Add(Me.lblActivate)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtRequestCode)
        Me.Controls.Add(Me.lblRequestCode)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "Security Update Tool for M-Draf Spirit 2017"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblRequestCode As System.Windows.Forms.Label
    Friend WithEvents txtRequestCode As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblNewSerial As Label
    Friend WithEvents lblEmail As Label
    Friend WithEvents lblFax As Label
    Friend WithEvents lblTel As Label
    Friend WithEvents lblAddress As Label
    Friend WithEvents lblZipCode As Label
    Friend WithEvents lblUserName As Label
    Friend WithEvents lblPostName As Label
    Friend WithEvents lblCompanyName As Label
    Friend WithEvents lblOldSerialNo As Label
    Friend WithEvents lblOldSerial As Label
    Friend WithEvents lblNewSerialNo As Label
    Friend WithEvents lblActivate As Label
    Friend WithEvents txtActivate As TextBox
    Friend WithEvents btnEmail As Button
    Friend WithEvents btnFax As Button
    Friend WithEvents btnActivate As Button
    Friend WithEvents txtEmail As TextBox
    Friend WithEvents txtFax As TextBox
    Friend WithEvents txtTel As TextBox
    Friend WithEvents txtAddress As TextBox
    Friend WithEvents txtZipCode As TextBox
    Friend WithEvents txtUserName As TextBox
    Friend WithEvents txtPostName As TextBox
    Friend WithEvents txtCompanyName As TextBox
End Class
