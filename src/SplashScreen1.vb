''' <summary>
''' Pantalla de presentacion que Migrador_Load muestra mientras se prepara el formulario principal.
''' </summary>
Public Class SplashScreen1
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblTitulo As System.Windows.Forms.Label

    Public Sub New()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.lblTitulo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        ' Title and version come from the assembly information, so the text follows the project
        ' settings with no edit here.
        Me.lblTitulo.Text = My.Application.Info.Title & vbCrLf & "Version: " & My.Application.Info.Version.ToString
        Me.Controls.Add(Me.lblTitulo)
        ' The label fills the whole window through Dock.Fill, so the borderless 360 by 160 form
        ' shows only the centred text.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.Size = New System.Drawing.Size(360, 160)
    End Sub
End Class
