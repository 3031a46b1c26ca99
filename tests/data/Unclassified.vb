''' <summary>
''' S holds only an "End Frobnicate" line, which is not a VB End statement.
''' </summary>
Module M
    Sub S()
        End Frobnicate
    End Sub
End Module
