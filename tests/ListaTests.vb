Imports Lista_Precios.Tests.PantallaTests

''' <summary>View a price list, go back and delete one.</summary>
Public Class ListaTests
    ''' <summary>
    ''' These flags reach non-public instance members: the grid's protected OnCell methods and the
    ''' message box's private text field.
    ''' </summary>
    Private Const Privado = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>Clicks a row's button as a user does: its cell becomes the current one, then its content is clicked.</summary>
    Public Shared Sub Pulsar(f As frmPrincipal, columna As String, lista As String)
        Dim grid = f.grid_lista_precios
        Dim fila = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(1).Value = lista).Index
        grid.CurrentCell = grid.Rows(fila).Cells(columna)
        ' The column is looked up by name and its index is passed on, because
        ' DataGridViewCellEventArgs takes indexes only.
        Clic(grid, "OnCellContentClick", grid.Columns(columna).Index, fila)
    End Sub

    Public Shared Sub Clic(grid As DataGridView, evento As String, columna As Integer, fila As Integer)
        ' Invoking the grid's protected method raises the matching event with no mouse input, so
        ' the form's handlers run synchronously.
        GetType(DataGridView).GetMethod(evento, Privado).Invoke(grid, {New DataGridViewCellEventArgs(columna, fila)})
    End Sub

    ''' <summary>Runs accion and answers the message box that it opens; returns the box's text.</summary>
    Private Shared Function Responder(respuesta As DialogResult, accion As Action) As String
        Dim texto As String = Nothing
        ' The tick fires while accion is blocked inside the modal box's own message loop, polling
        ' every 100 ms until a modal form is open.
        Dim reloj As New Timer With {.Interval = 100}
        AddHandler reloj.Tick, Sub()
                                   Dim caja = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(o) o.Modal)
                                   If caja Is Nothing Then Return
                                   ' The timer is stopped before answering so that no box is
                                   ' answered twice.
                                   reloj.Stop()
                                   texto = caja.GetType().GetField("msgbox_text", Privado).GetValue(caja)
                                   ' Setting DialogResult closes the modal box, and its Show
                                   ' returns respuesta to the code inside accion.
                                   caja.DialogResult = respuesta
                               End Sub
        reloj.Start()
        accion()
        reloj.Dispose()
        ' Nothing if accion opened no modal form before it returned.
        Return texto
    End Function

    <Fact>
    Public Sub View_ShowsTheListReadOnly()
        Using New BaseDatos(Filas)
            Dim f = Abrir(New frmPrincipal())
            Pulsar(f, "editar", "Tarifa general")
            Assert.True(f.Panel_lista.Visible And Not f.panel_listaprecios.Visible)
            Assert.Equal("Tarifa general", f.Txt_nombrelista.Text)
            ' Only the dates are compared here. The stored times 08:30 and 22:00 appear in the
            ' hour boxes instead.
            Assert.Equal({#1/1/2026#, #12/31/2026#}, {f.DateTimePicker_desde.Value.Date, f.DateTimePicker_hasta.Value.Date})
            Assert.Equal({"08:30", "22:00"}, {f.Txt_horadesde.Text, f.Txt_horahasta.Text})
            ' F2 in the current culture turns 1.5 into "1.50", with the same decimal separator the
            ' grid is expected to use.
            Assert.Equal({"Café " & 1.5D.ToString("F2")}, f.grid_productosincluidos.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value & " " & r.Cells(2).FormattedValue).ToArray())
            Assert.False(f.Txt_nombrelista.Enabled Or f.DateTimePicker_desde.Enabled Or f.DateTimePicker_hasta.Enabled Or f.Txt_horadesde.Enabled Or f.Txt_horahasta.Enabled)
            Assert.True(f.bt_volverlista.Visible And Not f.cmdnuevo.Visible And Not f.bt_anadirproductos.Visible)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Back_ReloadsTheListScreen()
        Using bd As New BaseDatos(Filas)
            Dim f = Abrir(New frmPrincipal())
            Pulsar(f, "editar", "Tarifa general")
            ' The list is renamed behind the form's back, so the list screen shows Minoristas only
            ' if going back reads the database again.
            bd.Valor("update listas set Nombre = 'Minoristas' where Id_Lista = 2")
            f.bt_volverlista.PerformClick()
            Assert.True(f.panel_listaprecios.Visible And Not f.Panel_lista.Visible And f.cmdnuevo.Visible And f.bt_salir.Visible)
            ' Minoristas sorts before Tarifa general, the same name order that puts Mayoristas
            ' first on the opening screen.
            Assert.Equal({"Minoristas", "Tarifa general"}, f.grid_lista_precios.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value).ToArray())
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Delete_AsksThenRemovesOnlyThatList()
        Using bd As New BaseDatos(Filas)
            Dim f = Abrir(New frmPrincipal())
            Assert.Equal("¿Desea borrar la tarifa Tarifa general?", Responder(DialogResult.No, Sub() Pulsar(f, "borrar", "Tarifa general")))
            ' After No, both lists and both tariff rows remain.
            Assert.Equal("2 2", bd.Valor("select (select count(*) from listas) || ' ' || (select count(*) from lista_tarifa)"))
            Responder(DialogResult.Yes, Sub() Pulsar(f, "borrar", "Tarifa general"))
            Assert.Equal({"Mayoristas"}, f.grid_lista_precios.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value).ToArray())
            ' After Yes, only Id_Lista 2 remains in listas and in lista_tarifa, so the 1.5 Café
            ' row of list 1 went with its list.
            Assert.Equal("2 2", bd.Valor("select group_concat(Id_Lista, ' ') from (select Id_Lista from listas union all select Id_Lista from lista_tarifa)"))
            f.Close()
        End Using
    End Sub
End Class
