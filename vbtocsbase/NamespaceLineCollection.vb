''' <summary>
''' Line collection that also carries lazily created Modules and Classes lists.
''' </summary>
Public Class NamespaceLineCollection
	Inherits LogicalLineCollection

	Private m_Modules As ModuleLineCollection
	Public Property Modules() As ModuleLineCollection
		Get
			' The list is created on first read, so callers such as ModuleLine can Add to it
			' without a null check, even after Nothing has been assigned.
			If IsNothing(m_Modules) Then m_Modules = New ModuleLineCollection
			Return m_Modules
		End Get
		Set(ByVal Value As ModuleLineCollection)
			m_Modules = Value
		End Set
	End Property

	Private m_Classes As ClassLineCollection
	Public Property Classes() As ClassLineCollection
		Get
			If IsNothing(m_Classes) Then m_Classes = New ClassLineCollection
			Return m_Classes
		End Get
		Set(ByVal Value As ClassLineCollection)
			m_Classes = Value
		End Set
	End Property

End Class
