' Stand-in for SQL Server: rewrites the T-SQL the screens send into PostgreSQL, statement by statement.
' ISNULL, YEAR and string + are left as they are: db/02_tsql_yardimci.sql defines them on the PostgreSQL side.
Public Class TSqlCevirici
    ' A '' select item of a later UNION branch becomes Bos & column index & Bos; the runner puts 0 or '' there.
    Public Const Bos As String = ChrW(1)

    ''' <summary>One statement of a batch in PostgreSQL form: its text and the client parameter names behind $1, $2, …</summary>
    Public Class Komut
        Public Sql As String
        Public Parametreler As New List(Of String)
    End Class

    Public ReadOnly TabloDegiskenleri As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly bilinenParametreler As ICollection(Of String)

    Public Sub New(parametreAdlari As ICollection(Of String))
        bilinenParametreler = parametreAdlari
    End Sub

    ''' <summary>Splits the batch at top-level semicolons and rewrites each statement; empty ones and SET options are left out.</summary>
    Public Function Cevir(sql As String) As List(Of Komut)
        Dim sonuc As New List(Of Komut)
        Dim t = Parcala(sql)
        Dim bas = 0, derinlik = 0
        ' Only a top-level semicolon ends a statement, so two statements that SQL Server would run
        ' one after the other without a semicolon between them reach PostgreSQL as one command.
        For i = 0 To t.Count
            If i < t.Count Then
                If t(i) = "(" Then derinlik += 1
                If t(i) = ")" Then derinlik -= 1
                If t(i) <> ";" OrElse derinlik <> 0 Then Continue For
            End If
            Dim parca = t.GetRange(bas, i - bas)
            bas = i + 1
            Dim ilk = Sonraki(parca, -1)
            If ilk >= parca.Count Then Continue For
            ' These SET options are dropped and have no effect: SET NOCOUNT ON does not stop row
            ' counts going out, and SET XACT_ABORT ON does not make an error roll back the whole
            ' transaction, as each does on SQL Server.
            If Buyuk(parca, ilk) = "SET" AndAlso {"NOCOUNT", "ANSI_NULLS", "ANSI_WARNINGS", "ARITHABORT", "QUOTED_IDENTIFIER", "TEXTSIZE", "XACT_ABORT", "CONCAT_NULL_YIELDS_NULL"}.Contains(Buyuk(parca, Sonraki(parca, ilk))) Then Continue For
            sonuc.Add(Deyim(parca))
        Next
        Return sonuc
    End Function

    ''' <summary>Tokens: one per word (dotted names kept whole), string, number or operator; runs of blanks become one space, comments vanish.</summary>
    Public Shared Function Parcala(sql As String) As List(Of String)
        Dim t As New List(Of String)
        Dim i = 0, n = sql.Length
        Dim kelimeHarfi = Function(c As Char) Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c OrElse c = "$"c
        While i < n
            Dim c = sql(i)
            Dim bas = i
            If Char.IsWhiteSpace(c) OrElse (c = "-"c AndAlso i + 1 < n AndAlso sql(i + 1) = "-"c) OrElse (c = "/"c AndAlso i + 1 < n AndAlso sql(i + 1) = "*"c) Then
                While i < n
                    If Char.IsWhiteSpace(sql(i)) Then
                        i += 1
                    ElseIf sql(i) = "-"c AndAlso i + 1 < n AndAlso sql(i + 1) = "-"c Then
                        While i < n AndAlso sql(i) <> vbLf : i += 1 : End While
                    ElseIf sql(i) = "/"c AndAlso i + 1 < n AndAlso sql(i + 1) = "*"c Then
                        Dim son = sql.IndexOf("*/", i + 2)
                        i = If(son < 0, n, son + 2)
                    Else
                        Exit While
                    End If
                End While
                t.Add(" ")
                Continue While
            End If
            If (c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso sql(i + 1) = "'"c Then i += 1 : bas = i : c = "'"c
            If c = "'"c Then
                i += 1
                While i < n
                    If sql(i) = "'"c Then
                        If i + 1 < n AndAlso sql(i + 1) = "'"c Then i += 2 : Continue While
                        Exit While
                    End If
                    i += 1
                End While
                i = Math.Min(i + 1, n)
                t.Add(sql.Substring(bas, i - bas))
            ElseIf c = "["c Then
                Dim son = sql.IndexOf("]"c, i)
                If son < 0 Then son = n - 1
                t.Add(sql.Substring(i + 1, son - i - 1))
                i = son + 1
            ElseIf kelimeHarfi(c) Then
                While i < n
                    If kelimeHarfi(sql(i)) Then
                        i += 1
                    ElseIf sql(i) = "."c AndAlso i + 1 < n AndAlso (kelimeHarfi(sql(i + 1)) OrElse sql(i + 1) = "*"c) Then
                        i += If(sql(i + 1) = "*"c, 2, 1)
                    Else
                        Exit While
                    End If
                End While
                t.Add(sql.Substring(bas, i - bas))
            ElseIf i + 1 < n AndAlso {"..", "<>", ">=", "<=", "!=", "||", "::", "=>"}.Contains(sql.Substring(i, 2)) Then
                t.Add(sql.Substring(i, 2))
                i += 2
            Else
                t.Add(c.ToString)
                i += 1
            End If
        End While
        Return t
    End Function

    Private Shared Function Sonraki(t As List(Of String), i As Integer) As Integer
        i += 1
        While i < t.Count AndAlso t(i) = " " : i += 1 : End While
        Return i
    End Function

    Private Shared Function Buyuk(t As List(Of String), i As Integer) As String
        Return If(i >= 0 AndAlso i < t.Count, t(i).ToUpperInvariant, "")
    End Function

    ''' <summary>Index of the parenthesis closing the one at i.</summary>
    Private Shared Function Kapanis(t As List(Of String), i As Integer) As Integer
        Dim d = 0
        For j = i To t.Count - 1
            If t(j) = "(" Then d += 1
            If t(j) = ")" Then
                d -= 1
                If d = 0 Then Return j
            End If
        Next
        Return t.Count - 1
    End Function

    ''' <summary>Whether the tokens from i on read as the given words and symbols, blanks skipped; gives the index of the last one.</summary>
    Private Shared Function Uyar(t As List(Of String), i As Integer, ByRef son As Integer, ParamArray kaliplar As String()) As Boolean
        Dim j = i
        For k = 0 To kaliplar.Length - 1
            If k > 0 Then j = Sonraki(t, j)
            If Buyuk(t, j) <> kaliplar(k) Then Return False
        Next
        son = j
        Return True
    End Function

    Private Shared Function Metin(t As List(Of String), bas As Integer, son As Integer) As String
        Return String.Concat(t.GetRange(bas, son - bas + 1))
    End Function

    Private Shared Sub Degistir(t As List(Of String), bas As Integer, son As Integer, yeni As String)
        t.RemoveRange(bas, son - bas + 1)
        t.Insert(bas, yeni)
    End Sub

    ''' <summary>Top-level comma-separated pieces between bas and son (inclusive), as (first, last) index pairs.</summary>
    Private Shared Function Bol(t As List(Of String), bas As Integer, son As Integer) As List(Of Integer())
        Dim parcalar As New List(Of Integer())
        Dim d = 0, b = bas
        For j = bas To son + 1
            If j <= son Then
                If t(j) = "(" Then d += 1
                If t(j) = ")" Then d -= 1
                If t(j) <> "," OrElse d <> 0 Then Continue For
            End If
            parcalar.Add({b, j - 1})
            b = j + 1
        Next
        Return parcalar
    End Function

    Private Function Deyim(t As List(Of String)) As Komut
        Dim son As Integer
        Dim ilk = Sonraki(t, -1)
        ' DECLARE @T TABLE (…) becomes a temporary table, dropped when the batch ends.
        If Uyar(t, ilk, son, "DECLARE") AndAlso Buyuk(t, Sonraki(t, Sonraki(t, ilk))) = "TABLE" Then
            Dim ad = t(Sonraki(t, ilk))
            ' The temporary table takes part in the transaction, so a rollback also undoes what
            ' was written to it, unlike a SQL Server table variable, which keeps its rows through
            ' a rollback.
            TabloDegiskenleri(ad) = "tv_" & ad.Substring(1).ToLowerInvariant
            Degistir(t, ilk, Sonraki(t, Sonraki(t, ilk)), "CREATE TEMP TABLE " & TabloDegiskenleri(ad))
        End If
        ' EXEC NAME @A = x, … becomes SELECT * FROM name(a => x, …).
        If Uyar(t, ilk, son, "EXEC") OrElse Uyar(t, ilk, son, "EXECUTE") Then
            Dim ad = Sonraki(t, ilk)
            Dim argumanlar As New List(Of String)
            If Sonraki(t, ad) < t.Count Then
                For Each p In Bol(t, Sonraki(t, ad), t.Count - 1)
                    Dim a = Sonraki(t, p(0) - 1)
                    Dim esit = Sonraki(t, a)
                    If a <= p(1) AndAlso t(a).StartsWith("@") AndAlso esit <= p(1) AndAlso t(esit) = "=" Then
                        argumanlar.Add(t(a).Substring(1) & " => " & Metin(t, esit + 1, p(1)).Trim)
                    Else
                        argumanlar.Add(Metin(t, p(0), p(1)).Trim)
                    End If
                Next
            End If
            ' The procedure becomes a set-returning function call, so it gives one result set and
            ' no return status or output parameters, where a SQL Server procedure can send several
            ' result sets.
            Dim yeni = Parcala("SELECT * FROM " & t(ad) & "(" & String.Join(", ", argumanlar) & ")")
            t.Clear()
            t.AddRange(yeni)
        End If

        Dim i = 0
        While i < t.Count
            Dim k = Buyuk(t, i)
            ' With NOLOCK gone the statement reads only committed rows, since PostgreSQL has no
            ' dirty reads, while on SQL Server the hint lets it read uncommitted ones.
            If k = "WITH" AndAlso Uyar(t, i, son, "WITH", "(", "NOLOCK", ")") Then
                ' Table hint: dropped.
                Degistir(t, i, son, "")
            ElseIf k = "OPTION" AndAlso Uyar(t, i, son, "OPTION", "(") Then
                ' Query hints such as RECOMPILE or MAXRECURSION go with the whole OPTION clause
                ' and have no effect here.
                Degistir(t, i, Kapanis(t, son), "")
            ElseIf k = ".." Then
                ' db..NAME → db.NAME (schema = lower-case database name); ..NAME → NAME.
                If i > 0 AndAlso t(i - 1).Length > 0 AndAlso Char.IsLetter(t(i - 1)(0)) Then
                    t(i - 1) = t(i - 1).ToLowerInvariant
                    t(i) = "."
                Else
                    t(i) = ""
                End If
            ElseIf k = "LIKE" Then
                ' Case-insensitive, as the server's CI collation compares.
                t(i) = "ILIKE"
            ElseIf k = "SELECT" AndAlso (Buyuk(t, Sonraki(t, i)) = "TOP" OrElse (Buyuk(t, Sonraki(t, i)) = "DISTINCT" AndAlso Buyuk(t, Sonraki(t, Sonraki(t, i))) = "TOP")) Then
                SelectTop(t, i)
            ElseIf k = "CAST" AndAlso Uyar(t, i, son, "CAST", "(") AndAlso Buyuk(t, Sonraki(t, son)).StartsWith("'<") Then
                XmlDizisi(t, i)
            End If
            i += 1
        End While

        ' CROSS APPLY col.nodes('/x') AS n(v) → unnest with ordinality; n.v.value(…) → n.v; ORDER BY (SELECT NULL) → list order.
        Dim dugum As String = Nothing, dizi As String = Nothing
        i = 0
        While i < t.Count
            If Uyar(t, i, son, "CROSS", "APPLY") AndAlso Buyuk(t, Sonraki(t, son)).EndsWith(".NODES") Then
                Dim w = Sonraki(t, son)
                dizi = t(w).Substring(0, t(w).Length - 6)
                Dim j = Sonraki(t, Kapanis(t, Sonraki(t, w)))
                If Buyuk(t, j) = "AS" Then j = Sonraki(t, j)
                Dim takma = t(j)
                Dim ac = Sonraki(t, j)
                Dim sutun = t(Sonraki(t, ac))
                dugum = takma & "." & sutun
                Degistir(t, i, Kapanis(t, ac), "CROSS JOIN LATERAL unnest(" & dizi & ") WITH ORDINALITY AS " & takma & "(" & sutun & ", " & sutun & "_sira)")
            End If
            i += 1
        End While
        i = 0
        While dugum IsNot Nothing AndAlso i < t.Count
            If t(i).Equals(dugum & ".value", StringComparison.OrdinalIgnoreCase) AndAlso Buyuk(t, Sonraki(t, i)) = "(" Then
                Degistir(t, i, Kapanis(t, Sonraki(t, i)), dugum)
            ElseIf Uyar(t, i, son, "ORDER", "BY", "(", "SELECT", "NULL", ")") Then
                Degistir(t, i, son, "ORDER BY " & dizi & ", " & dugum & "_sira")
            End If
            i += 1
        End While

        Ozyineleme(t)
        BirlesimBoslari(t)

        ' Parameters become $n; table variables become their temporary tables.
        Dim sonucKomut As New Komut
        For i = 0 To t.Count - 1
            If Not t(i).StartsWith("@") OrElse t(i).StartsWith("@@") Then Continue For
            If TabloDegiskenleri.ContainsKey(t(i)) Then
                t(i) = TabloDegiskenleri(t(i))
                Continue For
            End If
            Dim ad = t(i).Substring(1)
            ' A scalar variable the batch declares itself, as in DECLARE @x INT, is not known here
            ' and gives this error, where SQL Server accepts it; only client parameters and table
            ' variables are taken.
            If Not bilinenParametreler.Contains(ad) Then Throw New ArgumentException("Must declare the scalar variable """ & t(i) & """.")
            Dim sira = sonucKomut.Parametreler.FindIndex(Function(p) p.Equals(ad, StringComparison.OrdinalIgnoreCase))
            If sira < 0 Then
                sonucKomut.Parametreler.Add(ad)
                sira = sonucKomut.Parametreler.Count - 1
            End If
            t(i) = "$" & (sira + 1)
        Next
        sonucKomut.Sql = String.Concat(t).Trim
        Return sonucKomut
    End Function

    ''' <summary>SELECT TOP n … → SELECT … LIMIT n, the LIMIT going where that SELECT ends (closing parenthesis, UNION or statement end).</summary>
    Private Shared Sub SelectTop(t As List(Of String), i As Integer)
        Dim top = Sonraki(t, i)
        If Buyuk(t, top) = "DISTINCT" Then top = Sonraki(t, top)
        Dim nBas = Sonraki(t, top)
        Dim nSon = If(t(nBas) = "(", Kapanis(t, nBas), nBas)
        Dim n = Metin(t, nBas, nSon)
        t.RemoveRange(top, nSon - top + 1)
        Dim d = 0, j = i + 1
        While j < t.Count
            If t(j) = "(" Then d += 1
            If t(j) = ")" Then
                If d = 0 Then Exit While
                d -= 1
            End If
            If d = 0 AndAlso (t(j) = ";" OrElse {"UNION", "EXCEPT", "INTERSECT"}.Contains(Buyuk(t, j))) Then Exit While
            j += 1
        End While
        t.Insert(j, " LIMIT " & n & " ")
    End Sub

    ''' <summary>CAST('&lt;x&gt;' + REPLACE(e, ';', '&lt;/x&gt;&lt;x&gt;') + '&lt;/x&gt;' AS XML) → string_to_array(e, ';').</summary>
    Private Shared Sub XmlDizisi(t As List(Of String), i As Integer)
        Dim son As Integer
        Dim ac = Sonraki(t, i)
        Dim etiket = Sonraki(t, ac)
        If Not Uyar(t, Sonraki(t, etiket), son, "+", "REPLACE", "(") Then Return
        Dim kap = Kapanis(t, son)
        Dim args = Bol(t, son + 1, kap - 1)
        Dim son2 As Integer
        If args.Count <> 3 OrElse Not Uyar(t, Sonraki(t, kap), son2, "+") Then Return
        Dim kapanisEtiketi = Sonraki(t, son2)
        Dim son3 As Integer
        If Not Buyuk(t, kapanisEtiketi).StartsWith("'</") OrElse Not Uyar(t, Sonraki(t, kapanisEtiketi), son3, "AS", "XML", ")") Then Return
        Degistir(t, i, son3, "string_to_array(" & Metin(t, args(0)(0), args(0)(1)).Trim & ", " & Metin(t, args(1)(0), args(1)(1)).Trim & ")")
    End Sub

    ''' <summary>WITH whose CTE names itself in its body → WITH RECURSIVE.</summary>
    Private Shared Sub Ozyineleme(t As List(Of String))
        Dim w = Sonraki(t, -1)
        If Buyuk(t, w) <> "WITH" Then Return
        Dim j = Sonraki(t, w)
        Do
            Dim ad = t(j)
            j = Sonraki(t, j)
            If t(j) = "(" Then j = Sonraki(t, Kapanis(t, j))
            If Buyuk(t, j) <> "AS" Then Return
            Dim ac = Sonraki(t, j)
            Dim kap = Kapanis(t, ac)
            If t.GetRange(ac, kap - ac).Any(Function(x) x.Equals(ad, StringComparison.OrdinalIgnoreCase)) Then
                ' PostgreSQL sets no recursion limit, so a CTE that SQL Server stops with an error
                ' after 100 levels by default keeps running here.
                t(w) = "WITH RECURSIVE"
                Return
            End If
            j = Sonraki(t, kap)
            If j >= t.Count OrElse t(j) <> "," Then Return
            j = Sonraki(t, j)
        Loop
    End Sub

    ''' <summary>Marks each bare '' select item of the branches around a UNION with its column index (SQL Server makes it 0 when the column is numeric).</summary>
    Private Shared Sub BirlesimBoslari(t As List(Of String))
        For u = 0 To t.Count - 1
            If Buyuk(t, u) <> "UNION" Then Continue For
            Dim s = Sonraki(t, u)
            If Buyuk(t, s) = "ALL" Then s = Sonraki(t, s)
            If Buyuk(t, s) = "SELECT" Then BosIsaretle(t, s)
            Dim d = 0
            For j = u - 1 To 0 Step -1
                If t(j) = ")" Then d += 1
                If t(j) = "(" Then
                    If d = 0 Then Exit For
                    d -= 1
                End If
                If d = 0 AndAlso Buyuk(t, j) = "SELECT" Then
                    BosIsaretle(t, j)
                    Exit For
                End If
            Next
        Next
    End Sub

    Private Shared Sub BosIsaretle(t As List(Of String), s As Integer)
        Dim d = 0, j = s + 1
        While j < t.Count
            If t(j) = "(" Then d += 1
            If t(j) = ")" Then d -= 1
            If d < 0 OrElse (d = 0 AndAlso {"FROM", "UNION"}.Contains(Buyuk(t, j))) Then Exit While
            j += 1
        End While
        Dim kalemler = Bol(t, s + 1, j - 1)
        For k = 0 To kalemler.Count - 1
            Dim a = Sonraki(t, kalemler(k)(0) - 1)
            If a > kalemler(k)(1) OrElse t(a) <> "''" Then Continue For
            Dim geri = Sonraki(t, a)
            If geri <= kalemler(k)(1) AndAlso Buyuk(t, geri) = "AS" Then geri = Sonraki(t, geri)
            If geri > kalemler(k)(1) OrElse Sonraki(t, geri) > kalemler(k)(1) Then t(a) = Bos & k & Bos
        Next
    End Sub
End Class
