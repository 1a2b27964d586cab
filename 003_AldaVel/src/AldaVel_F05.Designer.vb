<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AldaVel_F05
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AldaVel_F05))
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblURLTitle1 = New System.Windows.Forms.Label()
        Me.lblURLTitle2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LabelCopyRight = New System.Windows.Forms.Label()
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lnkURL1 = New System.Windows.Forms.LinkLabel()
        Me.lnkURL2 = New System.Windows.Forms.LinkLabel()
        Me.lnkURL3 = New System.Windows.Forms.LinkLabel()
        Me.lblURLTitle3 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(252, 35)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(206, 15)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Obnovik Color Filter Simulator"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox1.Image = My.Resources.Resources.ObnovikLogo
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(234, 78)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(252, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Version :"
        '
        'lblURLTitle1
        '
        Me.lblURLTitle1.AutoSize = True
        Me.lblURLTitle1.Location = New System.Drawing.Point(9, 116)
        Me.lblURLTitle1.Name = "lblURLTitle1"
        Me.lblURLTitle1.Size = New System.Drawing.Size(311, 15)
        Me.lblURLTitle1.TabIndex = 9
        Me.lblURLTitle1.Text = "EXAMPLE GLASS WORKS :"
        '
        'lblURLTitle2
        '
        Me.lblURLTitle2.AutoSize = True
        Me.lblURLTitle2.Location = New System.Drawing.Point(9, 145)
        Me.lblURLTitle2.Name = "lblURLTitle2"
        Me.lblURLTitle2.Size = New System.Drawing.Size(294, 15)
        Me.lblURLTitle2.TabIndex = 10
        Me.lblURLTitle2.Text = "EXAMPLE LENS INC. Filter Unit :"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 214)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 15)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Note :"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(64, 214)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(469, 41)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "All data are standard value. Because of continuous product improvement, the vario" & _
            "us data are subject to change without notice. Latest data can be checked on our " & _
            "website." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 256)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 15)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Note :"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(64, 256)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(499, 15)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "Please refer to our website about transmittance specifications of each glass."
        '
        'LabelCopyRight
        '
        Me.LabelCopyRight.AutoSize = True
        Me.LabelCopyRight.Location = New System.Drawing.Point(12, 287)
        Me.LabelCopyRight.Name = "LabelCopyRight"
        Me.LabelCopyRight.Size = New System.Drawing.Size(15, 15)
        Me.LabelCopyRight.TabIndex = 15
        Me.LabelCopyRight.Text = "-"
        '
        'LabelVersion
        '
        Me.LabelVersion.AutoSize = True
        Me.LabelVersion.Location = New System.Drawing.Point(321, 56)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(15, 15)
        Me.LabelVersion.TabIndex = 16
        Me.LabelVersion.Text = "-"
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Location = New System.Drawing.Point(12, 309)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(738, 2)
        Me.Label6.TabIndex = 17
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(673, 319)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(67, 31)
        Me.btnOk.TabIndex = 18
        Me.btnOk.Text = "OK"
        '
        'lnkURL1
        '
        Me.lnkURL1.AutoSize = True
        Me.lnkURL1.Location = New System.Drawing.Point(326, 116)
        Me.lnkURL1.Name = "lnkURL1"
        Me.lnkURL1.Size = New System.Drawing.Size(399, 15)
        Me.lnkURL1.TabIndex = 19
        Me.lnkURL1.TabStop = True
        Me.lnkURL1.Text = "http://www.glassworks.example/english/products/eo_index.html"
        '
        'lnkURL2
        '
        Me.lnkURL2.AutoSize = True
        Me.lnkURL2.Location = New System.Drawing.Point(326, 145)
        Me.lnkURL2.Name = "lnkURL2"
        Me.lnkURL2.Size = New System.Drawing.Size(190, 15)
        Me.lnkURL2.TabIndex = 20
        Me.lnkURL2.TabStop = True
        Me.lnkURL2.Text = "http://www.lensinc.example/"
        '
        'lnkURL3
        '
        Me.lnkURL3.AutoSize = True
        Me.lnkURL3.Location = New System.Drawing.Point(326, 176)
        Me.lnkURL3.Name = "lnkURL3"
        Me.lnkURL3.Size = New System.Drawing.Size(190, 15)
        Me.lnkURL3.TabIndex = 22
        Me.lnkURL3.TabStop = True
        Me.lnkURL3.Text = "http://www.lensinc.example/"
        '
        'lblURLTitle3
        '
        Me.lblURLTitle3.AutoSize = True
        Me.lblURLTitle3.Location = New System.Drawing.Point(9, 176)
        Me.lblURLTitle3.Name = "lblURLTitle3"
        Me.lblURLTitle3.Size = New System.Drawing.Size(294, 15)
        Me.lblURLTitle3.TabIndex = 21
        Me.lblURLTitle3.Text = "EXAMPLE LENS INC. Filter Unit :"
        '
        'AldaVel_F05
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(752, 357)
        Me.Controls.Add(Me.lnkURL3)
        Me.Controls.Add(Me.lblURLTitle3)
        Me.Controls.Add(Me.lnkURL2)
        Me.Controls.Add(Me.lnkURL1)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.LabelCopyRight)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblURLTitle2)
        Me.Controls.Add(Me.lblURLTitle1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label5)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AldaVel_F05"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "バージョン情報"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblURLTitle1 As System.Windows.Forms.Label
    Friend WithEvents lblURLTitle2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LabelCopyRight As System.Windows.Forms.Label
    Friend WithEvents LabelVersion As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lnkURL1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkURL2 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkURL3 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblURLTitle3 As System.Windows.Forms.Label
End Class
