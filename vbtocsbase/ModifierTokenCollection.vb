' Holds the modifier keywords of a declaration and lets callers query and adjust them. Each Is
' property scans Contents for one token kind. The Force methods build on these checks and add a
' keyword only when it is absent, so repeated calls add no duplicates. ToCSharp tidies the spacing
' of the base class output.
Option Explicit On
Option Strict On

Public MustInherit Class ModifierTokenCollection
    Inherits TokenCollection

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, _
                   ByVal startIndex As Integer, _
                   ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
#End Region

#Region "Add Stuff"
    ''' <summary>
    ''' Returns True on the first visibility token. An empty collection gives False.
    ''' </summary>
    Public Function IsVisibilitySpecified() As Boolean
        For Each t As Token In Contents
            If t.IsVisibilityToken Then
                Return True
            End If
        Next

        Return False
    End Function

    Public Sub ForcePublic()
        ' An existing Public token ends the call early, so a second Public is never added.
        If IsPublic Then
            Exit Sub
        End If

        ' Public is added, then every Private and Protected token is removed by type.
        Add(New PublicToken)
        DeleteType(GetType(PrivateToken))
        DeleteType(GetType(ProtectedToken))
    End Sub

    Public Sub ForceOverridable()
        ' Like ForceShared, this adds its keyword when missing and removes nothing else.
        If IsOverridable Then
            Exit Sub
        End If

        Add(New OverridableToken)
    End Sub

    Public Sub ForceShared()
        If IsShared Then
            Exit Sub
        End If

        Add(New SharedToken)
    End Sub

    Public Sub ForcePublicIfNoVisibilitySpecified()
        ' Explicit visibility is left alone. Only a declaration with no visibility keyword is made
        ' public.
        If Not IsVisibilitySpecified() Then
            ForcePublic()
        End If
    End Sub

    Public Sub DeleteOverrides()
        DeleteType(GetType(OverridesToken))
    End Sub

    Public Overrides ReadOnly Property ToCSharp() As String
        Get
            Dim s As String = MyBase.ToCSharp
            ' One pass collapses each pair of spaces into one, so three spaces become two, and
            ' four also become two.
            s = Replace(s, "  ", " ")

            ' The Visual Basic Replace function returns Nothing for a zero-length input, so that
            ' case is turned back into an empty string here.
            If IsNothing(s) Then
                s = ""
            End If

            Return s
        End Get
    End Property
#End Region

#Region "Looks"
    ''' <summary>
    ''' Each Is property below follows the same pattern: it returns True at the first matching
    ''' token, and False for an empty collection or when no token matches.
    ''' </summary>
    Public ReadOnly Property IsDefault() As Boolean
        Get
            For Each t As Token In Contents
                If t.IsDefaultToken() Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property IsMustInherit() As Boolean
        Get
            For Each t As Token In Contents
                If t.IsMustInheritToken Then
                    Return True
                End If
            Next

            Return False
        End Get
    End Property

    Public ReadOnly Property IsMustOverride() As Boolean
        Get
            For Each t As Token In Contents
                If t.IsMustOverrideToken Then
                    Return True
                End If
            Next

            Return False
        End Get
    End Property

    Public ReadOnly Property IsShared() As Boolean
        Get
            For Each t As Token In Contents
                If t.IsSharedToken Then
                    Return True
                End If
            Next

            Return False
        End Get
    End Property

    Public ReadOnly Property IsStatic() As Boolean
        Get
            For Each t As Token In Contents
                If t.IsStaticToken Then
                    Return True
                End If
            Next

            Return False
        End Get
    End Property

    Public ReadOnly Property IsReadOnly() As Boolean
        Get
            For Each t As Token In Contents
                If t.IsReadOnlyToken Then
                    Return True
                End If
            Next

            Return False
        End Get
    End Property

    Public ReadOnly Property IsWriteOnly() As Boolean
        Get
            For Each t As Token In Contents
                If t.IsWriteOnlyToken Then
                    Return True
                End If
            Next

            Return False
        End Get
    End Property

    Public ReadOnly Property IsPublic() As Boolean
        Get
            For Each t As Token In Contents
                If t.IsPublicToken Then
                    Return True
                End If
            Next

            Return False
        End Get
    End Property

    Public ReadOnly Property IsOverridable() As Boolean
        Get
            For Each t As Token In Contents
                If t.IsOverridableToken Then
                    Return True
                End If
            Next

            Return False
        End Get
    End Property

    Public ReadOnly Property IsOverrides() As Boolean
        Get
            For Each t As Token In Contents
                If t.IsOverridesToken Then
                    Return True
                End If
            Next

            Return False
        End Get
    End Property
#End Region

End Class
