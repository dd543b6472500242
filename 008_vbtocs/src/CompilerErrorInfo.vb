' Captures a CompilerError in a form that can be saved: the CodeDom error, its fixed flag and fix
' method, the trimmed VB source line and its number, and the target-language text before and after
' a fix. The CompilerError constructor also turns each fix recorded on the error's target line
' into a nested snapshot built by the CompilerErrorFix constructor. Both constructors go through
' PopulateFromCompilerError, which starts TargetTextAfter equal to TargetTextBefore. The fix
' constructor then overwrites both texts with the fix's own.
Imports System.CodeDom.Compiler

'The CompilerErrorInfo class encapsulates the state of a CompilerError
'object so that it can be saved.  It can also hold prior state info.
Public NotInheritable Class CompilerErrorInfo : Inherits VBConverterObject

    'Private fields
    Private m_CompilerError As System.CodeDom.Compiler.CompilerError
    Private m_Fixed As Boolean
    Private m_FixMethod As ModFixMethod.FixMethod
    ''' <summary>
    ''' Only the CompilerErrorFix constructor sets the two line counts, so a snapshot built straight
    ''' from a CompilerError keeps them at 0.
    ''' </summary>
    Public Property NbrUsedLines() As Integer
        Get
            Return m_NbrUsedLines
        End Get
        Set(ByVal Value As Integer)
            m_NbrUsedLines = Value
        End Set
    End Property
    Public Property NbrAvailableLines() As Integer
        Get
            Return m_NbrAvailableLines
        End Get
        Set(ByVal Value As Integer)
            m_NbrAvailableLines = Value
        End Set
    End Property
    Private m_VBText As String
    Private m_TargetTextBefore As String
    Private m_TargetTextAfter As String
    Private m_VBLineNbr As Integer
    ''' <summary>
    ''' Holds one CompilerErrorInfo per earlier fix, in the order of the target line's fix list;
    ''' only the CompilerError constructor fills it.
    ''' </summary>
    Private m_PreviousCompilerErrorInfo As ArrayList
    Private m_NbrUsedLines As Integer
    Private m_NbrAvailableLines As Integer

    ''' <summary>
    ''' Builds the snapshot of one earlier fix; its own PreviousCompilerErrorInfo is left Nothing,
    ''' so history goes one level deep.
    ''' </summary>
    Public Sub New(ByVal compilerErrorFix As CompilerErrorFix)
        With compilerErrorFix
            PopulateFromCompilerError(.CompilerError)
            ' Assigned after PopulateFromCompilerError so the fix's texts replace the defaults it
            ' set.
            TargetTextAfter = .TextAfter
            TargetTextBefore = .TextBefore
            NbrAvailableLines = .NbrAvailableLines
            NbrUsedLines = .NbrUsedLines
        End With
    End Sub

    Public Sub New(ByVal compilerError As CompilerError)
        ' Any exception here is written to the console and swallowed, so the object may be only
        ' partly filled, and PreviousCompilerErrorInfo stays Nothing if the failure comes before
        ' it is created.
        Try
            PopulateFromCompilerError(compilerError)

            'Load any previous fixes for this error
            PreviousCompilerErrorInfo = New ArrayList
            For Each cef As CompilerErrorFix In compilerError.TargetLine.Fixes.Contents
                PreviousCompilerErrorInfo.Add(New CompilerErrorInfo(cef))
            Next
        Catch e As Exception
            System.Console.WriteLine(e.ToString)
        End Try
    End Sub

    'Populate this class from a CompilerError Object
    Private Sub PopulateFromCompilerError(ByVal sourceError As CompilerError)
        With sourceError
            ' Stores the CodeDom error that the converter's error wraps, not the wrapper itself.
            Me.CompilerError = .CompilerError
            Fixed = .Fixed
            FixMethod = .FixMethod

            ' If the target line or its logical line can't be reached, VBText becomes empty and
            ' VBLineNbr becomes 0 rather than failing.
            Try
                VBText = .TargetLine.LogicalLine.Text.Trim
                VBLineNbr = .TargetLine.LogicalLine.LineNumber
            Catch
                VBText = ""
                VBLineNbr = 0
            End Try
            Try
                TargetTextBefore = .TargetLine.Text
            Catch
                TargetTextBefore = ""
            End Try
            ' Before and after start equal, which reads as no change until a caller sets the after
            ' text.
            TargetTextAfter = TargetTextBefore
        End With
    End Sub

    'Public properties
    Public Property CompilerError() As System.CodeDom.Compiler.CompilerError
        Get
            Return m_CompilerError
        End Get
        Set(ByVal Value As System.CodeDom.Compiler.CompilerError)
            m_CompilerError = Value
        End Set
    End Property

    Public Property Fixed() As Boolean
        Get
            Return m_Fixed
        End Get
        Set(ByVal Value As Boolean)
            m_Fixed = Value
        End Set
    End Property

    Public Property FixMethod() As ModFixMethod.FixMethod
        Get
            Return m_FixMethod
        End Get
        Set(ByVal Value As ModFixMethod.FixMethod)
            m_FixMethod = Value
        End Set
    End Property

    Public Property VBText() As String
        Get
            Return m_VBText
        End Get
        Set(ByVal Value As String)
            m_VBText = Value
        End Set
    End Property

    Public Property TargetTextBefore() As String
        Get
            Return m_TargetTextBefore
        End Get
        Set(ByVal Value As String)
            m_TargetTextBefore = Value
        End Set
    End Property

    Public Property TargetTextAfter() As String
        Get
            Return m_TargetTextAfter
        End Get
        Set(ByVal Value As String)
            m_TargetTextAfter = Value
        End Set
    End Property

    Public Property VBLineNbr() As Integer
        Get
            Return m_VBLineNbr
        End Get
        Set(ByVal Value As Integer)
            m_VBLineNbr = Value
        End Set
    End Property

    Public Property PreviousCompilerErrorInfo() As ArrayList
        Get
            Return m_PreviousCompilerErrorInfo
        End Get
        Set(ByVal Value As ArrayList)
            m_PreviousCompilerErrorInfo = Value
        End Set
    End Property

End Class
