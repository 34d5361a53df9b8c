<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mFrm商品抽出一覧
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvBody = New System.Windows.Forms.DataGridView()
        Me.lblTITLE = New System.Windows.Forms.Label()
        Me.gbx出力順位 = New System.Windows.Forms.GroupBox()
        Me.KanjiOrderRadio = New System.Windows.Forms.RadioButton()
        Me.DepartmentOrderRadio = New System.Windows.Forms.RadioButton()
        Me.ProductOrderRadio = New System.Windows.Forms.RadioButton()
        Me.StoreProductOrderRadio = New System.Windows.Forms.RadioButton()
        Me.CntFP = New cntFkeyPanel86.cntFkeyPanel86()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbl抽出 = New System.Windows.Forms.Label()
        Me.lbl対象 = New System.Windows.Forms.Label()
        Me.lblVer = New System.Windows.Forms.Label()
        CType(Me.dgvBody, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbx出力順位.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvBody
        '
        Me.dgvBody.AllowUserToAddRows = False
        Me.dgvBody.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBody.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvBody.ColumnHeadersHeight = 24
        Me.dgvBody.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvBody.Location = New System.Drawing.Point(0, 30)
        Me.dgvBody.Name = "dgvBody"
        Me.dgvBody.ReadOnly = True
        Me.dgvBody.RowHeadersVisible = False
        Me.dgvBody.RowTemplate.Height = 21
        Me.dgvBody.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvBody.Size = New System.Drawing.Size(797, 528)
        Me.dgvBody.TabIndex = 7
        '
        'lblTITLE
        '
        Me.lblTITLE.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTITLE.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTITLE.ForeColor = System.Drawing.Color.Yellow
        Me.lblTITLE.Location = New System.Drawing.Point(0, 0)
        Me.lblTITLE.Name = "lblTITLE"
        Me.lblTITLE.Size = New System.Drawing.Size(498, 30)
        Me.lblTITLE.TabIndex = 251
        Me.lblTITLE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gbx出力順位
        '
        Me.gbx出力順位.Controls.Add(Me.KanjiOrderRadio)
        Me.gbx出力順位.Controls.Add(Me.DepartmentOrderRadio)
        Me.gbx出力順位.Controls.Add(Me.ProductOrderRadio)
        Me.gbx出力順位.Controls.Add(Me.StoreProductOrderRadio)
        Me.gbx出力順位.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.gbx出力順位.Location = New System.Drawing.Point(12, 564)
        Me.gbx出力順位.Name = "gbx出力順位"
        Me.gbx出力順位.Size = New System.Drawing.Size(773, 52)
        Me.gbx出力順位.TabIndex = 252
        Me.gbx出力順位.TabStop = False
        Me.gbx出力順位.Text = "出力順位"
        '
        'KanjiOrderRadio
        '
        Me.KanjiOrderRadio.Location = New System.Drawing.Point(612, 24)
        Me.KanjiOrderRadio.Name = "KanjiOrderRadio"
        Me.KanjiOrderRadio.Size = New System.Drawing.Size(120, 19)
        Me.KanjiOrderRadio.TabIndex = 3
        Me.KanjiOrderRadio.TabStop = True
        Me.KanjiOrderRadio.Text = "漢字順"
        Me.KanjiOrderRadio.UseVisualStyleBackColor = True
        '
        'DepartmentOrderRadio
        '
        Me.DepartmentOrderRadio.Location = New System.Drawing.Point(424, 24)
        Me.DepartmentOrderRadio.Name = "DepartmentOrderRadio"
        Me.DepartmentOrderRadio.Size = New System.Drawing.Size(120, 19)
        Me.DepartmentOrderRadio.TabIndex = 2
        Me.DepartmentOrderRadio.TabStop = True
        Me.DepartmentOrderRadio.Text = "部門順"
        Me.DepartmentOrderRadio.UseVisualStyleBackColor = True
        '
        'ProductOrderRadio
        '
        Me.ProductOrderRadio.Location = New System.Drawing.Point(252, 24)
        Me.ProductOrderRadio.Name = "ProductOrderRadio"
        Me.ProductOrderRadio.Size = New System.Drawing.Size(120, 19)
        Me.ProductOrderRadio.TabIndex = 1
        Me.ProductOrderRadio.TabStop = True
        Me.ProductOrderRadio.Text = "商品順"
        Me.ProductOrderRadio.UseVisualStyleBackColor = True
        '
        'StoreProductOrderRadio
        '
        Me.StoreProductOrderRadio.Checked = True
        Me.StoreProductOrderRadio.Location = New System.Drawing.Point(88, 24)
        Me.StoreProductOrderRadio.Name = "StoreProductOrderRadio"
        Me.StoreProductOrderRadio.Size = New System.Drawing.Size(120, 19)
        Me.StoreProductOrderRadio.TabIndex = 0
        Me.StoreProductOrderRadio.TabStop = True
        Me.StoreProductOrderRadio.Text = "店舗・商品順"
        Me.StoreProductOrderRadio.UseVisualStyleBackColor = True
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 622)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(803, 91)
        Me.CntFP.TabIndex = 253
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(504, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 20)
        Me.Label1.TabIndex = 254
        Me.Label1.Text = "抽出件数:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(652, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 20)
        Me.Label2.TabIndex = 255
        Me.Label2.Text = "対象件数:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Yellow
        Me.Label3.Location = New System.Drawing.Point(495, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(305, 30)
        Me.Label3.TabIndex = 256
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl抽出
        '
        Me.lbl抽出.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl抽出.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl抽出.ForeColor = System.Drawing.Color.White
        Me.lbl抽出.Location = New System.Drawing.Point(576, 8)
        Me.lbl抽出.Name = "lbl抽出"
        Me.lbl抽出.Size = New System.Drawing.Size(64, 20)
        Me.lbl抽出.TabIndex = 257
        Me.lbl抽出.Text = "0"
        Me.lbl抽出.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lbl対象
        '
        Me.lbl対象.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl対象.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl対象.ForeColor = System.Drawing.Color.White
        Me.lbl対象.Location = New System.Drawing.Point(724, 8)
        Me.lbl対象.Name = "lbl対象"
        Me.lbl対象.Size = New System.Drawing.Size(64, 20)
        Me.lbl対象.TabIndex = 258
        Me.lbl対象.Text = "0"
        Me.lbl対象.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblVer
        '
        Me.lblVer.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblVer.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblVer.ForeColor = System.Drawing.Color.White
        Me.lblVer.Location = New System.Drawing.Point(2, -2)
        Me.lblVer.Name = "lblVer"
        Me.lblVer.Size = New System.Drawing.Size(89, 30)
        Me.lblVer.TabIndex = 259
        Me.lblVer.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'mFrm商品抽出一覧
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(797, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblVer)
        Me.Controls.Add(Me.lbl対象)
        Me.Controls.Add(Me.lbl抽出)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.gbx出力順位)
        Me.Controls.Add(Me.lblTITLE)
        Me.Controls.Add(Me.dgvBody)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mFrm商品抽出一覧"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "商品抽出一覧"
        CType(Me.dgvBody, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbx出力順位.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvBody As System.Windows.Forms.DataGridView
    Friend WithEvents lblTITLE As System.Windows.Forms.Label
    Friend WithEvents gbx出力順位 As System.Windows.Forms.GroupBox
    Friend WithEvents ProductOrderRadio As System.Windows.Forms.RadioButton
    Friend WithEvents StoreProductOrderRadio As System.Windows.Forms.RadioButton
    Friend WithEvents DepartmentOrderRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbl抽出 As System.Windows.Forms.Label
    Friend WithEvents lbl対象 As System.Windows.Forms.Label
    Friend WithEvents KanjiOrderRadio As System.Windows.Forms.RadioButton
    Public WithEvents CntFP As cntFkeyPanel86.cntFkeyPanel86
    Friend WithEvents lblVer As System.Windows.Forms.Label

End Class
