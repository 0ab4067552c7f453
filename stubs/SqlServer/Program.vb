' A stand-in for Microsoft SQL Server for the project's code (a plain stand-in, not a product):
' a TDS listener on 127.0.0.1 that hands each statement to PostgreSQL and answers in TDS.
'
' Start:  dotnet run --project stubs/SqlServer -- 14330
'    or:  dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll 14330
' Port: first argument, else environment variable SQLSERVER_PORT, else 14330.
' Each TDS connection opens one unpooled PostgreSQL connection (127.0.0.1:54320, opened anew when the server ends it) with the login's user name,
' password and database. No encryption; TDS 7.4 as System.Data.SqlClient speaks it.

Module Program
    Sub Main(args As String())
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
        Dim port = CInt(If(args.Length > 0, args(0), If(Environment.GetEnvironmentVariable("SQLSERVER_PORT"), "14330")))
        Dim l As New TcpListener(IPAddress.Loopback, port)
        l.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port)
        Do
            Dim s As New Session(l.AcceptTcpClient())
            Dim t As New Thread(AddressOf s.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub
End Module

''' <summary>One client connection and its PostgreSQL connection.</summary>
Class Session
    ReadOnly tcp As TcpClient, s As Stream
    Dim pg As NpgsqlConnection, size As Integer = 4096

    Sub New(c As TcpClient)
        tcp = c : c.NoDelay = True : s = c.GetStream()
    End Sub

    Sub Run()
        Try
            Dim type As Byte, msg = ReadMessage(s, type)
            If msg IsNot Nothing AndAlso type = &H12 Then ' pre-login: version 12.0.2000, encryption not supported
                Send(s, 4, {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 12, 0, 7, &HD0, 0, 0, 2}, size)
                msg = ReadMessage(s, type)
            End If
            If msg Is Nothing OrElse type <> &H10 OrElse Not Login(msg) Then Return
            Do
                msg = ReadMessage(s, type)
                If msg Is Nothing Then Return
                Send(s, 4, Answer(type, msg), size)
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        Finally
            pg?.Dispose() : tcp.Close()
        End Try
    End Sub

    Function Login(d As Byte()) As Boolean
        Dim str = Function(pos As Integer) Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, pos), BitConverter.ToUInt16(d, pos + 2) * 2)
        Dim pw = d.Skip(BitConverter.ToUInt16(d, 44)).Take(BitConverter.ToUInt16(d, 46) * 2).
            Select(Function(b) CByte((((b Xor &HA5) << 4) Or ((b Xor &HA5) >> 4)) And 255)).ToArray()
        Dim user = str(40), db = str(68), ms As New MemoryStream, w As New BinaryWriter(ms)
        If BitConverter.ToInt32(d, 8) >= 512 Then size = BitConverter.ToInt32(d, 8)
        Try
            ' Credentials are not checked here. PostgreSQL checks the login's user name and
            ' password, and any failure comes back as error 18456 carrying PostgreSQL's message,
            ' where SQL Server checks logins against its own principals.
            pg = New NpgsqlConnection(New NpgsqlConnectionStringBuilder With {.Host = "127.0.0.1", .Port = 54320,
                .Username = user, .Password = Encoding.Unicode.GetString(pw), .Database = If(db = "", Nothing, db), .Pooling = False}.ConnectionString)
            OpenPg()
            EnvChange(w, 1, Encoding.Unicode.GetBytes(pg.Database))
            EnvChange(w, 7, Collation)
            LoginAck(w, d.Skip(4).Take(4).Reverse().ToArray())
            EnvChange(w, 4, Encoding.Unicode.GetBytes(size.ToString()))
            Done(w, &HFD, 0, 0, 0)
        Catch ex As Exception
            ErrorToken(w, 18456, 14, "Login failed for user '" & user & "'. " & If(TryCast(ex, PostgresException)?.MessageText, ex.Message))
            Done(w, &HFD, DoneError, 0, 0)
            pg = Nothing
        End Try
        Send(s, 4, ms.ToArray(), size)
        Return pg IsNot Nothing
    End Function

    Sub OpenPg()
        pg.Open()
        Using c As New NpgsqlCommand("SET DateStyle = 'ISO, MDY'", pg)
            c.ExecuteNonQuery()
        End Using
    End Sub

    Function Answer(type As Byte, msg As Byte()) As Byte()
        Dim ms As New MemoryStream, w As New BinaryWriter(ms)
        Try
            Select Case type
                Case 1 ' SQL batch after ALL_HEADERS
                    Dim h = BitConverter.ToInt32(msg, 0)
                    RunBatch(w, Encoding.Unicode.GetString(msg, h, msg.Length - h), New Dictionary(Of String, Prm), False)
                Case 3 : Rpc(w, msg)
                Case 6 : Done(w, &HFD, DoneAttn, 0, 0)
                Case Else : Throw New Exception("Request type " & type & " is not supported.")
            End Select
        Catch ex As Exception
            ms = New MemoryStream : w = New BinaryWriter(ms)
            ' Every failure, whatever its cause, goes out as error number 50000 with severity 16,
            ' unlike SQL Server, which gives each error its own number and severity.
            ErrorToken(w, 50000, 16, ex.Message) : Done(w, &HFD, DoneError, 0, 0)
        End Try
        Return ms.ToArray()
    End Function

    ''' <summary>sp_executesql: statement text, declarations, then the parameters.</summary>
    Sub Rpc(w As BinaryWriter, d As Byte())
        Dim r As New BinaryReader(New MemoryStream(d))
        r.BaseStream.Position = r.ReadUInt32()
        Dim n = r.ReadUInt16(), proc = If(n = &HFFFF, r.ReadUInt16().ToString(), Encoding.Unicode.GetString(r.ReadBytes(n * 2)))
        r.ReadUInt16()
        Dim ps As New List(Of Prm)
        While r.BaseStream.Position < d.Length
            Dim p As New Prm With {.Name = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2)), .IsOut = (r.ReadByte() And 1) <> 0}
            p.Type = TType.Read(r) : p.Value = p.Type.ReadValue(r)
            ps.Add(p)
        End While
        ' Only sp_executesql, named or sent as procedure ID 10, is run. SQL Server also runs
        ' stored procedures and its other system procedures by RPC.
        If proc <> "10" AndAlso Not proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            Throw New Exception("Could not find stored procedure '" & proc & "'.")
        End If
        Dim ok = RunBatch(w, CStr(ps(0).Value), ps.Skip(2).ToDictionary(Function(p) p.Name, StringComparer.OrdinalIgnoreCase), True)
        If ok Then
            w.Write(CByte(&H79)) : w.Write(0)
            For i = 2 To ps.Count - 1
                If ps(i).IsOut Then ReturnValue(w, i, ps(i).Name, ps(i).Type, If(ps(i).HasResult, ps(i).Result, ps(i).Value))
            Next
        End If
        Done(w, &HFE, If(ok, 0, DoneError), 0, 0)
    End Sub

    ''' <summary>Runs the statements of a batch; False after an error, which goes out as an ERROR token.</summary>
    Function RunBatch(w As BinaryWriter, sql As String, prms As Dictionary(Of String, Prm), inProc As Boolean) As Boolean
        Dim tok As Byte = If(inProc, &HFF, &HFD), list = Statements(sql)
        For n = 0 To list.Count - 1
            Dim more = If(inProc OrElse n < list.Count - 1, DoneMore, 0)
            Try
                Try
                    RunStatement(w, Translate(list(n), prms, pg), tok, more)
                Catch ex As Exception When n = 0 AndAlso pg.State = Data.ConnectionState.Closed
                    ' The server ended the PostgreSQL connection (its database dropped and made anew): a new one runs the batch.
                    OpenPg()
                    RunStatement(w, Translate(list(n), prms, pg), tok, more)
                End Try
            Catch ex As Exception
                ErrorToken(w, 50000, 16, If(TryCast(ex, PostgresException)?.MessageText, ex.Message))
                Done(w, tok, DoneError Or If(inProc, DoneMore, 0), 0, 0)
                ' The batch ends at the first failing statement. SQL Server goes on with the next
                ' statement after many statement-level errors when XACT_ABORT is off.
                Return False
            End Try
        Next
        If list.Count = 0 AndAlso Not inProc Then Done(w, tok, 0, 0, 0)
        Return True
    End Function

    Sub RunStatement(w As BinaryWriter, st As PgStatement, tok As Byte, more As Integer)
        ' SET statements are answered with a bare DONE and have no effect, where SQL Server
        ' applies them to the session.
        If st.Skip Then Done(w, tok, more, 0, 0) : Return
        Dim rows As New List(Of Object()), cols As IList(Of Schema.NpgsqlDbColumn) = Nothing, affected As Integer
        Using c As New NpgsqlCommand(st.Text, pg)
            Dim zeros = EmptyNumbers(st)
            For i = 0 To st.Args.Count - 1
                c.Parameters.Add(New NpgsqlParameter With {.NpgsqlDbType = NpgsqlDbType.Unknown, .Value = If(zeros.Contains(i), "0", PgText(st.Args(i).Value))})
            Next
            Using r = c.ExecuteReader()
                If r.FieldCount > 0 Then cols = r.GetColumnSchema()
                While r.Read()
                    Dim v(r.FieldCount - 1) As Object
                    r.GetValues(v) : rows.Add(v)
                End While
                affected = r.RecordsAffected
            End Using
        End Using
        For Each o In st.Outs
            Dim i = cols.ToList().FindIndex(Function(x) x.ColumnName.Equals(o.Key, StringComparison.OrdinalIgnoreCase))
            o.Value.Result = If(rows.Count > 0 AndAlso i >= 0, rows(0)(i), Nothing) : o.Value.HasResult = True
        Next
        If st.Outs.Count > 0 OrElse cols Is Nothing OrElse cols(0).DataTypeName = "void" Then
            Dim dml = affected >= 0 AndAlso Regex.IsMatch(st.Text, "^\s*(insert|update|delete)\s", RegexOptions.IgnoreCase)
            Done(w, tok, more Or If(dml, DoneCount, 0), CmdUpdate, If(dml, affected, 0))
            Return
        End If
        Dim types = cols.Select(Function(x, i) ColType(x, st, i)).ToList()
        Dim ms As New MemoryStream, b As New BinaryWriter(ms)
        ColMetadata(b, cols.Select(Function(x) If(x.ColumnName = "?column?", "", x.ColumnName)).ToList(), types)
        For Each row In rows
            b.Write(CByte(&HD1))
            For i = 0 To row.Length - 1
                types(i).WriteValue(b, row(i))
            Next
        Next
        Done(b, tok, more Or DoneCount, CmdSelect, rows.Count)
        w.Write(ms.ToArray())
    End Sub

    ''' <summary>The empty-string arguments where PostgreSQL infers a number, which SQL Server converts to 0; PREPARE tells
    ''' the inferred types.</summary>
    Function EmptyNumbers(st As PgStatement) As Integer()
        If Not st.Args.Any(Function(a) "".Equals(a.Value)) Then Return {}
        Using c As New NpgsqlCommand("PREPARE empty_args AS " & st.Text & "; SELECT parameter_types::text[] FROM pg_prepared_statements " &
                                     "WHERE name = 'empty_args'; DEALLOCATE empty_args", pg)
            Dim types = CType(c.ExecuteScalar(), String())
            Return Enumerable.Range(0, st.Args.Count).Where(Function(i) "".Equals(st.Args(i).Value) AndAlso
                Regex.IsMatch(types(i), "^(smallint|tinyint|integer|bigint|real|double precision|numeric|tsql_decimal)$")).ToArray()
        End Using
    End Function

    ''' <summary>Parameters go to PostgreSQL as untyped text, so it infers their types from the statement.</summary>
    Shared Function PgText(v As Object) As Object
        If v Is Nothing Then Return DBNull.Value
        If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
        If TypeOf v Is DateTime Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
        Return Convert.ToString(v, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>The TDS type of a result column; smallint columns declared as domain tinyint go out as tinyint, and a
    ''' function's tsql_decimal column as decimal with no decimals.</summary>
    Function ColType(c As Schema.NpgsqlDbColumn, st As PgStatement, i As Integer) As TType
        Select Case c.TypeOID
            Case 16 : Return New TType(&H68, 1)
            Case 21 : Return New TType(&H26, If(DeclaredType(c, st, i) = "tinyint", 1, 2))
            Case 23 : Return New TType(&H26, 4)
            Case 20 : Return New TType(&H26, 8)
            Case 700 : Return New TType(&H6D, 4)
            Case 701 : Return New TType(&H6D, 8)
            Case 790, 1700 : Return If(c.TableOID = 0 AndAlso DeclaredType(c, st, i) = "tsql_decimal", New TType(&H6A, 17) With {.Prec = 38}, New TType(&H6E, 8))
            Case 2950 : Return New TType(&H24, 16)
            Case 1082, 1114, 1184 : Return New TType(&H6F, 8)
        End Select
        Dim n = If(c.ColumnSize, 0)
        Return If(n > 0 AndAlso n <= 4000, New TType(If(c.TypeOID = 1042, &HEF, &HE7), n * 2), New TType(&HE7, &HFFFF))
    End Function

    Function DeclaredType(c As Schema.NpgsqlDbColumn, st As PgStatement, i As Integer) As String
        If c.TableOID <> 0 Then
            Using cmd As New NpgsqlCommand("SELECT t.typname::text FROM pg_attribute a JOIN pg_type t ON t.oid = a.atttypid " &
                                           "WHERE a.attrelid = " & c.TableOID & " AND a.attnum = " & c.ColumnAttributeNumber, pg)
                Return Convert.ToString(cmd.ExecuteScalar())
            End Using
        End If
        If st.Func Is Nothing AndAlso st.FuncName IsNot Nothing Then st.Func = FindFunc(pg, st.FuncName)
        Return If(st.Func IsNot Nothing AndAlso i < st.Func.OutTypes.Length, st.Func.OutTypes(i), "")
    End Function
End Class
