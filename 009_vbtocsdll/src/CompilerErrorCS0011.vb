''' <summary>
''' Adds the missing assembly reference named in the error text.
''' </summary>
Public NotInheritable Class CompilerErrorCS0011
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim a As AssemblyReference
        Dim msg As String

        If Not Project.References().ContainsAssemblyNamed(Me.AssemblyName()) Then
            a = New AssemblyReference
            a.AssemblyName = Me.AssemblyName()
            a.Name = a.AssemblyName
            a.ManuallyAdded = True
            Project.References.Add(a)
            ' Regenerates the project file with the new reference and discards the cached compiler
            ' parameters.
            Project.ConvertProjectFile()
            Fixed = True

            Project.Compiler.CompilerParameters = Nothing
            msg = "Reference added to assembly: " & Me.AssemblyName()
            Me.InsertConversionNote(ModConversionNoteType.ConversionNoteType.Missing_assembly_reference_added_for_base_class, msg)

        End If
        ' The line text is returned unchanged. If the reference already existed, Fixed stays
        ' False.
        Return MyBase.FixLine()
    End Function

    ''' <summary>
    ''' Takes the last quoted text up to its first comma, or else the last space-separated word,
    ''' removes quotes, then removes a trailing period:
    ''' "'Foo'." gives "Foo".
    ''' </summary>
    Private Function AssemblyName() As String
        Dim words() As String
        Dim name As String
        words = Me.ErrorText().Split("'"c)
        If words.Length >= 3 Then
            name = words(UBound(words) - 1).Split(","c)(0).Trim()
        Else
            words = Me.ErrorText().Split(" ")
            name = words(UBound(words))
        End If
        name = Replace(name, "'", "")
        If name.Length > 0 AndAlso Microsoft.VisualBasic.Right(name, 1) = "." Then
            name = Microsoft.VisualBasic.Left(name, name.Length - 1)
        End If
        Return name
    End Function

    Overrides Function ErrorNumber() As String
        Return "CS0011"
    End Function
End Class
