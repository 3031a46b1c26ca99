''' <summary>
''' Abstract OptionLine subclass that adds only pass-through constructors.
''' </summary>
Public MustInherit Class BinaryOptionLine
    Inherits OptionLine

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub
#End Region

End Class
