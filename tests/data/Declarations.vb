#Const LEVEL = 2
Imports System.Runtime.InteropServices

Namespace Outer

    Module Helpers
        ''' <summary>
        ''' Error is a VB keyword, so the brackets let it serve as a field name; Label's setter
        ''' writes it and Fetch reads it.
        ''' </summary>
        Public [error] As Integer

        Public Function Twice(ByVal n As Integer) As Integer
            Return n * 2
        End Function
    End Module

    Namespace Inner

        Public Interface IShape
            Function Sides() As Integer
        End Interface

        Public Interface INamed
            Function Title() As String
        End Interface

        Public Class Square
            Implements IShape
            Implements INamed

            Public Delegate Sub Notify(ByVal code As Integer)
            Public Declare Function Beep Lib "kernel32" ()
            Public Declare Function Tick Lib "kernel32" (ByVal unused As Integer)

            ''' <summary>
            ''' The setter stores the index i into [error] and does not use the assigned value, so
            ''' Fetch later returns that index.
            ''' </summary>
            Public Property Label(ByVal i As Integer) As String
                Get
                    Return CStr(i)
                End Get
                Set
                    [error] = i
                End Set
            End Property

            Public Function Sides() As Integer Implements IShape.Sides
#If LEVEL = 2 And DEBUG Then
                Return Twice(2)
#Else
                Return 4
#End If
            End Function

            Public Function Title() As String Implements INamed.Title
                Return "square"
            End Function

            ''' <summary>
            ''' ByRef lets the caller see the value of [error] written into n.
            ''' </summary>
            Public Sub Fetch(<MarshalAs(UnmanagedType.I4)> ByRef n As Integer)
                n = [error]
            End Sub

            ''' <summary>
            ''' Without an As clause the return type defaults to Object, so n comes back boxed.
            ''' </summary>
            Public Function Guess(ByVal n As Integer)
                Return n
            End Function
        End Class

    End Namespace

End Namespace
