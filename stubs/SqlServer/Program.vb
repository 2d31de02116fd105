' Stand-in for SQL Server, which can't be had where WebPdv runs here. It listens on
' 127.0.0.1:1433, speaks the part of TDS that Mono's SqlClient uses, and hands every call to
' MariaDB through MySqlConnector: an RPC, or a batch whose text is a procedure's name, runs that
' stored procedure with the call's parameters; rows come back as result sets, output parameters
' as return values, and a MariaDB error as a TDS error.
' Usage: dotnet SqlServer.dll "<MySqlConnector connection string to the WebPdv database>"
Imports System.Data
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports MySqlConnector

''' <summary>
''' Each accepted client gets its own background thread, which reads one whole message, builds the
''' full answer in a MemoryStream and sends it before reading the next. The Login reply and every
''' MariaDB result, output parameter and error are turned into TDS tokens by the helpers below.
''' </summary>
Module Program
    Private ReadOnly Colacion As Byte() = {9, 4, &HD0, 0, &H34}
    Private conexionMariaDb As String

    Sub Main(args As String())
        conexionMariaDb = args(0)
        Dim escucha As New TcpListener(IPAddress.Loopback, 1433)
        escucha.Start()
        Do
            Dim cliente = escucha.AcceptTcpClient()
            Dim hilo As New Threading.Thread(Sub() Atender(cliente)) With {.IsBackground = True}
            hilo.Start()
        Loop
    End Sub

    ''' <summary>Answers one client's messages until it hangs up.</summary>
    Private Sub Atender(cliente As TcpClient)
        Using cliente
            Dim red = cliente.GetStream()
            Try
                Do
                    Dim tipo As Byte
                    Dim mensaje = LeerMensaje(red, tipo)
                    Dim respuesta As New MemoryStream
                    Dim w As New BinaryWriter(respuesta)
                    Select Case tipo
                        Case &H12 : Prelogin(w)
                        ' The login message is never read, so any user name and password is
                        ' accepted, unlike SQL Server, which checks them.
                        Case &H10 : Login(w)
                        Case &H1
                            Dim encabezados = BitConverter.ToInt32(mensaje, 0)
                            ' The batch text is run as the name of a stored procedure, unlike SQL
                            ' Server, which runs it as T-SQL.
                            Ejecutar(w, Encoding.Unicode.GetString(mensaje, encabezados, mensaje.Length - encabezados).Trim(), New List(Of MySqlParameter), False)
                        Case &H3 : Rpc(mensaje, w)
                        Case &H6 : Done(w, &HFD, &H20, 0)
                    End Select
                    Enviar(red, respuesta.ToArray())
                Loop
            Catch ex As Exception
                ' The client hung up, or sent what this stand-in doesn't speak: the connection ends.
            End Try
        End Using
    End Sub

    ''' <summary>Reads the packets of one message; the type is the first packet's.</summary>
    Private Function LeerMensaje(red As Stream, ByRef tipo As Byte) As Byte()
        Dim datos As New MemoryStream
        Dim cabecera(7) As Byte
        Do
            red.ReadExactly(cabecera)
            tipo = cabecera(0)
            Dim cuerpo(cabecera(2) * 256 + cabecera(3) - 9) As Byte
            red.ReadExactly(cuerpo)
            datos.Write(cuerpo)
        Loop Until (cabecera(1) And 1) = 1
        Return datos.ToArray()
    End Function

    ''' <summary>Sends the answer in reply packets of at most 4096 bytes.</summary>
    Private Sub Enviar(red As Stream, datos As Byte())
        Dim posicion = 0
        Dim paquete = 1
        Do
            Dim n = Math.Min(4088, datos.Length - posicion)
            Dim largo = n + 8
            red.Write(New Byte() {4, If(posicion + n = datos.Length, 1, 0), largo >> 8, largo And &HFF, 0, 0, paquete Mod 256, 0})
            red.Write(datos, posicion, n)
            posicion += n
            paquete += 1
        Loop Until posicion = datos.Length
    End Sub

    Private Sub Prelogin(w As BinaryWriter)
        ' The option table (token, offset, length), then version, no encryption, instance, thread, no MARS.
        Dim posicion = 26
        For Each opcion In {(0, 6), (1, 1), (2, 1), (3, 4), (4, 1)}
            w.Write(CByte(opcion.Item1))
            w.Write(New Byte() {posicion >> 8, posicion And &HFF, 0, opcion.Item2})
            posicion += opcion.Item2
        Next
        w.Write(CByte(&HFF))
        w.Write(New Byte() {10, 0, 0, 0, 0, 0, 2, 0, 0, 0, 0, 0, 0})
    End Sub

    Private Sub Login(w As BinaryWriter)
        ' ENVCHANGE: the SQL collation; then LOGINACK for TDS 7.4.
        w.Write(CByte(&HE3))
        w.Write(CUShort(8))
        w.Write(New Byte() {7, 5})
        w.Write(Colacion)
        w.Write(CByte(0))
        Const Programa = "SqlServer"
        w.Write(CByte(&HAD))
        w.Write(CUShort(10 + Programa.Length * 2))
        w.Write(New Byte() {1, &H74, 0, 0, 4})
        BVarchar(w, Programa)
        w.Write(New Byte() {10, 0, 0, 0})
        Done(w, &HFD, 0, 0)
    End Sub

    Private Sub Rpc(mensaje As Byte(), w As BinaryWriter)
        Dim r As New BinaryReader(New MemoryStream(mensaje))
        r.ReadBytes(r.ReadInt32() - 4)
        Dim nombre = Encoding.Unicode.GetString(r.ReadBytes(r.ReadUInt16() * 2))
        r.ReadUInt16()
        Dim parametros As New List(Of MySqlParameter)
        While r.BaseStream.Position < r.BaseStream.Length
            Dim p As New MySqlParameter With {.ParameterName = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))}
            If (r.ReadByte() And 1) = 1 Then p.Direction = ParameterDirection.Output
            p.Value = LeerValor(r)
            parametros.Add(p)
        End While
        Ejecutar(w, nombre, parametros, True)
    End Sub

    ''' <summary>Reads a parameter's TYPE_INFO and value.</summary>
    Private Function LeerValor(r As BinaryReader) As Object
        Dim tipo = r.ReadByte()
        Select Case tipo
            Case &H26, &H6D, &H6F
                r.ReadByte()
                Dim b = r.ReadBytes(r.ReadByte())
                If b.Length = 0 Then Return DBNull.Value
                If tipo = &H6D Then Return BitConverter.ToDouble(b)
                If tipo = &H6F Then Return New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(b)).AddMilliseconds(BitConverter.ToUInt32(b, 4) * 10 / 3)
                Return If(b.Length = 4, BitConverter.ToInt32(b), BitConverter.ToInt64(b))
            Case &H6A, &H6C
                r.ReadBytes(2)
                Dim escala = r.ReadByte()
                Dim largo = r.ReadByte()
                If largo = 0 Then Return DBNull.Value
                Dim positivo = r.ReadByte() = 1
                Dim b(15) As Byte
                r.ReadBytes(largo - 1).CopyTo(b, 0)
                Return New Decimal(BitConverter.ToInt32(b, 0), BitConverter.ToInt32(b, 4), BitConverter.ToInt32(b, 8), Not positivo, escala)
            Case &HA7, &HE7
                r.ReadBytes(7)
                Dim largo = r.ReadUInt16()
                If largo = &HFFFF Then Return DBNull.Value
                Return If(tipo = &HA7, Encoding.Latin1, Encoding.Unicode).GetString(r.ReadBytes(largo))
            Case Else
                Throw New NotSupportedException("Tipo de parámetro TDS " & tipo)
        End Select
    End Function

    ''' <summary>Runs the procedure on MariaDB and writes its answer, or the error it gave.</summary>
    Private Sub Ejecutar(w As BinaryWriter, procedimiento As String, parametros As List(Of MySqlParameter), rpc As Boolean)
        Dim fin As Byte = If(rpc, &HFE, &HFD)
        Try
            ' Each call opens a new MariaDB connection, so nothing a call leaves in its session
            ' reaches the next call on the same TDS connection, unlike SQL Server.
            Using cn As New MySqlConnection(conexionMariaDb)
                cn.Open()
                Dim cmd As New MySqlCommand(procedimiento, cn) With {.CommandType = CommandType.StoredProcedure}
                cmd.Parameters.AddRange(parametros.ToArray())
                Using lector = cmd.ExecuteReader()
                    Do
                        If lector.FieldCount > 0 Then ResultSet(w, lector)
                    Loop While lector.NextResult()
                End Using
            End Using
            If rpc Then
                w.Write(CByte(&H79))
                w.Write(0)
                For i = 0 To parametros.Count - 1
                    If parametros(i).Direction <> ParameterDirection.Output Then Continue For
                    Dim valor = parametros(i).Value
                    w.Write(CByte(&HAC))
                    w.Write(CUShort(i))
                    BVarchar(w, parametros(i).ParameterName)
                    w.Write(CByte(1))
                    w.Write(0UI)
                    w.Write(CUShort(1))
                    Dim tipo = TipoTds(valor.GetType())
                    EscribirTipo(w, tipo, 2)
                    EscribirValor(w, tipo, valor, 2)
                Next
            End If
            Done(w, fin, 0, 0)
        Catch ex As Exception
            Dim mensaje = ex.Message
            w.Write(CByte(&HAA))
            w.Write(CUShort(14 + (mensaje.Length + 9 + procedimiento.Length) * 2))
            ' The error number is always 50000 and the severity is always 16, whatever MariaDB
            ' reported, unlike SQL Server, which sends the real number.
            w.Write(50000)
            w.Write(New Byte() {1, 16})
            w.Write(CUShort(mensaje.Length))
            w.Write(Encoding.Unicode.GetBytes(mensaje))
            BVarchar(w, "SqlServer")
            BVarchar(w, procedimiento)
            w.Write(0)
            Done(w, fin, 2, 0)
        End Try
    End Sub

    ''' <summary>Writes the reader's current result: COLMETADATA, a ROW each, DONEINPROC.</summary>
    Private Sub ResultSet(w As BinaryWriter, lector As MySqlDataReader)
        Dim columnas = lector.GetColumnSchema()
        Dim tipos(columnas.Count - 1) As (Byte, Byte)
        w.Write(CByte(&H81))
        w.Write(CUShort(columnas.Count))
        For i = 0 To columnas.Count - 1
            tipos(i) = TipoTds(lector.GetFieldType(i))
            w.Write(0UI)
            w.Write(CUShort(1))
            EscribirTipo(w, tipos(i), If(columnas(i).NumericScale, 0))
            BVarchar(w, columnas(i).ColumnName)
        Next
        Dim filas = 0L
        While lector.Read()
            w.Write(CByte(&HD1))
            For i = 0 To columnas.Count - 1
                EscribirValor(w, tipos(i), lector.GetValue(i), If(columnas(i).NumericScale, 0))
            Next
            filas += 1
        End While
        Done(w, &HFF, &H10, filas)
    End Sub

    ''' <summary>The TDS type (INTN, FLTN, DECIMALN, DATETIMN or NVARCHAR) and length for a .NET type.</summary>
    Private Function TipoTds(t As Type) As (Byte, Byte)
        Select Case Type.GetTypeCode(t)
            Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32 : Return (&H26, 4)
            Case TypeCode.UInt32, TypeCode.Int64, TypeCode.UInt64 : Return (&H26, 8)
            Case TypeCode.Single, TypeCode.Double : Return (&H6D, 8)
            Case TypeCode.Decimal : Return (&H6A, 17)
            Case TypeCode.DateTime : Return (&H6F, 8)
            Case Else : Return (&HE7, 0)
        End Select
    End Function

    Private Sub EscribirTipo(w As BinaryWriter, tipo As (Byte, Byte), escala As Integer)
        w.Write(tipo.Item1)
        If tipo.Item1 = &HE7 Then
            w.Write(CUShort(8000))
            w.Write(Colacion)
        Else
            w.Write(tipo.Item2)
            If tipo.Item1 = &H6A Then w.Write(New Byte() {38, escala})
        End If
    End Sub

    Private Sub EscribirValor(w As BinaryWriter, tipo As (Byte, Byte), valor As Object, escala As Integer)
        If valor Is DBNull.Value Then
            If tipo.Item1 = &HE7 Then w.Write(&HFFFFUS) Else w.Write(CByte(0))
            Return
        End If
        If tipo.Item1 <> &HE7 Then w.Write(tipo.Item2)
        Select Case tipo.Item1
            Case &H26
                If tipo.Item2 = 4 Then w.Write(Convert.ToInt32(valor)) Else w.Write(Convert.ToInt64(valor))
            Case &H6D
                w.Write(Convert.ToDouble(valor))
            Case &H6A
                Dim d As Decimal = valor
                Dim bits = Decimal.GetBits(Decimal.Truncate(Math.Abs(d) * CDec(10 ^ escala)))
                w.Write(CByte(If(d < 0, 0, 1)))
                w.Write(bits(0))
                w.Write(bits(1))
                w.Write(bits(2))
                w.Write(0)
            Case &H6F
                Dim f As Date = valor
                w.Write((f.Date - New Date(1900, 1, 1)).Days)
                w.Write(CUInt(f.TimeOfDay.TotalMilliseconds * 3 / 10))
            Case Else
                Dim b = Encoding.Unicode.GetBytes(Convert.ToString(valor, Globalization.CultureInfo.InvariantCulture))
                w.Write(CUShort(b.Length))
                w.Write(b)
        End Select
    End Sub

    Private Sub BVarchar(w As BinaryWriter, texto As String)
        w.Write(CByte(texto.Length))
        w.Write(Encoding.Unicode.GetBytes(texto))
    End Sub

    ''' <summary>DONE, DONEPROC or DONEINPROC: status, command, row count.</summary>
    Private Sub Done(w As BinaryWriter, token As Byte, estado As UShort, filas As Long)
        w.Write(token)
        w.Write(estado)
        w.Write(CUShort(0))
        w.Write(filas)
    End Sub
End Module
