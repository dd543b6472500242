' Wraps a reflected assembly so the converter can resolve source terms against it. ResolveTerm
' tries a fixed series of lookups: a direct type name, the assembly's module types, the file's
' imports, the project's imports, a namespace match, and finally each known namespace as a prefix.
' On the first hit it sets the term's definition and resolution type. The lazily built
' ExternalModules and Namespaces tables feed those lookups. Misses can be cached in the shared
' Rejects table, and every outcome can be written to a shared log, which OpenLog must open before
' use and CloseLog ends.
Option Strict Off
Imports System.Reflection
Imports System.IO
Public NotInheritable Class ExternalAssembly
    Inherits ExternalObject

    'This class holds an instance of the Assembly type
    Private m_Assembly As Assembly
    ''' <summary>
    ''' Shared by all instances; each key is the assembly's full name, a dot and the unit name of a
    ''' failed lookup, and each value is Nothing. It is read and filled only while
    ''' CacheExternalAssemblyRejects is on.
    ''' </summary>
    Public Shared Rejects As New Hashtable

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal a As Assembly)
        Me.New()
        Me.Assembly = a
    End Sub

    Public Property Assembly() As Assembly
        Get
            Return m_Assembly
        End Get
        Set(ByVal Value As Assembly)
            m_Assembly = Value
        End Set
    End Property

    Public ReadOnly Property Name() As String
        Get
            Dim s As String()

            Try
                If Not IsNothing(Assembly) Then
                    ' Keeps the text before the first comma of the full name, so "Foo.Bar,
                    ' Culture=neutral" gives "Foo.Bar"; a missing assembly or any failure gives an
                    ' empty string.
                    s = Assembly.FullName.Split(",")
                    If UBound(s) >= 0 Then Return s(0)
                End If
            Catch ex As Exception

            End Try
            Return ""
        End Get
    End Property

    Public Overloads Overrides Function FullName() As String
        ' Reads the field directly, so an assembly must already be set.
        Return m_Assembly.FullName
    End Function

    'Returns the number of concatenated terms that make up the calling term name
    Default Public ReadOnly Property StartingTerm(ByVal t As IdentifierReferenceToken) As Integer
        Get
            ' Matches when the assembly name equals the whole reference or is a dotted prefix of
            ' it, ignoring case. For name "System.Xml" and reference "System.Xml.XmlDocument", the
            ' first eleven upper-cased characters are "SYSTEM.XML.", which equals the name plus a
            ' dot, so the result is 2. A reference of "System.Xmlx" does not match, and an empty
            ' name always gives 0.
            If Me.Name.Length > 0 AndAlso (Me.Name.ToUpper = t.Value.ToUpper OrElse Me.Name.ToUpper & "." = Left$(t.Value.ToUpper, Me.Name.ToUpper.Length + 1)) Then
                Return Me.Name.Split(".").Length
            End If
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Single writer shared by all instances; it stays Nothing until OpenLog runs, so OpenLog must
    ''' come before any resolution while LogExternalAssemblyResolutions is on.
    ''' </summary>
    Private Shared LogFile As StreamWriter

    Public Shared Sub OpenLog()
        ' Creates the file anew, overwriting any earlier content.
        LogFile = New StreamWriter("c:\v\ExternalAssembly.txt")
    End Sub

    Public Shared Sub CloseLog()
        LogFile.Close()
    End Sub

    ''' <summary>
    ''' Returns True and fills the term's ResolutionType, plus its Definition for type hits, on the
    ''' first lookup that succeeds. A type that is found but refused by CanAssignDefinition lets the
    ''' search go on. Each success leaves through Exit Try, which skips the miss path and reaches
    ''' the success log and Return True.
    ''' </summary>
    Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Dim t As System.Type
            Dim n As Integer
            Dim unitName As String, fullNamespace As String
            Dim et As ExternalType
            Dim em As ExternalModule
            Dim idef As ImportDefinition
            Dim s As String
            Dim dt1 As ExternalType
            Dim v As String
            Dim definitionName As String
            Try

                n = 0
                If term.Token.IsIdentifierReferenceToken Then
                    ' n stays 0 for tokens other than identifier references; it decides whether
                    ' reject caching applies and is written to the log.
                    n = CType(term.Token, IdentifierReferenceToken).CallingArgumentsCount
                End If

                ' An explicit identifier replaces the term's own text as the name to look up, and
                ' it also turns off the import searches below.
                If identifier = "" Then
                    unitName = term.Text
                Else
                    unitName = identifier
                End If

                ' An empty name skips every lookup and goes straight to the miss path.
                If unitName.Length <> 0 Then
                    'If we have a list of already rejected terms, we can return false early
                    If ModMain.CacheExternalAssemblyRejects Then
                        If n = 0 Then
                            If Not includeProtected Then
                                ' A hit means an identical earlier lookup already failed, so this
                                ' returns False without logging. Under the same conditions, this
                                ' check also keeps the later Rejects.Add from meeting the same key
                                ' twice.
                                If Rejects.ContainsKey(FullName() & "." & unitName) Then Return False
                            End If
                        End If
                    End If

                    'First check if it is an external type
                    t = Nothing
                    If Not IsNothing(Assembly) Then
                        ' GetType does not throw on a miss and ignores case. The second try
                        ' prefixes the assembly's simple name, so unit "Foo" in assembly "Bar"
                        ' also tries "Bar.Foo".
                        t = Assembly.GetType(unitName, False, True)
                        If IsNothing(t) Then
                            t = Assembly.GetType(Name & "." & unitName, False, True)
                        End If
                        If Not IsNothing(t) Then
                            et = ExternalType.InstanceFor(t)
                            If term.CanAssignDefinition(et) Then
                                term.Definition = et
                                term.ResolutionType = ResolutionType.EXTERNAL_ASSEMBLY_TYPE
                                Exit Try
                            End If
                        End If
                    End If

                    'Check if it is a module (where the module is a class with code that contains only global functions
                    For Each em In ExternalModules.Contents
                        ' Modules are searched with the same identifier and with includeProtected
                        ' forced to False; the module named SystemIcons is passed over.
                        If em.Name <> "SystemIcons" Then
                            If em.ResolveTerm(term, identifier, False) Then
                                term.ResolutionType = ResolutionType.EXTERNAL_ASSEMBLY_MODULE_TYPE
                                Exit Try
                            End If
                        End If
                    Next em

                    If identifier = "" Then
                        'Check if the term can be resolved as a type defined in one of it's imports
                        For Each idef In term.Token.File.ImportDefinitions.Contents
                            If Not IsNothing(Assembly) Then
                                Try
                                    ' Each file import's type name is tried as a namespace prefix;
                                    ' a failing lookup is swallowed so the remaining imports are
                                    ' still tried.
                                    t = Assembly.GetType(CType(idef.TypeName, IdentifierToken).Value & "." & unitName, False, True)
                                Catch
                                End Try
                                If Not IsNothing(t) Then
                                    et = ExternalType.InstanceFor(t)
                                    If term.CanAssignDefinition(et) Then
                                        term.Definition = et
                                        term.ResolutionType = ResolutionType.FILE_IMPORTS_EXTERNAL_TYPE
                                        Exit Try
                                    End If
                                End If
                            End If
                        Next idef

                        'Check if the term can be resolved as a type defined in one of it's imports
                        For Each s In term.Token.Project.ImportDefinitions.Values
                            ' Project-level imports are searched after file imports, so a file
                            ' import wins when both lead to an assignable type.
                            If Not IsNothing(Assembly) Then
                                t = Assembly.GetType(s & "." & unitName, False, True)
                                If Not IsNothing(t) Then
                                    et = ExternalType.InstanceFor(t)
                                    If term.CanAssignDefinition(et) Then
                                        term.Definition = et
                                        term.ResolutionType = ResolutionType.PROJECT_IMPORTS_EXTERNAL_TYPE
                                        Exit Try
                                    End If
                                End If
                            End If
                        Next s

                    End If

                    ' NamespaceMatch accepts an exact namespace or a leading part of one, so
                    ' "SYSTEM" matches the key "SYSTEM.XML". Only an exact match finds a value on
                    ' the next line. On a prefix-only match fullNamespace is Nothing, so the term
                    ' is still marked as a namespace, but its text is not corrected and nothing is
                    ' cached.
                    If NamespaceMatch(unitName.ToUpper) Then
                        term.ResolutionType = ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE
                        term.IsNamespace = True
                        fullNamespace = CStr(Namespaces(unitName.ToUpper))
                        If Not fullNamespace Is Nothing Then
                            ' The first dot-separated part of the found namespace that
                            ' ShouldCorrectSpelling accepts for the term's text replaces that
                            ' text.
                            For Each v In fullNamespace.Split(".")
                                If ModMain.ShouldCorrectSpelling(v, term.Text) Then
                                    term.Text = v
                                    Exit For
                                End If
                            Next v
                            ModNamespaceCache.AddToNamespaceCache(fullNamespace)
                        End If
                        Exit Try
                    End If

                    'Caculate all the fully qualified type names that are currently a match for the term's identifier
                    For Each ns As String In Namespaces.Keys
                        ' Keys are upper-case, but GetType ignores case, so the upper-cased
                        ' qualified name still finds the type. With no assembly, Namespaces is
                        ' empty and this loop does not run.
                        definitionName = ns & "." & unitName
                        t = Assembly.GetType(definitionName, False, True)
                        If Not IsNothing(t) Then
                            dt1 = ExternalType.InstanceFor(t)
                            If term.CanAssignDefinition(dt1) Then
                                term.Definition = dt1
                                term.ResolutionType = ResolutionType.EXTERNAL_ASSEMBLY_TYPE_WITH_NAMESPACE_PREFIX
                                Exit Try
                            End If
                        End If
                    Next ns

                End If

                If ModMain.LogExternalAssemblyResolutions Then
                    ' Miss record, comma-separated: assembly name, term text, identifier,
                    ' includeProtected, argument count, 0 and the word nothing.
                    LogFile.WriteLine(Name & "," & term.Text & "," & identifier & "," & includeProtected.ToString & "," & n & ",0,nothing")
                End If

                If ModMain.CacheExternalAssemblyRejects Then
                    If n = 0 Then
                        If Not includeProtected Then
                            ' Only lookups with no calling arguments and without includeProtected
                            ' are remembered, which matches the early check above.
                            Rejects.Add(FullName() & "." & unitName, Nothing)
                        End If
                    End If
                End If
                Return False

            Catch ex As Exception
                ' An error counts as a miss but is neither cached nor logged.
                Return False
            End Try

            ' Reached only through an Exit Try. The success record ends with 1 and the
            ' definition's full name, or with nothing when the term has no definition.
            If ModMain.LogExternalAssemblyResolutions Then
                v = "nothing"
                If Not IsNothing(term.Definition) Then v = term.Definition.FullName
                LogFile.WriteLine(Name & "," & term.Text & "," & identifier & "," & includeProtected.ToString & "," & n & ",1," & v)
            End If
            Return True
        End Get
    End Property

    Private Function NamespaceMatch(ByVal namespaceString As String) As Boolean
        Try
            If Namespaces.ContainsKey(namespaceString) Then Return True
            For Each s As String In Namespaces.Keys
                ' namespaceString arrives upper-cased and the keys are upper-case, so this tests,
                ' regardless of case, whether some namespace starts with the given one followed by
                ' a dot.
                If Left(s, namespaceString.Length + 1) = namespaceString & "." Then Return True
            Next s
            Return False
        Catch ex As Exception 'occurs when assembly can't be resolved from the GAC.  We end up needing to resolve based on the VB and VB.net namespaces, so we die here.
            Return False
        End Try
    End Function

    Private m_ExternalModules As ExternalModuleCollection
    ''' <summary>
    ''' Built once, on first read. Of a module whose types partly fail to load, the types that
    ''' loaded are used; the result is an empty collection when there is no assembly.
    ''' </summary>
    ReadOnly Property ExternalModules() As ExternalModuleCollection
        Get
            Try
                If IsNothing(m_ExternalModules) Then
                    m_ExternalModules = New ExternalModuleCollection

                    If Not IsNothing(Assembly) Then
                        For Each m As System.Reflection.Module In Assembly.GetModules
                            ' A failure inside one module drops that module's remaining types and
                            ' moves on to the next module.
                            Try
                                Dim types() As System.Type
                                Try
                                    types = m.GetTypes
                                Catch loadEx As ReflectionTypeLoadException
                                    ' The exception's Types array holds Nothing in place of each
                                    ' type that could not load, which is why the loop below checks
                                    ' for Nothing.
                                    types = loadEx.Types
                                End Try
                                For Each t As System.Type In types
                                    If Not IsNothing(t) AndAlso ExternalModule.IsModule(t) Then
                                        m_ExternalModules.Add(New ExternalModule(t))
                                    End If
                                Next t
                            Catch ex As Exception
                            End Try
                        Next m
                    End If
                End If
            Catch ex As Exception
            End Try
            Return m_ExternalModules
        End Get
    End Property

    Private m_Namespaces As Hashtable
    ''' <summary>
    ''' Built once, on first read. If some types fail to load, the types that loaded are used; on
    ''' any other failure the table stays partly filled and is not rebuilt. Setting Nothing forces
    ''' a rebuild on the next read.
    ''' </summary>
    Property Namespaces() As Hashtable
        Get
            Try
                If IsNothing(m_Namespaces) Then
                    'key is the namespace identifier in all uppercase,
                    'value is namespace identifier in the case in which it was found
                    m_Namespaces = New Hashtable
                    If Not IsNothing(Assembly) Then
                        Try
                            Dim types() As System.Type
                            Try
                                types = Assembly.GetTypes
                            Catch loadEx As ReflectionTypeLoadException
                                types = loadEx.Types
                            End Try
                            For Each t As System.Type In types
                                ' Types in the global namespace have no namespace and are skipped;
                                ' when one namespace appears in several casings, the first casing
                                ' met is kept.
                                If Not IsNothing(t) AndAlso Not IsNothing(t.Namespace) AndAlso Not m_Namespaces.ContainsKey(t.Namespace.ToUpper) Then
                                    m_Namespaces.Add(t.Namespace.ToUpper, t.Namespace)
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Catch ex As Exception
            End Try
            Return m_Namespaces
        End Get
        Set(ByVal Value As Hashtable)
            m_Namespaces = Value
        End Set
    End Property

End Class
