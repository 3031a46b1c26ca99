''' <summary>
''' Keeps a set of strings in a Hashtable whose keys are the members and whose values are a
''' placeholder 1. When CaseSensitive is False, Add and Contains both upper-case their input first,
''' so "abc" and "ABC" are the same member, and adding either one again does nothing. Keys are
''' normalized only when they are added. Switching CaseSensitive later leaves the stored upper-case
''' keys unchanged, so "abc" would then no longer be found.
''' </summary>
Public Class StringSet
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal caseSensitive As Boolean)
        Me.New()
        Me.CaseSensitive = caseSensitive
    End Sub

    Public Property CaseSensitive() As Boolean
        Get
            Return m_CaseSensitive
        End Get
        Set(ByVal Value As Boolean)
            m_CaseSensitive = Value
        End Set
    End Property
    Private m_CaseSensitive As Boolean


    Public Property Collection() As Hashtable
        Get
            Return m_Collection
        End Get
        Set(ByVal Value As Hashtable)
            m_Collection = Value
        End Set
    End Property
    Private m_Collection As New Hashtable

    Public Sub Add(ByVal str As String)
        Dim s As String = str
        If Not CaseSensitive Then
            s = s.ToUpper
        End If

        If Not Collection.ContainsKey(s) Then
            Collection.Add(s, 1)
        End If

    End Sub
    Public Function Contains(ByVal str As String) As Boolean
        Dim s As String = str
        If Not CaseSensitive Then
            s = s.ToUpper
        End If
        If Collection.ContainsKey(s) Then
            Return True
        End If
        Return False
    End Function

End Class
