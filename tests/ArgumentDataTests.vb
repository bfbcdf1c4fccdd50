Imports System.Runtime.InteropServices
Imports Xunit

Public Class ArgumentDataTests
    Public Shared Sub Sample(ByVal count As Integer, Optional ByVal size As Integer = 5, Optional ByVal name As String = Nothing)
    End Sub

    Public Shared Sub Output(<Out> ByRef value As Integer)
    End Sub

    ''' <summary>
    ''' Builds ArgumentData from the parameter at the given position of the named public shared
    ''' method of this class and returns its Text; GetMethod looks methods up by name alone, so each
    ''' name here is declared once.
    ''' </summary>
    Private Shared Function Text(method As String, index As Integer) As String
        Return New ArgumentData(GetType(ArgumentDataTests).GetMethod(method).GetParameters(index)).Text
    End Function

    <Fact>
    Public Sub Text_ReadsPassingNameAndType()
        Assert.Equal("ByVal count As Int32", Text("Sample", 0))
    End Sub

    <Fact>
    Public Sub Text_ShowsOptionalDefaultsAndOutAsByRef()
        Assert.Equal("Optional ByVal size As Int32 = 5", Text("Sample", 1))
        Assert.Equal("Optional ByVal name As String = ", Text("Sample", 2))
        ' The Out attribute still reads as ByRef, and the type name keeps the ampersand that
        ' reflection gives by-reference types.
        Assert.Equal("ByRef value As Int32&", Text("Output", 0))
    End Sub
End Class
