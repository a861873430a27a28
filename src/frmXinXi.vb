Option Strict Off
Option Explicit On

''' <summary>
''' The help window of 帮助(&amp;H).
''' </summary>
Public Class frmXinXi
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Builds the window entirely in code: a label that fills the form with the help text, and a
	''' close button docked along the bottom edge.
	''' </summary>
	Public Sub New()
		Dim lbXinXi As New Label
		lbXinXi.Dock = DockStyle.Fill
		lbXinXi.Text = "检测：按帐套的行业性质，将标准科目类别（GL_CodeClass）与本年度科目表（CODE）对照，" & _
			"列出科目表中没有的科目代码和英文名称不符的科目代码。" & ControlChars.NewLine & ControlChars.NewLine & _
			"修复：只在检测发现英文名称不符时可用，把这些科目代码的英文名称改为标准名称。"
		Dim btGuanBi As New Button
		btGuanBi.Dock = DockStyle.Bottom
		btGuanBi.Text = "关 闭(&X)"
		AddHandler btGuanBi.Click, AddressOf btGuanBi_Click
		' The button is added after the label, so docking lays it out first at the bottom and the
		' Fill label takes only the space above it.
		Controls.Add(lbXinXi)
		Controls.Add(btGuanBi)
		CancelButton = btGuanBi
		Text = "帮助"
	End Sub

	Private Sub btGuanBi_Click(ByVal sender As Object, ByVal e As EventArgs)
		Close()
	End Sub
End Class
