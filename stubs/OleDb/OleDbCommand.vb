' Stand-in for System.Data.OleDb with the Visual FoxPro provider (vfpoledb), which Mono does not have:
' a command is the text of a SELECT on one table of the connection's folder.
Namespace Global.System.Data.OleDb

    Public Class OleDbCommand

        Friend ReadOnly Connection As OleDbConnection
        Public Property CommandText As String

        Friend Sub New(ByVal conexion As OleDbConnection)
            Connection = conexion
        End Sub
    End Class

End Namespace
