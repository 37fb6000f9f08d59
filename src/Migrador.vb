' Declares part of a Windows Forms window: its tab pages and data grids, plus ADO.NET connection,
' factory, transaction and command fields typed as provider-neutral base classes, so objects from
' SqlClient or OleDb, both imported, can be assigned to them.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Common

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Migrador
    Inherits System.Windows.Forms.Form

    'Definicion de Conexion principal
    Dim ConexionCadena As String = "Data Source=ORDENADOR\SQLEXPRESS;Initial Catalog=SIGA;Integrated Security=True"

    'Variables Ado
    Dim myConnection As DbConnection
    ''' <summary>
    ''' The factory can create connections and commands for whichever provider it belongs to.
    ''' </summary>
    Dim myProvider As DbProviderFactory
    Dim myTransaction As DbTransaction
    Dim myCommand As DbCommand

    ''' <summary>
    ''' Separate command fields let two commands, possibly on different connections, be held at the
    ''' same time.
    ''' </summary>
    Dim myCommandSQL As DbCommand
    Dim myCommandODBC As DbCommand

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Form dispose run even if disposing the components throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents dgvProveedores As System.Windows.Forms.DataGridView
    Friend WithEvents tbpProductosProveedores As System.Windows.Forms.TabPage
    Friend WithEvents dgvProductosProveedores As System.Windows.Forms.DataGridView
    Friend WithEvents tbpVendedores As System.Windows.Forms.TabPage
    Friend WithEvents dgvVendedores As System.Windows.Forms.DataGridView
    Friend WithEvents tbpTransportes As System.Windows.Forms.TabPage
    Friend WithEvents dgvTransportes As System.Windows.Forms.DataGridView
    Friend WithEvents tbpListaPrecios As System.Windows.Forms.TabPage
    Friend WithEvents dgvListaPrecios As System.Windows.Forms.DataGridView

End Class
