' Wraps a reflected .NET assembly so that identifiers in converted code can be resolved against
' its types, modules and namespaces. ResolveTerm tries its cases in a fixed order and stops at the
' first one that assigns the term: the name as a type, the name as a type under the assembly's
' simple name, the assembly's modules, file-level and project-level imports, a namespace match,
' and finally a type under any namespace in the assembly. ExternalModules and Namespaces are each
' built on first use and kept per instance. Misses go into the shared Rejects table so the same
' lookup can stop early next time. If resolution logging is on, OpenLog must run before any
' ResolveTerm call and CloseLog after the last one.
Option Strict On
Imports System.Reflection
Imports System.IO

Public NotInheritable Class ExternalAssembly : Inherits ExternalObject

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Chains to the default constructor and then stores the assembly. Name, the namespace table
    ''' and the module list all derive from that assembly.
    ''' </summary>
    Public Sub New(ByVal a As Assembly)
        Me.New()
        Assembly = a
    End Sub

    Private m_Assembly As Assembly
    Public Property Assembly() As Assembly
        Get
            Assembly = m_Assembly
        End Get
        Set(ByVal Value As Assembly)
            m_Assembly = Value
        End Set
    End Property


    ''' <summary>
    ''' The simple name is the first comma-separated part of the full name. For example,
    ''' "System.Xml, Version=…, Culture=…" gives "System.Xml". A missing assembly or any exception
    ''' gives an empty string.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            Try
                If IsNothing(Assembly) = False Then
                    Dim stringParts() As String = Assembly.FullName.Split(New Char() {","c})
                    If UBound(stringParts) >= 0 Then
                        Name = stringParts(0)
                        ' Exit Try skips the empty-string default below. That default is therefore
                        ' reached only when no assembly is set.
                        Exit Try
                    End If
                End If
                Name = ""
            Catch e As Exception
                Name = ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns how many dotted parts the assembly name has when the token value starts with that
    ''' name, compared without regard to case, and the match ends at the end of the value or at a
    ''' dot. Otherwise it returns 0. For example, with name "System.Xml", the value
    ''' "system.xml.XmlDocument" gives 2, while "System.XmlFoo" gives 0 because its eleventh
    ''' character is "F".
    ''' </summary>
    Default Public ReadOnly Property StartingTerm(ByVal t As IdentifierReferenceToken) As Integer
        Get
            If Name.ToUpper = Left(t.Value.ToUpper, Name.ToUpper.Length) AndAlso (t.Value.Length = Name.Length OrElse Mid(t.Value, Name.Length + 1, 1) = ".") Then Return Name.Split(New Char() {"."c}).Length
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' A single writer shared by every instance, so all assemblies log to one file.
    ''' </summary>
    Shared LogFile As StreamWriter
    Public Shared Sub OpenLog()
        ' Uses a fixed path and overwrites any existing file there. The directory must already
        ' exist, or the constructor throws.
        LogFile = New StreamWriter(path:="c:\v\ExternalAssembly.txt")
    End Sub
    ''' <summary>
    ''' Requires OpenLog to have run first; otherwise LogFile is Nothing and Close throws.
    ''' </summary>
    Public Shared Sub CloseLog()
        LogFile.Close()
    End Sub

    Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", _
                                            Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Try
                ' The argument count is known only for identifier references. A non-zero count
                ' turns off both reading and writing of the reject cache for this call.
                Dim callingArgumentsCount As Integer = 0
                If term.Token.IsIdentifierReferenceToken Then
                    callingArgumentsCount = DirectCast(term.Token, IdentifierReferenceToken).CallingArgumentsCount
                End If

                ' A non-empty identifier argument replaces the term's own text as the name to look
                ' up. It also skips the import cases below.
                Dim identifierName As String
                'First get the identifier name to resolve
                If identifier = "" Then
                    identifierName = term.Value
                Else
                    identifierName = identifier
                End If


                ' An empty name skips every lookup and goes straight to logging and recording the
                ' rejection.
                If identifierName.Length <> 0 Then
                    'If cacheing says we already rejected this search, do nothing and stop (Accelerator)
                    If ModMain.CacheExternalAssemblyRejects AndAlso callingArgumentsCount = 0 AndAlso _
                        includeProtected = False AndAlso _
                        Rejects.ContainsKey(String.Concat(FullName, ".", identifierName)) Then
                        ' The reject key is the assembly full name, ".", and the identifier.
                        ' Hashtable keys are case-sensitive, so "foo" and "Foo" are cached
                        ' separately.
                        Return False
                    End If

                    ' Every case below reuses this variable for its GetType result.
                    Dim clrType As System.Type = Nothing

                    'Case: identifier.TypeName, and typename is in the imports list.  
                    'Need metadata not available in the namespace table to find out if Property or Delegate
                    If IsNothing(Assembly) = False Then
                        'First see if the identifier name is a fully qualified type name
                        clrType = Assembly.GetType(identifierName, False, True)

                        ' GetType is called so that it does not throw and ignores case. The second
                        ' attempt adds the simple name as a prefix; for example, assembly
                        ' "System.Xml" with identifier "XmlDocument" tries
                        ' "System.Xml.XmlDocument".
                        If IsNothing(clrType) Then
                            'Maybe the identifier is just the type name, and that it is a root namespace, to be prefixed by name here
                            'Case of Microsoft.VisualBasic?
                            clrType = Assembly.GetType(String.Concat(Name, ".", identifierName), False, True)
                        End If

                        'If it matched, this is it
                        If IsNothing(clrType) = False Then
                            Dim newExternalType As ExternalType = ExternalType.InstanceFor(clrType)
                            ' If the term refuses this type as its definition, the search goes on
                            ' to the module case instead of returning.
                            If term.CanAssignDefinition(newExternalType) Then
                                term.Definition = newExternalType
                                term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_ASSEMBLY_TYPE
                                ' All successful cases jump to the shared label, which logs the
                                ' hit and returns True.
                                GoTo ResolvedTerm
                            End If
                        End If
                    End If

                    'Case: Identifier is the name of an external module in the project
                    For Each candidateModule As ExternalModule In ExternalModules.Contents
                        ' Modules named SystemIcons are skipped. The raw identifier argument is
                        ' passed, so a module sees an empty string when the term's own text is
                        ' being resolved.
                        If candidateModule.Name <> "SystemIcons" Then
                            If candidateModule.ResolveTerm(term, identifier) Then
                                term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_ASSEMBLY_MODULE_TYPE
                                GoTo ResolvedTerm
                            End If
                        End If
                    Next candidateModule

                    ' The import cases run only when the term's own text is being resolved, never
                    ' for an explicit identifier.
                    If identifier = "" Then
                        'Case: Term is just the name of a type that is declared in an imports statement
                        For Each fileImport As ImportDefinition In term.Token.File.ImportDefinitions.Contents
                            If IsNothing(Assembly) = False Then
                                ' Any exception from the cast of the import's type name, or from
                                ' the lookup, is swallowed here.
                                Try
                                    clrType = Assembly.GetType(String.Concat(DirectCast(fileImport.TypeName, IdentifierToken).Value, ".", identifierName), False, True)
                                Catch
                                End Try
                                If IsNothing(clrType) = False Then
                                    'Make sure the term can have this object as a definition
                                    Dim newExternalType As ExternalType = ExternalType.InstanceFor(clrType)
                                    If term.CanAssignDefinition(newExternalType) Then
                                        term.Definition = newExternalType
                                        term.ResolutionType = ModResolutionTypes.ResolutionType.FILE_IMPORTS_EXTERNAL_TYPE
                                        GoTo ResolvedTerm
                                    End If
                                End If
                            End If
                        Next fileImport

                        'Case:  Term is just the name of a type that is declared in a project-level imports statement
                        For Each importTypeName As String In term.Token.Project.ImportDefinitions.Values
                            If IsNothing(Assembly) = False Then
                                clrType = Assembly.GetType(String.Concat(importTypeName, ".", identifierName), False, True)
                                If IsNothing(clrType) = False Then
                                    Dim newExternalType As ExternalType = ExternalType.InstanceFor(clrType)
                                    If term.CanAssignDefinition(newExternalType) Then
                                        term.Definition = newExternalType
                                        term.ResolutionType = ModResolutionTypes.ResolutionType.PROJECT_IMPORTS_EXTERNAL_TYPE
                                        GoTo ResolvedTerm
                                    End If
                                End If
                            End If
                        Next importTypeName
                    End If

                    'Case: Identifier is a part of a namespace
                    'Let all search methods below this get a chance before saying it is a namespace, except for the immediate case
                    If NamespaceMatch(identifierName.ToUpper) = True Then
                        ' A namespace hit marks the term as a namespace without assigning a
                        ' definition. The uppercase name is matched either exactly or as the start
                        ' of a known namespace.
                        term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE
                        term.IsNamespace = True
                        Dim namespaceString As String = CStr(Namespaces(identifierName.ToUpper))
                        ' A match on a prefix alone, such as "SYSTEM.X" against the key
                        ' "SYSTEM.XML", finds no table entry. The term is then resolved without a
                        ' spelling correction and without a cache entry.
                        If IsNothing(namespaceString) Then
                            GoTo ResolvedTerm
                        End If
                        ' The original-case namespace is split on dots. The first part that
                        ' ShouldCorrectSpelling accepts against the term's value replaces that
                        ' value; for example, "System.Xml" offers "System" and then "Xml".
                        Dim namespaceNames As String() = namespaceString.Split(New Char() {"."c})
                        For Each nameSpaceName As String In namespaceNames
                            If ModMain.ShouldCorrectSpelling(nameSpaceName, term.Value) Then
                                term.Value = nameSpaceName
                                Exit For
                            End If
                        Next nameSpaceName
                        ' Only an exact namespace key reaches this line, and its original-case
                        ' spelling is stored in the namespace cache.
                        ModNamespaceCache.AddToNamespaceCache(namespaceString)
                        GoTo ResolvedTerm
                    End If

                    'Case: Term is the name of a type is in the namespace with imports
                    For Each nameSpaceName As String In Namespaces.Keys
                        Dim clrTypeName As String = String.Concat(nameSpaceName, ".", identifierName)
                        clrType = Assembly.GetType(clrTypeName, False, True)
                        If IsNothing(clrType) = False Then
                            'Make sure the term can have this object as a definition
                            Dim newExternalType As ExternalType = ExternalType.InstanceFor(clrType)
                            If term.CanAssignDefinition(newExternalType) Then
                                term.Definition = newExternalType
                                term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_ASSEMBLY_TYPE_WITH_NAMESPACE_PREFIX
                                GoTo ResolvedTerm
                            End If
                        End If
                    Next nameSpaceName
                End If

                ' Each miss writes a CSV row with flag 0 and definition "nothing". If OpenLog has
                ' not run, the write throws and the catch below returns False without recording a
                ' rejection.
                If ModMain.LogExternalAssemblyResolutions = True Then
                    LogFile.WriteLine(Name & "," & term.Value & "," & identifier & "," & includeProtected.ToString & "," & CStr(callingArgumentsCount) & ",0,nothing")
                End If

                'Mark found to reject here if appropriate
                If ModMain.CacheExternalAssemblyRejects AndAlso callingArgumentsCount = 0 AndAlso includeProtected = False Then
                    ' While the cache settings are unchanged, the early check above stops the same
                    ' key from being added twice. If Add throws on a duplicate anyway, the catch
                    ' still returns False.
                    Rejects.Add(String.Concat(FullName, ".", identifierName), Nothing)
                    Return False
                End If

                ' Misses with arguments, or with protected members included, are not cached, so
                ' they are searched again on every call.
                Return False

ResolvedTerm:
                ' Each hit writes a row with flag 1 and the full name of the assigned definition.
                ' A namespace hit has no definition, so it logs "nothing".
                If ModMain.LogExternalAssemblyResolutions = True Then
                    Dim definitionName As String = "nothing"
                    If IsNothing(term.Definition) = False Then
                        definitionName = term.Definition.FullName
                    End If
                    LogFile.WriteLine(Name & "," & term.Value & "," & identifier & "," & includeProtected.ToString & "," & CStr(callingArgumentsCount) & ",1," & definitionName)
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try


        End Get
    End Property

    ''' <summary>
    ''' Shared by every instance and keyed by assembly full name, so entries from different
    ''' assemblies do not collide. Nothing here removes entries.
    ''' </summary>
    Public Shared Rejects As New Hashtable

    ''' <summary>
    ''' Built on the first read and then reused. If building fails partway, the partial list stays
    ''' cached.
    ''' </summary>
    Private m_ExternalModules As ExternalModuleCollection
    Public ReadOnly Property ExternalModules() As ExternalModuleCollection
        Get
            Try
                If IsNothing(m_ExternalModules) Then
                    m_ExternalModules = New ExternalModuleCollection
                    If IsNothing(Assembly) = False Then
                        For Each assemblyModule As [Module] In Assembly.GetModules
                            Try
                                Dim assemblyClass As System.Type
                                Dim moduleTypes() As System.Type
                                Try
                                    moduleTypes = assemblyModule.GetTypes
                                Catch loadEx As ReflectionTypeLoadException
                                    ' When some types fail to load, the types that did load are
                                    ' used. Entries that failed are Nothing and are filtered out
                                    ' below.
                                    moduleTypes = loadEx.Types
                                End Try
                                For Each assemblyClass In moduleTypes
                                    ' Only types that ExternalModule.IsModule accepts are wrapped.
                                    ' A failure while reading one module's types skips only that
                                    ' module.
                                    If IsNothing(assemblyClass) = False AndAlso ExternalModule.IsModule(assemblyClass) Then
                                        m_ExternalModules.Add(New ExternalModule(assemblyClass))
                                    End If
                                Next assemblyClass
                            Catch ex As Exception
                                'The types of this module could not be read
                            End Try
                        Next assemblyModule
                    End If
                End If

                Return m_ExternalModules
            Catch ex As Exception
                Return m_ExternalModules
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The argument must be uppercase to match the keys. Matching is a raw prefix test with no dot
    ''' boundary, so "SYS" matches "SYSTEM.XML" just as "SYSTEM" does.
    ''' </summary>
    Private Function NamespaceMatch(ByVal namespaceString As String) As Boolean
        Try
            If Namespaces.ContainsKey(namespaceString) Then Return True
            For Each nameSpaceName As String In Namespaces.Keys
                If Left(nameSpaceName, namespaceString.Length) = namespaceString Then Return True
            Next nameSpaceName
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Maps each uppercase namespace to its original spelling. Types without a namespace are
    ''' skipped. When two spellings differ only by case, the first one seen is kept. Assigning
    ''' through the setter replaces the cached table.
    ''' </summary>
    Private m_Namespaces As Hashtable
    Public Property Namespaces() As Hashtable
        Get
            Try
                If IsNothing(m_Namespaces) Then
                    m_Namespaces = New Hashtable
                    If IsNothing(Assembly) = False Then
                        Try
                            ' If some types fail to load, the types that did load are used.
                            ' On any other failure the table is left with whatever was added
                            ' before the failure and is still cached, so the assembly is not
                            ' scanned again.
                            Dim assemblyTypes() As System.Type
                            Try
                                assemblyTypes = Assembly.GetTypes
                            Catch loadEx As ReflectionTypeLoadException
                                assemblyTypes = loadEx.Types
                            End Try
                            For Each clrType As System.Type In assemblyTypes
                                If IsNothing(clrType) = False AndAlso IsNothing(clrType.Namespace) = False Then
                                    If m_Namespaces.ContainsKey(clrType.Namespace.ToUpper) = False Then
                                        m_Namespaces.Add(clrType.Namespace.ToUpper, clrType.Namespace)
                                    End If
                                End If
                            Next clrType
                        Catch ex As Exception
                        End Try
                    End If
                End If

                Return m_Namespaces
            Catch ex As Exception
                Return m_Namespaces
            End Try
        End Get
        Set(ByVal Value As Hashtable)
            m_Namespaces = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the field directly, so it needs an assembly to be set. Without one, this throws.
    ''' </summary>
    Public Overrides Function FullName() As String
        Return m_Assembly.FullName
    End Function

End Class
