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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.tmrSystem = New System.Windows.Forms.Timer(Me.components)
        Me.txtEventSystem = New System.Windows.Forms.TextBox
        Me.lblMyTitle = New System.Windows.Forms.Label
        Me.btnSetting = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.BackColor = System.Drawing.Color.Black
        Me.ListBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 12
        Me.ListBox1.Location = New System.Drawing.Point(4, 26)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(348, 256)
        Me.ListBox1.TabIndex = 0
        '
        'tmrSystem
        '
        '
        'txtEventSystem
        '
        Me.txtEventSystem.Location = New System.Drawing.Point(1, 35)
        Me.txtEventSystem.Name = "txtEventSystem"
        Me.txtEventSystem.Size = New System.Drawing.Size(17, 19)
        Me.txtEventSystem.TabIndex = 1
        Me.txtEventSystem.Visible = False
        '
        'lblMyTitle
        '
        Me.lblMyTitle.Font = New System.Drawing.Font("ＭＳ 明朝", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMyTitle.ForeColor = System.Drawing.Color.Yellow
        Me.lblMyTitle.Location = New System.Drawing.Point(4, 3)
        Me.lblMyTitle.Name = "lblMyTitle"
        Me.lblMyTitle.Size = New System.Drawing.Size(348, 21)
        Me.lblMyTitle.TabIndex = 2
        Me.lblMyTitle.Text = "ジョブ・スケジューラ"
        Me.lblMyTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSetting
        '
        Me.btnSetting.BackColor = System.Drawing.Color.Gray
        Me.btnSetting.ForeColor = System.Drawing.Color.White
        Me.btnSetting.Location = New System.Drawing.Point(298, 3)
        Me.btnSetting.Name = "btnSetting"
        Me.btnSetting.Size = New System.Drawing.Size(55, 23)
        Me.btnSetting.TabIndex = 3
        Me.btnSetting.Text = "設定"
        Me.btnSetting.UseVisualStyleBackColor = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(355, 284)
        Me.Controls.Add(Me.btnSetting)
        Me.Controls.Add(Me.lblMyTitle)
        Me.Controls.Add(Me.txtEventSystem)
        Me.Controls.Add(Me.ListBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "JobScheduler"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents tmrSystem As System.Windows.Forms.Timer
    Friend WithEvents txtEventSystem As System.Windows.Forms.TextBox
    Friend WithEvents lblMyTitle As System.Windows.Forms.Label
    Friend WithEvents btnSetting As System.Windows.Forms.Button

End Class
