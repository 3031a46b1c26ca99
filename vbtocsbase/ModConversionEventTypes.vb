' Declares the kinds of conversion events as an enumeration inside a module, so other code can tag
' and compare events by member.
Option Explicit
Option Strict

Imports System

Public Module ModConversionEventTypes
   ''' <summary>
   ''' Members take values from zero in declaration order, so inserting one shifts every later
   ''' value.
   ''' </summary>
   Public Enum ConversionEventType
      CompilerError
      CompileEnded
      CompileStarted
      CannotClassifyLine
      CannotFindAssembly
      CannotResolveFirstTerm
      CannotResolveTermFromDefinition
      CannotResolveTermFromNamespace
      ConversionDone
      ErrorConvertingToCSharp
      ErrorFixingCompilerError
      Exception
      FileParsed
      MaxCompilesReached
      ReoccurringCompilerErrors
      ParseError
      PctDone
      StatusMessage
      TrialLimitExceeded
   End Enum
End Module
