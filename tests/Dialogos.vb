<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Contesta los dialogos modales que abre el formulario (MessageBox, InputBox, la carpeta): un Timer
''' de WinForms busca el formulario modal abierto en Application.OpenForms, escribe el texto de la
''' respuesta si lo hay y pulsa el boton del resultado pedido. Guarda los textos de cada dialogo.
''' </summary>
Friend Class Dialogos
    Implements IDisposable

    Private ReadOnly respuestas As New Queue(Of KeyValuePair(Of DialogResult, String))
    Private WithEvents reloj As New Timer With {.Interval = 50}
    Public ReadOnly Textos As New List(Of String)

    Public Sub New(ParamArray resultados As DialogResult())
        For Each resultado As DialogResult In resultados
            Responder(resultado)
        Next
        reloj.Start()
    End Sub

    Public Sub Responder(resultado As DialogResult, Optional texto As String = Nothing)
        respuestas.Enqueue(New KeyValuePair(Of DialogResult, String)(resultado, texto))
    End Sub

    Private Sub reloj_Tick(sender As Object, e As EventArgs) Handles reloj.Tick
        Dim dialogo As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If dialogo Is Nothing Then Return
        ' Un dialogo sin respuesta pedida se cancela, para que la prueba no quede esperando.
        Dim respuesta = If(respuestas.Count > 0, respuestas.Dequeue(), New KeyValuePair(Of DialogResult, String)(DialogResult.Cancel, Nothing))
        Dim controles = Todos(dialogo).ToList()
        Dim campos = dialogo.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Where(Function(c) c.FieldType Is GetType(String))
        Dim lineas = campos.Select(Function(c) CStr(c.GetValue(dialogo))).Concat(controles.OfType(Of TextBox)().Select(Function(t) t.Text))
        Textos.Add(String.Join(vbLf, lineas.Where(Function(t) Not String.IsNullOrWhiteSpace(t))))
        If respuesta.Value IsNot Nothing Then controles.OfType(Of TextBox)().First().Text = respuesta.Value
        Dim boton As Button = controles.OfType(Of Button)().FirstOrDefault(Function(b) b.DialogResult = respuesta.Key)
        If boton IsNot Nothing Then boton.PerformClick() Else dialogo.DialogResult = respuesta.Key
    End Sub

    Private Shared Iterator Function Todos(control As Control) As IEnumerable(Of Control)
        For Each hijo As Control In control.Controls
            Yield hijo
            For Each nieto As Control In Todos(hijo)
                Yield nieto
            Next
        Next
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        reloj.Dispose()
    End Sub
End Class
