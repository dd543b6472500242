' Wraps a reflection MemberInfo so that a member of a compiled type can answer the same identifier
' questions as members declared in converted source. InstanceFor keeps one wrapper per MemberInfo
' in a shared Hashtable, so repeated lookups give the same object until ClearCache replaces the
' table. Most answers branch on the member's MemberType. Questions about what the member yields,
' such as its type, term resolution, indexing or default property, are handed on to the
' ExternalType of the property, field, return or declaring type. Reflection errors are caught and
' become empty, Nothing or False results, some after being passed to HandleException.
Imports System.Reflection

Public NotInheritable Class ExternalMemberInfo
    Inherits ExternalObject

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Sets the wrapped member without touching the cache; callers wanting the shared wrapper for a
    ''' member go through InstanceFor.
    ''' </summary>
    Public Sub New(ByVal mi As MemberInfo)
        MemberInfo = mi
    End Sub

    ''' <summary>
    ''' Keyed by the MemberInfo object itself, so a hit depends on the Equals and GetHashCode that
    ''' reflection gives MemberInfo instances; each value is the wrapper built for that key.
    ''' </summary>
    Private Shared _externalMemberInfoCache As New Hashtable

    Public Shared Sub ClearCache()
        ' Replaces the table instead of emptying it, so wrappers already handed out stay usable,
        ' but later InstanceFor calls build and cache new ones.
        _externalMemberInfoCache = New Hashtable
    End Sub

    Public Shared Function InstanceFor(ByVal mi As MemberInfo) As ExternalMemberInfo
        Try
            ' The wrapper is built only on the first request for a member. A Nothing key makes
            ' Hashtable throw, which lands in the Catch below.
            If Not _externalMemberInfoCache.ContainsKey(mi) Then _externalMemberInfoCache.Add(mi, New ExternalMemberInfo(mi))
            Return CType(_externalMemberInfoCache(mi), ExternalMemberInfo)
        Catch ex As Exception
            ' On any failure the error is reported and an uncached wrapper is returned, so the
            ' caller still gets an object for the member.
            HandleException(ex)
            Return New ExternalMemberInfo(mi)
        End Try
    End Function

    Public Shared Function InstanceFor(ByVal m As ExternalMemberInfo) As ExternalMemberInfo
        ' Re-keys on the wrapped MemberInfo, so a wrapper made directly with New is exchanged for
        ' the cached one for the same member.
        Return InstanceFor(m.m_MemberInfo)
    End Function

    ''' <summary>
    ''' Method parameters come straight from reflection, and property parameters come from the get
    ''' accessor. A property without a usable getter, every other member kind and any reflection
    ''' error all give a new empty collection.
    ''' </summary>
    Public Overrides ReadOnly Property Arguments() As ArgumentDefinitionCollection
        Get
            Try
                Select Case MemberInfo.MemberType
                    Case System.Reflection.MemberTypes.Method
                        Dim m As MethodInfo = CType(MemberInfo, MethodInfo)
                        Return New ArgumentDefinitionCollection(m.GetParameters)
                    Case System.Reflection.MemberTypes.Property
                        Dim p As PropertyInfo = CType(MemberInfo, PropertyInfo)
                        ' GetGetMethod with no argument returns only a public get accessor, so a
                        ' property whose getter is not public also ends up with no arguments.
                        Dim m As MethodInfo = p.GetGetMethod
                        If m Is Nothing Then Return New ArgumentDefinitionCollection
                        Return New ArgumentDefinitionCollection(m.GetParameters)
                    Case Else
                        Return New ArgumentDefinitionCollection
                End Select
            Catch ex As Exception
                Return New ArgumentDefinitionCollection
            End Try
        End Get
    End Property

    Public Property MemberInfo() As MemberInfo
        Get
            Return m_MemberInfo
        End Get
        Set(ByVal Value As MemberInfo)
            m_MemberInfo = Value
        End Set
    End Property
    Private m_MemberInfo As MemberInfo

    Public Overrides Function IsExternalMemberInfo() As Boolean
        Return True
    End Function

    Public Overrides Property Terms() As TermCollection
        Get
            ' A new TermCollection is built from the member's simple name on every read; the
            ' setter ignores what is assigned.
            Return New TermCollection(MemberInfo.Name, Nothing)
        End Get
        Set(ByVal Value As TermCollection)
        End Set
    End Property

    Public Overrides ReadOnly Property ModuleName() As String
        Get
            ' A module name is reported only when the declaring type passes
            ' ExternalModule.IsModule, that is, a sealed class carrying the standard module
            ' attribute; the name is the declaring type's simple name.
            If ExternalModule.IsModule(MemberInfo.DeclaringType) Then
                Return MemberInfo.DeclaringType.Name
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Events, custom members and any member kind not listed count as methods along with real
    ''' methods; constructors, fields, properties and types do not.
    ''' </summary>
    Public Overrides Function IsMethod() As Boolean
        Select Case MemberInfo.MemberType
            Case System.Reflection.MemberTypes.Constructor : Return False
            Case System.Reflection.MemberTypes.Custom : Return True
            Case System.Reflection.MemberTypes.Event : Return True
            Case System.Reflection.MemberTypes.Field : Return False
            Case System.Reflection.MemberTypes.Method : Return True
            Case System.Reflection.MemberTypes.NestedType : Return False
            Case System.Reflection.MemberTypes.Property : Return False
            Case System.Reflection.MemberTypes.TypeInfo : Return False
            Case Else : Return True
        End Select
    End Function

    Public Overrides Function IsProperty() As Boolean
        Select Case MemberInfo.MemberType
            Case System.Reflection.MemberTypes.Constructor : Return False
            Case System.Reflection.MemberTypes.Custom : Return False
            Case System.Reflection.MemberTypes.Event : Return False
            Case System.Reflection.MemberTypes.Field : Return False
            Case System.Reflection.MemberTypes.Method : Return False
            Case System.Reflection.MemberTypes.NestedType : Return False
            Case System.Reflection.MemberTypes.Property : Return True
            Case System.Reflection.MemberTypes.TypeInfo : Return False
            Case Else : Return False
        End Select
    End Function

    ''' <summary>
    ''' Fields and properties both count as variables; IsField is the query that tells them apart.
    ''' </summary>
    Public Overrides Function IsVariable() As Boolean
        Select Case MemberInfo.MemberType
            Case System.Reflection.MemberTypes.Constructor : Return False
            Case System.Reflection.MemberTypes.Custom : Return False
            Case System.Reflection.MemberTypes.Event : Return False
            Case System.Reflection.MemberTypes.Field : Return True
            Case System.Reflection.MemberTypes.Method : Return False
            Case System.Reflection.MemberTypes.NestedType : Return False
            Case System.Reflection.MemberTypes.Property : Return True
            Case System.Reflection.MemberTypes.TypeInfo : Return False
            Case Else : Return False
        End Select
    End Function

    Public Overrides Function IsField() As Boolean
        Select Case MemberInfo.MemberType
            Case System.Reflection.MemberTypes.Constructor : Return False
            Case System.Reflection.MemberTypes.Custom : Return False
            Case System.Reflection.MemberTypes.Event : Return False
            Case System.Reflection.MemberTypes.Field : Return True
            Case System.Reflection.MemberTypes.Method : Return False
            Case System.Reflection.MemberTypes.NestedType : Return False
            Case System.Reflection.MemberTypes.Property : Return False
            Case System.Reflection.MemberTypes.TypeInfo : Return False
            Case Else : Return False
        End Select
    End Function

    Public Overrides Function IsUnknown() As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property IsArray() As Boolean
        Get
            ' For a field or property this is decided by the member's own type. Otherwise the
            ' declaring type decides.
            Dim t As System.Type = MemberInfo.DeclaringType
            If TypeOf MemberInfo Is FieldInfo Then t = CType(MemberInfo, FieldInfo).FieldType
            If TypeOf MemberInfo Is PropertyInfo Then t = CType(MemberInfo, PropertyInfo).PropertyType
            If t.IsArray Then Return True
            Return False
        End Get
    End Property


    ''' <summary>
    ''' The term is resolved against what the member produces: the property, field or return type, a
    ''' constructor's declaring type, or the nested type itself. For example, for a property of type
    ''' String the term goes to the ExternalType for String. Events, other kinds and any reflection
    ''' error give False.
    ''' </summary>
    Default Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Try
                Select Case m_MemberInfo.MemberType
                    Case System.Reflection.MemberTypes.Property
                        Dim pi As PropertyInfo = CType(m_MemberInfo, PropertyInfo)
                        Dim p As ExternalType = ExternalType.InstanceFor(pi.PropertyType)
                        Return p.ResolveTerm(term, identifier)
                    Case System.Reflection.MemberTypes.Method
                        Dim mi As MethodInfo = CType(m_MemberInfo, MethodInfo)
                        Dim p As ExternalType = ExternalType.InstanceFor(mi.ReturnType)
                        Return p.ResolveTerm(term, identifier)
                    Case System.Reflection.MemberTypes.Field
                        Dim fi As FieldInfo = CType(m_MemberInfo, FieldInfo)
                        Dim p As ExternalType = ExternalType.InstanceFor(fi.FieldType)
                        Return p.ResolveTerm(term, identifier)
                    Case System.Reflection.MemberTypes.Constructor
                        Dim ci As ConstructorInfo = CType(m_MemberInfo, ConstructorInfo)
                        Dim p As ExternalType = ExternalType.InstanceFor(ci.DeclaringType)
                        Return p.ResolveTerm(term, identifier)
                    Case System.Reflection.MemberTypes.NestedType
                        Dim ti As System.Type = CType(m_MemberInfo, System.Type)
                        Dim p As ExternalType = ExternalType.InstanceFor(ti)
                        Return p.ResolveTerm(term, identifier)
                    Case Else
                        Return False
                End Select
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Builds on IsMethod and IsField: methods and fields report their IsStatic flag, while
    ''' properties and all other kinds report False. Events and custom members pass IsMethod, but
    ''' their cast to MethodInfo throws and the Catch turns that into False.
    ''' </summary>
    Public Overrides Function IsShared() As Boolean
        Try
            If IsMethod() Then
                Dim impi As MethodInfo = CType(MemberInfo, MethodInfo)
                Return impi.IsStatic
            ElseIf IsField() Then
                Dim finfo As FieldInfo = CType(MemberInfo, FieldInfo)
                Return finfo.IsStatic
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only an event gives True; for any other kind the function ends without a Return and so gives
    ''' the Boolean default, False.
    ''' </summary>
    Public Function IsEvent() As Boolean
        Select Case m_MemberInfo.MemberType
            Case System.Reflection.MemberTypes.Event
                Return True
        End Select
    End Function

    Public Function EventInfo() As EventInfo
        If Not IsEvent() Then Return Nothing
        Dim efn As EventInfo = CType(MemberInfo, EventInfo)
        Return efn
    End Function

    ''' <summary>
    ''' Nothing for a member that is not an event; otherwise the delegate type that the event's
    ''' handlers must match.
    ''' </summary>
    Public Function EventHandlerType() As System.Type
        If IsNothing(EventInfo()) Then Return Nothing
        Return EventInfo().EventHandlerType
    End Function

    ''' <summary>
    ''' Builds a delegate creation expression around the converted method reference. FullName writes
    ''' nested types with '+', which is replaced by '.' for the target syntax. For example, handler
    ''' type Ns.Outer+Handler with method OnClick gives new Ns.Outer.Handler(OnClick). A member that
    ''' is not an event gives an empty string, and an exception gives a fixed System.EventHandler
    ''' expression.
    ''' </summary>
    Public Overrides Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "") As String
        Try
            Dim methodName As String = delegateTokens.ToTargetLanguage()
            Dim returnValue As System.Type = EventHandlerType()
            If IsNothing(returnValue) Then Return ""
            Dim returnString As String = "new " + Replace(returnValue.FullName, "+", ".") + "(" + methodName + ")"
            Return returnString
        Catch ex As Exception
            Return "new System.EventHandler()"
        End Try
    End Function

    ''' <summary>
    ''' Picks the type that a use of the member yields: the property type, the field type, the
    ''' event's handler delegate type or the method's return type. Constructors, nested types and
    ''' other kinds fall back to the declaring type. The setter ignores its value.
    ''' </summary>
    Public Overrides Property Type() As IIdentifierDefinition
        Get
            If m_MemberInfo.MemberType = MemberTypes.Property Then
                Dim pi As PropertyInfo = CType(m_MemberInfo, PropertyInfo)
                Return ExternalType.InstanceFor(pi.PropertyType)
            ElseIf m_MemberInfo.MemberType = MemberTypes.Field Then
                Dim pi As FieldInfo = CType(m_MemberInfo, FieldInfo)
                Return ExternalType.InstanceFor(pi.FieldType)
            ElseIf m_MemberInfo.MemberType = MemberTypes.Event Then
                Dim pi As EventInfo = CType(m_MemberInfo, EventInfo)
                Return ExternalType.InstanceFor(pi.EventHandlerType)
            ElseIf m_MemberInfo.MemberType = MemberTypes.Method Then
                Dim pi As MethodInfo = CType(m_MemberInfo, MethodInfo)
                Return ExternalType.InstanceFor(pi.ReturnType)
            Else
                Return ExternalType.InstanceFor(MemberInfo.DeclaringType)
            End If

        End Get
        Set(ByVal Value As IIdentifierDefinition)
        End Set
    End Property

    Public Overrides Function IsTypeDefinition() As Boolean
        Try
            ' Only a nested type member counts as a type definition; every other member kind gives
            ' False.
            If m_MemberInfo.MemberType = MemberTypes.NestedType Then Return True
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Public Overrides Function FullName() As String
        Try
            ' Joins the declaring type's full name and the member name, so System.String with
            ' Length gives System.String.Length. A member with no declaring type throws here and
            ' yields an empty string.
            Return m_MemberInfo.DeclaringType.FullName & "." & m_MemberInfo.Name
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Caches IsIndexable. The Set flag separates a computed False from a value not yet computed,
    ''' and neither field is ever reset, so the first answer holds for the life of the wrapper.
    ''' </summary>
    Private _IsIndexable As Boolean = False
    Private _IsIndexableSet As Boolean = False
    Public Overrides Function IsIndexable() As Boolean
        Try
            If _IsIndexableSet Then Return _IsIndexable
            Dim t As ExternalType
            If m_MemberInfo.MemberType = MemberTypes.Field Then
                t = ExternalType.InstanceFor(CType(m_MemberInfo, FieldInfo).FieldType)
            Else
                ' For any member other than a field, the first check uses the runtime class of the
                ' MemberInfo object; properties go on to the checks below only when that class is
                ' not indexable.
                t = ExternalType.InstanceFor(m_MemberInfo.GetType)
            End If
            If t.IsIndexable Then
                _IsIndexable = True
            ElseIf m_MemberInfo.MemberType = MemberTypes.Property Then
                Dim pi As PropertyInfo = CType(m_MemberInfo, PropertyInfo)
                Dim parameters() As ParameterInfo = pi.GetIndexParameters()
                ' A property with index parameters, such as Item(index), is indexable whatever its
                ' type. Otherwise the type of its value decides.
                If parameters.Length > 0 Then
                    _IsIndexable = True
                ElseIf pi.PropertyType Is Nothing Then
                    _IsIndexable = False
                Else
                    t = ExternalType.InstanceFor(pi.PropertyType)
                    _IsIndexable = t.IsIndexable
                End If
            End If
            ' Reached by every path without an exception; a method whose first check fails keeps
            ' the initial False.
            _IsIndexableSet = True
            Return _IsIndexable
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Public Overrides Function IsTypeWithDefaultProperty() As Boolean
        Try
            ' Delegates to the ExternalType returned by Type; any failure is reported and gives
            ' False.
            Return Type.IsTypeWithDefaultProperty
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Public Overrides Function IsDefaultProperty() As Boolean
        Try
            If MemberInfo.MemberType = MemberTypes.Property Then
                ' GetDefaultMembers lists the members named by the declaring type's
                ' DefaultMemberAttribute, so a property such as Item on a type whose default
                ' member is Item matches by name.
                For Each mi As System.Reflection.MemberInfo In MemberInfo.DeclaringType.GetDefaultMembers
                    If mi.Name = MemberInfo.Name Then Return True
                Next mi
            End If
            ' Properties that do not match, and all other member kinds, take the answer from the
            ' ExternalType that Type returns.
            Return Type.IsDefaultProperty
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Public Overrides Function DefaultPropertyType() As IIdentifierDefinition
        Try
            ' The default property's type is taken from the member's Type, with Nothing when that
            ' lookup throws.
            Return Type.DefaultPropertyType
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    Public Overrides Function DefaultPropertyName() As String
        Try
            ' The default property's name is taken from the member's Type, with an empty string
            ' when that lookup throws.
            Return Type.DefaultPropertyName
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function
End Class
