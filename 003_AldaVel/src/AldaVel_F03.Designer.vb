<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AldaVel_F03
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AldaVel_F03))
        Me.lblOutputType = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.rdbOutputExcel = New System.Windows.Forms.RadioButton()
        Me.rdbOutputCSV = New System.Windows.Forms.RadioButton()
        Me.grbCalculateThickness = New System.Windows.Forms.GroupBox()
        Me.grbCalculateThickness.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblOutputType
        '
        Me.lblOutputType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOutputType.AutoSize = True
        Me.lblOutputType.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOutputType.Location = New System.Drawing.Point(51, 14)
        Me.lblOutputType.Name = "lblOutputType"
        Me.lblOutputType.Size = New System.Drawing.Size(165, 37)
        Me.lblOutputType.TabIndex = 0
        Me.lblOutputType.Text = "出力形式"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(209, 149)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 40)
        Me.btnCancel.TabIndex = 76
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(62, 149)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 40)
        Me.btnOk.TabIndex = 75
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'rdbOutputExcel
        '
        Me.rdbOutputExcel.AutoSize = True
        Me.rdbOutputExcel.BackColor = System.Drawing.SystemColors.Control
        Me.rdbOutputExcel.Checked = True
        Me.rdbOutputExcel.Cursor = System.Windows.Forms.Cursors.Default
        Me.rdbOutputExcel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdbOutputExcel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbOutputExcel.Location = New System.Drawing.Point(15, 21)
        Me.rdbOutputExcel.Name = "rdbOutputExcel"
        Me.rdbOutputExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rdbOutputExcel.Size = New System.Drawing.Size(89, 19)
        Me.rdbOutputExcel.TabIndex = 11
        Me.rdbOutputExcel.TabStop = True
        Me.rdbOutputExcel.Text = "Excel形式"
        Me.rdbOutputExcel.UseVisualStyleBackColor = False
        '
        'rdbOutputCSV
        '
        Me.rdbOutputCSV.AutoSize = True
        Me.rdbOutputCSV.BackColor = System.Drawing.SystemColors.Control
        Me.rdbOutputCSV.Cursor = System.Windows.Forms.Cursors.Default
        Me.rdbOutputCSV.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdbOutputCSV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbOutputCSV.Location = New System.Drawing.Point(15, 46)
        Me.rdbOutputCSV.Name = "rdbOutputCSV"
        Me.rdbOutputCSV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rdbOutputCSV.Size = New System.Drawing.Size(168, 19)
        Me.rdbOutputCSV.TabIndex = 13
        Me.rdbOutputCSV.Text = "CSV出力（データのみ）"
        Me.rdbOutputCSV.UseVisualStyleBackColor = False
        '
        'grbCalculateThickness
        '
        Me.grbCalculateThickness.BackColor = System.Drawing.SystemColors.Control
        Me.grbCalculateThickness.Controls.Add(Me.rdbOutputExcel)
        Me.grbCalculateThickness.Controls.Add(Me.rdbOutputCSV)
        Me.grbCalculateThickness.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grbCalculateThickness.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grbCalculateThickness.Location = New System.Drawing.Point(58, 58)
        Me.grbCalculateThickness.Name = "grbCalculateThickness"
        Me.grbCalculateThickness.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grbCalculateThickness.Size = New System.Drawing.Size(251, 85)
        Me.grbCalculateThickness.TabIndex = 77
        Me.grbCalculateThickness.TabStop = False
        '
        'AldaVel_F03
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(371, 208)
        Me.ControlBox = False
        Me.Controls.Add(Me.grbCalculateThickness)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblOutputType)
        Me.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "AldaVel_F03"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "出力形式選択"
        Me.grbCalculateThickness.ResumeLayout(False)
        Me.grbCalculateThickness.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblOutputType As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Public WithEvents rdbOutputExcel As System.Windows.Forms.RadioButton
    Public WithEvents rdbOutputCSV As System.Windows.Forms.RadioButton
    Public WithEvents grbCalculateThickness As System.Windows.Forms.GroupBox
End Class
