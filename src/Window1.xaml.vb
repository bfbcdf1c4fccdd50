' Builds a browsable list of the public types exported by two WPF reference assemblies and filters
' it by name text plus access, base type, interface and namespace boxes. On load, a background
' thread reads the assemblies with reflection-only loading and fills the shared name dictionary.
' It then queues work on the UI thread to fill the criteria boxes and refresh the filter control,
' which calls back into GetList through IFilter. Double-clicking an inherits or implements entry,
' or the go-up command, jumps to that type and pushes the current name onto a back stack; back and
' forward move names between the two stacks. A short timer keeps the navigating flag raised so
' that the filter's own property-change event does not wipe the history.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.ComponentModel
Imports System.Windows.Threading
Imports System.Timers

Public Class Window1
    Implements IFilter


    ''' <summary>
    ''' Keyed by type name; the first type added under a name is kept, so a name exported by both
    ''' assemblies maps to the PresentationCore entry, which is read first.
    ''' </summary>
    Public Shared classes As New Dictionary(Of String, ClassData)
    Public list As List(Of ClassData) = New List(Of ClassData)
    ''' <summary>
    ''' Set from the ctlInherited box; any non-numeric text gives 0.
    ''' </summary>
    Public Shared _levels As Integer = 0
    ''' <summary>
    ''' Assigned in the constructor, so it holds the most recently created window.
    ''' </summary>
    Public Shared _window As Window1
    ''' <summary>
    ''' Back and forward histories hold type names, not ClassData objects, and are resolved again
    ''' through the filter's current list when popped.
    ''' </summary>
    Dim _previous As New Stack(Of String)
    Dim _next As New Stack(Of String)
    ''' <summary>
    ''' True from the start of a navigation until the timer elapses; while set, filter changes do
    ''' not clear history and further double-clicks are ignored.
    ''' </summary>
    Dim _navigating As Boolean = False
    ''' <summary>
    ''' Elapsed fires 100 ms after Start, which gives the filter time to raise its change events
    ''' before the flag drops.
    ''' </summary>
    Dim WithEvents _timer As New System.Timers.Timer(100)
    Private Sub Window1_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        ' The filter must know this window before BuildList runs, because OnBuildDone asks it to
        ' refresh, and that calls GetList here.
        ctlFilter.filter = Me
        SetLabelColor()
        ctlFilter.Focus()

        BuildList()
    End Sub

    Private Sub BuildList()
        ctlWait.Visibility = Windows.Visibility.Visible
        ' Thread.Start passes False through to the inherited parameter of Building.
        Dim thr = New System.Threading.Thread(AddressOf Building)
        thr.Start(False)

    End Sub

    Private Sub Building(ByVal inherited As Boolean)
        ' The types are gathered in a list of this thread's own, which replaces the window's list
        ' only when complete, so the UI thread never reads a list that is still being filled.
        Dim list As New List(Of ClassData)

        Dim asm As System.Reflection.Assembly
        ' The 64-bit Program Files path is tried first, then the (x86) one.
        Dim FileString As String = "C:\Program Files\Reference Assemblies\Microsoft\Framework\.NETFramework\v4.5\PresentationCore.dll"
        If Not My.Computer.FileSystem.FileExists(FileString) Then
            FileString = "C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETFramework\v4.5\PresentationCore.dll"
        End If
        If Not My.Computer.FileSystem.FileExists(FileString) Then
            ' A missing assembly is skipped, so the build still ends and the window shows what
            ' was found.
            MsgBox("Can't find .Net assemblies")
        Else
            ' Reference assemblies load only reflection-only, which does not load their own
            ' references: those are read from the same folder.
            Dim folder = IO.Path.GetDirectoryName(FileString)
            ' The handler stays registered, so it also resolves references met while loading
            ' PresentationFramework below, and while reading types later; it is added only when
            ' PresentationCore was found.
            AddHandler AppDomain.CurrentDomain.ReflectionOnlyAssemblyResolve,
                Function(s, args) System.Reflection.Assembly.ReflectionOnlyLoadFrom(IO.Path.Combine(folder, New Reflection.AssemblyName(args.Name).Name & ".dll"))
            asm = System.Reflection.Assembly.ReflectionOnlyLoadFrom(FileString)
            list.AddRange(GetList(asm, inherited).ToArray)
        End If

        FileString = "C:\Program Files\Reference Assemblies\Microsoft\Framework\.NETFramework\v4.5\PresentationFramework.dll"
        If Not My.Computer.FileSystem.FileExists(FileString) Then
            FileString = "C:\Program Files (x86)\Reference Assemblies\Microsoft\Framework\.NETFramework\v4.5\PresentationFramework.dll"
        End If
        If Not My.Computer.FileSystem.FileExists(FileString) Then
            MsgBox("Can't find .Net assemblies")
        Else
            asm = System.Reflection.Assembly.ReflectionOnlyLoadFrom(FileString)
            list.AddRange(GetList(asm, inherited).ToArray)
        End If

        ' A name already in the shared dictionary, for example from an earlier build, is not
        ' replaced.
        For Each c In list
            If Not classes.ContainsKey(c.Name) Then
                classes.Add(c.Name, c)
            End If
        Next
        Me.list = list
        ' The list is complete here, so the UI thread is handed the finished result.
        Me.Dispatcher.BeginInvoke(DispatcherPriority.Normal, New Action(AddressOf OnBuildDone))

    End Sub
    ''' <summary>
    ''' If it is called off the UI thread, it queues itself on the dispatcher and returns, so every
    ''' control access below happens on the UI thread.
    ''' </summary>
    Private Sub OnBuildDone()
        If Not Me.Dispatcher.CheckAccess Then
            Me.Dispatcher.BeginInvoke(DispatcherPriority.Normal, New Action(AddressOf OnBuildDone))
            Return
        End If
        ctlWait.Visibility = Windows.Visibility.Collapsed
        ' The criteria boxes are filled only on the first build, so their contents are not
        ' replaced by any later call.
        If ctlAccess.ItemsSource Is Nothing Then
            ctlAccess.ItemsSource = (From x In list Select x.AccessName Distinct Order By AccessName).ToArray
            ' The inherits-from box offers every type name, not only names that some type actually
            ' derives from.
            ctlInheritsFrom.ItemsSource = (From x In list Select x.Name Distinct Order By Name).ToArray
            ' Flattens every type's ImplementsList into one distinct, sorted list of interface
            ' names.
            ctlImplements.ItemsSource = (From x In list.SelectMany(Function(c) c.ImplementsList) Distinct Order By x Select x).ToArray
            ctlNamespaces.ItemsSource = (From x In list Select x.NamespaceName Distinct Order By NamespaceName).ToArray
        End If
        ctlFilter.updateList(True)
        ctlFilter.Focus()
    End Sub
    ''' <summary>
    ''' Makes one ClassData per exported type, passing the all flag to each, and returns them sorted
    ''' by name.
    ''' </summary>
    Private Function GetList(ByVal asm As Reflection.Assembly, ByVal all As Boolean) As List(Of ClassData)
        Dim list As New List(Of ClassData)
        For Each t In asm.GetExportedTypes
            If t.IsVisible Or Not t.IsNested Or (t.IsNested And t.IsNestedPublic) Then

                list.Add(New ClassData(t, all))
            End If
        Next
        Return (From c In list Order By c.Name Select c).ToList
    End Function

    Public Function GetList(ByVal matchText As String) As Object Implements IFilter.GetList
        ' The match is a case-insensitive substring test through Like. For example, "brush"
        ' becomes "*BRUSH*", which matches "SOLIDCOLORBRUSH". Characters such as ?, # and [ keep
        ' their Like meaning, so "#" matches any digit.
        Dim lst = From x In list Where UCase(x.Name) Like "*" & UCase(matchText) & "*" Select x

        ' Each non-empty box narrows the query further and is compared case-insensitively against
        ' the whole value; an empty box adds no condition.
        If ctlAccess.Text <> String.Empty Then
            lst = lst.Where(Function(c) UCase(c.AccessName) = UCase(ctlAccess.Text))
        End If

        If ctlInheritsFrom.Text <> String.Empty Then
            ' A type passes if any name in its InheritsFrom list equals the box text.
            lst = lst.Where(Function(c) c.InheritsFrom.Where(Function(x) UCase(x) = UCase(ctlInheritsFrom.Text)).Count > 0)
        End If

        If ctlImplements.Text <> String.Empty Then
            lst = lst.Where(Function(c) c.ImplementsList.Where(Function(x) UCase(x) = UCase(ctlImplements.Text)).Count > 0)
        End If

        If ctlNamespaces.Text <> String.Empty Then
            lst = lst.Where(Function(c) UCase(c.NamespaceName) = UCase(ctlNamespaces.Text))
        End If
        Dim myList As ClassData()
        Try
            ' The query is deferred, so the Like test first runs here, which is why only this line
            ' sits inside the Try.
            myList = lst.ToArray
        Catch ex As ArgumentException
            ' Like rejects an unfinished pattern, such as an unmatched "[", which then matches
            ' nothing.
            myList = {}
        End Try
        Return myList
    End Function
    Private Sub ClearCriteria()
        ctlAccess.Text = String.Empty
        ctlInheritsFrom.Text = String.Empty
        ctlImplements.Text = String.Empty
        ctlNamespaces.Text = String.Empty
        ' The name text is cleared last, after the criteria boxes.
        ctlFilter.Text = String.Empty
    End Sub
    ''' <summary>
    ''' Refreshes the list when any of the access, namespace, implements and inherits-from boxes
    ''' loses focus.
    ''' </summary>
    Private Sub ctlAccess_LostFocus(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles ctlAccess.LostFocus, ctlNamespaces.LostFocus, ctlImplements.LostFocus, ctlInheritsFrom.LostFocus
        ctlFilter.updateList(False)

    End Sub

    Private Sub SetScale(ByVal scale As Double)
        ' Clamps to the range 0.3 to 4; for example, 4.05 becomes 4 and 0.2 becomes 0.3.
        scale = Math.Max(Math.Min(4, scale), 0.3)
        Dim scaleTransform = New ScaleTransform(scale, scale, 0.0, 0.0)
        ' A LayoutTransform makes layout reflow at the new size, unlike a render transform.
        Content.LayoutTransform = scaleTransform
        My.Settings.scale = scale
        My.Settings.Save()
    End Sub
    Public Sub New()

        InitializeComponent()
        ' The saved size is applied only when both values are positive, so zero settings keep the
        ' size set in XAML.
        If My.Settings.width > 0 AndAlso My.Settings.height > 0 Then
            Width = My.Settings.width
            Height = My.Settings.height
        End If
        _window = Me
        SetScale(My.Settings.scale)

        ctlAccess.IsEditable = True
        ctlInheritsFrom.IsEditable = True
        ctlNamespaces.IsEditable = True

        ctlFilter.ControlResources = My.Settings.itemResources
        ctlFilter.ItemTemplate = My.Settings.itemTemplate

    End Sub

    Private Sub Window1_PreviewMouseWheel(sender As Object, e As System.Windows.Input.MouseWheelEventArgs) Handles Me.PreviewMouseWheel
        ' Only Control on its own zooms; Ctrl+Shift+wheel scrolls normally.
        If Keyboard.Modifiers <> ModifierKeys.Control Then Return
        ' A negative delta (wheel toward the user) enlarges by 0.1; wheel away shrinks.
        Dim delta = If(e.Delta < 0, 0.1, -0.1)
        SetScale(My.Settings.scale + delta)
        e.Handled = True
    End Sub

    Private Sub Window1_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles Me.SizeChanged
        ' Every size change is written to settings and saved at once.
        My.Settings.width = Width
        My.Settings.height = Height
        My.Settings.Save()
    End Sub

    Private Sub ctlImplementsList_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles ctlImplementsList.MouseDoubleClick
        ' Ignored while an earlier navigation is still inside its timer window.
        If _navigating Then Return
        _navigating = True
        _timer.Start()
        If ctlFilter.SelectedItem IsNot Nothing Then
            ' Only the back stack grows here; the forward stack is left as it is.
            _previous.Push(ctlFilter.SelectedItem.Name)
        End If
        Dim value = ctlImplementsList.SelectedItem
        ' Criteria are cleared before the implements box is set, so the interface becomes the only
        ' filter.
        ClearCriteria()
        ctlImplements.Text = value
        ' The selection is emptied by several routes, so no entry stays selected after the jump.
        ctlImplementsList.SelectionMode = SelectionMode.Multiple
        ctlImplementsList.SelectedItems.Clear()
        ctlImplementsList.SelectionMode = SelectionMode.Single
        ctlImplementsList.SelectedItem = Nothing
        ctlImplementsList.SelectedIndex = -1
        ctlFilter.updateList(False)
        ctlFilter.Focus()
        SetLabelColor()
    End Sub

    Private Sub ctlInheritsList_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles ctlInheritsList.MouseDoubleClick
        If _navigating Then Return
        _navigating = True
        _timer.Start()
        If ctlFilter.SelectedItem IsNot Nothing Then
            _previous.Push(ctlFilter.SelectedItem.Name)
        End If
        ' The chosen base type name becomes the whole filter text.
        Dim value = ctlInheritsList.SelectedItem
        ClearCriteria()
        ctlInheritsList.SelectedIndex = -1
        ctlFilter.Text = value
        Dim x As Array = TryCast(ctlFilter.List, Array)
        If x IsNot Nothing Then
            For index = 0 To x.Length - 1
                ' There is no Exit For here, so if several items share the name, the last one is
                ' selected.
                If x(index).Name = ctlFilter.Text Then
                    ctlFilter.setIndex(index)
                End If
            Next
        End If

        ctlFilter.Focus()
        SetLabelColor()
    End Sub

    Private Sub ctlInherited_TextChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles ctlInherited.TextChanged
        If IsNumeric(ctlInherited.Text) Then
            ' Numeric text is converted to Integer implicitly; for example, "2.6" becomes 3.
            _levels = ctlInherited.Text
        Else
            _levels = 0
        End If
        If ctlFilter IsNot Nothing Then
            Dim p = TryCast(ctlFilter.SelectedItem, ClassData)
            If p IsNot Nothing Then
                ' Asks the selected type to re-raise its change notice so that views depending on
                ' the level count refresh.
                p.SendNotice()
            End If

        End If

    End Sub

    Private Sub Always_CanExecute(ByVal sender As Object, ByVal e As System.Windows.Input.CanExecuteRoutedEventArgs)
        e.CanExecute = True
    End Sub
    Private Sub Prior_CanExecute(ByVal sender As Object, ByVal e As System.Windows.Input.CanExecuteRoutedEventArgs)
        ' The back command is enabled only when there is history to pop; GoNext is enabled only
        ' when the forward stack has entries.
        e.CanExecute = _previous.Count > 0
    End Sub
    Private Sub Next_CanExecute(ByVal sender As Object, ByVal e As System.Windows.Input.CanExecuteRoutedEventArgs)
        e.CanExecute = _next.Count > 0
    End Sub
    ''' <summary>
    ''' Blue marks a back or forward label that has history to follow; gray marks one that does not.
    ''' </summary>
    Public Sub SetLabelColor()
        If _previous.Count > 0 Then
            ctlBack.Foreground = Brushes.Blue
        Else
            ctlBack.Foreground = Brushes.Gray
        End If
        If _next.Count > 0 Then
            ctlForward.Foreground = Brushes.Blue
        Else
            ctlForward.Foreground = Brushes.Gray
        End If


    End Sub
    Public Sub FocusFilter(ByVal sender As Object, ByVal e As System.Windows.Input.ExecutedRoutedEventArgs)
        e.Handled = True
        ctlFilter.Focus()
    End Sub
    ''' <summary>
    ''' Selects the first entry of the inherits list and reuses the double-click handler, which
    ''' never reads its event arguments.
    ''' </summary>
    Public Sub GoUp(ByVal sender As Object, ByVal e As System.Windows.Input.ExecutedRoutedEventArgs)
        e.Handled = True
        ctlInheritsList.SelectedIndex = 0
        ctlInheritsList_MouseDoubleClick(Me, Nothing)
    End Sub
    Private Sub GoBack(ByVal sender As Object, ByVal e As System.Windows.Input.ExecutedRoutedEventArgs)
        ' The event arguments are Nothing when this is called from the back label's mouse handler.
        If e IsNot Nothing Then e.Handled = True
        If _previous.Count > 0 Then
            _navigating = True
            _timer.Start()
            If ctlFilter.SelectedItem IsNot Nothing Then
                ' The current type moves to the forward stack before the popped name replaces it.
                _next.Push(ctlFilter.SelectedItem.Name)
            End If
            Dim value = _previous.Pop
            ctlFilter.Text = value

            Dim x As Array = TryCast(ctlFilter.List, Array)
            If x IsNot Nothing Then
                For index = 0 To x.Length - 1
                    ' The first item whose name equals the popped name exactly is selected.
                    If x(index).Name = value Then
                        ctlFilter.setIndex(index)
                        Exit For
                    End If
                Next
            End If
            ctlFilter.Focus()
        End If
        SetLabelColor()
    End Sub
    Private Sub GoNext(ByVal sender As Object, ByVal e As System.Windows.Input.ExecutedRoutedEventArgs)
        If e IsNot Nothing Then e.Handled = True
        If _next.Count > 0 Then
            _navigating = True
            _timer.Start()
            If ctlFilter.SelectedItem IsNot Nothing Then
                ' Mirrors GoBack: the current type goes onto the back stack, and the popped
                ' forward name is typed into the filter and selected.
                _previous.Push(ctlFilter.SelectedItem.Name)
            End If
            Dim value = _next.Pop
            ctlFilter.Text = value
            Dim x As Array = TryCast(ctlFilter.List, Array)
            If x IsNot Nothing Then
                For index = 0 To x.Length - 1
                    If x(index).Name = value Then
                        ctlFilter.setIndex(index)
                        Exit For
                    End If
                Next
            End If

            ctlFilter.Focus()
        End If
        SetLabelColor()


    End Sub

    Private Sub ctlFilter_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Handles ctlFilter.PropertyChanged
        ' A change made by navigation keeps the history; any other change counts as a fresh
        ' choice.
        If _navigating Then
            Return
        End If
        If _previous.Count > 0 Then
            _previous.Clear()
        End If
        If _next.Count > 0 Then
            _next.Clear()
        End If
        SetLabelColor()

    End Sub

    Private Sub _timer_Elapsed(sender As Object, e As ElapsedEventArgs) Handles _timer.Elapsed
        ' Stopping the timer makes it fire once for each navigation.
        _timer.Stop()
        _navigating = False
    End Sub

    Private Sub ctlDisplayEvents_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles ctlDisplayProperties.Click, ctlDisplayMethods.Click, ctlDisplayFields.Click, ctlDisplayEvents.Click
        ' Toggling any member-kind checkbox makes the filter re-raise its change notice.
        ctlFilter.NotifyChange()
    End Sub

    Private Sub Label1_PreviewMouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles ctlBack.PreviewMouseDown
        ' Clicking the back label runs the same path as the back command, with no event arguments.
        If _previous.Count > 0 Then
            Me.GoBack(Me, Nothing)
        End If
        Me.SetLabelColor()
    End Sub

    Private Sub ctlForward_PreviewMouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles ctlForward.PreviewMouseDown
        If _next.Count > 0 Then
            Me.GoNext(Me, Nothing)
        End If
        Me.SetLabelColor()
    End Sub
End Class
