Imports System.Data.SqlClient
Imports System.Math
Imports System.IO

Partial Public Class Migrador
    Inherits System.Windows.Forms.Form

#Region "Rubros"
    ''' <summary>
    ''' Copies every row of the DataSet's Rubros table into the Rubros database table. New ids are
    ''' inserted and existing ones get their name updated, all inside one transaction that is
    ''' committed only after the loop and the final confirmation. A row error does not stop the
    ''' loop, so the user decides at the end whether to keep the rows written so far.
    ''' </summary>
    Public Sub MigrarRubros()
        CreateConnection()
        myConnection.Open()
        ' Each SqlCommand below passes myTransaction explicitly, because SqlClient refuses to run
        ' a command on a connection with an open local transaction unless the command is enlisted
        ' in it.
        myTransaction = myConnection.BeginTransaction

        myCommand = Me.myProvider.CreateCommand
        myCommand.Connection = Me.myConnection
        myCommand.Transaction = Me.myTransaction
        myCommand.CommandType = CommandType.Text

        Dim myExisteID As Boolean
        Dim Sq As SqlCommand
        Dim RegistrosRubro As Integer = 0
        Dim vResul As DialogResult
        Dim NumeroRegistro As Integer = 0
        Dim IdRubro As Integer = 0
        Dim dr As SqlDataReader
        Dim sql As String = ""

        ' The bar advances one step per DataSet row, including rows that are skipped for a blank
        ' code, so it always ends at the full count.
        pgb.Maximum = Me.DSMigrador.Tables("Rubros").Rows.Count
        pgb.Minimum = 0
        pgb.Value = 0

        For Each linea As DataRow In Me.DSMigrador.Tables("Rubros").Rows
            ' DoEvents lets the form repaint and show progress during the long loop, but it also
            ' lets other UI events run while the migration is in progress.
            System.Windows.Forms.Application.DoEvents()

            Try
                NumeroRegistro = NumeroRegistro + 1
                pgb.Value = NumeroRegistro
                ' A row with a blank CODAGR is skipped without writing or counting a failure, yet
                ' it still adds to NumeroRegistro, so the final success count includes it.
                If Not String.IsNullOrEmpty(linea.Item("CODAGR").ToString.Trim) Then
                    ' Integer.Parse throws on a non-numeric code such as "A1", which sends the row
                    ' to the Catch block, where it is counted as a failure.
                    IdRubro = Integer.Parse(linea.Item("CODAGR").ToString)
                    sql = "SELECT COUNT(*) as registros from Rubros "
                    sql = sql & " WHERE IdRubro = " & IdRubro & ""
                    Sq = New SqlCommand(sql, myConnection, myTransaction)
                    dr = Sq.ExecuteReader
                    dr.Read()
                    ' Only a count of exactly 1 selects the update path; a count of 0 leads to the
                    ' insert.
                    myExisteID = (dr.GetValue(0) = 1)
                    dr.Close()
                    dr = Nothing
                    Sq = Nothing

                    If myExisteID = False Then
                        ' The name is trimmed, each single quote becomes an acute accent so the
                        ' generated statement text keeps its quoting, and it is then cut to 60
                        ' characters; "D'Angelo" becomes "D´Angelo".
                        sql = Rubros_I(IdRubro, Strings.Left(linea.Item("NOMBRE").ToString.Trim().Replace("'", "´"), 60), "", 0, Decimal.Zero)
                    Else
                        sql = Rubros_U(IdRubro, Strings.Left(linea.Item("NOMBRE").ToString.Trim().Replace("'", "´"), 60))
                    End If
                    Execute(sql, CommandType.Text)
                End If
            Catch ex As Exception
                ' Every failure is appended to Migrador_Log.txt in the working directory. sql
                ' holds whatever statement was last assigned, which may be the existence query or,
                ' for a parse failure, the previous row's statement.
                Dim sw As StreamWriter
                sw = My.Computer.FileSystem.OpenTextFileWriter("Migrador_Log.txt", True)
                sw.WriteLine(sql)
                sw.WriteLine(ex.Message)
                sw.Close()
                ' An error whose message contains the Spanish primary-key violation text is only
                ' logged: it is not counted and does not prompt. Any other error is counted and
                ' the user is asked whether to go on. Answering No leaves the loop, but the final
                ' confirmation below still runs on the rows written so far.
                If Not ex.Message.Contains("Infracción de la restricción PRIMARY KEY") Then
                    RegistrosRubro = RegistrosRubro + 1
                    If MessageBox.Show(ex.Message & vbCr & "---------------------------------" & vbCr & sql + " sigue?", Me.Text, MessageBoxButtons.YesNo) = DialogResult.No Then Exit For
                End If
            End Try
        Next linea
        vResul = DialogResult.Yes
        ' Example: 50 rows with 3 counted failures shows this question; Yes commits and reports 47
        ' migrated.
        If RegistrosRubro > 0 Then
            vResul = MessageBox.Show("No se migraron " + RegistrosRubro.ToString + " Rubros. " & "Confirma la actualizacion ?", Me.Text, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question)
        End If
        If vResul = DialogResult.Yes Then
            myTransaction.Commit()
            MessageBox.Show((NumeroRegistro - RegistrosRubro).ToString + " Rubros fueron migrados con exito!!!!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            pgb.Value = 0
        Else
            ' When the user declines, Commit is never called, and the exception propagates to the
            ' caller with the transaction still open.
            Throw New Exception("No se grabaron los registros")
        End If
    End Sub

    ''' <summary>
    ''' Maps a legacy rubro code to the new id through the IdRubroAnterior column, doubling single
    ''' quotes for the literal. It takes the first match and returns 1 when nothing matches.
    ''' </summary>
    Private Function GetIdRubro(ByVal codigoRubro As String) As Integer
        Dim tabla As DataTable = GetDataTable(String.Format("SELECT idRubro FROM Rubros WHERE IdRubroAnterior = '{0}'", Strings.Replace(codigoRubro, "'", "''")))
        If tabla.Rows.Count > 0 Then Return Integer.Parse(tabla.Rows(0).Item("idRubro").ToString)
        Return 1
    End Function

#End Region
#Region "Productos"
    ''' <summary>
    ''' Writes each product, one ProductosSucursales row per branch, and one price row per branch
    ''' and price list. Unlike the other migrations, it begins no transaction, never commits, and
    ''' asks for no confirmation; its closing message only reports counts.
    ''' </summary>
    Public Sub MigrarProductos()
        CreateConnection()
        myConnection.Open()

        myCommand = Me.myProvider.CreateCommand
        myCommand.Connection = Me.myConnection
        myCommand.CommandType = CommandType.Text


        Dim myExisteID As Boolean
        Dim myExistePrecio As Boolean
        Dim myPrecioCosto As Decimal
        Dim myPrecioFinal As Decimal

        Dim myFechaCambio As Date
        Dim Sq As SqlCommand
        Dim RegistrosProductos As Integer = 0
        Dim myStockInicialSet As Integer = 1
        Dim vResul As DialogResult
        Dim NumeroRegistro As Integer = 0
        Dim myIdListaPrecios As Integer
        Dim myIdMarca As Integer
        Dim myIdRubro As Integer = 0
        Dim myIdProveedor As Integer = 0
        Dim sb As System.Text.StringBuilder
        Dim drSql As SqlDataReader
        Dim sql As String = ""
        Dim myIdProducto As String

        ' The branch count is read once before the loop. The branch loop treats branch ids as the
        ' consecutive numbers 1 to that count, so a count of 0 writes no branch or price rows.
        sql = "SELECT COUNT(*) as registros from Sucursales"
        Sq = New SqlCommand(sql, myConnection)
        drSql = Sq.ExecuteReader
        drSql.Read()
        Dim CantSucursales As Integer = Integer.Parse(drSql.GetValue(0).ToString)
        drSql.Close()
        drSql = Nothing
        Sq = Nothing
        pgb.Maximum = Me.DSMigrador.Tables("Productos").Rows.Count
        pgb.Minimum = 0
        pgb.Value = 0

        For Each linea As DataRow In Me.DSMigrador.Tables("Productos").Rows
            System.Windows.Forms.Application.DoEvents()

            Try
                NumeroRegistro = NumeroRegistro + 1
                pgb.Value = NumeroRegistro
                If Not String.IsNullOrEmpty(linea.Item("CODSTO").ToString.Trim) Then
                    ' The product id is the trimmed CODSTO cut to 15 characters. That same
                    ' truncated value keys the lookups in ProductosMarcasRubros and
                    ' ProductosPrecios, so the source rows must carry the matching value.
                    myIdProducto = Strings.Left(linea.Item("CODSTO").ToString.Trim, 15)
                    sql = "SELECT COUNT(*) as registros from Productos "
                    sql = sql + " WHERE IdProducto = @IdProducto"
                    Sq = New SqlCommand(sql, myConnection)
                    Sq.Parameters.AddWithValue("@IdProducto", myIdProducto)
                    drSql = Sq.ExecuteReader
                    drSql.Read()
                    myExisteID = (drSql.GetValue(0) = 1)
                    drSql.Close()
                    drSql = Nothing
                    Sq = Nothing
                    ' These defaults are reset on every row, so a product without brand/category
                    ' rows does not inherit the previous product's values.
                    myStockInicialSet = 1
                    myIdMarca = 1
                    myIdRubro = 1
                    ' If several rows match, the last one wins. Integer.TryParse sets its target
                    ' to 0 when parsing fails, so a non-numeric CODDET yields brand 0 rather than
                    ' the default 1.
                    Dim filasMarcasRubros() As DataRow = Me.DSMigrador.Tables("ProductosMarcasRubros").Select(String.Format("CODSTO = '{0}'", myIdProducto))
                    For Each dr As DataRow In filasMarcasRubros
                        Integer.TryParse(dr.Item("CODDET").ToString, myIdMarca)
                        Integer.TryParse(dr.Item("CODAGR").ToString, myIdRubro)
                    Next
                    If myExisteID = False Then
                        ' A new product is inserted with many fixed defaults. An existing product
                        ' has only its brand, category and description updated.
                        sql = Productos_I(myIdProducto,
                                                Strings.Left(linea.Item("DESCRI").ToString.Trim.Replace("'", "´"), 60),
                                                Decimal.Zero, "", myIdMarca, 0, myIdRubro, myIdProveedor, 0, "IVA", 21, Decimal.Zero,
                                                True, True, False, False, "", False, False, "", False, False, True, True, 1, False, False, False, "", "", "", "", 0, True, myStockInicialSet, Decimal.Zero, 0, "", "", True, False, False, False, "")
                    Else
                        sql = Productos_U(myIdProducto,
                                                myIdMarca,
                                                myIdRubro, Strings.Left(linea.Item("DESCRI").ToString.Trim.Replace("'", "´"), 60))
                    End If
                    Execute(sql, CommandType.Text)
                    ' Decimal.Round uses banker's rounding, so 12.345 becomes 12.34 and 12.355
                    ' becomes 12.36. A DBNull in COSTO fails the conversion and sends the row to
                    ' Catch after the product row has already been written.
                    myPrecioCosto = Decimal.Round(linea.Item("COSTO"), 2)
                    myPrecioFinal = Decimal.Round(linea.Item("PUCALCULADO"), 2)

                    ' Insert or update for each branch follows whether the product itself existed,
                    ' not whether that branch row exists.
                    For idx As Integer = 1 To CantSucursales
                        If Not myExisteID Then
                            sql = ProductosSucursales_I(myIdProducto, idx,
                                                                      0, myPrecioCosto,
                                                                  0, 0, 0, 0, "Admin")
                        Else
                            sql = ProductosSucursales_U(myIdProducto, idx,
                                                                      0, myPrecioCosto,
                                                                  0, 0, 0, 0, "Admin")
                        End If

                        Execute(sql, CommandType.Text)
                        ' The price rows are selected again inside the branch loop, so every list
                        ' price is written once for each branch.
                        Dim filasPrecios() As DataRow = Me.DSMigrador.Tables("ProductosPrecios").Select(String.Format("CODSTO = '{0}'", myIdProducto))
                        For Each dr As DataRow In filasPrecios
                            ' A non-numeric CODLISTA throws here and abandons the remaining
                            ' branches and prices of this product; rows already executed for it
                            ' stay written.
                            myIdListaPrecios = Integer.Parse(dr.Item("CODLISTA").ToString)
                            ' Decimal.TryParse sets myPrecioFinal to 0 on failure. The value taken
                            ' from PUCALCULADO is therefore replaced by each row's PU, and an
                            ' unparsable PU writes 0.
                            Decimal.TryParse(dr.Item("PU").ToString, myPrecioFinal)
                            myFechaCambio = Date.Now
                            ' A failed Date.TryParse leaves DateTime.MinValue, which is below the
                            ' 1910 cutoff and is replaced by the current time; any real date
                            ' before 1910 gets the same treatment.
                            Date.TryParse(dr.Item("ULTIMO_CAMBIO").ToString, myFechaCambio)
                            If myFechaCambio < #1/1/1910# Then
                                myFechaCambio = Date.Now
                            End If

                            ' Existence is checked per product, branch and list combination, so
                            ' each combination is inserted once and updated on later runs.
                            sql = String.Format("SELECT COUNT(*) as registros from ProductosSucursalesPrecios WHERE IdProducto = @IdProducto and idsucursal = {0} and idlistaprecios = {1}", idx, myIdListaPrecios)
                            Sq = New SqlCommand(sql, myConnection)
                            Sq.Parameters.AddWithValue("@IdProducto", myIdProducto)
                            drSql = Sq.ExecuteReader
                            drSql.Read()
                            myExistePrecio = (drSql.GetValue(0) = 1)
                            drSql.Close()
                            drSql = Nothing
                            Sq = Nothing

                            If myExistePrecio = False Then
                                sql = ProductosSucursalesPrecios_I(myIdProducto, idx, myIdListaPrecios, myPrecioFinal, myFechaCambio, "Admin")
                            Else
                                sql = ProductosSucursalesPrecios_U(myIdProducto, idx, myIdListaPrecios, myPrecioFinal, myFechaCambio, "Admin")
                            End If
                            Execute(sql, CommandType.Text)
                        Next

                    Next
                End If

            Catch ex As Exception
                Dim sw As StreamWriter
                sw = My.Computer.FileSystem.OpenTextFileWriter("Migrador_Log.txt", True)
                sw.WriteLine(sql)
                sw.WriteLine(ex.Message)
                sw.Close()
                If Not ex.Message.Contains("Infracción de la restricción PRIMARY KEY") Then
                    RegistrosProductos = RegistrosProductos + 1
                    If MessageBox.Show(ex.Message & Environment.NewLine & Environment.NewLine & "¿Desea continuar?" & Environment.NewLine & Environment.NewLine & "---------------------------------" & vbCr & sql, Me.Text, MessageBoxButtons.YesNo) = DialogResult.No Then Exit For
                End If
            End Try
        Next linea

        ' This only reports totals; there is no commit or decline step because no transaction was
        ' opened.
        vResul = DialogResult.Yes
        sb = New System.Text.StringBuilder
        If RegistrosProductos > 0 Then
            sb.AppendLine("No se migraron " + RegistrosProductos.ToString + " Producto.")
        End If
        sb.AppendLine((NumeroRegistro - RegistrosProductos).ToString + " Productos fueron migrados con exito!!!!")
        MessageBox.Show(sb.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
#End Region
#Region "ProductosProveedores"
    ''' <summary>
    ''' Links products to suppliers inside one transaction with the same confirm-or-throw ending as
    ''' the other migrations.
    ''' </summary>
    Public Sub MigrarProductosProveedores()
        CreateConnection()
        myConnection.Open()
        myTransaction = myConnection.BeginTransaction
        myCommand = Me.myProvider.CreateCommand
        myCommand.Connection = Me.myConnection
        myCommand.Transaction = Me.myTransaction
        myCommand.CommandType = CommandType.Text

        Dim myExisteID As Boolean
        Dim Sq As SqlCommand
        Dim RegistrosMigrar As Integer = 0
        Dim vResul As DialogResult
        Dim NumeroRegistro As Integer = 0
        Dim dr As SqlDataReader
        Dim sql As String = ""
        Dim IdProveedor As Long = 0
        Dim IdProducto As String

        pgb.Maximum = Me.DSMigrador.Tables("ProductosProveedores").Rows.Count
        pgb.Minimum = 0
        pgb.Value = 0

        For Each linea As DataRow In Me.DSMigrador.Tables("ProductosProveedores").Rows
            System.Windows.Forms.Application.DoEvents()

            Try
                NumeroRegistro = NumeroRegistro + 1
                pgb.Value = NumeroRegistro
                ' The product id is truncated to 15 characters exactly as in MigrarProductos, so
                ' links point at the same ids.
                IdProducto = Strings.Left(linea.Item("COD_ARTI").ToString.Trim, 15)
                ' A blank or non-numeric ULP_ARTI makes Long.Parse throw, and the row is counted
                ' as a failure.
                IdProveedor = Long.Parse(linea.Item("ULP_ARTI").ToString.Trim)
                sql = "SELECT COUNT(*) as registros from ProductosProveedores "
                sql = sql & " WHERE IdProveedor = " & IdProveedor.ToString & " AND IdProducto = @IdProducto"
                Sq = New SqlCommand(sql, myConnection, myTransaction)
                Sq.Parameters.AddWithValue("@IdProducto", IdProducto)
                dr = Sq.ExecuteReader
                dr.Read()
                myExisteID = (dr.GetValue(0) = 1)
                dr.Close()
                dr = Nothing
                Sq = Nothing

                If myExisteID = False Then
                    ' For a new link, the Productos_UIdProveedor statement runs first, then the
                    ' insert. If parsing PCOA_ARTI or FUAC_ARTI fails after that, the first
                    ' statement stays in the transaction and is committed along with the rest if
                    ' the user confirms.
                    sql = Productos_UIdProveedor(IdProducto, IdProveedor)
                    Execute(sql, CommandType.Text)
                    sql = ProductosProveedores_I(IdProveedor, IdProducto, Strings.Left(linea.Item("CAP_ARTI").ToString, 20), Decimal.Parse(linea.Item("PCOA_ARTI").ToString), DateTime.Parse(linea.Item("FUAC_ARTI").ToString), 0, 0, 0, 0, 0, 0, 0)
                Else
                    ' The update path passes neither cost nor date, so existing links keep those
                    ' values.
                    sql = ProductosProveedores_U(IdProducto, IdProveedor, Strings.Left(linea.Item("CAP_ARTI").ToString, 20), 0, 0, 0, 0, 0, 0, 0)
                End If
                Execute(sql, CommandType.Text)
            Catch ex As Exception
                Dim sw As StreamWriter
                sw = My.Computer.FileSystem.OpenTextFileWriter("Migrador_Log.txt", True)
                sw.WriteLine(sql)
                sw.WriteLine(ex.Message)
                sw.Close()
                If Not ex.Message.Contains("Infracción de la restricción PRIMARY KEY") Then
                    RegistrosMigrar = RegistrosMigrar + 1
                    If MessageBox.Show(ex.Message & vbCr & "---------------------------------" & vbCr & sql + " sigue?", Me.Text, MessageBoxButtons.YesNo) = DialogResult.No Then Exit For
                End If
            End Try
        Next linea
        vResul = DialogResult.Yes
        If RegistrosMigrar > 0 Then
            vResul = MessageBox.Show("No se migraron " + RegistrosMigrar.ToString + " Productos. " & "Confirma la actualizacion ?", Me.Text, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question)
        End If
        If vResul = DialogResult.Yes Then
            myTransaction.Commit()
            MessageBox.Show((NumeroRegistro - RegistrosMigrar).ToString + " Productos fueron migrados con exito!!!!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            pgb.Value = 0
        Else
            Throw New Exception("No se grabaron los registros")
        End If
    End Sub
#End Region
#Region "ListasPrecios"
    Public Sub MigrarListaPrecios()
        CreateConnection()
        myConnection.Open()
        myTransaction = myConnection.BeginTransaction

        myCommand = Me.myProvider.CreateCommand
        myCommand.Connection = Me.myConnection
        myCommand.Transaction = Me.myTransaction
        myCommand.CommandType = CommandType.Text

        Dim myExisteID As Boolean
        Dim Sq As SqlCommand
        Dim RegistrosListas As Integer = 0
        Dim vResul As DialogResult
        Dim NumeroRegistro As Integer = 0
        Dim Id As Integer
        Dim dr As SqlDataReader
        Dim sql As String = ""

        pgb.Maximum = Me.DSMigrador.Tables("ListaPrecios").Rows.Count
        pgb.Minimum = 0
        pgb.Value = 0

        For Each linea As DataRow In Me.DSMigrador.Tables("ListaPrecios").Rows
            System.Windows.Forms.Application.DoEvents()

            Try
                NumeroRegistro = NumeroRegistro + 1
                pgb.Value = NumeroRegistro
                ' CODLISTA must parse as an integer; otherwise the row goes to Catch and is
                ' counted.
                Id = Integer.Parse(linea.Item("CODLISTA").ToString.Trim)
                sql = "SELECT COUNT(*) as registros from ListasDePrecios "
                sql = sql & " WHERE IdListaPrecios = " & Id.ToString
                Sq = New SqlCommand(sql, myConnection, myTransaction)
                dr = Sq.ExecuteReader
                dr.Read()
                myExisteID = (dr.GetValue(0) = 1)
                dr.Close()
                dr = Nothing
                Sq = Nothing

                If myExisteID = False Then
                    ' The description is cut to 50 characters, and its first 10 serve as the short
                    ' name. NumeroRegistro, the row's position in the DataSet, is passed as a
                    ' numeric argument, so it depends on row order. An unparsable FECGEN throws
                    ' into Catch.
                    sql = ListasDePrecios_I(Id, Strings.Left(linea.Item("DESCRI").ToString, 50), DateTime.Parse(linea.Item("FECGEN").ToString), "admin", 0, NumeroRegistro, True, Strings.Left(linea.Item("DESCRI").ToString, 10), 0)
                Else
                    sql = ListasDePrecios_U(Id, Strings.Left(linea.Item("DESCRI").ToString, 50), DateTime.Parse(linea.Item("FECGEN").ToString), 0, NumeroRegistro, True, Strings.Left(linea.Item("DESCRI").ToString, 10), 0)
                End If
                Execute(sql, CommandType.Text)
            Catch ex As Exception
                Dim sw As StreamWriter
                sw = My.Computer.FileSystem.OpenTextFileWriter("Migrador_Log.txt", True)
                sw.WriteLine(sql)
                sw.WriteLine(ex.Message)
                sw.Close()
                If Not ex.Message.Contains("Infracción de la restricción PRIMARY KEY") Then
                    RegistrosListas = RegistrosListas + 1
                    If MessageBox.Show(ex.Message & vbCr & "---------------------------------" & vbCr & sql + " sigue?", Me.Text, MessageBoxButtons.YesNo) = DialogResult.No Then Exit For
                End If
            End Try
        Next linea
        vResul = DialogResult.Yes
        If RegistrosListas > 0 Then
            vResul = MessageBox.Show("No se migraron " + RegistrosListas.ToString + " Listas de Precios. " & "Confirma la actualizacion ?", Me.Text, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question)
        End If
        If vResul = DialogResult.Yes Then
            myTransaction.Commit()
            MessageBox.Show((NumeroRegistro - RegistrosListas).ToString + " Listas de Precios fueron migrados con exito!!!!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            pgb.Value = 0
        Else
            Throw New Exception("No se grabaron los registros")
        End If
    End Sub
#End Region
#Region "Localidades"
    Public Sub MigrarLocalidades()
        CreateConnection()
        myConnection.Open()
        myTransaction = myConnection.BeginTransaction

        myCommand = Me.myProvider.CreateCommand
        myCommand.Connection = Me.myConnection
        myCommand.Transaction = Me.myTransaction
        myCommand.CommandType = CommandType.Text

        Dim myExisteID As Boolean
        Dim Sq As SqlCommand
        Dim RegistrosLocalidades As Integer = 0
        Dim vResul As DialogResult
        Dim NumeroRegistro As Integer = 0
        Dim Nombre As String
        Dim dr2() As DataRow
        Dim IdProvincia As String = ""
        Dim dr As SqlDataReader
        Dim sql As String = ""
        Dim Id As Integer = 0

        pgb.Maximum = Me.DSMigrador.Tables("Localidades").Rows.Count
        pgb.Minimum = 0
        pgb.Value = 0

        For Each linea As DataRow In Me.DSMigrador.Tables("Localidades").Rows
            System.Windows.Forms.Application.DoEvents()

            Try
                NumeroRegistro = NumeroRegistro + 1
                pgb.Value = NumeroRegistro
                ' Rows with a blank CODPOS are skipped but still counted in NumeroRegistro.
                If Not String.IsNullOrEmpty(linea.Item("CODPOS").ToString.Trim) Then
                    ' CInt throws on non-numeric text, which sends the row to Catch.
                    Id = CInt(Strings.Left(linea.Item("CODPOS").ToString.Trim, 15))
                    ' Code 0 becomes the placeholder 9999, which always takes the insert path with
                    ' province "SF" and name "A definir". A second such row hits a primary-key
                    ' violation that is only logged, not counted.
                    If Id = 0 Then Id = 9999
                    If Id = 9999 Then
                        myExisteID = False
                        IdProvincia = "SF"
                        Nombre = "A definir"
                    Else
                        sql = "SELECT COUNT(*) as registros from Localidades "
                        sql = sql & " WHERE IdLocalidad = " & Id & ""
                        Sq = New SqlCommand(sql, myConnection, myTransaction)
                        dr = Sq.ExecuteReader
                        dr.Read()
                        myExisteID = (dr.GetValue(0) = 1)
                        dr.Close()
                        dr = Nothing
                        Sq = Nothing
                        ' If no province row matches NUMPRO, IdProvincia keeps the previous row's
                        ' value, or "" for the first row.
                        dr2 = Me.DSMigrador.Tables("Provincias").Select(String.Format("NUMPRO = '{0}'", linea.Item("NUMPRO").ToString.Trim))
                        If dr2.Length > 0 Then
                            Dim nombreProvincia As String = dr2(0).Item("NOMBRE").ToString.Trim
                            ' Names are matched exactly after trimming, so accents and case
                            ' matter: "Córdoba" written with an accent falls to Case Else and gets
                            ' "SF".
                            Select Case nombreProvincia
                                Case "Buenos Aires"
                                    IdProvincia = "BS"
                                Case "Capital"
                                    IdProvincia = "CF"
                                Case "Cordoba"
                                    IdProvincia = "CB"
                                Case "Entre Ríos"
                                    IdProvincia = "ER"
                                Case "Santa Fe"
                                    IdProvincia = "SF"
                                Case "Corrientes"
                                    IdProvincia = "CF"
                                Case Else
                                    IdProvincia = "SF"
                            End Select
                        End If

                        ' The locality name gets the same quote replacement as elsewhere, is cut
                        ' to 60 characters, and falls back to "A definir" when blank.
                        Nombre = Strings.Left(linea.Item("NOMLOC").ToString.Trim().Replace("'", "´"), 60)
                        If Nombre = "" Or Id = 0 Then Nombre = "A definir"
                    End If

                    If myExisteID = False Then
                        sql = Localidades_I(Id, IdProvincia, Nombre)
                    Else
                        sql = Localidades_U(Id, IdProvincia, Nombre)
                    End If
                    Execute(sql, CommandType.Text)
                End If
            Catch ex As Exception
                Dim sw As StreamWriter
                sw = My.Computer.FileSystem.OpenTextFileWriter("Migrador_Log.txt", True)
                sw.WriteLine(sql)
                sw.WriteLine(ex.Message)
                sw.Close()
                If Not ex.Message.Contains("Infracción de la restricción PRIMARY KEY") Then
                    RegistrosLocalidades = RegistrosLocalidades + 1
                    If MessageBox.Show(ex.Message & vbCr & "---------------------------------" & vbCr & sql + " sigue?", Me.Text, MessageBoxButtons.YesNo) = DialogResult.No Then Exit For
                End If
            End Try
        Next linea
        vResul = DialogResult.Yes
        If RegistrosLocalidades > 0 Then
            vResul = MessageBox.Show("No se migraron " + RegistrosLocalidades.ToString + " Localidades. " & "Confirma la actualizacion ?", Me.Text, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question)
        End If
        If vResul = DialogResult.Yes Then
            myTransaction.Commit()
            MessageBox.Show((NumeroRegistro - RegistrosLocalidades).ToString + " Localidades fueron migradas con exito!!!!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            pgb.Value = 0
        Else
            Throw New Exception("No se grabaron los registros")
        End If
    End Sub
#End Region

End Class
