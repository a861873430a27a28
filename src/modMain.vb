Option Strict Off
Option Explicit On

''' <summary>
''' The start: SELTEZO.exe &lt;account&gt; &lt;year&gt;, and the values that the forms share.
''' </summary>
Public Module modMain

	Public ZHangTaoHao As String
	Public NianDu As String
	Public MyName As String
	Public OKColor As Color = Color.Black
	Public ErrColor As Color = Color.Red

	Public Sub Main(ByVal args() As String)
		ZHangTaoHao = args(0)
		NianDu = args(1)
		Dim frm As New frmGongJu
		frm.ShowDialog()
	End Sub
End Module
