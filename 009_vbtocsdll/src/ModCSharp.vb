' Holds the C# target settings the converter reads: output names and file extensions, target
' keywords and type names, and compiler options. It also provides a factory for a C# code provider
' and the per-user data and startup folder paths, each ending in a backslash.
Option Strict On
Imports System.CodeDom.Compiler
Imports Microsoft.CSharp
Imports System.Windows.Forms
Public Module ModCSharp
    Public AppName As String = "vbtocs"
    Public ProgramVersion As String = "2.03"
    Public program As String = "VB.Net to C# Converter"

    Public TargetLanguageName As String = "C#"
    Public TargetLanguageProjectSuffix As String = ""    'blank is C#.net, "_CS" used in most other, "_c" used in vbtoc
    Public TargetLanguageNameInProjectFile As String = "CSHARP"
    Public TargetLanguageNameInProjectFileMixedCase As String = "CSharp"
    Public TargetLanguageFileExtension As String = "cs"    'vb, cs, c
    Public TargetLanguageDirectory As String = "CS"
    Public TargetLanguageProjectExtension As String = "csproj" 'vbproj, csproj, vcproj
    Public CompilerErrorPrefix As String = "CS"
    ''' <summary>
    ''' All fields here are public and not constant, so these values are starting defaults that
    ''' other code can reassign.
    ''' </summary>
    Public TargetLanguage As TargetLanguageType = ModMain.TargetLanguageType.CSharp
    Public TargetObjectClass As String = "object"
    Public TargetByteType As String = "byte"
    Public TargetStringType As String = "string"
    Public TargetBooleanType As String = "bool"
    ''' <summary>
    ''' MeToken emits this value, so Me becomes this; MyClass below maps to the same keyword.
    ''' </summary>
    Public TargetMeKeyword As String = "this"
    Public TargetMyBaseKeyword As String = "base"
    Public TargetMyClassKeyword As String = "this"
    Public TargetCatchWithNoArguments As String = "catch"
    Public TargetByRef As String = "ref"
    Public TargetIs As String = "is"
    Public TargetEquals As String = "=="
    ''' <summary>
    ''' Warnings are treated as errors by default, including for the assembly test, but not in the
    ''' 2005 setting.
    ''' </summary>
    Public TargetTreatWarningsAsErrors As Boolean = True
    Public TargetTreatWarningsAsErrorsAssemblyTest As Boolean = True
    Public TargetTreatWarningsAsErrors2005 As Boolean = False
    Public TargetSampleCode As String = "namespace nnnnn9999 { public class Modmmmm9999 { static public void Main() {} } }"
    Public TargetExceptionClass As String = "Exception"
    Public TargetCByteFunction As String = "Byte.Parse"
    Public TargetOverridableKeyword As String = "virtual"
    Public TargetOverridesKeyword As String = "override"
    ''' <summary>
    ''' NotInheritable classes and NotOverridable members both map to sealed, since C# uses one
    ''' keyword for both.
    ''' </summary>
    Public TargetNotInheritableKeyword As String = "sealed"
    Public TargetNotOverridableKeyword As String = "sealed"
    Public TargetConstKeyword As String = "const"
    Public TargetLocalConstKeyword As String = "const"
    ''' <summary>
    ''' Suffix added to decimal literals, as in 1.5M.
    ''' </summary>
    Public TargetDecimalModifier As String = "M"
    Public TargetEnumKeyword As String = "enum"
    Public TargetSpecialChar As String = "@"
    Public TargetStructureKeyword As String = "struct"
    Public TargetParamArrayKeyword As String = "params"
    Public TargetExternalKeyword As String = "extern"
    Public TargetExternalMethodKeyword As String = "static extern"
    Public TargetExternalMethodDllImportPrefix As String = "[DllImport("
    Public TargetExternalMethodDllImportClosing As String = "]"
    Public TargetUseVSCompiler As Boolean = False
    Public TargetCLSCompliantAttribute As String = "[CLSCompliant(false)]"
    Public ConvertIIFFunctionDefault As Boolean = True

    Public Function NewTargetCodeProvider() As System.CodeDom.Compiler.CodeDomProvider
        ' A new provider is created on every call; nothing is cached.
        Return New CSharpCodeProvider()
    End Function

    Public Function ApplicationDataPath() As String
        ' Both path helpers append a backslash so a file name can be concatenated directly.
        Return Application.LocalUserAppDataPath & "\"
    End Function
    Public Function ApplicationStartupPath() As String
        Return Application.StartupPath & "\"
    End Function

End Module
