' Defines the per-member records that ClassData builds from reflection, each turning a
' PropertyInfo, MethodInfo, EventInfo or FieldInfo into a few stored facts and a Text line in
' Visual Basic declaration style. Every record keeps the name of the type it was built for.
' Whenever Window1._levels is above zero, it appends that name as " (from ...)", so merged
' ancestor members can be told apart. Parameter lists come from ArgumentData, whose Text each
' record joins with commas. SingleItem is the flat row used to mix all kinds in one sorted list.
Imports System.Reflection
Imports System.Text

''' <summary>
''' Name is the sort key and Text the display line, both copied from a member record by
''' ClassData.SingleList.
''' </summary>
Public Class SingleItem
    Public Property Name As String
    Public Property Text As String
End Class

Public Class PropertyData
#Region "Declarations"
    Private _name As String
    Private _typeName As String
    ''' <summary>
    ''' Holds indexer parameters; for an ordinary property it is empty, and Text then omits the
    ''' parentheses.
    ''' </summary>
    Private _arguments As New List(Of ArgumentData)
    ''' <summary>
    ''' At most one of these two flags is True; a property that can be both read and written has
    ''' both False, and Text prints no access keyword.
    ''' </summary>
    Private _isReadOnly As Boolean
    Private _isWriteOnly As Boolean
    Private _isShared As Boolean = False
    Private _className As String
#End Region

#Region "Properties"
    Public Property Name As String
        Get
            Return _name
        End Get
        Set(value As String)
            _name = value
        End Set
    End Property

    Public Property TypeName As String
        Get
            Return _typeName
        End Get
        Set(value As String)
            _typeName = value
        End Set
    End Property

    Public ReadOnly Property Arguments As List(Of ArgumentData)
        Get
            Return _arguments
        End Get
    End Property

    Public Property IsReadOnly As Boolean
        Get
            Return _isReadOnly
        End Get
        Set(value As Boolean)
            _isReadOnly = value
        End Set
    End Property

    Public Property IsWriteOnly As Boolean
        Get
            Return _isWriteOnly
        End Get
        Set(value As Boolean)
            _isWriteOnly = value
        End Set
    End Property

    Public Property IsShared As Boolean
        Get
            Return _isShared
        End Get
        Set(value As Boolean)
            _isShared = value
        End Set
    End Property

    ''' <summary>
    ''' Worked example: a static get-only Count of type Int32 with no parameters gives "Shared
    ''' Property ReadOnly Count As Int32", and with _levels = 1 and class name Widget it ends in "
    ''' (from Widget)".
    ''' </summary>
    Public ReadOnly Property Text As String
        Get
            Dim builder As New StringBuilder

            If _isShared Then builder.Append("Shared ")

            builder.Append("Property ")
            If _isReadOnly Then
                builder.Append("ReadOnly ")
            ElseIf _isWriteOnly Then
                builder.Append("WriteOnly ")
            End If

            builder.Append(Name)

            If _arguments.Count > 0 Then
                Dim arguments As New StringBuilder
                For Each arg In _arguments
                    If arguments.Length > 0 Then arguments.Append(", ")
                    arguments.Append(arg.Text)
                Next

                builder.Append(String.Format("({0})", arguments.ToString))
            End If

            builder.Append(" As ")
            builder.Append(TypeName)

            ' _levels is read at call time rather than at construction, so the suffix follows the
            ' current setting.
            If Window1._levels > 0 Then
                builder.Append(" (from ")
                builder.Append(_className)
                builder.Append(")")
            End If

            Return builder.ToString
        End Get
    End Property

#End Region

#Region "New"
    Public Sub New()
    End Sub

	Public Sub New(entry As PropertyInfo, className As String)
		_className = className
		Name = entry.Name
		' PropertyType.Name is the simple name, with no namespace, so a generic type shows its
		' arity form such as List`1.
		TypeName = entry.PropertyType.Name

		' CanWrite is True whenever a setter exists, whatever its visibility, so a property with a
		' private setter does not count as read-only.
		_isReadOnly = entry.CanRead And Not entry.CanWrite
		_isWriteOnly = entry.CanWrite And Not entry.CanRead

		' Passing True includes non-public accessors, and the setter is tried only when there is
		' no getter; static-ness and parameters come from whichever accessor is found.
		Dim accessor = entry.GetGetMethod(True)

		If accessor Is Nothing Then accessor = entry.GetSetMethod(True)

		' A property with neither accessor keeps IsShared False and no arguments.
		If accessor IsNot Nothing Then
			_isShared = accessor.IsStatic

			For Each param In accessor.GetParameters
				_arguments.Add(New ArgumentData(param))
			Next
		End If

	End Sub
#End Region
End Class

Public Class MethodData
#Region "Declarations"
    Private _name As String
    Private _arguments As New List(Of ArgumentData)
    Private _isShared As Boolean
    Private _isVirtual As Boolean
    ''' <summary>
    ''' An empty _returnType marks a Sub; Text uses it to choose between Sub and Function and to
    ''' decide whether to print an As clause.
    ''' </summary>
    Private _returnType As String
    Private _className As String
#End Region

#Region "Properties"
    Public Property Name As String
        Get
            Return _name
        End Get
        Set(value As String)
            _name = value
        End Set
    End Property

    Public Property Arguments As List(Of ArgumentData)
        Get
            Return _arguments
        End Get
        Set(value As List(Of ArgumentData))
            _arguments = value
        End Set
    End Property

    Public Property IsShared As Boolean
        Get
            Return _isShared
        End Get
        Set(value As Boolean)
            _isShared = value
        End Set
    End Property

    Public Property IsVirtual As Boolean
        Get
            Return _isVirtual
        End Get
        Set(value As Boolean)
            _isVirtual = value
        End Set
    End Property

    Public Property ReturnType As String
        Get
            Return _returnType
        End Get
        Set(value As String)
            _returnType = value
        End Set
    End Property

    ''' <summary>
    ''' For example, a static parameterless void method Reset gives "Shared Sub Reset()", and
    ''' Object's ToString gives "Overridable Function ToString() As String".
    ''' </summary>
    Public ReadOnly Property Text As String
        Get
            Dim builder As New StringBuilder()

            If _isShared Then
                builder.Append("Shared ")
            End If

            If _isVirtual Then
                builder.Append("Overridable ")
            End If

            If _returnType <> String.Empty Then
                builder.Append("Function ")
            Else
                builder.Append("Sub ")
            End If

            builder.Append(_name)
            builder.Append("(")
            ' isFirst puts ", " before every argument except the first, and the parentheses are
            ' printed even when there are no arguments.
            Dim isFirst As Boolean = True

            For Each argument In _arguments
                If Not isFirst Then
                    builder.Append(", ")
                End If
                isFirst = False

                builder.Append(argument.Text)
            Next

            builder.Append(")")

            If _returnType <> String.Empty Then
                builder.Append(" As ")
                builder.Append(_returnType)
            End If

            If Window1._levels > 0 Then
                builder.Append(" (from ")
                builder.Append(_className)
                builder.Append(")")
            End If

            Return builder.ToString
        End Get
    End Property
#End Region

#Region "New"
    Public Sub New()
    End Sub

    Public Sub New(info As MethodInfo, className As String)
        _className = className
        _name = info.Name

        ' Void becomes an empty string so that Text shows a Sub; the Nothing check guards
        ' ReturnType before its Name is read.
        _returnType = If(info.ReturnType IsNot Nothing AndAlso info.ReturnType.Name <> "Void", info.ReturnType.Name, String.Empty)

        _isShared = info.IsStatic
        ' IsVirtual is also True for abstract methods and interface members, so they show
        ' Overridable as well.
        _isVirtual = info.IsVirtual

        For Each param In info.GetParameters
            _arguments.Add(New ArgumentData(param))
        Next
    End Sub
#End Region
End Class

Public Class EventData
#Region "Declarations"
    Private _name As String
    Private _arguments As New List(Of ArgumentData)
    Private _isShared As Boolean = False
    Private _className As String
#End Region

#Region "Properties"
    Public Property Name As String
        Get
            Return _name
        End Get
        Set(value As String)
            _name = value
        End Set
    End Property

    Public ReadOnly Property Arguments As List(Of ArgumentData)
        Get
            Return _arguments
        End Get
    End Property

    Public Property IsShared As Boolean
        Get
            Return _isShared
        End Get
        Set(value As Boolean)
            _isShared = value
        End Set
    End Property

    Public ReadOnly Property Text As String
        Get
            Dim builder As New StringBuilder()

            If _isShared Then
                builder.Append("Shared ")
            End If

            builder.Append("Event ")
            builder.Append(_name)

            builder.Append("(")

            Dim isFirst As Boolean = True

            For Each argument In _arguments
                If Not isFirst Then
                    builder.Append(", ")
                End If
                isFirst = False

                builder.Append(argument.Text)
            Next

            builder.Append(")")

            If Window1._levels > 0 Then
                builder.Append(" (from ")
                builder.Append(_className)
                builder.Append(")")
            End If

            Return builder.ToString
        End Get
    End Property
#End Region

#Region "New"
    Public Sub New()
    End Sub

	Public Sub New(info As EventInfo, className As String)
		_className = className
		_name = info.Name

		' Passing True includes a non-public raise method; when there is none, the arguments stay
		' empty and IsShared keeps its False default, so Text shows "Event Name()".
		Dim raise = info.GetRaiseMethod(True)

		If raise IsNot Nothing Then
			_isShared = raise.IsStatic

			For Each param In raise.GetParameters
				_arguments.Add(New ArgumentData(param))
			Next
		End If
	End Sub
#End Region

End Class

Public Class FieldData
#Region "Declarations"
    Private _name As String
    Private _typeName As String
    Private _constant As Boolean
    Private _shared As Boolean
    ''' <summary>
    ''' Ends True only for a literal field of an enum type, because the constructor resets it
    ''' otherwise; Text switches to the Name = value form on it.
    ''' </summary>
    Private _isEnum As Boolean
    Private _value As String
    Private _className As String
#End Region

#Region "Properties"
    Public Property Name As String
        Get
            Return _name
        End Get
        Set(value As String)
            _name = value
        End Set
    End Property

    Public Property TypeName As String
        Get
            Return _typeName
        End Get
        Set(value As String)
            _typeName = value
        End Set
    End Property

    Public Property Constant As Boolean
        Get
            Return _constant
        End Get
        Set(value As Boolean)
            _constant = value
        End Set
    End Property

    Public Property [Shared] As Boolean
        Get
            Return _shared
        End Get
        Set(value As Boolean)
            _shared = value
        End Set
    End Property

    Public ReadOnly Property Text As String
        Get
            Dim builder As New StringBuilder()

            ' Enum members skip the prefix. Literal fields are always static in the runtime, so a
            ' non-enum constant prints as "Shared Const Max As Int32".
            If Not _isEnum Then
                If _shared Then builder.Append("Shared ")

                If _constant Then
                    builder.Append("Const ")
                Else
                    builder.Append("Dim ")
                End If
            End If

            builder.Append(_name)

            If _isEnum Then
                builder.Append(" = ")
                builder.Append(_value)
            Else
                builder.Append(" As ")
                builder.Append(_typeName)
            End If

            If Window1._levels > 0 Then
                builder.Append(" (from ")
                builder.Append(_className)
                builder.Append(")")
            End If

            Return builder.ToString
        End Get
    End Property
#End Region

#Region "New"
    Public Sub New()
    End Sub

    Public Sub New(field As FieldInfo, className As String)
        _className = className
        _name = field.Name
        _typeName = field.FieldType.Name
        _constant = field.IsLiteral
        _shared = field.IsStatic
        ' An enum declares both its named constants and an instance field named value__; the
        ' non-literal value__ is turned back into an ordinary field below and prints as "Dim
        ' value__ As Int32" for an Int32 enum.
        _isEnum = field.DeclaringType.IsEnum

        If _isEnum And _constant Then
            Dim enumType = [Enum].GetUnderlyingType(field.DeclaringType)
            ' The raw constant is read from the metadata, which a reflection-only type allows, as its
            ' underlying integer, so {0:x} gives minimal lowercase hex. For example, 255 becomes
            ' "&hff", and -1 stored as Int32 becomes "&hffffffff".
            _value = "&h" & String.Format("{0:x}", [Convert].ChangeType(field.GetRawConstantValue(), _
                      enumType, System.Globalization.CultureInfo.InvariantCulture))
        Else
            ' The reset keeps _isEnum limited to members that have a _value, so Text never prints
            ' " = " with nothing after it.
            _isEnum = False
        End If
    End Sub
#End Region
End Class
