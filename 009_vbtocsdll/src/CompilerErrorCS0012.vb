''' <summary>
''' Handles compiler error CS0012 by reading the missing assembly's name from the error text and, if
''' the project lacks that reference, adding it, regenerating the project file and recording a
''' conversion note before deferring to the base FixLine.
''' </summary>
Public NotInheritable Class CompilerErrorCS0012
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
            a.Project = Project
            Project.References.Add(a)
            ' Runs after Add, so the new reference is already in the list when the project file is
            ' converted.
            Project.ConvertProjectFile()
            Fixed = True

            Project.Compiler.CompilerParameters = Nothing
            msg = "Reference added to assembly: " & Me.AssemblyName()
            Me.InsertConversionNote(ModConversionNoteType.ConversionNoteType.Missing_assembly_reference_added_for_type, msg)
        End If
        ' The base FixLine runs in both branches, so an already-referenced assembly gets the base
        ' handling with no note and Fixed left as it was.
        Return MyBase.FixLine()
    End Function

    ''' <summary>
    ''' The phrase is 36 characters, so iStart + 37 is the first character after the phrase and its
    ''' space. "'System.Xml, Version'" gives "System.Xml". An error text without the phrase gives
    ''' "".
    ''' </summary>
    Private Function AssemblyName() As String
        Dim iStart As Integer
        Dim words() As String
        Dim name As String
        iStart = InStr(Me.ErrorText(), "You must add a reference to assembly")
        If iStart = 0 Then Return ""
        words = Split(Mid(ErrorText, iStart + 37), " ")
        name = words(0)
        name = Replace(name, "'", "")
        name = Replace(name, ",", "")
        ' Strips a trailing period, as when the name ends a sentence: "System.Xml." gives
        ' "System.Xml".
        If name.Length > 0 AndAlso Microsoft.VisualBasic.Right(name, 1) = "." Then
            name = Microsoft.VisualBasic.Left(name, name.Length - 1)
        End If
        Return name
    End Function

    Overrides Function ErrorNumber() As String
        Return "CS0012"
    End Function
End Class
