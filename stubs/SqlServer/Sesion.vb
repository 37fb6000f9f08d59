Imports System.Net.Sockets

' Stand-in for SQL Server, which cannot be had here: one client connection, spoken to in TDS 7.4 as
' the program's System.Data.SqlClient uses it (pre-login without encryption, SQL login, SQL batches,
' sp_executesql, transactions of the transaction manager request, the reset of a pooled connection,
' attention), with each statement run on its own SQLite connection. SQLite's errors go back as ERROR
' tokens; a primary key violation as error 2627 with the text of a Spanish-language server.
Friend Class Sesion

    Private Shared ReadOnly Intercalacion As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Private ReadOnly cliente As TcpClient
    Private ReadOnly flujo As NetworkStream
    Private ReadOnly base As SqliteConnection
    Private transaccion As SqliteTransaction
    Private numeroTransaccion As Long
    Private tamanoPaquete As Integer = 4096

    Public Sub New(ByVal cliente As TcpClient, ByVal cadena As String)
        Me.cliente = cliente
        flujo = cliente.GetStream()
        base = New SqliteConnection(cadena)
        base.Open()
    End Sub

    Public Sub Atender()
        Try
            Do
                Dim tipo As Byte
                Dim reiniciar As Boolean = False
                Dim mensaje As Byte() = LeerMensaje(tipo, reiniciar)
                If mensaje Is Nothing Then Exit Do
                ' When the client resets a pooled connection, this only rolls back the open
                ' transaction, whereas SQL Server also resets the rest of the session state, such
                ' as temporary tables and SET options.
                If reiniciar Then Deshacer()
                Select Case tipo
                    Case &H12 : Enviar(PreLogin())
                    Case &H10 : Enviar(Login(mensaje))
                    Case &H1 : Enviar(Lote(mensaje))
                    Case &H3 : Enviar(Rpc(mensaje))
                    Case &HE : Enviar(PedidoDeTransaccion(mensaje))
                    ' Attention is answered at once with a DONE carrying the attention flag and
                    ' nothing is cancelled, since each request here has already finished before
                    ' the next message is read.
                    Case &H6 : Enviar(Fin(&HFD, &H20, 0))
                End Select
            Loop
        Catch ex As IOException
        Finally
            Deshacer()
            base.Dispose()
            cliente.Close()
        End Try
    End Sub

    Private Sub Deshacer()
        If transaccion Is Nothing Then Return
        transaccion.Rollback()
        transaccion = Nothing
    End Sub

#Region " Paquetes "

    ''' <summary>Junta los paquetes de un mensaje del cliente; Nothing si cerro la conexion.</summary>
    Private Function LeerMensaje(ByRef tipo As Byte, ByRef reiniciar As Boolean) As Byte()
        Dim mensaje As New MemoryStream()
        Dim cabecera(7) As Byte
        Do
            If Not Leer(cabecera) Then Return Nothing
            tipo = cabecera(0)
            reiniciar = reiniciar OrElse (cabecera(1) And &H8) <> 0
            Dim datos(cabecera(2) * 256 + cabecera(3) - 9) As Byte
            If Not Leer(datos) Then Return Nothing
            mensaje.Write(datos, 0, datos.Length)
            If (cabecera(1) And &H1) <> 0 Then Return mensaje.ToArray()
        Loop
    End Function

    Private Function Leer(ByVal destino As Byte()) As Boolean
        Dim leidos As Integer = 0
        While leidos < destino.Length
            Dim n As Integer = flujo.Read(destino, leidos, destino.Length - leidos)
            If n = 0 Then Return False
            leidos += n
        End While
        Return True
    End Function

    ''' <summary>Manda la respuesta en paquetes de tipo 4 no mayores que el tamano de paquete.</summary>
    Private Sub Enviar(ByVal respuesta As Byte())
        Dim porPaquete As Integer = tamanoPaquete - 8
        Dim numero As Byte = 1
        Dim inicio As Integer = 0
        Do
            Dim largo As Integer = Math.Min(porPaquete, respuesta.Length - inicio)
            Dim ultimo As Boolean = inicio + largo >= respuesta.Length
            Dim cabecera As Byte() = {&H4, CByte(If(ultimo, 1, 0)), CByte((largo + 8) >> 8), CByte((largo + 8) And &HFF), 0, 51, numero, 0}
            flujo.Write(cabecera, 0, 8)
            flujo.Write(respuesta, inicio, largo)
            inicio += largo
            numero = CByte((numero + 1) And &HFF)
            If ultimo Then Exit Do
        Loop
    End Sub

#End Region

#Region " Mensajes "

    Private Function PreLogin() As Byte()
        ' VERSION, ENCRYPTION (2 = no se soporta), INSTOPT, THREADID vacio, MARS; sus datos van despues de la lista.
        Dim opciones As Byte()() = {New Byte() {15, 0, 7, &HD0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim s As New BinaryWriter(New MemoryStream())
        Dim desplazamiento As Integer = opciones.Length * 5 + 1
        For i As Integer = 0 To opciones.Length - 1
            s.Write({CByte(i), CByte(desplazamiento >> 8), CByte(desplazamiento And &HFF), CByte(0), CByte(opciones(i).Length)})
            desplazamiento += opciones(i).Length
        Next
        s.Write(CByte(&HFF))
        For Each opcion As Byte() In opciones
            s.Write(opcion)
        Next
        Return Bytes(s)
    End Function

    Private Function Login(ByVal mensaje As Byte()) As Byte()
        ' Any login is accepted: of the LOGIN7 data only the packet size is read, and the session
        ' always reports database master, while SQL Server checks the credentials and moves to the
        ' requested database.
        tamanoPaquete = BitConverter.ToInt32(mensaje, 8)
        Dim s As New BinaryWriter(New MemoryStream())
        CambioDeEntorno(s, 1, CadenaCorta("migrador"), CadenaCorta("master"))
        CambioDeEntorno(s, 7, BytesCortos(Intercalacion), BytesCortos({}))
        CambioDeEntorno(s, 4, CadenaCorta(tamanoPaquete.ToString()), CadenaCorta(tamanoPaquete.ToString()))
        Dim programa As Byte() = CadenaCorta("Microsoft SQL Server")
        s.Write(CByte(&HAD))
        s.Write(CUShort(1 + 4 + programa.Length + 4))
        s.Write(New Byte() {1, &H74, 0, 0, &H4})
        s.Write(programa)
        s.Write(New Byte() {15, 0, 7, &HD0})
        s.Write(Fin(&HFD, 0, 0))
        Return Bytes(s)
    End Function

    Private Function Lote(ByVal mensaje As Byte()) As Byte()
        Dim inicio As Integer = BitConverter.ToInt32(mensaje, 0)
        Return Ejecutar(Encoding.Unicode.GetString(mensaje, inicio, mensaje.Length - inicio), New List(Of SqliteParameter), False)
    End Function

    ''' <summary>
    ''' sp_executesql: el primer valor es la sentencia, el segundo sus declaraciones y los demas
    ''' los valores de cada @nombre.
    ''' </summary>
    Private Function Rpc(ByVal mensaje As Byte()) As Byte()
        Dim lector As New BinaryReader(New MemoryStream(mensaje))
        lector.BaseStream.Position = BitConverter.ToInt32(mensaje, 0)
        ' The procedure name or id is skipped, so every RPC is run as sp_executesql, and the
        ' declarations in the second value go unused; parameters take their types only from the
        ' values sent.
        Dim largoNombre As Integer = lector.ReadUInt16()
        If largoNombre = &HFFFF Then lector.ReadUInt16() Else lector.ReadBytes(largoNombre * 2)
        lector.ReadUInt16()
        Dim valores As New List(Of KeyValuePair(Of String, Object))
        While lector.BaseStream.Position < mensaje.Length
            Dim nombre As String = Encoding.Unicode.GetString(lector.ReadBytes(lector.ReadByte() * 2))
            lector.ReadByte()
            valores.Add(New KeyValuePair(Of String, Object)(nombre, LeerValor(lector)))
        End While
        Dim parametros As List(Of SqliteParameter) = valores.Skip(2).Select(Function(v) New SqliteParameter(v.Key, If(v.Value, DBNull.Value))).ToList()
        Return Ejecutar(CStr(valores(0).Value), parametros, True)
    End Function

    ''' <summary>Comienzo (5), confirmacion (7) o reversion (8) de una transaccion.</summary>
    Private Function PedidoDeTransaccion(ByVal mensaje As Byte()) As Byte()
        Dim pedido As Integer = BitConverter.ToUInt16(mensaje, BitConverter.ToInt32(mensaje, 0))
        Dim s As New BinaryWriter(New MemoryStream())
        Dim descriptor As Byte() = BytesCortos(BitConverter.GetBytes(numeroTransaccion))
        Select Case pedido
            Case 5
                transaccion = base.BeginTransaction()
                numeroTransaccion += 1
                CambioDeEntorno(s, 8, BytesCortos(BitConverter.GetBytes(numeroTransaccion)), BytesCortos({}))
            Case 7
                transaccion.Commit()
                transaccion = Nothing
                CambioDeEntorno(s, 10, BytesCortos({}), descriptor)
            Case 8
                Deshacer()
                CambioDeEntorno(s, 9, BytesCortos({}), descriptor)
        End Select
        s.Write(Fin(&HFD, 0, 0))
        Return Bytes(s)
    End Function

#End Region

#Region " Sentencias "

    ''' <summary>
    ''' Corre la sentencia en SQLite y devuelve sus filas (si las hay) y su cierre, o el error.
    ''' </summary>
    Private Function Ejecutar(ByVal sentencia As String, ByVal parametros As List(Of SqliteParameter), ByVal esRpc As Boolean) As Byte()
        Dim s As New BinaryWriter(New MemoryStream())
        Dim estado As Integer = &H10
        Dim cantidad As Long
        Try
            Using comando As SqliteCommand = base.CreateCommand()
                ' The text reaches SQLite unchanged, so it must be written in SQLite's dialect;
                ' SQL Server would parse it as T-SQL.
                comando.CommandText = sentencia
                comando.Transaction = transaccion
                comando.Parameters.AddRange(parametros)
                Using lector As SqliteDataReader = comando.ExecuteReader()
                    If lector.FieldCount > 0 Then
                        Dim filas As New List(Of Object())
                        While lector.Read()
                            Dim fila(lector.FieldCount - 1) As Object
                            lector.GetValues(fila)
                            filas.Add(fila)
                        End While
                        EscribirFilas(s, lector, filas)
                        cantidad = filas.Count
                    Else
                        cantidad = Math.Max(lector.RecordsAffected, 0)
                    End If
                End Using
            End Using
        Catch ex As Exception When TypeOf ex Is SqliteException OrElse TypeOf ex Is InvalidOperationException
            Dim sqlite As SqliteException = TryCast(ex, SqliteException)
            If sqlite IsNot Nothing AndAlso sqlite.SqliteExtendedErrorCode = 1555 Then
                EscribirError(s, 2627, "Infracción de la restricción PRIMARY KEY. " & sqlite.Message)
            Else
                EscribirError(s, 50000, ex.Message)
            End If
            estado = &H2
            cantidad = 0
        End Try
        If esRpc Then
            s.Write(Fin(&HFF, estado, cantidad))
            s.Write(CByte(&H79))
            s.Write(0)
            s.Write(Fin(&HFE, estado And &H2, 0))
        Else
            s.Write(Fin(&HFD, estado, cantidad))
        End If
        Return Bytes(s)
    End Function

    ''' <summary>
    ''' COLMETADATA y una fila ROW por fila. Cada columna va como bigint si todos sus valores son
    ''' enteros, como float si son numeros y si no como nvarchar.
    ''' </summary>
    Private Sub EscribirFilas(ByVal s As BinaryWriter, ByVal lector As SqliteDataReader, ByVal filas As List(Of Object()))
        Dim tipos(lector.FieldCount - 1) As Byte
        s.Write(CByte(&H81))
        s.Write(CUShort(lector.FieldCount))
        For i As Integer = 0 To lector.FieldCount - 1
            Dim valores = filas.Select(Function(f) f(i)).Where(Function(v) v IsNot DBNull.Value).ToList()
            ' Column types are inferred from the returned values, not declared: an empty or
            ' all-null column goes as bigint, and anything that is neither integer nor real, dates
            ' included, goes as nvarchar of up to 8000 bytes, whereas SQL Server sends each
            ' column's declared type.
            tipos(i) = If(valores.All(Function(v) TypeOf v Is Long), &H26, If(valores.All(Function(v) TypeOf v Is Long OrElse TypeOf v Is Double), &H6D, &HE7))
            s.Write(0)
            s.Write(CUShort(1))
            s.Write(tipos(i))
            If tipos(i) = &HE7 Then
                s.Write(CUShort(8000))
                s.Write(Intercalacion)
            Else
                s.Write(CByte(8))
            End If
            s.Write(CadenaCorta(lector.GetName(i)))
        Next
        For Each fila As Object() In filas
            s.Write(CByte(&HD1))
            For i As Integer = 0 To fila.Length - 1
                Dim valor As Object = fila(i)
                If tipos(i) = &HE7 Then
                    If valor Is DBNull.Value Then
                        s.Write(CUShort(&HFFFF))
                    Else
                        Dim texto As Byte() = Encoding.Unicode.GetBytes(Convert.ToString(valor, Globalization.CultureInfo.InvariantCulture))
                        s.Write(CUShort(texto.Length))
                        s.Write(texto)
                    End If
                ElseIf valor Is DBNull.Value Then
                    s.Write(CByte(0))
                Else
                    s.Write(CByte(8))
                    If tipos(i) = &H26 Then s.Write(CLng(valor)) Else s.Write(Convert.ToDouble(valor))
                End If
            Next
        Next
    End Sub

    ''' <summary>Lee TYPE_INFO y el valor de un parametro; Nothing si es NULL.</summary>
    Private Shared Function LeerValor(ByVal lector As BinaryReader) As Object
        Dim tipo As Byte = lector.ReadByte()
        Select Case tipo
            Case &HE7, &HEF, &HA7, &HAF
                Dim maximo As Integer = lector.ReadUInt16()
                lector.ReadBytes(5)
                Dim texto As Byte()
                If maximo = &HFFFF Then
                    If lector.ReadUInt64() = ULong.MaxValue Then Return Nothing
                    Dim partes As New MemoryStream()
                    Dim parte As Integer = lector.ReadInt32()
                    While parte > 0
                        partes.Write(lector.ReadBytes(parte), 0, parte)
                        parte = lector.ReadInt32()
                    End While
                    texto = partes.ToArray()
                Else
                    Dim largo As Integer = lector.ReadUInt16()
                    If largo = &HFFFF Then Return Nothing
                    texto = lector.ReadBytes(largo)
                End If
                Return If(tipo = &HE7 OrElse tipo = &HEF, Encoding.Unicode.GetString(texto), Encoding.Latin1.GetString(texto))
            Case &H6A, &H6C
                Dim escala As Byte = lector.ReadBytes(3)(2)
                Dim largo As Integer = lector.ReadByte()
                If largo = 0 Then Return Nothing
                Dim positivo As Boolean = lector.ReadByte() = 1
                Dim magnitud(15) As Byte
                lector.ReadBytes(largo - 1).CopyTo(magnitud, 0)
                Return New Decimal(BitConverter.ToInt32(magnitud, 0), BitConverter.ToInt32(magnitud, 4), BitConverter.ToInt32(magnitud, 8), Not positivo, escala)
            Case Else   ' INTN, FLTN, BITN, DATETIMN
                lector.ReadByte()
                Dim largo As Integer = lector.ReadByte()
                If largo = 0 Then Return Nothing
                Dim dato As Byte() = lector.ReadBytes(largo)
                Select Case tipo
                    Case &H6D : Return If(largo = 4, CDbl(BitConverter.ToSingle(dato, 0)), BitConverter.ToDouble(dato, 0))
                    Case &H68 : Return dato(0) <> 0
                    Case &H6F
                        If largo = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(dato, 0)).AddMinutes(BitConverter.ToUInt16(dato, 2))
                        Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(dato, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(dato, 4) * 10 / 3.0))
                    Case Else
                        Return If(largo = 1, CLng(dato(0)), If(largo = 2, CLng(BitConverter.ToInt16(dato, 0)), If(largo = 4, CLng(BitConverter.ToInt32(dato, 0)), BitConverter.ToInt64(dato, 0))))
                End Select
        End Select
    End Function

#End Region

#Region " Fichas "

    Private Shared Sub CambioDeEntorno(ByVal s As BinaryWriter, ByVal tipo As Byte, ByVal nuevo As Byte(), ByVal anterior As Byte())
        s.Write(CByte(&HE3))
        s.Write(CUShort(1 + nuevo.Length + anterior.Length))
        s.Write(tipo)
        s.Write(nuevo)
        s.Write(anterior)
    End Sub

    Private Shared Sub EscribirError(ByVal s As BinaryWriter, ByVal numero As Integer, ByVal texto As String)
        Dim mensaje As Byte() = Encoding.Unicode.GetBytes(texto)
        Dim servidor As Byte() = CadenaCorta("SqlServer")
        s.Write(CByte(&HAA))
        s.Write(CUShort(4 + 1 + 1 + 2 + mensaje.Length + servidor.Length + 1 + 4))
        s.Write(numero)
        s.Write(CByte(1))
        s.Write(CByte(16))
        s.Write(CUShort(texto.Length))
        s.Write(mensaje)
        s.Write(servidor)
        s.Write(CByte(0))
        s.Write(1)
    End Sub

    ''' <summary>DONE, DONEPROC o DONEINPROC con su estado y cantidad de filas.</summary>
    Private Shared Function Fin(ByVal ficha As Byte, ByVal estado As Integer, ByVal cantidad As Long) As Byte()
        Return New Byte() {ficha, CByte(estado), 0, 0, 0}.Concat(BitConverter.GetBytes(cantidad)).ToArray()
    End Function

    Private Shared Function CadenaCorta(ByVal texto As String) As Byte()
        Return New Byte() {CByte(texto.Length)}.Concat(Encoding.Unicode.GetBytes(texto)).ToArray()
    End Function

    Private Shared Function BytesCortos(ByVal datos As Byte()) As Byte()
        Return New Byte() {CByte(datos.Length)}.Concat(datos).ToArray()
    End Function

    Private Shared Function Bytes(ByVal s As BinaryWriter) As Byte()
        Return CType(s.BaseStream, MemoryStream).ToArray()
    End Function

#End Region

End Class
