<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fclsVread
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fclsVread))
        Me.btnp = New System.Windows.Forms.Button
        Me.btnm = New System.Windows.Forms.Button
        Me.trkDposit = New System.Windows.Forms.TrackBar
        Me.picVread = New System.Windows.Forms.PictureBox
        Me.btnppp = New System.Windows.Forms.Button
        Me.btnpp = New System.Windows.Forms.Button
        Me.btnmm = New System.Windows.Forms.Button
        Me.btnmmm = New System.Windows.Forms.Button
        Me.optCH1V = New System.Windows.Forms.RadioButton
        Me.optCH2V = New System.Windows.Forms.RadioButton
        Me.optCH3V = New System.Windows.Forms.RadioButton
        Me.optCH4V = New System.Windows.Forms.RadioButton
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnMem = New System.Windows.Forms.Button
        CType(Me.trkDposit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picVread, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnp
        '
        Me.btnp.Location = New System.Drawing.Point(135, 104)
        Me.btnp.Name = "btnp"
        Me.btnp.Size = New System.Drawing.Size(35, 23)
        Me.btnp.TabIndex = 0
        Me.btnp.Text = ">"
        Me.btnp.UseVisualStyleBackColor = True
        '
        'btnm
        '
        Me.btnm.Location = New System.Drawing.Point(94, 104)
        Me.btnm.Name = "btnm"
        Me.btnm.Size = New System.Drawing.Size(35, 23)
        Me.btnm.TabIndex = 3
        Me.btnm.Text = "<"
        Me.btnm.UseVisualStyleBackColor = True
        '
        'trkDposit
        '
        Me.trkDposit.Location = New System.Drawing.Point(12, 133)
        Me.trkDposit.Name = "trkDposit"
        Me.trkDposit.Size = New System.Drawing.Size(240, 45)
        Me.trkDposit.TabIndex = 7
        '
        'picVread
        '
        Me.picVread.BackColor = System.Drawing.SystemColors.InfoText
        Me.picVread.Location = New System.Drawing.Point(12, 12)
        Me.picVread.Name = "picVread"
        Me.picVread.Size = New System.Drawing.Size(185, 80)
        Me.picVread.TabIndex = 8
        Me.picVread.TabStop = False
        '
        'btnppp
        '
        Me.btnppp.Location = New System.Drawing.Point(217, 104)
        Me.btnppp.Name = "btnppp"
        Me.btnppp.Size = New System.Drawing.Size(35, 23)
        Me.btnppp.TabIndex = 2
        Me.btnppp.Text = ">>>"
        Me.btnppp.UseVisualStyleBackColor = True
        '
        'btnpp
        '
        Me.btnpp.Location = New System.Drawing.Point(176, 104)
        Me.btnpp.Name = "btnpp"
        Me.btnpp.Size = New System.Drawing.Size(35, 23)
        Me.btnpp.TabIndex = 1
        Me.btnpp.Text = ">>"
        Me.btnpp.UseVisualStyleBackColor = True
        '
        'btnmm
        '
        Me.btnmm.Location = New System.Drawing.Point(53, 104)
        Me.btnmm.Name = "btnmm"
        Me.btnmm.Size = New System.Drawing.Size(35, 23)
        Me.btnmm.TabIndex = 4
        Me.btnmm.Text = "<<"
        Me.btnmm.UseVisualStyleBackColor = True
        '
        'btnmmm
        '
        Me.btnmmm.Location = New System.Drawing.Point(12, 104)
        Me.btnmmm.Name = "btnmmm"
        Me.btnmmm.Size = New System.Drawing.Size(35, 23)
        Me.btnmmm.TabIndex = 5
        Me.btnmmm.Text = "<<<"
        Me.btnmmm.UseVisualStyleBackColor = True
        '
        'optCH1V
        '
        Me.optCH1V.AutoSize = True
        Me.optCH1V.Location = New System.Drawing.Point(206, 12)
        Me.optCH1V.Name = "optCH1V"
        Me.optCH1V.Size = New System.Drawing.Size(45, 16)
        Me.optCH1V.TabIndex = 9
        Me.optCH1V.Text = "CH1"
        Me.optCH1V.UseVisualStyleBackColor = True
        '
        'optCH2V
        '
        Me.optCH2V.AutoSize = True
        Me.optCH2V.Location = New System.Drawing.Point(206, 34)
        Me.optCH2V.Name = "optCH2V"
        Me.optCH2V.Size = New System.Drawing.Size(45, 16)
        Me.optCH2V.TabIndex = 10
        Me.optCH2V.Text = "CH2"
        Me.optCH2V.UseVisualStyleBackColor = True
        '
        'optCH3V
        '
        Me.optCH3V.AutoSize = True
        Me.optCH3V.Enabled = False
        Me.optCH3V.Location = New System.Drawing.Point(207, 56)
        Me.optCH3V.Name = "optCH3V"
        Me.optCH3V.Size = New System.Drawing.Size(45, 16)
        Me.optCH3V.TabIndex = 11
        Me.optCH3V.Text = "CH3"
        Me.optCH3V.UseVisualStyleBackColor = True
        '
        'optCH4V
        '
        Me.optCH4V.AutoSize = True
        Me.optCH4V.Enabled = False
        Me.optCH4V.Location = New System.Drawing.Point(206, 78)
        Me.optCH4V.Name = "optCH4V"
        Me.optCH4V.Size = New System.Drawing.Size(45, 16)
        Me.optCH4V.TabIndex = 12
        Me.optCH4V.Text = "CH4"
        Me.optCH4V.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(188, 184)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(63, 23)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnMem
        '
        Me.btnMem.Location = New System.Drawing.Point(12, 184)
        Me.btnMem.Name = "btnMem"
        Me.btnMem.Size = New System.Drawing.Size(63, 23)
        Me.btnMem.TabIndex = 14
        Me.btnMem.Text = "Memorize"
        Me.btnMem.UseVisualStyleBackColor = True
        '
        'fclsVread
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(263, 218)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnMem)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.optCH4V)
        Me.Controls.Add(Me.optCH3V)
        Me.Controls.Add(Me.optCH2V)
        Me.Controls.Add(Me.optCH1V)
        Me.Controls.Add(Me.picVread)
        Me.Controls.Add(Me.trkDposit)
        Me.Controls.Add(Me.btnmmm)
        Me.Controls.Add(Me.btnmm)
        Me.Controls.Add(Me.btnm)
        Me.Controls.Add(Me.btnppp)
        Me.Controls.Add(Me.btnpp)
        Me.Controls.Add(Me.btnp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "fclsVread"
        Me.Text = "値読取り"
        CType(Me.trkDposit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picVread, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnp As System.Windows.Forms.Button
    Friend WithEvents btnm As System.Windows.Forms.Button
    Friend WithEvents trkDposit As System.Windows.Forms.TrackBar
    Friend WithEvents picVread As System.Windows.Forms.PictureBox
    Friend WithEvents btnppp As System.Windows.Forms.Button
    Friend WithEvents btnpp As System.Windows.Forms.Button
    Friend WithEvents btnmm As System.Windows.Forms.Button
    Friend WithEvents btnmmm As System.Windows.Forms.Button
    Friend WithEvents optCH1V As System.Windows.Forms.RadioButton
    Friend WithEvents optCH2V As System.Windows.Forms.RadioButton
    Friend WithEvents optCH3V As System.Windows.Forms.RadioButton
    Friend WithEvents optCH4V As System.Windows.Forms.RadioButton
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnMem As System.Windows.Forms.Button
End Class
