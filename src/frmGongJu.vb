' Checks an account set's subject classes against the standard class list for its trade kind, and
' can rewrite mismatched English class names. On load, the form reads the account's enterprise
' type and trade kind, then runs a check at once. The check fills the shared CodeName/CodeEng
' arrays and sets JianCeZHi. The repair button reads JianCeZHi to decide whether repair is
' allowed, and it updates from those arrays, so a check must run before any repair.
Option Strict Off
Option Explicit On

Partial Public Class frmGongJu

	Dim XingZHi As String
	Dim HangYe As String
	''' <summary>
	''' 1 means the trade has no standard classes, 0 means every class was found and matches, 2
	''' means some class is missing, 3 means some class has a different English name. The mismatch
	''' pass runs last, so 3 wins over 2 when both occur.
	''' </summary>
	Dim JianCeZHi As Integer

	''' <summary>
	''' Index 0 is never filled; entries start at 1, which is why every loop runs 1 To UBound.
	''' </summary>
	Dim CodeName(0) As String
	Dim CodeEng(0) As String

	Public Sub New()
		MyBase.New()

		'该调用是 Windows 窗体设计器所必需的。
		InitializeComponent()

	End Sub

	Private Sub frmGongJu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyName = Replace(Application.ExecutablePath, ".exe", "")
        ' Takes the text after the last backslash: "C:\a\Tool" gives LastIndexOf 4, Mid position
        ' 6, so "Tool".
        MyName = Mid(MyName, MyName.LastIndexOf("\") + 2)
        Me.Text = MyName
		Me.Show()

		lbZHangTaoHao.Text = "帐套【" & ZHangTaoHao & "】行业性质："
		XingZHi = GetHangYe(ZHangTaoHao, 1)
		HangYe = GetHangYe(ZHangTaoHao, 2)
		lbHangYe.Text = XingZHi & "-" & HangYe

        ' The check runs right away, so the arrays and JianCeZHi are filled before any button is
        ' pressed.
        btJianCe_Click(sender, e)
    End Sub

	''' <summary>
	''' Type "1" returns cEntType and "2" returns cTradeKind; no matching row, or any other Type,
	''' returns Nothing.
	''' </summary>
	Private Function GetHangYe(ByVal ZHangTaoHao As String, ByVal Type As String) As String
		Dim clsGongJu As New clsGongJu.clsGongJu

		Dim cnADO As SqlClient.SqlConnection
		Dim drADO As SqlClient.SqlDataReader
		Dim Sql As String

		Dim EntType As String = Nothing
		Dim TradeKind As String = Nothing

		clsCN.DBName = clsGongJu.GetTongDBName(True, ZHangTaoHao, NianDu)
		cnADO = clsCN.ConnSQL
		Sql = "SELECT cEntType, cTradeKind FROM UA_Account WHERE cAcc_Id = '" & Replace(ZHangTaoHao, "'", "''") & "'"
		drADO = clsCN.GetDR(Sql, cnADO)
		If drADO.Read = True Then
			EntType = drADO("cEntType").ToString
			TradeKind = drADO("cTradeKind").ToString
		End If
		drADO.Close()
		cnADO.Close()
		Select Case Type
			Case "1"
				GetHangYe = EntType
			Case "2"
				GetHangYe = TradeKind
		End Select

	End Function

    Private Function JianCe(ByVal ZHangTaoHao As String, ByVal HangYe As String) As String
        Dim clsGongJu As New clsGongJu.clsGongJu
        Dim cnADO As SqlClient.SqlConnection
        Dim drADO As SqlClient.SqlDataReader
        Dim Sql As String

        Dim i As Integer, j As Integer


        Dim Result As String = ""

        clsCN.DBName = clsGongJu.GetTongDBName(True, ZHangTaoHao, NianDu)
        cnADO = clsCN.ConnSQL
        Sql = "SELECT dbo.GL_BTrade.ctrade_name, " & _
              "dbo.GL_CodeClass.cclass, " & _
              "dbo.GL_CodeClass.cclass_engl " & _
              "FROM dbo.GL_BTrade " & _
              "RIGHT OUTER JOIN dbo.GL_CodeClass " & _
              "ON dbo.GL_BTrade.itrade_id = dbo.GL_CodeClass.itrade " & _
              "WHERE dbo.GL_BTrade.ctrade_name = '" & Replace(HangYe, "'", "''") & "'"
        drADO = clsCN.GetDR(Sql, cnADO)
        ' Stays 1 only when the query returns no rows; the first row resets it to 0.
        JianCeZHi = 1
        Do While drADO.Read
            JianCeZHi = 0
            ' Both arrays grow together per row, so CodeName(k) and CodeEng(k) stay paired.
            ReDim Preserve CodeName(UBound(CodeName) + 1)
            ReDim Preserve CodeEng(UBound(CodeEng) + 1)
            CodeName(UBound(CodeName)) = drADO(1).ToString
            CodeEng(UBound(CodeEng)) = drADO(2).ToString
        Loop
        drADO.Close()
        cnADO.Close()

        If JianCeZHi = 1 Then Return "没有相对应的行业性质"

        ' The standard list comes from the True database; the Code table being checked is in the
        ' False one.
        clsCN.DBName = clsGongJu.GetTongDBName(False, ZHangTaoHao, NianDu)
        cnADO = clsCN.ConnSQL
        i = UBound(CodeName)
        For j = 1 To i
            Sql = "SELECT cClass FROM Code WHERE cClass = '" & Replace(CodeName(j), "'", "''") & "'"
            drADO = clsCN.GetDR(Sql, cnADO)
            If drADO.Read = False Then
                Result &= "在科目表（CODE）中没有【" & CodeName(j) & "（" & CodeEng(j) & "）】" & ControlChars.NewLine
                JianCeZHi = 2
            End If
            drADO.Close()
        Next j

        ' A second pass flags classes that exist but carry a different English name.
        For j = 1 To i
            Sql = "SELECT cClass_Engl FROM Code WHERE cclass = '" & Replace(CodeName(j), "'", "''") & "'" & _
                  " AND cclass_engl <> '" & Replace(CodeEng(j), "'", "''") & "'"
            drADO = clsCN.GetDR(Sql, cnADO)
            If drADO.Read Then
                Result &= "在科目表（CODE）中存在与【" & CodeName(j) & "（" & CodeEng(j) & _
                          "）】不符的科目代码『" & drADO(0).ToString & "』" & ControlChars.NewLine
                JianCeZHi = 3
            End If
            drADO.Close()
        Next j
        cnADO.Close()

        Return Result
    End Function

	Private Sub btQueDing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btQueDing.Click
		' Only the mismatch state 3 can be repaired; missing classes are not created here.
		If JianCeZHi <> 3 Then
			lbMsg.ForeColor = ErrColor
			lbMsg.Text = "只有在科目表中存在不符科目代码的情况可以修复。"
			Exit Sub
		End If
		lbMsg.ForeColor = OKColor
		lbMsg.Text = "正在修复..."

		If XiuFu() = True Then lbMsg.Text = "修复成功。"
	End Sub

	Private Function XiuFu() As Boolean
		Dim clsGongJu As New clsGongJu.clsGongJu

		Dim cnADO As SqlClient.SqlConnection
		Dim Sql As String

		Dim Result As Boolean = True

		clsCN.DBName = clsGongJu.GetTongDBName(False, ZHangTaoHao, NianDu)
		cnADO = clsCN.ConnSQL

		Dim i As Integer
		For i = 1 To UBound(CodeName)
			Sql = "UPDATE CODE SET cClass_Engl = '" & Replace(CodeEng(i), "'", "''") & "' WHERE cClass = '" & _
				  Replace(CodeName(i), "'", "''") & "' AND cClass_Engl <> '" & Replace(CodeEng(i), "'", "''") & "'"
			' A failed statement clears the result but the loop still tries the remaining classes.
			If clsCN.ExecSQL(Sql) = False Then Result = False
		Next i
		cnADO.Close()
		XiuFu = Result
	End Function

	Private Sub btJianCe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btJianCe.Click
		' Resetting the arrays stops a repeated check from appending duplicates of earlier
		' results.
		ReDim CodeName(0)
		ReDim CodeEng(0)

		lbMsg.ForeColor = OKColor
		lbMsg.Text = "正在检测..."
		' Forces the label to paint before the blocking database check starts.
		lbMsg.Refresh()

		Dim Result As String = JianCe(ZHangTaoHao, HangYe)

		lbMsg.ForeColor = OKColor
		lbMsg.Text = "检测完成。"

		txtJieGuo.Text = Result
	End Sub

	Private Sub btHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btHelp.Click
		Dim frm As New frmXinXi
		frm.Show()
	End Sub
End Class
