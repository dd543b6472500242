' Handles a compiler error that asks for a reference to an assembly. It reads the assembly name
' that follows a fixed phrase in the error text and adds a reference to it, linked back to the
' project. It then regenerates the project file, clears the compiler parameters and records a
' conversion note. The base FixLine result is returned in every case.
Imports System.CodeDom.Compiler
Public NotInheritable Class CompilerErrorCS0012
    Inherits CompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        If Not Me.Project.References.ContainsAssemblyNamed(AssemblyName) Then
            Dim newref As New AssemblyReference()
            Dim note As String
            newref.AssemblyName = AssemblyName()
            newref.Name = newref.AssemblyName
            newref.ManuallyAdded = True
            ' Unlike the CS0011 handler, this handler also sets the reference's owning project.
            newref.Project = Me.Project
            Me.Project.References.Add(newref)

            Me.Project.ConvertProjectFile()
            Me.Fixed = True
            Me.Project.Compiler.CompilerParameters = Nothing

            note = "Reference added to assembly: " & AssemblyName()
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Missing_assembly_reference_added_for_type, note)
        End If

        Return (MyBase.FixLine())
    End Function

    Private Function AssemblyName() As String
        Dim temp As String
        Dim words() As String
        Dim assem_index As Integer

        assem_index = InStr(Me.ErrorText, "You must add a reference to assembly")
        ' Without the phrase, the name is the empty string.
        If assem_index = 0 Then
            Return ("")
        End If

        ' The phrase is 36 characters long, so assem_index + 37 also skips the following space.
        ' For text such as assembly 'Lib.Core, Version=...' the first word is 'Lib.Core, and
        ' removing the quotes and commas gives Lib.Core.
        words = Split(Mid(Me.ErrorText, assem_index + 37), " ")
        temp = words(0)
        temp = Replace(temp, "'", "")
        temp = Replace(temp, ",", "")
        If temp.Length > 0 Then
            If Right(temp, 1) = "." Then
                temp = Left(temp, temp.Length - 1)
            End If
        End If
        Return (temp)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0012"
    End Function

End Class
