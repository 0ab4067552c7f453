' A stand-in for Microsoft SQL Server for the project's code (a plain stand-in, not a product):
' puts the T-SQL the code writes into PostgreSQL's words, only where the schema can't teach it
' (exec, dbo., TOP, N'', [names], CONVERT(..., 104), @parameters).

''' <summary>A parameter of an sp_executesql call.</summary>
Public Class Prm
    Public Name As String, Type As TType, Value As Object, IsOut As Boolean, Result As Object, HasResult As Boolean
End Class

''' <summary>A function's parameters and result column types, from pg_proc.</summary>
Public Class PgFunc
    Public Name As String, Names As String(), Modes As String(), OutTypes As String()
End Class

''' <summary>One statement in PostgreSQL's words.</summary>
Public Class PgStatement
    Public Text As String, Skip As Boolean, FuncName As String, Func As PgFunc
    Public Args As New List(Of Prm)                              ' $1, $2, ... in order
    Public Outs As New List(Of KeyValuePair(Of String, Prm))     ' OUT column -> output parameter
    ReadOnly prms As Dictionary(Of String, Prm)

    Sub New(prms As Dictionary(Of String, Prm))
        Me.prms = prms
    End Sub

    Function Find(name As String) As Prm
        Dim p As Prm = Nothing
        If Not prms.TryGetValue(name, p) Then Throw New Exception("Must declare the scalar variable """ & name & """.")
        Return p
    End Function

    Function Arg(name As String) As String
        Dim p = Find(name), i = Args.IndexOf(p)
        If i < 0 Then Args.Add(p) : i = Args.Count - 1
        Return "$" & (i + 1)
    End Function
End Class

Public Module TSql
    Const Opt As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
    Const FuncSql = "SELECT p.proname::text, coalesce(p.proargnames, '{}')::text[], coalesce(p.proargmodes::text[], '{}'), " &
        "array(SELECT y.typname::text FROM unnest(coalesce(p.proallargtypes, p.proargtypes::oid[])) WITH ORDINALITY u(t, n) JOIN pg_type y ON y.oid = u.t ORDER BY u.n), " &
        "array(SELECT y.typname::text FROM pg_attribute a JOIN pg_type y ON y.oid = a.atttypid WHERE a.attrelid = r.typrelid AND a.attnum > 0 AND NOT a.attisdropped ORDER BY a.attnum), " &
        "r.typname::text FROM pg_proc p JOIN pg_type r ON r.oid = p.prorettype WHERE lower(p.proname) = lower($1) AND pg_function_is_visible(p.oid) LIMIT 1"

    ''' <summary>One T-SQL statement in PostgreSQL's words.</summary>
    Function Translate(sql As String, prms As Dictionary(Of String, Prm), pg As NpgsqlConnection) As PgStatement
        Dim st As New PgStatement(prms)
        If Regex.IsMatch(sql, "^\s*set\s", Opt) Then st.Skip = True : Return st
        ' EXEC becomes a SELECT from a PostgreSQL function of that name, so only what PostgreSQL
        ' holds as a function can be executed, unlike SQL Server, which runs stored procedures.
        Dim m = Regex.Match(sql, "^\s*exec(?:ute)?\s+(?:\[?dbo\]?\.)?\[?([\w$#]+)\]?(.*)$", Opt)
        If Not m.Success Then
            st.Text = Tr(sql, st)
            Dim f = Regex.Match(st.Text, "^\s*select\s+\*\s+from\s+""?(\w+)""?\s*\(", Opt)
            If f.Success Then st.FuncName = f.Groups(1).Value
            Return st
        End If
        ' exec name a, @x = b, @y output  ->  SELECT * FROM name(a, "x" => b); OUT columns fill the outputs
        Dim fn = FindFunc(pg, m.Groups(1).Value), args As New List(Of String)
        st.Func = fn
        Dim parts = If(m.Groups(2).Value.Trim() = "", New List(Of String), SplitAt(m.Groups(2).Value, ","c))
        For n = 0 To parts.Count - 1
            Dim a = parts(n).Trim()
            Dim o = Regex.Match(a, "\s+out(put)?$", Opt)
            If o.Success Then a = a.Substring(0, o.Index)
            Dim nm = Regex.Match(a, "^@([\w$#]+)\s*=\s*(.+)$", Opt)
            Dim v = If(nm.Success, nm.Groups(2).Value.Trim(), a)
            Dim i = If(fn Is Nothing, -1, If(nm.Success, Array.FindIndex(fn.Names, Function(x) String.Equals(x, nm.Groups(1).Value, StringComparison.OrdinalIgnoreCase)), n))
            Dim mode = If(i >= 0 AndAlso i < fn.Modes.Length, fn.Modes(i), "i")
            If o.Success AndAlso mode <> "i" AndAlso v.StartsWith("@") AndAlso i < fn.Names.Length Then
                st.Outs.Add(New KeyValuePair(Of String, Prm)(fn.Names(i), st.Find(v)))
            End If
            If mode = "o" Then Continue For
            ' a number goes untyped, as T-SQL converts it to the parameter's type (smallint, bit, money...)
            Dim tv = If(Regex.IsMatch(v, "^[+-]?\d+(\.\d+)?$"), "'" & v & "'", Tr(v, st))
            args.Add(If(nm.Success, """" & If(i >= 0, fn.Names(i), nm.Groups(1).Value) & """ => ", "") & tv)
        Next
        st.Text = "SELECT * FROM " & If(fn Is Nothing, m.Groups(1).Value, """" & fn.Name & """") & "(" & String.Join(", ", args) & ")"
        Return st
    End Function

    ''' <summary>The function of that name (any case), or Nothing.</summary>
    Function FindFunc(pg As NpgsqlConnection, name As String) As PgFunc
        Using c As New NpgsqlCommand(FuncSql, pg)
            c.Parameters.AddWithValue(name)
            Using r = c.ExecuteReader()
                If Not r.Read() Then Return Nothing
                Dim f As New PgFunc With {.Name = r.GetString(0), .Names = r.GetFieldValue(Of String())(1), .Modes = r.GetFieldValue(Of String())(2)}
                Dim types = r.GetFieldValue(Of String())(3), cols = r.GetFieldValue(Of String())(4)
                If f.Modes.Any(Function(x) x = "o" OrElse x = "b" OrElse x = "t") Then
                    f.OutTypes = types.Where(Function(t, k) f.Modes(k) = "o" OrElse f.Modes(k) = "b" OrElse f.Modes(k) = "t").ToArray()
                Else
                    f.OutTypes = If(cols.Length > 0, cols, {r.GetString(5)})
                End If
                Return f
            End Using
        End Using
    End Function

    ''' <summary>The statements of a batch (split at ';' outside quotes, comments and parentheses).</summary>
    Function Statements(sql As String) As List(Of String)
        Return SplitAt(sql, ";"c).Where(Function(x) x.Trim() <> "").ToList()
    End Function

    Function SplitAt(s As String, sep As Char) As List(Of String)
        Dim list As New List(Of String), depth = 0, start = 0, i = 0
        While i < s.Length
            Dim k = Skip(s, i)
            If k > i Then i = k : Continue While
            If s(i) = sep AndAlso depth = 0 Then
                list.Add(s.Substring(start, i - start)) : start = i + 1
            ElseIf s(i) = "("c Then
                depth += 1
            ElseIf s(i) = ")"c Then
                depth -= 1
            End If
            i += 1
        End While
        list.Add(s.Substring(start))
        Return list
    End Function

    ''' <summary>Index past a quoted run ('', "", []) or comment starting at i; i when there is none.</summary>
    Function Skip(s As String, i As Integer) As Integer
        Dim c = s(i), nx = If(i + 1 < s.Length, s(i + 1), ChrW(0))
        If c = "-"c AndAlso nx = "-"c Then
            Dim e = s.IndexOf(ChrW(10), i)
            Return If(e < 0, s.Length, e)
        End If
        If c = "/"c AndAlso nx = "*"c Then
            Dim e = s.IndexOf("*/", i + 2, StringComparison.Ordinal)
            Return If(e < 0, s.Length, e + 2)
        End If
        If c <> "'"c AndAlso c <> """"c AndAlso c <> "["c Then Return i
        Dim close = If(c = "["c, "]"c, c), j = i + 1
        While j < s.Length
            If s(j) = close Then
                If j + 1 < s.Length AndAlso s(j + 1) = close Then j += 2 : Continue While
                Return j + 1
            End If
            j += 1
        End While
        Return j
    End Function

    Function IsWord(c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "$"c OrElse c = "#"c
    End Function

    Function WordEnd(s As String, i As Integer) As Integer
        While i < s.Length AndAlso IsWord(s(i))
            i += 1
        End While
        Return i
    End Function

    ''' <summary>Rewrites one statement or expression.</summary>
    Function Tr(s As String, st As PgStatement) As String
        Dim o As New StringBuilder, depth = 0, limit As New Dictionary(Of Integer, String), prev = "", i = 0
        While i < s.Length
            Dim c = s(i), k = Skip(s, i)
            If k > i Then
                If c = "["c Then
                    Dim name = s.Substring(i + 1, k - i - 2)
                    ' A bracketed dbo followed by a dot is dropped with its dot, and any other
                    ' bracketed name becomes a double-quoted identifier, so the schema name never
                    ' reaches PostgreSQL.
                    If name.Equals("dbo", StringComparison.OrdinalIgnoreCase) AndAlso k < s.Length AndAlso s(k) = "."c Then k += 1 Else o.Append(""""c).Append(name.Replace("""", """""")).Append(""""c)
                ElseIf c = "'"c OrElse c = """"c Then
                    o.Append(s, i, k - i)
                Else
                    o.Append(" "c)
                End If
                i = k : prev = "" : Continue While
            End If
            If c = "@"c AndAlso i + 1 < s.Length AndAlso IsWord(s(i + 1)) Then
                k = WordEnd(s, i + 1)
                o.Append(st.Arg(s.Substring(i, k - i))) : i = k : prev = "" : Continue While
            End If
            If Char.IsLetter(c) OrElse c = "_"c Then
                k = WordEnd(s, i)
                Dim word = s.Substring(i, k - i), lw = word.ToLowerInvariant(), nx = If(k < s.Length, s(k), ChrW(0))
                If lw = "n" AndAlso nx = "'"c Then i = k : Continue While
                If lw = "dbo" AndAlso nx = "."c Then i = k + 1 : Continue While
                If lw = "top" AndAlso (prev = "select" OrElse prev = "distinct") Then
                    ' Only a literal count, written as TOP 5 or TOP (5), becomes a LIMIT. A count
                    ' such as TOP (@n) stays as written, though SQL Server accepts it.
                    Dim m = Regex.Match(s.Substring(k), "^\s*(?:\(\s*(\d+)\s*\)|(\d+))")
                    If m.Success Then limit(depth) = m.Groups(1).Value & m.Groups(2).Value : i = k + m.Length : Continue While
                End If
                Dim p = k
                While p < s.Length AndAlso Char.IsWhiteSpace(s(p))
                    p += 1
                End While
                If lw = "convert" AndAlso p < s.Length AndAlso s(p) = "("c Then
                    Dim e = SplitAt(s.Substring(p + 1), ")"c)(0), a = SplitAt(e, ","c)
                    ' Style 104 becomes dd.MM.yyyy text. Any other third argument is dropped and
                    ' the call becomes a plain CAST, unlike SQL Server's CONVERT, which applies
                    ' each style it knows.
                    If a.Count = 3 AndAlso a(2).Trim() = "104" Then
                        o.Append("to_char(" & Tr(a(1), st) & ", 'DD.MM.YYYY')")
                    Else
                        o.Append("CAST(" & Tr(a(1), st) & " AS " & Tr(a(0), st) & ")")
                    End If
                    i = p + e.Length + 2 : prev = "" : Continue While
                End If
                o.Append(word) : prev = lw : i = k : Continue While
            End If
            If c = "("c Then depth += 1
            If c = ")"c Then
                If limit.ContainsKey(depth) Then o.Append(" LIMIT " & limit(depth)) : limit.Remove(depth)
                depth -= 1
            End If
            If Not Char.IsWhiteSpace(c) Then prev = ""
            o.Append(c) : i += 1
        End While
        If limit.ContainsKey(0) Then o.Append(" LIMIT " & limit(0))
        Return o.ToString()
    End Function
End Module
