' Builds, from a System.Type, a snapshot of the type's kind, base-class names, interface names and
' public members, then hands those members to data binding as sorted lists. The constructor fills
' the four private member lists once. The public collection getters return those lists directly,
' or, when Window1._levels is above zero, build new lists that add the stored lists of the first
' _levels ancestors found in Window1.classes. SingleList flattens whichever member kinds are
' ticked in the main window into name-and-text rows. The getters read shared window state, so
' SendNotice must be called after that state changes for bindings to fetch fresh lists.
Imports System
Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' Reflected snapshot of one type: its name, kind, base chain, interfaces and public members. The
''' member collections can merge in ancestors' members, depending on Window1._levels.
''' </summary>
Public Class ClassData 
    Implements INotifyPropertyChanged

#Region "Declarations"
    Private _name As String
    Private _namespaceName As String
    Private _accessName As String

    ''' <summary>
    ''' Holds ancestor simple names nearest first, so index 0 is the direct base; GetClass relies on
    ''' that order.
    ''' </summary>
    Private _inheritsFrom As New List(Of String)
    Private _implements As New List(Of String)

    ''' <summary>
    ''' These lists hold this type's own members in name order and are filled once by the
    ''' constructor; the merged views built by the getters are never written back here.
    ''' </summary>
    Private _properties As New List(Of PropertyData)
    Private _methods As New List(Of MethodData)
    Private _events As New List(Of EventData)
    Private _fields As New List(Of FieldData)
#End Region

#Region "Public Properties"
    Public Property Name As String
        Get
            Return _name
        End Get
        Set(value As String)
            _name = value
        End Set
    End Property

    Public Property NamespaceName As String
        Get
            Return _namespaceName
        End Get
        Set(value As String)
            _namespaceName = value
        End Set
    End Property

    Public Property AccessName As String
        Get
            Return _accessName
        End Get
        Set(value As String)
            _accessName = value
        End Set
    End Property


    Public Property InheritsFrom As List(Of String)
        Get
            Return _inheritsFrom
        End Get
        Set(value As List(Of String))
            _inheritsFrom = value
        End Set
    End Property


    Public ReadOnly Property ImplementsList As List(Of String)
        Get
            Return _implements
        End Get
    End Property

#End Region

#Region "Self-shortcuts"
    ''' <summary>
    ''' Returns the ClassData for the t-th ancestor in InheritsFrom. Returns Nothing when t is past
    ''' the end of the chain or that ancestor was never loaded into Window1.classes.
    ''' </summary>
    Private Function GetClass(t) As ClassData
        ' t counts up from zero in the callers' loops, so this guard makes a _levels longer than
        ' the chain harmless: with InheritsFrom = [B, A] and _levels = 5, t = 2 to 4 return
        ' Nothing and are skipped.
        If t >= _inheritsFrom.Count Then
            Return Nothing
        End If

        Dim baseClass As String
        baseClass = _inheritsFrom(t)

        ' Lookup is by simple type name, so an ancestor that was not loaded into Window1.classes
        ' is left out of the merge without notice.
        If Not Window1.classes.ContainsKey(baseClass) Then
            Return Nothing
        End If

        Return Window1.classes.Item(baseClass)
    End Function
#End Region

#Region "Public Collections"
    Public ReadOnly Property Properties As List(Of PropertyData)
        Get
            ' At zero or fewer levels this returns the backing list itself. Above zero it returns a
            ' fresh list, and changes to that list are lost, so the constructor fills _properties.
            If Window1._levels <= 0 Then Return _properties

            Dim allProperties As New List(Of PropertyData)
            ' Own properties go in first, and Order By is a stable sort, so equal names keep this
            ' order: own entries, then nearer ancestors, then farther ones. Entries are not
            ' de-duplicated.
            allProperties.AddRange(_properties.ToArray)

            ' For example, _levels = 2 with InheritsFrom = [B, A] adds B's and A's stored lists;
            ' ancestors' own merges are not applied, so the depth is exactly _levels.
            For t = 0 To Window1._levels - 1
                Dim c As ClassData
                c = GetClass(t)

                If c Is Nothing Then Continue For

                allProperties.AddRange(c._properties.ToArray)
            Next

            Dim orderedProperties = (From item In allProperties Order By item.Name).ToList()
            Return orderedProperties

        End Get

    End Property


    Public ReadOnly Property Methods As List(Of MethodData)
        Get
            If Window1._levels <= 0 Then Return _methods

            Dim allMethods As New List(Of MethodData)
            allMethods.AddRange(_methods.ToArray)

            For t = 0 To Window1._levels - 1
                Dim c As ClassData = GetClass(t)
                If c Is Nothing Then Continue For

                allMethods.AddRange(c._methods.ToArray)
            Next

            Dim orderedMethods = (From item In allMethods Order By item.Name).ToList()
            Return orderedMethods
        End Get
    End Property

    Public ReadOnly Property Events As List(Of EventData)
        Get
            If Window1._levels <= 0 Then Return _events

            Dim allEvents As New List(Of EventData)
            allEvents.AddRange(_events.ToArray)

            For t = 0 To Window1._levels - 1
                Dim c As ClassData = GetClass(t)
                If c Is Nothing Then Continue For

                allEvents.AddRange(c._events.ToArray)
            Next

            Dim orderedEvents = (From item In allEvents Order By item.Name).ToList()
            Return orderedEvents
        End Get
    End Property

    Public ReadOnly Property Fields As List(Of FieldData)
        Get
            If Window1._levels <= 0 Then Return _fields

            Dim allFields As New List(Of FieldData)
            allFields.AddRange(_fields.ToArray)

            For t = 0 To Window1._levels - 1
                Dim c As ClassData = GetClass(t)
                If c Is Nothing Then Continue For

                allFields.AddRange(c._fields.ToArray)
            Next

            Dim orderedFields = (From item In allFields Order By item.Name).ToList()
            Return orderedFields
        End Get
    End Property

    Public ReadOnly Property SingleList As List(Of SingleItem)
        Get
            Dim allItems As New List(Of SingleItem)

            ' IsChecked is a nullable Boolean, and VB treats Nothing as False in an If, so an
            ' indeterminate box hides that kind.
            If Window1._window.ctlDisplayProperties.IsChecked Then
                ' Each read of Properties, Methods, Events or Fields builds its merged list again,
                ' so SingleList follows the same _levels rule and repeats that work on every read.
                allItems.AddRange((From item In Properties
                                      Select New SingleItem With {.Name = item.Name, .Text = item.Text}).ToArray)
            End If

            If Window1._window.ctlDisplayMethods.IsChecked Then
                allItems.AddRange((From item In Methods
                                      Select New SingleItem With {.Name = item.Name, .Text = item.Text}).ToArray)
            End If

            If Window1._window.ctlDisplayEvents.IsChecked Then
                allItems.AddRange((From item In Events
                                      Select New SingleItem With {.Name = item.Name, .Text = item.Text}).ToArray)
            End If

            If Window1._window.ctlDisplayFields.IsChecked Then
                allItems.AddRange((From item In Fields
                                      Select New SingleItem With {.Name = item.Name, .Text = item.Text}).ToArray)
            End If

            ' The final sort interleaves kinds by name, and SingleItem keeps no record of which
            ' kind a row came from.
            Dim orderedItems = (From item In allItems Order By item.Name Select item).ToList

            Return orderedItems
        End Get
    End Property
#End Region

#Region "New"
    Public Sub New()
    End Sub

    Public Sub New(item As Type, all As Boolean)
        ' Interfaces are also abstract in reflection, so testing IsInterface first keeps them from
        ' being labelled Abstract; structures fall through to Class.
        If item.IsInterface Then
            AccessName = "Interface"
        ElseIf item.IsAbstract Then
            AccessName = "Abstract"
        ElseIf item.IsEnum Then
            AccessName = "Enum "
        Else
            AccessName = "Class"
        End If

        Name = item.Name
        NamespaceName = item.Namespace

        ' System.Object and interfaces have no BaseType, so for them InheritsFrom stays empty.
        If item.BaseType IsNot Nothing Then
            InheritsFrom.AddRange(Inheritance(item))
        End If

        ' GetInterfaces also returns inherited interfaces, so this lists every interface the type
        ' implements, not just the ones it declares.
        _implements.AddRange((From iFace In item.GetInterfaces Distinct Order By iFace.Name Select iFace.Name).ToArray)

        ' Properties always use DeclaredOnly, whatever the all flag, so inherited properties
        ' appear only through the _levels merge.
        For Each propertyItem In (From prop In item.GetProperties(BindingFlags.Public Or BindingFlags.Instance Or
                                                                     BindingFlags.DeclaredOnly Or BindingFlags.Static)
                                         Order By prop.Name Select New PropertyData(prop, item.Name)).ToArray
            _properties.Add(propertyItem)
        Next

        ' Without DeclaredOnly, GetMethods already returns inherited public instance methods, and
        ' FlattenHierarchy adds inherited public statics; each entry is still tagged with this
        ' type's Name, not its declaring type.
        Dim members = item.GetMethods(BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or
                                      If(all, BindingFlags.FlattenHierarchy, BindingFlags.DeclaredOnly))
        For Each member As MethodInfo In members
            ' Special-name methods, such as property get and set accessors, event add and remove
            ' accessors and operators, are dropped.
            If Not member.IsSpecialName Then
                _methods.Add(New MethodData(member, Name))
            End If
        Next

        ' The query is lazy over _methods itself, so it must be materialized with ToArray before
        ' Clear empties its source.
        Dim sortedMethods = (From entry In _methods Order By entry.Name Select entry).ToArray
        _methods.Clear()
        _methods.AddRange(sortedMethods)

        Dim eventInfos = item.GetEvents(BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or
                                    If(all, BindingFlags.FlattenHierarchy, BindingFlags.DeclaredOnly))
        For Each eventInfo As EventInfo In eventInfos
            _events.Add(New EventData(eventInfo, Name))
        Next

        Dim sortedEvents = (From entry In _events Order By entry.Name Select entry).ToArray
        _events.Clear()
        _events.AddRange(sortedEvents)

        Dim fieldInfos = item.GetFields(BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or
                                    If(all, BindingFlags.FlattenHierarchy, BindingFlags.DeclaredOnly))
        For Each field As FieldInfo In fieldInfos
            _fields.Add(New FieldData(field, Name))
        Next

        Dim sortedFields = (From entry In _fields Order By entry.Name Select entry).ToArray
        _fields.Clear()
        _fields.AddRange(sortedFields)
    End Sub

#End Region

#Region "Interface Functions"
    Private Function Inheritance(item As Type) As String()
        Dim lineage As New List(Of String)
        ' The walk stops at the first base named Object, so System.Object itself never appears;
        ' for C inheriting B inheriting A, the result is [B, A].
        While (item.BaseType IsNot Nothing) _
            AndAlso (item.BaseType.Name <> "Object")
            lineage.Add(item.BaseType.Name)
            item = item.BaseType
        End While

        Return lineage.ToArray
    End Function
#End Region

#Region "Notice"
    Public Sub SendNotice()
        ' These five names match the getters whose results depend on Window1._levels and the
        ' display check boxes; raising them makes bindings call those getters again.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Properties"))
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Methods"))
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Events"))
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Fields"))
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SingleList"))
    End Sub
#End Region

#Region "INotifyPropertyChanged"
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
#End Region
End Class
