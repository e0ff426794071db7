' Manages price lists stored behind an OleDbConnection: a grid shows every list, and clicks on its
' columns delete a list, show it read-only, or open it to edit its name, dates and product prices.
' cmdnuevo opens the same detail panel for a new list, and a touch panel offers terminals to pick
' from. Either constructor sets up the connection wrapper and the colour and resize helpers, then
' lanzarPrincipal builds the controls; frmPrincipal_Load reads the decimal count, fills the
' terminal buttons and calls PantallaInicial to size and fill the list grid. The selected list id,
' its row and a mode string are written by the grid click handler and cmdnuevo, then read by
' cargardatoslista and bt_aceptar_Click. Every way out of a detail view ends in
' bt_volverlista_Click, which reloads the grid.
Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The ConexionNet wrapper that every query and delete in this form goes through. It is rebuilt
    ''' around the same OleDbConnection in the first constructor, in AbroConexionInformes and again
    ''' in frmPrincipal_Load, and each rebuild replaces the previous wrapper.
    ''' </summary>
    Private c8c325b12392febcfa2a4701dd2b933cf As UtilidadesNet.ConexionNet
    ''' <summary>
    ''' Id_Lista of the list last clicked in grid_lista_precios, read from hidden column 0.
    ''' cargardatoslista, the deletes and both statements of bt_aceptar_Click use it as the list
    ''' key.
    ''' </summary>
    Dim cdf0824a2e7fade8f27a63a803e3eac03 As Integer
    ''' <summary>
    ''' Row index in grid_lista_precios of that same click, used to read the id and the list name
    ''' shown in the delete prompt.
    ''' </summary>
    Dim c20c6d9ca90f33b5cf1d2d064dc7dfa2f As Integer
    ''' <summary>
    ''' Mode of the detail panel: "AnadirProductos" after the anadir column is clicked, "NuevaLista"
    ''' after cmdnuevo, and empty once bt_cancelar_Click runs. bt_aceptar_Click chooses its
    ''' statements from this value.
    ''' </summary>
    Dim c2fb861216e08fe9986c83d142411d2ca As String = ""
    ''' <summary>
    ''' Counter set to 0 each time Timer_anadirproductos is started from the anadir column.
    ''' </summary>
    Dim c6a526b7d1224f1ea6881a8700484ebc0 As Integer
    Dim cf0f20fb1ad2c85f5a5f4ee933e38c6fe As Boolean = False
    Dim c54867a4ab7ad8dde887676c17cdc8a8c As New UtilidadesNet.ComprobacionesNet
    ''' <summary>
    ''' Number of decimal places for prices, loaded once in frmPrincipal_Load; cargardatoslista
    ''' turns it into the format of the price column.
    ''' </summary>
    Dim c87ceb3679e67061e311a3bb6cb718bc5 As Integer
    ''' <summary>
    ''' Holds only the last button built by RellenarPanelTerminales, because each loop pass replaces
    ''' it; the other buttons live on in the list handed to panelTerminales.
    ''' </summary>
    Friend WithEvents objPanel_Terminal As PanelTactil2017.ObjetoPanel
    ''' <summary>
    ''' Id of the terminal picked in the touch panel; it stays -1 until RellenarDatosTerminal runs.
    ''' </summary>
    Friend c7a0f232c9fd5456492f2ae0b6774d3b5 As Integer = -1

    ''' <summary>
    ''' Builds the form on a connection the caller already holds, with disk, processor and language
    ''' passed in rather than looked up. ColorearNet must exist before lanzarPrincipal runs, because
    ''' that method reads its colours from it.
    ''' </summary>
    Public Sub New(ByVal conexion As System.Data.OleDb.OleDbConnection, ByVal disco As String, ByVal proc As String, ByVal idiomaTrad As String)
        c16ddb025bab8dd7bed06e7bc6ff5b905 = conexion
        c8c325b12392febcfa2a4701dd2b933cf = New UtilidadesNet.ConexionNet(c16ddb025bab8dd7bed06e7bc6ff5b905)
        c15b4880dfa85a9a37665ac210beea30f = disco
        c11f2a664e08cfb0fc71385b86c2bdddf = proc
        ' The fourth argument is the assembly name joined by a dot to the form's full type name.
        cd2965f9587991264464a2c52eaa7cb7d = New UtilidadesNet.ColorearNet(c16ddb025bab8dd7bed06e7bc6ff5b905, c15b4880dfa85a9a37665ac210beea30f, c11f2a664e08cfb0fc71385b86c2bdddf, System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & "." & Me.GetType.ToString)
        '----------------------------------------------------------------------------------------------------------------------------------------------
        c010df4054a3440f976116b4e82a67aac = New UtilidadesNet.RedimensionarNet(c16ddb025bab8dd7bed06e7bc6ff5b905, c15b4880dfa85a9a37665ac210beea30f, c11f2a664e08cfb0fc71385b86c2bdddf)
        c1f0f05b2cad43004687908cb6a642499 = idiomaTrad
        ' Disk root followed directly by the processor identifier, with no separator between them.
        cb0bd2ff60802cf34b86b1f16b6823ac1 = c15b4880dfa85a9a37665ac210beea30f & c11f2a664e08cfb0fc71385b86c2bdddf
        AbroConexionInformes()
        c43eaf6be8e833062c6cc0ac74d442551 = obtenerNombreBD()
        lanzarPrincipal()
    End Sub

    ''' <summary>
    ''' Standalone start: finds the disk root and processor itself, opens its own connection through
    ''' ConexionNet.AbrirConexion, then takes the raw OleDbConnection from it so the helpers below
    ''' share that connection.
    ''' </summary>
    Public Sub New()
        ObtenerDisco_Procesador(c15b4880dfa85a9a37665ac210beea30f, c11f2a664e08cfb0fc71385b86c2bdddf)
        c8c325b12392febcfa2a4701dd2b933cf = UtilidadesNet.ConexionNet.AbrirConexion
        c16ddb025bab8dd7bed06e7bc6ff5b905 = c8c325b12392febcfa2a4701dd2b933cf._conexion
        c010df4054a3440f976116b4e82a67aac = New UtilidadesNet.RedimensionarNet(c16ddb025bab8dd7bed06e7bc6ff5b905, c15b4880dfa85a9a37665ac210beea30f, c11f2a664e08cfb0fc71385b86c2bdddf)
        cd2965f9587991264464a2c52eaa7cb7d = New UtilidadesNet.ColorearNet(c16ddb025bab8dd7bed06e7bc6ff5b905, c15b4880dfa85a9a37665ac210beea30f, c11f2a664e08cfb0fc71385b86c2bdddf, System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & "." & Me.GetType.ToString)
        cb0bd2ff60802cf34b86b1f16b6823ac1 = c15b4880dfa85a9a37665ac210beea30f & c11f2a664e08cfb0fc71385b86c2bdddf
        AbroConexionInformes()
        c43eaf6be8e833062c6cc0ac74d442551 = obtenerNombreBD()
        ' Language defaults to "ES" and is only replaced from the first Empresa row; with no row,
        ' or a null codigo_idioma, it stays "ES".
        c1f0f05b2cad43004687908cb6a642499 = "ES"
        Dim _dtrIdioma As DataTableReader = c8c325b12392febcfa2a4701dd2b933cf.ConsultaBD_DataTableReader("Select codigo_idioma from Empresa")
        If _dtrIdioma.Read Then c1f0f05b2cad43004687908cb6a642499 = IIf(IsDBNull(_dtrIdioma("codigo_idioma")), "ES", _dtrIdioma("codigo_idioma"))
        Call lanzarPrincipal()

    End Sub

#Region " Variables Globales "
    Dim c16ddb025bab8dd7bed06e7bc6ff5b905 As System.Data.OleDb.OleDbConnection
    Dim c010df4054a3440f976116b4e82a67aac As UtilidadesNet.RedimensionarNet
    Dim cd2965f9587991264464a2c52eaa7cb7d As UtilidadesNet.ColorearNet
    ''' <summary>
    ''' In order: the disk root, the processor identifier, the language code, the root and processor
    ''' joined together, and the database name, all set by the constructors.
    ''' </summary>
    Dim c15b4880dfa85a9a37665ac210beea30f, c11f2a664e08cfb0fc71385b86c2bdddf, c1f0f05b2cad43004687908cb6a642499, cb0bd2ff60802cf34b86b1f16b6823ac1, c43eaf6be8e833062c6cc0ac74d442551 As String
    ''' <summary>
    ''' Colours read once from ColorearNet in lanzarPrincipal and later applied to the grids and the
    ''' horizontal line.
    ''' </summary>
    Public color_padre, color_hijo, color_linea As System.Drawing.Color
    ''' <summary>
    ''' Shared reference to a form of this type; bt_salir clears it before closing.
    ''' </summary>
    Private Shared c4c920c32a0a4236fcca610ec869a74c3 As frmPrincipal
#End Region

    ''' <summary>
    ''' InitializeComponent has to run before anything touches a control, which is why both
    ''' constructors call this method last. The three colours are read here but only applied later,
    ''' in Load and when the grids are filled.
    ''' </summary>
    Private Sub lanzarPrincipal()
        InitializeComponent()
        color_padre = cd2965f9587991264464a2c52eaa7cb7d.ObtenercolorPadre
        color_hijo = cd2965f9587991264464a2c52eaa7cb7d.ObtenercolorHijo
        color_linea = cd2965f9587991264464a2c52eaa7cb7d.ObtenercolorLinea
    End Sub

    ' Reports read the same database as the form.
    Private Sub AbroConexionInformes()
        ' Rebuilds the query wrapper on the form's current OleDbConnection, so both constructors
        ' must set that connection before calling this method.
        c8c325b12392febcfa2a4701dd2b933cf = New UtilidadesNet.ConexionNet(c16ddb025bab8dd7bed06e7bc6ff5b905)
    End Sub

    Private Function obtenerNombreBD() As String
        ' Returns the file name, without folder or extension, held in the LISTAPRECIOS_BD
        ' environment variable. A value ending in Precios.mdb gives Precios; an unset variable
        ' gives Nothing.
        Return System.IO.Path.GetFileNameWithoutExtension(Environment.GetEnvironmentVariable("LISTAPRECIOS_BD"))
    End Function

    Private Sub ObtenerDisco_Procesador(ByRef disco As String, ByRef proc As String)
        ' Both values come back through ByRef parameters; a startup path on drive C gives the root
        ' "C:\".
        disco = System.IO.Path.GetPathRoot(Application.StartupPath)
        proc = Environment.GetEnvironmentVariable("PROCESSOR_IDENTIFIER")
    End Sub

#Region " Pantalla Inical Lista de Precios "
    ''' <summary>
    ''' The order matters. Decimals are read before any list is opened in detail, terminals are
    ''' loaded before the list grid, and the line colour is applied last, once the controls exist.
    ''' </summary>
    Private Sub frmPrincipal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        c8c325b12392febcfa2a4701dd2b933cf = New UtilidadesNet.ConexionNet(c16ddb025bab8dd7bed06e7bc6ff5b905)
        c87ceb3679e67061e311a3bb6cb718bc5 = Obtenerdecimales()
        RellenarPanelTerminales()
        Call PantallaInicial()
        LineaHorizontal1.ColorLinea = color_linea
    End Sub


    Private Sub RellenarPanelTerminales()

        'Relleno el Objeto Panel Tactil
        Dim listaObjetos As New System.Collections.Generic.List(Of Object)
        ' Only terminals with male set to true are kept, further filtered by the clause that
        ' ConstantesNet.ParaMdi appends.
        Dim _dtrTerminales As DataTableReader = c8c325b12392febcfa2a4701dd2b933cf.ConsultaBD_DataTableReader("select * from terminal where male=true and " & UtilidadesNet.ConstantesNet.ParaMdi)
        While _dtrTerminales.Read
            objPanel_Terminal = New PanelTactil2017.ObjetoPanel
            objPanel_Terminal.ColorBoton = cd2965f9587991264464a2c52eaa7cb7d.ObtenercolorNieto
            objPanel_Terminal.AlineacionTextoLabel = ContentAlignment.MiddleCenter
            objPanel_Terminal.ColorLetraLabel = lb_listaprecios.ForeColor
            objPanel_Terminal.ModoTamañoImagenPictureBox = PictureBoxSizeMode.StretchImage
            objPanel_Terminal.FuenteTextoBoton = New System.Drawing.Font("Montserrat", 12, FontStyle.Bold)
            ' Button text and Valor both come from id_terminal, so a terminal with id 7 shows "ID:
            ' 7" and reports 7 when pressed.
            objPanel_Terminal.TextoBoton = "ID: " & _dtrTerminales("id_terminal")
            objPanel_Terminal.VisibleLabel = False
            objPanel_Terminal.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right
            objPanel_Terminal.Valor = _dtrTerminales("id_terminal")
            ' Every button shares this handler; the handler tells the clicked button apart only
            ' through its Valor.
            AddHandler objPanel_Terminal.ClickBoton, AddressOf RellenarDatosTerminal
            listaObjetos.Add(objPanel_Terminal)
        End While
        ' The panel receives all buttons in one call once the reader is exhausted; with no
        ' matching terminal it gets an empty list.
        panelTerminales.MostrarLista(listaObjetos)

    End Sub

    Private Sub RellenarDatosTerminal(sender As Object, e As Object)
        ' e is the clicked button; its Valor carries the id_terminal set in RellenarPanelTerminales.
        Dim _Objeto As PanelTactil2017.ObjetoPanel = e
        Me.c7a0f232c9fd5456492f2ae0b6774d3b5 = _Objeto.Valor
        ' Uses the same label format as the button text.
        lblTerminal.Text = "ID: " & c7a0f232c9fd5456492f2ae0b6774d3b5
        lblTerminal.Visible = True
    End Sub


    ''' <summary>
    ''' Reads only the first empresa row. If there is no row, or n_decimal_mostrar is null, the
    ''' result is 2. The reader is closed before returning.
    ''' </summary>
    Public Function Obtenerdecimales() As Integer
        Dim ndec As Integer = 2
        Dim cons As String = "select * from empresa"
        Dim _DRTEmpresa As DataTableReader = c8c325b12392febcfa2a4701dd2b933cf.ConsultaBD_DataTableReader(cons)
        If _DRTEmpresa.Read Then
            ndec = IIf(IsDBNull(_DRTEmpresa("n_decimal_mostrar")), 2, _DRTEmpresa("n_decimal_mostrar"))
        End If
        _DRTEmpresa.Close()
        Obtenerdecimales = ndec
    End Function

    Sub PantallaInicial()

        grid_lista_precios.Rows.Clear()
        'Definimos el ancho de las columnas para el grid
        grid_lista_precios.Columns(0).Width = Math.Round(grid_lista_precios.Width * 0.5 / 100)
        ' Widths are percentages of the grid width, rounded with Math.Round. For a 1000 pixel
        ' grid, column 0 gets 5, column 1 gets 200, columns 2 to 7 get 100 each and columns 8 to
        ' 10 get 60 each, 985 in all. Math.Round rounds halves to even, so a 900 pixel grid gives
        ' column 0 a width of 4.
        grid_lista_precios.Columns(1).Width = Math.Round(grid_lista_precios.Width * 20 / 100)
        grid_lista_precios.Columns(2).Width = Math.Round(grid_lista_precios.Width * 10 / 100)
        grid_lista_precios.Columns(3).Width = Math.Round(grid_lista_precios.Width * 10 / 100)
        grid_lista_precios.Columns(4).Width = Math.Round(grid_lista_precios.Width * 10 / 100)
        grid_lista_precios.Columns(5).Width = Math.Round(grid_lista_precios.Width * 10 / 100)
        grid_lista_precios.Columns(6).Width = Math.Round(grid_lista_precios.Width * 10 / 100)
        grid_lista_precios.Columns(7).Width = Math.Round(grid_lista_precios.Width * 10 / 100)
        grid_lista_precios.Columns(8).Width = Math.Round(grid_lista_precios.Width * 6 / 100)
        grid_lista_precios.Columns(9).Width = Math.Round(grid_lista_precios.Width * 6 / 100)
        grid_lista_precios.Columns(10).Width = Math.Round(grid_lista_precios.Width * 6 / 100)
        'Coloreamos el grid
        grid_lista_precios.BackgroundColor = color_padre
        ' Column 0 holds Id_Lista. It stays in the grid, hidden, because the click handler reads
        ' the id from it.
        grid_lista_precios.Columns(0).Visible = False
        'Ejecutámnos la función que pobla el gridviewcon las tarifas
        lista_utilizadas()
        'Visualizamos el botón salir de nuevo
        bt_salir.Visible = True
        'Posicionamos el panel de lista de linea para que redimensione la pantalla
        panel_listaprecios.Top = stopaneles.Top
        ' The list panel and Panel_lista are both placed at the stopaneles label, so switching
        ' views swaps them in the same spot.
        panel_listaprecios.Left = stopaneles.Left

        bt_anadirproductos.Visible = True

        'Visualizamos y ocultamos los paneles.
        Panel_lista.Visible = False
        ' Leaves the screen in list view; the edit and new modes change these same visibility
        ' flags.
        panel_listaprecios.Visible = True

        ' bt_volverlista takes cmdnuevo's place. The list view shows cmdnuevo and the detail views
        ' hide it, so the two buttons never overlap.
        bt_volverlista.Top = cmdnuevo.Top
        bt_volverlista.Left = cmdnuevo.Left
        ' Keeps the separator 20 pixels above the bottom of the primary screen's working area.
        ' With a 1040 pixel area and a 60 pixel panel, its Top becomes 960.
        SeparacionInferior.Top = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height - SeparacionInferior.Size.Height - 20
        lb_listaprecios.Left = pic_icono.Left + pic_icono.Width

    End Sub

    ''' <summary>
    ''' Fills one row per list, sorted by name. Cell 0 gets the id, and cells 1 to 7 get the name,
    ''' the geographic condition (empty when null), the three dates as dd/MM/yyyy, the sales channel
    ''' and the currency.
    ''' </summary>
    Sub lista_utilizadas()
        Dim nombre_lista As String
        Dim fdesde, fhasta, fcaducidad As Date
        Dim Canal_venta, Divisa As String
        ' Clearing here means callers need not clear first; a list deleted elsewhere disappears on
        ' the next call.
        grid_lista_precios.Rows.Clear()
        Dim CadenaSQL As String = "select * from listas order by nombre"
        Dim _Dtlista As DataTableReader = c8c325b12392febcfa2a4701dd2b933cf.ConsultaBD_DataTableReader(CadenaSQL)
        While _Dtlista.Read()
            nombre_lista = _Dtlista("Nombre")
            fdesde = _Dtlista("fechadesde")
            fhasta = _Dtlista("fechahasta")
            fcaducidad = _Dtlista("Fechacaducidad")
            Canal_venta = _Dtlista("Canal_Venta")
            Divisa = _Dtlista("Divisa")
            Dim _fila As Integer = grid_lista_precios.Rows.Add()
            grid_lista_precios.Rows(_fila).Cells(0).Value = _Dtlista("Id_Lista")
            grid_lista_precios.Rows(_fila).Cells(1).Value = nombre_lista
            grid_lista_precios.Rows(_fila).Cells(2).Value = IIf(IsDBNull(_Dtlista("Cond_geografica")), "", _Dtlista("Cond_geografica"))
            grid_lista_precios.Rows(_fila).Cells(3).Value = fdesde.ToString("dd/MM/yyyy")
            grid_lista_precios.Rows(_fila).Cells(4).Value = fhasta.ToString("dd/MM/yyyy")
            grid_lista_precios.Rows(_fila).Cells(5).Value = fcaducidad.ToString("dd/MM/yyyy")
            grid_lista_precios.Rows(_fila).Cells(6).Value = Canal_venta
            grid_lista_precios.Rows(_fila).Cells(7).Value = Divisa
        End While

    End Sub

    ''' <summary>
    ''' Clears the shared reference before closing the form.
    ''' </summary>
    Private Sub boton_salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_salir.Click
        c4c920c32a0a4236fcca610ec869a74c3 = Nothing
        Me.Close()
    End Sub

#End Region

#Region " Eventos Y Funciones de Lista de Precios "

    Private Sub grid_lista_precios_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_lista_precios.CellContentClick
        ' Row index -1 is the header, so header clicks do nothing. Every other click first records
        ' the row and the id, whichever column was hit.
        If e.RowIndex > -1 Then
            'Guardamos en una variable global cual es la fila selecionada en el grid
            c20c6d9ca90f33b5cf1d2d064dc7dfa2f = grid_lista_precios.CurrentRow.Index
            'Rellenamos la variable global con el id del grid
            cdf0824a2e7fade8f27a63a803e3eac03 = grid_lista_precios.Rows(c20c6d9ca90f33b5cf1d2d064dc7dfa2f).Cells(0).Value.ToString

            ' Columns are found by name, so their order in the grid can change without touching
            ' these checks.
            If e.ColumnIndex = grid_lista_precios.Columns("borrar").Index Then

                If MsgBox("¿Desea borrar la tarifa " & grid_lista_precios.Rows(c20c6d9ca90f33b5cf1d2d064dc7dfa2f).Cells(1).Value.ToString &
                "?", MsgBoxStyle.YesNo) = vbYes Then

                    ' Tariff lines are deleted first and the list header second, so no
                    ' lista_tarifa row is left pointing at a deleted list. PantallaInicial then
                    ' rebuilds the grid.
                    c8c325b12392febcfa2a4701dd2b933cf.Delete_BD_Local("lista_tarifa", "", False, "Id_Lista=" & cdf0824a2e7fade8f27a63a803e3eac03)
                    c8c325b12392febcfa2a4701dd2b933cf.Delete_BD_Local("listas", "", False, "Id_Lista=" & cdf0824a2e7fade8f27a63a803e3eac03)

                    Call PantallaInicial()
                End If
            ElseIf e.ColumnIndex = grid_lista_precios.Columns("editar").Index Then
                'Guardamos en una variable global cual es la fila selecionada en el grid y el id de la lista para poder recuperar sus datos desde la BD
                'Para el editar reutilizamos la capa de cargar_datos y deshabilitamos los campos para que no se puedan modificar
                c20c6d9ca90f33b5cf1d2d064dc7dfa2f = grid_lista_precios.CurrentRow.Index
                ' Vaciado de celdas del gridview de la ficha que no sean las cabeceras.
                grid_productosincluidos.Rows.Clear()
                'Rellenamos la variable global con el id del grid
                cdf0824a2e7fade8f27a63a803e3eac03 = grid_lista_precios.Rows(c20c6d9ca90f33b5cf1d2d064dc7dfa2f).Cells(0).Value.ToString
                ' Se deshabilita el gridview.

                grid_productosincluidos.Enabled = False
                ' VISUALIZAR Y OCULTAR PANELES
                Panel_lista.Visible = True
                ' Read-only view: the product grid is disabled and cargardatoslista disables the
                ' fields, so only bt_volverlista leads back.
                panel_listaprecios.Visible = False
                'POSICIONAMOS LOS PANELES

                Panel_lista.Top = stopaneles.Top
                Panel_lista.Left = stopaneles.Left
                'VISUALIZAMOS LOS BOTONES 

                bt_volverlista.Visible = True
                'Mostraos los datos en cada control de la ventana
                cargardatoslista()

                ' Ocultar botones añadir productos y nuevo archivo.
                bt_anadirproductos.Visible = False
                ' Hiding cmdnuevo leaves only bt_volverlista, which sits in its place.
                cmdnuevo.Visible = False

            ElseIf e.ColumnIndex = grid_lista_precios.Columns("anadir").Index Then

                ' Vaciado de celdas del gridview de la ficha que no sean las cabeceras.
                grid_productosincluidos.Rows.Clear()


                'Guardamos en una variable global cual es la fila selecionada en el grid y el id de la lista para poder recuperar sus datos desde la BD
                c20c6d9ca90f33b5cf1d2d064dc7dfa2f = grid_lista_precios.CurrentRow.Index

                'Rellenamos la variable global con el id del grid
                cdf0824a2e7fade8f27a63a803e3eac03 = grid_lista_precios.Rows(c20c6d9ca90f33b5cf1d2d064dc7dfa2f).Cells(0).Value.ToString

                ' VISUALIZAR Y OCULTAR PANELES
                Panel_lista.Visible = True
                ' The product picker stays hidden until bt_anadirproductos is pressed.
                panel_listaprecios.Visible = False
                Panel_lista_producto.Visible = False
                'POSICIONAMOS LOS PANELES
                Panel_lista.Top = stopaneles.Top
                Panel_lista.Left = stopaneles.Left
                'VISUALIZAMOS LOS BOTONES 
                bt_volverlista.Visible = True
                'Mostraos los datos en cada control de la ventana
                cargardatoslista()
                ' The enabling below must come after cargardatoslista, because that method
                ' disables the name, date and time fields.
                bt_anadirproductos.Visible = True
                Txt_nombrelista.Enabled = True
                ' Se habilita el gridview y los campos de las fechas.
                grid_productosincluidos.Enabled = True
                DateTimePicker_desde.Enabled = True
                DateTimePicker_hasta.Enabled = True
                Txt_horadesde.Enabled = True
                Txt_horahasta.Enabled = True
                bt_aceptar.Visible = True
                bt_cancelar.Visible = True
                ' bt_aceptar_Click reads this mode to update the list and rewrite its tariff
                ' lines.
                c2fb861216e08fe9986c83d142411d2ca = "AnadirProductos"
                ' With volver and salir hidden, this mode can only be left through bt_aceptar or
                ' bt_cancelar, and both end in bt_cancelar_Click.
                cmdnuevo.Visible = False
                bt_volverlista.Visible = False
                bt_salir.Visible = False
                'INICIALIZAMOS LAS VARIABLES DEL TIMER
                c6a526b7d1224f1ea6881a8700484ebc0 = 0
                ' Ticks every second from a zeroed counter; bt_cancelar_Click stops it.
                Timer_anadirproductos.Interval = 1000
                Timer_anadirproductos.Enabled = True

            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the list whose id is in cdf0824… into the detail panel, with its fields disabled.
    ''' </summary>
    Sub cargardatoslista()
        ' The id is passed as the value for the ? marker. With no matching row the fields keep
        ' their earlier contents, and the product rows are still added.
        Dim _dtrLista As DataTableReader = c8c325b12392febcfa2a4701dd2b933cf.ConsultaBD_DataTableReader("select * from listas where Id_Lista=?", cdf0824a2e7fade8f27a63a803e3eac03)
        If _dtrLista.Read Then
            Txt_nombrelista.Text = _dtrLista("Nombre")
            DateTimePicker_desde.Value = _dtrLista("fechadesde")
            DateTimePicker_hasta.Value = _dtrLista("fechahasta")
            ' The hour boxes show the time part of the stored dates, so a fechadesde at 08:30
            ' gives "08:30"; bt_aceptar_Click later joins the date and time back together.
            Txt_horadesde.Text = DateTimePicker_desde.Value.ToString("HH:mm")
            Txt_horahasta.Text = DateTimePicker_hasta.Value.ToString("HH:mm")
        End If
        ' With 2 decimals the format is "F2", so a price of 3.5 shows as 3.50.
        grid_productosincluidos.Columns(2).DefaultCellStyle.Format = "F" & c87ceb3679e67061e311a3bb6cb718bc5
        ' Joined to articulos for the product name and sorted by it; the cells of each row follow
        ' the query order: id, name, price.
        Dim _dtrProductos As DataTableReader = c8c325b12392febcfa2a4701dd2b933cf.ConsultaBD_DataTableReader("select lista_tarifa.Id_articulo, articulos.Nombre, lista_tarifa.Precio from lista_tarifa inner join articulos on articulos.Id_articulo = lista_tarifa.Id_articulo where lista_tarifa.Id_Lista=? order by articulos.Nombre", cdf0824a2e7fade8f27a63a803e3eac03)
        While _dtrProductos.Read
            grid_productosincluidos.Rows.Add(_dtrProductos("Id_articulo"), _dtrProductos("Nombre"), _dtrProductos("Precio"))
        End While
        Txt_nombrelista.Enabled = False
        DateTimePicker_desde.Enabled = False
        DateTimePicker_hasta.Enabled = False
        Txt_horadesde.Enabled = False
        Txt_horahasta.Enabled = False
    End Sub

#End Region

#Region "Botones De Volver Y Cancelar"

    ''' <summary>
    ''' Returns to the list view and reloads the grid, so changes saved just before show up. It also
    ''' brings back cmdnuevo and bt_salir, which the detail modes hide.
    ''' </summary>
    Private Sub bt_volverlista_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_volverlista.Click
        Panel_lista.Visible = False
        panel_listaprecios.Visible = True
        bt_volverlista.Visible = False
        grid_lista_precios.Rows.Clear()
        cmdnuevo.Visible = True
        bt_salir.Visible = True
        Call lista_utilizadas()

    End Sub

#End Region

#Region "Aceptar, Cancelar y Nuevo"

    ''' <summary>
    ''' Moves the clicked product into the list, at a price of 0 until the user types it.
    ''' </summary>
    Private Sub grid_productos_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_productos.CellClick
        ' The row's DataBoundItem is a DataRowView because cargarlistaproductos binds a DataTable
        ' as the data source.
        If e.RowIndex > -1 Then
            Dim _producto As DataRowView = grid_productos.Rows(e.RowIndex).DataBoundItem
            grid_productosincluidos.Rows.Add(_producto("Id_articulo"), _producto("Nombre"), 0D)
            ' Deleting the source row drops it from grid_productos, so the same product cannot be
            ' added twice from one load.
            _producto.Delete()
        End If
    End Sub

    ''' <summary>
    ''' Saves the open list, or inserts the new one, then leaves the mode as Cancelar does.
    ''' </summary>
    Private Sub bt_aceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_aceptar.Click
        ' EndEdit commits a price that is still being typed, so the statements below see it.
        grid_productosincluidos.EndEdit()
        ' Keeps the picker's date and takes the time from the text box, so any day with "14:30"
        ' typed gives that day at 14:30. Text that CDate cannot read raises an error before
        ' anything is written.
        Dim desde As Date = DateTimePicker_desde.Value.Date + CDate(Txt_horadesde.Text).TimeOfDay
        Dim hasta As Date = DateTimePicker_hasta.Value.Date + CDate(Txt_horahasta.Text).TimeOfDay
        ' With an empty mode neither branch runs and only the reset at the end happens. For a new
        ' list, Fechacaducidad gets the same value as hasta.
        If c2fb861216e08fe9986c83d142411d2ca = "AnadirProductos" Then
            ' Updates the header first. Then every tariff line of the list is deleted and each row
            ' of grid_productosincluidos is inserted again, so rows removed from the grid vanish
            ' and edited prices replace the old ones.
            c8c325b12392febcfa2a4701dd2b933cf.EjecutarBD("update listas set Nombre=?, fechadesde=?, fechahasta=? where Id_Lista=?", Txt_nombrelista.Text, desde, hasta, cdf0824a2e7fade8f27a63a803e3eac03)
            c8c325b12392febcfa2a4701dd2b933cf.EjecutarBD("delete from lista_tarifa where Id_Lista=?", cdf0824a2e7fade8f27a63a803e3eac03)
            For Each _fila As DataGridViewRow In grid_productosincluidos.Rows
                c8c325b12392febcfa2a4701dd2b933cf.EjecutarBD("insert into lista_tarifa (Id_Lista, Id_articulo, Precio) values (?, ?, ?)", cdf0824a2e7fade8f27a63a803e3eac03, _fila.Cells(0).Value, _fila.Cells(2).Value)
            Next
        ElseIf c2fb861216e08fe9986c83d142411d2ca = "NuevaLista" Then
            ' The panel has no field for the other columns: they get plain values, since
            ' lista_utilizadas reads them.
            c8c325b12392febcfa2a4701dd2b933cf.EjecutarBD("insert into listas (Nombre, Activo, Cond_geografica, fechadesde, fechahasta, Fechacaducidad, Canal_Venta, Divisa) values (?, ?, ?, ?, ?, ?, ?, ?)", Txt_nombrelista.Text, True, "", desde, hasta, hasta, "", "")
        End If
        ' Accepting ends the same way as cancelling: buttons hidden, timer stopped, mode cleared
        ' and list view reloaded.
        bt_cancelar_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Shared exit path for both modes; the mode is cleared before bt_volverlista_Click reloads the
    ''' list view.
    ''' </summary>
    Private Sub bt_cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_cancelar.Click
        bt_aceptar.Visible = False
        bt_cancelar.Visible = False
        Panel_lista_producto.Visible = False
        Timer_anadirproductos.Enabled = False
        c2fb861216e08fe9986c83d142411d2ca = ""
        Call bt_volverlista_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Opens the detail panel empty and editable for a new list, left only through accept or cancel.
    ''' </summary>
    Private Sub cmdnuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdnuevo.Click
        ' Times start at "00:00" so that CDate in bt_aceptar_Click can read them even if the user
        ' never edits them.
        Txt_nombrelista.Text = ""
        DateTimePicker_desde.Value = Date.Today
        DateTimePicker_hasta.Value = Date.Today
        Txt_horadesde.Text = "00:00"
        Txt_horahasta.Text = "00:00"
        grid_productosincluidos.Rows.Clear()
        ' Re-enables fields that an earlier read-only view may have left disabled.
        For Each _campo As Control In {Txt_nombrelista, DateTimePicker_desde, DateTimePicker_hasta, Txt_horadesde, Txt_horahasta}
            _campo.Enabled = True
        Next
        Panel_lista.Visible = True
        panel_listaprecios.Visible = False
        ' bt_anadirproductos stays hidden in this mode, so the product picker cannot be opened for
        ' a new list.
        bt_anadirproductos.Visible = False
        cmdnuevo.Visible = False
        bt_salir.Visible = False
        bt_aceptar.Visible = True
        bt_cancelar.Visible = True
        ' bt_aceptar_Click reads this mode to insert a new listas row.
        c2fb861216e08fe9986c83d142411d2ca = "NuevaLista"
    End Sub

#End Region

#Region "Panel lista_Lista_Producto"

    Sub cargarlistaproductos()

        'Hacemos visible el grid
        grid_productos.Visible = True
        'Cargamos el grid con el producto
        Dim consulta As String = "SELECT articulos.Id_articulo, articulos.Nombre, articulos.Referencia, articulos.Codigo_Barras " &
        "FROM articulos_familia RIGHT JOIN articulos ON articulos_Familia.Id_Familia = articulos.Id_Familia " &
        "WHERE (((articulos.Id_articulo) Not In (SELECT DISTINCT Lista_Tarifa.Id_articulo FROM Lista_tarifa) " &
        "AND ((articulos.Activo)=True)));"
        ' Offers active articles that appear in no lista_tarifa row of any list, so an article
        ' already priced in another list is not offered. The right join keeps articles that have
        ' no family.
        grid_productos.DataSource = c8c325b12392febcfa2a4701dd2b933cf.ConsultaBD_DataTable(consulta)
        ' Ocultar el codigo del grid_producto
        grid_productos.Columns(0).Visible = False
        'coloreamos el gridproducto
        grid_productos.GridColor = color_hijo
        'Definimos el ancho de las columnas del grid
        grid_productos.Columns(2).Width = Math.Round(grid_productos.Width * 25 / 100)
        ' Column 0 is the hidden id; the name takes half the width, and the reference and barcode
        ' take a quarter each, both centred.
        grid_productos.Columns(1).Width = Math.Round(grid_productos.Width * 50 / 100)
        grid_productos.Columns(3).Width = Math.Round(grid_productos.Width * 25 / 100)
        grid_productos.Columns(3).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        grid_productos.Columns(2).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter

    End Sub

    ''' <summary>
    ''' Hiding the button after loading prevents a second load, which would offer again the products
    ''' already moved into the list.
    ''' </summary>
    Private Sub bt_anadirproductos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_anadirproductos.Click
        'Hacemos visible el panel de añadir productos
        Panel_lista_producto.Visible = True

        'Llamamos a la funcion que carga los datos en el gridproductos
        cargarlistaproductos()

        'Hacemos invisible el boton anadirproductos
        bt_anadirproductos.Visible = False

    End Sub

#End Region

    Friend WithEvents SeparacionInferior As System.Windows.Forms.Panel
    Friend WithEvents cmdnuevo As System.Windows.Forms.Button
    Friend WithEvents bt_volverlista As System.Windows.Forms.Button
    Friend WithEvents bt_cancelar As System.Windows.Forms.Button
    Friend WithEvents bt_aceptar As System.Windows.Forms.Button
    Friend WithEvents bt_salir As System.Windows.Forms.Button
    Friend WithEvents pic_icono As System.Windows.Forms.PictureBox
    Friend WithEvents lb_listaprecios As System.Windows.Forms.Label
    Friend WithEvents grid_lista_precios As System.Windows.Forms.DataGridView
    Friend WithEvents panel_listaprecios As System.Windows.Forms.Panel
    Friend WithEvents stopaneles As System.Windows.Forms.Label
    Friend WithEvents Panel_lista As System.Windows.Forms.Panel
    Friend WithEvents Panel_lista_producto As System.Windows.Forms.Panel
    Friend WithEvents grid_productos As System.Windows.Forms.DataGridView
    Friend WithEvents bt_anadirproductos As System.Windows.Forms.Button
    Friend WithEvents grid_productosincluidos As System.Windows.Forms.DataGridView
    Friend WithEvents Txt_nombrelista As System.Windows.Forms.TextBox
    Friend WithEvents DateTimePicker_hasta As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker_desde As System.Windows.Forms.DateTimePicker
    Friend WithEvents Timer_anadirproductos As System.Windows.Forms.Timer
    Friend WithEvents Txt_horadesde As System.Windows.Forms.TextBox
    Friend WithEvents Txt_horahasta As System.Windows.Forms.TextBox
    Friend WithEvents LineaHorizontal1 As LineaHorizontal.LineaHorizontal
    Friend WithEvents panelTerminales As PanelTactil2017.PanelTactil
    Friend WithEvents lblTerminal As System.Windows.Forms.Label

End Class
