' Holds CompilerError objects and answers questions over them. It counts errors and warnings by
' the IsWarning flag of each wrapped CodeDom error, and it reorders entries so that those on the
' same line run by ascending error number.
Option Strict Off
Option Explicit On

Public Class CompilerErrorCollection
     Inherits VBConverterObjectCollection

     Function NumberErrors() As Integer
         Dim errorCount As Integer = 0
         For Each ce As CompilerError In Contents
             If Not ce.CodeDomError.IsWarning Then
                 errorCount += 1
             End If
         Next
         Return errorCount
     End Function

     Public Function NumberWarnings() As Integer
         Dim warningCount As Integer = 0
         For Each ce As CompilerError In Contents
             If ce.CodeDomError.IsWarning Then
                 warningCount += 1
             End If
         Next
         Return warningCount
     End Function

     ''' <summary>
     ''' Bubble sort that repeats passes until nothing swaps. Only adjacent entries on the same line
     ''' are compared, so the order across lines is kept, and an empty or one-item list returns
     ''' after one pass.
     ''' </summary>
     Public Sub SortErrors()
         Dim i As Integer
         Dim e1, e2 As CompilerError
         Dim swapped As Boolean
         Do
             swapped = False
             For i = 1 To Me.ContentsCount - 1
                 e1 = CType(Contents(i), CompilerError)
                 e2 = CType(Contents(i - 1), CompilerError)
                 If e1.CodeDomError.Line = e2.CodeDomError.Line AndAlso e1.ErrorNumberAsInteger < e2.ErrorNumberAsInteger Then
                     Dim temp As CompilerError = e2
                     Contents(i - 1) = Contents(i)
                     Contents(i) = temp
                     swapped = True
                 End If
             Next
         Loop While swapped
     End Sub

 End Class
