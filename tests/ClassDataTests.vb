Imports Xunit

Public Class ClassDataTests
    Public Class Animal
        Public Property Legs As Integer
        Public Sub Walk()
        End Sub
    End Class

    Public Class Dog
        Inherits Animal
        Public Property Tail As Integer
        Public Sub Bark()
        End Sub
    End Class

    <Fact>
    Public Sub Members_MergeAncestorsTaggedWithTheirClassAtInheritedLevels()
        Try
            ' The level is set before the types are read, as when it is typed during loading.
            Window1._levels = 1
            Dim animal = New ClassData(GetType(Animal), False)
            Dim dog = New ClassData(GetType(Dog), False)
            ' Animal is registered by its Name only after dog is built, yet the assertions below
            ' expect Animal's members in dog's lists.
            Window1.classes(animal.Name) = animal
            Assert.Equal({"Animal"}, dog.InheritsFrom)
            ' Members from both classes come in one list sorted by text, each tagged with the
            ' class that declares it.
            Assert.Equal({"Sub Bark() (from Dog)", "Sub Walk() (from Animal)"}, dog.Methods.Select(Function(m) m.Text))
            Assert.Equal({"Property Legs As Int32 (from Animal)", "Property Tail As Int32 (from Dog)"}, dog.Properties.Select(Function(p) p.Text))
        Finally
            ' Restores the shared level so other tests start from zero.
            Window1._levels = 0
        End Try
    End Sub
End Class
