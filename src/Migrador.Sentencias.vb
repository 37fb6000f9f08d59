''' <summary>
''' Sentencias de la base destino que usan los migradores. Cada _I devuelve el INSERT y cada _U el
''' UPDATE de la tabla de su nombre, con los valores cargados como parametros de myCommand por
''' LoadParameter; Execute corre despues ese mismo comando. El _I y el _U de una tabla comparten su
''' lista de columnas, que tienen el nombre de los parametros.
''' </summary>
Partial Public Class Migrador

    ''' <summary>El cero que MigrarMarcas pasa como Estado de la marca.</summary>
    Private Const cero As Integer = 0

    ''' <summary>
    ''' Column names double as parameter names, since CargarParametros loads each value as "@" plus
    ''' the name at the same index. The order here must therefore match the order in which the
    ''' builders pass their values. Marcas_I and Marcas_U both use the whole list, with IdMarca
    ''' first because Actualizar takes the leading columns as the WHERE key.
    ''' </summary>
    Private Shared ReadOnly ColumnasMarcas As String() = {"IdMarca", "Descripcion", "Estado"}
    ''' <summary>
    ''' Rubros_U passes only two values, so its UPDATE uses just the first two entries. IdRubro and
    ''' Descripcion must stay at the front for that statement to keep its meaning.
    ''' </summary>
    Private Shared ReadOnly ColumnasRubros As String() = {"IdRubro", "Descripcion", "IdRubroAnterior", "IdRubroPadre", "Recargo"}
    ''' <summary>
    ''' Productos_I forwards its arguments in exactly this order. Adding, removing or moving a name
    ''' here without the same change in that Insertar call would bind values under the wrong
    ''' parameter names, or run past the end of the list.
    ''' </summary>
    Private Shared ReadOnly ColumnasProductos As String() = {"IdProducto", "Descripcion", "PrecioCosto", "CodigoBarras", "IdMarca", "IdSubRubro", "IdRubro", "IdProveedor", "IdUnidadMedida", "TipoImpuesto", "AlicuotaIva", "PrecioVenta",
        "Activo", "Vendible", "Pesable", "Compuesto", "Observaciones", "Fraccionable", "Importado", "CodigoProveedor", "Oferta", "Destacado", "ControlaStock", "Comprable", "UnidadesPorBulto", "Serializado", "ControlaVencimiento", "UsaBalanza",
        "Presentacion", "Ubicacion", "Imagen", "CodigoAlternativo", "StockMinimo", "Visible", "StockInicialSet", "Descuento", "DiasGarantia", "Usuario", "Origen", "Habilitado", "Exento", "Retornable", "Combo", "Nota"}
    ''' <summary>
    ''' This is a separate, shorter list for Productos_U, so an update touches only marca, rubro and
    ''' descripcion. IdProducto leads because, with one key, it alone forms the WHERE.
    ''' </summary>
    Private Shared ReadOnly ColumnasProductosU As String() = {"IdProducto", "IdMarca", "IdRubro", "Descripcion"}
    ''' <summary>
    ''' Both the insert and the update for this table use this list. The update takes two keys, so
    ''' IdProducto and IdSucursal must remain the first two entries; the other seven go to the SET.
    ''' </summary>
    Private Shared ReadOnly ColumnasProductosSucursales As String() = {"IdProducto", "IdSucursal", "Stock", "PrecioCosto", "StockMinimo", "StockMaximo", "PuntoPedido", "Descuento", "Usuario"}
    ''' <summary>
    ''' The update takes three keys (IdProducto, IdSucursal, IdListaPrecios), which leaves Precio,
    ''' FechaCambio and Usuario as the only assigned columns.
    ''' </summary>
    Private Shared ReadOnly ColumnasProductosSucursalesPrecios As String() = {"IdProducto", "IdSucursal", "IdListaPrecios", "Precio", "FechaCambio", "Usuario"}
    ''' <summary>
    ''' This is the insert order, with IdProveedor before IdProducto. PrecioCompra and
    ''' FechaUltimaCompra appear only in this list.
    ''' </summary>
    Private Shared ReadOnly ColumnasProductosProveedores As String() = {"IdProveedor", "IdProducto", "CodigoProveedor", "PrecioCompra", "FechaUltimaCompra", "Descuento1", "Descuento2", "Descuento3", "Descuento4", "Descuento5", "Recargo", "Flete"}
    ''' <summary>
    ''' The update list puts both keys first, in the order IdProducto then IdProveedor, unlike the
    ''' insert list. It omits PrecioCompra and FechaUltimaCompra, so ProductosProveedores_U never
    ''' changes those columns.
    ''' </summary>
    Private Shared ReadOnly ColumnasProductosProveedoresU As String() = {"IdProducto", "IdProveedor", "CodigoProveedor", "Descuento1", "Descuento2", "Descuento3", "Descuento4", "Descuento5", "Recargo", "Flete"}
    ''' <summary>
    ''' All nine insert values, Usuario included.
    ''' </summary>
    Private Shared ReadOnly ColumnasListasDePrecios As String() = {"IdListaPrecios", "Descripcion", "FechaGeneracion", "Usuario", "Recargo", "Orden", "Activa", "Abreviatura", "IdMoneda"}
    ''' <summary>
    ''' This matches the insert list minus Usuario, so an update of a price list leaves its stored
    ''' Usuario unchanged while rewriting every other non-key column.
    ''' </summary>
    Private Shared ReadOnly ColumnasListasDePreciosU As String() = {"IdListaPrecios", "Descripcion", "FechaGeneracion", "Recargo", "Orden", "Activa", "Abreviatura", "IdMoneda"}
    ''' <summary>
    ''' Both builders use the whole list: IdLocalidad is the key, and IdProvincia and Nombre are
    ''' assigned.
    ''' </summary>
    Private Shared ReadOnly ColumnasLocalidades As String() = {"IdLocalidad", "IdProvincia", "Nombre"}
    ''' <summary>
    ''' Only Empleados_I uses this list, so there is no key column to keep first. The document pair
    ''' TipoDocEmpleado and NroDocEmpleado simply leads.
    ''' </summary>
    Private Shared ReadOnly ColumnasEmpleados As String() = {"TipoDocEmpleado", "NroDocEmpleado", "Nombre", "Direccion", "Telefono", "Activo", "Supervisor", "Email"}
    ''' <summary>
    ''' Only Categorias_I uses this list.
    ''' </summary>
    Private Shared ReadOnly ColumnasCategorias As String() = {"IdCategoria", "Descripcion", "Descuento", "IdListaPrecios", "Observaciones"}
    Private Shared ReadOnly ColumnasTiposClientes As String() = {"IdTipoCliente", "Descripcion"}
    ''' <summary>
    ''' ZonaGeografica_I and ZonaGeografica_U share this list. The key IdZonaGeografica is passed as
    ''' a String, so its parameter takes the type inferred for a string.
    ''' </summary>
    Private Shared ReadOnly ColumnasZonasGeograficas As String() = {"IdZonaGeografica", "Descripcion"}
    ''' <summary>
    ''' Clientes_I and Clientes_U both bind this full list. The update keys only on IdCliente, so
    ''' every other column, CodigoCliente included, is overwritten on each update.
    ''' </summary>
    Private Shared ReadOnly ColumnasClientes As String() = {"IdCliente", "CodigoCliente", "Nombre", "NombreComercial", "Direccion", "IdLocalidad", "Telefono", "FechaAlta", "Saldo", "Email", "Celular",
        "Fax", "Contacto", "Observaciones", "DireccionEntrega", "IdLocalidadEntrega", "FechaUltimaCompra", "FechaUltimoPago", "SaldoInicial", "DiasCredito", "IdSucursal", "IdTipoDoc", "Cuit",
        "TipoDocEmpleado", "NroDocEmpleado", "IngresosBrutos", "IdCategoria", "IdZonaGeografica", "LimiteCredito", "IdTipoCliente", "Descuento", "Recargo", "Activo", "Web", "ControlId", "DiaVisita",
        "HorarioEntrega", "ExentoIva", "AgentePercepcion", "Bloqueado", "IdTransportista", "IdCondicionVenta", "PorcentajePercepcion", "PorcentajeRetencion", "IdListaPrecios", "PlazoEntrega",
        "Latitud", "Longitud", "Referencia", "IdRepartidor", "CodBruto"}
    ''' <summary>
    ''' Only CategoriasProveedores_I uses this list.
    ''' </summary>
    Private Shared ReadOnly ColumnasCategoriasProveedores As String() = {"IdCategoria", "Descripcion"}
    ''' <summary>
    ''' Only RubrosCompras_I uses this list.
    ''' </summary>
    Private Shared ReadOnly ColumnasRubrosCompras As String() = {"IdRubro", "Descripcion"}
    ''' <summary>
    ''' Proveedores_I and Proveedores_U share this list. With one key, the update matches on
    ''' IdProveedor and rewrites all the remaining columns.
    ''' </summary>
    Private Shared ReadOnly ColumnasProveedores As String() = {"IdProveedor", "CodigoProveedor", "NombreFantasia", "IdTipoProveedor", "Nombre", "Domicilio", "IdLocalidad", "Cuit", "Telefono", "Celular", "Iva", "Fax", "Email",
        "Web", "IdCategoria", "IdRubro", "IdCondicionPago", "Activo", "Bloqueado", "Saldo", "Observaciones", "DiasPago", "IdSucursal", "AgenteRetencion", "RazonSocial"}
    ''' <summary>
    ''' Transportistas_I and Transportistas_U share this list. The update matches on IdTransportista
    ''' and assigns the other seven columns.
    ''' </summary>
    Private Shared ReadOnly ColumnasTransportistas As String() = {"IdTransportista", "Nombre", "Domicilio", "IdLocalidad", "Cuit", "Telefono", "IdCategoriaIva", "Email"}

    Private Function Marcas_I(ByVal IdMarca As Integer, ByVal Descripcion As String, ByVal Estado As Integer) As String
        Return Insertar("Marcas", ColumnasMarcas, IdMarca, Descripcion, Estado)
    End Function

    Private Function Marcas_U(ByVal IdMarca As Integer, ByVal Descripcion As String, ByVal Estado As Integer) As String
        Return Actualizar("Marcas", 1, ColumnasMarcas, IdMarca, Descripcion, Estado)
    End Function

    ''' <summary>
    ''' IdRubroAnterior arrives as a String while IdRubroPadre is an Integer. Each parameter's type
    ''' comes from its value, so they bind with different inferred types.
    ''' </summary>
    Private Function Rubros_I(ByVal IdRubro As Integer, ByVal Descripcion As String, ByVal IdRubroAnterior As String, ByVal IdRubroPadre As Integer, ByVal Recargo As Decimal) As String
        Return Insertar("Rubros", ColumnasRubros, IdRubro, Descripcion, IdRubroAnterior, IdRubroPadre, Recargo)
    End Function

    Private Function Rubros_U(ByVal IdRubro As Integer, ByVal Descripcion As String) As String
        Return Actualizar("Rubros", 1, ColumnasRubros, IdRubro, Descripcion)
    End Function

    ''' <summary>
    ''' Every argument is forwarded positionally into ColumnasProductos. Changing this signature
    ''' needs the same change in that list and in the Insertar call below.
    ''' </summary>
    Private Function Productos_I(ByVal IdProducto As String, ByVal Descripcion As String, ByVal PrecioCosto As Decimal, ByVal CodigoBarras As String, ByVal IdMarca As Integer, ByVal IdSubRubro As Integer,
                                 ByVal IdRubro As Integer, ByVal IdProveedor As Integer, ByVal IdUnidadMedida As Integer, ByVal TipoImpuesto As String, ByVal AlicuotaIva As Integer, ByVal PrecioVenta As Decimal,
                                 ByVal Activo As Boolean, ByVal Vendible As Boolean, ByVal Pesable As Boolean, ByVal Compuesto As Boolean, ByVal Observaciones As String, ByVal Fraccionable As Boolean,
                                 ByVal Importado As Boolean, ByVal CodigoProveedor As String, ByVal Oferta As Boolean, ByVal Destacado As Boolean, ByVal ControlaStock As Boolean, ByVal Comprable As Boolean,
                                 ByVal UnidadesPorBulto As Integer, ByVal Serializado As Boolean, ByVal ControlaVencimiento As Boolean, ByVal UsaBalanza As Boolean, ByVal Presentacion As String,
                                 ByVal Ubicacion As String, ByVal Imagen As String, ByVal CodigoAlternativo As String, ByVal StockMinimo As Integer, ByVal Visible As Boolean, ByVal StockInicialSet As Integer,
                                 ByVal Descuento As Decimal, ByVal DiasGarantia As Integer, ByVal Usuario As String, ByVal Origen As String, ByVal Habilitado As Boolean, ByVal Exento As Boolean,
                                 ByVal Retornable As Boolean, ByVal Combo As Boolean, ByVal Nota As String) As String
        Return Insertar("Productos", ColumnasProductos, IdProducto, Descripcion, PrecioCosto, CodigoBarras, IdMarca, IdSubRubro, IdRubro, IdProveedor, IdUnidadMedida, TipoImpuesto, AlicuotaIva, PrecioVenta,
                        Activo, Vendible, Pesable, Compuesto, Observaciones, Fraccionable, Importado, CodigoProveedor, Oferta, Destacado, ControlaStock, Comprable, UnidadesPorBulto, Serializado,
                        ControlaVencimiento, UsaBalanza, Presentacion, Ubicacion, Imagen, CodigoAlternativo, StockMinimo, Visible, StockInicialSet, Descuento, DiasGarantia, Usuario, Origen,
                        Habilitado, Exento, Retornable, Combo, Nota)
    End Function

    Private Function Productos_U(ByVal IdProducto As String, ByVal IdMarca As Integer, ByVal IdRubro As Integer, ByVal Descripcion As String) As String
        Return Actualizar("Productos", 1, ColumnasProductosU, IdProducto, IdMarca, IdRubro, Descripcion)
    End Function

    Private Function Productos_UIdProveedor(ByVal IdProducto As String, ByVal IdProveedor As Long) As String
        Return Actualizar("Productos", 1, {"IdProducto", "IdProveedor"}, IdProducto, IdProveedor)
    End Function

    Private Function ProductosSucursales_I(ByVal IdProducto As String, ByVal IdSucursal As Integer, ByVal Stock As Integer, ByVal PrecioCosto As Decimal, ByVal StockMinimo As Integer,
                                           ByVal StockMaximo As Integer, ByVal PuntoPedido As Integer, ByVal Descuento As Integer, ByVal Usuario As String) As String
        ' The values follow the column list exactly, so a row is created for the pair IdProducto
        ' and IdSucursal.
        Return Insertar("ProductosSucursales", ColumnasProductosSucursales, IdProducto, IdSucursal, Stock, PrecioCosto, StockMinimo, StockMaximo, PuntoPedido, Descuento, Usuario)
    End Function

    Private Function ProductosSucursales_U(ByVal IdProducto As String, ByVal IdSucursal As Integer, ByVal Stock As Integer, ByVal PrecioCosto As Decimal, ByVal StockMinimo As Integer,
                                           ByVal StockMaximo As Integer, ByVal PuntoPedido As Integer, ByVal Descuento As Integer, ByVal Usuario As String) As String
        ' With two keys the WHERE is "IdProducto = @IdProducto AND IdSucursal = @IdSucursal".
        ' Stock, PrecioCosto, StockMinimo, StockMaximo, PuntoPedido, Descuento and Usuario are
        ' assigned.
        Return Actualizar("ProductosSucursales", 2, ColumnasProductosSucursales, IdProducto, IdSucursal, Stock, PrecioCosto, StockMinimo, StockMaximo, PuntoPedido, Descuento, Usuario)
    End Function

    Private Function ProductosSucursalesPrecios_I(ByVal IdProducto As String, ByVal IdSucursal As Integer, ByVal IdListaPrecios As Integer, ByVal Precio As Decimal, ByVal FechaCambio As Date, ByVal Usuario As String) As String
        ' FechaCambio is passed as a Date, so its parameter gets the date type the provider
        ' infers.
        Return Insertar("ProductosSucursalesPrecios", ColumnasProductosSucursalesPrecios, IdProducto, IdSucursal, IdListaPrecios, Precio, FechaCambio, Usuario)
    End Function

    Private Function ProductosSucursalesPrecios_U(ByVal IdProducto As String, ByVal IdSucursal As Integer, ByVal IdListaPrecios As Integer, ByVal Precio As Decimal, ByVal FechaCambio As Date, ByVal Usuario As String) As String
        ' With three keys, one price row per product, branch and list is matched, and only Precio,
        ' FechaCambio and Usuario change.
        Return Actualizar("ProductosSucursalesPrecios", 3, ColumnasProductosSucursalesPrecios, IdProducto, IdSucursal, IdListaPrecios, Precio, FechaCambio, Usuario)
    End Function

    Private Function ProductosProveedores_I(ByVal IdProveedor As Long, ByVal IdProducto As String, ByVal CodigoProveedor As String, ByVal PrecioCompra As Decimal, ByVal FechaUltimaCompra As Date,
                                            ByVal Descuento1 As Integer, ByVal Descuento2 As Integer, ByVal Descuento3 As Integer, ByVal Descuento4 As Integer, ByVal Descuento5 As Integer,
                                            ByVal Recargo As Integer, ByVal Flete As Integer) As String
        ' The argument order starts with IdProveedor and then IdProducto, matching
        ' ColumnasProductosProveedores.
        Return Insertar("ProductosProveedores", ColumnasProductosProveedores, IdProveedor, IdProducto, CodigoProveedor, PrecioCompra, FechaUltimaCompra,
                        Descuento1, Descuento2, Descuento3, Descuento4, Descuento5, Recargo, Flete)
    End Function

    Private Function ProductosProveedores_U(ByVal IdProducto As String, ByVal IdProveedor As Long, ByVal CodigoProveedor As String,
                                            ByVal Descuento1 As Integer, ByVal Descuento2 As Integer, ByVal Descuento3 As Integer, ByVal Descuento4 As Integer, ByVal Descuento5 As Integer,
                                            ByVal Recargo As Integer, ByVal Flete As Integer) As String
        ' The argument order differs from the insert: IdProducto comes first here to line up with
        ' ColumnasProductosProveedoresU. The two keys build "WHERE IdProducto = @IdProducto AND
        ' IdProveedor = @IdProveedor".
        Return Actualizar("ProductosProveedores", 2, ColumnasProductosProveedoresU, IdProducto, IdProveedor, CodigoProveedor,
                          Descuento1, Descuento2, Descuento3, Descuento4, Descuento5, Recargo, Flete)
    End Function

    Private Function ListasDePrecios_I(ByVal IdListaPrecios As Integer, ByVal Descripcion As String, ByVal FechaGeneracion As Date, ByVal Usuario As String, ByVal Recargo As Integer,
                                       ByVal Orden As Integer, ByVal Activa As Boolean, ByVal Abreviatura As String, ByVal IdMoneda As Integer) As String
        ' Usuario is bound here but has no counterpart in ListasDePrecios_U.
        Return Insertar("ListasDePrecios", ColumnasListasDePrecios, IdListaPrecios, Descripcion, FechaGeneracion, Usuario, Recargo, Orden, Activa, Abreviatura, IdMoneda)
    End Function

    Private Function ListasDePrecios_U(ByVal IdListaPrecios As Integer, ByVal Descripcion As String, ByVal FechaGeneracion As Date, ByVal Recargo As Integer,
                                       ByVal Orden As Integer, ByVal Activa As Boolean, ByVal Abreviatura As String, ByVal IdMoneda As Integer) As String
        ' This matches on IdListaPrecios and assigns the seven remaining columns of
        ' ColumnasListasDePreciosU.
        Return Actualizar("ListasDePrecios", 1, ColumnasListasDePreciosU, IdListaPrecios, Descripcion, FechaGeneracion, Recargo, Orden, Activa, Abreviatura, IdMoneda)
    End Function

    Private Function Localidades_I(ByVal IdLocalidad As Integer, ByVal IdProvincia As String, ByVal Nombre As String) As String
        ' IdProvincia is a String value, so its parameter is typed as a string.
        Return Insertar("Localidades", ColumnasLocalidades, IdLocalidad, IdProvincia, Nombre)
    End Function

    Private Function Localidades_U(ByVal IdLocalidad As Integer, ByVal IdProvincia As String, ByVal Nombre As String) As String
        ' This yields "UPDATE Localidades SET IdProvincia = @IdProvincia, Nombre = @Nombre WHERE
        ' IdLocalidad = @IdLocalidad".
        Return Actualizar("Localidades", 1, ColumnasLocalidades, IdLocalidad, IdProvincia, Nombre)
    End Function

    Private Function Empleados_I(ByVal TipoDocEmpleado As String, ByVal NroDocEmpleado As String, ByVal Nombre As String, ByVal Direccion As String, ByVal Telefono As String,
                                 ByVal Activo As Boolean, ByVal Supervisor As Boolean, ByVal Email As String) As String
        ' Activo and Supervisor are Booleans, so their parameters take the boolean type the
        ' provider infers.
        Return Insertar("Empleados", ColumnasEmpleados, TipoDocEmpleado, NroDocEmpleado, Nombre, Direccion, Telefono, Activo, Supervisor, Email)
    End Function

    Private Function Categorias_I(ByVal IdCategoria As Integer, ByVal Descripcion As String, ByVal Descuento As Decimal, ByVal IdListaPrecios As Integer, ByVal Observaciones As String) As String
        ' This inserts one category with its Descuento and its IdListaPrecios value.
        Return Insertar("Categorias", ColumnasCategorias, IdCategoria, Descripcion, Descuento, IdListaPrecios, Observaciones)
    End Function

    Private Function TiposClientes_I(ByVal IdTipoCliente As Integer, ByVal Descripcion As String) As String
        ' This produces a two-column INSERT: "INSERT INTO TiposClientes (IdTipoCliente,
        ' Descripcion) VALUES (@IdTipoCliente, @Descripcion)".
        Return Insertar("TiposClientes", ColumnasTiposClientes, IdTipoCliente, Descripcion)
    End Function

    Private Function ZonaGeografica_I(ByVal IdZonaGeografica As String, ByVal Descripcion As String) As String
        ' The table name is the plural ZonasGeograficas, even though the method name is singular.
        Return Insertar("ZonasGeograficas", ColumnasZonasGeograficas, IdZonaGeografica, Descripcion)
    End Function

    Private Function ZonaGeografica_U(ByVal IdZonaGeografica As String, ByVal Descripcion As String) As String
        ' This yields "UPDATE ZonasGeograficas SET Descripcion = @Descripcion WHERE
        ' IdZonaGeografica = @IdZonaGeografica".
        Return Actualizar("ZonasGeograficas", 1, ColumnasZonasGeograficas, IdZonaGeografica, Descripcion)
    End Function

    Private Function Clientes_I(ByVal IdCliente As Long, ByVal CodigoCliente As Long, ByVal Nombre As String, ByVal NombreComercial As String, ByVal Direccion As String, ByVal IdLocalidad As Integer,
                                ByVal Telefono As String, ByVal FechaAlta As Date, ByVal Saldo As Integer, ByVal Email As String, ByVal Celular As String, ByVal Fax As String, ByVal Contacto As String,
                                ByVal Observaciones As String, ByVal DireccionEntrega As String, ByVal IdLocalidadEntrega As Integer, ByVal FechaUltimaCompra As Date, ByVal FechaUltimoPago As Date,
                                ByVal SaldoInicial As Double, ByVal DiasCredito As Integer, ByVal IdSucursal As Integer, ByVal IdTipoDoc As Integer, ByVal Cuit As String, ByVal TipoDocEmpleado As String,
                                ByVal NroDocEmpleado As String, ByVal IngresosBrutos As String, ByVal IdCategoria As Integer, ByVal IdZonaGeografica As String, ByVal LimiteCredito As Decimal,
                                ByVal IdTipoCliente As Integer, ByVal Descuento As Decimal, ByVal Recargo As Decimal, ByVal Activo As Boolean, ByVal Web As String, ByVal ControlId As Integer,
                                ByVal DiaVisita As Integer, ByVal HorarioEntrega As String, ByVal ExentoIva As Boolean, ByVal AgentePercepcion As Boolean, ByVal Bloqueado As Boolean,
                                ByVal IdTransportista As Integer, ByVal IdCondicionVenta As Integer, ByVal PorcentajePercepcion As Double, ByVal PorcentajeRetencion As Double, ByVal IdListaPrecios As Integer,
                                ByVal PlazoEntrega As Integer, ByVal Latitud As String, ByVal Longitud As String, ByVal Referencia As String, ByVal IdRepartidor As Integer, ByVal CodBruto As Integer) As String
        ' The arguments must follow ColumnasClientes one to one. Mixed numeric types (Integer
        ' Saldo, Double SaldoInicial, Decimal LimiteCredito) each bind with their own inferred
        ' type.
        Return Insertar("Clientes", ColumnasClientes, IdCliente, CodigoCliente, Nombre, NombreComercial, Direccion, IdLocalidad, Telefono, FechaAlta, Saldo, Email, Celular, Fax, Contacto,
                        Observaciones, DireccionEntrega, IdLocalidadEntrega, FechaUltimaCompra, FechaUltimoPago, SaldoInicial, DiasCredito, IdSucursal, IdTipoDoc, Cuit, TipoDocEmpleado,
                        NroDocEmpleado, IngresosBrutos, IdCategoria, IdZonaGeografica, LimiteCredito, IdTipoCliente, Descuento, Recargo, Activo, Web, ControlId, DiaVisita, HorarioEntrega,
                        ExentoIva, AgentePercepcion, Bloqueado, IdTransportista, IdCondicionVenta, PorcentajePercepcion, PorcentajeRetencion, IdListaPrecios, PlazoEntrega, Latitud, Longitud,
                        Referencia, IdRepartidor, CodBruto)
    End Function

    Private Function Clientes_U(ByVal IdCliente As Long, ByVal CodigoCliente As Long, ByVal Nombre As String, ByVal NombreComercial As String, ByVal Direccion As String, ByVal IdLocalidad As Integer,
                                ByVal Telefono As String, ByVal FechaAlta As Date, ByVal Saldo As Integer, ByVal Email As String, ByVal Celular As String, ByVal Fax As String, ByVal Contacto As String,
                                ByVal Observaciones As String, ByVal DireccionEntrega As String, ByVal IdLocalidadEntrega As Integer, ByVal FechaUltimaCompra As Date, ByVal FechaUltimoPago As Date,
                                ByVal SaldoInicial As Double, ByVal DiasCredito As Integer, ByVal IdSucursal As Integer, ByVal IdTipoDoc As Integer, ByVal Cuit As String, ByVal TipoDocEmpleado As String,
                                ByVal NroDocEmpleado As String, ByVal IngresosBrutos As String, ByVal IdCategoria As Integer, ByVal IdZonaGeografica As String, ByVal LimiteCredito As Decimal,
                                ByVal IdTipoCliente As Integer, ByVal Descuento As Decimal, ByVal Recargo As Decimal, ByVal Activo As Boolean, ByVal Web As String, ByVal ControlId As Integer,
                                ByVal DiaVisita As Integer, ByVal HorarioEntrega As String, ByVal ExentoIva As Boolean, ByVal AgentePercepcion As Boolean, ByVal Bloqueado As Boolean,
                                ByVal IdTransportista As Integer, ByVal IdCondicionVenta As Integer, ByVal PorcentajePercepcion As Double, ByVal PorcentajeRetencion As Double, ByVal IdListaPrecios As Integer,
                                ByVal PlazoEntrega As Integer, ByVal Latitud As String, ByVal Longitud As String, ByVal Referencia As String, ByVal IdRepartidor As Integer, ByVal CodBruto As Integer) As String
        ' The full client list with one key rewrites the whole row except IdCliente.
        Return Actualizar("Clientes", 1, ColumnasClientes, IdCliente, CodigoCliente, Nombre, NombreComercial, Direccion, IdLocalidad, Telefono, FechaAlta, Saldo, Email, Celular, Fax, Contacto,
                          Observaciones, DireccionEntrega, IdLocalidadEntrega, FechaUltimaCompra, FechaUltimoPago, SaldoInicial, DiasCredito, IdSucursal, IdTipoDoc, Cuit, TipoDocEmpleado,
                          NroDocEmpleado, IngresosBrutos, IdCategoria, IdZonaGeografica, LimiteCredito, IdTipoCliente, Descuento, Recargo, Activo, Web, ControlId, DiaVisita, HorarioEntrega,
                          ExentoIva, AgentePercepcion, Bloqueado, IdTransportista, IdCondicionVenta, PorcentajePercepcion, PorcentajeRetencion, IdListaPrecios, PlazoEntrega, Latitud, Longitud,
                          Referencia, IdRepartidor, CodBruto)
    End Function

    Private Function CategoriasProveedores_I(ByVal IdCategoria As Integer, ByVal Descripcion As String) As String
        ' This produces a two-column INSERT into CategoriasProveedores.
        Return Insertar("CategoriasProveedores", ColumnasCategoriasProveedores, IdCategoria, Descripcion)
    End Function

    Private Function RubrosCompras_I(ByVal IdRubro As Integer, ByVal Descripcion As String) As String
        ' This produces a two-column INSERT into RubrosCompras.
        Return Insertar("RubrosCompras", ColumnasRubrosCompras, IdRubro, Descripcion)
    End Function

    Private Function Proveedores_I(ByVal IdProveedor As Long, ByVal CodigoProveedor As Long, ByVal NombreFantasia As String, ByVal IdTipoProveedor As Integer, ByVal Nombre As String,
                                   ByVal Domicilio As String, ByVal IdLocalidad As Integer, ByVal Cuit As String, ByVal Telefono As String, ByVal Celular As String, ByVal Iva As Integer,
                                   ByVal Fax As String, ByVal Email As String, ByVal Web As String, ByVal IdCategoria As Integer, ByVal IdRubro As Integer, ByVal IdCondicionPago As Integer,
                                   ByVal Activo As Boolean, ByVal Bloqueado As Boolean, ByVal Saldo As Integer, ByVal Observaciones As String, ByVal DiasPago As Integer, ByVal IdSucursal As Integer,
                                   ByVal AgenteRetencion As Boolean, ByVal RazonSocial As String) As String
        ' The arguments must follow ColumnasProveedores one to one. IdProveedor and
        ' CodigoProveedor are Longs.
        Return Insertar("Proveedores", ColumnasProveedores, IdProveedor, CodigoProveedor, NombreFantasia, IdTipoProveedor, Nombre, Domicilio, IdLocalidad, Cuit, Telefono, Celular, Iva,
                        Fax, Email, Web, IdCategoria, IdRubro, IdCondicionPago, Activo, Bloqueado, Saldo, Observaciones, DiasPago, IdSucursal, AgenteRetencion, RazonSocial)
    End Function

    Private Function Proveedores_U(ByVal IdProveedor As Long, ByVal CodigoProveedor As Long, ByVal NombreFantasia As String, ByVal IdTipoProveedor As Integer, ByVal Nombre As String,
                                   ByVal Domicilio As String, ByVal IdLocalidad As Integer, ByVal Cuit As String, ByVal Telefono As String, ByVal Celular As String, ByVal Iva As Integer,
                                   ByVal Fax As String, ByVal Email As String, ByVal Web As String, ByVal IdCategoria As Integer, ByVal IdRubro As Integer, ByVal IdCondicionPago As Integer,
                                   ByVal Activo As Boolean, ByVal Bloqueado As Boolean, ByVal Saldo As Integer, ByVal Observaciones As String, ByVal DiasPago As Integer, ByVal IdSucursal As Integer,
                                   ByVal AgenteRetencion As Boolean, ByVal RazonSocial As String) As String
        ' This matches on IdProveedor and rewrites every other provider column.
        Return Actualizar("Proveedores", 1, ColumnasProveedores, IdProveedor, CodigoProveedor, NombreFantasia, IdTipoProveedor, Nombre, Domicilio, IdLocalidad, Cuit, Telefono, Celular, Iva,
                          Fax, Email, Web, IdCategoria, IdRubro, IdCondicionPago, Activo, Bloqueado, Saldo, Observaciones, DiasPago, IdSucursal, AgenteRetencion, RazonSocial)
    End Function

    Private Function Transportistas_I(ByVal IdTransportista As Integer, ByVal Nombre As String, ByVal Domicilio As String, ByVal IdLocalidad As Integer, ByVal Cuit As String,
                                      ByVal Telefono As String, ByVal IdCategoriaIva As Integer, ByVal Email As String) As String
        ' IdCategoriaIva is bound as an Integer.
        Return Insertar("Transportistas", ColumnasTransportistas, IdTransportista, Nombre, Domicilio, IdLocalidad, Cuit, Telefono, IdCategoriaIva, Email)
    End Function

    Private Function Transportistas_U(ByVal IdTransportista As Integer, ByVal Nombre As String, ByVal Domicilio As String, ByVal IdLocalidad As Integer, ByVal Cuit As String,
                                      ByVal Telefono As String, ByVal IdCategoriaIva As Integer, ByVal Email As String) As String
        ' This matches on IdTransportista and assigns the seven remaining columns.
        Return Actualizar("Transportistas", 1, ColumnasTransportistas, IdTransportista, Nombre, Domicilio, IdLocalidad, Cuit, Telefono, IdCategoriaIva, Email)
    End Function

    ''' <summary>
    ''' INSERT de la tabla con un parametro @columna por cada valor.
    ''' </summary>
    Private Function Insertar(ByVal tabla As String, ByVal columnas As String(), ByVal ParamArray valores As Object()) As String
        ' Parameters are loaded first. The names returned are exactly those that received a
        ' parameter, so the column list and the placeholders cannot drift apart.
        Dim nombres As String() = CargarParametros(columnas, valores)
        ' The "@" in the format string prefixes the first name, and the ", @" separator prefixes
        ' every later one. With Marcas, the placeholders become "@IdMarca, @Descripcion, @Estado".
        Return String.Format("INSERT INTO {0} ({1}) VALUES (@{2})", tabla, String.Join(", ", nombres), String.Join(", @", nombres))
    End Function

    ''' <summary>
    ''' UPDATE de la tabla con un parametro @columna por cada valor; las primeras columnas, tantas
    ''' como claves, forman el WHERE y las demas el SET.
    ''' </summary>
    Private Function Actualizar(ByVal tabla As String, ByVal claves As Integer, ByVal columnas As String(), ByVal ParamArray valores As Object()) As String
        ' Building the statement loads its parameters as a side effect, so this is not a pure
        ' string function.
        Dim nombres As String() = CargarParametros(columnas, valores)
        ' Every name after the first claves becomes "col = @col" in the SET. There must be more
        ' values than claves, or the SET list comes out empty.
        Dim asignaciones = nombres.Skip(claves).Select(Function(c) c & " = @" & c)
        ' The leading claves names are joined with AND. For example, with ProductosSucursales and
        ' claves 2, this gives "IdProducto = @IdProducto AND IdSucursal = @IdSucursal".
        Dim condiciones = nombres.Take(claves).Select(Function(c) c & " = @" & c)
        ' Key columns reuse the same @ parameter for the WHERE, so no extra parameter is loaded
        ' for them.
        Return String.Format("UPDATE {0} SET {1} WHERE {2}", tabla, String.Join(", ", asignaciones), String.Join(" AND ", condiciones))
    End Function

    ''' <summary>
    ''' Carga cada valor con LoadParameter bajo el nombre de su columna, con el tipo que el proveedor
    ''' deduce del valor, y devuelve las columnas usadas (las primeras, tantas como valores).
    ''' </summary>
    Private Function CargarParametros(ByVal columnas As String(), ByVal valores As Object()) As String()
        ' The loop runs over valores, not columnas, so a shorter value list uses only the leading
        ' columns. Passing more values than columns makes columnas(i) throw
        ' IndexOutOfRangeException.
        For i As Integer = 0 To valores.Length - 1
            ' This parameter from myProvider only serves to read the DbType inferred once Value is
            ' set. It is not the object passed to LoadParameter.
            Dim tipo As Common.DbParameter = myProvider.CreateParameter
            tipo.Value = valores(i)
            ' The "@" prefix added here matches the placeholders that Insertar and Actualizar
            ' write. The value itself is passed again alongside the inferred DbType.
            LoadParameter("@" & columnas(i), ParameterDirection.Input, tipo.DbType, valores(i))
        Next
        ' Take(valores.Length) returns just the columns that got a parameter. For example,
        ' Rubros_U's two values yield {"IdRubro", "Descripcion"}.
        Return columnas.Take(valores.Length).ToArray()
    End Function

End Class
