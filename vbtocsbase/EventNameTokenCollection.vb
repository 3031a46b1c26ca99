''' <summary>
''' Token range naming the event in a handler statement.
''' </summary>
Public Class EventNameTokenCollection
    Inherits TokenCollection
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
#End Region
#Region "Convert"
    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim sb As String = MyBase.ToCSharp
            ' Empty "()" pairs are stripped, so "Foo()" becomes "Foo"; a Nothing result is then
            ' turned into an empty string.
            sb = Replace(sb, "()", "")
            If IsNothing(sb) Then sb = ""
            Return sb
        End Get
    End Property
#End Region
End Class
