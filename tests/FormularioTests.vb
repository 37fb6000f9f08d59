''' <summary>
''' Drives the Migrador form directly through its controls and checks what it does on its own: the
''' title and regional formats after opening, the SQL connection prompt and the folder picker. The
''' prompts are answered by Dialogos, which uses its queued answers in the order the dialogs open.
''' Each answer must therefore be queued before the click that opens its dialog, either in the
''' Dialogos constructor or through Responder.
''' </summary>
Public Class FormularioTests

    <Fact>
    Public Sub AlAbrirMuestraLaVersionCierraLaPresentacionYFijaLosFormatos()
        Using f As New Migrador()
            f.Show()
            Application.DoEvents()
            Assert.EndsWith(" - Version: " & GetType(Migrador).Assembly.GetName().Version.ToString, f.Text)
            Assert.False(Application.OpenForms.OfType(Of SplashScreen1)().Any(Function(s) s.Visible))
            Assert.Equal(11, f.tbcPrincipal.TabPages.Count)
            Assert.Equal({".", "dd/MM/yyyy"}, {Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator, Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern})
        End Using
    End Sub

    <Fact>
    Public Sub ConexionSqlCambiaLaCadenaYUnaRespuestaVaciaLaConserva()
        Const cadena As String = "Data Source=127.0.0.1,1433;Initial Catalog=SIGA;User ID=sa;Password=clave"
        Using f As New Migrador(), d As New Dialogos()
            f.Show()
            d.Responder(DialogResult.OK, cadena)
            f.cmdSql.PerformClick()
            d.Responder(DialogResult.OK, "")
            f.cmdSql.PerformClick()
            d.Responder(DialogResult.Cancel)
            f.cmdSql.PerformClick()
            ' Skipping the first dialog's text leaves the second and third prompts, which both
            ' show the string entered first, so the empty answer kept it.
            Assert.Equal({cadena, cadena}, d.Textos.Skip(1))
        End Using
    End Sub

    <Fact>
    Public Sub BuscarCarpetaLlenaLaCarpetaYCancelarLaVacia()
        Dim carpeta As String = Path.GetTempPath().TrimEnd("/"c)
        Using f As New Migrador(), d As New Dialogos(DialogResult.OK, DialogResult.Cancel)
            f.Show()
            f.fbdCarpeta.SelectedPath = carpeta
            f.btnBuscarCarpeta.PerformClick()
            Assert.Equal(carpeta, f.txtCarpeta.Text)
            f.btnBuscarCarpeta.PerformClick()
            Assert.Equal("", f.txtCarpeta.Text)
        End Using
    End Sub
End Class
