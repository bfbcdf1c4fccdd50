' Converts a bound Boolean to Visible or Collapsed for one-way bindings only, since ConvertBack
' throws.
Imports System.Windows.Data
Imports System.Windows

Public Class BoolToVisibilityConverter
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As Globalization.CultureInfo) As Object Implements IValueConverter.Convert
        ' The optional parameter, the string True or False, picks which value shows: parameter
        ' False with value False gives Visible, and a non-Boolean string makes Boolean.Parse
        ' throw.
        Dim showIf As Boolean = True
        If parameter IsNot Nothing Then
            showIf = Boolean.Parse(TryCast(parameter, String))
        End If
        Dim b As Boolean = CBool(value)
        Return If(b = showIf, Visibility.Visible, Visibility.Collapsed)
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function
End Class
