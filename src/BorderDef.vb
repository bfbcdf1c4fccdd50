''' <summary>
''' Parses a compact border specification into three XAML attribute fragments, each ending in a
''' space so callers can concatenate them into an element tag. Assigning Def resets all three, reads
''' bracketed segments from the front of the text, and then fills any missing one with a default
''' (Margin 0,2, BorderBrush Black, BorderThickness 1); the properties then return or override the
''' results.
''' </summary>
Public Class BorderDef
    Dim _color As String = String.Empty
    Dim _thickness As String = String.Empty
    Dim _margin As String = String.Empty

    Private Sub Reset()
        _color = String.Empty
        _thickness = String.Empty
        _margin = String.Empty
    End Sub

    Public WriteOnly Property Def As String
        Set(ByVal value As String)
            ' Example: "[Red]{2}(0/4)" gives BorderBrush="Red", BorderThickness="2" and
            ' Margin="0,4"; each case leaves its closing mark at the front for the Mid at the
            ' loop's end to drop.
            Dim colorEnd, thicknessEnd, marginEnd As Integer
            Reset()
            ' Segments may come in any order, and parsing stops at the first character that is not
            ' an opening mark; the empty check stops an endless loop, because InStr reports a
            ' match at position 1 for an empty search string.
            Do While InStr("[{(", Mid(value, 1, 1)) > 0 AndAlso value <> String.Empty
                Select Case Mid(value, 1, 1)
                    Case "["
                        value = Mid(value, 2)
                        colorEnd = InStr(value, "]")
                        If colorEnd > 0 Then
                            _color = String.Format("BorderBrush=""{0}"" ", Mid(value, 1, colorEnd - 1))
                            value = Mid(value, colorEnd)
                        End If
                    Case "{"
                        value = Mid(value, 2)
                        thicknessEnd = InStr(value, "}")
                        If thicknessEnd > 0 Then
                            _thickness = String.Format("BorderThickness=""{0}"" ", Mid(value, 1, thicknessEnd - 1))
                            value = Mid(value, thicknessEnd)
                        End If
                    Case "("
                        value = Mid(value, 2)
                        marginEnd = InStr(value, ")")
                        If marginEnd > 0 Then
                            _margin = String.Format("Margin=""{0}"" ", Replace(Mid(value, 1, marginEnd - 1), "/", ","))
                            value = Mid(value, marginEnd)
                        End If
                End Select
                value = Mid(value, 2)
            Loop
            If _margin = String.Empty Then _margin = String.Format("Margin=""{0}"" ", "0,2")
            If _color = String.Empty Then _color = "BorderBrush=""Black"" "
            If _thickness = String.Empty Then _thickness = "BorderThickness=""1"" "
        End Set
    End Property

    Public Property Color As String
        Get
            Return _color
        End Get
        Set(ByVal value As String)
            _color = value
        End Set
    End Property

    Public Property Thickness As String
        Get
            Return _thickness
        End Get
        Set(ByVal value As String)
            _thickness = value
        End Set
    End Property

    Public Property Margin As String
        Get
            Return _margin
        End Get
        Set(ByVal value As String)
            _margin = value
        End Set
    End Property
End Class
