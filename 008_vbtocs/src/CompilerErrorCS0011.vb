' Handles a compiler error whose message ends with an assembly name by adding a reference to that
' assembly to the project. It then regenerates the project file, clears the compiler parameters
' and records a conversion note. When the project already references the assembly nothing changes,
' and the base FixLine result is returned either way.
Imports System.CodeDom.Compiler
Public NotInheritable Class CompilerErrorCS0011
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        ' Adds the reference only if the project does not already name this assembly, so a
        ' repeated error adds no duplicate.
        If Not Me.Project.References.ContainsAssemblyNamed(AssemblyName) Then
            Dim newref As New AssemblyReference()
            Dim note As String

            newref.AssemblyName = AssemblyName()
            newref.Name = newref.AssemblyName
            newref.ManuallyAdded = True
            Me.Project.References.Add(newref)

            ' The project file is regenerated after the reference list changes, so the new
            ' reference is part of it.
            Me.Project.ConvertProjectFile()
            Me.Fixed = True
            Me.Project.Compiler.CompilerParameters = Nothing

            note = "Reference added to assembly: " & AssemblyName()
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Missing_assembly_reference_added_for_base_class, note)
        End If
        Return (MyBase.FixLine())
    End Function

    Private Function AssemblyName() As String
        Dim temp As String
        Dim words() As String

        words = Me.ErrorText.Split(New [Char]() {" "c})
        ' Takes the last space-separated word, so an error ending in 'Lib.Core'. yields Lib.Core
        ' once the quotes and the trailing period are removed.
        temp = words(UBound(words))
        temp = Replace(temp, "'", "")
        If temp.Length > 0 Then
            If Right(temp, 1) = "." Then
                temp = Left(temp, temp.Length - 1)
            End If
        End If
        Return (temp)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0011"
    End Function

End Class
