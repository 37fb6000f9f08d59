''' <summary>
''' Arranca el SQL Server de reemplazo (stubs/SqlServer) en un puerto libre de 127.0.0.1 con una
''' base nueva, y lo cierra al terminar.
''' </summary>
Friend Class ServidorSql
    Implements IDisposable

    Public ReadOnly Cadena As String
    Private ReadOnly proceso As Process

    Public Sub New()
        Dim raiz As String = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(raiz, "stubs"))
            raiz = Path.GetDirectoryName(raiz.TrimEnd("/"c))
        End While
        Dim programa As String = Path.Combine(raiz, "stubs", "SqlServer", "bin", "Debug", "net10.0", "SqlServer.dll")
        Dim base As String = Path.Combine(Path.GetTempPath(), "migrador" & Guid.NewGuid().ToString("N") & ".db")
        proceso = Process.Start(New ProcessStartInfo("dotnet", String.Format("""{0}"" 0 ""{1}""", programa, base)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim direccion As String = proceso.StandardOutput.ReadLine().Split(" "c).Last()
        Cadena = "Data Source=" & direccion.Replace(":", ",") & ";Initial Catalog=migrador;User ID=sa;Password=clave"
    End Sub

    ''' <summary>Lee de la base con SqlClient, como cualquier cliente del servidor.</summary>
    Public Function Consultar(consulta As String) As DataTable
        Dim tabla As New DataTable()
        Using adaptador As New SqlClient.SqlDataAdapter(consulta, Cadena)
            adaptador.Fill(tabla)
        End Using
        Return tabla
    End Function

    Public Sub Ejecutar(sentencia As String)
        Using conexion As New SqlClient.SqlConnection(Cadena), comando As New SqlClient.SqlCommand(sentencia, conexion)
            conexion.Open()
            comando.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Apunta el formulario a este servidor con Conexion SQL, como lo hace el usuario.</summary>
    Public Sub Conectar(formulario As Migrador, dialogos As Dialogos)
        dialogos.Responder(DialogResult.OK, Cadena)
        formulario.cmdSql.PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        proceso.Kill()
        proceso.Dispose()
    End Sub
End Class
