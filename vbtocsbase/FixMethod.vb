' Declares the fix strategies as an enumeration, whose default zero value is Undefined.
Option Explicit
Option Strict

Imports System

Public Module ModFixMethod
   Public Enum FixMethod
      Undefined
      CS0117_Replace_Parens_With_Brackets
      CS0117_Well_Known_Case
      CS0117_Bad_Case
      CS0117_Incorrect_Module_Prefix
      CS0117_Name_Rename
   End Enum
End Module
