Partial Class Migrador
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Migrador))
        Me.tbcPrincipal = New System.Windows.Forms.TabControl()
        Me.tbpMarcas = New System.Windows.Forms.TabPage()
        Me.stsEstadoMarcas = New System.Windows.Forms.StatusStrip()
        Me.tssInfoMarcas = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspBarraMarcas = New System.Windows.Forms.ToolStripProgressBar()
        Me.tssRegistrosMarcas = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dgvMarcas = New System.Windows.Forms.DataGridView()
        Me.tbpRubros = New System.Windows.Forms.TabPage()
        Me.stsEstadoRubros = New System.Windows.Forms.StatusStrip()
        Me.tssInfoRubros = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspBarraRubros = New System.Windows.Forms.ToolStripProgressBar()
        Me.tssRegistrosRubros = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dgvRubros = New System.Windows.Forms.DataGridView()
        Me.tbpListaPrecios = New System.Windows.Forms.TabPage()
        Me.stsEstadoListaPrecios = New System.Windows.Forms.StatusStrip()
        Me.tssInfoListaPrecios = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspBarraListaPrecios = New System.Windows.Forms.ToolStripProgressBar()
        Me.tssRegistrosListaPrecios = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dgvListaPrecios = New System.Windows.Forms.DataGridView()
        Me.tbpProductos = New System.Windows.Forms.TabPage()
        Me.stsEstadoProductos = New System.Windows.Forms.StatusStrip()
        Me.tssInfoProductos = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspBarraProductos = New System.Windows.Forms.ToolStripProgressBar()
        Me.tssRegistrosProductos = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dgvProductos = New System.Windows.Forms.DataGridView()
        Me.tbpLocalidades = New System.Windows.Forms.TabPage()
        Me.stsEstadoLocalidades = New System.Windows.Forms.StatusStrip()
        Me.tssInfoLocalidades = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspBarraLocalidades = New System.Windows.Forms.ToolStripProgressBar()
        Me.tssRegistrosLocalidades = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dgvLocalidades = New System.Windows.Forms.DataGridView()
        Me.tbpVendedores = New System.Windows.Forms.TabPage()
        Me.dgvVendedores = New System.Windows.Forms.DataGridView()
        Me.tbpTransportes = New System.Windows.Forms.TabPage()
        Me.dgvTransportes = New System.Windows.Forms.DataGridView()
        Me.tbpClientes = New System.Windows.Forms.TabPage()
        Me.stsEstadoClientes = New System.Windows.Forms.StatusStrip()
        Me.tssInfoClientes = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspBarraClientes = New System.Windows.Forms.ToolStripProgressBar()
        Me.tssRegistrosClientes = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dgvClientes = New System.Windows.Forms.DataGridView()
        Me.tbpProveedores = New System.Windows.Forms.TabPage()
        Me.stsEstadoProveedores = New System.Windows.Forms.StatusStrip()
        Me.tssInfoProveedores = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspBarraProveedores = New System.Windows.Forms.ToolStripProgressBar()
        Me.tssRegistrosProveedores = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dgvProveedores = New System.Windows.Forms.DataGridView()
        Me.tbpSeteos = New System.Windows.Forms.TabPage()
        Me.lblRecargoParaVenta = New System.Windows.Forms.Label()
        Me.mtbRecargoParaVenta = New System.Windows.Forms.MaskedTextBox()
        Me.lblDRparaCosto = New System.Windows.Forms.Label()
        Me.mtbDRparaCosto = New System.Windows.Forms.MaskedTextBox()
        Me.tbpProductosProveedores = New System.Windows.Forms.TabPage()
        Me.stsEstadoProductosProveedores = New System.Windows.Forms.StatusStrip()
        Me.tssInfoProductosProveedores = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspBarraProductosProveedores = New System.Windows.Forms.ToolStripProgressBar()
        Me.tssRegistrosProductosProveedores = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dgvProductosProveedores = New System.Windows.Forms.DataGridView()
        Me.btnMigrarDatos = New System.Windows.Forms.Button()
        Me.pgb = New System.Windows.Forms.ProgressBar()
        Me.cmdSql = New System.Windows.Forms.Button()
        Me.CuentaDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NombreDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DireccionDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PostalDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CuitDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TelefonoDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CalificaDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CreditoDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TipoivaDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CondvtaDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FpagoDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VendedorDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RepartidorDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ListaDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ConvenioDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FecultmovDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SaldoDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DescuentoDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TiponegDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SectorDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RubroDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TituloDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnBuscarCarpeta = New System.Windows.Forms.Button()
        Me.txtCarpeta = New System.Windows.Forms.TextBox()
        Me.btnCargarInfo = New System.Windows.Forms.Button()
        Me.fbdCarpeta = New System.Windows.Forms.FolderBrowserDialog()
        Me.DSMigrador = New Distribuidora_Syrazo_Migrador.DSMigrador()
        Me.tbcPrincipal.SuspendLayout()
        Me.tbpMarcas.SuspendLayout()
        Me.stsEstadoMarcas.SuspendLayout()
        CType(Me.dgvMarcas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpRubros.SuspendLayout()
        Me.stsEstadoRubros.SuspendLayout()
        CType(Me.dgvRubros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpListaPrecios.SuspendLayout()
        Me.stsEstadoListaPrecios.SuspendLayout()
        CType(Me.dgvListaPrecios, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpProductos.SuspendLayout()
        Me.stsEstadoProductos.SuspendLayout()
        CType(Me.dgvProductos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpLocalidades.SuspendLayout()
        Me.stsEstadoLocalidades.SuspendLayout()
        CType(Me.dgvLocalidades, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpVendedores.SuspendLayout()
        CType(Me.dgvVendedores, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpTransportes.SuspendLayout()
        CType(Me.dgvTransportes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpClientes.SuspendLayout()
        Me.stsEstadoClientes.SuspendLayout()
        CType(Me.dgvClientes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpProveedores.SuspendLayout()
        Me.stsEstadoProveedores.SuspendLayout()
        CType(Me.dgvProveedores, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpSeteos.SuspendLayout()
        Me.tbpProductosProveedores.SuspendLayout()
        Me.stsEstadoProductosProveedores.SuspendLayout()
        CType(Me.dgvProductosProveedores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSMigrador, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbcPrincipal
        '
        Me.tbcPrincipal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcPrincipal.Controls.Add(Me.tbpMarcas)
        Me.tbcPrincipal.Controls.Add(Me.tbpRubros)
        Me.tbcPrincipal.Controls.Add(Me.tbpListaPrecios)
        Me.tbcPrincipal.Controls.Add(Me.tbpProductos)
        Me.tbcPrincipal.Controls.Add(Me.tbpLocalidades)
        Me.tbcPrincipal.Controls.Add(Me.tbpVendedores)
        Me.tbcPrincipal.Controls.Add(Me.tbpClientes)
        Me.tbcPrincipal.Controls.Add(Me.tbpProveedores)
        Me.tbcPrincipal.Controls.Add(Me.tbpSeteos)
        Me.tbcPrincipal.Controls.Add(Me.tbpProductosProveedores)
        Me.tbcPrincipal.Controls.Add(Me.tbpTransportes)
        Me.tbcPrincipal.Location = New System.Drawing.Point(14, 42)
        Me.tbcPrincipal.Name = "tbcPrincipal"
        Me.tbcPrincipal.SelectedIndex = 0
        Me.tbcPrincipal.Size = New System.Drawing.Size(733, 518)
        Me.tbcPrincipal.TabIndex = 9
        '
        'tbpMarcas
        '
        Me.tbpMarcas.Controls.Add(Me.stsEstadoMarcas)
        Me.tbpMarcas.Controls.Add(Me.dgvMarcas)
        Me.tbpMarcas.Location = New System.Drawing.Point(4, 22)
        Me.tbpMarcas.Name = "tbpMarcas"
        Me.tbpMarcas.Size = New System.Drawing.Size(725, 492)
        Me.tbpMarcas.TabIndex = 8
        Me.tbpMarcas.Text = "Marcas"
        Me.tbpMarcas.UseVisualStyleBackColor = True
        '
        'stsEstadoMarcas
        '
        Me.stsEstadoMarcas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssInfoMarcas, Me.tspBarraMarcas, Me.tssRegistrosMarcas})
        Me.stsEstadoMarcas.Location = New System.Drawing.Point(0, 470)
        Me.stsEstadoMarcas.Name = "stsEstadoMarcas"
        Me.stsEstadoMarcas.Size = New System.Drawing.Size(725, 22)
        Me.stsEstadoMarcas.TabIndex = 10
        Me.stsEstadoMarcas.Text = "statusStrip1"
        '
        'tssInfoMarcas
        '
        Me.tssInfoMarcas.Name = "tssInfoMarcas"
        Me.tssInfoMarcas.Size = New System.Drawing.Size(646, 17)
        Me.tssInfoMarcas.Spring = True
        '
        'tspBarraMarcas
        '
        Me.tspBarraMarcas.Name = "tspBarraMarcas"
        Me.tspBarraMarcas.Size = New System.Drawing.Size(100, 16)
        Me.tspBarraMarcas.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.tspBarraMarcas.Visible = False
        '
        'tssRegistrosMarcas
        '
        Me.tssRegistrosMarcas.Name = "tssRegistrosMarcas"
        Me.tssRegistrosMarcas.Size = New System.Drawing.Size(64, 17)
        Me.tssRegistrosMarcas.Text = "0 Registros"
        '
        'dgvMarcas
        '
        Me.dgvMarcas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMarcas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvMarcas.Location = New System.Drawing.Point(0, 0)
        Me.dgvMarcas.Name = "dgvMarcas"
        Me.dgvMarcas.ReadOnly = True
        Me.dgvMarcas.Size = New System.Drawing.Size(725, 492)
        Me.dgvMarcas.TabIndex = 4
        '
        'tbpRubros
        '
        Me.tbpRubros.Controls.Add(Me.stsEstadoRubros)
        Me.tbpRubros.Controls.Add(Me.dgvRubros)
        Me.tbpRubros.Location = New System.Drawing.Point(4, 22)
        Me.tbpRubros.Name = "tbpRubros"
        Me.tbpRubros.Size = New System.Drawing.Size(725, 492)
        Me.tbpRubros.TabIndex = 9
        Me.tbpRubros.Text = "Rubros"
        Me.tbpRubros.UseVisualStyleBackColor = True
        '
        'stsEstadoRubros
        '
        Me.stsEstadoRubros.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssInfoRubros, Me.tspBarraRubros, Me.tssRegistrosRubros})
        Me.stsEstadoRubros.Location = New System.Drawing.Point(0, 470)
        Me.stsEstadoRubros.Name = "stsEstadoRubros"
        Me.stsEstadoRubros.Size = New System.Drawing.Size(725, 22)
        Me.stsEstadoRubros.TabIndex = 10
        Me.stsEstadoRubros.Text = "statusStrip1"
        '
        'tssInfoRubros
        '
        Me.tssInfoRubros.Name = "tssInfoRubros"
        Me.tssInfoRubros.Size = New System.Drawing.Size(646, 17)
        Me.tssInfoRubros.Spring = True
        '
        'tspBarraRubros
        '
        Me.tspBarraRubros.Name = "tspBarraRubros"
        Me.tspBarraRubros.Size = New System.Drawing.Size(100, 16)
        Me.tspBarraRubros.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.tspBarraRubros.Visible = False
        '
        'tssRegistrosRubros
        '
        Me.tssRegistrosRubros.Name = "tssRegistrosRubros"
        Me.tssRegistrosRubros.Size = New System.Drawing.Size(64, 17)
        Me.tssRegistrosRubros.Text = "0 Registros"
        '
        'dgvRubros
        '
        Me.dgvRubros.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRubros.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRubros.Location = New System.Drawing.Point(0, 0)
        Me.dgvRubros.Name = "dgvRubros"
        Me.dgvRubros.ReadOnly = True
        Me.dgvRubros.Size = New System.Drawing.Size(725, 492)
        Me.dgvRubros.TabIndex = 4
        '
        'tbpListaPrecios
        '
        Me.tbpListaPrecios.Controls.Add(Me.stsEstadoListaPrecios)
        Me.tbpListaPrecios.Controls.Add(Me.dgvListaPrecios)
        Me.tbpListaPrecios.Location = New System.Drawing.Point(4, 22)
        Me.tbpListaPrecios.Name = "tbpListaPrecios"
        Me.tbpListaPrecios.Size = New System.Drawing.Size(725, 492)
        Me.tbpListaPrecios.TabIndex = 16
        Me.tbpListaPrecios.Text = "Lista de Precios"
        Me.tbpListaPrecios.UseVisualStyleBackColor = True
        '
        'stsEstadoListaPrecios
        '
        Me.stsEstadoListaPrecios.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssInfoListaPrecios, Me.tspBarraListaPrecios, Me.tssRegistrosListaPrecios})
        Me.stsEstadoListaPrecios.Location = New System.Drawing.Point(0, 470)
        Me.stsEstadoListaPrecios.Name = "stsEstadoListaPrecios"
        Me.stsEstadoListaPrecios.Size = New System.Drawing.Size(725, 22)
        Me.stsEstadoListaPrecios.TabIndex = 11
        Me.stsEstadoListaPrecios.Text = "statusStrip1"
        '
        'tssInfoListaPrecios
        '
        Me.tssInfoListaPrecios.Name = "tssInfoListaPrecios"
        Me.tssInfoListaPrecios.Size = New System.Drawing.Size(646, 17)
        Me.tssInfoListaPrecios.Spring = True
        '
        'tspBarraListaPrecios
        '
        Me.tspBarraListaPrecios.Name = "tspBarraListaPrecios"
        Me.tspBarraListaPrecios.Size = New System.Drawing.Size(100, 16)
        Me.tspBarraListaPrecios.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.tspBarraListaPrecios.Visible = False
        '
        'tssRegistrosListaPrecios
        '
        Me.tssRegistrosListaPrecios.Name = "tssRegistrosListaPrecios"
        Me.tssRegistrosListaPrecios.Size = New System.Drawing.Size(64, 17)
        Me.tssRegistrosListaPrecios.Text = "0 Registros"
        '
        'dgvListaPrecios
        '
        Me.dgvListaPrecios.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvListaPrecios.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvListaPrecios.Location = New System.Drawing.Point(0, 0)
        Me.dgvListaPrecios.Name = "dgvListaPrecios"
        Me.dgvListaPrecios.ReadOnly = True
        Me.dgvListaPrecios.Size = New System.Drawing.Size(725, 492)
        Me.dgvListaPrecios.TabIndex = 5
        '
        'tbpProductos
        '
        Me.tbpProductos.Controls.Add(Me.stsEstadoProductos)
        Me.tbpProductos.Controls.Add(Me.dgvProductos)
        Me.tbpProductos.Location = New System.Drawing.Point(4, 22)
        Me.tbpProductos.Name = "tbpProductos"
        Me.tbpProductos.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpProductos.Size = New System.Drawing.Size(725, 492)
        Me.tbpProductos.TabIndex = 6
        Me.tbpProductos.Text = "Productos"
        Me.tbpProductos.UseVisualStyleBackColor = True
        '
        'stsEstadoProductos
        '
        Me.stsEstadoProductos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssInfoProductos, Me.tspBarraProductos, Me.tssRegistrosProductos})
        Me.stsEstadoProductos.Location = New System.Drawing.Point(3, 467)
        Me.stsEstadoProductos.Name = "stsEstadoProductos"
        Me.stsEstadoProductos.Size = New System.Drawing.Size(719, 22)
        Me.stsEstadoProductos.TabIndex = 9
        Me.stsEstadoProductos.Text = "statusStrip1"
        '
        'tssInfoProductos
        '
        Me.tssInfoProductos.Name = "tssInfoProductos"
        Me.tssInfoProductos.Size = New System.Drawing.Size(640, 17)
        Me.tssInfoProductos.Spring = True
        '
        'tspBarraProductos
        '
        Me.tspBarraProductos.Name = "tspBarraProductos"
        Me.tspBarraProductos.Size = New System.Drawing.Size(100, 16)
        Me.tspBarraProductos.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.tspBarraProductos.Visible = False
        '
        'tssRegistrosProductos
        '
        Me.tssRegistrosProductos.Name = "tssRegistrosProductos"
        Me.tssRegistrosProductos.Size = New System.Drawing.Size(64, 17)
        Me.tssRegistrosProductos.Text = "0 Registros"
        '
        'dgvProductos
        '
        Me.dgvProductos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvProductos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvProductos.Location = New System.Drawing.Point(3, 3)
        Me.dgvProductos.Name = "dgvProductos"
        Me.dgvProductos.ReadOnly = True
        Me.dgvProductos.Size = New System.Drawing.Size(719, 486)
        Me.dgvProductos.TabIndex = 3
        '
        'tbpLocalidades
        '
        Me.tbpLocalidades.Controls.Add(Me.stsEstadoLocalidades)
        Me.tbpLocalidades.Controls.Add(Me.dgvLocalidades)
        Me.tbpLocalidades.Location = New System.Drawing.Point(4, 22)
        Me.tbpLocalidades.Name = "tbpLocalidades"
        Me.tbpLocalidades.Size = New System.Drawing.Size(725, 492)
        Me.tbpLocalidades.TabIndex = 10
        Me.tbpLocalidades.Text = "Localidades"
        Me.tbpLocalidades.UseVisualStyleBackColor = True
        '
        'stsEstadoLocalidades
        '
        Me.stsEstadoLocalidades.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssInfoLocalidades, Me.tspBarraLocalidades, Me.tssRegistrosLocalidades})
        Me.stsEstadoLocalidades.Location = New System.Drawing.Point(0, 470)
        Me.stsEstadoLocalidades.Name = "stsEstadoLocalidades"
        Me.stsEstadoLocalidades.Size = New System.Drawing.Size(725, 22)
        Me.stsEstadoLocalidades.TabIndex = 10
        Me.stsEstadoLocalidades.Text = "statusStrip1"
        '
        'tssInfoLocalidades
        '
        Me.tssInfoLocalidades.Name = "tssInfoLocalidades"
        Me.tssInfoLocalidades.Size = New System.Drawing.Size(646, 17)
        Me.tssInfoLocalidades.Spring = True
        '
        'tspBarraLocalidades
        '
        Me.tspBarraLocalidades.Name = "tspBarraLocalidades"
        Me.tspBarraLocalidades.Size = New System.Drawing.Size(100, 16)
        Me.tspBarraLocalidades.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.tspBarraLocalidades.Visible = False
        '
        'tssRegistrosLocalidades
        '
        Me.tssRegistrosLocalidades.Name = "tssRegistrosLocalidades"
        Me.tssRegistrosLocalidades.Size = New System.Drawing.Size(64, 17)
        Me.tssRegistrosLocalidades.Text = "0 Registros"
        '
        'dgvLocalidades
        '
        Me.dgvLocalidades.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLocalidades.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvLocalidades.Location = New System.Drawing.Point(0, 0)
        Me.dgvLocalidades.Name = "dgvLocalidades"
        Me.dgvLocalidades.ReadOnly = True
        Me.dgvLocalidades.Size = New System.Drawing.Size(725, 492)
        Me.dgvLocalidades.TabIndex = 4
        '
        'tbpVendedores
        '
        Me.tbpVendedores.Controls.Add(Me.dgvVendedores)
        Me.tbpVendedores.Location = New System.Drawing.Point(4, 22)
        Me.tbpVendedores.Name = "tbpVendedores"
        Me.tbpVendedores.Size = New System.Drawing.Size(725, 492)
        Me.tbpVendedores.TabIndex = 15
        Me.tbpVendedores.Text = "Vendedores"
        Me.tbpVendedores.UseVisualStyleBackColor = True
        '
        'dgvVendedores
        '
        Me.dgvVendedores.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvVendedores.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvVendedores.Location = New System.Drawing.Point(0, 0)
        Me.dgvVendedores.Name = "dgvVendedores"
        Me.dgvVendedores.ReadOnly = True
        Me.dgvVendedores.Size = New System.Drawing.Size(725, 492)
        Me.dgvVendedores.TabIndex = 5
        '
        'tbpTransportes
        '
        Me.tbpTransportes.Controls.Add(Me.dgvTransportes)
        Me.tbpTransportes.Location = New System.Drawing.Point(4, 22)
        Me.tbpTransportes.Name = "tbpTransportes"
        Me.tbpTransportes.Size = New System.Drawing.Size(725, 492)
        Me.tbpTransportes.TabIndex = 16
        Me.tbpTransportes.Text = "Transportes"
        Me.tbpTransportes.UseVisualStyleBackColor = True
        '
        'dgvTransportes
        '
        Me.dgvTransportes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTransportes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTransportes.Location = New System.Drawing.Point(0, 0)
        Me.dgvTransportes.Name = "dgvTransportes"
        Me.dgvTransportes.ReadOnly = True
        Me.dgvTransportes.Size = New System.Drawing.Size(725, 492)
        Me.dgvTransportes.TabIndex = 5
        '
        'tbpClientes
        '
        Me.tbpClientes.Controls.Add(Me.stsEstadoClientes)
        Me.tbpClientes.Controls.Add(Me.dgvClientes)
        Me.tbpClientes.Location = New System.Drawing.Point(4, 22)
        Me.tbpClientes.Name = "tbpClientes"
        Me.tbpClientes.Size = New System.Drawing.Size(725, 492)
        Me.tbpClientes.TabIndex = 11
        Me.tbpClientes.Text = "Clientes"
        Me.tbpClientes.UseVisualStyleBackColor = True
        '
        'stsEstadoClientes
        '
        Me.stsEstadoClientes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssInfoClientes, Me.tspBarraClientes, Me.tssRegistrosClientes})
        Me.stsEstadoClientes.Location = New System.Drawing.Point(0, 470)
        Me.stsEstadoClientes.Name = "stsEstadoClientes"
        Me.stsEstadoClientes.Size = New System.Drawing.Size(725, 22)
        Me.stsEstadoClientes.TabIndex = 10
        Me.stsEstadoClientes.Text = "statusStrip1"
        '
        'tssInfoClientes
        '
        Me.tssInfoClientes.Name = "tssInfoClientes"
        Me.tssInfoClientes.Size = New System.Drawing.Size(646, 17)
        Me.tssInfoClientes.Spring = True
        '
        'tspBarraClientes
        '
        Me.tspBarraClientes.Name = "tspBarraClientes"
        Me.tspBarraClientes.Size = New System.Drawing.Size(100, 16)
        Me.tspBarraClientes.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.tspBarraClientes.Visible = False
        '
        'tssRegistrosClientes
        '
        Me.tssRegistrosClientes.Name = "tssRegistrosClientes"
        Me.tssRegistrosClientes.Size = New System.Drawing.Size(64, 17)
        Me.tssRegistrosClientes.Text = "0 Registros"
        '
        'dgvClientes
        '
        Me.dgvClientes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvClientes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvClientes.Location = New System.Drawing.Point(0, 0)
        Me.dgvClientes.Name = "dgvClientes"
        Me.dgvClientes.ReadOnly = True
        Me.dgvClientes.Size = New System.Drawing.Size(725, 492)
        Me.dgvClientes.TabIndex = 4
        '
        'tbpProveedores
        '
        Me.tbpProveedores.Controls.Add(Me.stsEstadoProveedores)
        Me.tbpProveedores.Controls.Add(Me.dgvProveedores)
        Me.tbpProveedores.Location = New System.Drawing.Point(4, 22)
        Me.tbpProveedores.Name = "tbpProveedores"
        Me.tbpProveedores.Size = New System.Drawing.Size(725, 492)
        Me.tbpProveedores.TabIndex = 12
        Me.tbpProveedores.Text = "Proveedores"
        Me.tbpProveedores.UseVisualStyleBackColor = True
        '
        'stsEstadoProveedores
        '
        Me.stsEstadoProveedores.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssInfoProveedores, Me.tspBarraProveedores, Me.tssRegistrosProveedores})
        Me.stsEstadoProveedores.Location = New System.Drawing.Point(0, 470)
        Me.stsEstadoProveedores.Name = "stsEstadoProveedores"
        Me.stsEstadoProveedores.Size = New System.Drawing.Size(725, 22)
        Me.stsEstadoProveedores.TabIndex = 10
        Me.stsEstadoProveedores.Text = "statusStrip1"
        '
        'tssInfoProveedores
        '
        Me.tssInfoProveedores.Name = "tssInfoProveedores"
        Me.tssInfoProveedores.Size = New System.Drawing.Size(646, 17)
        Me.tssInfoProveedores.Spring = True
        '
        'tspBarraProveedores
        '
        Me.tspBarraProveedores.Name = "tspBarraProveedores"
        Me.tspBarraProveedores.Size = New System.Drawing.Size(100, 16)
        Me.tspBarraProveedores.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.tspBarraProveedores.Visible = False
        '
        'tssRegistrosProveedores
        '
        Me.tssRegistrosProveedores.Name = "tssRegistrosProveedores"
        Me.tssRegistrosProveedores.Size = New System.Drawing.Size(64, 17)
        Me.tssRegistrosProveedores.Text = "0 Registros"
        '
        'dgvProveedores
        '
        Me.dgvProveedores.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvProveedores.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvProveedores.Location = New System.Drawing.Point(0, 0)
        Me.dgvProveedores.Name = "dgvProveedores"
        Me.dgvProveedores.ReadOnly = True
        Me.dgvProveedores.Size = New System.Drawing.Size(725, 492)
        Me.dgvProveedores.TabIndex = 4
        '
        'tbpSeteos
        '
        Me.tbpSeteos.Controls.Add(Me.lblRecargoParaVenta)
        Me.tbpSeteos.Controls.Add(Me.mtbRecargoParaVenta)
        Me.tbpSeteos.Controls.Add(Me.lblDRparaCosto)
        Me.tbpSeteos.Controls.Add(Me.mtbDRparaCosto)
        Me.tbpSeteos.Location = New System.Drawing.Point(4, 22)
        Me.tbpSeteos.Name = "tbpSeteos"
        Me.tbpSeteos.Size = New System.Drawing.Size(725, 492)
        Me.tbpSeteos.TabIndex = 7
        Me.tbpSeteos.Text = "Seteos"
        Me.tbpSeteos.UseVisualStyleBackColor = True
        '
        'lblRecargoParaVenta
        '
        Me.lblRecargoParaVenta.AutoSize = True
        Me.lblRecargoParaVenta.Location = New System.Drawing.Point(97, 91)
        Me.lblRecargoParaVenta.Name = "lblRecargoParaVenta"
        Me.lblRecargoParaVenta.Size = New System.Drawing.Size(103, 13)
        Me.lblRecargoParaVenta.TabIndex = 3
        Me.lblRecargoParaVenta.Text = "Recargo para Venta"
        '
        'mtbRecargoParaVenta
        '
        Me.mtbRecargoParaVenta.Location = New System.Drawing.Point(206, 87)
        Me.mtbRecargoParaVenta.Name = "mtbRecargoParaVenta"
        Me.mtbRecargoParaVenta.Size = New System.Drawing.Size(60, 20)
        Me.mtbRecargoParaVenta.TabIndex = 2
        Me.mtbRecargoParaVenta.Text = "0.00"
        Me.mtbRecargoParaVenta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDRparaCosto
        '
        Me.lblDRparaCosto.AutoSize = True
        Me.lblDRparaCosto.Location = New System.Drawing.Point(97, 45)
        Me.lblDRparaCosto.Name = "lblDRparaCosto"
        Me.lblDRparaCosto.Size = New System.Drawing.Size(82, 13)
        Me.lblDRparaCosto.TabIndex = 1
        Me.lblDRparaCosto.Text = "D/R para Costo"
        '
        'mtbDRparaCosto
        '
        Me.mtbDRparaCosto.Location = New System.Drawing.Point(206, 41)
        Me.mtbDRparaCosto.Name = "mtbDRparaCosto"
        Me.mtbDRparaCosto.Size = New System.Drawing.Size(60, 20)
        Me.mtbDRparaCosto.TabIndex = 0
        Me.mtbDRparaCosto.Text = "0.00"
        Me.mtbDRparaCosto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tbpProductosProveedores
        '
        Me.tbpProductosProveedores.Controls.Add(Me.stsEstadoProductosProveedores)
        Me.tbpProductosProveedores.Controls.Add(Me.dgvProductosProveedores)
        Me.tbpProductosProveedores.Location = New System.Drawing.Point(4, 22)
        Me.tbpProductosProveedores.Name = "tbpProductosProveedores"
        Me.tbpProductosProveedores.Size = New System.Drawing.Size(725, 492)
        Me.tbpProductosProveedores.TabIndex = 14
        Me.tbpProductosProveedores.Text = "Productos Proveedores"
        Me.tbpProductosProveedores.UseVisualStyleBackColor = True
        '
        'stsEstadoProductosProveedores
        '
        Me.stsEstadoProductosProveedores.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssInfoProductosProveedores, Me.tspBarraProductosProveedores, Me.tssRegistrosProductosProveedores})
        Me.stsEstadoProductosProveedores.Location = New System.Drawing.Point(0, 470)
        Me.stsEstadoProductosProveedores.Name = "stsEstadoProductosProveedores"
        Me.stsEstadoProductosProveedores.Size = New System.Drawing.Size(725, 22)
        Me.stsEstadoProductosProveedores.TabIndex = 12
        Me.stsEstadoProductosProveedores.Text = "statusStrip1"
        '
        'tssInfoProductosProveedores
        '
        Me.tssInfoProductosProveedores.Name = "tssInfoProductosProveedores"
        Me.tssInfoProductosProveedores.Size = New System.Drawing.Size(646, 17)
        Me.tssInfoProductosProveedores.Spring = True
        '
        'tspBarraProductosProveedores
        '
        Me.tspBarraProductosProveedores.Name = "tspBarraProductosProveedores"
        Me.tspBarraProductosProveedores.Size = New System.Drawing.Size(100, 16)
        Me.tspBarraProductosProveedores.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.tspBarraProductosProveedores.Visible = False
        '
        'tssRegistrosProductosProveedores
        '
        Me.tssRegistrosProductosProveedores.Name = "tssRegistrosProductosProveedores"
        Me.tssRegistrosProductosProveedores.Size = New System.Drawing.Size(64, 17)
        Me.tssRegistrosProductosProveedores.Text = "0 Registros"
        '
        'dgvProductosProveedores
        '
        Me.dgvProductosProveedores.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvProductosProveedores.Location = New System.Drawing.Point(3, 1)
        Me.dgvProductosProveedores.Name = "dgvProductosProveedores"
        Me.dgvProductosProveedores.ReadOnly = True
        Me.dgvProductosProveedores.Size = New System.Drawing.Size(719, 466)
        Me.dgvProductosProveedores.TabIndex = 11
        '
        'btnMigrarDatos
        '
        Me.btnMigrarDatos.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMigrarDatos.Location = New System.Drawing.Point(14, 566)
        Me.btnMigrarDatos.Name = "btnMigrarDatos"
        Me.btnMigrarDatos.Size = New System.Drawing.Size(93, 23)
        Me.btnMigrarDatos.TabIndex = 8
        Me.btnMigrarDatos.Text = "Migrar datos"
        Me.btnMigrarDatos.UseVisualStyleBackColor = True
        '
        'pgb
        '
        Me.pgb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgb.Location = New System.Drawing.Point(117, 566)
        Me.pgb.Name = "pgb"
        Me.pgb.Size = New System.Drawing.Size(532, 23)
        Me.pgb.TabIndex = 10
        '
        'cmdSql
        '
        Me.cmdSql.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSql.Location = New System.Drawing.Point(665, 566)
        Me.cmdSql.Name = "cmdSql"
        Me.cmdSql.Size = New System.Drawing.Size(75, 23)
        Me.cmdSql.TabIndex = 11
        Me.cmdSql.Text = "Conexion SQL"
        Me.cmdSql.UseVisualStyleBackColor = True
        '
        'CuentaDataGridViewTextBoxColumn
        '
        Me.CuentaDataGridViewTextBoxColumn.DataPropertyName = "cuenta"
        Me.CuentaDataGridViewTextBoxColumn.HeaderText = "cuenta"
        Me.CuentaDataGridViewTextBoxColumn.Name = "CuentaDataGridViewTextBoxColumn"
        Me.CuentaDataGridViewTextBoxColumn.ReadOnly = True
        Me.CuentaDataGridViewTextBoxColumn.Width = 50
        '
        'NombreDataGridViewTextBoxColumn
        '
        Me.NombreDataGridViewTextBoxColumn.DataPropertyName = "nombre"
        Me.NombreDataGridViewTextBoxColumn.HeaderText = "nombre"
        Me.NombreDataGridViewTextBoxColumn.Name = "NombreDataGridViewTextBoxColumn"
        Me.NombreDataGridViewTextBoxColumn.ReadOnly = True
        Me.NombreDataGridViewTextBoxColumn.Width = 200
        '
        'DireccionDataGridViewTextBoxColumn
        '
        Me.DireccionDataGridViewTextBoxColumn.DataPropertyName = "direccion"
        Me.DireccionDataGridViewTextBoxColumn.HeaderText = "direccion"
        Me.DireccionDataGridViewTextBoxColumn.Name = "DireccionDataGridViewTextBoxColumn"
        Me.DireccionDataGridViewTextBoxColumn.ReadOnly = True
        '
        'PostalDataGridViewTextBoxColumn
        '
        Me.PostalDataGridViewTextBoxColumn.DataPropertyName = "postal"
        Me.PostalDataGridViewTextBoxColumn.HeaderText = "postal"
        Me.PostalDataGridViewTextBoxColumn.Name = "PostalDataGridViewTextBoxColumn"
        Me.PostalDataGridViewTextBoxColumn.ReadOnly = True
        '
        'CuitDataGridViewTextBoxColumn
        '
        Me.CuitDataGridViewTextBoxColumn.DataPropertyName = "cuit"
        Me.CuitDataGridViewTextBoxColumn.HeaderText = "cuit"
        Me.CuitDataGridViewTextBoxColumn.Name = "CuitDataGridViewTextBoxColumn"
        Me.CuitDataGridViewTextBoxColumn.ReadOnly = True
        '
        'TelefonoDataGridViewTextBoxColumn
        '
        Me.TelefonoDataGridViewTextBoxColumn.DataPropertyName = "telefono"
        Me.TelefonoDataGridViewTextBoxColumn.HeaderText = "telefono"
        Me.TelefonoDataGridViewTextBoxColumn.Name = "TelefonoDataGridViewTextBoxColumn"
        Me.TelefonoDataGridViewTextBoxColumn.ReadOnly = True
        '
        'CalificaDataGridViewTextBoxColumn
        '
        Me.CalificaDataGridViewTextBoxColumn.DataPropertyName = "califica"
        Me.CalificaDataGridViewTextBoxColumn.HeaderText = "califica"
        Me.CalificaDataGridViewTextBoxColumn.Name = "CalificaDataGridViewTextBoxColumn"
        Me.CalificaDataGridViewTextBoxColumn.ReadOnly = True
        '
        'CreditoDataGridViewTextBoxColumn
        '
        Me.CreditoDataGridViewTextBoxColumn.DataPropertyName = "credito"
        Me.CreditoDataGridViewTextBoxColumn.HeaderText = "credito"
        Me.CreditoDataGridViewTextBoxColumn.Name = "CreditoDataGridViewTextBoxColumn"
        Me.CreditoDataGridViewTextBoxColumn.ReadOnly = True
        '
        'TipoivaDataGridViewTextBoxColumn
        '
        Me.TipoivaDataGridViewTextBoxColumn.DataPropertyName = "tipoiva"
        Me.TipoivaDataGridViewTextBoxColumn.HeaderText = "tipoiva"
        Me.TipoivaDataGridViewTextBoxColumn.Name = "TipoivaDataGridViewTextBoxColumn"
        Me.TipoivaDataGridViewTextBoxColumn.ReadOnly = True
        '
        'CondvtaDataGridViewTextBoxColumn
        '
        Me.CondvtaDataGridViewTextBoxColumn.DataPropertyName = "condvta"
        Me.CondvtaDataGridViewTextBoxColumn.HeaderText = "condvta"
        Me.CondvtaDataGridViewTextBoxColumn.Name = "CondvtaDataGridViewTextBoxColumn"
        Me.CondvtaDataGridViewTextBoxColumn.ReadOnly = True
        '
        'FpagoDataGridViewTextBoxColumn
        '
        Me.FpagoDataGridViewTextBoxColumn.DataPropertyName = "fpago"
        Me.FpagoDataGridViewTextBoxColumn.HeaderText = "fpago"
        Me.FpagoDataGridViewTextBoxColumn.Name = "FpagoDataGridViewTextBoxColumn"
        Me.FpagoDataGridViewTextBoxColumn.ReadOnly = True
        '
        'VendedorDataGridViewTextBoxColumn
        '
        Me.VendedorDataGridViewTextBoxColumn.DataPropertyName = "vendedor"
        Me.VendedorDataGridViewTextBoxColumn.HeaderText = "vendedor"
        Me.VendedorDataGridViewTextBoxColumn.Name = "VendedorDataGridViewTextBoxColumn"
        Me.VendedorDataGridViewTextBoxColumn.ReadOnly = True
        '
        'RepartidorDataGridViewTextBoxColumn
        '
        Me.RepartidorDataGridViewTextBoxColumn.DataPropertyName = "repartidor"
        Me.RepartidorDataGridViewTextBoxColumn.HeaderText = "repartidor"
        Me.RepartidorDataGridViewTextBoxColumn.Name = "RepartidorDataGridViewTextBoxColumn"
        Me.RepartidorDataGridViewTextBoxColumn.ReadOnly = True
        '
        'ListaDataGridViewTextBoxColumn
        '
        Me.ListaDataGridViewTextBoxColumn.DataPropertyName = "lista"
        Me.ListaDataGridViewTextBoxColumn.HeaderText = "lista"
        Me.ListaDataGridViewTextBoxColumn.Name = "ListaDataGridViewTextBoxColumn"
        Me.ListaDataGridViewTextBoxColumn.ReadOnly = True
        '
        'ConvenioDataGridViewTextBoxColumn
        '
        Me.ConvenioDataGridViewTextBoxColumn.DataPropertyName = "convenio"
        Me.ConvenioDataGridViewTextBoxColumn.HeaderText = "convenio"
        Me.ConvenioDataGridViewTextBoxColumn.Name = "ConvenioDataGridViewTextBoxColumn"
        Me.ConvenioDataGridViewTextBoxColumn.ReadOnly = True
        '
        'FecultmovDataGridViewTextBoxColumn
        '
        Me.FecultmovDataGridViewTextBoxColumn.DataPropertyName = "fecultmov"
        Me.FecultmovDataGridViewTextBoxColumn.HeaderText = "fecultmov"
        Me.FecultmovDataGridViewTextBoxColumn.Name = "FecultmovDataGridViewTextBoxColumn"
        Me.FecultmovDataGridViewTextBoxColumn.ReadOnly = True
        '
        'SaldoDataGridViewTextBoxColumn
        '
        Me.SaldoDataGridViewTextBoxColumn.DataPropertyName = "saldo"
        Me.SaldoDataGridViewTextBoxColumn.HeaderText = "saldo"
        Me.SaldoDataGridViewTextBoxColumn.Name = "SaldoDataGridViewTextBoxColumn"
        Me.SaldoDataGridViewTextBoxColumn.ReadOnly = True
        '
        'DescuentoDataGridViewTextBoxColumn
        '
        Me.DescuentoDataGridViewTextBoxColumn.DataPropertyName = "descuento"
        Me.DescuentoDataGridViewTextBoxColumn.HeaderText = "descuento"
        Me.DescuentoDataGridViewTextBoxColumn.Name = "DescuentoDataGridViewTextBoxColumn"
        Me.DescuentoDataGridViewTextBoxColumn.ReadOnly = True
        '
        'TiponegDataGridViewTextBoxColumn
        '
        Me.TiponegDataGridViewTextBoxColumn.DataPropertyName = "tiponeg"
        Me.TiponegDataGridViewTextBoxColumn.HeaderText = "tiponeg"
        Me.TiponegDataGridViewTextBoxColumn.Name = "TiponegDataGridViewTextBoxColumn"
        Me.TiponegDataGridViewTextBoxColumn.ReadOnly = True
        '
        'SectorDataGridViewTextBoxColumn
        '
        Me.SectorDataGridViewTextBoxColumn.DataPropertyName = "sector"
        Me.SectorDataGridViewTextBoxColumn.HeaderText = "sector"
        Me.SectorDataGridViewTextBoxColumn.Name = "SectorDataGridViewTextBoxColumn"
        Me.SectorDataGridViewTextBoxColumn.ReadOnly = True
        '
        'RubroDataGridViewTextBoxColumn
        '
        Me.RubroDataGridViewTextBoxColumn.DataPropertyName = "rubro"
        Me.RubroDataGridViewTextBoxColumn.HeaderText = "rubro"
        Me.RubroDataGridViewTextBoxColumn.Name = "RubroDataGridViewTextBoxColumn"
        Me.RubroDataGridViewTextBoxColumn.ReadOnly = True
        Me.RubroDataGridViewTextBoxColumn.Width = 50
        '
        'TituloDataGridViewTextBoxColumn
        '
        Me.TituloDataGridViewTextBoxColumn.DataPropertyName = "titulo"
        Me.TituloDataGridViewTextBoxColumn.HeaderText = "titulo"
        Me.TituloDataGridViewTextBoxColumn.Name = "TituloDataGridViewTextBoxColumn"
        Me.TituloDataGridViewTextBoxColumn.ReadOnly = True
        Me.TituloDataGridViewTextBoxColumn.Width = 200
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "rubro"
        Me.DataGridViewTextBoxColumn1.HeaderText = "rubro"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 50
        '
        'btnBuscarCarpeta
        '
        Me.btnBuscarCarpeta.Location = New System.Drawing.Point(14, 5)
        Me.btnBuscarCarpeta.Name = "btnBuscarCarpeta"
        Me.btnBuscarCarpeta.Size = New System.Drawing.Size(123, 31)
        Me.btnBuscarCarpeta.TabIndex = 12
        Me.btnBuscarCarpeta.Text = "Buscar carpeta DBF..."
        Me.btnBuscarCarpeta.UseVisualStyleBackColor = True
        '
        'txtCarpeta
        '
        Me.txtCarpeta.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCarpeta.Location = New System.Drawing.Point(143, 10)
        Me.txtCarpeta.Name = "txtCarpeta"
        Me.txtCarpeta.ReadOnly = True
        Me.txtCarpeta.Size = New System.Drawing.Size(487, 20)
        Me.txtCarpeta.TabIndex = 13
        Me.txtCarpeta.Text = "C:\Gestion\Datos\"
        '
        'btnCargarInfo
        '
        Me.btnCargarInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCargarInfo.Location = New System.Drawing.Point(636, 5)
        Me.btnCargarInfo.Name = "btnCargarInfo"
        Me.btnCargarInfo.Size = New System.Drawing.Size(107, 31)
        Me.btnCargarInfo.TabIndex = 14
        Me.btnCargarInfo.Text = "Cargar Información"
        Me.btnCargarInfo.UseVisualStyleBackColor = True
        '
        'DSMigrador
        '
        Me.DSMigrador.DataSetName = "DSMigrador"
        Me.DSMigrador.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Migrador
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(761, 592)
        Me.Controls.Add(Me.btnCargarInfo)
        Me.Controls.Add(Me.btnMigrarDatos)
        Me.Controls.Add(Me.txtCarpeta)
        Me.Controls.Add(Me.btnBuscarCarpeta)
        Me.Controls.Add(Me.cmdSql)
        Me.Controls.Add(Me.pgb)
        Me.Controls.Add(Me.tbcPrincipal)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Migrador"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Distribuidora Syrazo - Migrador de Datos"
        Me.tbcPrincipal.ResumeLayout(False)
        Me.tbpMarcas.ResumeLayout(False)
        Me.tbpMarcas.PerformLayout()
        Me.stsEstadoMarcas.ResumeLayout(False)
        Me.stsEstadoMarcas.PerformLayout()
        CType(Me.dgvMarcas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpRubros.ResumeLayout(False)
        Me.tbpRubros.PerformLayout()
        Me.stsEstadoRubros.ResumeLayout(False)
        Me.stsEstadoRubros.PerformLayout()
        CType(Me.dgvRubros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpListaPrecios.ResumeLayout(False)
        Me.tbpListaPrecios.PerformLayout()
        Me.stsEstadoListaPrecios.ResumeLayout(False)
        Me.stsEstadoListaPrecios.PerformLayout()
        CType(Me.dgvListaPrecios, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpProductos.ResumeLayout(False)
        Me.tbpProductos.PerformLayout()
        Me.stsEstadoProductos.ResumeLayout(False)
        Me.stsEstadoProductos.PerformLayout()
        CType(Me.dgvProductos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpLocalidades.ResumeLayout(False)
        Me.tbpLocalidades.PerformLayout()
        Me.stsEstadoLocalidades.ResumeLayout(False)
        Me.stsEstadoLocalidades.PerformLayout()
        CType(Me.dgvLocalidades, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpVendedores.ResumeLayout(False)
        CType(Me.dgvVendedores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpTransportes.ResumeLayout(False)
        CType(Me.dgvTransportes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpClientes.ResumeLayout(False)
        Me.tbpClientes.PerformLayout()
        Me.stsEstadoClientes.ResumeLayout(False)
        Me.stsEstadoClientes.PerformLayout()
        CType(Me.dgvClientes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpProveedores.ResumeLayout(False)
        Me.tbpProveedores.PerformLayout()
        Me.stsEstadoProveedores.ResumeLayout(False)
        Me.stsEstadoProveedores.PerformLayout()
        CType(Me.dgvProveedores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpSeteos.ResumeLayout(False)
        Me.tbpSeteos.PerformLayout()
        Me.tbpProductosProveedores.ResumeLayout(False)
        Me.tbpProductosProveedores.PerformLayout()
        Me.stsEstadoProductosProveedores.ResumeLayout(False)
        Me.stsEstadoProductosProveedores.PerformLayout()
        CType(Me.dgvProductosProveedores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSMigrador, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
