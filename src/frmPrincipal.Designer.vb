Partial Class frmPrincipal

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pic_icono = New PictureBox()
        Me.lb_listaprecios = New Label()
        Me.lblTerminal = New Label()
        Me.panelTerminales = New PanelTactil2017.PanelTactil()
        Me.LineaHorizontal1 = New LineaHorizontal.LineaHorizontal()
        Me.stopaneles = New Label()
        Me.panel_listaprecios = New Panel()
        Me.grid_lista_precios = New DataGridView()
        Me.Panel_lista = New Panel()
        Me.Txt_nombrelista = New TextBox()
        Me.DateTimePicker_desde = New DateTimePicker()
        Me.Txt_horadesde = New TextBox()
        Me.DateTimePicker_hasta = New DateTimePicker()
        Me.Txt_horahasta = New TextBox()
        Me.grid_productosincluidos = New DataGridView()
        Me.bt_anadirproductos = New Button()
        Me.Panel_lista_producto = New Panel()
        Me.grid_productos = New DataGridView()
        Me.SeparacionInferior = New Panel()
        Me.cmdnuevo = New Button()
        Me.bt_volverlista = New Button()
        Me.bt_aceptar = New Button()
        Me.bt_cancelar = New Button()
        Me.bt_salir = New Button()
        Me.Timer_anadirproductos = New Timer(Me.components)
        Me.SuspendLayout()
        '
        'Cabecera
        '
        Me.pic_icono.Location = New Point(10, 10)
        Me.pic_icono.Size = New Size(60, 60)
        Me.pic_icono.SizeMode = PictureBoxSizeMode.Zoom
        Me.lb_listaprecios.AutoSize = True
        Me.lb_listaprecios.Font = New Font("Microsoft Sans Serif", 20.0!, FontStyle.Bold)
        Me.lb_listaprecios.ForeColor = Color.FromArgb(32, 74, 135)
        Me.lb_listaprecios.Location = New Point(70, 22)
        Me.lb_listaprecios.Text = "Listas de precios"
        Me.lblTerminal.AutoSize = True
        Me.lblTerminal.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Bold)
        Me.lblTerminal.Location = New Point(420, 30)
        Me.lblTerminal.Visible = False
        Me.panelTerminales.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.panelTerminales.Location = New Point(560, 5)
        Me.panelTerminales.Size = New Size(694, 70)
        Me.LineaHorizontal1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.LineaHorizontal1.Location = New Point(0, 78)
        Me.LineaHorizontal1.Size = New Size(1264, 6)
        Me.stopaneles.Location = New Point(10, 90)
        Me.stopaneles.Size = New Size(10, 10)
        Me.stopaneles.Visible = False
        '
        'panel_listaprecios: las listas de precios
        '
        Me.panel_listaprecios.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.panel_listaprecios.Location = New Point(10, 90)
        Me.panel_listaprecios.Size = New Size(1244, 844)
        Me.panel_listaprecios.Controls.Add(Me.grid_lista_precios)
        Me.grid_lista_precios.AllowUserToAddRows = False
        Me.grid_lista_precios.AllowUserToDeleteRows = False
        Me.grid_lista_precios.ReadOnly = True
        Me.grid_lista_precios.RowHeadersVisible = False
        Me.grid_lista_precios.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.grid_lista_precios.Dock = DockStyle.Fill
        Me.grid_lista_precios.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "Id_Lista", .MinimumWidth = 2})
        Me.grid_lista_precios.Columns.Add("Nombre", "Nombre")
        Me.grid_lista_precios.Columns.Add("Cond_geografica", "Cond. geográfica")
        Me.grid_lista_precios.Columns.Add("fechadesde", "Desde")
        Me.grid_lista_precios.Columns.Add("fechahasta", "Hasta")
        Me.grid_lista_precios.Columns.Add("Fechacaducidad", "Caducidad")
        Me.grid_lista_precios.Columns.Add("Canal_Venta", "Canal")
        Me.grid_lista_precios.Columns.Add("Divisa", "Divisa")
        Me.grid_lista_precios.Columns.Add(New DataGridViewButtonColumn With {.Name = "borrar", .HeaderText = "", .Text = "Borrar", .UseColumnTextForButtonValue = True})
        Me.grid_lista_precios.Columns.Add(New DataGridViewButtonColumn With {.Name = "editar", .HeaderText = "", .Text = "Editar", .UseColumnTextForButtonValue = True})
        Me.grid_lista_precios.Columns.Add(New DataGridViewButtonColumn With {.Name = "anadir", .HeaderText = "", .Text = "Añadir", .UseColumnTextForButtonValue = True})
        '
        'Panel_lista: la ficha de una lista
        '
        Me.Panel_lista.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.Panel_lista.Location = New Point(10, 90)
        Me.Panel_lista.Size = New Size(1244, 844)
        Me.Panel_lista.Visible = False
        Me.Panel_lista.Controls.AddRange(New Control() {Me.Txt_nombrelista, Me.DateTimePicker_desde, Me.Txt_horadesde, Me.DateTimePicker_hasta, Me.Txt_horahasta, Me.grid_productosincluidos, Me.bt_anadirproductos, Me.Panel_lista_producto})
        Me.Txt_nombrelista.Location = New Point(0, 5)
        Me.Txt_nombrelista.Size = New Size(400, 25)
        Me.DateTimePicker_desde.Format = DateTimePickerFormat.Short
        Me.DateTimePicker_desde.Location = New Point(0, 40)
        Me.DateTimePicker_desde.Size = New Size(200, 25)
        Me.Txt_horadesde.Location = New Point(210, 40)
        Me.Txt_horadesde.Size = New Size(70, 25)
        Me.DateTimePicker_hasta.Format = DateTimePickerFormat.Short
        Me.DateTimePicker_hasta.Location = New Point(300, 40)
        Me.DateTimePicker_hasta.Size = New Size(200, 25)
        Me.Txt_horahasta.Location = New Point(510, 40)
        Me.Txt_horahasta.Size = New Size(70, 25)
        Me.grid_productosincluidos.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        Me.grid_productosincluidos.Location = New Point(0, 80)
        Me.grid_productosincluidos.Size = New Size(600, 764)
        Me.grid_productosincluidos.AllowUserToAddRows = False
        Me.grid_productosincluidos.RowHeadersVisible = False
        Me.grid_productosincluidos.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "Id_articulo", .Visible = False})
        Me.grid_productosincluidos.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "Nombre", .HeaderText = "Nombre", .ReadOnly = True, .Width = 400})
        Me.grid_productosincluidos.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "Precio", .HeaderText = "Precio", .ValueType = GetType(Decimal), .Width = 150})
        Me.bt_anadirproductos.Location = New Point(620, 80)
        Me.bt_anadirproductos.Size = New Size(200, 35)
        Me.bt_anadirproductos.Text = "Añadir productos"
        Me.Panel_lista_producto.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.Panel_lista_producto.Location = New Point(620, 125)
        Me.Panel_lista_producto.Size = New Size(624, 719)
        Me.Panel_lista_producto.Visible = False
        Me.Panel_lista_producto.Controls.Add(Me.grid_productos)
        Me.grid_productos.AllowUserToAddRows = False
        Me.grid_productos.AllowUserToDeleteRows = False
        Me.grid_productos.ReadOnly = True
        Me.grid_productos.RowHeadersVisible = False
        Me.grid_productos.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.grid_productos.Dock = DockStyle.Fill
        '
        'SeparacionInferior: la barra de botones
        '
        Me.SeparacionInferior.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        Me.SeparacionInferior.Location = New Point(0, 964)
        Me.SeparacionInferior.Size = New Size(1264, 40)
        Me.SeparacionInferior.Controls.AddRange(New Control() {Me.cmdnuevo, Me.bt_volverlista, Me.bt_aceptar, Me.bt_cancelar, Me.bt_salir})
        Me.cmdnuevo.Location = New Point(10, 4)
        Me.cmdnuevo.Size = New Size(120, 32)
        Me.cmdnuevo.Text = "Nuevo"
        Me.bt_volverlista.Location = New Point(140, 4)
        Me.bt_volverlista.Size = New Size(120, 32)
        Me.bt_volverlista.Text = "Volver"
        Me.bt_volverlista.Visible = False
        Me.bt_aceptar.Location = New Point(270, 4)
        Me.bt_aceptar.Size = New Size(120, 32)
        Me.bt_aceptar.Text = "Aceptar"
        Me.bt_aceptar.Visible = False
        Me.bt_cancelar.Location = New Point(400, 4)
        Me.bt_cancelar.Size = New Size(120, 32)
        Me.bt_cancelar.Text = "Cancelar"
        Me.bt_cancelar.Visible = False
        Me.bt_salir.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.bt_salir.Location = New Point(1134, 4)
        Me.bt_salir.Size = New Size(120, 32)
        Me.bt_salir.Text = "Salir"
        '
        'frmPrincipal
        '
        Me.ClientSize = New Size(1264, 1004)
        Me.Controls.AddRange(New Control() {Me.pic_icono, Me.lb_listaprecios, Me.lblTerminal, Me.panelTerminales, Me.LineaHorizontal1, Me.stopaneles, Me.panel_listaprecios, Me.Panel_lista, Me.SeparacionInferior})
        Me.Text = "Listas de precios"
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = New Point(0, 0)
        Me.WindowState = FormWindowState.Maximized
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
