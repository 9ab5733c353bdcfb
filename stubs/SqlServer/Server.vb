' Stand-in for the SQL Server at dbserver.example: speaks the TDS that Mono's SqlClient sends, takes the
' domain sign-in unchecked and runs each SQL batch on an in-memory SQLite database.
Module Server

    ReadOnly db As New SqliteConnection("Data Source=:memory:")

    Sub Main(args As String())
        db.Open()
        Call New SqliteCommand(File.ReadAllText(args(0)), db).ExecuteNonQuery()
        Dim listener As New TcpListener(IPAddress.Loopback, 1433)
        listener.Start()
        Do
            Dim client = listener.AcceptTcpClient()
            Call New Thread(Sub() Serve(client.GetStream())).Start()
        Loop
    End Sub

    ' Ends when the client closes the connection.
    Sub Serve(s As NetworkStream)
        Dim reader As New BinaryReader(s)
        ' A failing SQL batch or a dropped client ends up in the empty Catch and closes the
        ' connection, whereas SQL Server answers a failed batch with an error token and keeps the
        ' session open.
        Try
            Do
                Dim m As New MemoryStream, h As Byte()
                Do
                    h = reader.ReadBytes(8)
                    Dim body = reader.ReadBytes(h(2) * 256 + h(3) - 8)
                    m.Write(body, 0, body.Length)
                Loop Until (h(1) And 1) = 1
                Dim data = m.ToArray(), w As New BinaryWriter(New MemoryStream, Encoding.Unicode)
                ' Only pre-login, login and SQL batch packets get an answer; any other packet type
                ' gets no reply at all, while SQL Server also answers RPC requests and attention
                ' signals.
                Select Case h(0)
                    Case &H12
                        w.Write(New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, 255, 16, 0, 0, 0, 0, 0, 2})
                    Case &H10
                        w.Write(New Byte() {&HAD, 18, 0, 1, &H74, 0, 0, 4})
                        Name(w, "stub")
                        w.Write(New Byte() {16, 0, 0, 0})
                        Done(w, 0, 0, 0)
                    Case 1
                        Dim headers = BitConverter.ToInt32(data, 0)
                        SyncLock db
                            Run(w, Encoding.Unicode.GetString(data, headers, data.Length - headers))
                        End SyncLock
                End Select
                Dim answer = CType(w.BaseStream, MemoryStream).ToArray()
                For i = 0 To answer.Length - 1 Step 4088
                    Dim n = Math.Min(4088, answer.Length - i)
                    s.Write(New Byte() {4, If(i + n = answer.Length, 1, 0), (n + 8) >> 8, (n + 8) And 255, 0, 0, 1, 0}, 0, 8)
                    s.Write(answer, i, n)
                Next
            Loop
        Catch
        End Try
        s.Close()
    End Sub

    Sub Run(w As BinaryWriter, sql As String)
        Dim r = New SqliteCommand(sql, db).ExecuteReader(), rows = 0L
        w.Write(CByte(&H81))
        w.Write(CShort(r.FieldCount))
        For i = 0 To r.FieldCount - 1
            w.Write(0)
            w.Write(CShort(1))
            Select Case r.GetFieldType(i)
                Case GetType(String) : w.Write(New Byte() {&HE7, &H40, &H1F, 9, 4, &HD0, 0, &H34})
                Case GetType(DateTime) : w.Write(New Byte() {&H6F, 8})
                Case Else : w.Write(New Byte() {&H6D, 8})
            End Select
            Name(w, r.GetName(i))
        Next
        While r.Read()
            w.Write(CByte(&HD1))
            For i = 0 To r.FieldCount - 1
                Dim v = r.GetValue(i)
                Select Case r.GetFieldType(i)
                    Case GetType(String)
                        w.Write(CShort(v.Length * 2))
                        w.Write(v.ToCharArray())
                    Case GetType(DateTime)
                        w.Write(CByte(8))
                        w.Write((CDate(v) - #1/1/1900#).Days)
                        w.Write(CInt(v.TimeOfDay.TotalMilliseconds * 0.3))
                    Case Else
                        w.Write(CByte(8))
                        w.Write(CDbl(v))
                End Select
            Next
            rows += 1
        End While
        Done(w, &H10, &HC1, rows)
    End Sub

    Sub Name(w As BinaryWriter, text As String)
        w.Write(CByte(text.Length))
        w.Write(text.ToCharArray())
    End Sub

    Sub Done(w As BinaryWriter, status As Short, command As Short, rows As Long)
        w.Write(CByte(&HFD))
        w.Write(status)
        w.Write(command)
        w.Write(rows)
    End Sub

End Module
