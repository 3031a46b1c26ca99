''' <summary>
''' An ordered list of name/value pairs. InspectorObjects.Add wraps a name and any object in an
''' InspectorObject and appends it. InspectorObject only stores the two values, with no validation,
''' and duplicate names are kept as separate entries.
''' </summary>
Public Class InspectorObjects
    Inherits VBConverterObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overloads Sub Add(ByVal name As String, ByVal value As Object)
        Me.Add(New InspectorObject(name, value))
    End Sub
End Class

Public Class InspectorObject
    Inherits VBConverterObject

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal name As String, ByVal value As Object)
        Me.New()

        Me.Name = name
        Me.Value = value
    End Sub

    Dim m_name As String
    Public Property Name() As String
        Get
            Return m_name
        End Get
        Set(ByVal Value As String)
            m_name = Value
        End Set
    End Property

    Dim m_value As Object
    Public Property Value() As Object
        Get
            Return m_value
        End Get
        Set(ByVal Value As Object)
            m_value = Value
        End Set
    End Property
End Class
