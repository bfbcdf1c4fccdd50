''' <summary>
''' Parses a compact column specification into XAML attribute fragments plus a plain name and prompt
''' text. Assigning Def clears all state, consumes leading single-character flags and bracketed
''' segments, takes the remaining text as the column name, and fills in a default margin and, when
''' no header was given, a header and prompt built by Misc.Names.Title from that name. The
''' properties then return the fragments, each ending in a space, or let callers replace them.
''' </summary>
Public Class ColDef
    Dim _align As String = String.Empty
    Dim _color As String = String.Empty
    Dim _bold As String = String.Empty
    Dim _italic As String = String.Empty
    Dim _width As String = String.Empty
    Dim _name As String = String.Empty
    Dim _margin As String = String.Empty
    Dim _header As String = String.Empty
    Dim _prompt As String = String.Empty
    Dim _includePrompt As Boolean = False

    Private Sub Reset()
        _align = String.Empty
        _color = String.Empty
        _bold = String.Empty
        _italic = String.Empty
        _width = String.Empty
        _name = String.Empty
        _margin = String.Empty
        _header = String.Empty
        _prompt = String.Empty
        _includePrompt = False
    End Sub

    ''' <summary>
    ''' Example: "!:{2}&lt;Total Cost&gt;Amount" sets bold, right alignment, Width="2*",
    ''' Header="Total Cost" and prompt Total Cost, leaving Name as Amount; the margin falls back to
    ''' 2,0,2,0, and Color and Italic stay empty.
    ''' </summary>
    Public WriteOnly Property Def As String
        Set(ByVal value As String)
            Dim p As Integer
            Reset()
            ' The empty check stops an endless loop, because InStr reports a match at position 1
            ' for an empty search string.
            Do While InStr("|:/![{(#<", Mid(value, 1, 1)) > 0 AndAlso value <> String.Empty
                Select Case Mid(value, 1, 1)
                    ' Flags take one character and are consumed by the Mid at the loop's end; |
                    ' and : both write the alignment, so the later one wins, and with neither no
                    ' alignment attribute is produced.
                    Case "#"
                        _includePrompt = True
                    Case "|"
                        _align = "HorizontalAlignment=""Center"" "
                    Case ":"
                        _align = "HorizontalAlignment=""Right"" "
                    Case "!"
                        _bold = "FontWeight=""Bold"" "
                    Case "/"
                        _italic = "FontStyle=""Italic"" "
                    ' Bracketed cases leave the closing mark at the front for the shared Mid to
                    ' drop; without a closing mark the case sets nothing.
                    Case "["
                        value = Mid(value, 2)
                        p = InStr(value, "]")
                        If p > 0 Then
                            _color = String.Format("Foreground=""{0}"" ", Mid(value, 1, p - 1))
                            value = Mid(value, p)
                        End If
                    Case "{"
                        value = Mid(value, 2)
                        p = InStr(value, "}")
                        If p > 0 Then
                            ' The value is written as a star width, so {2} becomes Width="2*", a
                            ' proportional share.
                            _width = String.Format("Width=""{0}*"" ", Mid(value, 1, p - 1))
                            value = Mid(value, p)
                        End If
                    Case "("
                        value = Mid(value, 2)
                        p = InStr(value, ")")
                        If p > 0 Then
                            ' Slashes become commas, so (0/4/0/4) gives Margin="0,4,0,4"; a slash
                            ' means italic only as a leading flag.
                            _margin = String.Format("Margin=""{0}"" ", Replace(Mid(value, 1, p - 1), "/", ","))
                            value = Mid(value, p)
                        End If
                    Case "<"
                        value = Mid(value, 2)
                        p = InStr(value, ">")
                        If p > 0 Then
                            _header = String.Format("Header=""{0}"" ", Mid(value, 1, p - 1))
                            ' Prompt keeps the raw header text, without the attribute wrapper.
                            _prompt = Mid(value, 1, p - 1)
                            value = Mid(value, p)
                        End If

                End Select
                value = Mid(value, 2)
            Loop
            ' Everything after the last recognised leading mark, including any later mark
            ' characters, becomes the name.
            _name = value
            If _margin = String.Empty Then _margin = String.Format("Margin=""{0}"" ", "2,0,2,0")
            If _header = String.Empty Then
                _header = String.Format("Header=""{0}"" ", Misc.Names.Title(_name))
                _prompt = Misc.Names.Title(_name)
            End If
        End Set
    End Property

    Public Property Align As String
        Get
            Return _align
        End Get
        Set(ByVal value As String)
            _align = value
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

    Public Property Bold As String
        Get
            Return _bold
        End Get
        Set(ByVal value As String)
            _bold = value
        End Set
    End Property

    Public Property Italic As String
        Get
            Return _italic
        End Get
        Set(ByVal value As String)
            _italic = value
        End Set
    End Property

    Public Property Name As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Public Property Width As String
        Get
            Return _width
        End Get
        Set(ByVal value As String)
            _width = value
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

    Public Property Header As String
        Get
            Return _header
        End Get
        Set(ByVal value As String)
            _header = value
        End Set
    End Property

    Public Property Prompt As String
        Get
            Return _prompt
        End Get
        Set(ByVal value As String)
            _prompt = value
        End Set
    End Property

    Public Property IncludePrompt As Boolean
        Get
            Return _includePrompt
        End Get
        Set(value As Boolean)
            _includePrompt = value
        End Set
    End Property
End Class
