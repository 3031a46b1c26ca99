''' <summary>
''' Stores objects under string keys in a Hashtable that Contents creates on first use, so no member
''' needs setup beforehand. Items are added one at a time or copied from another collection, then
''' looked up, listed or counted. The default property reports whether a key is present rather than
''' returning the item.
''' </summary>
Public Class VBConverterIndexedObjectCollection
    Inherits VBConverterObject

    Private m_Contents As Hashtable

    Sub New()

        MyBase.New()

    End Sub

    Public Property Contents() As Hashtable
        Get
            If IsNothing(m_Contents) Then
                m_Contents = New Hashtable
            End If
            Return m_Contents
        End Get
        Set(ByVal Value As Hashtable)
            m_Contents = Value
        End Set
    End Property 'Contents

    Public Overrides Function ToString() As String
        Return "Collection With " & CStr(ContentsCount) & " Objects"
    End Function

    Public Sub Add(ByVal key As String, ByVal item As Object)
        If Not IsNothing(item) Then
            ' Nothing items are dropped without error, but a key that is already present makes
            ' Hashtable.Add throw, so merging two collections that share a key fails at that key.
            Contents.Add(key, item)
        End If
    End Sub

    Public Sub Add(ByVal collection As VBConverterIndexedObjectCollection)
        Dim key As String
        If Not IsNothing(collection) Then
            ' Keys hands back a copied ArrayList, so this loop walks a snapshot of the source's
            ' keys.
            For Each key In collection.Keys
                Add(key, collection.Item(key))
            Next
        End If
    End Sub

    Default Public ReadOnly Property Contains(ByVal key As String) As Boolean
        Get
            If Contents.Contains(key) Then
                Return True
            End If
            Return False
        End Get
    End Property 'Contains

    Public ReadOnly Property Item(ByVal key As String) As Object
        Get
            ' A missing key yields Nothing here rather than an error.
            Return Contents(key)
        End Get
    End Property 'Item

    Public ReadOnly Property Keys() As ArrayList
        Get
            Return New ArrayList(Contents.Keys)
        End Get
    End Property 'Keys

    Public ReadOnly Property ContentsCount() As Integer
        Get
            Return Contents.Count
        End Get
    End Property 'ContentsCount

End Class 'VBConverterIndexedObjectCollection
