Imports System.IO
Imports System.Data
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.Common

Partial Public Class Migrador
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Migrates the rows of the Empleados table in DSMigrador inside one transaction opened here on
    ''' a new connection. The transaction is committed at the end, or an exception is thrown so that
    ''' btnMigrarDatos_Click rolls it back. Execute later reuses the myCommand and myTransaction set
    ''' up in these first lines.
    ''' </summary>
    Public Sub MigrarEmpleados()
        Dim existe As Boolean = False
        CreateConnection()
        myConnection.Open()
        myTransaction = myConnection.BeginTransaction
        myCommand = myProvider.CreateCommand
        myCommand.Connection = myConnection
        myCommand.Transaction = myTransaction
        myCommand.CommandType = CommandType.Text

        Dim SqlCommand As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader

        Dim conError As Integer = 0

        Dim nRegs As Integer = 0

        Dim sSql As String = ""

        Dim codVen As Integer = 0

        ' The bar moves one step per source row, including rows skipped for a blank code, so nRegs
        ' never passes Maximum.
        pgb.Maximum = DSMigrador.Tables("Empleados").Rows.Count
        pgb.Minimum = 0
        pgb.Value = 0

        For Each Fila As DataRow In DSMigrador.Tables("Empleados").Rows
            ' DoEvents lets the form repaint the bar between rows. btnMigrarDatos_Click keeps its
            ' button disabled meanwhile, so the migration cannot be started a second time.
            Application.DoEvents()
            Try
                nRegs += 1
                pgb.Value = nRegs
                ' A DBNull code gives an empty string here, so those rows are counted in nRegs but
                ' produce no SQL.
                If Not String.IsNullOrEmpty(Fila!CODVEN.ToString.Trim) Then


                    ' A non-numeric code makes Parse throw. The row's Catch then logs it and
                    ' counts it as an error.
                    codVen = Integer.Parse(Fila!CODVEN.ToString.Trim)

                    sSql = String.Format("SELECT COUNT(*) as registros from Empleados WHERE TipoDocEmpleado = 'COD' and NroDocEmpleado = {0}", codVen)
                    SqlCommand = New SqlClient.SqlCommand(sSql, myConnection, myTransaction)
                    reader = SqlCommand.ExecuteReader()
                    reader.Read()
                    ' existe is true only when the count is exactly 1.
                    existe = (reader.GetValue(0) = 1)
                    reader.Close()
                    reader = Nothing
                    SqlCommand = Nothing
                    If Not existe Then
                        ' The seller code is stored as the document number under type 'COD'.
                        ' Single quotes in the name are swapped for ´ so it can sit inside a
                        ' quoted SQL literal, and the name is cut to 60 characters.
                        sSql = Empleados_I("COD", CStr(codVen), Strings.Left(Fila!NOMBRE.ToString.Trim.Replace("'", "´"), 60), "", "", True, False, "")
                    End If
                    Execute(sSql, CommandType.Text)
                End If
            Catch ex As Exception
                ' Each failing row appends the SQL last built and the error text to
                ' Migrador_Log.txt in the working directory.
                Dim SW1 As IO.StreamWriter
                SW1 = My.Computer.FileSystem.OpenTextFileWriter("Migrador_Log.txt", True)
                SW1.WriteLine(sSql)
                SW1.WriteLine(ex.Message)
                SW1.Close()

                'Si hubo error
                If Not ex.Message.Contains("Infracción de la restricción PRIMARY KEY") Then
                    ' Errors whose message contains the primary-key violation text are logged but
                    ' neither counted nor shown, so those rows still appear in the success figure.
                    conError += 1
                    ' Answering No stops the loop and any other answer moves on to the next row.
                    ' Statements already run stay pending in the transaction either way.
                    If Not MessageBox.Show(ex.Message & Chr(13) & "---------------------------------" & Chr(13) & sSql & " sigue?", Text, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                    Else
                        Exit For
                    End If
                End If
            End Try
        Next

        ' With no counted errors the commit goes ahead without asking.
        Dim resp As DialogResult = DialogResult.Yes
        If conError > 0 Then
            resp = MessageBox.Show("No se migraron " & conError.ToString & " Vendedores. Confirma la actualizacion ?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End If

        If resp = Windows.Forms.DialogResult.Yes Then
            myTransaction.Commit()
            ' The figure is rows read minus counted errors. For example, 50 rows with 3 counted
            ' errors reports 47, even if some of those rows were skipped for a blank code.
            MessageBox.Show((nRegs - conError).ToString & " Vendedores fueron migradas con exito!!!!", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            pgb.Value = 0
        Else
            ' The exception reaches btnMigrarDatos_Click, which rolls back the still-pending
            ' transaction and shows this text.
            Throw New Exception("No se grabaron los registros")
        End If

    End Sub


    ''' <summary>
    ''' Migrates customers in one transaction, in a fixed order. First it seeds category 1 and
    ''' seller 'COD' 1, then it syncs customer types and zones, and only then does it load
    ''' customers, so the ids they refer to already exist. The setup steps run outside any Try, so a
    ''' failure there goes straight to btnMigrarDatos_Click and rolls everything back.
    ''' </summary>
    Public Sub MigrarClientes()
        Dim existe As Boolean = False
        CreateConnection()
        myConnection.Open()
        myTransaction = myConnection.BeginTransaction
        myCommand = myProvider.CreateCommand
        myCommand.Connection = myConnection
        myCommand.Transaction = myTransaction
        myCommand.CommandType = CommandType.Text

        Dim SqlCommand As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader

        Dim conError As Integer = 0

        Dim nRegs As Integer = 0

        Dim sSql As String = ""

        Dim idCliente As Long = 0
        Dim IdTipoDoc As Integer = 0
        Dim CodVen As String
        Dim ControlId As Integer = 0
        Dim resp As DialogResult

        Dim codLoc As Integer
        Dim rl As DataRow()
        Dim codZon As String
        Dim TrackReg As String = ""

        pgb.Maximum = DSMigrador.Tables("Clientes").Rows.Count
        pgb.Minimum = 0
        pgb.Value = 0

        ' Category 1 is created as "General" when it is absent.
        sSql = "SELECT COUNT(*) as registros from Categorias "
        sSql = sSql & " WHERE IdCategoria = 1 "
        SqlCommand = New SqlClient.SqlCommand(sSql, myConnection, myTransaction)
        reader = SqlCommand.ExecuteReader()
        reader.Read()
        existe = (reader.GetValue(0) = 1)
        reader.Close()
        If Not existe Then
            sSql = Categorias_I(1, "General", 0D, 0, "")
            Execute(sSql, CommandType.Text)
        End If

        ' Seller 'COD' 1 is created as "Empresa". Customers without a seller code fall back to "1"
        ' further down, so this row backs that default.
        sSql = "SELECT COUNT(*) as registros from Empleados "
        sSql = sSql & " WHERE TipoDocEmpleado = 'COD' AND NroDocEmpleado = 1 "
        SqlCommand = New SqlClient.SqlCommand(sSql, myConnection, myTransaction)
        reader = SqlCommand.ExecuteReader()
        reader.Read()
        existe = (reader.GetValue(0) = 1)
        reader.Close()
        reader = Nothing
        SqlCommand = Nothing
        If Not existe Then
            sSql = Empleados_I("COD", "1", "Empresa", "", "", True, False, "")
            Execute(sSql, CommandType.Text)
        End If

        ' Each source customer type is inserted only if its id is missing, and existing ones are
        ' left unchanged. CInt throws on a non-numeric TIPOCOMERCIO, which aborts the whole
        ' migration.
        For Each Fila As DataRow In DSMigrador.Tables("TiposClientes").Rows

            sSql = "SELECT COUNT(*) as registros from TiposClientes "
            sSql = sSql & " WHERE idTipoCliente = @idTipoCliente"
            SqlCommand = New SqlClient.SqlCommand(sSql, myConnection, myTransaction)
            SqlCommand.Parameters.AddWithValue("@idTipoCliente", Fila!TIPOCOMERCIO.ToString)
            reader = SqlCommand.ExecuteReader()
            reader.Read()
            existe = (reader.GetValue(0) = 1)
            reader.Close()
            reader = Nothing
            SqlCommand = Nothing
            If Not existe Then
                sSql = TiposClientes_I(CInt(Fila!TIPOCOMERCIO.ToString), Fila!DESCRI.ToString.Trim)
                Execute(sSql, CommandType.Text)
            End If
        Next

        ' Zones use the trimmed DESCRI as both id and description, and they are inserted or
        ' updated. Customer rows later map their CODZON to this same DESCRI.
        For Each Fila As DataRow In DSMigrador.Tables("Zonas").Rows

            sSql = "SELECT COUNT(*) as registros from zonasgeograficas "
            sSql = sSql & " WHERE idZonaGeografica = @idZonaGeografica"
            SqlCommand = New SqlClient.SqlCommand(sSql, myConnection, myTransaction)
            SqlCommand.Parameters.AddWithValue("@idZonaGeografica", Fila!DESCRI.ToString.Trim)
            reader = SqlCommand.ExecuteReader()
            reader.Read()
            existe = (reader.GetValue(0) = 1)
            reader.Close()
            reader = Nothing
            SqlCommand = Nothing
            If Not existe Then
                sSql = ZonaGeografica_I(Fila!DESCRI.ToString.Trim, Fila!DESCRI.ToString.Trim)
            Else
                sSql = ZonaGeografica_U(Fila!DESCRI.ToString.Trim, Fila!DESCRI.ToString.Trim)
            End If
            Execute(sSql, CommandType.Text)
        Next


        For Each Fila As DataRow In DSMigrador.Tables("Clientes").Rows
            Application.DoEvents()
            Try
                ' TrackReg records each field the row has reached, so a failure message shows how
                ' far that row got.
                TrackReg = String.Empty
                nRegs += 1
                pgb.Value = nRegs
                TrackReg &= "Controlo CODCLI = " & Fila!CODCLI.ToString

                If Not String.IsNullOrEmpty(Fila!CODCLI.ToString.Trim) Then

                    ' idLocalidad starts at 9999, but TryParse overwrites it, and a CODLOC that is
                    ' not an integer sets it to 0.
                    Dim idLocalidad As Integer = 9999
                    Dim limiteCredito As Decimal = 0.0
                    Dim codBruto As Integer = 1
                    Dim IdCategoria As Integer = 0

                    ' A blank CODLOC goes straight to locality 9999, with no lookup and no
                    ' existence check.
                    If String.IsNullOrEmpty(Fila!CODLOC.ToString.Trim) Then
                        codLoc = 9999
                    Else
                        Integer.TryParse(Fila!CODLOC.ToString, idLocalidad)
                        codLoc = 0
                        ' The matching source locality's CODPOS becomes the target locality id.
                        ' For example, CODLOC "12" matching a row whose CODPOS is "3000" yields
                        ' 3000. No match, or a non-numeric CODPOS, leaves 0, which becomes 9999.
                        rl = DSMigrador.Tables("Localidades").Select(String.Format("CODLOC = '{0}'", idLocalidad))
                        If rl.Length > 0 Then
                            For Each f As DataRow In rl
                                Integer.TryParse(f!CODPOS.ToString, codLoc)
                                Exit For
                            Next
                        End If
                        If codLoc = 0 Then
                            codLoc = 9999
                        End If
                        sSql = "SELECT COUNT(*) as registros from Localidades "
                        sSql = sSql & " WHERE IdLocalidad = " & codLoc.ToString
                        SqlCommand = New SqlClient.SqlCommand(sSql, myConnection, myTransaction)
                        reader = SqlCommand.ExecuteReader()
                        reader.Read()
                        existe = (reader.GetValue(0) = 1)
                        reader.Close()
                        reader = Nothing
                        SqlCommand = Nothing
                        ' A missing locality id is created with placeholder values so that the
                        ' customer row can refer to it.
                        If Not existe Then
                            sSql = Localidades_I(codLoc, "SF", "A Definir")
                            Execute(sSql, CommandType.Text)
                        End If

                    End If
                    TrackReg &= "Controlo CODLOC = " & codLoc.ToString

                    ' Rows whose CODCLI is not a 64-bit integer are skipped without an error but
                    ' still count in nRegs.
                    If Not Int64.TryParse(Fila!CODCLI.ToString.Trim, idCliente) Then
                        Continue For
                    End If

                    TrackReg &= "Controlo CODVEN = " & Fila!CODVEN.ToString

                    ' DBNull gives an empty string, which becomes "1". Otherwise the code is
                    ' trimmed and loses its dashes. For example, " - " ends up empty and becomes
                    ' "1" through the second check, while "12-3" becomes "123".
                    CodVen = Fila!CODVEN.ToString
                    If String.IsNullOrEmpty(CodVen) Then
                        CodVen = "1"
                    Else
                        CodVen = CodVen.Trim.Replace("-", "")
                    End If
                    If String.IsNullOrEmpty(CodVen) Then
                        CodVen = "1"
                    End If

                    sSql = "SELECT COUNT(*) as registros from Clientes "
                    sSql = sSql & " WHERE IdCliente = " & idCliente.ToString
                    SqlCommand = New SqlClient.SqlCommand(sSql, myConnection, myTransaction)
                    reader = SqlCommand.ExecuteReader()
                    reader.Read()
                    existe = (reader.GetValue(0) = 1)
                    reader.Close()
                    reader = Nothing
                    SqlCommand = Nothing

                    ' ControlId is passed to both Clientes_I and Clientes_U and is always 1 here.
                    ControlId = 1

                    TrackReg &= "Controlo CODIVA = " & Fila!CODIVA.ToString

                    ' CODIVA picks IdTipoDoc by exact string match. "111" gives 2, "112" gives 3,
                    ' "114" gives 4 and "115" gives 6. "113", "119" and any other value, including
                    ' a padded one, give 1.
                    Select Case Fila!CODIVA.ToString
                        Case "111"
                            IdTipoDoc = 2
                        Case "112"
                            IdTipoDoc = 3
                        Case "113"
                            IdTipoDoc = 1
                        Case "114"
                            IdTipoDoc = 4
                        Case "115"
                            IdTipoDoc = 6
                        Case "119"
                            IdTipoDoc = 1
                        Case Else
                            IdTipoDoc = 1
                    End Select

                    TrackReg &= "Controlo NOMBRE = " & Fila!NOMBRE.ToString

                    TrackReg &= "Controlo NOMBRECOMERCIAL = " & Fila!NOMBRECOMERCIAL.ToString

                    Dim sCelular As String
                    ' The CELULAR column is optional in the source, and without it the mobile
                    ' number goes in empty.
                    If DSMigrador.Tables("Clientes").Columns.Contains("CELULAR") Then
                        sCelular = Strings.Left(Fila!CELULAR.ToString.Trim.Replace("'", "´"), 100)
                    Else
                        sCelular = ""
                    End If

                    ' A failed parse sets limiteCredito and IdCategoria to 0. It also sets
                    ' codBruto to 0, which is then raised to 1. LIMCRE is parsed with the thread
                    ' culture set in Migrador_Load, so "1,234.50" reads as 1234.50.
                    Decimal.TryParse(Fila!LIMCRE.ToString, limiteCredito)
                    Integer.TryParse(Fila!CODBRU.ToString, codBruto)
                    If codBruto = 0 Then
                        codBruto = 1
                    End If
                    Integer.TryParse(Fila!LISTPRE1.ToString, IdCategoria)

                    codZon = Fila!CODZON.ToString
                    Dim r2 As DataRow()
                    ' CODZON is mapped to the zone's DESCRI, the id used when zones were synced
                    ' above. An unmatched code is kept as it is, and a blank result becomes
                    ' "General".
                    r2 = DSMigrador.Tables("Zonas").Select(String.Format("CODZON = '{0}'", codZon.Trim))
                    If r2.Length > 0 Then
                        codZon = r2(0)!DESCRI.ToString.Trim
                    End If
                    If String.IsNullOrWhiteSpace(codZon) Then
                        codZon = "General"
                    End If

                    ' Insert and update take the same argument list. CODCLI appears twice, and
                    ' texts have quotes swapped for ´ and are cut to 100 characters. The CUIT
                    ' loses its dashes and is cut to 13, and codLoc fills both locality positions.
                    If Not existe Then
                        sSql = Clientes_I(Int64.Parse(Fila!CODCLI.ToString), Int64.Parse(Fila!CODCLI.ToString), Strings.Left(Fila!NOMBRE.ToString.Trim.Replace("'", "´"), 100), Strings.Left(Fila!NOMBRECOMERCIAL.ToString.Trim.Replace("'", "´"), 100), Strings.Left(Fila!DIRECC.ToString.Trim.Replace("'", "´"), 100), codLoc, Strings.Left(Fila!TELEFO.ToString.Trim.Replace("'", "´"), 100), Date.Today, 0, Strings.Left(Fila!E_MAIL.ToString.Trim.Replace("'", "´"), 100), sCelular, "", "", "", "", codLoc, Date.Today, Date.Today, 0.0, 0, 1, IdTipoDoc, Strings.Left(Fila!CUIT.ToString.Trim.Replace("-", ""), 13), "COD", CodVen, "", IdCategoria, codZon, limiteCredito, 0, 0D, 0D, True, "", ControlId, 0, "", False, False, False, 0, 0, 0.0, 0.0, 0, 0, "", "", "", 0, codBruto)
                    Else
                        sSql = Clientes_U(
                            Int64.Parse(Fila!CODCLI.ToString), Int64.Parse(Fila!CODCLI.ToString),
                            Strings.Left(Fila!NOMBRE.ToString.Trim.Replace("'", "´"), 100),
                            Strings.Left(Fila!NOMBRECOMERCIAL.ToString.Trim.Replace("'", "´"), 100),
                            Strings.Left(Fila!DIRECC.ToString.Trim.Replace("'", "´"), 100),
                            codLoc,
                            Strings.Left(Fila!TELEFO.ToString.Trim.Replace("'", "´"), 100),
                            Date.Today,
                            0,
                            Strings.Left(Fila!E_MAIL.ToString.Trim.Replace("'", "´"), 100),
                            sCelular,
                            "", "", "", "",
                            codLoc,
                            Date.Today,
                            Date.Today,
                            0.0,
                            0,
                            1,
                            IdTipoDoc,
                            Strings.Left(Fila!CUIT.ToString.Trim.Replace("-", ""), 13),
                            "COD", CodVen, "",
                            IdCategoria, codZon,
                            limiteCredito, 0, 0D, 0D, True, "", ControlId, 0, "", False, False, False, 0, 0, 0.0, 0.0, 0, 0, "", "", "", 0, codBruto)
                    End If
                    Execute(sSql, CommandType.Text)

                End If

            Catch ex As Exception
                ' The message joins the trace, the error and any inner error, each on its own
                ' line. Both the log file and the prompt use it.
                Dim aMessage As String = TrackReg & Chr(13)
                aMessage &= ex.Message
                If Not ex.InnerException Is Nothing Then
                    aMessage &= (Chr(13) & ex.InnerException.Message)
                End If

                Dim SW1 As IO.StreamWriter
                SW1 = My.Computer.FileSystem.OpenTextFileWriter("Migrador_Log.txt", True)
                SW1.WriteLine(sSql)
                SW1.WriteLine(aMessage)
                SW1.Close()

                'Si hubo error
                If Not ex.Message.Contains("Infracción de la restricción PRIMARY KEY") Then
                    ' Primary-key violations are only logged. Other errors are counted and ask
                    ' whether to continue, and No ends the loop.
                    conError += 1
                    If Not MessageBox.Show(aMessage & Chr(13) & "---------------------------------" & Chr(13) & sSql & " sigue?", Text, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                    Else
                        Exit For
                    End If
                End If
            End Try
        Next


        ' Without counted errors the transaction is committed without asking. Otherwise the user
        ' decides, and No throws so that the caller rolls back.
        resp = DialogResult.Yes

        If conError > 0 Then
            resp = MessageBox.Show("No se migraron " & conError.ToString & " Clientes. Confirma la actualización ?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End If

        If resp = Windows.Forms.DialogResult.Yes Then
            myTransaction.Commit()
            MessageBox.Show((nRegs - conError).ToString & " Clientes fueron migrados con exito!!!!", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            pgb.Value = 0

        Else
            Throw New Exception("No se grabaron los registros")
        End If

    End Sub


End Class
