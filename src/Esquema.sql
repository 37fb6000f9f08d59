-- Tablas de la base destino que escriben los migradores (SQL Server y SQLite aceptan este SQL).

CREATE TABLE Sucursales (
    IdSucursal INT NOT NULL PRIMARY KEY,
    Descripcion VARCHAR(60)
);

CREATE TABLE Marcas (
    IdMarca INT NOT NULL PRIMARY KEY,
    Descripcion VARCHAR(60),
    Estado INT
);

CREATE TABLE Rubros (
    IdRubro INT NOT NULL PRIMARY KEY,
    Descripcion VARCHAR(60),
    IdRubroAnterior VARCHAR(20),
    IdRubroPadre INT,
    Recargo DECIMAL(18, 2)
);

CREATE TABLE Productos (
    IdProducto VARCHAR(15) NOT NULL PRIMARY KEY,
    Descripcion VARCHAR(60),
    PrecioCosto DECIMAL(18, 2),
    CodigoBarras VARCHAR(30),
    IdMarca INT,
    IdSubRubro INT,
    IdRubro INT,
    IdProveedor BIGINT,
    IdUnidadMedida INT,
    TipoImpuesto VARCHAR(10),
    AlicuotaIva INT,
    PrecioVenta DECIMAL(18, 2),
    Activo BIT,
    Vendible BIT,
    Pesable BIT,
    Compuesto BIT,
    Observaciones VARCHAR(200),
    Fraccionable BIT,
    Importado BIT,
    CodigoProveedor VARCHAR(20),
    Oferta BIT,
    Destacado BIT,
    ControlaStock BIT,
    Comprable BIT,
    UnidadesPorBulto INT,
    Serializado BIT,
    ControlaVencimiento BIT,
    UsaBalanza BIT,
    Presentacion VARCHAR(50),
    Ubicacion VARCHAR(50),
    Imagen VARCHAR(200),
    CodigoAlternativo VARCHAR(30),
    StockMinimo INT,
    Visible BIT,
    StockInicialSet INT,
    Descuento DECIMAL(18, 2),
    DiasGarantia INT,
    Usuario VARCHAR(30),
    Origen VARCHAR(50),
    Habilitado BIT,
    Exento BIT,
    Retornable BIT,
    Combo BIT,
    Nota VARCHAR(200)
);

CREATE TABLE ProductosSucursales (
    IdProducto VARCHAR(15) NOT NULL,
    IdSucursal INT NOT NULL,
    Stock INT,
    PrecioCosto DECIMAL(18, 2),
    StockMinimo INT,
    StockMaximo INT,
    PuntoPedido INT,
    Descuento INT,
    Usuario VARCHAR(30),
    PRIMARY KEY (IdProducto, IdSucursal)
);

CREATE TABLE ProductosSucursalesPrecios (
    IdProducto VARCHAR(15) NOT NULL,
    IdSucursal INT NOT NULL,
    IdListaPrecios INT NOT NULL,
    Precio DECIMAL(18, 2),
    FechaCambio DATETIME,
    Usuario VARCHAR(30),
    PRIMARY KEY (IdProducto, IdSucursal, IdListaPrecios)
);

CREATE TABLE ProductosProveedores (
    IdProveedor BIGINT NOT NULL,
    IdProducto VARCHAR(15) NOT NULL,
    CodigoProveedor VARCHAR(20),
    PrecioCompra DECIMAL(18, 2),
    FechaUltimaCompra DATETIME,
    Descuento1 INT,
    Descuento2 INT,
    Descuento3 INT,
    Descuento4 INT,
    Descuento5 INT,
    Recargo INT,
    Flete INT,
    PRIMARY KEY (IdProveedor, IdProducto)
);

CREATE TABLE ListasDePrecios (
    IdListaPrecios INT NOT NULL PRIMARY KEY,
    Descripcion VARCHAR(50),
    FechaGeneracion DATETIME,
    Usuario VARCHAR(30),
    Recargo INT,
    Orden INT,
    Activa BIT,
    Abreviatura VARCHAR(10),
    IdMoneda INT
);

CREATE TABLE Localidades (
    IdLocalidad INT NOT NULL PRIMARY KEY,
    IdProvincia VARCHAR(2),
    Nombre VARCHAR(60)
);

CREATE TABLE Empleados (
    TipoDocEmpleado VARCHAR(3) NOT NULL,
    NroDocEmpleado VARCHAR(15) NOT NULL,
    Nombre VARCHAR(60),
    Direccion VARCHAR(100),
    Telefono VARCHAR(50),
    Activo BIT,
    Supervisor BIT,
    Email VARCHAR(100),
    PRIMARY KEY (TipoDocEmpleado, NroDocEmpleado)
);

CREATE TABLE Categorias (
    IdCategoria INT NOT NULL PRIMARY KEY,
    Descripcion VARCHAR(60),
    Descuento DECIMAL(18, 2),
    IdListaPrecios INT,
    Observaciones VARCHAR(200)
);

CREATE TABLE TiposClientes (
    IdTipoCliente INT NOT NULL PRIMARY KEY,
    Descripcion VARCHAR(60)
);

CREATE TABLE ZonasGeograficas (
    IdZonaGeografica VARCHAR(60) NOT NULL PRIMARY KEY,
    Descripcion VARCHAR(60)
);

CREATE TABLE Clientes (
    IdCliente BIGINT NOT NULL PRIMARY KEY,
    CodigoCliente BIGINT,
    Nombre VARCHAR(100),
    NombreComercial VARCHAR(100),
    Direccion VARCHAR(100),
    IdLocalidad INT,
    Telefono VARCHAR(100),
    FechaAlta DATETIME,
    Saldo INT,
    Email VARCHAR(100),
    Celular VARCHAR(100),
    Fax VARCHAR(50),
    Contacto VARCHAR(100),
    Observaciones VARCHAR(200),
    DireccionEntrega VARCHAR(100),
    IdLocalidadEntrega INT,
    FechaUltimaCompra DATETIME,
    FechaUltimoPago DATETIME,
    SaldoInicial FLOAT,
    DiasCredito INT,
    IdSucursal INT,
    IdTipoDoc INT,
    Cuit VARCHAR(13),
    TipoDocEmpleado VARCHAR(3),
    NroDocEmpleado VARCHAR(15),
    IngresosBrutos VARCHAR(20),
    IdCategoria INT,
    IdZonaGeografica VARCHAR(60),
    LimiteCredito DECIMAL(18, 2),
    IdTipoCliente INT,
    Descuento DECIMAL(18, 2),
    Recargo DECIMAL(18, 2),
    Activo BIT,
    Web VARCHAR(100),
    ControlId INT,
    DiaVisita INT,
    HorarioEntrega VARCHAR(50),
    ExentoIva BIT,
    AgentePercepcion BIT,
    Bloqueado BIT,
    IdTransportista INT,
    IdCondicionVenta INT,
    PorcentajePercepcion FLOAT,
    PorcentajeRetencion FLOAT,
    IdListaPrecios INT,
    PlazoEntrega INT,
    Latitud VARCHAR(20),
    Longitud VARCHAR(20),
    Referencia VARCHAR(100),
    IdRepartidor INT,
    CodBruto INT
);

CREATE TABLE CategoriasProveedores (
    IdCategoria INT NOT NULL PRIMARY KEY,
    Descripcion VARCHAR(60)
);

CREATE TABLE RubrosCompras (
    IdRubro INT NOT NULL PRIMARY KEY,
    Descripcion VARCHAR(60)
);

CREATE TABLE Proveedores (
    IdProveedor BIGINT NOT NULL PRIMARY KEY,
    CodigoProveedor BIGINT,
    NombreFantasia VARCHAR(100),
    IdTipoProveedor INT,
    Nombre VARCHAR(100),
    Domicilio VARCHAR(100),
    IdLocalidad INT,
    Cuit VARCHAR(20),
    Telefono VARCHAR(50),
    Celular VARCHAR(50),
    Iva INT,
    Fax VARCHAR(50),
    Email VARCHAR(100),
    Web VARCHAR(100),
    IdCategoria INT,
    IdRubro INT,
    IdCondicionPago INT,
    Activo BIT,
    Bloqueado BIT,
    Saldo INT,
    Observaciones VARCHAR(200),
    DiasPago INT,
    IdSucursal INT,
    AgenteRetencion BIT,
    RazonSocial VARCHAR(100)
);

CREATE TABLE Transportistas (
    IdTransportista INT NOT NULL PRIMARY KEY,
    Nombre VARCHAR(100),
    Domicilio VARCHAR(100),
    IdLocalidad INT,
    Cuit VARCHAR(20),
    Telefono VARCHAR(50),
    IdCategoriaIva INT,
    Email VARCHAR(100)
);
