''' <summary>
''' Reports where a problem occurred (project, file, line number and line text) and its severity as
''' a ModMain.Severity.
''' </summary>
Public Interface IProblem
    Function LineNbr() As Integer
    Function ProjectName() As String
    Function FileName() As String
    Function LineText() As String
    Function Severity() As ModMain.Severity
End Interface
