' Describes one method parameter as Visual Basic declaration text, filled either through the
' setters or from a reflected ParameterInfo. The reflection constructor copies the name, type
' name, passing mode, optionality and default value, and Text joins them into a fragment such as
' "Optional ByVal count As Int32 = 5".
Imports System.Reflection

Public Class ArgumentData

#Region "Class Private Variables"
    Private _name As String
    Private _typeName As String
    ''' <summary>
    ''' Holds "ByRef " or "ByVal " with a trailing space so Text can concatenate it directly; no
    ''' property sets it, so after the parameterless constructor it stays Nothing and adds nothing
    ''' to Text.
    ''' </summary>
    Private _passBy As String
    Private _isOptional As Boolean
    Private _defaultValue As String
#End Region

#Region "Properties"
    Public Property Name As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Public Property TypeName As String
        Get
            Return _typeName
        End Get
        Set(ByVal value As String)
            _typeName = value
        End Set
    End Property

    Public Property IsOptional As Boolean
        Get
            Return _isOptional
        End Get
        Set(ByVal value As Boolean)
            _isOptional = value
        End Set
    End Property


    Public Property DefaultValue As String
        Get
            Return _defaultValue
        End Get
        Set(ByVal value As String)
            _defaultValue = value
        End Set
    End Property

    Public ReadOnly Property Text As String
        Get
            Dim strText As String = String.Empty
            ' The "Optional " prefix and the " = default" suffix both depend on IsOptional, so
            ' they always appear together.
            strText &= If(Me.IsOptional, "Optional ", "")
            strText &= _passBy & _name & " As " & _typeName
            strText &= If(Me.IsOptional, " = " & _defaultValue, "")
            Return strText
        End Get
    End Property

#End Region

#Region "Constructors"
    Public Sub New()
    End Sub

    Sub New(ByVal param As ParameterInfo)
        _name = param.Name
        _typeName = param.ParameterType.Name

        ' Reflection marks a ByRef parameter through its parameter type, not through the
        ' ParameterInfo itself.
        If param.ParameterType.IsByRef Then
            _passBy = "ByRef "
        Else
            _passBy = "ByVal "
        End If

        _isOptional = param.IsOptional

        ' RawDefaultValue reads the metadata, so it serves reflection-only parameters too. It reports
        ' a parameter with no default as DBNull.Value, and a default of Nothing as Nothing; both are
        ' stored as an empty string.
        If param.RawDefaultValue IsNot System.DBNull.Value AndAlso param.RawDefaultValue IsNot Nothing Then
            _defaultValue = param.RawDefaultValue.ToString
        Else
            _defaultValue = String.Empty
        End If

    End Sub
#End Region

End Class
