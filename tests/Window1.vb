''' <summary>
''' Test stand-in for the WPF window, which does not run under Mono: only the members that the
''' copies of ClassData.vb and Classes.vb compiled into this project read.
''' </summary>
Public Class Window1
    Public Shared classes As New Dictionary(Of String, ClassData)
    Public Shared _levels As Integer = 0
    Public Shared _window As Window1
    Public ctlDisplayProperties, ctlDisplayMethods, ctlDisplayEvents, ctlDisplayFields As New CheckState

    Public Class CheckState
        Public Property IsChecked As Boolean? = True
    End Class
End Class
