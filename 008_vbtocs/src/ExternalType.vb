' Wraps a reflected System.Type so the converter can resolve names against library types.
' Instances come from InstanceFor, which keeps one ExternalType per Type in a shared cache until
' ClearCache swaps in an empty table. Resolution runs from ResolveTerm into GetExternalObject,
' which tries a constructor for New, then a type name, then members of the type, then members of
' each implemented interface. Overloads are chosen by BestMemberMatchForArguments using
' ModMain.ScoreDefinition. Superclass and the default-member queries walk the reflected base types
' to answer indexing questions.
Imports System.Reflection

Public Class ExternalType
  Inherits ExternalObject
  Implements IClassDefinition

#Region "Data Members"
  ''' <summary>
  ''' The reflected type every query reads; it stays Nothing for instances built with the
  ''' parameterless constructor.
  ''' </summary>
  Public m_Type As System.Type
  ''' <summary>
  ''' Shared by all instances and keyed by System.Type, so repeated lookups of one type return the
  ''' same ExternalType object.
  ''' </summary>
  Private Shared _externalTypeCache As New Hashtable
#End Region

#Region "Constructors"
  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal t As System.Type)
    MyBase.New()
    m_Type = t
  End Sub

  Public Shared Function InstanceFor(ByVal t As System.Type) As ExternalType
    Try
      ' The check before adding keeps one entry per type; on failure the exception is reported and
      ' an uncached wrapper is returned, so callers still get a usable object.
      If Not _externalTypeCache.ContainsKey(t) Then
        _externalTypeCache.Add(t, New ExternalType(t))
      End If
      Return CType(_externalTypeCache(t), ExternalType)
    Catch ex As Exception
      ModMain.HandleException(ex)
      Return New ExternalType(t)
    End Try
  End Function

  ''' <summary>
  ''' Re-keys through the wrapped type, so an ExternalType built outside the cache maps to its
  ''' cached twin.
  ''' </summary>
  Public Shared Function InstanceFor(ByVal e As ExternalType) As ExternalType
    Return InstanceFor(e.m_Type)
  End Function

  Public Shared Sub ClearCache()
    ' Replaces the table rather than clearing it; wrappers already handed out stay valid, but
    ' later lookups build new ones.
    _externalTypeCache = New Hashtable
  End Sub
#End Region

#Region "Accessor Methods"

#Region "Resolution methods"

  Public Overrides Function IsExternalType() As Boolean
    Return True
  End Function

  Public ReadOnly Property Name() As String
    Get
      Return m_Type.Name
    End Get
  End Property

  Public Overrides Function FullName() As String
    Return m_Type.FullName
  End Function

  Public ReadOnly Property Superclass() As IClassDefinition Implements IClassDefinition.Superclass
    Get
      ' Object and interfaces have no BaseType, and that ends the chain walked by
      ' IsTypeWithDefaultProperty.
      If IsNothing(m_Type.BaseType) Then Return Nothing
      Return ExternalType.InstanceFor(m_Type.BaseType)
    End Get
  End Property

  Public Overloads ReadOnly Property [GetExternalObject](ByVal t As IdentifierToken, _
                                                         Optional ByVal startingTerm As Integer = 0, _
                                                         Optional ByVal endingTerm As Integer = -1, _
                                                         Optional ByVal includeProtected As Boolean = False, _
                                                         Optional ByVal callingArguments As ArgumentCollection = Nothing) _
    As ExternalObject
    Get
      'the IdentifierToken could be a class name or external type
      Try
        ' -1 means through the last term, so with the defaults the text of every term of the token
        ' is used.
        If endingTerm = -1 Then
          endingTerm = t.Terms.Ubound
        End If
        Dim s As String = t.Term(startingTerm, endingTerm)
        If s.Length = 0 Then
          Return Nothing
        End If
        ' A case-insensitive lookup that returns Nothing instead of throwing when no type has the
        ' name; a matching type wins over a member of this type.
        Dim et As System.Type = System.Type.GetType(s, False, True)
        If Not IsNothing(et) Then
          Return ExternalType.InstanceFor(et)
        End If
        ' Otherwise the text is looked up as a member of this type, and any exception along the
        ' way counts as not found.
        Dim mi As MemberInfo = ModMain.GetMember(Me.m_Type, s, includeProtected)
        If Not (IsNothing(mi)) Then
          Return ExternalMemberInfo.InstanceFor(mi)
        End If
        Return Nothing
      Catch ex As Exception
        Return Nothing
      End Try
    End Get
  End Property

  Public Overloads ReadOnly Property [GetExternalObject](ByVal name As String, _
                                                         Optional ByVal includeProtected As Boolean = False, _
                                                         Optional ByVal callingArguments As ArgumentCollection = Nothing) _
    As ExternalObject
    Get
      Try
        If name.Length = 0 Then
          Return Nothing
        End If

        ' New is matched case-insensitively and resolved to the constructor whose parameters best
        ' fit the call; if none scores, the name falls through to the later checks.
        If name.ToUpper = "NEW" Then
          Dim c As ExternalMemberInfo = Me.GetConstructor(callingArguments)
          If Not (IsNothing(c)) Then
            Return c
          End If
        End If

        ' The order sets priority: a type reachable by this name hides a member of the same name.
        Dim et As ExternalType = GetExternalType(name)
        If Not (IsNothing(et)) Then
          Return et
        End If

        Dim emi As ExternalMemberInfo = GetMember(name, includeProtected, callingArguments)
        If Not (IsNothing(emi)) Then
          Return emi
        End If

        'check any implemented interfaces
        Dim t As System.Type
        ' Interfaces are searched in the order reflection returns them, and the first one with a
        ' matching member wins.
        For Each t In m_Type.GetInterfaces
          Dim x As ExternalType = ExternalType.InstanceFor(t)
          'is the name we seek a member of the interface?
          emi = x.GetMember(name, includeProtected, callingArguments)
          'did we find the name we were seeking in the interface?
          If Not (IsNothing(emi)) Then
            Return emi
          End If
        Next

        Return Nothing

      Catch ex As Exception
        Return Nothing
      End Try
    End Get
  End Property
#End Region

  ''' <summary>
  ''' Finds members by name across public instance and static members, adding non-public ones when
  ''' asked, ignoring case, and picks the overload that fits the arguments best. When reflection
  ''' finds nothing or throws, an interface type gets a second try through an inherited interface
  ''' named with a leading underscore, e.g. _Foo for Foo.
  ''' </summary>
  Public Function GetMember(ByVal name As String, _
                            ByVal includeProtected As Boolean, _
                            ByVal callingArguments As ArgumentCollection) _
         As ExternalMemberInfo
    Try
      Dim bf As BindingFlags
      If includeProtected Then
        bf = BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.NonPublic _
            Or BindingFlags.Public Or BindingFlags.Static
      Else
        bf = BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.Static
      End If
      Dim o As ExternalMemberInfo
      Dim afi() As MemberInfo
      Try
        afi = m_Type.GetMember(name, bf)
      Catch ex As Exception
        GoTo NEXTTRY
      End Try
      If afi.Length > 0 Then
        ' Several overloads can share one name; scoring chooses among them, and the result is
        ' Nothing when none scores above zero.
        o = CType(Me.BestMemberMatchForArguments(afi, callingArguments), ExternalMemberInfo)
      Else
NEXTTRY:
        o = Nothing
        If Me.m_Type.IsInterface Then
          'member of interface
          Dim it As System.Type = m_Type.GetInterface("_" & m_Type.Name, True)
          If Not (IsNothing(it)) Then
            'member of class implementing interface
            Dim et As ExternalType = ExternalType.InstanceFor(it)
            o = et.GetMember(name, includeProtected, callingArguments)
          End If
        End If
      End If
      Dim paramCount As Integer = 0
      If Not (IsNothing(callingArguments)) Then
        paramCount = callingArguments.ContentsCount
      End If

      Return o
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Keeps the member with the highest ScoreDefinition result. Because hi starts at 0, only a
  ''' positive score can be chosen, and on a tie the earlier member stays. Example: scores 0, 3, 3
  ''' pick the second member; all zeros give Nothing.
  ''' </summary>
  Public Function BestMemberMatchForArguments(ByVal miArray() As MemberInfo, ByVal a As ArgumentCollection) As IIdentifierDefinition
    Dim o As IIdentifierDefinition = Nothing
    Dim hi As Integer = 0
    Dim score As Integer = -1
    For Each member As MemberInfo In miArray
      Dim def As IIdentifierDefinition = ExternalMemberInfo.InstanceFor(member)
      score = ModMain.ScoreDefinition(def, a)
      If score > hi Then
        hi = score
        o = def
      End If
    Next
    Return o
  End Function

  Public Function GetMethod(ByVal name As String, _
                            ByVal includeProtected As Boolean, _
                            ByVal callingArguments As ArgumentCollection) _
         As ExternalMemberInfo
    Try
      Dim bf As BindingFlags
      If includeProtected Then
        ' Unlike GetMember, these flags leave out static methods.
        bf = BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
      Else
        bf = BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public
      End If
      ' Type.GetMethod throws AmbiguousMatchException when the name is overloaded, and the catch
      ' turns that into Nothing.
      Dim mi As MethodInfo = m_Type.GetMethod(name, bf)
      If mi Is Nothing Then Return Nothing
      Return ExternalMemberInfo.InstanceFor(mi)
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  Public Function GetProperty(ByVal name As String, _
                              ByVal includeProtected As Boolean, _
                              ByVal types() As System.Type) _
         As ExternalMemberInfo
    Try
      Dim bf As BindingFlags
      If includeProtected Then
        bf = BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
      Else
        bf = BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public
      End If
      ' types selects among overloads by parameter types, e.g. an indexer that takes one Integer.
      Dim pi As PropertyInfo = m_Type.GetProperty(name, bf, Nothing, Nothing, types, Nothing)
      If pi Is Nothing Then Return Nothing
      Return ExternalMemberInfo.InstanceFor(pi)
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  Public Function GetExternalType(ByVal name As String) As ExternalType
    Try
      ' The name is resolved as a type in its own right, not relative to this type.
      Dim t As System.Type = System.Type.GetType(name, False, True)
      If Not (IsNothing(t)) Then
        Return ExternalType.InstanceFor(t)
      End If
      Return Nothing
    Catch ex As Exception
      Return Nothing
    End Try
  End Function


  Private _memberCache As New Hashtable

  Public Function GetConstructor(ByVal callingArguments As ArgumentCollection) As ExternalMemberInfo
    Try
      ' GetConstructors returns only public instance constructors; a type with none yields
      ' Nothing.
      Dim a As Reflection.ConstructorInfo() = m_Type.GetConstructors
      If a Is Nothing OrElse a.Length = 0 Then
        Return Nothing
      End If
      Dim d As IIdentifierDefinition = BestMemberMatchForArguments(a, callingArguments)
      Return CType(d, ExternalMemberInfo)
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") _
    As String

    ' Types are emitted fully qualified, e.g. System.Text.StringBuilder.
    Return m_Type.FullName
  End Function

  Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
    Get
      Try
        If IsNothing(term) Then
          Return False
        End If

        Dim callingArguments As ArgumentCollection = Nothing
        ' Only the last term of a reference carries the call's argument list, so only that term
        ' can steer the choice of overload.
        If term.IsLastTerm Then
          Dim irt As IdentifierReferenceToken = _
              CType(term.Token, IdentifierReferenceToken)
          callingArguments = irt.CallingArguments
        End If

        Dim e As ExternalObject
        ' An explicit identifier is tried first, and the term's own text is the fallback.
        If (identifier = "") Then
          e = Me.GetExternalObject(term.Term, includeProtected, callingArguments)
        Else
          Dim name As String = identifier
          e = Me.GetExternalObject(identifier, includeProtected, callingArguments)
          If IsNothing(e) Then
            e = Me.GetExternalObject(term.Term, includeProtected, callingArguments)
          End If
        End If

        If IsNothing(e) Then
          Return False
        End If

        ' The definition is stored only if the term accepts it; otherwise the property yields
        ' False.
        If term.CanAssignDefinition(e) Then
          term.Definition = e
          term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_TYPE
          Return True
        End If
      Catch ex As Exception
        Return False
      End Try
    End Get
  End Property

  Public Overrides Function IsClassNameToken() As Boolean
    Return MyBase.IsClassNameToken
  End Function

  Public Overrides Property Terms() As TermCollection
    Get
      ' Built fresh from the full name on every read. The setter ignores assignments because the
      ' terms follow the wrapped type.
      Return New TermCollection(m_Type.FullName, Nothing)
    End Get
    Set(ByVal Value As TermCollection)
      'can't set
    End Set
  End Property

  Public Overrides Property Type() As IIdentifierDefinition
    Get
      ' A type is its own type for resolution, so lookups that chain through Type stay on this
      ' wrapper.
      Return Me
    End Get
    Set(ByVal Value As IIdentifierDefinition)
      'can't set
    End Set
  End Property

  Public ReadOnly Property Self() As VBConverterObject Implements IClassDefinition.Self
    Get
      Return Me
    End Get
  End Property

  Public Overrides ReadOnly Property IsArray() As Boolean
    Get
      Return m_Type.IsArray
    End Get
  End Property

  Public Overrides Function IsTypeWithDefaultProperty() As Boolean
    ' String exposes Chars as a default member but is excluded here, so strings do not count as
    ' types with a default property.
    If FullName() = "System.String" Then
      Return False
    End If
    Dim sc As IClassDefinition
    Dim dm() As MemberInfo = m_Type.GetDefaultMembers
    If Not IsNothing(dm) AndAlso dm.Length <> 0 Then
      Return True
    End If
    sc = Superclass
    ' Walks every base type, so a default member declared on any ancestor counts.
    While Not IsNothing(sc)
      If sc.IsTypeWithDefaultProperty Then
        Return True
      End If
      sc = sc.Superclass
    End While
    Return False
  End Function

  Public Overrides Function IsTypeDefinition() As Boolean
    Return True
  End Function

  Public Overrides Function Constructors() As SameNamedMethods
    Try
      Dim snm As New SameNamedMethods("New")
      ' GetMembers without flags returns public members, so only public constructors are gathered
      ' under the name New; on failure an empty set is returned.
      For Each mi As MemberInfo In m_Type.GetMembers
        If mi.MemberType = MemberTypes.Constructor Then
          Dim emi As ExternalMemberInfo = ExternalMemberInfo.InstanceFor(mi)
          snm.Add(emi)
        End If
      Next
      Return snm
    Catch ex As Exception
      Return New SameNamedMethods
    End Try
  End Function

  Public Overrides Function ImplementsCollectionInterface() As Boolean
    For Each it As System.Type In m_Type.GetInterfaces
      ' Only the simple name is compared, so any interface named ICollection matches whatever its
      ' namespace, while the generic one, named ICollection`1, does not.
      If it.Name = "ICollection" Then
        Return True
      End If
    Next
    Return False
  End Function

  Public Overrides Function IsStruct() As Boolean
    Return False
  End Function

  Public Overrides Function DefaultPropertyType() As IIdentifierDefinition
    Try
      Dim dm() As MemberInfo = m_Type.GetDefaultMembers
      If dm.Length = 0 Then
        Return Nothing
      End If
      ' The first default member is assumed to be a property; if it is a method or field, the cast
      ' throws and Nothing is returned.
      Dim pi As PropertyInfo = CType(dm(0), PropertyInfo)
      Dim et As ExternalType = ExternalType.InstanceFor(pi.PropertyType)
      Return et
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  Public Overrides Function SystemType() As System.Type
    Return m_Type
  End Function

  Public Overrides Function IsIndexable() As Boolean
    ' Arrays, and types with a default property such as an Item indexer, both accept index syntax.
    If IsArray Then
      Return True
    End If
    If IsTypeWithDefaultProperty() Then
      Return True
    End If
    Return False
  End Function

  Public Overrides Function DefaultPropertyName() As String
    Try
      Dim dm() As MemberInfo = m_Type.GetDefaultMembers
      ' Gives the first default member's name, or an empty string when the type has none.
      If dm.Length > 0 Then
        Return dm(0).Name
      End If
      Return ""
    Catch ex As Exception
      ModMain.HandleException(ex)
      Return ""
    End Try
  End Function

#End Region

End Class
