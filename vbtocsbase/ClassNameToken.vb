''' <summary>
''' Type token that names a class in its own declaration. Its IsClassNameToken returns True, and
''' ClassLine.Superclass uses that to map a resolved base name back to the ClassLine that declares
''' it.
''' </summary>
Public Class ClassNameToken
    Inherits TypeToken

#Region " Fields "
#End Region 'Fields

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value)
    End Sub
#End Region 'Constructors
#Region " Properties "

#End Region 'Properties

#Region " Shared Methods "

#End Region 'Shared Methods

#Region " Member Functions "
    Public Overrides Function IsClassNameToken() As Boolean
        Return True
    End Function

#End Region 'Member Functions
End Class
