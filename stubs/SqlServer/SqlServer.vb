' Stands in for SQL Server: speaks TDS 7.4 to SqlClient on 127.0.0.1 and runs every statement in SQLite.
Module SqlServer
    Const ServerName = "SqlServer"
    ''' <summary>
    ''' Every connection shares one in-memory SQLite database, filled from the schema and sample
    ''' files; unlike SQL Server, all of its data is lost when the process ends.
    ''' </summary>
    ReadOnly Db As New SqliteConnection("Data Source=:memory:")
    ReadOnly Procs As New Dictionary(Of String, Proc)(StringComparer.OrdinalIgnoreCase)
    ReadOnly Collation As Byte() = {9, 4, &HD0, 0, &H34}

    Class Proc
        Public Decl As Dictionary(Of String, String), Body As String
    End Class

    ' dotnet SqlServer.dll <schema.sql> <sample.sql> [port]
    Sub Main(args As String())
        Db.Open()
        For Each f In args.Take(2)
            For Each batch In Regex.Split(File.ReadAllText(f), "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                Dim m = Regex.Match(batch, "^\s*CREATE\s+PROC(?:EDURE)?\s+(\S+)(.*?)\sAS\s(.*)$", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
                If m.Success Then
                    Procs(Bare(m.Groups(1).Value)) = New Proc With {.Decl = Decls(m.Groups(2).Value), .Body = m.Groups(3).Value}
                ElseIf batch.Trim() <> "" Then
                    Exec(New BinaryWriter(Stream.Null), batch, Nothing, &HFD)
                End If
            Next
        Next
        ' Listens only on the loopback address, and by default on port 14330 rather than SQL
        ' Server's 1433.
        Dim port = If(args.Length > 2, CInt(args(2)), 14330)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine($"listening on 127.0.0.1:{port}")
        Do
            Dim client = listener.AcceptTcpClient()
            client.NoDelay = True
            Dim t As New Thread(AddressOf Serve)
            t.Start(client)
        Loop
    End Sub

    ' One connection: read each message (packets up to the one marked end of message), answer it.
    Sub Serve(o As Object)
        Dim client = DirectCast(o, TcpClient), s = client.GetStream()
        Try
            Do
                Dim h(7) As Byte, data As New MemoryStream
                Do
                    s.ReadExactly(h)
                    Dim body((CInt(h(2)) << 8 Or h(3)) - 9) As Byte
                    s.ReadExactly(body)
                    data.Write(body)
                Loop Until (h(1) And 1) = 1
                Dim ms As New MemoryStream
                Reply(New BinaryWriter(ms), h(0), data.ToArray())
                If ms.Length > 0 Then Send(s, ms.ToArray())
            Loop
        Catch ex As Exception
        Finally
            client.Close()
        End Try
    End Sub

    Sub Send(s As Stream, data As Byte())
        Dim pos = 0, id = 1
        Do
            Dim n = Math.Min(4088, data.Length - pos)
            s.Write(New Byte() {4, If(pos + n = data.Length, 1, 0), (n + 8) >> 8, (n + 8) And 255, 0, 0, id And 255, 0})
            s.Write(data, pos, n)
            pos += n : id += 1
        Loop Until pos = data.Length
    End Sub

    Sub Reply(w As BinaryWriter, type As Byte, d As Byte())
        Select Case type
            Case &H12 ' PRELOGIN: version 12.0.2000, encryption not supported, no instance, no MARS
                w.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF, 12, 0, 7, &HD0, 0, 0, 2, 0, 0})
            Case &H10 ' LOGIN7: any user and password
                Dim dbName = Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, 68), BitConverter.ToUInt16(d, 70) * 2)
                ' Any database name is accepted, and they all map to the same SQLite database,
                ' where SQL Server refuses a login to a database that does not exist.
                Env(w, 1, If(dbName = "", "master", dbName), "master")
                B(w, &HE3) : w.Write(8US) : B(w, 7, 5) : w.Write(Collation) : B(w, 0)
                Env(w, 2, "us_english", "")
                B(w, &HAD) : w.Write(CUShort(10 + ServerName.Length * 2)) : B(w, 1, &H74, 0, 0, 4) : BV(w, ServerName) : B(w, 12, 0, 7, &HD0)
                ' The packet size is always reported as 4096, whatever the client asked for; Send
                ' splits replies to match.
                Env(w, 4, "4096", "4096")
                Done(w, &HFD, 0, 0, 0)
            Case 1, 3 ' SQL batch, RPC
                Dim rpc = type = 3
                Try
                    Dim sql As String, ps As Dictionary(Of String, Object) = Nothing
                    Dim start = BitConverter.ToInt32(d, 0) ' ALL_HEADERS
                    If rpc Then
                        Dim r As New BinaryReader(New MemoryStream(d, start, d.Length - start))
                        Dim nameLen = r.ReadUInt16()
                        Dim name = If(nameLen = &HFFFF, "#" & r.ReadUInt16(), U(r.ReadBytes(nameLen * 2)))
                        r.ReadUInt16()
                        Dim vals As New List(Of KeyValuePair(Of String, Object))
                        While r.BaseStream.Position < r.BaseStream.Length
                            Dim pn = U(r.ReadBytes(r.ReadByte() * 2))
                            r.ReadByte()
                            vals.Add(New KeyValuePair(Of String, Object)(pn, ReadValue(r)))
                        End While
                        If name = "#10" OrElse name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                            sql = vals(0).Value
                            ps = Bind(Decls(If(vals.Count > 1, vals(1).Value, "")), vals.Skip(2))
                        Else
                            Dim p As Proc = Nothing
                            If Not Procs.TryGetValue(Bare(name), p) Then Throw New Exception($"Could not find stored procedure '{name}'.")
                            sql = p.Body
                            ps = Bind(p.Decl, vals)
                        End If
                    Else
                        ' A batch goes straight to SQLite, so a CREATE PROCEDURE sent at run time
                        ' is not registered as a procedure; only those in the startup files are.
                        sql = Encoding.Unicode.GetString(d, start, d.Length - start)
                    End If
                    Dim n = Exec(w, sql, ps, If(rpc, &HFF, &HFD))
                    If rpc Then
                        If n >= 0 Then Done(w, &HFF, &H11, &HC5, n)
                        B(w, &H79) : w.Write(0)
                        Done(w, &HFE, 0, &HE0, 0)
                    Else
                        Done(w, &HFD, If(n >= 0, &H10, 0), &HC5, Math.Max(n, 0))
                    End If
                Catch ex As Exception
                    w.BaseStream.SetLength(0)
                    Dim msg = ex.Message
                    B(w, &HAA) : w.Write(CUShort(14 + 2 * (msg.Length + ServerName.Length))) : w.Write(50000) : B(w, 1, 16)
                    w.Write(CUShort(msg.Length)) : w.Write(Encoding.Unicode.GetBytes(msg)) : BV(w, ServerName) : BV(w, "") : w.Write(1)
                    Done(w, If(rpc, &HFE, &HFD), 2, 0, 0)
                End Try
            Case 6 ' ATTENTION: acknowledge
                Done(w, &HFD, &H20, 0, 0)
        End Select
    End Sub

    ' A parameter's value from its TYPE_INFO and data.
    Function ReadValue(r As BinaryReader) As Object
        Dim t = r.ReadByte()
        Select Case t
            Case &H26, &H68, &H6D, &H6F, &H24 ' INTN, BITN, FLTN, DATETIMN, GUID
                r.ReadByte()
                Dim n = r.ReadByte()
                If n = 0 Then Return DBNull.Value
                Dim b = r.ReadBytes(n)
                Select Case t
                    Case &H26 : Return If(n = 1, b(0), If(n = 2, BitConverter.ToInt16(b), If(n = 4, BitConverter.ToInt32(b), BitConverter.ToInt64(b))))
                    Case &H68 : Return CLng(b(0))
                    Case &H6D : Return If(n = 4, BitConverter.ToSingle(b), BitConverter.ToDouble(b))
                    Case &H6F
                        Dim dt = If(n = 4, #1/1/1900#.AddDays(BitConverter.ToUInt16(b)).AddMinutes(BitConverter.ToUInt16(b, 2)),
                                    #1/1/1900#.AddDays(BitConverter.ToInt32(b)).AddSeconds(BitConverter.ToUInt32(b, 4) / 300))
                        Return dt.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
                    Case Else : Return New Guid(b).ToString()
                End Select
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD ' NVARCHAR, NCHAR, VARCHAR, CHAR, VARBINARY, BINARY
                Dim max = r.ReadUInt16(), b As Byte()
                If t <> &HA5 AndAlso t <> &HAD Then r.ReadBytes(5)
                If max = &HFFFF Then ' PLP: total length, then chunks up to a zero-length one
                    If r.ReadUInt64() = ULong.MaxValue Then Return DBNull.Value
                    Dim ms As New MemoryStream
                    Do
                        Dim chunk = r.ReadInt32()
                        If chunk = 0 Then Exit Do
                        ms.Write(r.ReadBytes(chunk))
                    Loop
                    b = ms.ToArray()
                Else
                    Dim n = r.ReadUInt16()
                    If n = &HFFFF Then Return DBNull.Value
                    b = r.ReadBytes(n)
                End If
                If t = &HE7 OrElse t = &HEF Then Return U(b)
                Return If(t = &HA7 OrElse t = &HAF, Encoding.Latin1.GetString(b), b)
        End Select
        Throw New NotSupportedException($"Parameter type 0x{t:X2} is not supported.")
    End Function

    ' The parameters to bind: every declared one (NULL unless given); a value for an integer parameter as an integer.
    Function Bind(decl As Dictionary(Of String, String), vals As IEnumerable(Of KeyValuePair(Of String, Object))) As Dictionary(Of String, Object)
        Dim ps = decl.Keys.ToDictionary(Function(k) k, Function(k) CObj(DBNull.Value), StringComparer.OrdinalIgnoreCase)
        For Each v In vals
            Dim t As String = Nothing, l As Long
            If decl.TryGetValue(v.Key, t) AndAlso t.Contains("INT") AndAlso Long.TryParse(Convert.ToString(v.Value, CultureInfo.InvariantCulture), l) Then
                ps(v.Key) = l
            Else
                ps(v.Key) = v.Value
            End If
        Next
        Return ps
    End Function

    ' Runs the statements in SQLite, writing each result set; returns the rows changed (-1: none changed).
    Function Exec(w As BinaryWriter, sql As String, ps As Dictionary(Of String, Object), doneToken As Byte) As Integer
        ' Statements from all connections run one at a time on the single shared SQLite
        ' connection, with no separate transactions for each client.
        SyncLock Db
            Using cmd = Db.CreateCommand()
                cmd.CommandText = sql
                If ps IsNot Nothing Then
                    For Each p In ps : cmd.Parameters.AddWithValue(p.Key, p.Value) : Next
                End If
                Using r = cmd.ExecuteReader()
                    Do While r.FieldCount > 0
                        Dim rows As New List(Of Object()), types As String() = Nothing
                        Do While r.Read()
                            Dim v(r.FieldCount - 1) As Object
                            r.GetValues(v)
                            If types Is Nothing Then types = DeclTypes(r)
                            rows.Add(v)
                        Loop
                        If types Is Nothing Then types = DeclTypes(r)
                        Dim kinds = types.Select(Function(t, i) Kind(t, rows, i)).ToArray()
                        B(w, &H81) : w.Write(CUShort(kinds.Length))
                        For i = 0 To kinds.Length - 1
                            w.Write(0) : w.Write(1US) ' user type; flags: nullable
                            Select Case kinds(i)
                                Case "I"c : B(w, &H26, 4)
                                Case "L"c : B(w, &H26, 8)
                                Case "F"c : B(w, &H6D, 8)
                                Case "D"c : B(w, &H6F, 8)
                                ' Any column that is not an integer, float or date is described as
                                ' a Unicode string of at most 8000 bytes, and WriteValue cuts
                                ' longer values there, where SQL Server would send the whole value
                                ' of a max-length column.
                                Case Else : B(w, &HE7) : w.Write(8000US) : w.Write(Collation)
                            End Select
                            BV(w, r.GetName(i))
                        Next
                        For Each row In rows
                            B(w, &HD1)
                            For i = 0 To row.Length - 1 : WriteValue(w, kinds(i), row(i)) : Next
                        Next
                        Done(w, doneToken, &H11, &HC1, rows.Count)
                        If Not r.NextResult() Then Exit Do
                    Loop
                    Return r.RecordsAffected
                End Using
            End Using
        End SyncLock
    End Function

    Function DeclTypes(r As SqliteDataReader) As String()
        Return Enumerable.Range(0, r.FieldCount).Select(Function(i)
                                                            Try
                                                                Return r.GetDataTypeName(i).ToUpperInvariant()
                                                            Catch ex As Exception
                                                                Return ""
                                                            End Try
                                                        End Function).ToArray()
    End Function

    ' The column's type on the wire: I int, L bigint, F float, D datetime, S nvarchar.
    Function Kind(t As String, rows As List(Of Object()), i As Integer) As Char
        If t.Contains("INT") Then
            Return If(t.Contains("BIG") OrElse rows.Any(Function(x) TypeOf x(i) Is Long AndAlso (x(i) > Integer.MaxValue OrElse x(i) < Integer.MinValue)), "L"c, "I"c)
        End If
        If t.Contains("DATE") OrElse t.Contains("TIME") Then Return "D"c
        ' Decimal, numeric and money columns come back as float rather than as their own SQL
        ' Server types.
        If {"REAL", "FLOA", "DOUB", "DEC", "NUM", "MONEY"}.Any(Function(k) t.Contains(k)) Then Return "F"c
        Return "S"c
    End Function

    Sub WriteValue(w As BinaryWriter, k As Char, v As Object)
        If v Is DBNull.Value Then
            If k = "S"c Then w.Write(&HFFFFUS) Else B(w, 0)
            Return
        End If
        Select Case k
            Case "I"c : B(w, 4) : w.Write(CInt(v))
            Case "L"c : B(w, 8) : w.Write(CLng(v))
            Case "F"c : B(w, 8) : w.Write(CDbl(v))
            Case "D"c
                Dim dt = If(TypeOf v Is String, DateTime.Parse(CStr(v), CultureInfo.InvariantCulture), CDate(v))
                B(w, 8) : w.Write((dt.Date - #1/1/1900#).Days) : w.Write(CUInt(Math.Round(dt.TimeOfDay.TotalSeconds * 300)))
            Case Else
                Dim b = Encoding.Unicode.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture))
                w.Write(CUShort(Math.Min(b.Length, 8000))) : w.Write(b, 0, Math.Min(b.Length, 8000))
        End Select
    End Sub

    ' "@name type, ..." as name -> upper-case type
    Function Decls(s As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each m As Match In Regex.Matches(s, "(@\w+)\s+(?:AS\s+)?(\w+)", RegexOptions.IgnoreCase)
            d(m.Groups(1).Value) = m.Groups(2).Value.ToUpperInvariant()
        Next
        Return d
    End Function

    Function Bare(name As String) As String
        Return name.Split("."c).Last().Trim("["c, "]"c)
    End Function

    Function U(b As Byte()) As String
        Return Encoding.Unicode.GetString(b)
    End Function

    Sub B(w As BinaryWriter, ParamArray bytes() As Byte)
        w.Write(bytes)
    End Sub

    Sub BV(w As BinaryWriter, s As String)
        B(w, s.Length) : w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Sub Env(w As BinaryWriter, type As Byte, newValue As String, oldValue As String)
        B(w, &HE3) : w.Write(CUShort(3 + 2 * (newValue.Length + oldValue.Length))) : B(w, type) : BV(w, newValue) : BV(w, oldValue)
    End Sub

    Sub Done(w As BinaryWriter, token As Byte, status As Integer, curCmd As Integer, count As Long)
        B(w, token) : w.Write(CUShort(status)) : w.Write(CUShort(curCmd)) : w.Write(count)
    End Sub
End Module
