' Each job of frmGongJu from Sub Main, against the SQL Server stand-in (tests/run starts it).
Public Class frmGongJuTests

	''' <summary>
	''' Each Lay points clsCN.DBName at one database. Account 101's Code table holds all three
	''' standard classes with their standard English names, so its check finds nothing.
	''' </summary>
	Shared Sub New()
		' Trade 工业 has three standard classes, trade 无类别 none.
		Lay("UFSystem", "CREATE TABLE UA_Account (cAcc_Id TEXT, cEntType TEXT, cTradeKind TEXT);" & _
			"INSERT INTO UA_Account VALUES ('101', '工业企业', '工业'), ('102', '工业企业', '工业'), ('103', '工业企业', '工业'), ('104', '工业企业', '无类别'), ('105', '工业企业', '工业');" & _
			"CREATE TABLE GL_BTrade (itrade_id INTEGER, ctrade_name TEXT); INSERT INTO GL_BTrade VALUES (1, '工业'), (2, '无类别');" & _
			"CREATE TABLE GL_CodeClass (itrade INTEGER, cclass TEXT, cclass_engl TEXT);" & _
			"INSERT INTO GL_CodeClass VALUES (1, '资产', 'Assets'), (1, '负债', 'Liabilities'), (1, '成本', 'Cost')")
		Lay("UFDATA_101_2030", "CREATE TABLE Code (cClass TEXT, cClass_Engl TEXT);" & _
			"INSERT INTO Code VALUES ('资产', 'Assets'), ('负债', 'Liabilities'), ('成本', 'Cost')")
		' 102 and 103: 成本 missing and 负债 mismatched at once.
		For Each db In New String() {"UFDATA_102_2030", "UFDATA_103_2030"}
			Lay(db, "CREATE TABLE Code (cClass TEXT, cClass_Engl TEXT); INSERT INTO Code VALUES ('资产', 'Assets'), ('负债', 'Liability')")
		Next
		' 105: 资产 and 负债 mismatched, and the update of 资产 refused.
		Lay("UFDATA_105_2030", "CREATE TABLE Code (cClass TEXT, cClass_Engl TEXT); INSERT INTO Code VALUES ('资产', 'Asset'), ('负债', 'Liability'), ('成本', 'Cost');" & _
			"CREATE TRIGGER Refuse BEFORE UPDATE ON Code WHEN OLD.cClass = '资产' BEGIN SELECT RAISE(ABORT, 'refused'); END")
	End Sub

	''' <summary>
	''' ExecSQL returns False instead of throwing on a SqlException, so this turns a failed setup
	''' script into an exception that names its database.
	''' </summary>
	Private Shared Sub Lay(ByVal db As String, ByVal sql As String)
		clsCN.DBName = db
		If Not clsCN.ExecSQL(sql) Then Throw New InvalidOperationException(db)
	End Sub

	' Starts the program as SELTEZO.exe <account> 2030, runs action on the open window, then closes it.
	Private Shared Function Start(ByVal account As String, Optional ByVal action As Action(Of frmGongJu) = Nothing) As frmGongJu
		Dim form As frmGongJu = Nothing
		Dim timer As New Timer
		' The tick can only fire once ShowDialog's message loop runs, so by then the form is in
		' Application.OpenForms. Stopping the timer first keeps the handler from running a second
		' time.
		AddHandler timer.Tick, Sub()
								   timer.Stop()
								   form = Application.OpenForms.OfType(Of frmGongJu)().Single()
								   If action IsNot Nothing Then action(form)
								   ' If the action already ended the dialog (as btQuXiao does with
								   ' Cancel), the form is left as it is; either way ShowDialog
								   ' returns.
								   If form.DialogResult = DialogResult.None Then form.Close()
							   End Sub
		timer.Start()
		' Main blocks in ShowDialog until the tick handler ends the dialog, so form is set by the
		' time it returns.
		modMain.Main(New String() {account, "2030"})
		Return form
	End Function

	Private Shared Function ReadCode(ByVal account As String) As String
		clsCN.DBName = New clsGongJu.clsGongJu().GetTongDBName(False, account, "2030")
		' Ordering by cClass_Engl makes the string deterministic: for 101 it gives Assets, Cost,
		' Liabilities, i.e. "资产=Assets;成本=Cost;负债=Liabilities;".
		Using cn = clsCN.ConnSQL(), dr = clsCN.GetDR("SELECT cClass, cClass_Engl FROM Code ORDER BY cClass_Engl", cn)
			ReadCode = ""
			Do While dr.Read
				ReadCode &= dr(0).ToString & "=" & dr(1).ToString & ";"
			Loop
		End Using
	End Function

	''' <summary>
	''' Each expected line ends in vbCrLf, so a result holding both lines is the missing line
	''' followed by the mismatch line.
	''' </summary>
	Const Missing As String = "在科目表（CODE）中没有【成本（Cost）】" & vbCrLf
	Const Mismatch As String = "在科目表（CODE）中存在与【负债（Liabilities）】不符的科目代码『Liability』" & vbCrLf

	<Fact>
	Public Sub Start_ShowsTheAccountsTradeAndChecksAtOnce()
		' With no action, Start only opens and closes the window, so any result shown comes from
		' the check the form runs on its own.
		Dim f = Start("101")
		Assert.Equal("帐套【101】行业性质：", f.lbZHangTaoHao.Text)
		Assert.Equal("工业企业-工业", f.lbHangYe.Text)
		Assert.Equal("检测完成。", f.lbMsg.Text)
		Assert.Equal("", f.txtJieGuo.Text)
	End Sub

	<Fact>
	Public Sub Check_ListsMissingAndMismatchedClasses()
		Dim f = Start("102", Sub(form) form.btJianCe.PerformClick())
		Assert.Equal(Missing & Mismatch, f.txtJieGuo.Text)
		Assert.Equal("检测完成。", f.lbMsg.Text)
	End Sub

	<Fact>
	Public Sub Check_SaysSoWhenTheTradeHasNoStandardClasses()
		' Trade 无类别 has no GL_CodeClass rows, so the check run at opening reports this instead of
		' a list.
		Assert.Equal("没有相对应的行业性质", Start("104").txtJieGuo.Text)
	End Sub

	<Fact>
	Public Sub Repair_SetsTheStandardEnglishNameEvenWithAClassMissing()
		Dim afterRepair As String = Nothing
		' Repair relies on the check made at opening. The second 检测 then shows what remains: 负债 is
		' renamed, but 成本 is still missing, because repair only changes English names.
		Dim f = Start("103", Sub(form)
								 form.btQueDing.PerformClick()
								 afterRepair = form.lbMsg.Text
								 form.btJianCe.PerformClick()
							 End Sub)
		Assert.Equal("修复成功。", afterRepair)
		Assert.Equal("资产=Assets;负债=Liabilities;", ReadCode("103"))
		Assert.Equal(Missing, f.txtJieGuo.Text)
	End Sub

	<Fact>
	Public Sub Repair_ClaimsNoSuccessWhenAnEarlierUpdateFails()
		' The trigger in 105 aborts the update of 资产, so a failure there must keep the success
		' message from appearing.
		Dim f = Start("105", Sub(form) form.btQueDing.PerformClick())
		Assert.NotEqual("修复成功。", f.lbMsg.Text)
	End Sub

	<Fact>
	Public Sub Repair_IsRefusedAfterACleanCheck()
		' Account 101 checks clean, so repair is refused in red and the Code table stays as it was
		' laid out.
		Dim f = Start("101", Sub(form) form.btQueDing.PerformClick())
		Assert.Equal("只有在科目表中存在不符科目代码的情况可以修复。", f.lbMsg.Text)
		Assert.Equal(ErrColor, f.lbMsg.ForeColor)
		Assert.Equal("资产=Assets;成本=Cost;负债=Liabilities;", ReadCode("101"))
	End Sub

	<Fact>
	Public Sub Help_OpensFrmXinXi()
		Dim opened As Boolean
		Start("101", Sub(form)
						 form.btHelp.PerformClick()
						 Dim help = Application.OpenForms.OfType(Of frmXinXi)().SingleOrDefault()
						 opened = help IsNot Nothing AndAlso help.Visible
						 ' Closing the help window here keeps it from outliving the test's main
						 ' window.
						 If help IsNot Nothing Then help.Close()
					 End Sub)
		Assert.True(opened)
	End Sub

	<Fact>
	Public Sub Close_ButtonEndsTheDialogWithCancel()
		Dim result As DialogResult
		Start("101", Sub(form)
						 form.btQuXiao.PerformClick()
						 result = form.DialogResult
					 End Sub)
		Assert.Equal(DialogResult.Cancel, result)
	End Sub
End Class
