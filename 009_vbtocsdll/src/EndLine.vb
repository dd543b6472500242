''' <summary>
''' Stand-alone End statement converted to a ProjectData.EndApp(); call. Building it from a source
''' line marks the file as needing compiler services.
''' </summary>
Public NotInheritable Class EndLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        file.NeedsCompilerServices = True
    End Sub

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "ProjectData.EndApp();"
    End Function

End Class
