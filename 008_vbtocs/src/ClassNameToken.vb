Public NotInheritable Class ClassNameToken
    Inherits TypeToken

    Public Overrides Function IsClassNameToken() As Boolean
        Return True
    End Function

    Public Sub New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    ''' <summary>
    ''' Lookup order matters. First this class without protected members, then same-named classes
    ''' elsewhere in the project, then the superclass chain, then the directly listed interfaces.
    ''' </summary>
    Default Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            ' Protected members are excluded here even when includeProtected is True. They are
            ' only matched through superclasses and interfaces.
            If MyBase.ResolveTerm(term, identifier, False) Then Return True
            'See if they are looking for this class name from some other class.  That
            'happens when you use a class from one project within a project that
            'has not yet been converted and tries to get a method from a class
            'and the class is used as a property or variable in a class defined
            'in the project not yet converted.
            For Each ct As ClassNameToken In Project.ClassNameTokensMatching(Me).Contents
                ' This token was already checked by MyBase.ResolveTerm, so it is skipped.
                If ct Is Me Then Continue For
                Dim cl As ClassLine = CType(ct.LogicalLine, ClassLine)
                If cl.Identifiers.ResolveTerm(term, "") Then Return True
            Next
            ' Only a class declaration line has a superclass and interfaces. Any other line stops
            ' here with False.
            If Not Me.LogicalLine.IsClassLine Then GoTo ChildDoesNotDefineMethodCheck
            Dim superClass As IClassDefinition = CType(Me.LogicalLine, ClassLine).Superclass
            ' Walks up through every ancestor until Superclass is Nothing, and the first match
            ' wins.
            While superClass IsNot Nothing
                If superClass.ResolveTerm(term, identifier, includeProtected) Then Return True
                superClass = superClass.Superclass
            End While
            'The Interfaces collection would also have to be done recursively if the interface
            'can inherit from another interface.
            If CType(Me.LogicalLine, ClassLine).Interfaces IsNot Nothing Then
                For Each it As InterfaceReferenceToken In CType(Me.LogicalLine, ClassLine).Interfaces.Contents
                    If it.ResolveTerm(term, identifier, includeProtected) Then
                        Return True
                    End If
                Next
            End If
ChildDoesNotDefineMethodCheck:
            Return False
        End Get
    End Property
End Class
