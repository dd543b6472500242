Imports System.Drawing
''' <summary>
''' Supplies the IProblem members with fallback answers (line number zero, empty project, file and
''' line text, always active), so each concrete problem overrides only what it knows and must still
''' supply its own severity.
''' </summary>
Public MustInherit Class VBCodeProblem
    Inherits VBConverterObject
    Implements IProblem

#Region " Constructors "

    ''' <summary>
    ''' Protected, so only derived problem types can create instances.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
    End Sub

#End Region

    ''' <summary>
    ''' Zero is returned whenever a derived problem has no source line to report.
    ''' </summary>
    Public Overridable Function LineNbr() As Integer Implements IProblem.LineNbr
        Return 0
    End Function

    Public Overridable Function ProjectName() As String Implements IProblem.ProjectName
        Return ""
    End Function

    Public Overridable Function FileName() As String Implements IProblem.FileName
        Return ""
    End Function

    Public Overridable Function LineText() As String Implements IProblem.LineText
        Return ""
    End Function

    ''' <summary>
    ''' A problem counts as active unless a subclass overrides this.
    ''' </summary>
    Public Overridable Function IsActive() As Boolean Implements IProblem.IsActive
        Return True
    End Function

    ''' <summary>
    ''' There is no default, so every concrete problem must choose its severity.
    ''' </summary>
    Public MustOverride Function Severity() As ModMain.Severity Implements IProblem.Severity

End Class
