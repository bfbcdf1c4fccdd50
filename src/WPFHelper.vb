' Replaces a WPF control's resources with a ResourceDictionary parsed from a XAML string, or
' removes them when the string is empty.
Imports System.IO
Imports System.Windows
Imports System.Windows.Markup
Imports System.Xml

Module WPFHelper
    Public Sub SetResources(c As Controls.Control, ByVal resource As String)
        If resource = String.Empty Then
            c.Resources = Nothing
        Else
            Dim s = New StringReader(resource)
            Dim r = XmlReader.Create(s)
            c.Resources.MergedDictionaries.Clear()
            ' The cast throws InvalidCastException unless the XAML root element is a
            ' ResourceDictionary.
            c.Resources = CType(XamlReader.Load(r), ResourceDictionary)
        End If
    End Sub

End Module
