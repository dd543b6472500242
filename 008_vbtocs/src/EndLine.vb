''' <summary>
''' Translates a bare End statement into a call to ProjectData.EndApp().
''' </summary>
Public NotInheritable Class EndLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        ' The emitted ProjectData call comes from the Visual Basic compiler services, so the file
        ' is flagged as needing them; the parameterless constructor leaves the flag alone.
        File.NeedsCompilerServices = True
    End Sub
    '-------------------------------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "ProjectData.EndApp();"
    End Function
    '-------------------------------------------------------------------------------
End Class
