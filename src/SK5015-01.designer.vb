<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mFrmSK5015_店日別売上表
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mFrmSK5015_店日別売上表))
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        Me.mrs店日別売上表 = New GrapeCity.Win.ElTabelle.MultiRowSheet()
        Me.lbl店舗 = New System.Windows.Forms.Label()
        Me.lbl店舗NmFrom = New System.Windows.Forms.Label()
        Me.lbl年月 = New System.Windows.Forms.Label()
        Me.lbl年月NmFrom = New System.Windows.Forms.Label()
        CType(Me.mrs店日別売上表, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, 0)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1014, 101)
        Me.CntHP.TabIndex = 1
        Me.CntHP.TabStop = False
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 614)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1014, 99)
        Me.CntFP.TabIndex = 2
        Me.CntFP.TabStop = False
        '
        'mrs店日別売上表
        '
        Me.mrs店日別売上表.Data = CType(resources.GetObject("mrs店日別売上表.Data"), GrapeCity.Win.ElTabelle.TemplateData)
        Me.mrs店日別売上表.Location = New System.Drawing.Point(12, 136)
        Me.mrs店日別売上表.MaxMRows = 1
        Me.mrs店日別売上表.Name = "mrs店日別売上表"
        Me.mrs店日別売上表.RowFooters.MaxMFooters = 1
        Me.mrs店日別売上表.RowHeaders.MaxMHeaders = 1
        Me.mrs店日別売上表.Size = New System.Drawing.Size(989, 472)
        Me.mrs店日別売上表.TabIndex = 18
        Me.mrs店日別売上表.Text = "MultiRowSheet2"
        '
        'lbl店舗
        '
        Me.lbl店舗.BackColor = System.Drawing.Color.Transparent
        Me.lbl店舗.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl店舗.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗.Location = New System.Drawing.Point(12, 104)
        Me.lbl店舗.Name = "lbl店舗"
        Me.lbl店舗.Size = New System.Drawing.Size(150, 28)
        Me.lbl店舗.TabIndex = 152
        Me.lbl店舗.Text = "店舗:"
        Me.lbl店舗.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lbl店舗NmFrom
        '
        Me.lbl店舗NmFrom.AutoEllipsis = True
        Me.lbl店舗NmFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl店舗NmFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl店舗NmFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗NmFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl店舗NmFrom.Location = New System.Drawing.Point(168, 104)
        Me.lbl店舗NmFrom.Name = "lbl店舗NmFrom"
        Me.lbl店舗NmFrom.Size = New System.Drawing.Size(202, 28)
        Me.lbl店舗NmFrom.TabIndex = 153
        Me.lbl店舗NmFrom.Text = "　"
        Me.lbl店舗NmFrom.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lbl年月
        '
        Me.lbl年月.BackColor = System.Drawing.Color.Transparent
        Me.lbl年月.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl年月.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl年月.Location = New System.Drawing.Point(387, 105)
        Me.lbl年月.Name = "lbl年月"
        Me.lbl年月.Size = New System.Drawing.Size(150, 28)
        Me.lbl年月.TabIndex = 329
        Me.lbl年月.Tag = "3"
        Me.lbl年月.Text = "年月:"
        Me.lbl年月.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lbl年月NmFrom
        '
        Me.lbl年月NmFrom.AutoEllipsis = True
        Me.lbl年月NmFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl年月NmFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl年月NmFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl年月NmFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl年月NmFrom.Location = New System.Drawing.Point(543, 104)
        Me.lbl年月NmFrom.Name = "lbl年月NmFrom"
        Me.lbl年月NmFrom.Size = New System.Drawing.Size(202, 29)
        Me.lbl年月NmFrom.TabIndex = 330
        Me.lbl年月NmFrom.Text = "　"
        Me.lbl年月NmFrom.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'mFrmSK5015_店日別売上表
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbl年月NmFrom)
        Me.Controls.Add(Me.lbl年月)
        Me.Controls.Add(Me.lbl店舗NmFrom)
        Me.Controls.Add(Me.lbl店舗)
        Me.Controls.Add(Me.mrs店日別売上表)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.CntHP)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mFrmSK5015_店日別売上表"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SK5015 店日別売上表"
        CType(Me.mrs店日別売上表, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents mrs店日別売上表 As GrapeCity.Win.ElTabelle.MultiRowSheet
    Public WithEvents lbl店舗 As System.Windows.Forms.Label
    Public WithEvents lbl店舗NmFrom As System.Windows.Forms.Label
    Public WithEvents lbl年月 As System.Windows.Forms.Label
    Public WithEvents lbl年月NmFrom As System.Windows.Forms.Label
End Class
