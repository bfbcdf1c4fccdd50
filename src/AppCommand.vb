' Creates four routed UI commands once, in the shared constructor, and exposes them through shared
' properties so markup and code refer to the same instances. Each command has a display text with
' an access-key underscore, a name, AppCommand as its owner type and one keyboard gesture, and it
' runs only where a CommandBinding handles it along the routing path.
Imports System.Windows.Input

Public Class AppCommand
    Private Shared _goBack As RoutedUICommand
    Private Shared _goNext As RoutedUICommand
    Private Shared _goUp As RoutedUICommand
    Private Shared _focusFilter As RoutedUICommand

    ''' <summary>
    ''' The shared constructor runs before the first use of any shared member, so the getters return
    ''' the created commands unless a caller later assigns another value through a setter.
    ''' </summary>
    Shared Sub New()
        GoBack = New RoutedUICommand("_Back", "GoBack", GetType(AppCommand), New InputGestureCollection(New KeyGesture() {New KeyGesture(Key.Left, ModifierKeys.Alt, "Alt+Left")}))
        GoNext = New RoutedUICommand("_Next", "GoNext", GetType(AppCommand), New InputGestureCollection(New KeyGesture() {New KeyGesture(Key.Right, ModifierKeys.Alt, "Alt+Right")}))
        GoUp = New RoutedUICommand("_Up", "GoUp", GetType(AppCommand), New InputGestureCollection(New KeyGesture() {New KeyGesture(Key.Up, ModifierKeys.Alt, "Alt+Up")}))
        ' FocusFilter is bound to a bare Escape key, with no modifier.
        FocusFilter = New RoutedUICommand("_FocusFilter", "FocusFilter", GetType(AppCommand), New InputGestureCollection(New KeyGesture() {New KeyGesture(Key.Escape, ModifierKeys.None, "Escape")}))
    End Sub

    Public Shared Property GoBack As RoutedUICommand
        Get
            Return _goBack
        End Get
        Set(value As RoutedUICommand)
            _goBack = value
        End Set
    End Property

    Public Shared Property GoNext As RoutedUICommand
        Get
            Return _goNext
        End Get
        Set(value As RoutedUICommand)
            _goNext = value
        End Set
    End Property

    Public Shared Property GoUp As RoutedUICommand
        Get
            Return _goUp
        End Get
        Set(value As RoutedUICommand)
            _goUp = value
        End Set
    End Property

    Public Shared Property FocusFilter As RoutedUICommand
        Get
            Return _focusFilter
        End Get
        Set(value As RoutedUICommand)
            _focusFilter = value
        End Set
    End Property

End Class
