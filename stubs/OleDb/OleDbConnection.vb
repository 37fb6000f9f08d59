' Stand-in for System.Data.OleDb with the Visual FoxPro provider (vfpoledb), which Mono does not have:
' compiled into the program off Windows, with only the members that src/DBF.vb calls. The connection
' is the folder named by Data Source; each of its .dbf files is a table.
Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Friend ReadOnly Carpeta As String

        Public Sub New(ByVal connectionString As String)
            Dim cadena As New Common.DbConnectionStringBuilder() With {.ConnectionString = connectionString}
            Carpeta = CStr(cadena("Data Source"))
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand(Me)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
