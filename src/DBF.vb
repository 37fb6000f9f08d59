' Reads tables from a folder of .dbf files through the vfpoledb OLE DB provider and returns each
' as a disconnected DataTable. The constructor fixes the folder and builds the connection string.
' Each query method then opens its own connection in a Using block, has an OleDbDataAdapter fill a
' new table, and returns that table after the connection is disposed. Every method except GetInfo
' runs a fixed SELECT and sets a TableName. GetInfo instead takes a file name and turns it into
' its short path form through the Windows API before using it as the table. No call order is
' needed beyond construction.
Imports System.Data.OleDb
Imports System.Text
Imports System.IO
Imports System.Runtime.InteropServices

Public Class DBF
    ''' <summary>
    ''' Folder passed to the constructor; GetInfo combines it with the requested file name before
    ''' shortening the path.
    ''' </summary>
    Private _carpeta As String
    Private _cadenaConexion As String
    ''' <summary>
    ''' Holds the command built by the most recent query method; each method overwrites it before
    ''' use, so no value carries over between calls.
    ''' </summary>
    Private _oleDBCommand As OleDbCommand

    ''' <summary>
    ''' Win32 call that writes the short form of an existing path into the buffer and returns its
    ''' length, or 0 on failure; the private String overload at the end of the class wraps it.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="GetShortPathName")>
    Private Shared Function GetShortPathName(ByVal lpszLongPath As String, ByVal lpszShortPath As StringBuilder, ByVal cchBuffer As Integer) As Integer
    End Function

    Sub New(carpeta As String)
        _carpeta = carpeta
        ' The folder itself is the data source, so each .dbf file in it is queried as a table by
        ' name. The folder is not checked here, so a bad path only shows up when a query opens the
        ' connection.
        _cadenaConexion = "Provider=vfpoledb.1;Data Source=" + carpeta
    End Sub
    Public Function GetInfo(nombreArchivo As String) As DataTable
        ' A single String argument resolves to the private overload, not the API declaration.
        ' Example: folder C:\Datos and file stock.dbf combine to C:\Datos\stock.dbf, and if the
        ' API call fails that full path comes back unchanged.
        Dim getShortName As String = GetShortPathName(Path.Combine(_carpeta, nombreArchivo))
        ' Only the last segment is used as the table name, since the connection already points at
        ' the folder; on the fallback path this is the name as given.
        Dim fileName As String = Path.GetFileName(getShortName)
        Using cnn As New OleDbConnection(_cadenaConexion)
            _oleDBCommand = cnn.CreateCommand()
            ' Brackets make the name one identifier; it is inserted as text, not as a parameter.
            ' Unlike the other methods, no TableName is set on the result.
            _oleDBCommand.CommandText = String.Format("SELECT * FROM [{0}]", fileName)
            Dim da As New OleDbDataAdapter(_oleDBCommand)
            Dim dt As New DataTable()
            ' Fill opens the closed connection, reads all rows and closes it again, so no explicit
            ' Open is needed.
            da.Fill(dt)
            ' Returning inside Using disposes the connection first; the filled DataTable holds its
            ' own rows and stays usable.
            Return dt
        End Using
    End Function

    Public Function GetMarcas() As DataTable
        Using cnn As New OleDbConnection(_cadenaConexion)
            _oleDBCommand = cnn.CreateCommand()
            _oleDBCommand.CommandText = "SELECT * FROM stock_valoragr"
            Dim da As New OleDbDataAdapter(_oleDBCommand)
            Dim dt As New DataTable()
            da.Fill(dt)
            ' Setting TableName makes the returned table carry that name, for example when it is
            ' added to a DataSet or written as XML.
            dt.TableName = "Marcas"
            Return dt
        End Using
    End Function

    Public Function GetRubros() As DataTable
        Using cnn As New OleDbConnection(_cadenaConexion)
            _oleDBCommand = cnn.CreateCommand()
            _oleDBCommand.CommandText = "SELECT * FROM stock_agrupa"
            Dim da As New OleDbDataAdapter(_oleDBCommand)
            Dim dt As New DataTable()
            da.Fill(dt)
            dt.TableName = "Rubros"
            Return dt
        End Using
    End Function

    Public Function GetProductos() As DataTable
        Using cnn As New OleDbConnection(_cadenaConexion)
            _oleDBCommand = cnn.CreateCommand()
            ' COSTO and PUCALCULADO are cast to double in the query so their DataTable columns
            ' come back as Double; the other two columns keep the types the provider maps them to.
            _oleDBCommand.CommandText = "SELECT CODSTO, DESCRI, cast(COSTO as double) AS COSTO, cast(PUCALCULADO as double) AS PUCALCULADO FROM stock"
            Dim da As New OleDbDataAdapter(_oleDBCommand)
            Dim dt As New DataTable()
            da.Fill(dt)
            dt.TableName = "PRODUCTOS"
            Return dt
        End Using
    End Function

    Public Function GetProductosPrecios() As DataTable
        Using cnn As New OleDbConnection(_cadenaConexion)
            _oleDBCommand = cnn.CreateCommand()
            ' ULTIMO_CAMBIO is cast to a 20-character varchar, so the column arrives as String and
            ' a caller needing a date must parse it.
            _oleDBCommand.CommandText = "SELECT CODLISTA, CODSTO, PU, CODMON, cast(ULTIMO_CAMBIO as varchar(20)) as ULTIMO_CAMBIO FROM listap_venta"
            Dim da As New OleDbDataAdapter(_oleDBCommand)
            Dim dt As New DataTable()
            da.Fill(dt)
            dt.TableName = "PRODUCTOSPRECIOS"

            Return dt
        End Using
    End Function

    Public Function GetProductosProveedores() As DataTable
        Using cnn As New OleDbConnection(_cadenaConexion)
            _oleDBCommand = cnn.CreateCommand()
            ' Only six named columns of AR001 are read, unlike the SELECT * queries elsewhere, so
            ' any other columns in that file stay out of this table.
            _oleDBCommand.CommandText = "SELECT cod_arti, des0_arti, fuac_arti, pcoa_arti, ulp_arti, cap_arti FROM AR001"
            Dim da As New OleDbDataAdapter(_oleDBCommand)
            Dim dt As New DataTable()
            da.Fill(dt)
            dt.TableName = "PRODUCTOSPROVEEDORES"

            Return dt
        End Using
    End Function

    Public Function GetLocalidades() As DataTable
        Using cnn As New OleDbConnection(_cadenaConexion)
            _oleDBCommand = cnn.CreateCommand()
            ' SELECT * returns whatever columns the file has, so the schema of the resulting
            ' DataTable follows the file and can differ between folders.
            _oleDBCommand.CommandText = "SELECT * FROM localida"
            Dim da As New OleDbDataAdapter(_oleDBCommand)
            Dim dt As New DataTable()
            da.Fill(dt)
            dt.TableName = "Localidades"
            Return dt
        End Using
    End Function

    Public Function GetProvincias() As DataTable
        Using cnn As New OleDbConnection(_cadenaConexion)
            _oleDBCommand = cnn.CreateCommand()
            _oleDBCommand.CommandText = "SELECT * FROM provinci"
            Dim da As New OleDbDataAdapter(_oleDBCommand)
            Dim dt As New DataTable()
            da.Fill(dt)
            dt.TableName = "Provincias"
            Return dt
        End Using
    End Function

    Public Function GetEmpleados() As DataTable
        Using cnn As New OleDbConnection(_cadenaConexion)
            _oleDBCommand = cnn.CreateCommand()
            _oleDBCommand.CommandText = "SELECT * FROM vended"
            Dim da As New OleDbDataAdapter(_oleDBCommand)
            Dim dt As New DataTable()
            da.Fill(dt)
            dt.TableName = "Empleados"
            Return dt
        End Using
    End Function

    Public Function GetClientes() As DataTable
        Using cnn As New OleDbConnection(_cadenaConexion)
            _oleDBCommand = cnn.CreateCommand()
            _oleDBCommand.CommandText = "SELECT * FROM clientes"
            Dim da As New OleDbDataAdapter(_oleDBCommand)
            Dim dt As New DataTable()
            da.Fill(dt)
            dt.TableName = "Clientes"
            Return dt
        End Using
    End Function

    Public Function GetZonas() As DataTable
        Using cnn As New OleDbConnection(_cadenaConexion)
            _oleDBCommand = cnn.CreateCommand()
            _oleDBCommand.CommandText = "SELECT * FROM zonas"
            Dim da As New OleDbDataAdapter(_oleDBCommand)
            Dim dt As New DataTable()
            da.Fill(dt)
            dt.TableName = "Zonas"
            Return dt
        End Using
    End Function

    Public Function GetProveedores() As DataTable
        Using cnn As New OleDbConnection(_cadenaConexion)
            _oleDBCommand = cnn.CreateCommand()
            _oleDBCommand.CommandText = "SELECT * FROM proveedo"
            Dim da As New OleDbDataAdapter(_oleDBCommand)
            Dim dt As New DataTable()
            da.Fill(dt)
            dt.TableName = "Proveedores"
            Return dt
        End Using
    End Function

    Public Function GetListaPrecios() As DataTable
        Using cnn As New OleDbConnection(_cadenaConexion)
            _oleDBCommand = cnn.CreateCommand()
            _oleDBCommand.CommandText = "SELECT * FROM lista_nombre"
            Dim da As New OleDbDataAdapter(_oleDBCommand)
            Dim dt As New DataTable()
            da.Fill(dt)
            dt.TableName = "ListaPrecios"
            Return dt
        End Using
    End Function

    Public Function GetTiposClientes() As DataTable
        Using cnn As New OleDbConnection(_cadenaConexion)
            _oleDBCommand = cnn.CreateCommand()
            _oleDBCommand.CommandText = "SELECT * FROM rubrocomercial"
            Dim da As New OleDbDataAdapter(_oleDBCommand)
            Dim dt As New DataTable()
            da.Fill(dt)
            dt.TableName = "TiposClientes"
            Return dt
        End Using
    End Function

    Public Function GetProductosMarcasRubros() As DataTable
        Using cnn As New OleDbConnection(_cadenaConexion)
            _oleDBCommand = cnn.CreateCommand()
            _oleDBCommand.CommandText = "SELECT * FROM stock_caracter"
            Dim da As New OleDbDataAdapter(_oleDBCommand)
            Dim dt As New DataTable()
            da.Fill(dt)
            dt.TableName = "ProductosMarcasRubros"
            Return dt
        End Using
    End Function

    Public Function GetTransportes() As DataTable
        Using cnn As New OleDbConnection(_cadenaConexion)
            _oleDBCommand = cnn.CreateCommand()
            ' AR006 is queried with SELECT * like the other fixed tables, and the result is
            ' labelled Transportes.
            _oleDBCommand.CommandText = "SELECT * FROM AR006"
            Dim da As New OleDbDataAdapter(_oleDBCommand)
            Dim dt As New DataTable()
            da.Fill(dt)
            dt.TableName = "Transportes"
            Return dt
        End Using
    End Function

    ''' <summary>
    ''' Overload taking only the path; it calls the API and returns what the buffer holds afterwards,
    ''' or the path itself when the API fails (no such file, as with a name given without .DBF).
    ''' </summary>
    Private Function GetShortPathName(fullName As String) As String
        ' The builder's capacity and the cchBuffer argument must stay equal, 260 characters each,
        ' so the API is never told it may write more than the buffer holds.
        Dim shortNameBuffer As New StringBuilder(260)
        ' A zero result means the call failed, for example because the file does not exist; the
        ' original path is returned so GetInfo can still query by the given name.
        If GetShortPathName(fullName, shortNameBuffer, 260) = 0 Then Return fullName
        Return shortNameBuffer.ToString()
    End Function
End Class
