' A stand-in for a SQL Server, for the tests and the README's start; not a SQL Server. It speaks just
' enough TDS for System.Data.SqlClient (PRELOGIN without encryption, LOGIN7, SQL batches) and hands
' each batch to SQLite: database X is the file <folder>/X.db, attached again as dbo. Every column
' goes back as nvarchar.
' Start: mono SqlStandIn.exe <port> <folder> [X.sql ...]; each script is loaded anew into database X.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports Mono.Data.Sqlite

Module SqlStandIn

	Dim Folder As String

	Sub Main(ByVal args() As String)
		Folder = Directory.CreateDirectory(args(1)).FullName
		For Each script In args.Skip(2)
			Dim db = Path.GetFileNameWithoutExtension(script)
			File.Delete(Path.Combine(Folder, db & ".db"))
			Using cn = Open(db), cmd As New SqliteCommand(File.ReadAllText(script), cn)
				cmd.ExecuteNonQuery()
			End Using
		Next
		Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
		listener.Start()
		Do
			Dim client = listener.AcceptTcpClient()
			Call New Threading.Thread(Sub() Serve(client.GetStream())).Start()
		Loop
	End Sub

	Function Open(ByVal db As String) As SqliteConnection
		Dim file = Path.Combine(Folder, db & ".db")
		Open = New SqliteConnection("Data Source=" & file)
		Open.Open()
		Using cmd As New SqliteCommand("ATTACH DATABASE '" & file.Replace("'", "''") & "' AS dbo", Open)
			cmd.ExecuteNonQuery()
		End Using
	End Function

	Sub Serve(ByVal s As NetworkStream)
		Dim size = 4096, cn As SqliteConnection = Nothing, type As Byte
		Try
			Do
				Dim msg = Receive(s, type), t As New BinaryWriter(New MemoryStream)
				Select Case type
					Case &H12 ' PRELOGIN: VERSION, then ENCRYPTION = not supported
						t.Write(New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, 255, 9, 0, 0, 0, 0, 0, 2})
					Case &H10 ' LOGIN7: the packet size at 8, the database's offset and length at 68
						size = BitConverter.ToInt32(msg, 8)
						cn = Open(Encoding.Unicode.GetString(msg, BitConverter.ToUInt16(msg, 68), 2 * BitConverter.ToUInt16(msg, 70)))
						t.Write(CByte(&HAD)) : t.Write(CUShort(10 + 2 * "StandIn".Length))
						t.Write(New Byte() {1, &H74, 0, 0, 4})
						BVarChar(t, "StandIn")
						t.Write(New Byte() {9, 0, 0, 0})
						Done(t, 0, 0)
					Case 1 ' SQL batch: ALL_HEADERS, then the text
						Dim skip = BitConverter.ToInt32(msg, 0)
						Run(Encoding.Unicode.GetString(msg, skip, msg.Length - skip), cn, t)
				End Select
				Send(s, CType(t.BaseStream, MemoryStream).ToArray(), size)
			Loop
		Catch ex As EndOfStreamException
		Catch ex As IOException
		End Try
		If cn IsNot Nothing Then cn.Dispose()
		s.Dispose()
	End Sub

	' Writes the rows of sql (or its row count) and DONE to t, or ERROR and DONE where it fails.
	Sub Run(ByVal sql As String, ByVal cn As SqliteConnection, ByVal t As BinaryWriter)
		Try
			Using cmd As New SqliteCommand(sql, cn), r = cmd.ExecuteReader()
				Dim n As Long = r.RecordsAffected
				If r.FieldCount > 0 Then
					' COLMETADATA: each column nullable nvarchar(4000)
					t.Write(CByte(&H81)) : t.Write(CUShort(r.FieldCount))
					For i = 0 To r.FieldCount - 1
						t.Write(0) : t.Write(CUShort(1)) : t.Write(CByte(&HE7)) : t.Write(CUShort(8000))
						t.Write(New Byte() {9, 4, &HD0, 0, &H34})
						BVarChar(t, r.GetName(i))
					Next
					n = 0
					Do While r.Read
						t.Write(CByte(&HD1))
						For i = 0 To r.FieldCount - 1
							If r.IsDBNull(i) Then
								t.Write(UShort.MaxValue)
							Else
								Dim b = Encoding.Unicode.GetBytes(r.GetValue(i).ToString)
								t.Write(CUShort(b.Length)) : t.Write(b)
							End If
						Next
						n += 1
					Loop
				End If
				Done(t, &H10, n)
			End Using
		Catch ex As SqliteException
			t.BaseStream.SetLength(0)
			Dim text = ex.Message, server = "StandIn"
			t.Write(CByte(&HAA)) : t.Write(CUShort(14 + 2 * (text.Length + server.Length)))
			t.Write(50000) : t.Write(CByte(1)) : t.Write(CByte(16))
			t.Write(CUShort(text.Length)) : t.Write(Encoding.Unicode.GetBytes(text))
			BVarChar(t, server) : BVarChar(t, "") : t.Write(1)
			Done(t, 2, 0)
		End Try
	End Sub

	Sub BVarChar(ByVal t As BinaryWriter, ByVal text As String)
		t.Write(CByte(text.Length)) : t.Write(Encoding.Unicode.GetBytes(text))
	End Sub

	Sub Done(ByVal t As BinaryWriter, ByVal status As UShort, ByVal count As Long)
		t.Write(CByte(&HFD)) : t.Write(status) : t.Write(CUShort(0)) : t.Write(count)
	End Sub

	Function Receive(ByVal s As Stream, ByRef type As Byte) As Byte()
		Dim m As New MemoryStream, h(7) As Byte
		Do
			Fill(s, h)
			type = h(0)
			Dim body(h(2) * 256 + h(3) - 9) As Byte
			Fill(s, body)
			m.Write(body, 0, body.Length)
		Loop Until (h(1) And 1) = 1
		Return m.ToArray()
	End Function

	Sub Fill(ByVal s As Stream, ByVal b() As Byte)
		Dim pos = 0
		Do While pos < b.Length
			Dim n = s.Read(b, pos, b.Length - pos)
			If n = 0 Then Throw New EndOfStreamException
			pos += n
		Loop
	End Sub

	' Sends a reply as packets of at most the client's packet size.
	Sub Send(ByVal s As Stream, ByVal b() As Byte, ByVal size As Integer)
		Dim pos = 0, id = 1
		Do
			Dim n = Math.Min(size - 8, b.Length - pos)
			s.Write(New Byte() {4, If(pos + n = b.Length, 1, 0), (n + 8) >> 8, (n + 8) And 255, 0, 0, id And 255, 0}, 0, 8)
			s.Write(b, pos, n)
			pos += n : id += 1
		Loop Until pos = b.Length
	End Sub
End Module
