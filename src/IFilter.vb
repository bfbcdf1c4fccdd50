''' <summary>
''' Supplies the entries that ucFilter lists for the text typed in its filter box.
''' </summary>
Public Interface IFilter
    Function GetList(ByVal matchText As String) As Object
End Interface
