<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSetScheduleJob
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSetScheduleJob))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.NO = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DATETIME = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.LAUNCHERJOB = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.lblHint = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnSET = New System.Windows.Forms.Button
        Me.btnRef = New System.Windows.Forms.Button
        Me.cmbNo = New System.Windows.Forms.ComboBox
        Me.lbltitle03 = New System.Windows.Forms.Label
        Me.lblTitle01 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtTimeM = New System.Windows.Forms.TextBox
        Me.txtTimeH = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDateD = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtDateM = New System.Windows.Forms.TextBox
        Me.txtDateY = New System.Windows.Forms.TextBox
        Me.lblTitle02 = New System.Windows.Forms.Label
        Me.cmbJob = New System.Windows.Forms.ComboBox
        Me.btnDel = New System.Windows.Forms.Button
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Silver
        DataGridViewCellStyle1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NO, Me.DATETIME, Me.LAUNCHERJOB})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridView1.Location = New System.Drawing.Point(1, 185)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(570, 141)
        Me.DataGridView1.TabIndex = 66
        '
        'NO
        '
        Me.NO.HeaderText = "No"
        Me.NO.Name = "NO"
        Me.NO.Width = 40
        '
        'DATETIME
        '
        Me.DATETIME.HeaderText = "年月日時分"
        Me.DATETIME.Name = "DATETIME"
        Me.DATETIME.Width = 170
        '
        'LAUNCHERJOB
        '
        Me.LAUNCHERJOB.HeaderText = "ジョブ"
        Me.LAUNCHERJOB.Name = "LAUNCHERJOB"
        Me.LAUNCHERJOB.Width = 400
        '
        'lblHint
        '
        Me.lblHint.AutoSize = True
        Me.lblHint.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblHint.Location = New System.Drawing.Point(103, 115)
        Me.lblHint.Name = "lblHint"
        Me.lblHint.Size = New System.Drawing.Size(179, 12)
        Me.lblHint.TabIndex = 65
        Me.lblHint.Text = "ドラッグアンドドロップで指定できます。"
        Me.lblHint.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.Blue
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(18, 137)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(105, 37)
        Me.btnCancel.TabIndex = 63
        Me.btnCancel.Text = "戻る"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnSET
        '
        Me.btnSET.BackColor = System.Drawing.Color.Red
        Me.btnSET.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSET.ForeColor = System.Drawing.Color.White
        Me.btnSET.Location = New System.Drawing.Point(339, 137)
        Me.btnSET.Name = "btnSET"
        Me.btnSET.Size = New System.Drawing.Size(105, 37)
        Me.btnSET.TabIndex = 62
        Me.btnSET.Text = "登 録"
        Me.btnSET.UseVisualStyleBackColor = False
        '
        'btnRef
        '
        Me.btnRef.BackColor = System.Drawing.Color.Olive
        Me.btnRef.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRef.ForeColor = System.Drawing.Color.White
        Me.btnRef.Location = New System.Drawing.Point(505, 114)
        Me.btnRef.Name = "btnRef"
        Me.btnRef.Size = New System.Drawing.Size(53, 29)
        Me.btnRef.TabIndex = 61
        Me.btnRef.Text = "参照"
        Me.btnRef.UseVisualStyleBackColor = False
        '
        'cmbNo
        '
        Me.cmbNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNo.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbNo.FormattingEnabled = True
        Me.cmbNo.Location = New System.Drawing.Point(95, 15)
        Me.cmbNo.Name = "cmbNo"
        Me.cmbNo.Size = New System.Drawing.Size(68, 27)
        Me.cmbNo.TabIndex = 59
        '
        'lbltitle03
        '
        Me.lbltitle03.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbltitle03.ForeColor = System.Drawing.Color.White
        Me.lbltitle03.Location = New System.Drawing.Point(15, 95)
        Me.lbltitle03.Name = "lbltitle03"
        Me.lbltitle03.Size = New System.Drawing.Size(61, 17)
        Me.lbltitle03.TabIndex = 58
        Me.lbltitle03.Text = "ジョブ"
        '
        'lblTitle01
        '
        Me.lblTitle01.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle01.ForeColor = System.Drawing.Color.White
        Me.lblTitle01.Location = New System.Drawing.Point(15, 22)
        Me.lblTitle01.Name = "lblTitle01"
        Me.lblTitle01.Size = New System.Drawing.Size(61, 17)
        Me.lblTitle01.TabIndex = 56
        Me.lblTitle01.Text = "Ｎｏ"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(382, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(25, 16)
        Me.Label4.TabIndex = 77
        Me.Label4.Text = "分"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(324, 60)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 16)
        Me.Label5.TabIndex = 76
        Me.Label5.Text = "時"
        '
        'txtTimeM
        '
        Me.txtTimeM.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTimeM.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtTimeM.Location = New System.Drawing.Point(350, 55)
        Me.txtTimeM.Name = "txtTimeM"
        Me.txtTimeM.Size = New System.Drawing.Size(30, 26)
        Me.txtTimeM.TabIndex = 72
        Me.txtTimeM.Text = "MM"
        Me.txtTimeM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTimeH
        '
        Me.txtTimeH.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTimeH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtTimeH.Location = New System.Drawing.Point(291, 55)
        Me.txtTimeH.Name = "txtTimeH"
        Me.txtTimeH.Size = New System.Drawing.Size(30, 26)
        Me.txtTimeH.TabIndex = 71
        Me.txtTimeH.Text = "HH"
        Me.txtTimeH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(263, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 16)
        Me.Label3.TabIndex = 75
        Me.Label3.Text = "日"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(205, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 16)
        Me.Label2.TabIndex = 74
        Me.Label2.Text = "月"
        '
        'txtDateD
        '
        Me.txtDateD.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDateD.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtDateD.Location = New System.Drawing.Point(230, 55)
        Me.txtDateD.Name = "txtDateD"
        Me.txtDateD.Size = New System.Drawing.Size(30, 26)
        Me.txtDateD.TabIndex = 70
        Me.txtDateD.Text = "DD"
        Me.txtDateD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(146, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 16)
        Me.Label1.TabIndex = 73
        Me.Label1.Text = "年"
        '
        'txtDateM
        '
        Me.txtDateM.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDateM.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtDateM.Location = New System.Drawing.Point(172, 55)
        Me.txtDateM.Name = "txtDateM"
        Me.txtDateM.Size = New System.Drawing.Size(30, 26)
        Me.txtDateM.TabIndex = 69
        Me.txtDateM.Text = "MM"
        Me.txtDateM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDateY
        '
        Me.txtDateY.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDateY.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtDateY.Location = New System.Drawing.Point(95, 55)
        Me.txtDateY.Name = "txtDateY"
        Me.txtDateY.Size = New System.Drawing.Size(50, 26)
        Me.txtDateY.TabIndex = 68
        Me.txtDateY.Text = "YYYY"
        Me.txtDateY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTitle02
        '
        Me.lblTitle02.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle02.ForeColor = System.Drawing.Color.White
        Me.lblTitle02.Location = New System.Drawing.Point(15, 59)
        Me.lblTitle02.Name = "lblTitle02"
        Me.lblTitle02.Size = New System.Drawing.Size(76, 22)
        Me.lblTitle02.TabIndex = 78
        Me.lblTitle02.Text = "実行時分"
        '
        'cmbJob
        '
        Me.cmbJob.AllowDrop = True
        Me.cmbJob.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbJob.FormattingEnabled = True
        Me.cmbJob.Location = New System.Drawing.Point(95, 94)
        Me.cmbJob.Name = "cmbJob"
        Me.cmbJob.Size = New System.Drawing.Size(461, 21)
        Me.cmbJob.TabIndex = 79
        Me.cmbJob.Text = "1234567890"
        '
        'btnDel
        '
        Me.btnDel.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnDel.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDel.ForeColor = System.Drawing.Color.White
        Me.btnDel.Location = New System.Drawing.Point(192, 137)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(69, 35)
        Me.btnDel.TabIndex = 80
        Me.btnDel.Text = "削除"
        Me.btnDel.UseVisualStyleBackColor = False
        '
        'FrmSetScheduleJob
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(572, 326)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.cmbJob)
        Me.Controls.Add(Me.lblTitle02)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtTimeM)
        Me.Controls.Add(Me.txtTimeH)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDateD)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtDateM)
        Me.Controls.Add(Me.txtDateY)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.lblHint)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSET)
        Me.Controls.Add(Me.btnRef)
        Me.Controls.Add(Me.cmbNo)
        Me.Controls.Add(Me.lbltitle03)
        Me.Controls.Add(Me.lblTitle01)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmSetScheduleJob"
        Me.Text = "スケジュールジョブの設定"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents lblHint As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSET As System.Windows.Forms.Button
    Friend WithEvents btnRef As System.Windows.Forms.Button
    Friend WithEvents cmbNo As System.Windows.Forms.ComboBox
    Friend WithEvents lbltitle03 As System.Windows.Forms.Label
    Friend WithEvents lblTitle01 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtTimeM As System.Windows.Forms.TextBox
    Friend WithEvents txtTimeH As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDateD As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDateM As System.Windows.Forms.TextBox
    Friend WithEvents txtDateY As System.Windows.Forms.TextBox
    Friend WithEvents lblTitle02 As System.Windows.Forms.Label
    Friend WithEvents cmbJob As System.Windows.Forms.ComboBox
    Friend WithEvents NO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DATETIME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LAUNCHERJOB As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnDel As System.Windows.Forms.Button
End Class
