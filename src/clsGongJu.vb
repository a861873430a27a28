Option Strict Off
Option Explicit On

Namespace clsGongJu

	Public Class clsGongJu

		''' <summary>
		''' True gives the server's system database, False the account's database for that year.
		''' </summary>
		Public Function GetTongDBName(ByVal XiTong As Boolean, ByVal ZHangTaoHao As String, ByVal NianDu As String) As String
			If XiTong Then Return "UFSystem"
			Return "UFDATA_" & ZHangTaoHao & "_" & NianDu
		End Function
	End Class
End Namespace
