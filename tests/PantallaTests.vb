''' <summary>The price-list screen as the program opens it: lists, terminals, exit.</summary>
Public Class PantallaTests
    ''' <summary>
    ''' Only terminals 1 and 2 have both male and mdi true. The tests rely on Tarifa general getting
    ''' Id_Lista 1 and Mayoristas 2 from insert order, on Zumo being the one inactive article, and
    ''' on there being no empresa row.
    ''' </summary>
    Public Const Filas As String = "
insert into terminal (id_terminal, male, mdi) values (1, true, true), (2, true, true), (3, false, true), (4, true, false);
insert into listas (Nombre, Activo, Cond_geografica, fechadesde, fechahasta, Fechacaducidad, Canal_Venta, Divisa) values
 ('Tarifa general', true, 'España', '2026-01-01 08:30:00', '2026-12-31 22:00:00', '2027-01-31 00:00:00', 'Tienda', 'EUR'),
 ('Mayoristas', true, null, '2026-03-01 00:00:00', '2026-06-30 00:00:00', '2026-07-31 00:00:00', 'Web', 'USD');
insert into articulos (Id_articulo, Nombre, Referencia, Codigo_Barras, Activo) values
 (1, 'Café', 'C01', '84001', true), (2, 'Té', 'T01', '84002', true), (3, 'Agua', 'A01', '84003', true), (4, 'Zumo', 'Z01', '84004', false);
insert into lista_tarifa values (1, 1, 1.5), (2, 2, 3.25);"

    Public Shared Function Abrir(formulario As frmPrincipal) As frmPrincipal
        formulario.Show()
        ' Lets the Load handlers and pending messages run before any assertion reads the form.
        Application.DoEvents()
        Return formulario
    End Function

    Public Shared Function Filas_Grid(grid As DataGridView) As String()
        ' Take(8).Skip(1) keeps cells 1 to 7. A null cell joins as nothing, which is why a missing
        ' Cond_geografica shows as "||".
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Take(8).Skip(1).Select(Function(c) c.Value))).ToArray()
    End Function

    Private Shared Sub MuestraListasYTerminales(formulario As frmPrincipal)
        Dim f = Abrir(formulario)
        ' Mayoristas comes first by name, and every date shows as dd/MM/yyyy with its time
        ' dropped, so 2026-03-01 00:00:00 becomes 01/03/2026.
        Assert.Equal({"Mayoristas||" & #3/1/2026#.ToString("dd/MM/yyyy") & "|" & #6/30/2026#.ToString("dd/MM/yyyy") & "|" & #7/31/2026#.ToString("dd/MM/yyyy") & "|Web|USD",
                      "Tarifa general|España|" & #1/1/2026#.ToString("dd/MM/yyyy") & "|" & #12/31/2026#.ToString("dd/MM/yyyy") & "|" & #1/31/2027#.ToString("dd/MM/yyyy") & "|Tienda|EUR"},
                     Filas_Grid(f.grid_lista_precios))
        ' Terminal 3 (male false) and terminal 4 (mdi false) get no button.
        Assert.Equal({"ID: 1", "ID: 2"}, f.panelTerminales.Controls.Cast(Of Control).Select(Function(c) c.Text).ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub Start_ShowsListsAndTerminals_WithNoEmpresaRow()
        Using New BaseDatos(Filas)
            MuestraListasYTerminales(New frmPrincipal())
        End Using
    End Sub

    <Fact>
    Public Sub OpenedByMainProgram_ShowsTheSame()
        Using New BaseDatos(Filas)
            ' The constructor taking a connection, disco, proc and a code must load the same
            ' screen when the connection is Nothing.
            MuestraListasYTerminales(New frmPrincipal(Nothing, "disco", "proc", "ES"))
        End Using
    End Sub

    <Fact>
    Public Sub ChooseTerminal_ShowsAndSetsIt()
        Using New BaseDatos(Filas)
            Dim f = Abrir(New frmPrincipal())
            ' The value is -1 before any choice and 2 once the second terminal button is clicked.
            Assert.Equal(-1, f.c7a0f232c9fd5456492f2ae0b6774d3b5)
            CType(f.panelTerminales.Controls(1), Button).PerformClick()
            Assert.Equal("ID: 2", f.lblTerminal.Text)
            Assert.Equal(2, f.c7a0f232c9fd5456492f2ae0b6774d3b5)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Exit_ClosesTheForm()
        Using New BaseDatos(Filas)
            Dim f = Abrir(New frmPrincipal())
            f.bt_salir.PerformClick()
            ' No Close here, because salir has already disposed the form.
            Assert.True(f.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub Decimals_FromEmpresa_ElseTwo()
        ' The empresa row has a null n_decimal_mostrar, which Obtenerdecimales turns into 2. After
        ' the update the same form returns 3, so each call reads the table again.
        Using bd As New BaseDatos("insert into empresa values ('ES', null);")
            Dim f = Abrir(New frmPrincipal())
            Assert.Equal(2, f.Obtenerdecimales())
            bd.Valor("update empresa set n_decimal_mostrar = 3")
            Assert.Equal(3, f.Obtenerdecimales())
            f.Close()
        End Using
    End Sub
End Class
