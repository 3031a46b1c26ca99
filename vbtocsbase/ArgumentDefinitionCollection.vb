' Ordered parameter list of a routine, filled from source tokens through ArgumentDefinition
' factories or from reflected ParameterInfo values. Its helpers let call conversion check an
' argument count against optional parameters and supply C# default values for omitted trailing
' arguments.
Imports System.Reflection

Public Class ArgumentDefinitionCollection
  Inherits VariableConstantDefinitionCollection

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
    MyBase.New(line, startIndex, endIndex)
  End Sub

  Public Sub New(ByVal parameters As ParameterInfo())
    Me.New()
    Dim pi As ParameterInfo

    For Each pi In parameters
      Me.Add(New ArgumentDefinition(pi))
    Next
  End Sub

  Protected Overrides Function CreateDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinition
    Return New ArgumentDefinition(line, startIndex, endIndex)
  End Function

  Protected Overrides Sub AddDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
    Me.Add(New ArgumentDefinition(line, startIndex, endIndex))
  End Sub

  Public Function DefaultValueForArgumentNbr(ByVal nbr As Integer) As String
    Dim ad As ArgumentDefinition

    ' nbr is a zero-based index into the parameter list.
    ad = CType(Me.Contents(nbr), ArgumentDefinition)
    Return ad.DefaultValue()
  End Function

  ''' <summary>
  ''' A call with argCount arguments fits when it gives no more arguments than there are parameters
  ''' and every parameter after the given ones is Optional. For three parameters with only the last
  ''' optional, counts 2 and 3 fit but 1 does not.
  ''' </summary>
  Public Function CompatibleWithCount(ByVal argCount As Integer) As Boolean
    Dim i As Integer
    Dim a As ArgumentDefinition

    If Me.ContentsCount < argCount Then
      Return False
    Else
      For i = argCount To Me.ContentsCount - 1
        a = CType(Me.Contents(i), ArgumentDefinition)
        If Not a.IsOptional Then
          Return False
        End If
      Next
      Return True
    End If
  End Function

  ''' <summary>
  ''' Builds C# text for omitted arguments from argumentNumber on, each preceded by a comma and
  ''' space, and stops at the first required parameter. With two optional parameters defaulting to 1
  ''' and 2, starting at 1 gives ", 2"; starting at 0 only the leading comma is dropped, giving " 1,
  ''' 2".
  ''' </summary>
  Public Function DefaultValuesFromArgumentNumber(ByVal argumentNumber As Integer) As String
    Dim ret As String = ""
    Dim i As Integer
    Dim a As ArgumentDefinition

    For i = argumentNumber To Me.ContentsCount - 1
      a = CType(Me.Contents(i), ArgumentDefinition)
      If Not a.IsOptional Then
        Return ret
      End If
      If IsNothing(a.Value) Then
        ret &= ", null"
      Else
        ret = ret & ", " & a.Value.ToCSharp
      End If
    Next
    If ret = "" Then
      Return ret
    End If
    If argumentNumber = 0 And ret.Length > 1 Then
      ret = Right(ret, ret.Length - 1)
    End If
    Return ret
  End Function

  Public Function IsClsCompliant() As Boolean

    ' Returns whether or not the collection is CLS compliant.
    ' At this time, if there are any arguments of type UInt16, 
    ' UInt32, or UInt64, then it is not compliant.
    Dim ad As ArgumentDefinition

    For Each ad In Me.Contents
      If Not IsNothing(ad.Type) Then
        If Left(ad.Type.ToCSharp.ToUpper(), 1) = "U" Then     ' Unsigned integer.
          Return False
        End If
      End If
    Next
    Return True
  End Function

End Class
