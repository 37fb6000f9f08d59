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

    ''' <summary>
    ''' Como el usuario: abre el programa, lo apunta a este servidor con Conexion SQL, carga la
    ''' carpeta, elige la solapa y pulsa Migrar datos. Contesta los dialogos con las respuestas y
    ''' devuelve sus textos; el ultimo dialogo, el aviso final, se acepta.
    ''' </summary>
    Public Function Migrar(carpeta As CarpetaVfp, solapa As Func(Of Migrador, TabPage), ParamArray respuestas As DialogResult()) As List(Of String)
        Using f As New Migrador(), d As New Dialogos()
            f.Show()
            d.Responder(DialogResult.OK, Cadena)
            f.cmdSql.PerformClick()
            f.txtCarpeta.Text = carpeta.Ruta
            f.btnCargarInfo.PerformClick()
            f.tbcPrincipal.SelectedTab = solapa(f)
            For Each respuesta As DialogResult In respuestas.Concat({DialogResult.OK})
                d.Responder(respuesta)
            Next
            f.btnMigrarDatos.PerformClick()
            Return d.Textos.Skip(1).ToList()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        proceso.Kill()
        proceso.Dispose()
    End Sub
End Class
