' Shared base for routine declaration lines, plus a modifier collection type for routines. It
' keeps per-routine counters and flags used during conversion. It links overriding routines into
' the MethodOverrides lists of overridden methods in superclasses. When a routine implements
' something, it forces those chains public. PopulateMethodOverrides fills the lists that
' ProcessMethodOverrides reads, so it has to run first for overriders to be reached.
Option Strict Off
Option Explicit On 


Public Class RoutineModifierTokenCollection
Inherits ModifierTokenCollection
	
	Public Sub New()
	End Sub
	
	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class ' End RoutineModifierTokenCollection

Public MustInherit Class RoutineLineAbstract
	Inherits NamedAggregrateLogicalLine
	Private m_MethodOverrides As LogicalLineCollection
	Private m_SynclockCount As Integer = 0
    Private m_IsExternalRoutine As Boolean
    Private m_HasStaticVariables As Boolean
	Private m_WithCount As Integer = 0
	
	Protected Sub New()
	End Sub
	
	Protected Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
		
		' A routine named like its enclosing type is renamed, and a conversion problem is recorded
		' for it.
		If Me.Name.SameNameAsEnclosingType Then
			Me.Name.RenameToken()
            Me.AddConversionProblem(New MemberNamesSameAsEnclosingType(Me))
		End If
    End Sub

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New ModifierTokenCollection(tokens, startIndex, endIndex)
    End Function


    Public Property WithCount() As Integer
        Get
            Return m_WithCount
        End Get
        Set(ByVal value As Integer)
            m_WithCount = value
        End Set
    End Property


    ''' <summary>
    ''' Created on first read, so the getter never returns Nothing.
    ''' </summary>
    Private _EnumeratorNames As Hashtable
    Public Property EnumeratorNames() As Hashtable
        Get
            If _EnumeratorNames Is Nothing Then _EnumeratorNames = New Hashtable
            Return _EnumeratorNames
        End Get
        Set(ByVal value As Hashtable)
            _EnumeratorNames = value
        End Set
    End Property

    Public Property HasStaticVariables() As Boolean
        Get
            Return m_HasStaticVariables
        End Get
        Set(ByVal value As Boolean)
            m_HasStaticVariables = value
        End Set
    End Property


	Public Property IsExternalRoutine() As Boolean
		Get
			Return m_IsExternalRoutine
		End Get
		Set(ByVal value As Boolean)
			m_IsExternalRoutine = value
		End Set
	End Property


    Public Property SynclockCount() As Integer
        Get
            Return m_SynclockCount
        End Get
        Set(ByVal value As Integer)
            m_SynclockCount = value
        End Set
    End Property
    Public Overrides Function IsRoutineLineAbstract() As Boolean
        Return True
    End Function


    ''' <summary>
    ''' Created on first read, so callers can add to it without a null check.
    ''' </summary>
    Public Property MethodOverrides() As LogicalLineCollection
        Get
            If IsNothing(m_MethodOverrides) Then m_MethodOverrides = New LogicalLineCollection
            Return m_MethodOverrides
        End Get
        Set(ByVal value As LogicalLineCollection)
            m_MethodOverrides = value
        End Set
    End Property

    Public ReadOnly Property IsOverrides() As Boolean
        Get
            Return MyBase.Modifiers.IsOverrides
        End Get
    End Property


    Public ReadOnly Property IsOverridable() As Boolean
        Get
            Return MyBase.Modifiers.IsOverridable
        End Get
    End Property


	Public ReadOnly Property IsMustOverride() As Boolean
		Get
			Return MyBase.Modifiers.IsMustOverride
		End Get
	End Property

    Public Overrides ReadOnly Property TakesArguments() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Runs only for Overrides routines and walks up the superclass chain. It adds this routine to
    ''' the MethodOverrides of each overridable method found with this name, and stops at the first
    ''' whose name matches ignoring case. If that name differs only in case, its spelling is copied,
    ''' e.g. tostring becomes ToString.
    ''' </summary>
    Public Sub PopulateMethodOverrides()
        'Find all the methods that are being overridden
        Dim c As ClassLine
        Dim super As IClassDefinition
        If Not IsOverrides Then Exit Sub
        c = Me.ContainingClassLine()
        If IsNothing(c) Then Exit Sub

        super = c.Superclass
        Do Until IsNothing(super)
            If super.Self.IsClassLine Then
                c = CType(super.Self, ClassLine)
                Dim m As RoutineLineAbstract
                m = c.Identifiers.OverridableMethodNamed(CType(Me.Name, IdentifierToken).Value)
                If Not IsNothing(m) Then
                    m.MethodOverrides.Add(Me)
                    If CType(m.Name, IdentifierToken).Value.ToUpper = CType(Me.Name, IdentifierToken).Value.ToUpper Then
                        If Not CType(m.Name, IdentifierToken).Value = CType(Me.Name, IdentifierToken).Value Then
                            CType(Me.Name, IdentifierToken).Value = CType(m.Name, IdentifierToken).Value
                        End If
                        Exit Sub
                    End If
                End If
            End If

            super = super.Superclass
        Loop
    End Sub


	''' <summary>
	''' Returns an empty string unless HasStaticVariables is set. Otherwise each Static local
	''' declaration is renamed for shared use and emitted on its own line, in line order.
	''' </summary>
	Protected Function StaticVariablesToTargetLanguage() As String
        Dim l As LogicalLine
        Dim vd As VariableDeclarationLine
        Dim sb As String

        If Not HasStaticVariables Then Return ""

        sb = ""
        For Each l In Me.AllLogicalLines.Contents
            If l.IsVariableDeclarationLine Then
                vd = CType(l, VariableDeclarationLine)
                If vd.IsStatic Then
                    CType(l, VariableDeclarationLine).RenameForShared()
                    sb = sb & vd.ToTargetLanguage("") & vbCrLf
                End If
            End If
        Next
        Return sb
    End Function


    ''' <summary>
    ''' Only routines with an Implements clause take part. The routine is made public unless it is
    ''' an interface member. MustInherit or Shared routines stop there unless they are interface
    ''' members or MustOverride. Then its overriders, and each same-named method in every superclass
    ''' together with its overriders, are forced public.
    ''' </summary>
    Public Sub ProcessMethodOverrides()

        Dim routine As RoutineLineAbstract
        Dim routines As LogicalLineCollection

        'If it does not implement anything then it cannot override anything
        If Me.Implements.ContentsCount = 0 Then Exit Sub

        If Not Me.IsInterfaceMemberLine Then Me.Modifiers.ForcePublic()

        If Me.Modifiers.IsMustInherit OrElse Me.Modifiers.IsShared Then
            If Not Me.IsInterfaceMemberLine AndAlso Not Me.IsMustOverride Then Exit Sub
        End If

        'Find all the methods that this method overrides
        Dim c As ClassLine
        Dim super As IClassDefinition

        For Each routine In Me.MethodOverrides.Contents
            If Not routine.IsInterfaceMemberLine Then routine.Modifiers.ForcePublic()
        Next

        c = Me.ContainingClassLine()

        If IsNothing(c) Then Exit Sub

        super = c.Superclass

        Do Until IsNothing(super)
            If super.Self.IsClassLine Then
                c = CType(super.Self, ClassLine)

                routines = c.Identifiers.MethodsNamed(CType(Me.Name, IdentifierToken).Value)

                If Not IsNothing(routines) Then
                    For Each routine In routines.Contents

                        If Not routine.IsInterfaceMemberLine Then routine.Modifiers.ForcePublic()

                        For Each m As RoutineLineAbstract In routine.MethodOverrides.Contents
                            If Not m.IsInterfaceMemberLine Then m.Modifiers.ForcePublic()
                        Next
                    Next
                End If
            End If

            super = super.Superclass
        Loop
    End Sub

    ''' <summary>
    ''' Scans every logical line of the routine in order and collects the On Error GoTo label lines;
    ''' LabelLines below does the same for label lines.
    ''' </summary>
    Public Function OnErrorGotoLabelLines() As ArrayList
        Dim l As LogicalLine
        Dim results As ArrayList
        results = New ArrayList
        For Each l In Me.AllLogicalLines.Contents
            If l.IsOnErrorGotoLabelLine Then results.Add(l)
        Next
        Return results
    End Function

    Public Function LabelLines() As ArrayList
        Dim l As LogicalLine
        Dim results As ArrayList
        results = New ArrayList
        For Each l In Me.AllLogicalLines.Contents
            If l.IsLabelLine Then results.Add(l)
        Next
        Return results
    End Function
    Public Sub CheckForExternalRoutine()
        ' A routine counts as external when its line opens with an attribute whose first name is
        ' DllImport, compared without case.
        If CType(Me.Tokens(0), Token).IsAttributeStartToken Then
            If CType(Me.Tokens(1), Token).Value.ToUpper = "DLLIMPORT" Then
                Me.IsExternalRoutine = True
            Else
                Me.IsExternalRoutine = False
            End If
        Else
            Me.IsExternalRoutine = False
        End If
    End Sub

    Public Function NameToTargetLanguage() As String
        ' When the routine's name differs from the interface member it implements, the last term
        ' of the first Implements entry supplies the emitted name.
        If IsNameDifferentFromInterfaceName() Then
            Dim i As IdentifierReferenceToken = CType(Me.Implements.Item(0), IdentifierReferenceToken)
            Return i.LastTerm.g
        Else
            Return CType(Me.Name, IdentifierToken).ToTargetLanguage("")
        End If


    End Function

    ''' <summary>
    ''' Adds Shadows in exactly the case where NameToTargetLanguage switches to the implemented
    ''' member's name.
    ''' </summary>
    Protected Sub ForceShadowsIfImplementingMethodRenamed()
        If IsNameDifferentFromInterfaceName() Then Me.Modifiers.ForceShadows()
    End Sub
End Class ' End RoutineLineAbstract
