' SQL Server stand-in for JumpStart's development and tests, handing the work on to PostgreSQL.
' This file: a small T-SQL tokenizer, the splitting of a batch into statements, and the rewriting
' of T-SQL into PostgreSQL (not a parser: only what JumpStart and its support scripts send).
' Names go to PostgreSQL in lower case; the case they were written in is kept by the caller.
Imports System.Text

''' <summary>A token: w word, q [quoted] name, s string, n number, v @variable, p punctuation.</summary>
Public Class Tok
    Public K As Char, T As String, Pos As Integer, E As Integer, NL As Boolean ' E: where it ends in the source
    Public ReadOnly Property L As String
        Get
            Return If(K = "s"c, T, T.ToLowerInvariant())
        End Get
    End Property
End Class

''' <summary>One statement of a batch: its tokens and the batch text they come from.</summary>
Public Class Stmt
    Public Src As String, T As New List(Of Tok)
    ''' <summary>The i-th token in lower case if it is a word, else "".</summary>
    Public Function W(i As Integer) As String
        Return If(i < T.Count AndAlso T(i).K = "w"c, T(i).L, "")
    End Function
    Public ReadOnly Property IsMarker As Boolean ' a lone BEGIN, END or ELSE
        Get
            Return T.Count = 1 AndAlso (W(0) = "begin" OrElse W(0) = "end" OrElse W(0) = "else")
        End Get
    End Property
End Class

Public Class SqlType
    Public Pg As String, Ss As String, A1 As Integer?, A2 As Integer?
End Class

Public Module Sql
    Private ReadOnly Starts As New HashSet(Of String)({"insert", "update", "delete", "select", "set", "create", "drop", "alter",
        "exec", "execute", "truncate", "if", "declare", "print", "use", "return", "while", "go", "commit", "rollback", "raiserror", "dbcc"})
    ' Reserved in PostgreSQL but fair names in T-SQL: sent quoted.
    Private ReadOnly PgReserved As New HashSet(Of String)({"limit", "offset", "analyse", "analyze", "array", "asymmetric", "both",
        "do", "freeze", "ilike", "lateral", "leading", "trailing", "placing", "returning", "similar", "symmetric", "verbose",
        "window", "variadic", "only", "concurrently", "notnull", "overlaps", "collation", "localtime", "localtimestamp"})

    Private Function At(s As String, i As Integer) As Char
        Return If(i < s.Length, s(i), ChrW(0))
    End Function

    Public Function Tokenize(src As String) As List(Of Tok)
        Dim r As New List(Of Tok), i = 0, n = src.Length, nl = True
        While i < n
            Dim c = src(i), st = i
            If c = ChrW(10) Then nl = True : i += 1 : Continue While
            If Char.IsWhiteSpace(c) Then i += 1 : Continue While
            If c = "-"c AndAlso At(src, i + 1) = "-"c Then
                While i < n AndAlso src(i) <> ChrW(10) : i += 1 : End While
                Continue While
            End If
            If c = "/"c AndAlso At(src, i + 1) = "*"c Then
                Dim e = src.IndexOf("*/", i + 2, StringComparison.Ordinal)
                i = If(e < 0, n, e + 2) : Continue While
            End If
            Dim tk As New Tok With {.Pos = i, .NL = nl}
            nl = False
            If (c = "N"c OrElse c = "n"c) AndAlso At(src, i + 1) = "'"c Then i += 1 : c = "'"c
            If c = "'"c OrElse c = "["c OrElse c = """"c Then
                Dim close = If(c = "["c, "]"c, c), sb As New StringBuilder
                i += 1
                While i < n
                    If src(i) = close Then
                        If At(src, i + 1) <> close Then i += 1 : Exit While
                        i += 1
                    End If
                    sb.Append(src(i)) : i += 1
                End While
                tk.K = If(c = "'"c, "s"c, "q"c) : tk.T = sb.ToString()
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c OrElse c = "@"c Then
                i += 1
                While i < n AndAlso (Char.IsLetterOrDigit(src(i)) OrElse "_#$@".Contains(src(i))) : i += 1 : End While
                tk.K = If(c = "@"c, "v"c, "w"c) : tk.T = src.Substring(st, i - st)
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso Char.IsDigit(At(src, i + 1))) Then
                While i < n AndAlso (Char.IsDigit(src(i)) OrElse src(i) = "."c) : i += 1 : End While
                If "eE".Contains(At(src, i)) AndAlso (Char.IsDigit(At(src, i + 1)) OrElse ("+-".Contains(At(src, i + 1)) AndAlso Char.IsDigit(At(src, i + 2)))) Then
                    i += 2
                    While i < n AndAlso Char.IsDigit(src(i)) : i += 1 : End While
                End If
                tk.K = "n"c : tk.T = src.Substring(st, i - st)
            Else
                Dim two = If(i + 1 < n, src.Substring(i, 2), "")
                i += If({"<>", "<=", ">=", "!=", "::", "||", "!<", "!>"}.Contains(two), 2, 1)
                tk.K = "p"c : tk.T = src.Substring(st, i - st)
            End If
            tk.E = i
            r.Add(tk)
        End While
        Return r
    End Function

    ''' <summary>Splits a batch into statements: at semicolons, and where a statement keyword begins a
    ''' line (T-SQL needs no separator). BEGIN, END and ELSE become statements of their own; an IF's
    ''' condition ends at the next statement keyword; CREATE PROCEDURE takes the rest of the batch.</summary>
    Public Function Split(src As String) As List(Of Stmt)
        Dim r As New List(Of Stmt), cur As New Stmt With {.Src = src}, depth = 0, caseDepth = 0
        For Each t In Tokenize(src)
            Dim lw = If(t.K = "w"c, t.L, ""), f = cur.W(0), n = cur.T.Count
            Dim k = If(cur.W(1) = "or", 3, 1)
            Dim proc = (f = "create" OrElse f = "alter") AndAlso (cur.W(k) = "procedure" OrElse cur.W(k) = "proc")
            If Not proc AndAlso depth = 0 AndAlso n > 0 Then
                Dim cut = False, prev = cur.T(n - 1).L
                If t.T = ";" Then
                    r.Add(cur) : cur = New Stmt With {.Src = src} : Continue For
                ElseIf cur.IsMarker Then
                    cut = Not (f = "begin" AndAlso (lw = "tran" OrElse lw = "transaction"))
                ElseIf caseDepth = 0 AndAlso (lw = "else" OrElse lw = "end" OrElse lw = "begin") Then
                    cut = True
                ElseIf Starts.Contains(lw) AndAlso (t.NL OrElse f = "if") Then
                    cut = Not ((lw = "select" AndAlso ({"union", "all", "except", "intersect", "as"}.Contains(prev) OrElse
                                (f = "insert" AndAlso Not cur.T.Exists(Function(x) x.K = "w"c AndAlso x.L = "values")))) OrElse
                               (lw = "set" AndAlso f = "update"))
                End If
                If cut Then r.Add(cur) : cur = New Stmt With {.Src = src}
            End If
            If lw = "case" Then caseDepth += 1
            If lw = "end" AndAlso caseDepth > 0 Then caseDepth -= 1
            If t.T = "(" Then depth += 1
            If t.T = ")" Then depth -= 1
            cur.T.Add(t)
        Next
        If cur.T.Count > 0 Then r.Add(cur)
        Return r
    End Function

    ''' <summary>The index of the parenthesis that closes the one at i.</summary>
    Public Function Close(s As List(Of Tok), i As Integer) As Integer
        Dim d = 0
        For j = i To s.Count - 1
            If s(j).T = "(" AndAlso s(j).K = "p"c Then d += 1
            If s(j).T = ")" AndAlso s(j).K = "p"c Then d -= 1 : If d = 0 Then Return j
        Next
        Return s.Count - 1
    End Function

    ''' <summary>The comma-separated parts of s(a..b-1), as [start, end) pairs.</summary>
    Public Function Parts(s As List(Of Tok), a As Integer, b As Integer) As List(Of (Integer, Integer))
        Dim r As New List(Of (Integer, Integer)), st = a, d = 0
        For j = a To b - 1
            If s(j).K = "p"c AndAlso s(j).T = "(" Then d += 1
            If s(j).K = "p"c AndAlso s(j).T = ")" Then d -= 1
            If d = 0 AndAlso s(j).T = "," AndAlso s(j).K = "p"c Then r.Add((st, j)) : st = j + 1
        Next
        If b > st Then r.Add((st, b))
        Return r
    End Function

    Public Function Quote(name As String) As String
        Return """" & name.ToLowerInvariant().Replace("""", """""") & """"
    End Function
    Public Function Lit(s As String) As String
        Return If(s Is Nothing, "null", "'" & s.Replace("'", "''") & "'")
    End Function

    ''' <summary>Reads a T-SQL type at s(i), moving i past it.</summary>
    Public Function MapType(s As List(Of Tok), ByRef i As Integer, Optional inCast As Boolean = False) As SqlType
        Dim name = s(i).L
        i += 1
        While i + 1 < s.Count AndAlso s(i).T = "." : name = s(i + 1).L : i += 2 : End While
        Dim args As New List(Of String)
        If i < s.Count AndAlso s(i).T = "(" Then
            Dim e = Close(s, i)
            For j = i + 1 To e - 1
                If s(j).T <> "," Then args.Add(s(j).L)
            Next
            i = e + 1
        End If
        If inCast AndAlso args.Count = 0 AndAlso {"varchar", "nvarchar", "char", "nchar"}.Contains(name) Then args.Add("30")
        If name = "double" AndAlso i < s.Count AndAlso s(i).L = "precision" Then i += 1 : name = "float"
        Dim t As New SqlType With {.Ss = name, .Pg = name}
        If args.Count > 0 Then t.A1 = If(args(0) = "max", -1, CInt(args(0)))
        If args.Count > 1 Then t.A2 = CInt(args(1))
        Select Case name
            Case "int", "integer" : t.Ss = "int" : t.Pg = "integer"
            ' tinyint becomes smallint here, which also accepts negative values and values above
            ' 255 that SQL Server's tinyint rejects.
            Case "smallint", "tinyint" : t.Pg = "smallint"
            Case "bit" : t.Pg = "boolean"
            Case "decimal", "numeric", "dec"
                t.Ss = If(name = "dec", "decimal", name) : t.A1 = If(t.A1, 18) : t.A2 = If(t.A2, 0)
                t.Pg = $"numeric({t.A1},{t.A2})"
            Case "money" : t.Pg = "numeric(19,4)"
            Case "smallmoney" : t.Pg = "numeric(10,4)"
            Case "float"
                t.Pg = If(t.A1.GetValueOrDefault(53) <= 24, "real", "double precision")
                t.Ss = If(t.Pg = "real", "real", "float") : t.A1 = Nothing
            ' datetime2 is cut to millisecond precision and any precision argument is ignored,
            ' unlike SQL Server, whose datetime2 keeps seven fractional digits by default;
            ' datetime is kept to the exact millisecond instead of SQL Server's rounding to .000,
            ' .003 and .007.
            Case "datetime", "datetime2" : t.Pg = "timestamp(3)"
            Case "smalldatetime" : t.Pg = "timestamp(0)"
            Case "char", "nchar", "character" : t.Ss = If(name = "character", "char", name) : t.A1 = If(t.A1, 1) : t.Pg = $"char({t.A1})"
            Case "varchar", "nvarchar" : t.A1 = If(t.A1, 1) : t.Pg = If(t.A1 < 0, "text", $"varchar({t.A1})")
            Case "text", "ntext", "sql_variant" : t.Pg = "text"
            Case "sysname" : t.Ss = "nvarchar" : t.A1 = 128 : t.Pg = "varchar(128)"
            Case "uniqueidentifier" : t.Pg = "uuid"
            ' timestamp and rowversion become a plain bytea column that nothing fills, whereas SQL
            ' Server sets a new row version on every insert and update.
            Case "binary", "varbinary", "image", "timestamp", "rowversion" : t.Pg = "bytea"
        End Select
        Return t
    End Function

    ''' <summary>Rewrites the tokens s(a..b-1) as PostgreSQL. names collects each name as written;
    ''' ddl drops SQL Server's storage clauses and turns IDENTITY into an identity column.</summary>
    Public Function Emit(s As List(Of Tok), a As Integer, b As Integer, Optional names As Dictionary(Of String, String) = Nothing, Optional ddl As Boolean = False) As String
        Dim sb As New StringBuilder, frames As New Stack(Of String), tops As New List(Of (Integer, String)), i = a, glue = False
        Dim closeTops = Sub(level As Integer)
                            For Each tp In tops.Where(Function(x) x.Item1 >= level).ToList()
                                sb.Append(tp.Item2) : tops.Remove(tp)
                            Next
                        End Sub
        While i < b
            Dim t = s(i), lw = t.L, nx = If(i + 1 < b, s(i + 1), New Tok With {.K = "p"c, .T = ""}), o As String
            Dim prev = If(i > a, s(i - 1).L, "")
            Select Case t.K
                Case "w"c, "q"c
                    If names IsNot Nothing AndAlso Not names.ContainsKey(lw) Then names(lw) = t.T
                    o = lw
                    If t.K = "q"c Then
                        o = Quote(lw)
                    ElseIf nx.T = "." AndAlso i + 2 < b AndAlso s(i + 2).T = "." Then
                        i += 3 : Continue While ' db..name: the catalog views list every database alike
                    ElseIf lw = "information_schema" AndAlso nx.T = "." AndAlso i + 2 < b Then
                        o = "jsx.is_" & s(i + 2).L : i += 2
                    ElseIf lw = "top" AndAlso (prev = "select" OrElse prev = "distinct") Then
                        Dim e = If(nx.T = "(", Close(s, i + 1) + 1, i + 2)
                        tops.Add((frames.Count, " limit " & Emit(s, i + 1, e, names)))
                        ' A PERCENT after TOP is skipped, so TOP 10 PERCENT limits the result to
                        ' 10 rows, unlike SQL Server, which returns that share of the rows.
                        i = If(e < b AndAlso s(e).L = "percent", e + 1, e)
                        Continue While
                    ElseIf lw = "isnull" AndAlso nx.T = "(" Then
                        o = "coalesce"
                    ElseIf lw = "count" AndAlso nx.T = "(" Then
                        o = "cast(count" ' SQL Server's COUNT is an int
                    ElseIf lw = "convert" AndAlso nx.T = "(" Then
                        Dim e = Close(s, i + 1), j = i + 2, ty = MapType(s, j, True)
                        Dim args = Parts(s, j + 1, e)
                        sb.Append(" cast(" & Emit(s, args(0).Item1, args(0).Item2, names) & " as " & ty.Pg & ")")
                        i = e + 1 : Continue While
                    ElseIf frames.Count > 0 AndAlso frames.Peek() = "cast" AndAlso prev = "as" Then
                        sb.Append(" " & MapType(s, i, True).Pg) : Continue While
                    ElseIf frames.Count > 0 AndAlso {"dateadd", "datediff", "datepart"}.Contains(frames.Peek()) AndAlso prev = "(" Then
                        o = Lit(lw)
                    ElseIf lw = "default" AndAlso frames.Count > 0 AndAlso frames.Peek().StartsWith("fn_") Then
                        ' DEFAULT as an argument to an fn_ function becomes null here, whereas SQL
                        ' Server passes the parameter's declared default.
                        o = "null"
                    ElseIf lw = "with" AndAlso nx.T = "(" AndAlso i + 2 < b AndAlso {"nolock", "readuncommitted", "rowlock", "updlock", "holdlock", "tablock", "index"}.Contains(s(i + 2).L) Then
                        ' Locking hints such as NOLOCK are dropped, so reads get PostgreSQL's
                        ' usual isolation rather than the dirty reads or locks SQL Server would
                        ' apply for them.
                        i = Close(s, i + 1) + 1 : Continue While ' table hints
                    ElseIf (PgReserved.Contains(lw) AndAlso nx.T <> "(") OrElse lw.StartsWith("#") Then
                        o = Quote(lw)
                    ElseIf ddl Then
                        Select Case lw
                            Case "clustered", "nonclustered", "asc", "desc", "rowguidcol", "sparse" : o = ""
                            Case "collate", "textimage_on" : o = "" : i += 1
                            Case "on" : If nx.L = "primary" Then o = "" : i += 1
                            Case "foreign" : If nx.L = "key" AndAlso i + 2 < b AndAlso s(i + 2).L = "references" Then o = "" : i += 1 ' a column's FOREIGN KEY REFERENCES
                            Case "not" : If nx.L = "for" Then o = "" : i += 2
                            Case "with"
                                If nx.T = "(" Then
                                    o = "" : i = Close(s, i + 1)
                                ElseIf nx.L = "fillfactor" Then
                                    o = "" : i += 3
                                ElseIf nx.L = "check" OrElse nx.L = "nocheck" Then
                                    o = "" : i += 1
                                End If
                            Case "identity"
                                Dim seed = "1", stp = "1"
                                If nx.T = "(" Then
                                    Dim e = Close(s, i + 1), args = Parts(s, i + 2, e)
                                    seed = Emit(s, args(0).Item1, args(0).Item2) : stp = Emit(s, args(1).Item1, args(1).Item2) : i = e
                                End If
                                o = $"generated by default as identity (start with {seed} increment by {stp})"
                        End Select
                    End If
                Case "s"c : o = Lit(t.T)
                ' Every @@ variable other than @@IDENTITY reads as 0 here, so @@ROWCOUNT, @@ERROR
                ' and the like never report what SQL Server would.
                Case "v"c : o = If(lw = "@@identity", "lastval()", If(lw.StartsWith("@@"), "0", lw))
                Case Else
                    o = t.T
                    If t.T = "(" Then frames.Push(If(i > a AndAlso s(i - 1).K = "w"c, prev, ""))
                    If t.T = ")" AndAlso frames.Count > 0 Then
                        closeTops(frames.Count)
                        If frames.Pop() = "count" Then o = ") as int)"
                    End If
                    If t.T = "::" AndAlso nx.K = "w"c Then sb.Append(" jsx.") : glue = True : i += 1 : Continue While
            End Select
            If o <> "" Then
                If Not glue Then sb.Append(" "c)
                sb.Append(o) : glue = False
            End If
            i += 1
        End While
        closeTops(0)
        Return sb.ToString().Trim()
    End Function

    ''' <summary>Emits a name (possibly schema.name) and returns its last part as written.</summary>
    Public Function NameAt(s As List(Of Tok), ByRef i As Integer, ByRef pg As String, Optional ByRef schema As String = Nothing) As String
        Dim a = i, last = s(i).T
        schema = Nothing
        i += 1
        While i + 1 < s.Count AndAlso s(i).T = "." : schema = last : last = s(i + 1).T : i += 2 : End While
        pg = String.Join(".", Enumerable.Range(0, (i - a + 1) \ 2).Select(Function(k) Quote(s(a + 2 * k).T)))
        Return last
    End Function

    ''' <summary>CREATE TABLE, with comments keeping the names as written and the SQL Server types.</summary>
    Public Function CreateTable(st As Stmt) As String
        Dim s = st.T, i = 2, pg As String = Nothing
        Dim orig = NameAt(s, i, pg)
        Dim e = Close(s, i), sb As New StringBuilder($"create table {pg} ("), notes As New StringBuilder
        notes.Append($"; comment on table {pg} is {Lit(orig)}")
        For Each p In Parts(s, i + 1, e)
            If sb.Length > 0 AndAlso sb(sb.Length - 1) <> "("c Then sb.Append(", ")
            sb.Append(Element(s, p.Item1, p.Item2, pg, notes))
        Next
        Return sb.Append(")").Append(notes).ToString()
    End Function

    Private Function Element(s As List(Of Tok), a As Integer, b As Integer, pg As String, notes As StringBuilder) As String
        If {"constraint", "primary", "unique", "foreign", "check", "index"}.Contains(s(a).L) Then Return Emit(s, a, b, ddl:=True)
        Dim j = a + 1, ty = MapType(s, j)
        notes.Append($"; comment on column {pg}.{Quote(s(a).T)} is {Lit(s(a).T & vbTab & ty.Ss)}")
        Return $"{Quote(s(a).T)} {ty.Pg} {Emit(s, j, b, ddl:=True)}"
    End Function

    ''' <summary>ALTER TABLE: ADD columns or constraints (DEFAULT ... FOR col too), ALTER COLUMN, the rest as is.</summary>
    Public Function AlterTable(st As Stmt) As String
        Dim s = st.T, i = 2, pg As String = Nothing
        NameAt(s, i, pg)
        If st.W(i) = "with" Then i += 2
        Dim verb = st.W(i), notes As New StringBuilder, acts As New List(Of String)
        ' ALTER TABLE ... CHECK or NOCHECK CONSTRAINT gives an empty statement, so constraints are
        ' neither disabled nor re-enabled as they are in SQL Server.
        If verb = "nocheck" OrElse verb = "check" Then Return ""
        If verb = "add" Then
            For Each p In Parts(s, i + 1, s.Count)
                Dim a = p.Item1, f = Array.FindIndex(s.ToArray(), a, p.Item2 - a, Function(x) x.K = "w"c AndAlso x.L = "for")
                If s(a).L = "constraint" AndAlso s(a + 2).L = "default" AndAlso f > 0 Then
                    acts.Add($"alter column {Quote(s(f + 1).T)} set default {Emit(s, a + 3, f)}")
                Else
                    acts.Add("add " & Element(s, a, p.Item2, pg, notes))
                End If
            Next
        ElseIf verb = "alter" AndAlso st.W(i + 1) = "column" Then
            Dim c = s(i + 2), j = i + 3, ty = MapType(s, j), rest = Emit(s, j, s.Count)
            acts.Add($"alter column {Quote(c.T)} type {ty.Pg}")
            If rest = "not null" Then acts.Add($"alter column {Quote(c.T)} set not null")
            If rest = "null" Then acts.Add($"alter column {Quote(c.T)} drop not null")
            notes.Append($"; comment on column {pg}.{Quote(c.T)} is {Lit(c.T & vbTab & ty.Ss)}")
        Else
            acts.Add(Emit(s, i, s.Count, ddl:=True))
        End If
        Return $"alter table {pg} {String.Join(", ", acts)}{notes}"
    End Function

    ''' <summary>A procedure's or sp_executesql's parameter list: @name type [= default] [OUTPUT], ...</summary>
    Public Function ParamDecls(s As List(Of Tok), ByRef i As Integer, src As String) As List(Of ProcParam)
        Dim r As New List(Of ProcParam)
        While i < s.Count AndAlso s(i).K = "v"c
            Dim p As New ProcParam With {.Name = s(i).T, .Mode = "IN"}
            i += 1
            If s(i).L = "as" Then i += 1
            Dim ty = MapType(s, i)
            p.Ss = ty.Ss : p.A1 = ty.A1 : p.A2 = ty.A2
            If i < s.Count AndAlso s(i).L = "varying" Then i += 1
            If i < s.Count AndAlso s(i).T = "=" Then
                Dim a = i + 1
                i += 1
                While i < s.Count AndAlso Not (s(i).T = "," OrElse s(i).T = ")" OrElse {"output", "out", "readonly", "as"}.Contains(s(i).L) AndAlso s(i).K = "w"c)
                    i += If(s(i).T = "(", Close(s, i) - i + 1, 1)
                End While
                p.Dflt = src.Substring(s(a).Pos, s(i - 1).E - s(a).Pos)
            End If
            While i < s.Count AndAlso {"output", "out", "readonly"}.Contains(s(i).L)
                If s(i).L <> "readonly" Then p.Mode = "INOUT"
                i += 1
            End While
            r.Add(p)
            If i < s.Count AndAlso s(i).T = "," Then i += 1
        End While
        Return r
    End Function
End Module

Public Class ProcParam
    Public Name As String, Ss As String, A1 As Integer?, A2 As Integer?, Mode As String, Dflt As String
End Class
