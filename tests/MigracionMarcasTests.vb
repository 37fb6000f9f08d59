''' <summary>
''' La migracion de Marcas, y con ella los caminos de error que comparten todas las migraciones.
''' </summary>
Public Class MigracionMarcasTests

    <Fact>
    Public Sub InsertaLasMarcasYUnaSegundaVezLasActualiza()
        Dim carpeta As CarpetaVfp = Datos.Ejemplo()
        Using s As New ServidorSql()
            ' The deleted row with code 3 is not counted, and the leading digits of "001Marca Uno"
            ' are dropped.
            Assert.Equal({"2 Marcas fueron migradas con exito!!!!"}, s.Migrar(carpeta, Function(f) f.tbpMarcas))
            Assert.Equal({"1|Marca Uno", "2|Marca Dos"}, Marcas(s))

            ' Rewriting the table with the same codes makes the second run update rows 1 and 2
            ' instead of adding new ones.
            carpeta.Tabla("stock_valoragr", Datos.CamposMarcas, {1, "Marca Uno Nueva"}, {2, "123Marca Dos Nueva"})
            Assert.Equal({"2 Marcas fueron migradas con exito!!!!"}, s.Migrar(carpeta, Function(f) f.tbpMarcas))
            Assert.Equal({"1|Marca Uno Nueva", "2|Marca Dos Nueva"}, Marcas(s))
        End Using
    End Sub

    <Fact>
    Public Sub UnaFilaQueFallaQuedaEnElLogYNoDetieneLaMigracionYPideConfirmarLasAnteriores()
        Dim carpeta As CarpetaVfp = CarpetaConFilaMala()
        ' Removed first so the log check below only sees this run's entries.
        File.Delete("Migrador_Log.txt")
        Using s As New ServidorSql()
            ' The first No answers the "sigue?" prompt about row "X" and the second refuses the
            ' confirmation; the final notice gets the OK that Migrar adds.
            Dim textos = s.Migrar(carpeta, Function(f) f.tbpMarcas, DialogResult.No, DialogResult.No)
            Assert.EndsWith(" sigue?", textos(0))
            Assert.Contains("""X""", textos(0))
            Assert.Equal({"No se migraron 1 Marcas. Confirma la actualizacion ?", "No se grabaron los registros"}, textos.Skip(1))
            ' Refusing the confirmation leaves the table empty, including row "1", which comes
            ' before the failing row.
            Assert.Empty(Marcas(s))
            Assert.Contains("""X""", File.ReadAllText("Migrador_Log.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub ConFilasQueFallanPideConfirmarYSiNoSeConfirmaNoGrabaNada()
        Dim carpeta As CarpetaVfp = CarpetaConFilaMala()
        Using s As New ServidorSql()
            Dim textos = s.Migrar(carpeta, Function(f) f.tbpMarcas, DialogResult.Yes, DialogResult.No)
            Assert.Equal({"No se migraron 1 Marcas. Confirma la actualizacion ?", "No se grabaron los registros"}, textos.Skip(1))
            Assert.Empty(Marcas(s))

            ' With both answers Yes, rows "1" and "2" are saved, and the count of 2 leaves out the
            ' failing "X".
            textos = s.Migrar(carpeta, Function(f) f.tbpMarcas, DialogResult.Yes, DialogResult.Yes)
            Assert.Equal("2 Marcas fueron migradas con exito!!!!", textos.Last())
            Assert.Equal({"1|Uno", "2|Dos"}, Marcas(s))
        End Using
    End Sub

    Private Shared Function CarpetaConFilaMala() As CarpetaVfp
        Dim carpeta As CarpetaVfp = Datos.Ejemplo()
        ' CODDET is text here, so one row can hold the non-numeric code "X", which the migration
        ' fails on while "1" and "2" still go through.
        carpeta.Tabla("stock_valoragr", "CODDET C 5, VALOR C 40", {"1", "Uno"}, {"X", "Mala"}, {"2", "Dos"})
        Return carpeta
    End Function

    Private Shared Function Marcas(s As ServidorSql) As IEnumerable(Of String)
        Return s.Consultar("SELECT IdMarca, Descripcion FROM Marcas ORDER BY IdMarca").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString & "|" & r(1).ToString)
    End Function
End Class
