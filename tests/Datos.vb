''' <summary>
''' Una carpeta de tablas de Visual FoxPro con todas las que leen los getters de DBF, dos filas utiles
''' en cada una, un registro borrado, fechas en blanco y los nombres largos en su .dbc.
''' </summary>
Friend Module Datos

    ''' <summary>
    ''' Shared with the Marcas tests, which rewrite stock_valoragr with these same fields.
    ''' </summary>
    Public Const CamposMarcas As String = "CODDET N 5 0, VALOR C 40"
    ''' <summary>
    ''' NOMBRECOMERCIAL is over 10 characters, so clientes is written with datos.dbc as its
    ''' container; shared with the test that rewrites clientes.
    ''' </summary>
    Public Const CamposClientes As String = "CODCLI N 6 0, NOMBRE C 60, NOMBRECOMERCIAL C 60, DIRECC C 60, CODLOC N 5 0, TELEFO C 30, E_MAIL C 60, CELULAR C 30, CUIT C 13, CODIVA N 3 0, CODVEN C 4, LIMCRE N 12 2, CODBRU N 3 0, LISTPRE1 N 3 0, CODZON C 4"

    Public Function Ejemplo() As CarpetaVfp
        Dim c As New CarpetaVfp()
        ' The middle row is written deleted, and "001Marca Uno" carries leading digits that the
        ' Marcas test expects to read back as "Marca Uno".
        c.Tabla("stock_valoragr", CamposMarcas, {1, "001Marca Uno"}, {CarpetaVfp.Borrado, 3, "Borrada"}, {2, "Marca Dos"})
        c.Tabla("stock_agrupa", "CODAGR N 5 0, NOMBRE C 40", {1, "Almacen"}, {2, "Bebidas"})
        ' PUCALCULADO is also a long name, so stock is the first table put in datos.dbc, and the
        ' later long-named tables take their IDs after it in call order.
        c.Tabla("stock", "CODSTO C 15, DESCRI C 60, COSTO N 12 2, PUCALCULADO N 12 2", {"A1", "Arroz", 10.5, 15.25}, {"B2", "Bebida cola", 20, 30})
        ' The Nothing in the second row leaves its T field as eight zero bytes.
        c.Tabla("listap_venta", "CODLISTA N 3 0, CODSTO C 15, PU N 12 2, CODMON N 2 0, ULTIMO_CAMBIO T",
                {1, "A1", 15.25, 1, #1/2/2026 10:20:30 AM#}, {2, "A1", 16, 1, Nothing}, {1, "B2", 30, 1, #3/4/2026#})
        c.Tabla("stock_caracter", "CODSTO C 15, CODDET N 5 0, CODAGR N 5 0", {"A1", 1, 1}, {"B2", 2, 2})
        c.Tabla("AR001", "COD_ARTI C 15, DES0_ARTI C 40, FUAC_ARTI D, PCOA_ARTI N 12 2, ULP_ARTI N 6 0, CAP_ARTI C 20",
                {"A1", "Arroz", #3/4/2026#, 9.5, 10, "PA1"}, {"B2", "Bebida", #3/5/2026#, 18, 11, "PB2"})
        c.Tabla("provinci", "NUMPRO N 3 0, NOMBRE C 30", {1, "Buenos Aires"}, {2, "Cordoba"})
        ' CODPOS 0 on the third row is the case the Localidades test expects as 9999 "A definir".
        c.Tabla("localida", "CODLOC N 5 0, CODPOS N 5 0, NUMPRO N 3 0, NOMLOC C 40", {1, 1900, 1, "La Plata"}, {2, 5000, 2, "Cordoba"}, {3, 0, 1, "Sin codigo"})
        ' Covers every non-text type the writer supports, with Nothing leaving the F and D fields
        ' of the second row blank.
        c.Tabla("vended", "CODVEN N 4 0, NOMBRE C 40, ACTIVO L, COMISION F 6 2, LEGAJO I, SUELDO Y, FACTOR B, ALTA D",
                {5, "Juan Vendedor", True, 2.5, 77, 1234.5678, 0.25, #5/6/2020#}, {6, "Ana Vendedora", False, Nothing, 78, 0, 1.5, Nothing})
        c.Tabla("zonas", "CODZON C 4, DESCRI C 30", {"N", "Norte"}, {"S", "Sur"})
        c.Tabla("rubrocomercial", "TIPOCOMERCIO N 3 0, DESCRI C 30", {1, "Almacen"}, {2, "Kiosco"})
        ' The second client has CODLOC 9, which localida doesn't hold, a blank CODVEN, and a
        ' CODZON of "X" that zonas doesn't hold.
        c.Tabla("clientes", CamposClientes,
                {101, "Cliente Uno", "Comercio Uno", "Calle 1", 1, "4444", "uno@correo.com", "1511", "20-12345678-8", 111, "5", 1000, 0, 1, "N"},
                {102, "Cliente Dos", "Comercio Dos", "Calle 2", 9, "5555", "dos@correo.com", "1522", "30-76543210-0", 113, "", 0, 3, 0, "X"})
        ' CODLOC 7 on the second supplier also has no row in localida.
        c.Tabla("proveedo", "CODPRO N 6 0, NOMBRE C 60, DOMICI C 60, CODLOC N 5 0, CUIT C 13, TELEFO C 30, CELULAR C 30, E_MAIL C 60, CODIVA N 3 0, RAZONSOCIAL C 60",
                {10, "Proveedor Uno", "Av 1", 1, "20-11111111-1", "111", "1511", "p1@correo.com", 111, "Proveedor Uno SA"},
                {11, "Proveedor Dos", "Av 2", 7, "20-22222222-2", "222", "1522", "p2@correo.com", 119, "Proveedor Dos SRL"})
        c.Tabla("lista_nombre", "CODLISTA N 3 0, DESCRI C 50, FECGEN D", {1, "Lista General", #1/1/2026#}, {2, "Mayorista", #2/1/2026#})
        c.Tabla("AR006", "NOM_TRA C 40, DOM_TRA C 40, CP_TRA N 5 0, TE_TRA C 20", {"Trans Uno", "Ruta 1", 1900, "111"}, {"Trans Dos", "Ruta 2", 0, "222"})
        Return c
    End Function

End Module
