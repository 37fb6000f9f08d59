''' <summary>
''' Drives the Migrador form and the DBF reader against the sample folder that Datos.Ejemplo builds,
''' checking what a user or caller would see. Loading fills each tab's grid and writes its row
''' count, as "N Registros", into the third item of that tab's status strip. Cancelling the folder
''' dialog before loading must leave the DataSet with no tables. GetInfo reads any table by its file
''' name and returns typed values, with blank fields as DBNull.
''' </summary>
Public Class CargaTests

    <Fact>
    Public Sub CargarInformacionLlenaCadaSolapaYSuCantidadDeRegistros()
        Dim carpeta As CarpetaVfp = Datos.Ejemplo()
        Using f As New Migrador()
            f.Show()
            f.txtCarpeta.Text = carpeta.Ruta
            f.btnCargarInfo.PerformClick()

            ' Each tuple pairs a grid with its status strip and the row count in the sample
            ' folder, where Localidades is the only table with three rows.
            Dim solapas = {Tuple.Create(f.dgvMarcas, f.stsEstadoMarcas, 2), Tuple.Create(f.dgvRubros, f.stsEstadoRubros, 2),
                           Tuple.Create(f.dgvProductos, f.stsEstadoProductos, 2), Tuple.Create(f.dgvLocalidades, f.stsEstadoLocalidades, 3),
                           Tuple.Create(f.dgvClientes, f.stsEstadoClientes, 2), Tuple.Create(f.dgvProveedores, f.stsEstadoProveedores, 2),
                           Tuple.Create(f.dgvProductosProveedores, f.stsEstadoProductosProveedores, 2), Tuple.Create(f.dgvListaPrecios, f.stsEstadoListaPrecios, 2)}
            For Each solapa In solapas
                Assert.Equal(solapa.Item3, CType(solapa.Item1.DataSource, DataTable).Rows.Count)
                Assert.Equal(solapa.Item3 & " Registros", solapa.Item2.Items(2).Text)
            Next
            Assert.Equal(2, CType(f.dgvVendedores.DataSource, DataTable).Rows.Count)
            Assert.Equal(2, CType(f.dgvTransportes.DataSource, DataTable).Rows.Count)
            Assert.Equal({"Marca Dos", "Cliente Uno"}, {f.dgvMarcas.Rows(1).Cells("VALOR").Value.ToString.Trim, f.dgvClientes.Rows(0).Cells("NOMBRE").Value.ToString.Trim})
            Assert.Equal("Comercio Uno", f.DSMigrador.Tables("Clientes").Rows(0)("NOMBRECOMERCIAL").ToString.Trim)
            ' ULTIMO_CAMBIO is compared with a string, so the load must store it as formatted text
            ' rather than as a DateTime.
            Assert.Equal("02/01/2026 10:20:30", f.DSMigrador.Tables("ProductosPrecios").Rows(0)("ULTIMO_CAMBIO"))
            Assert.Equal(DBNull.Value, f.DSMigrador.Tables("ProductosPrecios").Rows(1)("ULTIMO_CAMBIO"))
            Assert.Equal(15.25, f.DSMigrador.Tables("Productos").Rows(0)("PUCALCULADO"))
        End Using
    End Sub

    <Fact>
    Public Sub SinCarpetaNoCargaNada()
        Using f As New Migrador(), d As New Dialogos(DialogResult.Cancel)
            f.Show()
            f.btnBuscarCarpeta.PerformClick()
            f.btnCargarInfo.PerformClick()
            Assert.Equal(0, f.DSMigrador.Tables.Count)
            Assert.Null(f.dgvMarcas.DataSource)
        End Using
    End Sub

    <Fact>
    Public Sub GetInfoLeeCualquierTablaPorSuArchivo()
        Dim tabla As DataTable = New DBF(Datos.Ejemplo().Ruta).GetInfo("vended.DBF")
        Assert.Equal("", tabla.TableName)
        ' Strings are trimmed before comparing because fixed-width character fields come back
        ' padded; the other values must match both in value and in type, such as Decimal, Integer,
        ' Double and Date.
        Assert.Equal({5D, "Juan Vendedor", True, 2.5D, 77, 1234.5678D, 0.25, #5/6/2020#}, tabla.Rows(0).ItemArray.Select(Function(v) If(TypeOf v Is String, CStr(v).Trim, v)))
        Assert.Equal({False, DBNull.Value, DBNull.Value}, {tabla.Rows(1)("ACTIVO"), tabla.Rows(1)("COMISION"), tabla.Rows(1)("ALTA")})
    End Sub
End Class
