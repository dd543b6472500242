' Represents a Class declaration line of the VB source and writes its target-language header:
' modifiers, name, generic parameters, base class and interfaces, then an opening brace and, when
' needed, a generated default constructor. A class split into partial parts is tied together
' through the project's registry of class-name tokens. Superclass, Constructors, IsWindowsForm and
' NeedsDefaultInstance look across the parts sharing the name, so an Inherits clause or
' constructor in one file can count for the others. The line also answers identifier-definition
' queries for the type, mostly with fixed answers, and walks the superclass chain for default
' properties, the reflected type and subclass tests. In a Windows Forms application, the
' MyApplication class of Application.Designer.vb is replaced by a generated entry point wired to
' handlers found in ApplicationEvents.vb.
Option Strict On
Public Class ClassLine
    Inherits TypeLine
    Implements IClassDefinition, INameableOrUnnameableIdentifierDefinition, INamedIdentifierList

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Builds the class line from a parsed undefined line. A class nested inside another class line
    ''' stops here, so only outer classes are added to their namespace's class list and to the
    ''' project's class-name registry that the partial-part lookups search. The cast expects Name to
    ''' be a ClassNameToken, the type CreateNameToken returns.
    ''' </summary>
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)

        Dim l As LogicalLine
        For Each l In ContainingLines
            If l.IsClassLine Then
                Exit Sub
            End If
        Next

        If NamespaceDefinition IsNot Nothing Then
            NamespaceDefinition.Classes.Add(Me)
        End If

        Project.AddClassNameToken(CType(Name, ClassNameToken))

    End Sub

    Public Shadows ReadOnly Property Arguments() As ArgumentDefinitionCollection Implements INamedIdentifierDefinition.Arguments
        Get
            Return MyBase.Arguments
        End Get
    End Property

#Region "Classes"
    Private _genericDefinition As TokenCollection
    Public Property GenericDefinition() As TokenCollection
        Get
            Return _genericDefinition
        End Get
        Set(ByVal Value As TokenCollection)
            _genericDefinition = Value
        End Set
    End Property

    Private _defaultInstanceRegionAdded As Boolean
    Public Property DefaultInstanceRegionAdded() As Boolean
        Get
            Return _defaultInstanceRegionAdded
        End Get
        Set(ByVal Value As Boolean)
            _defaultInstanceRegionAdded = Value
        End Set
    End Property

    Private m_References As TermCollection

    ''' <summary>
    ''' Created empty on first read, so callers can add terms without checking for Nothing.
    ''' </summary>
    Public Property References() As TermCollection Implements INamedIdentifierDefinition.References
        Get
            If m_References Is Nothing Then
                m_References = New TermCollection()
            End If
            Return m_References
        End Get
        Set(ByVal Value As TermCollection)
            m_References = Value
        End Set
    End Property

    ''' <summary>
    ''' Always empty here, so the constructor emitted by ToTargetLanguage depends only on the
    ''' Windows Forms initialization.
    ''' </summary>
    Public Function ClassVariableInitializationToTargetLanguage() As String
        Return ""
    End Function

    Public Function IsTypeDefinition() As Boolean Implements INamedIdentifierDefinition.IsTypeDefinition
        Return True
    End Function

    Public Function IsDefaultProperty() As Boolean Implements INamedIdentifierDefinition.IsDefaultProperty
        Return False
    End Function

    ''' <summary>
    ''' True when this class or any ancestor declares a default property. Each ancestor answers for
    ''' itself, so a converted ancestor walks its own chain again; the loop ends when Superclass
    ''' returns Nothing.
    ''' </summary>
    Public Function IsTypeWithDefaultProperty() As Boolean Implements INamedIdentifierDefinition.IsTypeWithDefaultProperty
        If DefaultProperty IsNot Nothing Then Return True
        Dim ic As IClassDefinition = Superclass
        While ic IsNot Nothing
            If ic.IsTypeWithDefaultProperty Then Return True
            ic = ic.Superclass
        End While
        Return False
    End Function

    ''' <summary>
    ''' Returns the type of the nearest default property: this class's own first, else whatever the
    ''' direct superclass reports, which recurses up the chain. The result is Nothing when no
    ''' ancestor has one or the superclass is unresolved.
    ''' </summary>
    Public Function DefaultPropertyType() As IIdentifierDefinition Implements INamedIdentifierDefinition.DefaultPropertyType
        If DefaultProperty IsNot Nothing Then
            Return DefaultProperty.Type
        End If
        Dim ic As IClassDefinition = Superclass
        If ic IsNot Nothing Then
            Return ic.DefaultPropertyType
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Resolves the base class. If this part has no Inherits token, the other parts of the same
    ''' class are searched and the first one with a superclass token is used, so a form whose
    ''' Inherits sits only in the designer file reports the same base from both parts. With no
    ''' Inherits anywhere the base is System.Object as an external type. An Inherits whose target
    ''' has no definition gives Nothing, which the chain walks below treat as the end.
    ''' </summary>
    Public ReadOnly Property Superclass() As IClassDefinition Implements IClassDefinition.Superclass
        Get
            Dim s As SuperclassReferenceToken = SuperclassToken
            Dim c As ClassNameToken, l As ClassLine
            If s Is Nothing Then
                For Each c In Project.ClassNameTokensMatching(CType(Name, ClassNameToken)).Contents
                    If c IsNot Me Then
                        ' Every token registered under this name is expected to sit on a
                        ' ClassLine; another line kind would make this cast throw.
                        l = CType(c.LogicalLine, ClassLine)
                        If l.SuperclassToken IsNot Nothing Then
                            s = l.SuperclassToken
                            Exit For
                        End If
                    End If
                Next c
                If s Is Nothing Then
                    Return ExternalType.InstanceFor(GetType(Object))
                End If
            End If

            If s.Definition Is Nothing Then Return Nothing

            ' A base class from the converted source is returned as its ClassLine, so reference
            ' comparisons such as IsSubClassOf see the line itself rather than its name token.
            If s.Definition.IsClassNameToken Then
                Dim vc As ClassNameToken = CType(s.Definition, ClassNameToken)
                Return CType(vc.LogicalLine, ClassLine)
            End If

            ' Otherwise the resolved definition itself serves as the class definition.
            Return CType(s.Definition(), IClassDefinition)
        End Get
    End Property

    Private m_SuperclassToken As SuperclassReferenceToken

    Public Property SuperclassToken() As SuperclassReferenceToken
        Get
            Return m_SuperclassToken
        End Get
        Set(ByVal Value As SuperclassReferenceToken)
            m_SuperclassToken = Value
        End Set
    End Property

    Private m_Interfaces As InterfaceNameTokenCollection

    Public Property Interfaces() As InterfaceNameTokenCollection
        Get
            Return m_Interfaces
        End Get
        Set(ByVal Value As InterfaceNameTokenCollection)
            m_Interfaces = Value
        End Set
    End Property

#End Region

#Region "LogicalLines"

    Public NotOverridable Overrides Function IsClassLine() As Boolean
        Return True
    End Function

    Protected NotOverridable Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(ClassToken)
        End Get
    End Property


    Protected NotOverridable Overrides Function CreateModifierCollection( _
        ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) _
        As ModifierTokenCollection
        Return New ClassModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected NotOverridable Overloads Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New ClassNameToken(t)
    End Function

    ''' <summary>
    ''' Recognises a class declaration: any non-empty line with the Class keyword anywhere in its
    ''' tokens, whatever modifiers or clauses surround it.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False

            If u.Tokens.AnyTokenIs(GetType(ClassToken)) Then
                Return True
            End If

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Resolves the Inherits target of this part; does nothing when this part has no Inherits
    ''' clause.
    ''' </summary>
    Public Sub ResolveSuperclass()
        If SuperclassToken IsNot Nothing Then
            SuperclassToken.ResolveIdentifier(True)
        End If
    End Sub

    ''' <summary>
    ''' Resolves a term against the class's name token, always passing False for protected members
    ''' whatever includeProtected says. Any exception is reported to the project and counted as not
    ''' resolved.
    ''' </summary>
    Public NotOverridable Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean Implements INamedIdentifierDefinition.ResolveTerm
        Get
            Try
                Return Name(term, identifier, False)
            Catch ex As Exception
                HandleException(Project, ex)
                Return False
            End Try
        End Get
    End Property

#End Region

#Region "Converting to Target Language"
    ''' <summary>
    ''' Builds the class header, opening brace and, when needed, a default constructor. The text
    ''' from MyBase comes first, then modifiers, the class keyword, the name and generic parameters.
    ''' </summary>
    Public NotOverridable Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The MyApplication class of the application designer file is replaced completely by
        ' generated startup code.
        If (Name.ToTargetLanguage() = "MyApplication" AndAlso File.FileNameWithoutDirectory = "Application.Designer.vb") Then
            Return ApplicationEventToTargetLanguage()
        End If


        Dim s As New Text.StringBuilder()

        s.Append(MyBase.ToTargetLanguage())

        Dim ms As String = Modifiers.ToTargetLanguage()
        If ms.Length > 0 Then
            s.Append(ms + " ")
        End If
        s.Append("class " + Name.ToTargetLanguage())

        If GenericTypeDefinitions IsNot Nothing Then
            s.Append(GenericTypeDefinitions.ToTargetLanguage())
        End If

        ' inhLst holds the base class, interfaceTokens the interfaces, and allLst both in that
        ' order for the single C# list. A base written as Object is left out, since every target
        ' class derives from it already.
        Dim inhLst As New Collections.ArrayList
        Dim allLst As New Collections.ArrayList
        If (SuperclassToken IsNot Nothing) AndAlso _
            (SuperclassToken.ToTargetLanguage <> "Object") Then
            inhLst.Add(SuperclassToken)
            allLst.Add(SuperclassToken)
        End If

        Dim interfaceTokens As New Collections.ArrayList
        If Interfaces IsNot Nothing Then
            For Each i As InterfaceReferenceToken In Interfaces.Contents
                interfaceTokens.Add(i)
                allLst.Add(i)
            Next
        End If
        Dim first As Boolean = True
        ' C# writes one list after a colon; the other target language writes extends for the base
        ' and implements for the interfaces. For Class A Inherits B Implements I, J, C# gives
        ' "class A : B, I, J" and the other gives "class A extends B implements I, J".
        If TargetLanguage = TargetLanguageType.CSharp Then
            For Each t As Token In allLst
                If first Then
                    s.Append(" : ")
                    s.Append(t.ToTargetLanguage)
                    first = False
                Else
                    s.Append(", " + t.ToTargetLanguage)
                End If
            Next
        Else
            For Each t As Token In inhLst
                If first Then
                    s.Append(" extends ")
                    s.Append(t.ToTargetLanguage)
                    first = False
                Else
                    s.Append(", " + t.ToTargetLanguage)
                End If
            Next
            first = True
            For Each t As Token In interfaceTokens
                If first Then
                    s.Append(" implements ")
                    s.Append(t.ToTargetLanguage)
                    first = False
                Else
                    s.Append(", " + t.ToTargetLanguage)
                End If
            Next

        End If
        ' The opening brace is written here, which is why ShouldHaveBraceAfterLine returns False.
        s.Append(ControlChars.NewLine)
        s.Append("{")

        Dim varInitialization As String = ClassVariableInitializationToTargetLanguage()

        Dim initializeComponent As String = ""
        Dim addedDefaultInstanceAssignmentToDefaultConstructor As Boolean = False
        ' In a VS2005 project a Windows form's constructor gets an InitializeComponent call, and
        ' when the form needs a default instance, the default-instance initialization from ModMain
        ' follows that call.
        If Project.IsVS2005() AndAlso IsWindowsForm() Then
            initializeComponent = "InitializeComponent();"
            If NeedsDefaultInstance Then
                initializeComponent &= ModMain.DefaultInstanceInitialization()
                addedDefaultInstanceAssignmentToDefaultConstructor = True
            End If
        End If

        ' With nothing to put in a constructor, the header ends here.
        If varInitialization.Length = 0 AndAlso initializeComponent = "" Then
            s.Append(ControlChars.NewLine)
            Return s.ToString
        End If
        ' Constructors counts constructor lines in every part of the class, so a constructor
        ' written in any file suppresses the generated one and nothing more is added here.
        If Constructors.ContentsCount = 0 Then
            'constructors in a designer file come with the other part of the class; elsewhere a default constructor is created here
            If Not File.FileNameWithoutDirectory().ToUpper() Like "*.DESIGNER.VB" Then

                s.Append(ControlChars.NewLine)
                s.Append("public " + Name.ToTargetLanguage + "()")
                s.Append(ControlChars.NewLine)
                s.Append("{")
                s.Append(ControlChars.NewLine)
                If varInitialization.Length > 0 Then
                    s.Append(varInitialization)
                    s.Append(ControlChars.NewLine)
                End If
                If initializeComponent.Length > 0 Then
                    s.Append(initializeComponent)
                    s.Append(ControlChars.NewLine)
                End If
                s.Append("}")
                ' The default-instance region follows the constructor with FORM_NAME replaced by
                ' the class name, so for Form1 every FORM_NAME in the ModMain template reads
                ' Form1.
                If addedDefaultInstanceAssignmentToDefaultConstructor Then
                    s.Append(Replace(ModMain.DefaultInstanceRegion(), "FORM_NAME", Name.ToTargetLanguage))
                End If
            End If
        End If
        Return s.ToString
    End Function

    ''' <summary>
    ''' Writes MyApplication as a WindowsFormsApplicationBase subclass with a Main entry point that
    ''' runs it, and a constructor that passes Windows authentication to the base. C# gets an
    ''' STAThread attribute and a static Main; the other target language gets the attribute inside a
    ''' doc comment and a main taking String[].
    ''' </summary>
    Private Function ApplicationEventToTargetLanguage() As String
        Dim s As New Text.StringBuilder
        s.Append("public partial class MyApplication : Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase")
        s.Append(ControlChars.NewLine)
        s.Append("{")
        s.Append(ControlChars.NewLine)

        If TargetLanguage = TargetLanguageType.CSharp Then
            s.Append("[STAThread]")
            s.Append(ControlChars.NewLine)
            s.Append("static void Main()")
        Else
            s.Append("/** @attribute System.STAThread() */")
            s.Append(ControlChars.NewLine)
            s.Append("public static void main(String[] args)")
        End If
        s.Append(ControlChars.NewLine)
        s.Append("{")
        s.Append(ControlChars.NewLine)
        s.Append("(new MyApplication()).Run(new string[] {});")
        s.Append(ControlChars.NewLine)
        s.Append("}")
        s.Append(ControlChars.NewLine)

        s.Append(ControlChars.NewLine)

        s.Append("[global::System.Diagnostics.DebuggerStepThrough()]public MyApplication() : base(Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)")
        s.Append(ControlChars.NewLine)
        s.Append("{")
        s.Append(ControlChars.NewLine)

        ' Handlers come from the MyApplication class in My Project\ApplicationEvents.vb, looked up
        ' by its upper-cased path; when no such file is found the constructor only calls base.
        Dim f As Vbtocsdll.VBFile = CType(Project.VbFiles.Item("MY PROJECT\APPLICATIONEVENTS.VB"), VBFile)
        If f IsNot Nothing Then
            For Each c As ClassLine In f.ClassLines.Contents
                If c.Name.Value = "MyApplication" Then
                    ' Each event is subscribed only when a routine with the matching
                    ' MyApplication_ name exists, so the constructor never references a handler
                    ' that is not there.
                    If c.ChildRoutineExists("MyApplication_NetworkAvailabilityChanged") Then
                        s.Append("base.NetworkAvailabilityChanged += new Microsoft.VisualBasic.Devices.NetworkAvailableEventHandler(this.MyApplication_NetworkAvailabilityChanged);")
                        s.Append(ControlChars.NewLine)
                    End If

                    If c.ChildRoutineExists("MyApplication_Shutdown") Then
                        s.Append("base.Shutdown += new Microsoft.VisualBasic.ApplicationServices.ShutdownEventHandler(this.MyApplication_Shutdown);")
                        s.Append(ControlChars.NewLine)
                    End If

                    If c.ChildRoutineExists("MyApplication_Startup") Then
                        s.Append("base.Startup += new Microsoft.VisualBasic.ApplicationServices.StartupEventHandler(this.MyApplication_Startup);")
                        s.Append(ControlChars.NewLine)
                    End If

                    If c.ChildRoutineExists("MyApplication_StartupNextInstance") Then
                        s.Append("base.StartupNextInstance += new Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventHandler(this.MyApplication_StartupNextInstance);")
                        s.Append(ControlChars.NewLine)
                    End If

                    If c.ChildRoutineExists("MyApplication_UnhandledException") Then
                        s.Append("base.UnhandledException += new Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventHandler(this.MyApplication_UnhandledException);")
                        s.Append(ControlChars.NewLine)
                    End If

                    ' VB ignores letter case, so ShutDownStyle in this class's lines is renamed to
                    ' ShutdownStyle, the spelling the case-sensitive target needs for the library
                    ' property. This happens only when the ApplicationEvents class was found.
                    For Each l As LogicalLine In AllLogicalLines.Contents
                        For Each t As Term In l.TermsNamed("ShutDownStyle")
                            t.TermRenamed = "ShutdownStyle"
                        Next
                    Next
                    Exit For

                End If
            Next
        End If

        ' This line and the next three are marked to be ignored, since the generated class
        ' replaces them. If the chain of following lines breaks early, the exception is swallowed
        ' and the lines already marked stay marked.
        Try
            ShouldIgnore = True
            NextLogicalLine.ShouldIgnore = True
            NextLogicalLine.NextLogicalLine.ShouldIgnore = True
            NextLogicalLine.NextLogicalLine.NextLogicalLine.ShouldIgnore = True
        Catch
        End Try


        Return s.ToString
    End Function


#End Region

    Public ReadOnly Property Self() As VBConverterObject Implements INameableOrUnnameableIdentifierDefinition.Self, INamedIdentifierList.Self, INamedIdentifierDefinition.Self, IClassDefinition.Self
        Get
            Return Me
        End Get
    End Property

    Public NotOverridable Overrides Property Type() As IIdentifierDefinition Implements INamedIdentifierDefinition.Type
        Get
            Return MyBase.Type
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            MyBase.Type = Value
        End Set
    End Property

    Public Property Terms() As TermCollection Implements INamedIdentifierDefinition.Terms
        Get
            Return Nothing
        End Get
        Set(ByVal Value As TermCollection)

        End Set
    End Property

    Public ReadOnly Property IsArray() As Boolean Implements INamedIdentifierDefinition.IsArray
        Get
            Return False
        End Get
    End Property

    Public NotOverridable Overrides Function IsClassNameToken() As Boolean Implements INamedIdentifierDefinition.IsClassNameToken
        Return MyBase.IsClassNameToken
    End Function

    Public Function IsMethod() As Boolean Implements INamedIdentifierDefinition.IsMethod
        Return False
    End Function

    Public NotOverridable Overrides Function IsRoutineNameToken() As Boolean Implements INamedIdentifierDefinition.IsRoutineNameToken
        Return MyBase.IsRoutineNameToken
    End Function

    Public NotOverridable Overrides Function IsVariableNameToken() As Boolean Implements INamedIdentifierDefinition.IsVariableNameToken
        Return MyBase.IsVariableNameToken
    End Function

    Public ReadOnly Property ModuleName() As String Implements INamedIdentifierDefinition.ModuleName
        Get
            Return ""
        End Get
    End Property

    Public NotOverridable Overrides Function Description() As String Implements INamedIdentifierDefinition.Description
        Return MyBase.Description()
    End Function


    Public Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "") As String Implements INamedIdentifierDefinition.TargetLanguageEventHandler
        Return ""
    End Function

    ''' <summary>
    ''' Collects the constructor names from the lines of every part of the class under the name New,
    ''' so ToTargetLanguage sees constructors declared in any file.
    ''' </summary>
    Public Function Constructors() As SameNamedMethods Implements IIdentifierDefinition.Constructors
        Dim scs As New SameNamedMethods("New")
        For Each l As LogicalLine In LogicalLinesInAllMatchingClassLines.Contents
            If l.IsConstructorLine Then scs.Add(CType(l, ConstructorLine).Name)
        Next
        Return scs
    End Function

    ''' <summary>
    ''' Looks for an implemented interface whose token text is ICollection in any letter case.
    ''' </summary>
    Public Function ImplementsCollectionInterface() As Boolean Implements INamedIdentifierDefinition.ImplementsCollectionInterface
        For Each t As Token In [Implements].Contents
            If t.Value.ToUpper = "ICOLLECTION" Then Return True
        Next
        Return False
    End Function

    Public NotOverridable Overrides Function IsArgumentNameToken() As Boolean Implements INamedIdentifierDefinition.IsArgumentNameToken
        Return False
    End Function

    Public NotOverridable Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Function IsStruct() As Boolean Implements INamedIdentifierDefinition.IsStruct
        Return False
    End Function

    Public Function LogicalLine() As LogicalLine Implements INamedIdentifierDefinition.LogicalLine
        Return Me
    End Function

    Public Function FullName() As String Implements INamedIdentifierDefinition.FullName
        Return FullyQualifiedNameWithoutModule()
    End Function

    ''' <summary>
    ''' The class name alone, without namespace, as IClassDefinition gives it.
    ''' </summary>
    Public ReadOnly Property ClassName() As String Implements IClassDefinition.Name
        Get
            Return Name.Value
        End Get
    End Property

    ''' <summary>
    ''' A class of the converted source has no reflected type of its own, so the nearest reflected
    ''' type in its base chain stands for it.
    ''' </summary>
    Public Function SystemType() As System.Type Implements IIdentifierDefinition.SystemType
        ' An unresolved superclass gives Object. Otherwise the superclass answers, and each
        ' converted ancestor recurses the same way, so the result comes from the first definition
        ' up the chain that is not a converted class.
        Dim ic As IClassDefinition = Superclass
        If ic Is Nothing Then Return GetType(Object)
        Return ic.SystemType
    End Function

    ''' <summary>
    ''' Indexable when the class or an ancestor has a default property; IsArray is always False for
    ''' a class, so that test never decides.
    ''' </summary>
    Public Function IsIndexable() As Boolean Implements IIdentifierDefinition.IsIndexable
        If IsTypeWithDefaultProperty() Then Return True
        If IsArray Then Return True

        Return False
    End Function


    ''' <summary>
    ''' Strict subclass test: a class is not its own subclass. The superclass chain is walked
    ''' comparing references; for C Inherits B Inherits A, C.IsSubClassOf(A) finds A on the second
    ''' step, while A.IsSubClassOf(C) reaches the end of the chain and returns False.
    ''' </summary>
    Public Function IsSubClassOf(ByVal c As ClassLine) As Boolean
        If c Is Nothing Then Return False
        If Me Is c Then Return False
        Dim ic As IClassDefinition = Superclass
        While ic IsNot Nothing
            If ic Is c Then Return True
            ic = ic.Superclass
        End While
        Return False
    End Function

    Public Overrides Function IsExternalObject() As Boolean Implements IIdentifierDefinition.IsExternalObject
        Return False
    End Function

    Public Overrides Function IsTypeNameToken() As Boolean Implements IIdentifierDefinition.IsTypeNameToken
        Return MyBase.IsTypeNameToken
    End Function

    Public Overrides Function IsSubNameToken() As Boolean Implements IIdentifierDefinition.IsSubNameToken
        Return MyBase.IsSubNameToken
    End Function

    ''' <summary>
    ''' True when any part of the class has System.Windows.Forms.Form in its superclass chain; every
    ''' part is checked because the Inherits clause may appear in only one of them. Exceptions are
    ''' reported and read as False.
    ''' </summary>
    Public Function IsWindowsForm() As Boolean
        Try
            Dim c As ClassLine

            For Each c In AllMatchingClassLines.Contents
                Dim s As IClassDefinition = c.Superclass
                While s IsNot Nothing
                    If s.FullName = "System.Windows.Forms.Form" Then Return True
                    s = s.Superclass
                End While
            Next
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' A designer-generated part is a form part in a file whose name ends in .Designer.vb, compared
    ''' in upper case so any letter case matches.
    ''' </summary>
    Public Function IsGeneratedByWindowsFormsDesigner() As Boolean
        If Not IsWindowsForm() Then Return False
        If File.FileNameWithoutDirectory().ToUpper() Like "*.DESIGNER.VB" Then Return True
        Return False

    End Function

    ''' <summary>
    ''' Returns the class line of every part registered under this class name. On an exception the
    ''' parts gathered so far are returned.
    ''' </summary>
    Public Function AllMatchingClassLines() As LogicalLineCollection
        Dim rv As New LogicalLineCollection
        Try
            Dim c As ClassNameToken
            For Each c In Project.ClassNameTokensMatching(CType(Name, ClassNameToken)).Contents
                rv.Add(c.LogicalLine())
            Next
            Return rv
        Catch ex As Exception
            HandleException(ex)
            Return rv
        End Try
    End Function

    ''' <summary>
    ''' Gathers the logical lines of every part, the set Constructors scans.
    ''' </summary>
    Public Function LogicalLinesInAllMatchingClassLines() As LogicalLineCollection
        Dim rv As New LogicalLineCollection
        Dim c As ClassLine
        For Each c In AllMatchingClassLines.Contents
            rv.Add(c.AllLogicalLines)
        Next
        Return rv
    End Function

    ''' <summary>
    ''' Same as AllMatchingClassLines but leaving out this line.
    ''' </summary>
    Public Function OtherMatchingClassLines() As LogicalLineCollection
        Dim rv As New LogicalLineCollection
        Try
            Dim c As ClassNameToken
            For Each c In Project.ClassNameTokensMatching(CType(Name, ClassNameToken)).Contents
                If c.LogicalLine IsNot Me Then
                    rv.Add(c.LogicalLine())
                End If
            Next
            Return rv
        Catch ex As Exception
            HandleException(ex)
            Return rv
        End Try

    End Function

    ''' <summary>
    ''' Per-part flag; the setter keeps the parts consistent, while the getter reads only this part.
    ''' </summary>
    Private _needsDefaultInstance As Boolean

    ''' <summary>
    ''' Setting False clears the flag on every part. Setting True is skipped when any part already
    ''' has it, otherwise it is set on every part not generated by the designer. For Form1.vb and
    ''' Form1.Designer.vb, True marks only Form1.vb, so the default-instance code goes into the
    ''' constructor generated from that part.
    ''' </summary>
    Public Property NeedsDefaultInstance() As Boolean
        Get
            Return _needsDefaultInstance
        End Get
        Set(ByVal Value As Boolean)
            If Not Value Then
                Dim c As ClassLine
                For Each c In AllMatchingClassLines.Contents
                    c._needsDefaultInstance = False
                Next

            Else
                'we do this IFF it is not just generated by the form designer
                'meaning, that is is a normal class and NOT the one generated.  
                'Any normal classes which need the designer vb defined, will generate the designer file itself.
                For Each c As ClassLine In AllMatchingClassLines.Contents
                    If c._needsDefaultInstance Then Exit Property
                Next
                For Each c As ClassLine In AllMatchingClassLines.Contents
                    If Not c.IsGeneratedByWindowsFormsDesigner Then
                        c._needsDefaultInstance = True
                    End If
                Next

            End If
        End Set
    End Property

    Public Function IsShared() As Boolean Implements INamedIdentifierDefinition.IsShared
        Return False
    End Function

    Public Function IsProperty() As Boolean Implements INamedIdentifierDefinition.IsProperty
        Return False
    End Function

    Public Function IsVariable() As Boolean Implements INamedIdentifierDefinition.IsVariable
        Return False
    End Function

    Public Function IsUnknown() As Boolean Implements INamedIdentifierDefinition.IsUnknown
        Return False
    End Function

    Public Function IsField() As Boolean Implements INamedIdentifierDefinition.IsField
        Return False
    End Function

    ''' <summary>
    ''' Returns the converted name of the first default property among this part's own lines, or an
    ''' empty string when there is none or an exception is reported.
    ''' </summary>
    Public Function DefaultPropertyName() As String Implements IIdentifierDefinition.DefaultPropertyName
        Try
            Dim l As LogicalLine
            For Each l In AllLogicalLines.Contents
                If l.IsPropertyLine Then
                    Dim pl As PropertyLine = CType(l, PropertyLine)
                    If pl.IsDefault Then Return pl.Name.ToTargetLanguage
                End If
            Next
            Return ""
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

End Class
