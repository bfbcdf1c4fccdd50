Imports Xunit

Public Class DefTests
    <Fact>
    Public Sub ColDef_TurnsFlagsIntoAttributesAndTheRestIntoTheName()
        ' Flags come before the name: | centres, ! bolds and {2} gives a star width of 2; with no
        ' margin given, Margin is 2,0,2,0.
        Dim c As New ColDef With {.Def = "|!{2}Price"}
        Assert.Equal("HorizontalAlignment=""Center"" ", c.Align)
        Assert.Equal("FontWeight=""Bold"" ", c.Bold)
        Assert.Equal("Width=""2*"" ", c.Width)
        Assert.Equal("Price", c.Name)
        Assert.Equal("Margin=""2,0,2,0"" ", c.Margin)
        Assert.Equal("Header=""Price"" ", c.Header)
    End Sub

    <Fact>
    Public Sub ColDef_ReadsBracketedPartsAndAnExplicitHeader()
        ' The marks #:/ together turn on IncludePrompt, right alignment and italics; [Red] gives
        ' the colour, (4/0/4/0) the margin with commas, and <Cost Each> the header, which Prompt
        ' also takes.
        Dim c As New ColDef With {.Def = "#:/[Red](4/0/4/0)<Cost Each>UnitCost"}
        Assert.True(c.IncludePrompt)
        Assert.Equal("HorizontalAlignment=""Right"" ", c.Align)
        Assert.Equal("FontStyle=""Italic"" ", c.Italic)
        Assert.Equal("Foreground=""Red"" ", c.Color)
        Assert.Equal("Margin=""4,0,4,0"" ", c.Margin)
        Assert.Equal("Header=""Cost Each"" ", c.Header)
        Assert.Equal("Cost Each", c.Prompt)
        Assert.Equal("UnitCost", c.Name)
    End Sub

    <Fact>
    Public Sub ColDef_ClearsEarlierValuesAndTitlesTheDefaultHeader()
        Dim c As New ColDef With {.Def = "#!|A"}
        ' Setting Def again clears the earlier flags; with no explicit header, the underscored
        ' name is titled into words.
        c.Def = "Unit_Price"
        Assert.False(c.IncludePrompt)
        Assert.Equal("", c.Bold)
        Assert.Equal("", c.Align)
        Assert.Equal("Header=""Unit Price"" ", c.Header)
        Assert.Equal("Unit Price", c.Prompt)
    End Sub

    <Fact>
    Public Sub BorderDef_TurnsCodesIntoAttributes()
        Dim b As New BorderDef With {.Def = "[Red]{2}"}
        Assert.Equal("BorderBrush=""Red"" BorderThickness=""2"" Margin=""0,2"" ", b.Color & b.Thickness & b.Margin)
    End Sub

    <Fact>
    Public Sub BorderDef_FillsDefaultsAndDropsTrailingText()
        Dim b As New BorderDef With {.Def = "[Red]"}
        ' An empty Def replaces the earlier red with a black brush and thickness 1, while the
        ' margin stays 0,2.
        b.Def = ""
        Assert.Equal("BorderBrush=""Black"" BorderThickness=""1"" Margin=""0,2"" ", b.Color & b.Thickness & b.Margin)
        ' Text after the codes is ignored.
        b.Def = "(1/2/3/4)rest"
        Assert.Equal("BorderBrush=""Black"" BorderThickness=""1"" Margin=""1,2,3,4"" ", b.Color & b.Thickness & b.Margin)
    End Sub
End Class
