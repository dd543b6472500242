''' <summary>
''' Holds the program's assembly references and answers two lookups over them. One checks whether an
''' assembly with a given name is present. The other checks whether any referenced assembly can
''' resolve a term.
''' </summary>
Public NotInheritable Class AssemblyReferenceCollection
    Inherits VBConverterObjectCollection


    Public Sub New()
        MyBase.New()
    End Sub


    Public Function ContainsAssemblyNamed(ByVal name As String) As Boolean
        Dim a As AssemblyReference

        For Each a In Me.Contents
            ' Both names are upper-cased and trimmed before comparing, so " MyLib" matches
            ' "mylib".
            If Trim(a.Name.ToUpper()) = Trim(name.ToUpper()) Then
                Return True
            End If
        Next
        Return False
    End Function


    Default Public ReadOnly Property ResolveTerm(ByVal term As Term) As Boolean
        Get
            Try
                Dim assemRef As AssemblyReference
                For Each assemRef In Contents
                    ' Entries with no reference or no loaded assembly are skipped rather than
                    ' failing the lookup.
                    If assemRef IsNot Nothing AndAlso assemRef.Assembly IsNot Nothing AndAlso
                        assemRef.Assembly.ResolveTerm(term, "", False) Then Return True
                Next
                Return False
            Catch ex As System.Exception
                ' Any exception during resolution is reported and treated as an unresolved term.
                HandleException(ex)
                Return False
            End Try
        End Get
    End Property
End Class
