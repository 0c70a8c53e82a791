' Stand-in for SQL Server: one client connection speaking TDS 7.4 (pre-login, login7, SQL batch, RPC sp_executesql,
' attention, transaction manager, pooled-connection reset) over its own Npgsql connection.
Imports System.Globalization
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Npgsql
Imports NpgsqlTypes

Public Class TdsOturum
    ' Turkish_CI_AS: LCID 0x041F, case/kana/width insensitive, code page 1254 for varchar parameters.
    Private Shared ReadOnly Harmanlama As Byte() = {&H1F, &H4, &HD0, 0, 0}
    Private Shared ReadOnly Taban As New DateTime(1900, 1, 1)
    Private ReadOnly kodSayfasi As Encoding = Encoding.GetEncoding(1254)
    Private ReadOnly istemci As TcpClient
    Private ReadOnly ag As NetworkStream
    Private ReadOnly spid As Integer
    Private ReadOnly cikti As New MemoryStream
    Private ReadOnly y As New BinaryWriter(cikti)
    Private paketBoyu As Integer = 4096
    Private veritabani As String = "QRSIRKET"
    Private pg As NpgsqlConnection
    Private islem As NpgsqlTransaction
    Private islemNo As Long
    Private Shared ReadOnly Gunluk As Boolean = Environment.GetEnvironmentVariable("QR_SQLLOG") = "1"

    Public Sub New(istemci As TcpClient, spid As Integer)
        Me.istemci = istemci
        Me.spid = spid
        istemci.NoDelay = True
        ag = istemci.GetStream
    End Sub

    Public Sub Calis()
        Try
            Do
                Dim tip, durum As Byte
                Dim veri = MesajOku(tip, durum)
                If veri Is Nothing Then Exit Do
                If (durum And &H18) <> 0 AndAlso (tip = 1 OrElse tip = 3 OrElse tip = 14) Then Sifirla()
                Select Case tip
                    Case &H12 : OnGiris()
                    Case &H10 : Giris(veri)
                    Case 1 : Toplu(veri)
                    Case 3 : Rpc(veri)
                    ' Messages are handled one at a time on this thread, so an attention is read
                    ' only after the batch it meant to stop has finished; it is acknowledged but
                    ' cancels nothing, unlike on SQL Server.
                    Case 6 : Bitti(&H20, 0, &HFD) : Gonder()
                    Case 14 : IslemYoneticisi(veri)
                End Select
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.WriteLine(ex)
        Finally
            pg?.Dispose()
            istemci.Close()
        End Try
    End Sub

    Private Function MesajOku(ByRef tip As Byte, ByRef durum As Byte) As Byte()
        Dim ms As New MemoryStream
        Dim baslik(7) As Byte
        Dim ilk = True
        Do
            If Not Oku(baslik, 8) Then Return Nothing
            If ilk Then tip = baslik(0) : durum = baslik(1) : ilk = False
            Dim govde(baslik(2) * 256 + baslik(3) - 9) As Byte
            If Not Oku(govde, govde.Length) Then Return Nothing
            ms.Write(govde, 0, govde.Length)
            If (baslik(1) And 1) <> 0 Then Return ms.ToArray
        Loop
    End Function

    Private Function Oku(tampon As Byte(), n As Integer) As Boolean
        Dim o = 0
        While o < n
            Dim r = ag.Read(tampon, o, n - o)
            If r = 0 Then Return False
            o += r
        End While
        Return True
    End Function

    ''' <summary>Sends the tokens written so far as a tabular-result message, cut into packets of the agreed size.</summary>
    Private Sub Gonder()
        y.Flush()
        Dim veri = cikti.ToArray
        cikti.SetLength(0)
        Dim o = 0, no = 1
        Do
            Dim n = Math.Min(paketBoyu - 8, veri.Length - o)
            Dim son = o + n >= veri.Length
            Dim paket(n + 7) As Byte
            paket(0) = 4
            paket(1) = If(son, 1, 0)
            paket(2) = CByte((n + 8) >> 8) : paket(3) = CByte((n + 8) And &HFF)
            paket(4) = CByte(spid >> 8) : paket(5) = CByte(spid And &HFF)
            paket(6) = CByte(no And &HFF) : no += 1
            Array.Copy(veri, o, paket, 8, n)
            ag.Write(paket, 0, paket.Length)
            o += n
            If son Then Exit Do
        Loop
    End Sub

    Private Sub OnGiris()
        ' VERSION, ENCRYPTION = not supported, INSTOPT, THREADID, MARS off.
        Dim secenekler As Byte()() = {New Byte() {16, 0, 7, &HD0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim o = secenekler.Length * 5 + 1
        For k = 0 To secenekler.Length - 1
            y.Write(CByte(k))
            y.Write(CByte(o >> 8)) : y.Write(CByte(o And &HFF))
            y.Write(CByte(0)) : y.Write(CByte(secenekler(k).Length))
            o += secenekler(k).Length
        Next
        y.Write(CByte(&HFF))
        For Each s In secenekler : y.Write(s) : Next
        Gonder()
    End Sub

    Private Sub Giris(veri As Byte())
        Dim istenenBoy = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(veri, 8)))
        Dim dbUz = BitConverter.ToUInt16(veri, 70)
        If dbUz > 0 Then veritabani = Encoding.Unicode.GetString(veri, BitConverter.ToUInt16(veri, 68), dbUz * 2)
        Try
            PgAc()
        Catch ex As Exception
            Hata(4060, "Cannot open database """ & veritabani & """ requested by the login. " & ex.Message)
            Bitti(2, 0, &HFD)
            Gonder()
            Return
        End Try
        Ortam(1, Encoding.Unicode.GetBytes(veritabani), Encoding.Unicode.GetBytes("master"), True)
        Ortam(7, Harmanlama, {}, False)
        Dim ad = "Microsoft SQL Server"
        y.Write(CByte(&HAD)) : y.Write(CUShort(10 + ad.Length * 2))
        y.Write(CByte(1)) : y.Write(New Byte() {&H74, 0, 0, 4})
        y.Write(CByte(ad.Length)) : y.Write(Encoding.Unicode.GetBytes(ad))
        y.Write(New Byte() {16, 0, 7, &HD0})
        Ortam(4, Encoding.Unicode.GetBytes(istenenBoy.ToString), Encoding.Unicode.GetBytes("4096"), True)
        Bitti(0, 0, &HFD)
        Gonder()
        paketBoyu = istenenBoy
    End Sub

    ''' <summary>ENVCHANGE with new and old value; metin: B_VARCHAR (length in characters), else B_VARBYTE.</summary>
    Private Sub Ortam(tur As Byte, yeni As Byte(), eski As Byte(), metin As Boolean)
        Dim bol = If(metin, 2, 1)
        y.Write(CByte(&HE3)) : y.Write(CUShort(3 + yeni.Length + eski.Length)) : y.Write(tur)
        y.Write(CByte(yeni.Length \ bol)) : y.Write(yeni)
        y.Write(CByte(eski.Length \ bol)) : y.Write(eski)
    End Sub

    Private Sub PgAc()
        pg?.Dispose()
        islem = Nothing
        pg = New NpgsqlConnection(PgBaglantiMetni)
        pg.Open()
        Yonet("SET search_path TO " & New String(veritabani.ToLowerInvariant.Where(Function(c) Char.IsLetterOrDigit(c) OrElse c = "_"c).ToArray) & ", tsql, public")
    End Sub

    Private Sub Yonet(sql As String)
        Using c As New NpgsqlCommand(sql, pg)
            c.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>RESETCONNECTION from the client's pool: back to the login state, then the acknowledgement.</summary>
    Private Sub Sifirla()
        Try
            PgAc()
        Catch ex As Exception
        End Try
        Ortam(18, {}, {}, False)
    End Sub

    Private Sub Toplu(veri As Byte())
        Dim o = BitConverter.ToInt32(veri, 0)
        If Yurut(Encoding.Unicode.GetString(veri, o, veri.Length - o), New Dictionary(Of String, NpgsqlParameter)(StringComparer.OrdinalIgnoreCase), &HFD) Then
            Bitti(0, 0, &HFD)
        Else
            Bitti(2, 0, &HFD)
        End If
        Gonder()
    End Sub

    Private Sub Rpc(veri As Byte())
        Dim o = BitConverter.ToInt32(veri, 0)
        Dim adUz = BitConverter.ToUInt16(veri, o) : o += 2
        Dim ad As String
        If adUz = &HFFFF Then
            ad = If(BitConverter.ToUInt16(veri, o) = 10, "sp_executesql", Nothing)
            o += 2
        Else
            ad = Encoding.Unicode.GetString(veri, o, adUz * 2)
            o += adUz * 2
        End If
        o += 2
        Dim adlar As New List(Of String)
        Dim degerler As New List(Of NpgsqlParameter)
        Dim basarili As Boolean
        Try
            While o < veri.Length AndAlso veri(o) <> &H80 AndAlso veri(o) <> &HFF
                Dim pUz = veri(o)
                adlar.Add(Encoding.Unicode.GetString(veri, o + 1, pUz * 2).TrimStart("@"c))
                ' The status byte after the name is stepped over, so an OUTPUT parameter sends no
                ' value back, unlike SQL Server, which returns it in a RETURNVALUE token.
                o += 2 + pUz * 2
                degerler.Add(ParametreOku(veri, o))
            End While
            Dim sql As String
            Dim prm As New Dictionary(Of String, NpgsqlParameter)(StringComparer.OrdinalIgnoreCase)
            If "sp_executesql".Equals(ad, StringComparison.OrdinalIgnoreCase) Then
                sql = CStr(degerler(0).Value)
                ' The second sp_executesql argument, the parameter declaration list, is skipped:
                ' each parameter's type comes from its own TDS type info, where SQL Server types
                ' it by that declaration.
                For k = 2 To adlar.Count - 1 : prm(adlar(k)) = degerler(k) : Next
            ElseIf ad Is Nothing Then
                Throw New NotSupportedException("Of the numbered system procedures only sp_executesql is served.")
            Else
                ' A procedure called by name: EXEC name @A = @A, …
                For k = 0 To adlar.Count - 1 : prm(adlar(k)) = degerler(k) : Next
                sql = "EXEC " & ad & " " & String.Join(", ", adlar.Select(Function(a) "@" & a & " = @" & a))
            End If
            basarili = Yurut(sql, prm, &HFF)
        Catch ex As Exception
            Hata(50000, ex.Message)
        End Try
        ' The return status is 0 or -6 by outcome alone; SQL Server sends the procedure's own
        ' RETURN value.
        y.Write(CByte(&H79)) : y.Write(If(basarili, 0, -6))
        Bitti(If(basarili, 0, 2), 0, &HFE)
        Gonder()
    End Sub

    ''' <summary>Runs a batch statement by statement; each result goes out with DONE (batch) or DONEINPROC (RPC). False after an error.</summary>
    Private Function Yurut(sql As String, prm As Dictionary(Of String, NpgsqlParameter), bitis As Byte) As Boolean
        Dim cevirici As New TSqlCevirici(prm.Keys)
        Try
            If pg Is Nothing OrElse pg.State <> ConnectionState.Open Then PgAc()
            ' The first failing statement ends the batch here, while on SQL Server many errors end
            ' only that statement and the batch goes on.
            For Each k In cevirici.Cevir(sql)
                If Gunluk Then Console.WriteLine("-- " & spid & ": " & k.Sql)
                If islem Is Nothing Then
                    Calistir(k, prm, bitis)
                Else
                    ' Inside a transaction a failed statement rolls back alone, as on SQL Server.
                    islem.Save("deyim")
                    Try
                        Calistir(k, prm, bitis)
                        islem.Release("deyim")
                    Catch
                        islem.Rollback("deyim")
                        Throw
                    End Try
                End If
            Next
            Return True
        Catch ex As Exception
            Dim pe = TryCast(ex, PostgresException)
            If Gunluk Then Console.WriteLine("!! " & spid & ": " & ex.ToString)
            ' Every error goes out as number 50000, so a client testing SqlException.Number for
            ' SQL Server's own numbers, such as 2627 for a duplicate key, finds no match.
            Hata(50000, If(pe IsNot Nothing, pe.MessageText, ex.Message))
            Return False
        Finally
            For Each tablo In cevirici.TabloDegiskenleri.Values
                Try
                    Yonet("DROP TABLE IF EXISTS pg_temp." & tablo)
                Catch ex As Exception
                End Try
            Next
        End Try
    End Function

    Private Function Komut(sql As String, k As TSqlCevirici.Komut, prm As Dictionary(Of String, NpgsqlParameter)) As NpgsqlCommand
        Dim c As New NpgsqlCommand(sql, pg)
        For Each ad In k.Parametreler
            c.Parameters.Add(New NpgsqlParameter With {.NpgsqlDbType = prm(ad).NpgsqlDbType, .Value = prm(ad).Value})
        Next
        Return c
    End Function

    Private Sub Calistir(k As TSqlCevirici.Komut, prm As Dictionary(Of String, NpgsqlParameter), bitis As Byte)
        Dim sql = k.Sql
        Dim bos = TSqlCevirici.Bos & "(\d+)" & TSqlCevirici.Bos
        If sql.Contains(TSqlCevirici.Bos) Then
            ' '' meeting a numeric column in a UNION is 0 on SQL Server: the column's type decides.
            Using c = Komut(Regex.Replace(sql, bos, "NULL"), k, prm), rd = c.ExecuteReader(CommandBehavior.SchemaOnly)
                sql = Regex.Replace(sql, bos, Function(m)
                                                  Dim i = CInt(m.Groups(1).Value)
                                                  Return If(i < rd.FieldCount AndAlso Tur(rd.GetFieldType(i)) <> "s"c, "0", "''")
                                              End Function)
            End Using
        End If
        Dim adlar As String() = Nothing, tipler As Type() = Nothing
        Dim satirlar As New List(Of Object())
        Using c = Komut(sql, k, prm), rd = c.ExecuteReader()
            If rd.FieldCount = 0 Then
                Bitti(If(rd.RecordsAffected >= 0, &H11, 1), Math.Max(0, rd.RecordsAffected), bitis)
                Return
            End If
            ReDim adlar(rd.FieldCount - 1), tipler(rd.FieldCount - 1)
            For i = 0 To adlar.Length - 1
                ' Names are upper-cased, so an alias written Toplam arrives as TOPLAM, where SQL
                ' Server returns it as written; PostgreSQL's name for an unnamed column becomes
                ' the empty name SQL Server gives one.
                adlar(i) = If(rd.GetName(i) = "?column?", "", rd.GetName(i).ToUpperInvariant)
                tipler(i) = rd.GetFieldType(i)
            Next
            While rd.Read
                Dim s(adlar.Length - 1) As Object
                For i = 0 To s.Length - 1
                    If Not rd.IsDBNull(i) Then s(i) = rd.GetValue(i)
                Next
                satirlar.Add(s)
            End While
        End Using
        SonucYaz(adlar, tipler, satirlar)
        Bitti(&H11, satirlar.Count, bitis, True)
    End Sub

    ''' <summary>i integer, d decimal, f float, b bit, t datetime, s anything else (sent as nvarchar).</summary>
    Private Shared Function Tur(t As Type) As Char
        If t Is GetType(Short) OrElse t Is GetType(Integer) OrElse t Is GetType(Long) Then Return "i"c
        If t Is GetType(Decimal) Then Return "d"c
        If t Is GetType(Double) OrElse t Is GetType(Single) Then Return "f"c
        If t Is GetType(Boolean) Then Return "b"c
        If t Is GetType(DateTime) OrElse t Is GetType(DateOnly) Then Return "t"c
        Return "s"c
    End Function

    Private Shared Function Yazi(v As Object) As String
        If TypeOf v Is Array AndAlso Not TypeOf v Is Byte() Then Return String.Join(",", DirectCast(v, Array).Cast(Of Object))
        Return Convert.ToString(v, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>COLMETADATA and ROW tokens. Decimal columns get precision 38 and the largest scale of their values that still fits .NET Decimal.</summary>
    Private Sub SonucYaz(adlar As String(), tipler As Type(), satirlar As List(Of Object()))
        Dim n = adlar.Length
        Dim olcek(n - 1) As Integer, uzun(n - 1) As Boolean
        For c = 0 To n - 1
            Dim cc = c
            Dim dolu = satirlar.Where(Function(s) s(cc) IsNot Nothing)
            Select Case Tur(tipler(c))
                Case "d"c
                    ' SQL Server reports a decimal column's declared precision and scale; here the
                    ' scale follows the values, e.g. 12.5 and 3.125 give min(3, 28 - 2) = 3, and a
                    ' column with no non-null value gets 9.
                    Dim enOlcek = If(dolu.Any, dolu.Max(Function(s) (Decimal.GetBits(CDec(s(cc)))(3) >> 16) And &HFF), 9)
                    Dim enTam = If(dolu.Any, dolu.Max(Function(s) Decimal.Truncate(Math.Abs(CDec(s(cc)))).ToString(CultureInfo.InvariantCulture).Length), 1)
                    olcek(c) = Math.Max(0, Math.Min(enOlcek, 28 - enTam))
                Case "s"c
                    uzun(c) = dolu.Any(Function(s) Yazi(s(cc)).Length > 4000)
            End Select
        Next
        y.Write(CByte(&H81)) : y.Write(CUShort(n))
        For c = 0 To n - 1
            y.Write(0UI) : y.Write(CUShort(9))
            Select Case Tur(tipler(c))
                Case "i"c : y.Write(CByte(&H26)) : y.Write(CByte(Runtime.InteropServices.Marshal.SizeOf(tipler(c))))
                Case "d"c : y.Write(CByte(&H6A)) : y.Write(CByte(17)) : y.Write(CByte(38)) : y.Write(CByte(olcek(c)))
                Case "f"c : y.Write(CByte(&H6D)) : y.Write(CByte(If(tipler(c) Is GetType(Single), 4, 8)))
                Case "b"c : y.Write(CByte(&H68)) : y.Write(CByte(1))
                ' A date column goes out as a datetime at midnight, not as SQL Server's date type.
                Case "t"c : y.Write(CByte(&H6F)) : y.Write(CByte(8))
                ' Every type not matched above, such as a uuid or time value, is described as
                ' nvarchar, where SQL Server sends the column's own type.
                Case Else : y.Write(CByte(&HE7)) : y.Write(CUShort(If(uzun(c), &HFFFF, 8000))) : y.Write(Harmanlama)
            End Select
            y.Write(CByte(adlar(c).Length)) : y.Write(Encoding.Unicode.GetBytes(adlar(c)))
        Next
        For Each s In satirlar
            y.Write(CByte(&HD1))
            For c = 0 To n - 1
                DegerYaz(tipler(c), olcek(c), uzun(c), s(c))
            Next
        Next
    End Sub

    Private Sub DegerYaz(tip As Type, olcek As Integer, uzun As Boolean, v As Object)
        Dim tr = Tur(tip)
        If v Is Nothing Then
            If tr <> "s"c Then
                y.Write(CByte(0))
            ElseIf uzun Then
                y.Write(&HFFFFFFFFFFFFFFFFUL)
            Else
                y.Write(&HFFFFUS)
            End If
            Return
        End If
        Select Case tr
            Case "i"c
                y.Write(CByte(Runtime.InteropServices.Marshal.SizeOf(tip)))
                If tip Is GetType(Short) Then y.Write(CShort(v)) Else If tip Is GetType(Integer) Then y.Write(CInt(v)) Else y.Write(CLng(v))
            Case "d"c
                Dim d = Decimal.Round(CDec(v), olcek, MidpointRounding.AwayFromZero)
                Dim carpan = 1D
                For i = 1 To olcek : carpan *= 10 : Next
                ' The value times 10^scale as a 96-bit integer, sign apart.
                Dim bitler = Decimal.GetBits(Decimal.Truncate(Math.Abs(d) * carpan))
                y.Write(CByte(17)) : y.Write(CByte(If(d < 0, 0, 1)))
                y.Write(bitler(0)) : y.Write(bitler(1)) : y.Write(bitler(2)) : y.Write(0)
            Case "f"c
                If tip Is GetType(Single) Then y.Write(CByte(4)) : y.Write(CSng(v)) Else y.Write(CByte(8)) : y.Write(CDbl(v))
            Case "b"c
                y.Write(CByte(1)) : y.Write(CByte(If(CBool(v), 1, 0)))
            Case "t"c
                Dim t = If(TypeOf v Is DateOnly, DirectCast(v, DateOnly).ToDateTime(TimeOnly.MinValue), CDate(v))
                If t.Kind = DateTimeKind.Utc Then t = t.ToLocalTime
                Dim gun = (t.Date - Taban).Days
                Dim an = CLng(Math.Round(t.TimeOfDay.Ticks / 10000.0 * 0.3))
                If an >= 25920000 Then gun += 1 : an = 0
                y.Write(CByte(8)) : y.Write(gun) : y.Write(CUInt(an))
            Case Else
                Dim b = Encoding.Unicode.GetBytes(Yazi(v))
                If uzun Then
                    y.Write(CULng(b.Length))
                    If b.Length > 0 Then y.Write(b.Length) : y.Write(b)
                    y.Write(0)
                Else
                    y.Write(CUShort(b.Length)) : y.Write(b)
                End If
        End Select
    End Sub

    ''' <summary>DONE / DONEPROC / DONEINPROC; secim marks a SELECT's count, which the client leaves out of RecordsAffected.</summary>
    Private Sub Bitti(durum As Integer, sayi As Long, token As Byte, Optional secim As Boolean = False)
        y.Write(token) : y.Write(CUShort(durum)) : y.Write(CUShort(If(secim, &HC1, 0))) : y.Write(CULng(sayi))
    End Sub

    ''' <summary>ERROR token, class 16, so the client raises SqlException with this message.</summary>
    Private Sub Hata(no As Integer, mesaj As String)
        If mesaj.Length > 4000 Then mesaj = mesaj.Substring(0, 4000)
        Dim sunucu = "QUALERIO"
        ' Severity is always 16, state and line are always 1, and the server name is fixed,
        ' whatever the failed statement was; SQL Server gives the real severity, state and line.
        y.Write(CByte(&HAA)) : y.Write(CUShort(14 + mesaj.Length * 2 + sunucu.Length * 2))
        y.Write(no) : y.Write(CByte(1)) : y.Write(CByte(16))
        y.Write(CUShort(mesaj.Length)) : y.Write(Encoding.Unicode.GetBytes(mesaj))
        y.Write(CByte(sunucu.Length)) : y.Write(Encoding.Unicode.GetBytes(sunucu))
        y.Write(CByte(0)) : y.Write(1)
    End Sub

    ''' <summary>Transaction manager request: begin, commit, rollback.</summary>
    Private Sub IslemYoneticisi(veri As Byte())
        ' The isolation level that a begin request carries is not read, so the transaction runs at
        ' PostgreSQL's default level where SQL Server would apply the requested one; any request
        ' other than begin, commit or rollback gets a plain DONE and changes nothing.
        Dim istek = BitConverter.ToUInt16(veri, BitConverter.ToInt32(veri, 0))
        Try
            Dim tanim = BitConverter.GetBytes((CLng(spid) << 32) + islemNo)
            Select Case istek
                Case 5
                    islem = pg.BeginTransaction()
                    islemNo += 1
                    Ortam(8, BitConverter.GetBytes((CLng(spid) << 32) + islemNo), {}, False)
                Case 7, 8
                    If istek = 7 Then islem?.Commit() Else islem?.Rollback()
                    islem = Nothing
                    Ortam(If(istek = 7, 9, 10), {}, tanim, False)
            End Select
            Bitti(0, 0, &HFD)
        Catch ex As Exception
            Hata(50000, ex.Message)
            Bitti(2, 0, &HFD)
        End Try
        Gonder()
    End Sub

    ''' <summary>One RPC parameter (TYPE_INFO then value) as a typed Npgsql parameter.</summary>
    Private Function ParametreOku(v As Byte(), ByRef o As Integer) As NpgsqlParameter
        Dim tip = v(o) : o += 1
        Dim p As New NpgsqlParameter With {.Value = DBNull.Value}
        Select Case tip
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24
                Dim enUz = v(o), uz = v(o + 1)
                o += 2
                Select Case tip
                    Case &H26
                        p.NpgsqlDbType = If(enUz = 8, NpgsqlDbType.Bigint, If(enUz = 4, NpgsqlDbType.Integer, NpgsqlDbType.Smallint))
                        If uz = 1 Then p.Value = CShort(v(o))
                        If uz = 2 Then p.Value = BitConverter.ToInt16(v, o)
                        If uz = 4 Then p.Value = BitConverter.ToInt32(v, o)
                        If uz = 8 Then p.Value = BitConverter.ToInt64(v, o)
                    Case &H68
                        ' A bit value reaches PostgreSQL as integer 0 or 1, not as a boolean.
                        p.NpgsqlDbType = NpgsqlDbType.Integer
                        If uz > 0 Then p.Value = CInt(v(o))
                    Case &H6D
                        p.NpgsqlDbType = If(enUz = 4, NpgsqlDbType.Real, NpgsqlDbType.Double)
                        If uz = 4 Then p.Value = BitConverter.ToSingle(v, o)
                        If uz = 8 Then p.Value = BitConverter.ToDouble(v, o)
                    Case &H6E
                        p.NpgsqlDbType = NpgsqlDbType.Numeric
                        If uz = 4 Then p.Value = BitConverter.ToInt32(v, o) / 10000D
                        If uz = 8 Then p.Value = ((CLng(BitConverter.ToInt32(v, o)) << 32) + BitConverter.ToUInt32(v, o + 4)) / 10000D
                    Case &H6F
                        p.NpgsqlDbType = NpgsqlDbType.Timestamp
                        If uz = 4 Then p.Value = Taban.AddDays(BitConverter.ToUInt16(v, o)).AddMinutes(BitConverter.ToUInt16(v, o + 2))
                        If uz = 8 Then p.Value = Taban.AddDays(BitConverter.ToInt32(v, o)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(v, o + 4) / 0.3))
                    Case Else
                        p.NpgsqlDbType = NpgsqlDbType.Uuid
                        If uz = 16 Then p.Value = New Guid(v.Skip(o).Take(16).ToArray)
                End Select
                o += uz
            Case &H6A, &H6C
                Dim olcek = v(o + 2)
                Dim uz = v(o + 3)
                o += 4
                p.NpgsqlDbType = NpgsqlDbType.Numeric
                If uz > 0 Then
                    Dim b(16) As Byte
                    Array.Copy(v, o + 1, b, 0, uz - 1)
                    p.Value = New Decimal(BitConverter.ToInt32(b, 0), BitConverter.ToInt32(b, 4), BitConverter.ToInt32(b, 8), v(o) = 0, olcek)
                End If
                o += uz
            Case &H28
                Dim uz = v(o) : o += 1
                p.NpgsqlDbType = NpgsqlDbType.Date
                If uz = 3 Then p.Value = New DateTime(1, 1, 1).AddDays(v(o) + v(o + 1) * 256 + v(o + 2) * 65536)
                o += uz
            Case &H29, &H2A, &H2B
                Dim olcek = v(o), uz = v(o + 1)
                o += 2
                p.NpgsqlDbType = If(tip = &H29, NpgsqlDbType.Time, NpgsqlDbType.Timestamp)
                If uz > 0 Then
                    Dim zUz = If(tip = &H29, uz, If(tip = &H2A, uz - 3, uz - 5))
                    Dim zaman As Long = 0
                    For b = zUz - 1 To 0 Step -1 : zaman = zaman * 256 + v(o + b) : Next
                    Dim sure = TimeSpan.FromTicks(zaman * CLng(Math.Pow(10, 7 - olcek)))
                    If tip = &H29 Then
                        p.Value = sure
                    Else
                        Dim t = New DateTime(1, 1, 1).AddDays(v(o + zUz) + v(o + zUz + 1) * 256 + v(o + zUz + 2) * 65536) + sure
                        If tip = &H2B Then t = t.AddMinutes(BitConverter.ToInt16(v, o + zUz + 3))
                        p.Value = t
                    End If
                End If
                o += uz
            Case &HA7, &HAF, &HE7, &HEF, &HA5, &HAD
                Dim enUz = BitConverter.ToUInt16(v, o) : o += 2
                Dim ikili = tip = &HA5 OrElse tip = &HAD
                ' The five collation bytes are skipped, so varchar values are always decoded with
                ' code page 1254 whatever collation the client sent, unlike SQL Server.
                If Not ikili Then o += 5
                Dim b As Byte() = Nothing
                If enUz = &HFFFF Then
                    b = PlpOku(v, o)
                Else
                    Dim uz = BitConverter.ToUInt16(v, o) : o += 2
                    If uz <> &HFFFF Then b = v.Skip(o).Take(uz).ToArray : o += uz
                End If
                p.NpgsqlDbType = If(ikili, NpgsqlDbType.Bytea, NpgsqlDbType.Text)
                If b IsNot Nothing Then p.Value = If(ikili, b, If(tip = &HE7 OrElse tip = &HEF, Encoding.Unicode, kodSayfasi).GetString(b))
            Case &H23, &H63, &H22
                o += If(tip = &H22, 4, 9)
                Dim uz = BitConverter.ToInt32(v, o) : o += 4
                p.NpgsqlDbType = If(tip = &H22, NpgsqlDbType.Bytea, NpgsqlDbType.Text)
                If uz >= 0 Then
                    Dim b = v.Skip(o).Take(uz).ToArray
                    p.Value = If(tip = &H22, b, If(tip = &H63, Encoding.Unicode, kodSayfasi).GetString(b))
                    o += uz
                End If
            Case Else
                Throw New NotSupportedException("TDS parameter type 0x" & tip.ToString("X2") & " is not supported.")
        End Select
        Return p
    End Function

    Private Shared Function PlpOku(v As Byte(), ByRef o As Integer) As Byte()
        Dim toplam = BitConverter.ToUInt64(v, o) : o += 8
        If toplam = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim uz = BitConverter.ToInt32(v, o) : o += 4
            If uz = 0 Then Return ms.ToArray
            ms.Write(v, o, uz) : o += uz
        Loop
    End Function
End Class
