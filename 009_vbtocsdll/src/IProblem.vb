''' <summary>
''' Reported problem's location by project, file and line, plus its severity and active flag.
''' </summary>
Public Interface IProblem
    Function LineNbr() As Integer
    Function ProjectName() As String
    Function FileName() As String
    Function LineText() As String
    Function Severity() As ModMain.Severity
    Function IsActive() As Boolean
End Interface
