''' <summary>
''' Holds three independent strings, a view, an item template and a resource dictionary, as
''' read-write properties with no parsing or validation; each starts as an empty string, so an unset
''' property reads as empty rather than Nothing.
''' </summary>
Public Class FilterView
    Dim _view As String = String.Empty
    Dim _itemTemplate As String = String.Empty
    Dim _resourceDictionary As String = String.Empty

    Public Property View As String
        Get
            Return _view
        End Get
        Set(value As String)
            _view = value
        End Set
    End Property

    Public Property ItemTemplate As String
        Get
            Return _itemTemplate
        End Get
        Set(value As String)
            _itemTemplate = value
        End Set
    End Property

    Public Property ResourceDictionary As String
        Get
            Return _resourceDictionary
        End Get
        Set(value As String)
            _resourceDictionary = value
        End Set
    End Property
End Class
