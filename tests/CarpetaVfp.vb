''' <summary>
''' Escribe tablas de Visual FoxPro (.dbf) de prueba en una carpeta temporal nueva. Los campos de mas
''' de 10 letras quedan cortados en la tabla y con su nombre largo en el contenedor datos.dbc.
''' </summary>
Friend Class CarpetaVfp
    ''' <summary>Primer valor de una fila que se escribe borrada.</summary>
    Public Shared ReadOnly Borrado As New Object()
    ''' <summary>
    ''' Code page 1252 maps each character to one byte, so string lengths below equal byte counts
    ''' when padding names, the container name and field text.
    ''' </summary>
    Private Shared ReadOnly Texto As Text.Encoding = Text.Encoding.GetEncoding(1252)

    ''' <summary>
    ''' Each instance gets its own uniquely named folder under the temp path, which the constructor
    ''' creates.
    ''' </summary>
    Public ReadOnly Ruta As String = Path.Combine(Path.GetTempPath(), "vfp" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Rows of datos.dbc gathered over every long-named table this instance writes; the whole
    ''' container is rewritten from this list each time.
    ''' </summary>
    Private ReadOnly objetos As New List(Of Object())

    Public Sub New()
        Directory.CreateDirectory(Ruta)
    End Sub

    ''' <summary>
    ''' campos: "NOMBRE TIPO [ANCHO [DECIMALES]]" separados por comas; las filas, un valor por campo
    ''' (Nothing deja el campo en blanco).
    ''' </summary>
    Public Sub Tabla(nombre As String, campos As String, ParamArray filas As Object()())
        Dim definiciones = campos.Split(","c).Select(Function(c) c.Trim().Split(" "c)).ToList()
        Dim contenedor As String = ""
        ' Only tables with a field name over 10 characters get a container; otherwise the backlink
        ' stays empty.
        If definiciones.Any(Function(d) d(0).Length > 10) Then
            contenedor = "datos.dbc"
            ' A table name is registered once, so writing it again with other fields keeps its
            ' first field rows.
            If Not objetos.Any(Function(o) CStr(o(3)) = nombre) Then
                ' IDs follow the list count: a first table with 4 fields takes 1 and its fields
                ' take 2 to 5, so the next table takes 6.
                Dim id As Integer = objetos.Count + 1
                objetos.Add({id, 1, "Table", nombre})
                objetos.AddRange(definiciones.Select(Function(d, i) New Object() {id + i + 1, id, "Field", d(0).ToLower()}))
            End If
            Escribir(contenedor, "OBJECTID I, PARENTID I, OBJECTTYPE C 10, OBJECTNAME C 128", objetos, "")
        End If
        Escribir(nombre & ".dbf", campos, filas, contenedor)
    End Sub

    Private Sub Escribir(archivo As String, campos As String, filas As IEnumerable(Of Object()), contenedor As String)
        Dim definiciones = campos.Split(","c).Select(Function(c) c.Trim().Split(" "c)).ToList()
        Dim anchos = definiciones.Select(Function(d) If(d.Length > 2, CInt(d(2)), If(d(1) = "I", 4, If(d(1) = "L", 1, 8)))).ToList()
        Using s As New BinaryWriter(File.Create(Path.Combine(Ruta, archivo)))
            s.Write(New Byte() {&H30, 126, 12, 15})
            s.Write(filas.Count())
            ' Header length is 32 bytes, plus 32 per field, one terminator byte and a 263-byte
            ' container backlink; two fields give 360.
            s.Write(CUShort(32 + 32 * definiciones.Count + 1 + 263))
            ' One deletion flag byte plus the field widths: "CODDET N 5 0, VALOR C 40" gives 46.
            s.Write(CUShort(1 + anchos.Sum()))
            s.Write(New Byte(19) {})
            Dim desplazamiento As Integer = 1
            For i As Integer = 0 To definiciones.Count - 1
                ' The name is cut to 10 characters and padded with zeros to 11 bytes, so long
                ' names that share their first 10 letters come out identical here.
                Dim nombre As Byte() = Texto.GetBytes(Left(definiciones(i)(0), 10).ToUpper())
                s.Write(nombre)
                s.Write(New Byte(10 - nombre.Length) {})
                s.Write(CByte(AscW(definiciones(i)(1))))
                ' Offset of the field within the record, starting at 1 after the deletion flag.
                s.Write(desplazamiento)
                s.Write(CByte(anchos(i)))
                s.Write(CByte(If(definiciones(i).Length > 3, CInt(definiciones(i)(3)), 0)))
                s.Write(New Byte(13) {})
                desplazamiento += anchos(i)
            Next
            s.Write(CByte(&HD))
            s.Write(Texto.GetBytes(contenedor))
            ' Pads the backlink to 263 bytes in total.
            s.Write(New Byte(262 - contenedor.Length) {})
            For Each fila As Object() In filas
                ' The sentinel is matched by reference; a deleted row's values start at its second
                ' element.
                Dim borrada As Boolean = fila(0) Is Borrado
                s.Write(CByte(AscW(If(borrada, "*"c, " "c))))
                Dim valores As Object() = If(borrada, fila.Skip(1).ToArray(), fila)
                For i As Integer = 0 To definiciones.Count - 1
                    s.Write(Valor(definiciones(i), anchos(i), valores(i)))
                Next
            Next
            s.Write(CByte(&H1A))
        End Using
    End Sub

    Private Shared Function Valor(definicion As String(), ancho As Integer, dato As Object) As Byte()
        Dim invariante = Globalization.CultureInfo.InvariantCulture
        Select Case definicion(1)
            Case "I" : Return BitConverter.GetBytes(CInt(If(dato, 0)))
            Case "B" : Return BitConverter.GetBytes(CDbl(If(dato, 0)))
            ' Currency is stored as an Int64 scaled by 10000, so 1234.5678 becomes 12345678.
            Case "Y" : Return BitConverter.GetBytes(CLng(CDec(If(dato, 0)) * 10000))
            Case "T"
                If dato Is Nothing Then Return New Byte(7) {}
                Dim fecha As Date = CDate(dato)
                ' Writes a day count from the Unix epoch plus 2440588, then the milliseconds since
                ' midnight; noon on the epoch day writes 2440588 and 43200000.
                Return BitConverter.GetBytes((fecha.Date - #1/1/1970#).Days + 2440588).Concat(BitConverter.GetBytes(CInt(fecha.TimeOfDay.TotalMilliseconds))).ToArray()
        End Select
        Dim textoCampo As String = ""
        If dato IsNot Nothing Then
            Select Case definicion(1)
                ' The value is right-aligned and uses the decimals token, so 10.5 in "N 12 2"
                ' becomes "       10.50".
                Case "N", "F" : textoCampo = CDec(dato).ToString("F" & If(definicion.Length > 3, definicion(3), "0"), invariante).PadLeft(ancho)
                Case "D" : textoCampo = CDate(dato).ToString("yyyyMMdd", invariante)
                Case "L" : textoCampo = If(CBool(dato), "T", "F")
                Case Else : textoCampo = CStr(dato)
            End Select
        End If
        ' Longer text is cut to the width, and Nothing gives a field of spaces.
        Return Texto.GetBytes(textoCampo.PadRight(ancho).Substring(0, ancho))
    End Function
End Class
