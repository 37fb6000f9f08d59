Imports System.IO
Imports System.Globalization
Imports System.Threading
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Common


Partial Public Class Migrador
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These are per-tab status strips with an info label, a progress bar and a count label. Of
    ''' these, only the tssRegistros labels are written here, by btnCargarInfo_Click.
    ''' </summary>
    Protected Friend WithEvents stsEstadoMarcas As System.Windows.Forms.StatusStrip
    Protected Friend WithEvents tssInfoMarcas As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents tspBarraMarcas As System.Windows.Forms.ToolStripProgressBar
    Protected WithEvents tssRegistrosMarcas As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents stsEstadoRubros As System.Windows.Forms.StatusStrip
    Protected Friend WithEvents tssInfoRubros As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents tspBarraRubros As System.Windows.Forms.ToolStripProgressBar
    Protected WithEvents tssRegistrosRubros As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents stsEstadoLocalidades As System.Windows.Forms.StatusStrip
    Protected Friend WithEvents tssInfoLocalidades As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents tspBarraLocalidades As System.Windows.Forms.ToolStripProgressBar
    Protected WithEvents tssRegistrosLocalidades As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents stsEstadoClientes As System.Windows.Forms.StatusStrip
    Protected Friend WithEvents tssInfoClientes As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents tspBarraClientes As System.Windows.Forms.ToolStripProgressBar
    Protected WithEvents tssRegistrosClientes As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents stsEstadoProveedores As System.Windows.Forms.StatusStrip
    Protected Friend WithEvents tssInfoProveedores As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents tspBarraProveedores As System.Windows.Forms.ToolStripProgressBar
    Protected WithEvents tssRegistrosProveedores As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents stsEstadoProductosProveedores As System.Windows.Forms.StatusStrip
    Protected Friend WithEvents tssInfoProductosProveedores As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents tspBarraProductosProveedores As System.Windows.Forms.ToolStripProgressBar
    Protected WithEvents tssRegistrosProductosProveedores As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents stsEstadoListaPrecios As System.Windows.Forms.StatusStrip
    Protected Friend WithEvents tssInfoListaPrecios As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents tspBarraListaPrecios As System.Windows.Forms.ToolStripProgressBar
    Protected WithEvents tssRegistrosListaPrecios As System.Windows.Forms.ToolStripStatusLabel

    ''' <summary>
    ''' Sets the thread culture for the whole session, so later number parsing and formatting use
    ''' "." for decimals and "," for groups, and short dates use dd/MM/yyyy.
    ''' </summary>
    Private Sub Migrador_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Me.Text = Me.Text & " - Version: " & My.Application.Info.Version.ToString


        Dim nfi As NumberFormatInfo
        Dim ci As CultureInfo
        ' ci is a clone of the current culture, so its formats can be changed.
        ci = CType(System.Globalization.CultureInfo.CurrentCulture.Clone(), CultureInfo)

        ' The number format comes from a new culture of the same name built with useUserOverride
        ' False. It therefore starts from that culture's defaults rather than the user's own
        ' settings, before the separators below are forced.
        nfi = New System.Globalization.CultureInfo(System.Globalization.CultureInfo.CurrentCulture.ToString(), False).NumberFormat


        nfi.NumberDecimalSeparator = "."
        nfi.NumberGroupSeparator = ","
        nfi.NumberDecimalDigits = 2
        nfi.CurrencyDecimalDigits = 2
        nfi.CurrencyDecimalSeparator = "."
        nfi.CurrencyGroupSeparator = ","

        ci.NumberFormat = nfi
        ci.DateTimeFormat.DateSeparator = "/"
        ci.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        ci.DateTimeFormat.ShortTimePattern = "HH:mm:ss"

        ' This applies to the UI thread, where the migrators run, which is why Decimal.TryParse in
        ' MigrarClientes follows these separators.
        Thread.CurrentThread.CurrentCulture = ci

        ' The splash screen is shown, painted once and closed right away.
        SplashScreen1.Show()
        SplashScreen1.Refresh()
        SplashScreen1.Close()
    End Sub

    ''' <summary>
    ''' Runs the migration for the selected tab, and a tab with no branch does nothing.
    ''' </summary>
    Private Sub btnMigrarDatos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMigrarDatos.Click
        Try
            ' The button stays disabled while a migration runs, because the migrators call
            ' DoEvents and could otherwise be started again.
            btnMigrarDatos.Enabled = False

            If tbcPrincipal.SelectedTab Is tbpMarcas Then
                MigrarMarcas()
            ElseIf tbcPrincipal.SelectedTab Is tbpRubros Then
                MigrarRubros()
            ElseIf tbcPrincipal.SelectedTab Is tbpProductos Then
                MigrarProductos()
            ElseIf tbcPrincipal.SelectedTab Is tbpLocalidades Then
                MigrarLocalidades()
            ElseIf tbcPrincipal.SelectedTab Is tbpVendedores Then
                MigrarEmpleados()
            ElseIf tbcPrincipal.SelectedTab Is tbpClientes Then
                MigrarClientes()
            ElseIf tbcPrincipal.SelectedTab Is tbpProveedores Then
                MigrarProveedores()
            ElseIf tbcPrincipal.SelectedTab Is tbpProductosProveedores Then
                MigrarProductosProveedores()
            ElseIf tbcPrincipal.SelectedTab Is tbpListaPrecios Then
                MigrarListaPrecios()
            ElseIf tbcPrincipal.SelectedTab Is tbpTransportes Then
                MigrarTransportes()
            End If

        Catch ex As Exception
            ' After Commit the transaction's Connection is Nothing, so a rollback is tried only
            ' while the transaction is still pending on an open connection. This covers the
            ' migrators' "No se grabaron los registros" exception as well as errors raised in
            ' their setup steps.
            If myTransaction IsNot Nothing AndAlso myTransaction.Connection IsNot Nothing AndAlso myTransaction.Connection.State <> ConnectionState.Closed Then
                myTransaction.Rollback()
            End If
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            btnMigrarDatos.Enabled = True
            ' Runs after every branch and closes the connection that the migrator opened.
            myConnection.Close()
        End Try
    End Sub

    Private Sub cmdSql_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSql.Click
        Dim strData As String
        strData = ConexionCadena
        ' InputBox returns an empty string on Cancel, so an empty answer keeps the current
        ' connection string.
        strData = InputBox("Conexion:", "", strData)
        If strData = "" Then
            Exit Sub
        End If
        ConexionCadena = strData
    End Sub

    Private Sub btnBuscarCarpeta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscarCarpeta.Click
        Try

            ' A cancelled dialog or an empty selection clears the folder box, and an empty folder
            ' box makes btnCargarInfo_Click do nothing.
            If fbdCarpeta.ShowDialog = Windows.Forms.DialogResult.OK Then
                If Not String.IsNullOrEmpty(fbdCarpeta.SelectedPath) Then
                    txtCarpeta.Text = fbdCarpeta.SelectedPath
                Else
                    txtCarpeta.Text = String.Empty
                End If
            Else
                txtCarpeta.Text = String.Empty
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every source table from the chosen folder into DSMigrador and binds the tables to the
    ''' grids. Each DBF call reads the same folder, and Merge adds its result to the form's DataSet.
    ''' </summary>
    Private Sub btnCargarInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCargarInfo.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            ' Exit Sub inside Try still runs Finally, so the cursor is restored.
            If String.IsNullOrEmpty(txtCarpeta.Text) Then
                Exit Sub
            End If

            ' Tables are not cleared first, so loading a second time merges into the rows already
            ' there.
            Me.DSMigrador.Merge(New DBF(txtCarpeta.Text).GetMarcas())
            Me.DSMigrador.Merge(New DBF(txtCarpeta.Text).GetRubros())


            Me.DSMigrador.Merge(New DBF(txtCarpeta.Text).GetProductos())
            Me.DSMigrador.Merge(New DBF(txtCarpeta.Text).GetProductosPrecios())
            Me.DSMigrador.Merge(New DBF(txtCarpeta.Text).GetProductosMarcasRubros())
            Me.DSMigrador.Merge(New DBF(txtCarpeta.Text).GetProductosProveedores())


            Me.DSMigrador.Merge(New DBF(txtCarpeta.Text).GetProvincias())
            Me.DSMigrador.Merge(New DBF(txtCarpeta.Text).GetLocalidades())
            Me.DSMigrador.Merge(New DBF(txtCarpeta.Text).GetEmpleados())
            Me.DSMigrador.Merge(New DBF(txtCarpeta.Text).GetClientes())
            Me.DSMigrador.Merge(New DBF(txtCarpeta.Text).GetZonas())
            Me.DSMigrador.Merge(New DBF(txtCarpeta.Text).GetProveedores())
            Me.DSMigrador.Merge(New DBF(txtCarpeta.Text).GetListaPrecios())
            Me.DSMigrador.Merge(New DBF(txtCarpeta.Text).GetTiposClientes())
            Me.DSMigrador.Merge(New DBF(txtCarpeta.Text).GetTransportes())

            ' The migrators read these same DSMigrador tables by name, so what each grid shows is
            ' what gets migrated.
            dgvMarcas.DataSource = Me.DSMigrador.Tables("Marcas")
            dgvRubros.DataSource = Me.DSMigrador.Tables("Rubros")
            dgvProductos.DataSource = Me.DSMigrador.Tables("Productos")
            dgvLocalidades.DataSource = Me.DSMigrador.Tables("Localidades")
            dgvClientes.DataSource = Me.DSMigrador.Tables("Clientes")
            dgvVendedores.DataSource = Me.DSMigrador.Tables("Empleados")
            dgvProveedores.DataSource = Me.DSMigrador.Tables("Proveedores")
            dgvProductosProveedores.DataSource = Me.DSMigrador.Tables("ProductosProveedores")
            dgvListaPrecios.DataSource = Me.DSMigrador.Tables("ListaPrecios")
            dgvTransportes.DataSource = Me.DSMigrador.Tables("Transportes")

            ' Each label shows the grid's RowCount minus one. For example, a grid reporting 11
            ' rows shows "10 Registros".
            tssRegistrosMarcas.Text = (dgvMarcas.RowCount - 1).ToString & " Registros"
            tssRegistrosRubros.Text = (dgvRubros.RowCount - 1).ToString & " Registros"
            tssRegistrosProductos.Text = (dgvProductos.RowCount - 1).ToString & " Registros"
            tssRegistrosLocalidades.Text = (dgvLocalidades.RowCount - 1).ToString & " Registros"
            tssRegistrosClientes.Text = (dgvClientes.RowCount - 1).ToString & " Registros"
            tssRegistrosProveedores.Text = (dgvProveedores.RowCount - 1).ToString & " Registros"
            tssRegistrosProductosProveedores.Text = (dgvProductosProveedores.RowCount - 1).ToString & " Registros"


            tssRegistrosListaPrecios.Text = (dgvListaPrecios.RowCount - 1).ToString & " Registros"


        Catch ex As Exception

            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally

            Me.Cursor = Cursors.Default
        End Try
    End Sub

#Region " Metodos Generales "


    ''' <summary>
    ''' Each call replaces myConnection with a new, unopened SqlClient connection built from
    ''' ConexionCadena. myProvider is also what Execute, LoadParameter and GetDataTable use to build
    ''' their objects.
    ''' </summary>
    Private Sub CreateConnection()

        myProvider = DbProviderFactories.GetFactory("System.Data.SqlClient")
        myConnection = myProvider.CreateConnection()
        myConnection.ConnectionString = ConexionCadena

    End Sub

    ''' <summary>
    ''' Runs one statement on the shared myCommand. It opens the connection if needed and attaches
    ''' myTransaction when one is set. Errors pass on to the caller, which in the migrators is the
    ''' per-row Catch.
    ''' </summary>
    Public Sub Execute(ByVal sp As String, ByVal type As CommandType)

        Try
            '''''''''''''''''''''''''''''''''''''''''''
            ' Open the Connection if not already open
            '''''''''''''''''''''''''''''''''''''''''''
            If myConnection.State <> ConnectionState.Open Then
                myConnection.Open()
            End If

            '''''''''''''''''''''''''''''''''''''''
            ' Set some properties manually
            '''''''''''''''''''''''''''''''''''''''
            myCommand.Connection = myConnection
            If myTransaction IsNot Nothing Then
                myCommand.Transaction = myTransaction
            End If
            myCommand.CommandType = type
            myCommand.CommandText = sp

            ''''''''''''''''''''''''''''''''
            ' Execute the command
            ''''''''''''''''''''''''''''''''
            myCommand.ExecuteNonQuery()

        Catch ex As Exception
            Throw ex
        Finally
            ' Parameters are cleared after every run, whether it succeeded or failed, so
            ' LoadParameter calls must come right before the Execute they belong to.
            myCommand.Parameters.Clear()
        End Try

    End Sub


    ''' <summary>
    ''' Dynamicly build a Parameter
    ''' </summary>
    Public Sub LoadParameter(ByVal name As String, ByVal direction As ParameterDirection, _
             ByVal type As DbType, ByVal value As Object)

        '''''''''''''''''''''''''''''''''''''''''
        ' Build an instance of the Parameter
        '''''''''''''''''''''''''''''''''''''''''
        Dim parameter As DbParameter = myProvider.CreateParameter

        '''''''''''''''''''''''''''''''''''''''''
        ' Populate a Parameter Object
        '''''''''''''''''''''''''''''''''''''''''
        parameter.ParameterName = name
        ' The finished parameter goes onto the shared myCommand, and the next Execute uses it and
        ' then clears it.
        parameter.Direction = direction
        parameter.DbType = type
        ' A DBNull value is sent as an empty string instead of a database null.
        If value Is DBNull.Value Then
            value = ""
        End If
        parameter.Value = value

        '''''''''''''''''''''''''''''''''''''''''
        ' Add the Paramete to the Parameters
        '''''''''''''''''''''''''''''''''''''''''
        myCommand.Parameters.Add(parameter)

    End Sub

    ''' <summary>
    ''' Runs a query on the shared connection, inside myTransaction when one is set, and returns the
    ''' first result table. It replaces myCommand with a new command, so any later Execute uses this
    ''' new command.
    ''' </summary>
    Public Function GetDataTable(ByVal query As String) As DataTable


        Try

            If (myConnection.State <> ConnectionState.Open) Then _
                myConnection.Open()

            Dim adapter As DbDataAdapter = myProvider.CreateDataAdapter

            '''''''''''''''''''''''''''''''''''''
            ' Build an instance of the Command
            '''''''''''''''''''''''''''''''''''''
            myCommand = myProvider.CreateCommand

            '''''''''''''''''''''''''''''''''''''''
            ' Build an instance of the DataSet
            '''''''''''''''''''''''''''''''''''''''
            Dim ds As New DataSet

            '''''''''''''''''''''''''''''''''''''''
            ' Set some properties manually
            '''''''''''''''''''''''''''''''''''''''
            myCommand.Connection = myConnection
            If myTransaction IsNot Nothing Then
                myCommand.Transaction = myTransaction
            End If
            myCommand.CommandText = query

            ''''''''''''''''''''''''''''''''''
            ' Get a DataSet of the results
            ''''''''''''''''''''''''''''''''''
            adapter.SelectCommand = myCommand
            ' Fill adds one table per result set, and only the first of them is returned.
            adapter.Fill(ds)

            '''''''''''''''''''''''''
            ' Return Value
            '''''''''''''''''''''''''
            Return ds.Tables(0)

        Catch ex As Exception

            Throw ex
        Finally
            ' The shared connection is closed whether the query succeeded or failed.
            myConnection.Close()
        End Try
    End Function

#End Region


#Region " Metodos de Migradores "

    ''' <summary>
    ''' Migrates brands in one transaction, following the same pattern as the other migrators. Each
    ''' row gets an existence check, an insert or update, and its own error handling, and at the end
    ''' the transaction is committed or an exception is thrown.
    ''' </summary>
    Public Sub MigrarMarcas()
        CreateConnection()

        myConnection.Open()
        myTransaction = myConnection.BeginTransaction
        myCommand = myProvider.CreateCommand
        myCommand.Connection = myConnection
        myCommand.Transaction = myTransaction
        myCommand.CommandType = CommandType.Text

        Dim bolExisteRegistro As Boolean
        Dim Command As SqlClient.SqlCommand
        Dim mensaje As DialogResult
        Dim intNumeroDeError As Integer
        Dim intCantidadDeRegistrosMigrados As Integer
        intNumeroDeError = 0
        intCantidadDeRegistrosMigrados = 0
        Dim strSQl As String
        Dim Reader As SqlClient.SqlDataReader
        Dim intID As Integer
        strSQl = ""
        intID = 0
        Dim sDescripcion As String
        sDescripcion = ""

        pgb.Maximum = Me.DSMigrador.Tables("Marcas").Rows.Count
        pgb.Minimum = 0
        pgb.Value = 0

        For Each objRow As DataRow In Me.DSMigrador.Tables("Marcas").Rows
            Application.DoEvents()
            Try
                intCantidadDeRegistrosMigrados = intCantidadDeRegistrosMigrados + 1
                pgb.Value = intCantidadDeRegistrosMigrados
                ' Rows with a blank CODDET are counted but skipped.
                If Not String.IsNullOrEmpty(objRow("CODDET").ToString.Trim) Then

                    ' The code is cut to 15 characters before CInt. A value that is not numeric or
                    ' lies outside Integer range throws, and the row's Catch handles it.
                    intID = CInt(Strings.Left(objRow("CODDET").ToString.Trim, 15))
                    strSQl = "SELECT COUNT(*) as registros from Marcas "
                    strSQl = strSQl & " WHERE IdMarca = " & intID.ToString


                    Command = New SqlClient.SqlCommand(strSQl, myConnection, myTransaction)
                    Reader = Command.ExecuteReader
                    Reader.Read()

                    ' True only when exactly one brand has that id.
                    bolExisteRegistro = Reader.GetValue(0) = 1
                    Reader.Close()
                    Reader = Nothing
                    Command = Nothing


                    ' When VALOR starts with three numeric characters, they are dropped. For
                    ' example, "012 ACME" becomes "ACME". Otherwise the first 60 characters are
                    ' kept, and quotes are swapped for ´ in both cases.
                    If IsNumeric(Strings.Left(objRow("VALOR").ToString.Trim.Replace("'", "´"), 3)) Then
                        sDescripcion = Strings.Left(Strings.Mid(objRow("VALOR").ToString.Trim.Replace("'", "´").ToString, 4).Trim, 60)
                    Else
                        sDescripcion = Strings.Left((objRow("VALOR").ToString.Trim.Replace("'", "´")), 60).Trim
                    End If

                    ' Unlike Empleados, brands that already exist are updated with the new
                    ' description.
                    If Not bolExisteRegistro Then
                        strSQl = Marcas_I(intID, sDescripcion, cero)
                    Else
                        strSQl = Marcas_U(intID, sDescripcion, cero)
                    End If

                    Me.Execute(strSQl, System.Data.CommandType.Text)

                End If
            Catch ex As Exception
                Dim sw As System.IO.StreamWriter

                sw = My.Computer.FileSystem.OpenTextFileWriter("Migrador_Log.txt", True)
                sw.WriteLine(strSQl)
                sw.WriteLine(ex.Message)

                sw.Close()

                ' Primary-key violations are only logged. Other errors prompt first and are then
                ' counted, and No ends the loop.
                If Not ex.Message.Contains("Infracción de la restricción PRIMARY KEY") Then
                    mensaje = MessageBox.Show(ex.Message & vbCr & "---------------------------------" & vbCr & strSQl & " sigue?", Me.Text, MessageBoxButtons.YesNo)
                    intNumeroDeError = intNumeroDeError + 1
                    If mensaje = Windows.Forms.DialogResult.No Then
                        Exit For
                    End If
                End If

            End Try
        Next

        ' With no counted errors the commit goes ahead without asking.
        mensaje = DialogResult.Yes

        If intNumeroDeError > 0 Then
            mensaje = MessageBox.Show("No se migraron " & intNumeroDeError.ToString & " Marcas. Confirma la actualizacion ?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End If

        If (mensaje = Windows.Forms.DialogResult.Yes) Then
            myTransaction.Commit()
            ' The figure is rows read minus counted errors, so rows skipped for a blank code are
            ' included in it.
            MessageBox.Show((intCantidadDeRegistrosMigrados - intNumeroDeError).ToString & " Marcas fueron migradas con exito!!!!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            pgb.Value = 0
        Else
            ' Thrown to btnMigrarDatos_Click, which rolls back the pending transaction.
            Throw New Exception("No se grabaron los registros")
        End If

    End Sub


#End Region

End Class
