<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSK2911_抽出表示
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
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle1 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle2 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle3 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle4 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle5 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle6 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle7 = New System.Windows.Forms.DataGridViewCellStyle
        Me.CntFP1 = New cntFkeyPanel.cntFkeyPanel
        Me.CntHP1 = New cntHaedPanel.cntHeadPanel
        Me.dgv基準企画 = New System.Windows.Forms.DataGridView
        Me.FLAG = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.CD = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NM = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.STRDATE = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ENDDATE = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.COUNT = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.KEIHI = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.MEMO = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblTenpo = New System.Windows.Forms.Label
        Me.lblTenpo_S = New System.Windows.Forms.Label
        Me.lblTenpo_E = New System.Windows.Forms.Label
        Me.lblDATE_E = New System.Windows.Forms.Label
        Me.lblDATE_S = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblDATE = New System.Windows.Forms.Label
        Me.lblKIKAKU_E = New System.Windows.Forms.Label
        Me.lblKIKAKU_S = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblKIKAKU = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.dgv対比企画 = New System.Windows.Forms.DataGridView
        Me.FLAG1 = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.CD1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NM1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.STRDATE1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ENDDATE1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.COUNT1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.KEIHI1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.MEMO1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label5 = New System.Windows.Forms.Label
        Me.lbl順位 = New System.Windows.Forms.Label
        CType(Me.dgv基準企画, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgv対比企画, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CntFP1
        '
        Me.CntFP1.Location = New System.Drawing.Point(0, 608)
        Me.CntFP1.Name = "CntFP1"
        Me.CntFP1.Size = New System.Drawing.Size(1016, 100)
        Me.CntFP1.TabIndex = 0
        '
        'CntHP1
        '
        Me.CntHP1.Location = New System.Drawing.Point(0, 0)
        Me.CntHP1.Name = "CntHP1"
        Me.CntHP1.Size = New System.Drawing.Size(1012, 100)
        Me.CntHP1.TabIndex = 1
        '
        'dgv基準企画
        '
        Me.dgv基準企画.AllowUserToAddRows = False
        Me.dgv基準企画.AllowUserToDeleteRows = False
        Me.dgv基準企画.AllowUserToResizeColumns = False
        Me.dgv基準企画.AllowUserToResizeRows = False
        Me.dgv基準企画.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv基準企画.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.dgv基準企画.ColumnHeadersHeight = 25
        Me.dgv基準企画.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgv基準企画.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FLAG, Me.CD, Me.NM, Me.STRDATE, Me.ENDDATE, Me.COUNT, Me.KEIHI, Me.MEMO})
        Me.dgv基準企画.Location = New System.Drawing.Point(108, 156)
        Me.dgv基準企画.MultiSelect = False
        Me.dgv基準企画.Name = "dgv基準企画"
        Me.dgv基準企画.RowHeadersVisible = False
        Me.dgv基準企画.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgv基準企画.RowTemplate.Height = 21
        Me.dgv基準企画.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv基準企画.Size = New System.Drawing.Size(844, 132)
        Me.dgv基準企画.TabIndex = 2
        '
        'FLAG
        '
        Me.FLAG.DataPropertyName = "FLAG"
        Me.FLAG.HeaderText = "対象*"
        Me.FLAG.Name = "FLAG"
        Me.FLAG.ReadOnly = True
        Me.FLAG.Width = 60
        '
        'CD
        '
        Me.CD.DataPropertyName = "CD"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.Format = "#0"
        Me.CD.DefaultCellStyle = DataGridViewCellStyle12
        Me.CD.HeaderText = "企画*"
        Me.CD.Name = "CD"
        Me.CD.ReadOnly = True
        Me.CD.Width = 50
        '
        'NM
        '
        Me.NM.DataPropertyName = "NM"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.NM.DefaultCellStyle = DataGridViewCellStyle13
        Me.NM.HeaderText = "企画名称*"
        Me.NM.Name = "NM"
        Me.NM.ReadOnly = True
        '
        'STRDATE
        '
        Me.STRDATE.DataPropertyName = "STRDATE"
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle14.Format = "0000/00/00"
        Me.STRDATE.DefaultCellStyle = DataGridViewCellStyle14
        Me.STRDATE.HeaderText = "開始日付*"
        Me.STRDATE.Name = "STRDATE"
        Me.STRDATE.ReadOnly = True
        Me.STRDATE.Width = 80
        '
        'ENDDATE
        '
        Me.ENDDATE.DataPropertyName = "ENDDATE"
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle15.Format = "0000/00/00"
        Me.ENDDATE.DefaultCellStyle = DataGridViewCellStyle15
        Me.ENDDATE.HeaderText = "終了日付*"
        Me.ENDDATE.Name = "ENDDATE"
        Me.ENDDATE.ReadOnly = True
        Me.ENDDATE.Width = 80
        '
        'COUNT
        '
        Me.COUNT.DataPropertyName = "COUNT"
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle16.Format = "#,##0"
        Me.COUNT.DefaultCellStyle = DataGridViewCellStyle16
        Me.COUNT.HeaderText = "顧客数*"
        Me.COUNT.Name = "COUNT"
        Me.COUNT.ReadOnly = True
        Me.COUNT.Width = 60
        '
        'KEIHI
        '
        Me.KEIHI.DataPropertyName = "KEIHI"
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle17.Format = "#,##0"
        Me.KEIHI.DefaultCellStyle = DataGridViewCellStyle17
        Me.KEIHI.HeaderText = "経費*"
        Me.KEIHI.Name = "KEIHI"
        Me.KEIHI.ReadOnly = True
        Me.KEIHI.Width = 60
        '
        'MEMO
        '
        Me.MEMO.DataPropertyName = "MEMO"
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.MEMO.DefaultCellStyle = DataGridViewCellStyle18
        Me.MEMO.HeaderText = "備考*"
        Me.MEMO.Name = "MEMO"
        Me.MEMO.ReadOnly = True
        Me.MEMO.Width = 348
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(234, 108)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(20, 18)
        Me.Label1.TabIndex = 144
        Me.Label1.Text = "～"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblTenpo
        '
        Me.lblTenpo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblTenpo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTenpo.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTenpo.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTenpo.Location = New System.Drawing.Point(76, 108)
        Me.lblTenpo.Name = "lblTenpo"
        Me.lblTenpo.Size = New System.Drawing.Size(70, 18)
        Me.lblTenpo.TabIndex = 143
        Me.lblTenpo.Text = "店舗*:"
        Me.lblTenpo.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblTenpo_S
        '
        Me.lblTenpo_S.BackColor = System.Drawing.Color.White
        Me.lblTenpo_S.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTenpo_S.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTenpo_S.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTenpo_S.Location = New System.Drawing.Point(146, 108)
        Me.lblTenpo_S.Name = "lblTenpo_S"
        Me.lblTenpo_S.Size = New System.Drawing.Size(88, 18)
        Me.lblTenpo_S.TabIndex = 149
        Me.lblTenpo_S.Text = "店舗*:"
        Me.lblTenpo_S.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblTenpo_E
        '
        Me.lblTenpo_E.BackColor = System.Drawing.Color.White
        Me.lblTenpo_E.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTenpo_E.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTenpo_E.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTenpo_E.Location = New System.Drawing.Point(254, 108)
        Me.lblTenpo_E.Name = "lblTenpo_E"
        Me.lblTenpo_E.Size = New System.Drawing.Size(88, 18)
        Me.lblTenpo_E.TabIndex = 150
        Me.lblTenpo_E.Text = "店舗*:"
        Me.lblTenpo_E.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblDATE_E
        '
        Me.lblDATE_E.BackColor = System.Drawing.Color.White
        Me.lblDATE_E.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDATE_E.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDATE_E.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDATE_E.Location = New System.Drawing.Point(544, 108)
        Me.lblDATE_E.Name = "lblDATE_E"
        Me.lblDATE_E.Size = New System.Drawing.Size(88, 18)
        Me.lblDATE_E.TabIndex = 154
        Me.lblDATE_E.Text = "店舗*:"
        Me.lblDATE_E.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblDATE_S
        '
        Me.lblDATE_S.BackColor = System.Drawing.Color.White
        Me.lblDATE_S.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDATE_S.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDATE_S.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDATE_S.Location = New System.Drawing.Point(436, 108)
        Me.lblDATE_S.Name = "lblDATE_S"
        Me.lblDATE_S.Size = New System.Drawing.Size(88, 18)
        Me.lblDATE_S.TabIndex = 153
        Me.lblDATE_S.Text = "店舗*:"
        Me.lblDATE_S.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label7
        '
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(524, 108)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(20, 18)
        Me.Label7.TabIndex = 152
        Me.Label7.Text = "～"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblDATE
        '
        Me.lblDATE.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDATE.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDATE.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDATE.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDATE.Location = New System.Drawing.Point(364, 108)
        Me.lblDATE.Name = "lblDATE"
        Me.lblDATE.Size = New System.Drawing.Size(70, 18)
        Me.lblDATE.TabIndex = 151
        Me.lblDATE.Text = "店舗*:"
        Me.lblDATE.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblKIKAKU_E
        '
        Me.lblKIKAKU_E.BackColor = System.Drawing.Color.White
        Me.lblKIKAKU_E.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKIKAKU_E.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKIKAKU_E.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblKIKAKU_E.Location = New System.Drawing.Point(544, 128)
        Me.lblKIKAKU_E.Name = "lblKIKAKU_E"
        Me.lblKIKAKU_E.Size = New System.Drawing.Size(88, 18)
        Me.lblKIKAKU_E.TabIndex = 158
        Me.lblKIKAKU_E.Text = "店舗*:"
        Me.lblKIKAKU_E.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblKIKAKU_S
        '
        Me.lblKIKAKU_S.BackColor = System.Drawing.Color.White
        Me.lblKIKAKU_S.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKIKAKU_S.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKIKAKU_S.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblKIKAKU_S.Location = New System.Drawing.Point(436, 128)
        Me.lblKIKAKU_S.Name = "lblKIKAKU_S"
        Me.lblKIKAKU_S.Size = New System.Drawing.Size(88, 18)
        Me.lblKIKAKU_S.TabIndex = 157
        Me.lblKIKAKU_S.Text = "店舗*:"
        Me.lblKIKAKU_S.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label11
        '
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label11.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(524, 128)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(20, 18)
        Me.Label11.TabIndex = 156
        Me.Label11.Text = "～"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKIKAKU
        '
        Me.lblKIKAKU.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblKIKAKU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKIKAKU.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKIKAKU.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblKIKAKU.Location = New System.Drawing.Point(364, 128)
        Me.lblKIKAKU.Name = "lblKIKAKU"
        Me.lblKIKAKU.Size = New System.Drawing.Size(70, 18)
        Me.lblKIKAKU.TabIndex = 155
        Me.lblKIKAKU.Text = "店舗*:"
        Me.lblKIKAKU.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label2.Location = New System.Drawing.Point(4, 108)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 18)
        Me.Label2.TabIndex = 159
        Me.Label2.Text = "店舗*:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(0, 156)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 24)
        Me.Label3.TabIndex = 160
        Me.Label3.Text = "基準企画"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Green
        Me.Label4.Location = New System.Drawing.Point(0, 288)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(108, 28)
        Me.Label4.TabIndex = 162
        Me.Label4.Text = "対比企画"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dgv対比企画
        '
        Me.dgv対比企画.AllowUserToAddRows = False
        Me.dgv対比企画.AllowUserToDeleteRows = False
        Me.dgv対比企画.AllowUserToResizeColumns = False
        Me.dgv対比企画.AllowUserToResizeRows = False
        Me.dgv対比企画.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle19.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv対比企画.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle19
        Me.dgv対比企画.ColumnHeadersHeight = 25
        Me.dgv対比企画.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgv対比企画.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FLAG1, Me.CD1, Me.NM1, Me.STRDATE1, Me.ENDDATE1, Me.COUNT1, Me.KEIHI1, Me.MEMO1})
        Me.dgv対比企画.Location = New System.Drawing.Point(108, 288)
        Me.dgv対比企画.MultiSelect = False
        Me.dgv対比企画.Name = "dgv対比企画"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.Green
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv対比企画.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgv対比企画.RowHeadersVisible = False
        Me.dgv対比企画.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgv対比企画.RowTemplate.Height = 21
        Me.dgv対比企画.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv対比企画.Size = New System.Drawing.Size(844, 320)
        Me.dgv対比企画.TabIndex = 161
        '
        'FLAG1
        '
        Me.FLAG1.DataPropertyName = "FLAG"
        Me.FLAG1.HeaderText = "対象*"
        Me.FLAG1.Name = "FLAG1"
        Me.FLAG1.ReadOnly = True
        Me.FLAG1.Width = 60
        '
        'CD1
        '
        Me.CD1.DataPropertyName = "CD"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Format = "#0"
        Me.CD1.DefaultCellStyle = DataGridViewCellStyle1
        Me.CD1.HeaderText = "企画*"
        Me.CD1.Name = "CD1"
        Me.CD1.ReadOnly = True
        Me.CD1.Width = 50
        '
        'NM1
        '
        Me.NM1.DataPropertyName = "NM"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.NM1.DefaultCellStyle = DataGridViewCellStyle2
        Me.NM1.HeaderText = "企画名称*"
        Me.NM1.Name = "NM1"
        Me.NM1.ReadOnly = True
        '
        'STRDATE1
        '
        Me.STRDATE1.DataPropertyName = "STRDATE"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.Format = "0000/00/00"
        Me.STRDATE1.DefaultCellStyle = DataGridViewCellStyle3
        Me.STRDATE1.HeaderText = "開始日付*"
        Me.STRDATE1.Name = "STRDATE1"
        Me.STRDATE1.ReadOnly = True
        Me.STRDATE1.Width = 80
        '
        'ENDDATE1
        '
        Me.ENDDATE1.DataPropertyName = "ENDDATE"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.Format = "0000/00/00"
        Me.ENDDATE1.DefaultCellStyle = DataGridViewCellStyle4
        Me.ENDDATE1.HeaderText = "終了日付*"
        Me.ENDDATE1.Name = "ENDDATE1"
        Me.ENDDATE1.ReadOnly = True
        Me.ENDDATE1.Width = 80
        '
        'COUNT1
        '
        Me.COUNT1.DataPropertyName = "COUNT"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "#,##0"
        Me.COUNT1.DefaultCellStyle = DataGridViewCellStyle5
        Me.COUNT1.HeaderText = "顧客数*"
        Me.COUNT1.Name = "COUNT1"
        Me.COUNT1.ReadOnly = True
        Me.COUNT1.Width = 60
        '
        'KEIHI1
        '
        Me.KEIHI1.DataPropertyName = "KEIHI"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "#,##0"
        Me.KEIHI1.DefaultCellStyle = DataGridViewCellStyle6
        Me.KEIHI1.HeaderText = "経費*"
        Me.KEIHI1.Name = "KEIHI1"
        Me.KEIHI1.ReadOnly = True
        Me.KEIHI1.Width = 60
        '
        'MEMO1
        '
        Me.MEMO1.DataPropertyName = "MEMO"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.MEMO1.DefaultCellStyle = DataGridViewCellStyle7
        Me.MEMO1.HeaderText = "備考*"
        Me.MEMO1.Name = "MEMO1"
        Me.MEMO1.ReadOnly = True
        Me.MEMO1.Width = 348
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label5.Location = New System.Drawing.Point(656, 108)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 18)
        Me.Label5.TabIndex = 163
        Me.Label5.Text = "順位 :"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lbl順位
        '
        Me.lbl順位.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lbl順位.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl順位.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl順位.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl順位.Location = New System.Drawing.Point(728, 108)
        Me.lbl順位.Name = "lbl順位"
        Me.lbl順位.Size = New System.Drawing.Size(144, 18)
        Me.lbl順位.TabIndex = 164
        Me.lbl順位.Text = "順位 :"
        Me.lbl順位.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'FrmSK2911_抽出表示
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 708)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbl順位)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.dgv対比企画)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblKIKAKU_E)
        Me.Controls.Add(Me.lblKIKAKU_S)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblKIKAKU)
        Me.Controls.Add(Me.lblDATE_E)
        Me.Controls.Add(Me.lblDATE_S)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblDATE)
        Me.Controls.Add(Me.lblTenpo_E)
        Me.Controls.Add(Me.lblTenpo_S)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblTenpo)
        Me.Controls.Add(Me.dgv基準企画)
        Me.Controls.Add(Me.CntHP1)
        Me.Controls.Add(Me.CntFP1)
        Me.KeyPreview = True
        Me.Name = "FrmSK2911_抽出表示"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrmSK2911_抽出表示"
        CType(Me.dgv基準企画, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgv対比企画, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CntFP1 As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents CntHP1 As cntHaedPanel.cntHeadPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTenpo As System.Windows.Forms.Label
    Friend WithEvents lblTenpo_S As System.Windows.Forms.Label
    Public WithEvents lblTenpo_E As System.Windows.Forms.Label
    Public WithEvents lblDATE_E As System.Windows.Forms.Label
    Public WithEvents lblDATE_S As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents lblDATE As System.Windows.Forms.Label
    Public WithEvents lblKIKAKU_E As System.Windows.Forms.Label
    Public WithEvents lblKIKAKU_S As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents lblKIKAKU As System.Windows.Forms.Label
    Public WithEvents dgv基準企画 As System.Windows.Forms.DataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents dgv対比企画 As System.Windows.Forms.DataGridView
    Friend WithEvents FLAG As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents CD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents STRDATE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ENDDATE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COUNT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents KEIHI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MEMO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FLAG1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents CD1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NM1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents STRDATE1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ENDDATE1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COUNT1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents KEIHI1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MEMO1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents lbl順位 As System.Windows.Forms.Label
End Class
