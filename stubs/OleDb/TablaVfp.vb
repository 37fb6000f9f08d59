Imports System.Globalization
Imports System.IO
Imports System.Text

' Stand-in for System.Data.OleDb with the Visual FoxPro provider (vfpoledb), which Mono does not have:
' reads a Visual FoxPro (or dBASE III) table into a DataTable, as the provider gives it: the field
' types C, N, F, D, T, L, I, B, Y, deleted records left out, and the long field names that a table of
' a database container keeps in its .dbc.
Namespace Global.System.Data.OleDb

    Friend Class TablaVfp

        Private Shared ReadOnly Texto As Encoding = Encoding.GetEncoding(1252)

        Public Shared Function Leer(ByVal archivo As String, ByVal nombresLargos As Boolean) As DataTable
            Dim datos As Byte() = File.ReadAllBytes(archivo)
            Dim cantidad As Integer = BitConverter.ToInt32(datos, 4)
            Dim largoCabecera As Integer = BitConverter.ToUInt16(datos, 8)
            Dim largoRegistro As Integer = BitConverter.ToUInt16(datos, 10)
            Dim tabla As New DataTable(Path.GetFileNameWithoutExtension(archivo))

            Dim campos As New List(Of Integer)   ' posicion de cada descriptor de campo visible
            Dim posicion As Integer = 32
            While datos(posicion) <> &HD
                If ChrW(datos(posicion + 11)) <> "0"c Then campos.Add(posicion)
                posicion += 32
            End While

            Dim nombres As List(Of String) = Nothing
            Dim contenedor As String = If(datos(0) = &H30 AndAlso nombresLargos, Texto.GetString(datos, posicion + 1, 263).TrimEnd(ChrW(0)), "")
            If contenedor <> "" Then nombres = NombresDelContenedor(Path.Combine(Path.GetDirectoryName(archivo), contenedor), tabla.TableName)

            For i As Integer = 0 To campos.Count - 1
                Dim nombre As String = If(nombres IsNot Nothing AndAlso i < nombres.Count, nombres(i), Texto.GetString(datos, campos(i), 11).TrimEnd(ChrW(0)))
                tabla.Columns.Add(nombre, TipoDe(ChrW(datos(campos(i) + 11))))
            Next

            For registro As Integer = 0 To cantidad - 1
                Dim inicio As Integer = largoCabecera + registro * largoRegistro
                If datos(inicio) = AscW("*"c) Then Continue For
                tabla.Rows.Add(campos.Select(Function(c) Valor(datos, inicio + BitConverter.ToInt32(datos, c + 12), ChrW(datos(c + 11)), datos(c + 16))).ToArray())
            Next
            Return tabla
        End Function

        ''' <summary>
        ''' Los nombres de los campos de la tabla en su .dbc: las filas 'Field' cuyo PARENTID es el
        ''' OBJECTID de la fila 'Table' de la tabla, en el orden de sus columnas.
        ''' </summary>
        Private Shared Function NombresDelContenedor(ByVal contenedor As String, ByVal nombreTabla As String) As List(Of String)
            If Not File.Exists(contenedor) Then Return Nothing
            Dim objetos As DataTable = Leer(contenedor, False)
            Dim fila As DataRow = objetos.Rows.Cast(Of DataRow).FirstOrDefault(
                Function(o) CStr(o("OBJECTTYPE")).Trim() = "Table" AndAlso String.Equals(CStr(o("OBJECTNAME")).Trim(), nombreTabla, StringComparison.OrdinalIgnoreCase))
            If fila Is Nothing Then Return Nothing
            Return objetos.Rows.Cast(Of DataRow).Where(Function(o) CStr(o("OBJECTTYPE")).Trim() = "Field" AndAlso o("PARENTID").Equals(fila("OBJECTID"))).
                Select(Function(o) CStr(o("OBJECTNAME")).Trim()).ToList()
        End Function

        Private Shared Function TipoDe(ByVal tipo As Char) As Type
            Select Case tipo
                Case "C"c : Return GetType(String)
                Case "N"c, "F"c, "Y"c : Return GetType(Decimal)
                Case "D"c, "T"c : Return GetType(DateTime)
                Case "L"c : Return GetType(Boolean)
                Case "I"c : Return GetType(Integer)
                Case "B"c : Return GetType(Double)
                Case Else : Return GetType(Object)
            End Select
        End Function

        Private Shared Function Valor(ByVal datos As Byte(), ByVal inicio As Integer, ByVal tipo As Char, ByVal ancho As Integer) As Object
            Dim crudo As String = Texto.GetString(datos, inicio, ancho)
            Select Case tipo
                Case "C"c
                    Return crudo
                Case "N"c, "F"c
                    If crudo.Trim() = "" Then Return DBNull.Value
                    Return Decimal.Parse(crudo.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture)
                Case "D"c
                    If crudo.Trim() = "" Then Return DBNull.Value
                    Return DateTime.ParseExact(crudo, "yyyyMMdd", CultureInfo.InvariantCulture)
                Case "T"c
                    Dim dia As Integer = BitConverter.ToInt32(datos, inicio)
                    If dia = 0 Then Return DBNull.Value
                    Return New DateTime(1970, 1, 1).AddDays(dia - 2440588).AddMilliseconds(BitConverter.ToInt32(datos, inicio + 4))
                Case "L"c
                    If "TtYy".Contains(crudo) Then Return True
                    If "FfNn".Contains(crudo) Then Return False
                    Return DBNull.Value
                Case "I"c
                    Return BitConverter.ToInt32(datos, inicio)
                Case "B"c
                    Return BitConverter.ToDouble(datos, inicio)
                Case "Y"c
                    Return BitConverter.ToInt64(datos, inicio) / 10000D
                Case Else
                    Return DBNull.Value
            End Select
        End Function
    End Class

End Namespace
