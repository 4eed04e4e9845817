''' <summary>
''' Holds a description and a code, both set by the constructor and then read or replaced through
''' PDesc and ProductCode, with no checking of either value.
''' </summary>
Public Class Grupo

    Private _pdesc As String
    Private _pcod As String
    Public Sub New(ByVal descricao As String, ByVal codigo As String)
        PDesc = descricao
        ProductCode = codigo
    End Sub

    Public Property PDesc() As String
        Set(value As String)
            _pdesc = value
        End Set
        Get
            Return _pdesc
        End Get
    End Property

    Public Property ProductCode() As String
        Set(value As String)
            _pcod = value
        End Set
        Get
            Return _pcod
        End Get
    End Property

End Class
