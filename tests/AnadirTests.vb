Imports Lista_Precios.Tests.PantallaTests
Imports Lista_Precios.Tests.ListaTests

''' <summary>Add products to a price list, accept or cancel, and a new list.</summary>
Public Class AnadirTests
    ''' <summary>
    ''' Joins every list's id, name and dates with every tariff row as list-article-price, so
    ''' comparing the value before and after an action shows whether either table changed at all.
    ''' </summary>
    Private Const Estado = "select (select group_concat(Id_Lista || Nombre || fechadesde || fechahasta) from listas) || (select group_concat(Id_Lista || '-' || Id_articulo || '-' || Precio) from lista_tarifa)"

    ''' <summary>Añadir on Mayoristas, then Añadir productos, then a click on Agua and on Leche with their prices typed.</summary>
    Private Shared Function AnadirAguaYLeche(bd As BaseDatos) As frmPrincipal
        bd.Valor("insert into articulos (Id_articulo, Nombre) values (5, 'Leche')")
        Dim f = Abrir(New frmPrincipal())
        ' Mayoristas is list 2, which already holds Té (article 2) at 3.25, so that tariff row
        ' stays first in grid_productosincluidos.
        Pulsar(f, "anadir", "Mayoristas")
        f.bt_anadirproductos.PerformClick()
        For Each producto In {"Agua", "Leche"}
            ' Rows are found by the name in column 1, and First throws if the product isn't
            ' offered.
            Dim fila = f.grid_productos.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(1).Value = producto).Index
            Clic(f.grid_productos, "OnCellClick", 1, fila)
        Next
        ' Rows 1 and 2 are Agua and Leche, in click order after Té in row 0. The accept test
        ' checks them as 3-0.8 and 5-1.1.
        f.grid_productosincluidos.Rows(1).Cells(2).Value = 0.8D
        f.grid_productosincluidos.Rows(2).Cells(2).Value = 1.1D
        Return f
    End Function

    <Fact>
    Public Sub AddProducts_AcceptSavesThem()
        Using bd As New BaseDatos(Filas)
            Dim f = AnadirAguaYLeche(bd)
            f.Txt_nombrelista.Text = "Mayoristas 2027"
            f.Txt_horadesde.Text = "09:15"
            f.bt_aceptar.PerformClick()
            ' The date comes from the list's stored fechadesde and only the hour from
            ' Txt_horadesde, which gives 2026-03-01 09:15:00. Té keeps 3.25 beside the two new
            ' prices.
            Assert.Equal("Mayoristas 2027|2026-03-01 09:15:00|2-3.25 3-0.8 5-1.1", bd.Valor("select Nombre || '|' || fechadesde || '|' || (select group_concat(Id_articulo || '-' || Precio, ' ') from lista_tarifa where Id_Lista = 2) from listas where Id_Lista = 2"))
            Assert.True(f.bt_salir.Visible And f.cmdnuevo.Visible And Not f.bt_aceptar.Visible And Not f.bt_cancelar.Visible And Not f.Timer_anadirproductos.Enabled)
            Pulsar(f, "editar", "Mayoristas 2027")
            ' Editing lists the products as Agua, Leche, Té, which is not the order they were
            ' added in.
            Assert.Equal({"Agua", "Leche", "Té"}, f.grid_productosincluidos.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value).ToArray())
            f.bt_volverlista.PerformClick()
            Pulsar(f, "anadir", "Mayoristas 2027")
            f.bt_anadirproductos.PerformClick()
            ' With Café in the other list, Té, Agua and Leche now in this one and Zumo inactive,
            ' the test expects nothing left to offer.
            Assert.Equal(0, f.grid_productos.Rows.Count)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AddProducts_CancelChangesNothing()
        Using bd As New BaseDatos(Filas)
            Dim f = AnadirAguaYLeche(bd)
            Dim antes = bd.Valor(Estado)
            f.Txt_nombrelista.Text = "Otra"
            f.bt_cancelar.PerformClick()
            ' Cancelling after products, prices and a new name were entered must leave both tables
            ' exactly as they were.
            Assert.Equal(antes, bd.Valor(Estado))
            Assert.True(f.panel_listaprecios.Visible And f.bt_salir.Visible And f.cmdnuevo.Visible And Not f.bt_cancelar.Visible)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub NewList_AcceptInsertsIt_CancelLeavesNothing()
        Using bd As New BaseDatos(Filas)
            Dim f = Abrir(New frmPrincipal())
            Dim antes = bd.Valor(Estado)
            f.cmdnuevo.PerformClick()
            f.Txt_nombrelista.Text = "No"
            f.bt_cancelar.PerformClick()
            Assert.Equal(antes, bd.Valor(Estado))
            f.cmdnuevo.PerformClick()
            ' A second Nuevo must start from an empty, editable name, even though "No" was typed
            ' before the cancel.
            Assert.True(f.Txt_nombrelista.Enabled And f.Txt_nombrelista.Text = "" And f.bt_aceptar.Visible And Not f.bt_salir.Visible)
            f.Txt_nombrelista.Text = "Ofertas"
            f.DateTimePicker_desde.Value = #5/1/2026#
            f.DateTimePicker_hasta.Value = #5/31/2026#
            f.bt_aceptar.PerformClick()
            ' Columns 1 to 7 hold the name, an empty Cond_geografica, then desde, hasta and a
            ' Fechacaducidad equal to hasta, then an empty Canal_Venta and Divisa.
            Assert.Contains("Ofertas||" & #5/1/2026#.ToString("dd/MM/yyyy") & "|" & #5/31/2026#.ToString("dd/MM/yyyy") & "|" & #5/31/2026#.ToString("dd/MM/yyyy") & "||", Filas_Grid(f.grid_lista_precios))
            Pulsar(f, "editar", "Ofertas")
            Assert.Equal("Ofertas " & #5/1/2026# & " " & #5/31/2026#, f.Txt_nombrelista.Text & " " & f.DateTimePicker_desde.Value & " " & f.DateTimePicker_hasta.Value)
            f.Close()
        End Using
    End Sub
End Class
