Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions

' Stand-in for System.Data.OleDb with the Visual FoxPro provider (vfpoledb), which Mono does not have:
' Fill runs the command's SELECT on the folder's table. It takes the forms that src/DBF.vb sends:
' SELECT * or a list of columns, cast(x as double) AS y, cast(x as varchar(n)) AS y, FROM a table
' named bare or as [file.DBF], matched to the folder's files without regard to case.
Namespace Global.System.Data.OleDb

    Public Class OleDbDataAdapter

        Private ReadOnly comando As OleDbCommand

        Public Sub New(ByVal selectCommand As OleDbCommand)
            comando = selectCommand
        End Sub

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Dim consulta As Match = Regex.Match(comando.CommandText, "^\s*SELECT\s+(.+?)\s+FROM\s+\[?([^\]]+?)\]?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not consulta.Success Then Throw New InvalidOperationException("Consulta no soportada: " & comando.CommandText)
            Dim nombre As String = consulta.Groups(2).Value
            Dim archivo As String = Directory.GetFiles(comando.Connection.Carpeta).FirstOrDefault(
                Function(a) String.Equals(Path.GetFileName(a), nombre, StringComparison.OrdinalIgnoreCase) OrElse
                            String.Equals(Path.GetFileName(a), nombre & ".dbf", StringComparison.OrdinalIgnoreCase))
            If archivo Is Nothing Then Throw New FileNotFoundException("No existe la tabla " & nombre, nombre)
            Dim tabla As DataTable = TablaVfp.Leer(archivo, True)

            Dim columnas As New List(Of Tuple(Of String, String, String))   ' campo, conversion, nombre
            For Each parte As String In consulta.Groups(1).Value.Split(","c).Select(Function(p) p.Trim())
                Dim conversion As Match = Regex.Match(parte, "^cast\s*\(\s*(\w+)\s+as\s+(double|varchar\s*\(\s*(\d+)\s*\))\s*\)\s+as\s+(\w+)$", RegexOptions.IgnoreCase)
                If parte = "*" Then
                    columnas.AddRange(tabla.Columns.Cast(Of DataColumn).Select(Function(c) Tuple.Create(c.ColumnName, "", c.ColumnName)))
                ElseIf conversion.Success Then
                    columnas.Add(Tuple.Create(conversion.Groups(1).Value, If(conversion.Groups(3).Success, conversion.Groups(3).Value, "double"), conversion.Groups(4).Value))
                Else
                    columnas.Add(Tuple.Create(parte, "", parte))
                End If
            Next

            For Each columna In columnas
                Dim tipo As Type = If(columna.Item2 = "", tabla.Columns(columna.Item1).DataType, If(columna.Item2 = "double", GetType(Double), GetType(String)))
                dataTable.Columns.Add(columna.Item3, tipo)
            Next
            For Each fila As DataRow In tabla.Rows
                dataTable.Rows.Add(columnas.Select(Function(c) Convertir(fila(c.Item1), c.Item2)).ToArray())
            Next
            Return tabla.Rows.Count
        End Function

        Private Shared Function Convertir(ByVal valor As Object, ByVal conversion As String) As Object
            If conversion = "" OrElse valor Is DBNull.Value Then Return valor
            If conversion = "double" Then Return Convert.ToDouble(valor, CultureInfo.InvariantCulture)
            Dim texto As String = Convert.ToString(valor, CultureInfo.CurrentCulture)
            Return texto.Substring(0, Math.Min(texto.Length, CInt(conversion)))
        End Function
    End Class

End Namespace
