Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup

''' <summary>
''' A filter box above the list of the entries that filter.GetList returns for its text.
''' </summary>
Public Class ucFilter
    Implements INotifyPropertyChanged

    Public filter As IFilter
    Private _list As Object

    ''' <summary>
    ''' Setting the text refreshes the list at once, as typing in the box does.
    ''' </summary>
    Public Property Text As String
        Get
            Return ctlText.Text
        End Get
        Set(value As String)
            ctlText.Text = value
        End Set
    End Property

    Public ReadOnly Property List As Object
        Get
            Return _list
        End Get
    End Property

    Public ReadOnly Property SelectedItem As Object
        Get
            Return ctlList.SelectedItem
        End Get
    End Property

    Public WriteOnly Property ControlResources As String
        Set(value As String)
            SetResources(Me, value)
        End Set
    End Property

    Public WriteOnly Property ItemTemplate As String
        Set(value As String)
            ctlList.ItemTemplate = CType(XamlReader.Parse(value), DataTemplate)
        End Set
    End Property

    ''' <summary>
    ''' Asks filter for the entries that match the text. selectFirst then selects the first one.
    ''' </summary>
    Public Sub updateList(ByVal selectFirst As Boolean)
        _list = filter.GetList(Text)
        ctlList.ItemsSource = _list
        If selectFirst Then ctlList.SelectedIndex = 0
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("List"))
    End Sub

    Public Sub setIndex(ByVal index As Integer)
        ctlList.SelectedIndex = index
        ctlList.ScrollIntoView(ctlList.SelectedItem)
    End Sub

    ''' <summary>
    ''' Makes the bindings read the selected entry's member lists again.
    ''' </summary>
    Public Sub NotifyChange()
        Dim item = TryCast(SelectedItem, ClassData)
        If item IsNot Nothing Then item.SendNotice()
    End Sub

    ''' <summary>
    ''' The control itself takes no focus, so the caret goes to the filter box.
    ''' </summary>
    Public Shadows Function Focus() As Boolean
        Return ctlText.Focus()
    End Function

    Private Sub ctlText_TextChanged(sender As Object, e As TextChangedEventArgs) Handles ctlText.TextChanged
        updateList(False)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Text"))
    End Sub

    Private Sub ctlList_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ctlList.SelectionChanged
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SelectedItem"))
    End Sub

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
End Class
