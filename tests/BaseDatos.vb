Imports Mono.Data.Sqlite

' The form reads LISTAPRECIOS_BD, which is one for the whole process.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A database made from src/ListaPrecios.sql and the test's rows, in a new file that LISTAPRECIOS_BD names.</summary>
Public Class BaseDatos
    Implements IDisposable

    Public ReadOnly Ruta As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".db")

    Public Sub New(filas As String)
        Using conexion As New SqliteConnection("Data Source=" & Ruta), orden As New SqliteCommand(System.IO.File.ReadAllText(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ListaPrecios.sql")) & filas, conexion)
            conexion.Open()
            orden.ExecuteNonQuery()
        End Using
        Environment.SetEnvironmentVariable("LISTAPRECIOS_BD", Ruta)
    End Sub

    Public Function Valor(sql As String) As Object
        Using conexion As New SqliteConnection("Data Source=" & Ruta), orden As New SqliteCommand(sql, conexion)
            conexion.Open()
            Return orden.ExecuteScalar()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        System.IO.File.Delete(Ruta)
    End Sub
End Class
