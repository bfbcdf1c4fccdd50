Imports Xunit

Public Class NamesTests
    <Fact>
    Public Sub Title_TurnsCamelAndUnderscoreNamesIntoWords()
        Assert.Equal("Unit Price", Misc.Names.Title("UnitPrice"))
        Assert.Equal("Unit Price", Misc.Names.Title("Unit_Price"))
    End Sub

    <Fact>
    Public Sub Title_KeepsAcronymsAndLowersShortWordsAfterTheFirst()
        Assert.Equal("Order ID", Misc.Names.Title("OrderID"))
        ' The first word keeps its capital even when it is a short word like The.
        Assert.Equal("The Name of the Customer", Misc.Names.Title("TheNameOfTheCustomer"))
        ' At and Am are lowered after the first word, while End keeps its capital.
        Assert.Equal("Open at am End", Misc.Names.Title("OpenAtAmEnd"))
    End Sub

    <Fact>
    Public Sub Singular_SingularizesTheLastWord()
        Assert.Equal("Unit Price", Misc.Names.Singular("UnitPrices"))
    End Sub

    <Fact>
    Public Sub Singular_AppliesIrregularFormsBeforeSuffixRules()
        ' Data becomes Datum and Series stays whole, ahead of the -ies and -es suffix rules below.
        Assert.Equal("Unit Datum", Misc.Names.Singular("UnitData"))
        Assert.Equal("Series", Misc.Names.Singular("Series"))
        Assert.Equal("Category", Misc.Names.Singular("Categories"))
        Assert.Equal("Match", Misc.Names.Singular("Matches"))
        Assert.Equal("Box", Misc.Names.Singular("Boxes"))
    End Sub

    <Fact>
    Public Sub Shorten_AbbreviatesWords()
        Assert.Equal("Order Dt", Misc.Names.Shorten("OrderDate"))
        Assert.Equal("Sw Oz", Misc.Names.Shorten("SouthwestOunces"))
    End Sub

    <Fact>
    Public Sub Shorten_DropsTrailingIdTurnsIsIntoQuestionAndJoinsPhrasesAndNumbers()
        ' Customer shortens to Cust and a trailing Id is dropped, while the all-caps ID becomes #.
        Assert.Equal("Cust", Misc.Names.Shorten("CustomerId"))
        Assert.Equal("Order #", Misc.Names.Shorten("OrderID"))
        Assert.Equal("Active?", Misc.Names.Shorten("IsActive"))
        ' A whole phrase maps to one abbreviation, and number words join into digits with
        ' thousands separators.
        Assert.Equal("IT Budget", Misc.Names.Shorten("InformationTechnologyBudget"))
        Assert.Equal("500", Misc.Names.Shorten("FiveHundred"))
        Assert.Equal("10,000", Misc.Names.Shorten("TenThousand"))
    End Sub

    <Fact>
    Public Sub Prompt_LowersLaterWordsButKeepsAcronyms()
        ' Only the first word keeps its capital; later words are lowered unless they are acronyms,
        ' as ID is below.
        Assert.Equal("Customer user name", Misc.Names.Prompt("CustomerUserName"))
        Assert.Equal("Order ID", Misc.Names.Prompt("OrderID"))
    End Sub
End Class
