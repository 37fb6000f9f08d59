Imports System.Windows.Forms
Partial Public Class Migrador
    Inherits System.Windows.Forms.Form

#Region "Migrador de Proveedores"
    ''' <summary>
    ''' First ensures purchase category 1 and purchase rubro 1 exist. It then inserts or updates
    ''' each supplier from the DataSet, all in one transaction that is committed only after the
    ''' final confirmation.
    ''' </summary>
    Public Sub MigrarProveedores()
        CreateConnection()
        myConnection.Open()
        myTransaction = myConnection.BeginTransaction()

        myCommand = myProvider.CreateCommand
        myCommand.Connection = myConnection
        myCommand.Transaction = myTransaction
        myCommand.CommandType = CommandType.Text

        Dim existe As Boolean
        Dim mycom As SqlClient.SqlCommand
        Dim leer As SqlClient.SqlDataReader

        Dim cantidad_erroneos As Integer = 0
        Dim linea As Integer = 0
        Dim iva As Integer
        Dim codigo_postal As Integer = 0
        Dim localidad As Integer = 0
        Dim id As Long
        Dim sql As String = ""

        id = 0
        pgb.Maximum = Me.DSMigrador.Tables("Proveedores").Rows.Count
        pgb.Minimum = 0
        pgb.Value = 0

        ' Both seed rows are written inside the transaction, so they are committed only together
        ' with the suppliers.
        sql = "SELECT COUNT(*) as registros from CategoriasProveedores "
        sql = sql & " WHERE IdCategoria = 1 "
        mycom = New SqlClient.SqlCommand(sql, myConnection, myTransaction)
        leer = mycom.ExecuteReader()
        leer.Read()
        existe = (leer.GetValue(0) = 1)
        leer.Close()
        leer = Nothing
        mycom = Nothing
        If Not existe Then
            sql = CategoriasProveedores_I(1, "General")
            Execute(sql, CommandType.Text)
        End If

        sql = "SELECT COUNT(*) as registros from RubrosCompras "
        sql = sql & " WHERE IdRubro = 1 "
        mycom = New SqlClient.SqlCommand(sql, myConnection, myTransaction)
        leer = mycom.ExecuteReader()
        leer.Read()
        existe = (leer.GetValue(0) = 1)
        leer.Close()
        leer = Nothing
        mycom = Nothing
        If Not existe Then
            sql = RubrosCompras_I(1, "Mercadería")
            Execute(sql, CommandType.Text)
        End If

        For Each fila As DataRow In Me.DSMigrador.Tables("Proveedores").Rows
            Application.DoEvents()
            Try
                linea = linea + 1
                pgb.Value = linea

                If Not String.IsNullOrEmpty(fila.Item("CODPRO").ToString.Trim) Then
                    ' CODPRO is compared with the number 0 after conversion, so "0" or "00"
                    ' matches, and that DataSet row is rewritten to 2000 before the id is read. A
                    ' non-numeric code raises a cast error that is counted in Catch.
                    Select Case True
                        'Si el campo esta vacio, le doy el sql del consumidor final
                        Case String.IsNullOrEmpty(fila.Item("CODPRO").ToString.Trim)
                            fila.Item("CODPRO") = 2000
                        Case fila.Item("CODPRO").ToString = 0
                            fila.Item("CODPRO") = 2000
                    End Select

                    id = Long.Parse(fila.Item("CODPRO").ToString.Trim)
                    sql = "SELECT COUNT(*) as registros from Proveedores "
                    sql = sql & " WHERE IdProveedor = " & id.ToString
                    mycom = New SqlClient.SqlCommand(sql, myConnection, myTransaction)
                    leer = mycom.ExecuteReader()
                    leer.Read()
                    existe = (leer.GetValue(0) = 1)
                    leer.Close()
                    leer = Nothing
                    mycom = Nothing

                    ' CODIVA codes not listed here, including a blank, map to 1.
                    Select Case fila.Item("CODIVA").ToString
                        Case "111"
                            iva = 2
                        Case "112"
                            iva = 3
                        Case "113"
                            iva = 1
                        Case "114"
                            iva = 4
                        Case "115"
                            iva = 6
                        Case "119"
                            iva = 1
                        Case Else
                            iva = 1
                    End Select

                    ' Integer.TryParse leaves 0 on failure. The CODPOS of the first Localidades
                    ' row with that CODLOC becomes the postal code, and a missing or zero result
                    ' becomes 9999, the placeholder MigrarLocalidades creates for code 0.
                    localidad = 0
                    Integer.TryParse(fila.Item("CODLOC").ToString, localidad)

                    codigo_postal = 0
                    Dim filasLocalidad As DataRow()
                    filasLocalidad = Me.DSMigrador.Tables("Localidades").Select(String.Format("CODLOC = '{0}'", localidad))
                    If filasLocalidad.Length > 0 Then
                        For Each FilaLoc As DataRow In filasLocalidad
                            Integer.TryParse(FilaLoc.Item("CODPOS").ToString, codigo_postal)
                            Exit For
                        Next
                    End If
                    If codigo_postal = 0 Then codigo_postal = 9999

                    If Not existe Then
                        ' CODPRO is passed in two argument positions. The CUIT loses its dashes,
                        ' so "12-345-6" becomes "123456". Name and business name are cut to 100
                        ' characters, and single quotes become acute accents.
                        sql = Proveedores_I(Long.Parse(fila.Item("CODPRO").ToString), Long.Parse(fila.Item("CODPRO").ToString), "", 0, Strings.Left(fila.Item("NOMBRE").ToString.Trim.Replace("'", "´"), 100), fila.Item("DOMICI").ToString.Replace("'", "´"), codigo_postal, fila.Item("CUIT").ToString.Trim.Replace("-", "").Replace("'", "´"), fila.Item("TELEFO").ToString.Replace("'", "´"), fila.Item("CELULAR").ToString.Replace("'", "´"), iva, "", fila.Item("E_MAIL").ToString.Replace("'", "´"), "", 1, 1, 1, True, False, 0, "", 0, 1, False, Strings.Left(fila.Item("RAZONSOCIAL").ToString.Trim.Replace("'", "´"), 100))
                    Else
                        sql = Proveedores_U(Long.Parse(fila.Item("CODPRO").ToString), Long.Parse(fila.Item("CODPRO").ToString), "", 0, Strings.Left(fila.Item("NOMBRE").ToString.Trim.Replace("'", "´"), 100), fila.Item("DOMICI").ToString.Replace("'", "´"), codigo_postal, fila.Item("CUIT").ToString.Trim.Replace("-", "").Replace("'", "´"), fila.Item("TELEFO").ToString.Replace("'", "´"), fila.Item("CELULAR").ToString.Replace("'", "´"), iva, "", fila.Item("E_MAIL").ToString.Replace("'", "´"), "", 1, 1, 1, True, False, 0, "", 0, 1, False, Strings.Left(fila.Item("RAZONSOCIAL").ToString.Trim.Replace("'", "´"), 100))
                    End If
                    Execute(sql, CommandType.Text)
                End If

            Catch ex As Exception
                Dim file As System.IO.StreamWriter
                file = My.Computer.FileSystem.OpenTextFileWriter("Migrador_Log.txt", True)
                file.WriteLine(sql)
                file.WriteLine(ex.Message)
                file.Close()

                If Not ex.Message.Contains("Infracción de la restricción PRIMARY KEY") Then
                    cantidad_erroneos = cantidad_erroneos + 1
                    If MessageBox.Show(ex.Message & _
                                      vbCr & "---------------------------------" & vbCr & sql & " sigue?", _
                                      Me.Text, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                        Exit For
                    End If
                End If
            End Try
        Next

        ' linea counts every DataSet row, including those skipped for a blank CODPRO, so they
        ' appear in the success total.
        Dim resultado As DialogResult = Windows.Forms.DialogResult.Yes
        If cantidad_erroneos > 0 Then
            resultado = MessageBox.Show("No se migraron " & cantidad_erroneos.ToString & " Proveedores. Confirma la actualización ?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End If

        If resultado = Windows.Forms.DialogResult.Yes Then
            myTransaction.Commit()
            MessageBox.Show((linea - cantidad_erroneos).ToString & " Proveedores fueron migrados con exito!!!!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            pgb.Value = 0
        Else
            ' Declining leaves the transaction uncommitted and raises to the caller, as in the
            ' other migrations.
            Throw New Exception("No se grabaron los registros")
        End If

    End Sub
#End Region

#Region "Migrador de Transporte"
    ''' <summary>
    ''' Migrates carriers, first making sure each carrier's postal code exists as a locality.
    ''' Carrier ids come from row position, not from the source data.
    ''' </summary>
    Public Sub MigrarTransportes()
        CreateConnection()
        myConnection.Open()
        myTransaction = myConnection.BeginTransaction()

        myCommand = myProvider.CreateCommand
        myCommand.Connection = myConnection
        myCommand.Transaction = myTransaction
        myCommand.CommandType = CommandType.Text

        Dim existe As Boolean
        Dim mycom As SqlClient.SqlCommand
        'Variables de trabajo
        Dim cantidad_erroneos As Integer = 0
        Dim linea As Integer = 0

        Dim resultado As DialogResult
        Dim leer As SqlClient.SqlDataReader
        Dim sql As String = ""

        Dim id As Integer

        id = 1
        pgb.Maximum = Me.DSMigrador.Tables("Transportes").Rows.Count
        pgb.Minimum = 0
        pgb.Value = 0

        For Each fila As DataRow In Me.DSMigrador.Tables("Transportes").Rows
            Application.DoEvents()
            Try
                linea = linea + 1
                pgb.Value = linea

                ' A blank or zero CP_TRA is replaced by 2000 in the DataSet row itself, and no
                ' locality check is made for 2000. Any other code is looked up and, when absent,
                ' inserted as a placeholder locality in "SF" named "A Definir".
                Select Case True
                    'Si el campo esta vacio, le doy el sql del consumidor final
                    Case String.IsNullOrEmpty(fila.Item("CP_TRA").ToString.Trim)
                        fila.Item("CP_TRA") = 2000
                    Case fila.Item("CP_TRA").ToString = 0
                        fila.Item("CP_TRA") = 2000
                    Case Else
                        sql = "SELECT COUNT(*) as registros FROM Localidades"
                        sql = sql & " WHERE IdLocalidad = @IdLocalidad"
                        mycom = New SqlClient.SqlCommand(sql, myConnection, myTransaction)
                        ' The lookup parameter goes through CDbl, while the insert below uses
                        ' CInt. Non-numeric text throws in either call, so the row is counted as a
                        ' failure before id is incremented.
                        mycom.Parameters.AddWithValue("@IdLocalidad", CDbl(fila.Item("CP_TRA").ToString))
                        leer = mycom.ExecuteReader()
                        leer.Read()
                        existe = (leer.GetValue(0) = 1)
                        leer.Close()
                        leer = Nothing
                        mycom = Nothing
                        If Not existe Then
                            sql = Localidades_I(CInt(fila.Item("CP_TRA").ToString), "SF", "A Definir")
                            Execute(sql, CommandType.Text)
                        End If

                End Select

                ' id starts at 1 and is incremented before use, so the first three carriers get 2,
                ' 3 and 4. A row that throws before this line uses no number, which shifts the ids
                ' of later rows.
                id = id + 1

                sql = "SELECT COUNT(*) as registros FROM Transportistas"
                sql = sql & " WHERE IdTransportista = " & id.ToString
                mycom = New SqlClient.SqlCommand(sql, myConnection, myTransaction)
                leer = mycom.ExecuteReader()
                leer.Read()
                existe = (leer.GetValue(0) = 1)
                leer.Close()
                leer = Nothing
                mycom = Nothing

                If Not existe Then
                    ' Integer.Parse of CP_TRA reads the value after any replacement with 2000;
                    ' quotes in name, address and phone become acute accents.
                    sql = Transportistas_I(id, fila.Item("NOM_TRA").ToString.Replace("'", "´"), fila.Item("DOM_TRA").ToString.Replace("'", "´"), Integer.Parse(fila.Item("CP_TRA").ToString), "", fila.Item("TE_TRA").ToString.Replace("'", "´"), 2, "")
                Else
                    sql = Transportistas_U(id, fila.Item("NOM_TRA").ToString.Replace("'", "´"), fila.Item("DOM_TRA").ToString.Replace("'", "´"), Integer.Parse(fila.Item("CP_TRA").ToString), "", fila.Item("TE_TRA").ToString.Replace("'", "´"), 2, "")
                End If
                Execute(sql, CommandType.Text)

            Catch ex As Exception
                Dim file As System.IO.StreamWriter
                file = My.Computer.FileSystem.OpenTextFileWriter("Migrador_Log.txt", True)
                file.WriteLine(sql)
                file.WriteLine(ex.Message)
                file.Close()

                If Not ex.Message.Contains("Infracción de la restricción PRIMARY KEY") Then
                    cantidad_erroneos = cantidad_erroneos + 1
                    If MessageBox.Show(ex.Message & _
                                       vbCr & "---------------------------------" & vbCr & sql & " sigue?", _
                                       Me.Text, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                        Exit For
                    End If
                End If
            End Try
        Next

        ' The same confirmation pattern applies: counted failures prompt the user, Yes commits and
        ' reports rows minus failures, and No throws without committing.
        resultado = Windows.Forms.DialogResult.Yes
        If cantidad_erroneos > 0 Then
            resultado = MessageBox.Show("No se migraron " & cantidad_erroneos.ToString & " Transportes. Confirma la actualizacion ?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End If

        If resultado = Windows.Forms.DialogResult.Yes Then
            myTransaction.Commit()
            MessageBox.Show((linea - cantidad_erroneos).ToString & " Transportes fueron migrados con exito!!!!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            pgb.Value = 0
        Else
            Throw New Exception("No se grabaron los registros")
        End If

    End Sub
#End Region

End Class
