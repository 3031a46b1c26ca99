' Declares the ways a term's resolution can be classified, as an enumeration nested in a module.
Option Explicit
Option Strict

Imports System

Public Module ModResolutionTypes
   Public Enum ResolutionType
      ARGUMENT
      ''' <summary>
      ''' Square brackets let a Visual Basic keyword serve as a member name, and the same holds for
      ''' MyBase below.
      ''' </summary>
      [BOOLEAN]
      BRUTE_FORCE
      CANNOT_RESOLVE
      CONTAINING_NAME
      CONTAINING_NAMESPACE_CLASS
      EXCEPTION
      EXTERNAL_ASSEMBLY_TYPE
      EXTERNAL_ASSEMBLY_MODULE_TYPE
      EXTERNAL_ASSEMBLY_NAMESPACE
      EXTERNAL_TYPE
      FILE_IMPORTS_EXTERNAL_TYPE
      PRECEEDING_EXPRESSION
      PROJECT_IMPORTS_EXTERNAL_TYPE
      CONTAINING_IDENTIFIER
      ME_OR_MYCLASS
      MODULE_IDENTIFIER
      [MYBASE]
      SUPERCLASS_IDENTIFIER
      UNRESOLVED
   End Enum
End Module
