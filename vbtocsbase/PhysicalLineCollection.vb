''' <summary>
''' LineCollection subtype for physical lines; it adds no members of its own.
''' </summary>
Public Class PhysicalLineCollection
    Inherits LineCollection


End Class
