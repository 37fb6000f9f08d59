Public Class MigracionMarcasTests

    <Fact>
    Public Sub MigraLasMarcas()
        Dim carpeta As CarpetaVfp = Datos.Ejemplo()
        Using s As New ServidorSql(), f As New Migrador(), d As New Dialogos()
            f.Show()
            s.Conectar(f, d)
            f.txtCarpeta.Text = carpeta.Ruta
            f.btnCargarInfo.PerformClick()
            f.tbcPrincipal.SelectedTab = f.tbpMarcas
            d.Responder(DialogResult.OK)
            f.btnMigrarDatos.PerformClick()
            Console.WriteLine(String.Join("|", d.Textos))
            For Each r As DataRow In s.Consultar("SELECT * FROM Marcas ORDER BY IdMarca").Rows
                Console.WriteLine(String.Join(";", r.ItemArray))
            Next
        End Using
    End Sub
End Class
