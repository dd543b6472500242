''' <summary>
''' Logical line for the Finally clause of a Try block. It is recognised when the line starts with
''' the Finally keyword and is written as finally.
''' </summary>
Public NotInheritable Class FinallyLine
  Inherits AggregateLogicalLine

  Public Overrides Function IsFinallyLine() As Boolean
    Return True
  End Function

#Region "Constructors"
  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal ul As UndefinedLine)
    MyBase.New(ul)
  End Sub
#End Region

#Region "Parsing methods"
  Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
    Get
      If u.LogicalTokenCount = 0 Then
        Return False
      End If
      If u.FirstLogicalToken.IsFinallyToken Then
        Return True
      End If
      Return False
    End Get
  End Property
#End Region

#Region "Accessor methods"

#Region "Target language conversion methods"
  ''' <summary>
  ''' Asks for a closing brace before this line, which ends the preceding Try or Catch block before
  ''' finally opens.
  ''' </summary>
  Public Overrides ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
    Get
      Return True
    End Get
  End Property

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    Return "finally"
  End Function

#End Region

#End Region

End Class
