' Stand-in for the maker's UtilidadesNet library, which can't be had. ConexionNet runs the
' form's SQL for real on the SQLite file named by LISTAPRECIOS_BD, through Mono.Data.Sqlite,
' because the original's OleDb does not exist under Mono. The other classes hold only what
' the form calls.
Imports Mono.Data.Sqlite

Namespace UtilidadesNet

    Public Class ConexionNet
        Public _conexion As System.Data.OleDb.OleDbConnection
        Private ReadOnly _sqlite As SqliteConnection

        Public Sub New(conexion As System.Data.OleDb.OleDbConnection)
            _conexion = conexion
            _sqlite = New SqliteConnection("Data Source=" & Environment.GetEnvironmentVariable("LISTAPRECIOS_BD"))
            _sqlite.Open()
        End Sub

        Public Shared Function AbrirConexion() As ConexionNet
            Return New ConexionNet(Nothing)
        End Function

        ''' <summary>Runs a query, with each "?" bound in order to one of valores.</summary>
        Public Function ConsultaBD_DataTable(sql As String, ParamArray valores() As Object) As DataTable
            Dim tabla As New DataTable
            Using adaptador As New SqliteDataAdapter(Comando(sql, valores))
                adaptador.Fill(tabla)
            End Using
            Return tabla
        End Function

        Public Function ConsultaBD_DataTableReader(sql As String, ParamArray valores() As Object) As DataTableReader
            Return ConsultaBD_DataTable(sql, valores).CreateDataReader()
        End Function

        ' The second and third arguments are not used by this stand-in.
        Public Sub Delete_BD_Local(tabla As String, clave As String, avisar As Boolean, condicion As String)
            EjecutarBD("DELETE FROM " & tabla & " WHERE " & condicion)
        End Sub

        ''' <summary>Runs a statement that writes, with each "?" bound in order to one of valores.</summary>
        Public Function EjecutarBD(sql As String, ParamArray valores() As Object) As Integer
            Using orden = Comando(sql, valores)
                Return orden.ExecuteNonQuery()
            End Using
        End Function

        Private Function Comando(sql As String, valores() As Object) As SqliteCommand
            Dim orden As New SqliteCommand(sql, _sqlite)
            For Each valor In valores
                orden.Parameters.Add(New SqliteParameter With {.Value = valor})
            Next
            Return orden
        End Function
    End Class

    Public Class ConstantesNet
        ' Only terminals flagged for the MDI program are listed.
        Public Const ParaMdi As String = "mdi=true"
    End Class

    ''' <summary>One fixed theme.</summary>
    Public Class ColorearNet
        Public Sub New(conexion As System.Data.OleDb.OleDbConnection, disco As String, proc As String, formulario As String)
        End Sub

        Public Function ObtenercolorPadre() As Color
            Return Color.FromArgb(236, 240, 245)
        End Function

        Public Function ObtenercolorHijo() As Color
            Return Color.FromArgb(52, 101, 164)
        End Function

        Public Function ObtenercolorNieto() As Color
            Return Color.FromArgb(114, 159, 207)
        End Function

        Public Function ObtenercolorLinea() As Color
            Return Color.FromArgb(32, 74, 135)
        End Function
    End Class

    ''' <summary>The form only creates it.</summary>
    Public Class RedimensionarNet
        Public Sub New(conexion As System.Data.OleDb.OleDbConnection, disco As String, proc As String)
        End Sub
    End Class

    ''' <summary>The form only creates it.</summary>
    Public Class ComprobacionesNet
    End Class

End Namespace
