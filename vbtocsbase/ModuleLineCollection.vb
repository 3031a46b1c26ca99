''' <summary>
''' Collection type for module lines, adding nothing to LogicalLineCollection.
''' </summary>
Public Class ModuleLineCollection
	Inherits LogicalLineCollection


End Class
