''' <summary>
''' Cada migracion por el formulario, sobre la carpeta de ejemplo, leyendo despues la base.
''' </summary>
Public Class MigracionesTests

    <Fact>
    Public Sub Rubros()
        Using s As New ServidorSql()
            ' Rubros come from stock_agrupa, whose codes become IdRubro.
            Assert.Equal({"2 Rubros fueron migrados con exito!!!!"}, s.Migrar(Datos.Ejemplo(), Function(f) f.tbpRubros))
            Assert.Equal({"1|Almacen", "2|Bebidas"}, Filas(s, "SELECT IdRubro, Descripcion FROM Rubros ORDER BY IdRubro"))
        End Using
    End Sub

    <Fact>
    Public Sub ProductosConSusSucursalesYPrecios()
        Using s As New ServidorSql()
            ' Products get their branch rows for each existing Sucursal, so one is inserted before
            ' migrating.
            s.Ejecutar("INSERT INTO Sucursales (IdSucursal, Descripcion) VALUES (1, 'Central')")
            ' Each text is trimmed before comparing, since the Productos notice is matched without
            ' surrounding whitespace.
            Assert.Equal({"2 Productos fueron migrados con exito!!!!"}, s.Migrar(Datos.Ejemplo(), Function(f) f.tbpProductos).Select(Function(t) t.Trim))
            ' IdMarca and IdRubro come from CODDET and CODAGR in stock_caracter for each CODSTO.
            Assert.Equal({"A1|Arroz|1|1", "B2|Bebida cola|2|2"}, Filas(s, "SELECT IdProducto, Descripcion, IdMarca, IdRubro FROM Productos ORDER BY IdProducto"))
            ' PrecioCosto is COSTO from stock, written for the single branch 1.
            Assert.Equal({"A1|1|10.5", "B2|1|20"}, Filas(s, "SELECT IdProducto, IdSucursal, PrecioCosto FROM ProductosSucursales ORDER BY IdProducto"))
            ' The list 2 row of A1 had a blank ULTIMO_CAMBIO and is expected with today's date;
            ' the Select keeps only its first 20 characters, "A1|1|2|16|" plus the 10-character
            ' date, because the time of day depends on the clock.
            Assert.Equal({"A1|1|1|15.25|2026-01-02 10:20:30", "A1|1|2|16|" & Date.Today.ToString("yyyy-MM-dd"), "B2|1|1|30|2026-03-04 00:00:00"},
                         Filas(s, "SELECT IdProducto, IdSucursal, IdListaPrecios, Precio, substr(FechaCambio, 1, 19) FROM ProductosSucursalesPrecios ORDER BY IdProducto, IdListaPrecios").
                         Select(Function(f) If(f.StartsWith("A1|1|2|"), f.Substring(0, 20), f)))
        End Using
    End Sub

    <Fact>
    Public Sub LocalidadesConSuProvinciaYSinCodigoPostalADefinir()
        Dim carpeta As CarpetaVfp = Datos.Ejemplo()
        ' Adds a fourth locality that also has CODPOS 0, so both 3 and 4 map to 9999.
        carpeta.Tabla("localida", "CODLOC N 5 0, CODPOS N 5 0, NUMPRO N 3 0, NOMLOC C 40", {1, 1900, 1, "La Plata"}, {2, 5000, 2, "Cordoba"}, {3, 0, 1, "Sin codigo"}, {4, 0, 2, "Otra"})
        File.Delete("Migrador_Log.txt")
        Using s As New ServidorSql()
            ' La segunda 9999 choca con la clave primaria: queda en el log y no se pregunta nada.
            Assert.Equal({"4 Localidades fueron migradas con exito!!!!"}, s.Migrar(carpeta, Function(f) f.tbpLocalidades))
            ' 1900 and 5000 come from CODPOS, and both rows without a postal code go to 9999,
            ' which is expected once, named "A definir" in SF.
            Assert.Equal({"1900|BS|La Plata", "5000|CB|Cordoba", "9999|SF|A definir"}, Filas(s, "SELECT IdLocalidad, IdProvincia, Nombre FROM Localidades ORDER BY IdLocalidad"))
            ' The server's Spanish error text for the duplicate key is written to the log.
            Assert.Contains("Infracción de la restricción PRIMARY KEY", File.ReadAllText("Migrador_Log.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub Vendedores()
        Using s As New ServidorSql()
            ' Vendor codes land in NroDocEmpleado with TipoDocEmpleado "COD"; the expected notice
            ' reads "migradas".
            Assert.Equal({"2 Vendedores fueron migradas con exito!!!!"}, s.Migrar(Datos.Ejemplo(), Function(f) f.tbpVendedores))
            Assert.Equal({"COD|5|Juan Vendedor", "COD|6|Ana Vendedora"}, Filas(s, "SELECT TipoDocEmpleado, NroDocEmpleado, Nombre FROM Empleados ORDER BY NroDocEmpleado"))
        End Using
    End Sub

    <Fact>
    Public Sub ClientesConSusTablasAuxiliares()
        Using s As New ServidorSql()
            ' Migrating clients alone creates the lookup rows checked below.
            Assert.Equal({"2 Clientes fueron migrados con exito!!!!"}, s.Migrar(Datos.Ejemplo(), Function(f) f.tbpClientes))
            Assert.Equal({"1|General"}, Filas(s, "SELECT IdCategoria, Descripcion FROM Categorias"))
            Assert.Equal({"COD|1|Empresa"}, Filas(s, "SELECT TipoDocEmpleado, NroDocEmpleado, Nombre FROM Empleados"))
            Assert.Equal({"1|Almacen", "2|Kiosco"}, Filas(s, "SELECT IdTipoCliente, Descripcion FROM TiposClientes ORDER BY IdTipoCliente"))
            Assert.Equal({"Norte|Norte", "Sur|Sur"}, Filas(s, "SELECT IdZonaGeografica, Descripcion FROM ZonasGeograficas ORDER BY IdZonaGeografica"))
            ' Only 1900 and 9999 are expected, both "A Definir" in SF, on a base where only
            ' clients were migrated.
            Assert.Equal({"1900|SF|A Definir", "9999|SF|A Definir"}, Filas(s, "SELECT IdLocalidad, IdProvincia, Nombre FROM Localidades ORDER BY IdLocalidad"))
            ' Client 101 has CODLOC 1, which localida maps to CODPOS 1900, while client 102 has
            ' CODLOC 9, absent from localida, which gives 9999; the CUIT keeps only its digits,
            ' and zone "X" is kept even though zonas lacks it.
            Assert.Equal({"101|Cliente Uno|Comercio Uno|1900|2|20123456788|5|1|Norte|1000|1", "102|Cliente Dos|Comercio Dos|9999|1|30765432100|1|0|X|0|3"},
                         Filas(s, "SELECT IdCliente, Nombre, NombreComercial, IdLocalidad, IdTipoDoc, Cuit, NroDocEmpleado, IdCategoria, IdZonaGeografica, LimiteCredito, CodBruto FROM Clientes ORDER BY IdCliente"))
        End Using
    End Sub

    <Fact>
    Public Sub ProveedoresConSuCategoriaYRubro()
        Using s As New ServidorSql()
            ' As in the clients test, CODLOC 1 gives 1900 and the missing CODLOC 7 gives 9999.
            Assert.Equal({"2 Proveedores fueron migrados con exito!!!!"}, s.Migrar(Datos.Ejemplo(), Function(f) f.tbpProveedores))
            Assert.Equal({"1|General"}, Filas(s, "SELECT IdCategoria, Descripcion FROM CategoriasProveedores"))
            Assert.Equal({"1|Mercadería"}, Filas(s, "SELECT IdRubro, Descripcion FROM RubrosCompras"))
            Assert.Equal({"10|Proveedor Uno|1900|20111111111|2|Proveedor Uno SA", "11|Proveedor Dos|9999|20222222222|1|Proveedor Dos SRL"},
                         Filas(s, "SELECT IdProveedor, Nombre, IdLocalidad, Cuit, Iva, RazonSocial FROM Proveedores ORDER BY IdProveedor"))
        End Using
    End Sub

    <Fact>
    Public Sub ProductosProveedoresFijaElProveedorDelProducto()
        Dim carpeta As CarpetaVfp = Datos.Ejemplo()
        Using s As New ServidorSql()
            ' Products must exist before suppliers are assigned to them.
            s.Migrar(carpeta, Function(f) f.tbpProductos)
            Assert.Equal({"2 Productos fueron migrados con exito!!!!"}, s.Migrar(carpeta, Function(f) f.tbpProductosProveedores))
            ' IdProveedor comes from ULP_ARTI in AR001: 10 for A1 and 11 for B2.
            Assert.Equal({"A1|10", "B2|11"}, Filas(s, "SELECT IdProducto, IdProveedor FROM Productos ORDER BY IdProducto"))
            ' CodigoProveedor is CAP_ARTI, PrecioCompra is PCOA_ARTI and the date is FUAC_ARTI,
            ' cut to its date part.
            Assert.Equal({"10|A1|PA1|9.5|2026-03-04", "11|B2|PB2|18|2026-03-05"},
                         Filas(s, "SELECT IdProveedor, IdProducto, CodigoProveedor, PrecioCompra, substr(FechaUltimaCompra, 1, 10) FROM ProductosProveedores ORDER BY IdProveedor"))
        End Using
    End Sub

    <Fact>
    Public Sub ListaDePrecios()
        Using s As New ServidorSql()
            Assert.Equal({"2 Listas de Precios fueron migrados con exito!!!!"}, s.Migrar(Datos.Ejemplo(), Function(f) f.tbpListaPrecios))
            ' In this data, Orden matches the list code.
            Assert.Equal({"1|Lista General|2026-01-01|1", "2|Mayorista|2026-02-01|2"},
                         Filas(s, "SELECT IdListaPrecios, Descripcion, substr(FechaGeneracion, 1, 10), Orden FROM ListasDePrecios ORDER BY IdListaPrecios"))
        End Using
    End Sub

    <Fact>
    Public Sub Transportes()
        Using s As New ServidorSql()
            Assert.Equal({"2 Transportes fueron migrados con exito!!!!"}, s.Migrar(Datos.Ejemplo(), Function(f) f.tbpTransportes))
            ' Transports add only the locality 1900 on their own.
            Assert.Equal({"1900|SF|A Definir"}, Filas(s, "SELECT IdLocalidad, IdProvincia, Nombre FROM Localidades"))
            ' IdTransportista is expected from 2 upward, and CP_TRA 0 shows up as IdLocalidad
            ' 2000, even though Localidades holds only 1900.
            Assert.Equal({"2|Trans Uno|1900|111", "3|Trans Dos|2000|222"}, Filas(s, "SELECT IdTransportista, Nombre, IdLocalidad, Telefono FROM Transportistas ORDER BY IdTransportista"))
        End Using
    End Sub

    <Fact>
    Public Sub UnaSegundaMigracionDeProductosYClientesActualizaSusFilas()
        Dim carpeta As CarpetaVfp = Datos.Ejemplo()
        Using s As New ServidorSql()
            ' With two branches, each product is expected once per branch.
            s.Ejecutar("INSERT INTO Sucursales (IdSucursal, Descripcion) VALUES (1, 'Central')")
            s.Ejecutar("INSERT INTO Sucursales (IdSucursal, Descripcion) VALUES (2, 'Norte')")
            s.Migrar(carpeta, Function(f) f.tbpProductos)
            s.Migrar(carpeta, Function(f) f.tbpClientes)
            ' stock, listap_venta and clientes are rewritten after the first run; listap_venta
            ' gains list 3 for A1, and clientes keeps only client 101.
            carpeta.Tabla("stock", "CODSTO C 15, DESCRI C 60, COSTO N 12 2, PUCALCULADO N 12 2", {"A1", "Arroz largo", 11, 17}, {"B2", "Bebida cola", 20, 30})
            carpeta.Tabla("listap_venta", "CODLISTA N 3 0, CODSTO C 15, PU N 12 2, CODMON N 2 0, ULTIMO_CAMBIO T", {1, "A1", 17, 1, #2/2/2026#}, {3, "A1", 18, 1, #2/2/2026#}, {1, "B2", 30, 1, #3/4/2026#})
            carpeta.Tabla("clientes", Datos.CamposClientes,
                          {101, "Cliente Uno Nuevo", "Comercio Nuevo", "Calle 9", 2, "4444", "uno@correo.com", "1511", "20-12345678-8", 112, "6", 500, 0, 1, "S"})

            Assert.Equal({"2 Productos fueron migrados con exito!!!!"}, s.Migrar(carpeta, Function(f) f.tbpProductos).Select(Function(t) t.Trim))
            ' The count of 1 matches the single row now in clientes.
            Assert.Equal({"1 Clientes fueron migrados con exito!!!!"}, s.Migrar(carpeta, Function(f) f.tbpClientes))
            ' La lista 3, nueva para A1, no cambia lo que se decide para A1 en la sucursal 2.
            Assert.Equal({"A1|1|Arroz largo|11|17", "A1|2|Arroz largo|11|17", "B2|1|Bebida cola|20|30", "B2|2|Bebida cola|20|30"},
                         Filas(s, "SELECT p.IdProducto, s.IdSucursal, p.Descripcion, s.PrecioCosto, r.Precio FROM Productos p JOIN ProductosSucursales s ON s.IdProducto = p.IdProducto JOIN ProductosSucursalesPrecios r ON r.IdProducto = p.IdProducto AND r.IdSucursal = s.IdSucursal AND r.IdListaPrecios = 1 ORDER BY p.IdProducto, s.IdSucursal"))
            ' List 3 is new for A1 and is written with price 18 for both branches.
            Assert.Equal({"1|18", "2|18"}, Filas(s, "SELECT IdSucursal, Precio FROM ProductosSucursalesPrecios WHERE IdListaPrecios = 3 ORDER BY IdSucursal"))
            ' CODLOC 2 now maps to 5000 through localida, and zone "S" is stored as its zonas
            ' description "Sur", just as "N" became "Norte".
            Assert.Equal({"101|Cliente Uno Nuevo|Comercio Nuevo|5000|3|6|Sur|500"},
                         Filas(s, "SELECT IdCliente, Nombre, NombreComercial, IdLocalidad, IdTipoDoc, NroDocEmpleado, IdZonaGeografica, LimiteCredito FROM Clientes WHERE IdCliente = 101"))
        End Using
    End Sub

    ''' <summary>
    ''' La primera fila de la tabla falla: No a "sigue?" detiene la migracion, la fila cuenta entre las no
    ''' migradas y se pide confirmar lo anterior (Productos, sin transaccion, lo informa).
    ''' </summary>
    <Theory>
    <InlineData("tbpRubros", "stock_agrupa", "CODAGR C 5, NOMBRE C 40", "X|Malo")>
    <InlineData("tbpProductos", "stock", "CODSTO C 15, DESCRI C 60, COSTO N 12 2, PUCALCULADO N 12 2", "A'1|Arroz|10|15")>
    <InlineData("tbpLocalidades", "localida", "CODLOC N 5 0, CODPOS C 5, NUMPRO N 3 0, NOMLOC C 40", "1|X|1|Mala")>
    <InlineData("tbpVendedores", "vended", "CODVEN C 4, NOMBRE C 40", "X|Malo")>
    <InlineData("tbpClientes", "clientes", Datos.CamposClientes, "101|Uno|Uno|Calle 1|1|4444|uno@correo.com|1511|20-12345678-8|111|5|1000|0|1|N'")>
    <InlineData("tbpProveedores", "proveedo", "CODPRO C 6, NOMBRE C 60", "X|Malo")>
    <InlineData("tbpProductosProveedores", "AR001", "COD_ARTI C 15, DES0_ARTI C 40, FUAC_ARTI D, PCOA_ARTI N 12 2, ULP_ARTI C 6, CAP_ARTI C 20", "A1|Arroz|2026-03-04|9.5|X|PA1")>
    <InlineData("tbpListaPrecios", "lista_nombre", "CODLISTA C 3, DESCRI C 50", "X|Mala")>
    <InlineData("tbpTransportes", "AR006", "NOM_TRA C 40, CP_TRA C 5", "Mala|X")>
    Public Sub NoAUnaFilaQueFallaDetieneLaMigracionYLaCuenta(solapa As String, tabla As String, campos As String, filaMala As String)
        ' Starts from the full sample so that the other tables still load.
        Dim carpeta As CarpetaVfp = Datos.Ejemplo()
        ' The split row replaces the whole table, so every value is a string; the fields are
        ' declared to match, which puts text where the migration expects numbers or adds an
        ' apostrophe to a text value.
        carpeta.Tabla(tabla, campos, New Object()() {filaMala.Split("|"c)})
        Using s As New ServidorSql()
            ' The tab is found by its name; the first No answers the failing row's prompt, and the
            ' second refuses the confirmation.
            Dim textos = s.Migrar(carpeta, Function(f) CType(f.tbcPrincipal.TabPages(solapa), TabPage), DialogResult.No, DialogResult.No)
            ' textos(0) is the failing row's prompt, so the confirmation is the second text.
            Assert.StartsWith("No se migraron 1 ", textos(1))
        End Using
    End Sub

    Private Shared Function Filas(s As ServidorSql, consulta As String) As IEnumerable(Of String)
        ' Each value is trimmed, so fixed-width text columns compare without padding, and the
        ' values are joined with "|".
        Return s.Consultar(consulta).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) v.ToString.Trim)))
    End Function
End Class
