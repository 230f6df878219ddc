<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGetSerialNo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGetSerialNo))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtNewSerialNo = New System.Windows.Forms.TextBox()
        Me.txtOldSerialNo = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(112, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(138, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "新シリアル番号 ：  MSS17U"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(112, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "旧シリアル番号 ："
        '
        'txtNewSerialNo
        '
        Me.txtNewSerialNo.Location = New System.Drawing.Point(249, 27)
        Me.txtNewSerialNo.Name = "txtNewSerialNo"
        Me.txtNewSerialNo.Size = New System.Drawing.Size(32, 19)
        Me.txtNewSerialNo.TabIndex = 2
        '
        'txtOldSerialNo
        '
        Me.txtOldSerialNo.Location = New System.Drawing.Point(205, 54)
        Me.txtOldSerialNo.Name = "txtOldSerialNo"
        Me.txtOldSerialNo.Size = New System.Drawing.Size(76, 19)
        Me.txtOldSerialNo.TabIndex = 3
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(171, 90)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(63, 28)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "O K"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frmGetSerialNo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(391, 129)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtOldSerialNo)
        Me.Controls.Add(Me.txtNewSerialNo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmGetSerialNo"
        Me.Text = "Security Update Tool for M-Draf Spirit 2017"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNewSerialNo As System.Windows.Forms.TextBox
    Friend WithEvents txtOldSerialNo As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
