' Wraps a reflection MemberInfo from a compiled assembly so the converter can ask the same
' identifier questions of it as of source definitions. InstanceFor hands out one cached wrapper
' per MemberInfo from a shared hashtable, and ClearCache discards that table. The queries switch
' on MemberType: properties, fields, events and methods are mapped to an ExternalType for the type
' they yield, and nested types and constructors to the type itself or its declaring type.
' ResolveTerm and the default-property queries are then delegated to that ExternalType. Most
' failures are caught and turned into neutral answers such as False, "", Nothing or an empty
' argument collection.
Imports System.Reflection

Public NotInheritable Class ExternalMemberInfo
    Inherits ExternalObject

    ''' <summary>
    ''' Keyed by the MemberInfo object, with the wrapper built for it as the value, and shared by
    ''' every caller of InstanceFor.
    ''' </summary>
    Private Shared _externalMemberInfoCache As New Hashtable

    Public Shared Sub ClearCache()
        ' Swaps in a new table rather than emptying the old one, so wrappers already handed out
        ' stay usable, but later lookups build fresh instances with fresh memoized state.
        _externalMemberInfoCache = New Hashtable
    End Sub

    ''' <summary>
    ''' Repeated calls for the same member return the same wrapper, so per-instance memos such as
    ''' the IsIndexable result are shared. If the table operation throws (Hashtable rejects a
    ''' Nothing key, for example), the error goes to HandleException and an uncached wrapper is
    ''' returned instead.
    ''' </summary>
    Public Shared Function InstanceFor(ByVal mi As MemberInfo) As ExternalMemberInfo
        Try
            If _
            Not _externalMemberInfoCache.ContainsKey(mi) _
            Then _
            _externalMemberInfoCache.Add(mi, New ExternalMemberInfo(mi))
            Return CType(_externalMemberInfoCache(mi), ExternalMemberInfo)
        Catch ex As Exception
            HandleException(ex)
            Return New ExternalMemberInfo(mi)
        End Try
    End Function

    Public Shared Function InstanceFor(ByVal m As ExternalMemberInfo) As ExternalMemberInfo
        ' Looks up the wrapper cached for m's underlying member, which need not be m itself if m
        ' was built directly with New.
        Return InstanceFor(m.m_MemberInfo)
    End Function

    ''' <summary>
    ''' Methods report their own parameters, and properties report the parameters of their getter,
    ''' which are the index parameters of an indexed property. Any other member kind, and any
    ''' exception, gives an empty collection.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property Arguments() _
    As ArgumentDefinitionCollection
        Get
            Try
                Select Case MemberInfo.MemberType
                    Case MemberTypes.Method
                        Dim mi As MethodInfo = DirectCast(MemberInfo, MethodInfo)
                        Return _
                        New ArgumentDefinitionCollection(mi.GetParameters())
                    Case MemberTypes.Property
                        Dim pi As PropertyInfo = _
                        DirectCast(MemberInfo, PropertyInfo)
                        ' GetGetMethod() without arguments finds only a public getter, so a
                        ' write-only property or one with a non-public getter falls to the empty
                        ' collection.
                        Dim mi As MethodInfo = pi.GetGetMethod()
                        If mi Is Nothing Then
                            Return New ArgumentDefinitionCollection
                        Else
                            Return New ArgumentDefinitionCollection( _
                            mi.GetParameters())
                        End If
                    Case Else
                        Return New ArgumentDefinitionCollection
                End Select
            Catch ex As Exception
                Return New ArgumentDefinitionCollection
            End Try
        End Get
    End Property

    Private m_MemberInfo As MemberInfo
    Public Property MemberInfo() As MemberInfo
        Get
            Return m_MemberInfo
        End Get
        Set(ByVal Value As MemberInfo)
            m_MemberInfo = Value
        End Set
    End Property

    Public Overloads Overrides Function IsExternalMemberInfo() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' A single term is built from the member's name, and assignments are ignored, so the terms
    ''' always reflect the reflected member.
    ''' </summary>
    Public Overloads Overrides Property Terms() As TermCollection
        Get
            Return _
            New TermCollection(MemberInfo.Name, Nothing)
        End Get
        Set(ByVal Value As TermCollection)
            ' Do nothing.
        End Set
    End Property

    Public Overrides ReadOnly Property ModuleName() As String
        Get
            ' The declaring type's name is treated as a module name only when
            ' ExternalModule.IsModule recognises that type as a VB standard module. Otherwise ""
            ' is returned.
            If ExternalModule.IsModule(MemberInfo.DeclaringType) Then
                Return MemberInfo.DeclaringType.Name
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Events, custom members and any member type not listed count as methods here, while
    ''' constructors do not.
    ''' </summary>
    Public Overloads Overrides Function IsMethod() As Boolean
        Select Case MemberInfo.MemberType
            Case MemberTypes.Constructor
                Return False
            Case MemberTypes.Custom
                Return True
            Case MemberTypes.Event
                Return True
            Case MemberTypes.Field
                Return False
            Case MemberTypes.Method
                Return True
            Case MemberTypes.NestedType
                Return False
            Case MemberTypes.Property
                Return False
            Case MemberTypes.TypeInfo
                Return False
            Case Else
                Return True
        End Select
    End Function

    Public Overloads Overrides Function IsProperty() As Boolean
        Select Case MemberInfo.MemberType
            Case MemberTypes.Constructor
                Return False
            Case MemberTypes.Custom
                Return False
            Case MemberTypes.Event
                Return False
            Case MemberTypes.Field
                Return False
            Case MemberTypes.Method
                Return False
            Case MemberTypes.NestedType
                Return False
            Case MemberTypes.Property
                Return True
            Case MemberTypes.TypeInfo
                Return False
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Both fields and properties count as variables. IsField and IsProperty separate the two.
    ''' </summary>
    Public Overloads Overrides Function IsVariable() As Boolean
        Select Case MemberInfo.MemberType
            Case MemberTypes.Constructor
                Return False
            Case MemberTypes.Custom
                Return False
            Case MemberTypes.Event
                Return False
            Case MemberTypes.Field
                Return True
            Case MemberTypes.Method
                Return False
            Case MemberTypes.NestedType
                Return False
            Case MemberTypes.Property
                Return True
            Case MemberTypes.TypeInfo
                Return False
            Case Else
                Return False
        End Select
    End Function

    Public Overloads Overrides Function IsField() As Boolean
        Select Case MemberInfo.MemberType
            Case MemberTypes.Constructor
                Return False
            Case MemberTypes.Custom
                Return False
            Case MemberTypes.Event
                Return False
            Case MemberTypes.Field
                Return True
            Case MemberTypes.Method
                Return False
            Case MemberTypes.NestedType
                Return False
            Case MemberTypes.Property
                Return False
            Case MemberTypes.TypeInfo
                Return False
            Case Else
                Return False
        End Select
    End Function

    Public Overloads Overrides Function IsUnknown() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' A field or property is tested by its own type, any other member by its declaring type.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property IsArray() As Boolean
        Get
            Dim t As Type = MemberInfo.DeclaringType
            If TypeOf MemberInfo Is FieldInfo Then t = CType(MemberInfo, FieldInfo).FieldType
            If TypeOf MemberInfo Is PropertyInfo Then t = CType(MemberInfo, PropertyInfo).PropertyType
            If t.IsArray Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' A following term is resolved against the type this member yields. For example, with a String
    ''' property, a term Length is looked up on the ExternalType for System.String. Constructors and
    ''' nested types resolve against their declaring or own type. Events and other member kinds, and
    ''' any exception, give False.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property ResolveTerm( _
    ByVal term As Term, Optional ByVal identifier As String = "", _
    Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Try
                Dim memberType As MemberTypes = _
                m_MemberInfo.MemberType
                Select Case memberType
                    Case MemberTypes.Property
                        Dim propInfo As PropertyInfo = _
                        CType(m_MemberInfo, PropertyInfo)
                        Dim et As ExternalType = _
                        ExternalType.InstanceFor(propInfo.PropertyType)
                        Return et.ResolveTerm(term, identifier)
                    Case MemberTypes.Method
                        Dim methInfo As MethodInfo = _
                        CType(m_MemberInfo, MethodInfo)
                        Dim et As ExternalType = _
                        ExternalType.InstanceFor(methInfo.ReturnType)
                        Return et.ResolveTerm(term, identifier)
                    Case MemberTypes.Field
                        Dim fldInfo As FieldInfo = _
                        CType(m_MemberInfo, FieldInfo)
                        Dim et As ExternalType = _
                        ExternalType.InstanceFor(fldInfo.FieldType)
                        Return et.ResolveTerm(term, identifier)
                    Case MemberTypes.Constructor
                        Dim ctorInfo As ConstructorInfo = _
                        CType(m_MemberInfo, ConstructorInfo)
                        Dim et As ExternalType = _
                        ExternalType.InstanceFor( _
                        ctorInfo.DeclaringType)
                        Return et.ResolveTerm(term, identifier)
                    Case MemberTypes.NestedType
                        Dim et As ExternalType = _
                        ExternalType.InstanceFor(DirectCast( _
                            m_MemberInfo, System.Type))
                        Return et.ResolveTerm(term, identifier)
                    Case Else
                        Return False
                End Select
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Only methods (via MethodInfo.IsStatic) and fields (via FieldInfo.IsStatic) can report True.
    ''' Any exception, including a failed cast, yields False.
    ''' </summary>
    Public Overloads Overrides Function IsShared() As Boolean
        Try
            If IsMethod() Then
                Dim methInfo As MethodInfo = DirectCast( _
                MemberInfo, MethodInfo)
                Return methInfo.IsStatic
            ElseIf IsField() Then
                Dim fldInfo As FieldInfo = DirectCast( _
                MemberInfo, FieldInfo)
                Return fldInfo.IsStatic
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Non-events leave the function without a Return statement, so it yields the Boolean default,
    ''' False.
    ''' </summary>
    Public Function IsEvent() As Boolean
        If m_MemberInfo.MemberType = MemberTypes.Event Then
            Return True
        End If
    End Function

    Public Function EventInfo() As EventInfo
        If Not IsEvent() Then Return Nothing
        Return DirectCast(MemberInfo, EventInfo)
    End Function

    Public Function EventHandlerType() As System.Type
        If IsNothing(EventInfo) Then Return Nothing
        Return EventInfo.EventHandlerType
    End Function

    ''' <summary>
    ''' Builds a delegate construction expression from the event's handler type. For example, an
    ''' EventHandler event with delegate tokens rendering as OnClick gives "new
    ''' System.EventHandler(OnClick)". A nested handler type Outer+Inner is written Outer.Inner.
    ''' Non-events give "", and any exception gives the fixed text "new System.EventHandler()".
    ''' </summary>
    Public Overloads Overrides Function TargetLanguageEventHandler( _
    ByVal delegateTokens As DelegateTokenCollection, _
    Optional ByVal qualifier As String = "") As String
        Try
            Dim delegateName As String = delegateTokens.ToTargetLanguage("")
            Dim handlerType As System.Type = EventHandlerType()
            If IsNothing(handlerType) Then Return ""
            Return _
            "new " & _
            Replace(handlerType.FullName, "+", ".") & _
            "(" & delegateName & ")"
        Catch ex As Exception
            Return "new System.EventHandler()"
        End Try
    End Function

    ''' <summary>
    ''' Properties, fields, events and methods map to their property type, field type, handler type
    ''' and return type. Any other kind, such as a constructor, maps to the declaring type. The
    ''' setter ignores assignments.
    ''' </summary>
    Public Overloads Overrides Property Type() As IIdentifierDefinition
        Get
            If m_MemberInfo.MemberType = _
            MemberTypes.Property Then
                Dim pi As PropertyInfo = _
                DirectCast(m_MemberInfo, PropertyInfo)
                Return ExternalType.InstanceFor(pi.PropertyType)
            ElseIf m_MemberInfo.MemberType = _
            MemberTypes.Field Then
                Dim fi As FieldInfo = _
                DirectCast(m_MemberInfo, FieldInfo)
                Return ExternalType.InstanceFor(fi.FieldType)
            ElseIf m_MemberInfo.MemberType = _
            MemberTypes.Event Then
                Dim ei As EventInfo = _
                DirectCast(m_MemberInfo, EventInfo)
                Return ExternalType.InstanceFor(ei.EventHandlerType)
            ElseIf m_MemberInfo.MemberType = _
            MemberTypes.Method Then
                Dim mi As MethodInfo = _
                DirectCast(m_MemberInfo, MethodInfo)
                Return ExternalType.InstanceFor(mi.ReturnType)
            Else
                Return ExternalType.InstanceFor(MemberInfo.DeclaringType)
            End If
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            ' Do nothing.
        End Set
    End Property

    Public Overloads Overrides Function IsTypeDefinition() As Boolean
        Try
            If m_MemberInfo.MemberType = _
            MemberTypes.NestedType Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For example, the Length member of System.String gives "System.String.Length". A member with
    ''' no declaring type throws, and the catch reports the error and returns "".
    ''' </summary>
    Public Overloads Overrides Function FullName() As String
        Try
               Return _
               m_MemberInfo.DeclaringType.FullName & "." & _
               m_MemberInfo.Name
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Leaves m_MemberInfo as Nothing, so members that read it throw or fall into their catch until
    ''' MemberInfo is assigned.
    ''' </summary>
    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal mi As MemberInfo)
        MyBase.new()
        m_MemberInfo = mi
    End Sub

    ''' <summary>
    ''' Memo for IsIndexable. _IsIndexableSet records that the value was computed, so a computed
    ''' False is not recomputed on later calls.
    ''' </summary>
    Private _IsIndexable As Boolean = False
    Private _IsIndexableSet As Boolean = False
    ''' <summary>
    ''' A field takes its indexability from its field type. A property is indexable when it has
    ''' index parameters, and otherwise takes it from its property type. An exception skips setting
    ''' the memo, so the next call tries again.
    ''' </summary>
    Public Overloads Overrides Function IsIndexable() As Boolean
        Try
            If _IsIndexableSet Then Return _IsIndexable
            Dim et As ExternalType = _
            ExternalType.InstanceFor(m_MemberInfo.GetType())
            If et.IsIndexable Then
                _IsIndexable = True
            ElseIf _
            m_MemberInfo.MemberType = MemberTypes.Field Then
                Dim fi As FieldInfo = _
                DirectCast(m_MemberInfo, FieldInfo)
                et = ExternalType.InstanceFor(fi.FieldType)
                _IsIndexable = et.IsIndexable
            ElseIf _
            m_MemberInfo.MemberType = MemberTypes.Property Then
                Dim pi As PropertyInfo = _
                DirectCast(m_MemberInfo, PropertyInfo)
                Dim piArr() As ParameterInfo = pi.GetIndexParameters()
                ' A property such as Item(ByVal i As Integer) has one index parameter, so it is
                ' indexable without consulting its type.
                If piArr.Length > 0 Then
                    _IsIndexable = True
                Else
                    If pi.PropertyType Is Nothing Then
                        _IsIndexable = False
                    Else
                        et = _
                        ExternalType.InstanceFor(pi.PropertyType)
                        _IsIndexable = et.IsIndexable
                    End If
                End If
            End If
            _IsIndexableSet = True
            Return _IsIndexable
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The next four queries forward to the ExternalType from Type and map any exception to False,
    ''' Nothing or "".
    ''' </summary>
    Public Overloads Overrides Function IsTypeWithDefaultProperty() _
    As Boolean
        Try
            Return Type.IsTypeWithDefaultProperty
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Public Overloads Overrides Function IsDefaultProperty() As Boolean
        Try
            ' A property is a default property when its name is among the declaring type's default
            ' members, which come from DefaultMemberAttribute (String's Chars, for example).
            ' Otherwise the answer comes from the type this member yields.
            If MemberInfo.MemberType = MemberTypes.Property Then
                Dim members() As MemberInfo = _
                MemberInfo.DeclaringType.GetDefaultMembers()
                Dim member As MemberInfo
                For Each member In members
                    If member.Name = MemberInfo.Name Then Return True
                Next
            End If
            Return Type.IsDefaultProperty
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Public Overloads Overrides Function DefaultPropertyType() _
    As IIdentifierDefinition
        Try
            Return Type.DefaultPropertyType
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    Public Overloads Overrides Function DefaultPropertyName() As String
        Try
            Return Type.DefaultPropertyName
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

End Class
