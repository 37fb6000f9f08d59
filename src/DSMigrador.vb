''' <summary>
''' DataSet del formulario: no tiene tablas propias, las que leen los getters de DBF llegan por Merge.
''' </summary>
Public Class DSMigrador
    Inherits DataSet
End Class
