''' <summary>
''' Name token of a routine declaration; dotted names are split into members by the aggregate base.
''' </summary>
Public Class RoutineNameToken
	Inherits AggregateNameToken

	'This token is the routine name in the first line of a routine declaration
	'  ex: Sub Foo() ... End Sub
	'       ^^^ Function token
	'           ^^^ routine name token
	'  ex: Foo.Bar()  'List.Dispose()
	'      ^^^ aggregate nametoken  member 1
	'          ^^^  namenamed token member 2

#Region "Constructors"

	Public Sub New()
		MyBase.New()
	End Sub 'New

	Public Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub 'New

	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
	 ByVal logicalLineIndex As Integer, ByVal value As String)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
	End Sub 'New

#End Region

    ''' <summary>
    ''' Answers true both as a method name and as a routine name token.
    ''' </summary>
    Public Overrides Function IsMethodNameToken() As Boolean
        Return True
    End Function

	Public Overrides Function IsRoutineNameToken() As Boolean
		Return True
	End Function 'IsRoutineNameToken

End Class
