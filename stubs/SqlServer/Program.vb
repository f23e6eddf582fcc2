' Stand-in for SQL Server on this machine: speaks just enough TDS 7.4 for CalvaVik's
' System.Data.SqlClient (pre-login without encryption, any login, SQL batches, sp_executesql with
' its parameters, result sets, row counts and errors) and hands every statement to one SQLite
' database through Microsoft.Data.Sqlite.
' Usage: SqlServer <database file> [SQL files to run first ...] [--port=1433]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Microsoft.Data.Sqlite

Module Program

    Private strDb As String

    Sub Main(args As String())
        strDb = args(0)
        Dim intPort As Integer = 1433
        For Each a In args.Skip(1)
            If a.StartsWith("--port=") Then
                intPort = CInt(a.Substring(7))
                Continue For
            End If
            Using cnn As New SqliteConnection("Data Source=" & strDb), cmd As New SqliteCommand(File.ReadAllText(a), cnn)
                cnn.Open()
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As SqliteException
                    Console.WriteLine(a & ": " & ex.Message)
                End Try
            End Using
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, intPort)
        listener.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:" & intPort & ", database " & strDb)
        While True
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim th As New Thread(Sub() Atiende(client))
            th.IsBackground = True
            th.Start()
        End While
    End Sub

    Private Sub Atiende(client As TcpClient)
        Using cnn As New SqliteConnection("Data Source=" & strDb), ns As NetworkStream = client.GetStream()
            cnn.Open()
            Dim tipo As Byte
            Dim datos As Byte() = Nothing
            While LeeMensaje(ns, tipo, datos)
                ' Other message types, such as attention or transaction requests, get no reply
                ' here, whereas SQL Server answers them.
                Select Case tipo
                    Case &H12 ' PRELOGIN: VERSION and ENCRYPTION = ENCRYPT_NOT_SUP
                        Envia(ns, {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 15, 0, 7, &HD0, 0, 0, 2})
                    Case &H10 ' LOGIN7: any login is accepted
                        Envia(ns, RespuestaLogin())
                    Case &H1 ' SQL batch
                        Dim inicio As Integer = BitConverter.ToInt32(datos, 0)
                        ' Statements run in SQLite's dialect, so syntax that only SQL Server
                        ' accepts fails here.
                        Envia(ns, Ejecuta(cnn, Encoding.Unicode.GetString(datos, inicio, datos.Length - inicio), New List(Of SqliteParameter), False))
                    ' Any RPC is read as sp_executesql. The procedure name or id is skipped, the
                    ' first parameter is taken as the statement, the second (the declarations) is
                    ' dropped and the rest are bound by name. A call to another procedure
                    ' therefore runs its first argument as SQL, where SQL Server would run the
                    ' named procedure.
                    Case &H3 ' RPC: sp_executesql
                        Dim r As New BinaryReader(New MemoryStream(datos))
                        r.BaseStream.Position = BitConverter.ToInt32(datos, 0)
                        Dim largoNombre As Integer = r.ReadUInt16()
                        If largoNombre = &HFFFF Then r.ReadUInt16() Else r.ReadBytes(largoNombre * 2)
                        r.ReadUInt16()
                        Dim strSql As String = Nothing
                        Dim lst As New List(Of SqliteParameter)
                        Dim n As Integer = 0
                        While r.BaseStream.Position < datos.Length
                            Dim nombre As String = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
                            r.ReadByte()
                            Dim valor As Object = LeeValor(r)
                            If n = 0 Then strSql = valor Else If n > 1 Then lst.Add(New SqliteParameter(nombre, valor))
                            n += 1
                        End While
                        Envia(ns, Ejecuta(cnn, strSql, lst, True))
                End Select
            End While
        End Using
    End Sub

    Private Function LeeMensaje(ns As NetworkStream, ByRef tipo As Byte, ByRef datos As Byte()) As Boolean
        Dim ms As New MemoryStream
        Dim h(7) As Byte
        Do
            If Not LeeTodo(ns, h, 8) Then Return False
            Dim paquete(h(2) * 256 + h(3) - 9) As Byte
            If Not LeeTodo(ns, paquete, paquete.Length) Then Return False
            ms.Write(paquete, 0, paquete.Length)
            tipo = h(0)
        Loop Until (h(1) And 1) = 1
        datos = ms.ToArray()
        Return True
    End Function

    Private Function LeeTodo(ns As NetworkStream, buf As Byte(), n As Integer) As Boolean
        Dim leidos As Integer = 0
        While leidos < n
            Dim k As Integer = ns.Read(buf, leidos, n - leidos)
            If k <= 0 Then Return False
            leidos += k
        End While
        Return True
    End Function

    ' Sends a tabular result (type 4) in packets of at most 4096 bytes.
    Private Sub Envia(ns As NetworkStream, datos As Byte())
        Dim pos As Integer = 0, id As Integer = 1
        Do
            Dim n As Integer = Math.Min(4088, datos.Length - pos)
            Dim ultimo As Boolean = pos + n = datos.Length
            Dim h As Byte() = {4, If(ultimo, 1, 0), (n + 8) >> 8, (n + 8) And &HFF, 0, 0, id And &HFF, 0}
            ns.Write(h, 0, 8)
            ns.Write(datos, pos, n)
            pos += n : id += 1
            If ultimo Then Exit Do
        Loop
    End Sub

    Private ReadOnly Collation As Byte() = {9, 4, &HD0, 0, &H34}

    Private Function RespuestaLogin() As Byte()
        Dim ms As New MemoryStream, w As New BinaryWriter(ms)
        Token(w, &HE3, Concat({1}, BVarChar("BDPdv"), {0}))
        Token(w, &HE3, Concat({7, 5}, Collation, {0}))
        ' The packet size is always reported as 4096, whatever the client asked for, unlike SQL
        ' Server, which answers with the negotiated size.
        Token(w, &HE3, Concat({4}, BVarChar("4096"), BVarChar("4096")))
        Token(w, &HAD, Concat({1, &H74, 0, 0, 4}, BVarChar("SqlServer stand-in"), {15, 0, 0, 0}))
        w.Write(Done(&HFD, 0, 0, 0))
        Return ms.ToArray()
    End Function

    Private Function Ejecuta(cnn As SqliteConnection, strSql As String, lst As List(Of SqliteParameter), bolRpc As Boolean) As Byte()
        Dim ms As New MemoryStream, w As New BinaryWriter(ms)
        Dim fin As Byte = If(bolRpc, &HFE, &HFD), parcial As Byte = If(bolRpc, &HFF, &HFD)
        Try
            Using cmd As New SqliteCommand(strSql, cnn)
                cmd.Parameters.AddRange(lst)
                Using rdr As SqliteDataReader = cmd.ExecuteReader()
                    Do
                        If rdr.FieldCount > 0 Then EscribeResultado(w, rdr) : w.Write(Done(parcial, &H11, &HC1, 0))
                    Loop While rdr.NextResult()
                    w.Write(Done(fin, If(rdr.RecordsAffected >= 0, &H10, 0), 0, Math.Max(0, rdr.RecordsAffected)))
                End Using
            End Using
        Catch ex As Exception
            ms.SetLength(0)
            ' Every failure is sent as error 50000, severity 16, state 1, whereas SQL Server sends
            ' each failure's own error number.
            Token(w, &HAA, Concat(BitConverter.GetBytes(50000), {1, 16}, BitConverter.GetBytes(CUShort(ex.Message.Length)), Encoding.Unicode.GetBytes(ex.Message), BVarChar("stand-in"), {0}, BitConverter.GetBytes(1)))
            w.Write(Done(fin, 2, 0, 0))
        End Try
        Return ms.ToArray()
    End Function

    ' COLMETADATA and ROW tokens. A column is a date when declared so, a decimal when declared
    ' so or holding a real number, an integer when it holds only integers, and text otherwise.
    Private Sub EscribeResultado(w As BinaryWriter, rdr As SqliteDataReader)
        Dim filas As New List(Of Object())
        Dim tipos(rdr.FieldCount - 1) As String
        While rdr.Read()
            Dim f(rdr.FieldCount - 1) As Object
            rdr.GetValues(f)
            filas.Add(f)
            If filas.Count = 1 Then
                For i = 0 To f.Length - 1 : tipos(i) = rdr.GetDataTypeName(i).ToUpper : Next
            End If
        End While
        Dim escalas(rdr.FieldCount - 1) As Integer
        For i = 0 To tipos.Length - 1
            Dim col As Integer = i
            Dim valores = filas.Select(Function(f) f(col)).Where(Function(v) Not IsDBNull(v)).ToList()
            If tipos(i) Is Nothing OrElse Not (tipos(i).Contains("DATE") OrElse tipos(i).Contains("TIME")) Then
                If tipos(i) IsNot Nothing AndAlso (tipos(i).Contains("DEC") OrElse tipos(i).Contains("NUM")) OrElse valores.Any(Function(v) TypeOf v Is Double) Then
                    tipos(i) = "DEC"
                    ' SQL Server would report the column's declared scale; here the scale is the
                    ' largest found among the values, and never less than 2.
                    escalas(i) = Math.Max(2, valores.Select(Function(v) (Decimal.GetBits(CDec(v))(3) >> 16) And &HFF).DefaultIfEmpty(0).Max())
                ElseIf valores.Count > 0 AndAlso valores.All(Function(v) TypeOf v Is Long) Then
                    tipos(i) = "INT"
                Else
                    tipos(i) = "TEXT"
                End If
            Else
                tipos(i) = "DATE"
            End If
        Next
        w.Write(CByte(&H81)) : w.Write(CUShort(tipos.Length))
        For i = 0 To tipos.Length - 1
            w.Write(0) : w.Write(CUShort(1))
            Select Case tipos(i)
                Case "INT" : w.Write(New Byte() {&H26, 8})
                Case "DEC" : w.Write(New Byte() {&H6A, 17, 38, CByte(escalas(i))})
                Case "DATE" : w.Write(New Byte() {&H6F, 8})
                Case Else : w.Write(CByte(&HE7)) : w.Write(CUShort(8000)) : w.Write(Collation)
            End Select
            w.Write(BVarChar(rdr.GetName(i)))
        Next
        For Each f In filas
            w.Write(CByte(&HD1))
            For i = 0 To f.Length - 1
                Dim v As Object = f(i)
                Select Case tipos(i)
                    Case "TEXT"
                        ' Text is cut to 4000 characters, where SQL Server would send long values
                        ' whole.
                        If IsDBNull(v) Then w.Write(&HFFFFUS) Else Dim b = Encoding.Unicode.GetBytes(Left(CStr(v), 4000)) : w.Write(CUShort(b.Length)) : w.Write(b)
                    Case Else
                        If IsDBNull(v) Then
                            w.Write(CByte(0))
                        ElseIf tipos(i) = "INT" Then
                            w.Write(CByte(8)) : w.Write(CLng(v))
                        ElseIf tipos(i) = "DATE" Then
                            Dim d As Date = CDate(v)
                            w.Write(CByte(8)) : w.Write(CInt((d.Date - #1/1/1900#).TotalDays)) : w.Write(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)))
                        Else
                            Dim d As Decimal = Math.Round(CDec(v), escalas(i))
                            Dim bits = Decimal.GetBits(Decimal.Truncate(Math.Abs(d) * CDec(10 ^ escalas(i))))
                            w.Write(CByte(17)) : w.Write(CByte(If(d < 0, 0, 1))) : w.Write(bits(0)) : w.Write(bits(1)) : w.Write(bits(2)) : w.Write(0)
                        End If
                End Select
            Next
        Next
    End Sub

    ' Reads one RPC parameter's TYPE_INFO and value: text, integers, bit, float, decimal, datetime.
    Private Function LeeValor(r As BinaryReader) As Object
        Dim tipo As Byte = r.ReadByte()
        Select Case tipo
            Case &HE7, &HEF, &HA7, &HAF
                Dim maximo As UShort = r.ReadUInt16()
                r.ReadBytes(5)
                Dim b As Byte()
                If maximo = &HFFFF Then
                    If r.ReadUInt64() = &HFFFFFFFFFFFFFFFFUL Then Return DBNull.Value
                    Dim ms As New MemoryStream
                    Dim trozo As Integer = r.ReadInt32()
                    While trozo > 0
                        ms.Write(r.ReadBytes(trozo), 0, trozo)
                        trozo = r.ReadInt32()
                    End While
                    b = ms.ToArray()
                Else
                    Dim largo As UShort = r.ReadUInt16()
                    If largo = &HFFFF Then Return DBNull.Value
                    b = r.ReadBytes(largo)
                End If
                Return If(tipo = &HE7 OrElse tipo = &HEF, Encoding.Unicode.GetString(b), Encoding.Latin1.GetString(b))
            Case &H6A, &H6C
                r.ReadBytes(2)
                Dim escala As Byte = r.ReadByte()
                Dim largo As Integer = r.ReadByte()
                If largo = 0 Then Return DBNull.Value
                Dim positivo As Boolean = r.ReadByte() = 1
                Dim m(15) As Byte
                r.ReadBytes(largo - 1).CopyTo(m, 0)
                ' Decimal parameters reach SQLite as Double, so digits beyond its precision are
                ' lost, while SQL Server keeps them exact.
                Return CDbl(New Decimal(BitConverter.ToInt32(m, 0), BitConverter.ToInt32(m, 4), BitConverter.ToInt32(m, 8), Not positivo, escala))
            Case Else
                r.ReadByte()
        End Select
        Dim n As Integer = r.ReadByte()
        If n = 0 Then Return DBNull.Value
        Dim v As Byte() = r.ReadBytes(n)
        Select Case tipo
            Case &H26 : Return If(n = 8, BitConverter.ToInt64(v, 0), If(n = 4, BitConverter.ToInt32(v, 0), If(n = 2, BitConverter.ToInt16(v, 0), v(0))))
            Case &H68 : Return v(0)
            Case &H6D : Return If(n = 8, BitConverter.ToDouble(v, 0), BitConverter.ToSingle(v, 0))
            ' Datetime parameters become text to the whole second, so their milliseconds are
            ' dropped, unlike in SQL Server.
            Case &H6F : Return #1/1/1900#.AddDays(BitConverter.ToInt32(v, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(v, 4) / 0.3)).ToString("yyyy-MM-dd HH:mm:ss")
        End Select
        Throw New NotSupportedException("TDS type " & tipo)
    End Function

    Private Function Done(token As Byte, estado As Integer, comando As Integer, filas As Long) As Byte()
        Return Concat({token}, BitConverter.GetBytes(CUShort(estado)), BitConverter.GetBytes(CUShort(comando)), BitConverter.GetBytes(filas))
    End Function

    Private Sub Token(w As BinaryWriter, token As Byte, datos As Byte())
        w.Write(token) : w.Write(CUShort(datos.Length)) : w.Write(datos)
    End Sub

    Private Function BVarChar(s As String) As Byte()
        Return Concat({CByte(s.Length)}, Encoding.Unicode.GetBytes(s))
    End Function

    Private Function Concat(ParamArray partes As Byte()()) As Byte()
        Return partes.SelectMany(Function(p) p).ToArray()
    End Function

End Module
