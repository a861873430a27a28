Option Strict Off
Option Explicit On

''' <summary>
''' The connection to the SQL Server that App.config names, on the database that DBName names.
''' </summary>
Public Module clsCN

	Public DBName As String

	Public Function ConnSQL() As SqlClient.SqlConnection
		ConnSQL = New SqlClient.SqlConnection(Configuration.ConfigurationManager.ConnectionStrings("SELTEZO").ConnectionString & _
			";Initial Catalog=" & DBName)
		ConnSQL.Open()
	End Function

	Public Function GetDR(ByVal Sql As String, ByVal cn As SqlClient.SqlConnection) As SqlClient.SqlDataReader
		Return New SqlClient.SqlCommand(Sql, cn).ExecuteReader()
	End Function

	Public Function ExecSQL(ByVal Sql As String) As Boolean
		Try
			Using cn As SqlClient.SqlConnection = ConnSQL()
				Call New SqlClient.SqlCommand(Sql, cn).ExecuteNonQuery()
			End Using
			Return True
		Catch ex As SqlClient.SqlException
			Return False
		End Try
	End Function
End Module
