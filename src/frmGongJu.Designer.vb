Option Strict Off
Option Explicit On

Partial Class frmGongJu
	Inherits System.Windows.Forms.Form

	'Form 重写 Dispose，以清理组件列表。
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows 窗体设计器所必需的
	Private components As System.ComponentModel.IContainer
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents lbMsg As System.Windows.Forms.Label
	Friend WithEvents btQuXiao As System.Windows.Forms.Button
	Friend WithEvents btQueDing As System.Windows.Forms.Button
	Friend WithEvents lbZHangTaoHao As System.Windows.Forms.Label
	Friend WithEvents lbHangYe As System.Windows.Forms.Label
	Friend WithEvents txtJieGuo As System.Windows.Forms.TextBox
	Friend WithEvents btJianCe As System.Windows.Forms.Button
	Friend WithEvents btHelp As System.Windows.Forms.Button
	'注意: 以下过程是 Windows 窗体设计器所必需的
	'可以使用 Windows 窗体设计器修改它。
	'不要使用代码编辑器修改它。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmGongJu))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lbMsg = New System.Windows.Forms.Label
        Me.btQuXiao = New System.Windows.Forms.Button
        Me.btQueDing = New System.Windows.Forms.Button
        Me.lbZHangTaoHao = New System.Windows.Forms.Label
        Me.lbHangYe = New System.Windows.Forms.Label
        Me.txtJieGuo = New System.Windows.Forms.TextBox
        Me.btJianCe = New System.Windows.Forms.Button
        Me.btHelp = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox1.Location = New System.Drawing.Point(8, 240)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(440, 8)
        Me.GroupBox1.TabIndex = 31
        Me.GroupBox1.TabStop = False
        '
        'lbMsg
        '
        Me.lbMsg.Location = New System.Drawing.Point(8, 224)
        Me.lbMsg.Name = "lbMsg"
        Me.lbMsg.Size = New System.Drawing.Size(440, 16)
        Me.lbMsg.TabIndex = 30
        '
        'btQuXiao
        '
        Me.btQuXiao.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btQuXiao.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btQuXiao.Location = New System.Drawing.Point(304, 256)
        Me.btQuXiao.Name = "btQuXiao"
        Me.btQuXiao.Size = New System.Drawing.Size(80, 24)
        Me.btQuXiao.TabIndex = 33
        Me.btQuXiao.Text = "关 闭(&X)"
        '
        'btQueDing
        '
        Me.btQueDing.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btQueDing.Location = New System.Drawing.Point(208, 256)
        Me.btQueDing.Name = "btQueDing"
        Me.btQueDing.Size = New System.Drawing.Size(80, 24)
        Me.btQueDing.TabIndex = 32
        Me.btQueDing.Text = "修 复(&R)"
        '
        'lbZHangTaoHao
        '
        Me.lbZHangTaoHao.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbZHangTaoHao.Location = New System.Drawing.Point(16, 16)
        Me.lbZHangTaoHao.Name = "lbZHangTaoHao"
        Me.lbZHangTaoHao.Size = New System.Drawing.Size(128, 16)
        Me.lbZHangTaoHao.TabIndex = 34
        Me.lbZHangTaoHao.Text = "行业性质："
        '
        'lbHangYe
        '
        Me.lbHangYe.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbHangYe.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbHangYe.Location = New System.Drawing.Point(152, 16)
        Me.lbHangYe.Name = "lbHangYe"
        Me.lbHangYe.Size = New System.Drawing.Size(296, 16)
        Me.lbHangYe.TabIndex = 35
        '
        'txtJieGuo
        '
        Me.txtJieGuo.BackColor = System.Drawing.Color.White
        Me.txtJieGuo.Location = New System.Drawing.Point(16, 48)
        Me.txtJieGuo.Multiline = True
        Me.txtJieGuo.Name = "txtJieGuo"
        Me.txtJieGuo.ReadOnly = True
        Me.txtJieGuo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtJieGuo.Size = New System.Drawing.Size(432, 168)
        Me.txtJieGuo.TabIndex = 36
        Me.txtJieGuo.Text = ""
        '
        'btJianCe
        '
        Me.btJianCe.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btJianCe.Location = New System.Drawing.Point(112, 256)
        Me.btJianCe.Name = "btJianCe"
        Me.btJianCe.Size = New System.Drawing.Size(80, 24)
        Me.btJianCe.TabIndex = 37
        Me.btJianCe.Text = "检 测(&E)"
        '
        'btHelp
        '
        Me.btHelp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btHelp.Location = New System.Drawing.Point(8, 256)
        Me.btHelp.Name = "btHelp"
        Me.btHelp.Size = New System.Drawing.Size(80, 24)
        Me.btHelp.TabIndex = 38
        Me.btHelp.Text = "帮 助(&H)"
        '
        'frmGongJu
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.btQuXiao
        Me.ClientSize = New System.Drawing.Size(458, 288)
        Me.Controls.Add(Me.btHelp)
        Me.Controls.Add(Me.btJianCe)
        Me.Controls.Add(Me.txtJieGuo)
        Me.Controls.Add(Me.lbHangYe)
        Me.Controls.Add(Me.lbZHangTaoHao)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lbMsg)
        Me.Controls.Add(Me.btQuXiao)
        Me.Controls.Add(Me.btQueDing)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGongJu"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub

End Class
