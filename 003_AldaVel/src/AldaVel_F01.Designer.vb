<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AldaVel_F01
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
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOutput = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVersionInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJapanese = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEnglish = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGerman = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblGlassName = New System.Windows.Forms.Label()
        Me.cmbGlassName = New System.Windows.Forms.ComboBox()
        Me.lblTargetThickness = New System.Windows.Forms.Label()
        Me.txtTargetThickness = New System.Windows.Forms.TextBox()
        Me.btnCalculation = New System.Windows.Forms.Button()
        Me.dgvResult = New System.Windows.Forms.DataGridView()
        Me.clmGlassName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTargetThickness = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmThickness = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.mnuMain.SuspendLayout()
        CType(Me.dgvResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuLanguage})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(584, 24)
        Me.mnuMain.TabIndex = 0
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOutput, Me.mnuVersionInfo})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "File"
        '
        'mnuOutput
        '
        Me.mnuOutput.Name = "mnuOutput"
        Me.mnuOutput.Text = "Output"
        '
        'mnuVersionInfo
        '
        Me.mnuVersionInfo.Name = "mnuVersionInfo"
        Me.mnuVersionInfo.Text = "Version information"
        '
        'mnuLanguage
        '
        Me.mnuLanguage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuJapanese, Me.mnuEnglish, Me.mnuGerman})
        Me.mnuLanguage.Name = "mnuLanguage"
        Me.mnuLanguage.Text = "Language"
        '
        'mnuJapanese
        '
        Me.mnuJapanese.Name = "mnuJapanese"
        Me.mnuJapanese.Text = "Japanese"
        '
        'mnuEnglish
        '
        Me.mnuEnglish.Name = "mnuEnglish"
        Me.mnuEnglish.Text = "English"
        '
        'mnuGerman
        '
        Me.mnuGerman.Name = "mnuGerman"
        Me.mnuGerman.Text = "German"
        '
        'lblGlassName
        '
        Me.lblGlassName.Location = New System.Drawing.Point(12, 40)
        Me.lblGlassName.Name = "lblGlassName"
        Me.lblGlassName.Size = New System.Drawing.Size(180, 23)
        Me.lblGlassName.TabIndex = 1
        Me.lblGlassName.Text = "Glass"
        '
        'cmbGlassName
        '
        Me.cmbGlassName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGlassName.Location = New System.Drawing.Point(200, 37)
        Me.cmbGlassName.Name = "cmbGlassName"
        Me.cmbGlassName.Size = New System.Drawing.Size(160, 23)
        Me.cmbGlassName.TabIndex = 2
        '
        'lblTargetThickness
        '
        Me.lblTargetThickness.Location = New System.Drawing.Point(12, 74)
        Me.lblTargetThickness.Name = "lblTargetThickness"
        Me.lblTargetThickness.Size = New System.Drawing.Size(180, 23)
        Me.lblTargetThickness.TabIndex = 3
        Me.lblTargetThickness.Text = "Target thickness (mm)"
        '
        'txtTargetThickness
        '
        Me.txtTargetThickness.Location = New System.Drawing.Point(200, 71)
        Me.txtTargetThickness.Name = "txtTargetThickness"
        Me.txtTargetThickness.Size = New System.Drawing.Size(160, 23)
        Me.txtTargetThickness.TabIndex = 4
        '
        'btnCalculation
        '
        Me.btnCalculation.Location = New System.Drawing.Point(380, 69)
        Me.btnCalculation.Name = "btnCalculation"
        Me.btnCalculation.Size = New System.Drawing.Size(100, 27)
        Me.btnCalculation.TabIndex = 5
        Me.btnCalculation.Text = "Calculate"
        Me.btnCalculation.UseVisualStyleBackColor = True
        '
        'dgvResult
        '
        Me.dgvResult.AllowUserToAddRows = False
        Me.dgvResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvResult.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmGlassName, Me.clmTargetThickness, Me.clmThickness})
        Me.dgvResult.Location = New System.Drawing.Point(12, 110)
        Me.dgvResult.Name = "dgvResult"
        Me.dgvResult.ReadOnly = True
        Me.dgvResult.Size = New System.Drawing.Size(560, 240)
        Me.dgvResult.TabIndex = 6
        '
        'clmGlassName
        '
        Me.clmGlassName.HeaderText = "Glass"
        Me.clmGlassName.Name = "clmGlassName"
        Me.clmGlassName.Width = 150
        '
        'clmTargetThickness
        '
        Me.clmTargetThickness.HeaderText = "Target thickness (mm)"
        Me.clmTargetThickness.Name = "clmTargetThickness"
        Me.clmTargetThickness.Width = 170
        '
        'clmThickness
        '
        Me.clmThickness.HeaderText = "Reference thickness (mm)"
        Me.clmThickness.Name = "clmThickness"
        Me.clmThickness.Width = 170
        '
        'AldaVel_F01
        '
        Me.AcceptButton = Me.btnCalculation
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(584, 362)
        Me.Controls.Add(Me.dgvResult)
        Me.Controls.Add(Me.btnCalculation)
        Me.Controls.Add(Me.txtTargetThickness)
        Me.Controls.Add(Me.lblTargetThickness)
        Me.Controls.Add(Me.cmbGlassName)
        Me.Controls.Add(Me.lblGlassName)
        Me.Controls.Add(Me.mnuMain)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "AldaVel_F01"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Transmittance simulation"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        CType(Me.dgvResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOutput As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVersionInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLanguage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuJapanese As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEnglish As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGerman As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblGlassName As System.Windows.Forms.Label
    Friend WithEvents cmbGlassName As System.Windows.Forms.ComboBox
    Friend WithEvents lblTargetThickness As System.Windows.Forms.Label
    Friend WithEvents txtTargetThickness As System.Windows.Forms.TextBox
    Friend WithEvents btnCalculation As System.Windows.Forms.Button
    Friend WithEvents dgvResult As System.Windows.Forms.DataGridView
    Friend WithEvents clmGlassName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTargetThickness As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmThickness As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
