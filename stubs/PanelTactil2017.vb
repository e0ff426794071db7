' Stand-in for the maker's PanelTactil2017 touch-panel library, which can't be had: a panel
' that lays out touch buttons, and a plain button with the properties the form sets.
Namespace PanelTactil2017

    Public Class PanelTactil
        Inherits Panel

        Public Sub New()
            AutoScroll = True
        End Sub

        ''' <summary>Shows the given buttons in place of what the panel showed before.</summary>
        Public Sub MostrarLista(lista As System.Collections.Generic.List(Of Object))
            Controls.Clear()
            For Each boton As Control In lista
                boton.SetBounds(Controls.Count * 126, 5, 120, 50)
                Controls.Add(boton)
            Next
        End Sub
    End Class

    Public Class ObjetoPanel
        Inherits Button

        ''' <summary>Raised on a click, with the clicked button as its second argument.</summary>
        Public Event ClickBoton(sender As Object, e As ObjetoPanel)

        Public Property Valor As Object
        ' This button draws no label or picture of its own: their settings are only kept.
        Public Property VisibleLabel As Boolean
        Public Property ModoTamañoImagenPictureBox As PictureBoxSizeMode
        Public Property ColorLetraLabel As Color
        Public Property AlineacionTextoLabel As ContentAlignment

        Public Property ColorBoton As Color
            Get
                Return BackColor
            End Get
            Set(value As Color)
                BackColor = value
            End Set
        End Property

        Public Property FuenteTextoBoton As Font
            Get
                Return Font
            End Get
            Set(value As Font)
                Font = value
            End Set
        End Property

        Public Property TextoBoton As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property

        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            RaiseEvent ClickBoton(Me, Me)
        End Sub
    End Class

End Namespace
