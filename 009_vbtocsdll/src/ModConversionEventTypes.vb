' Names the kinds of events a conversion run can raise, covering compiling, checking files and
' assemblies, term-resolution failures, progress percentage and status messages.
Option Strict On
Option Explicit On
Public Module ModConversionEventTypes
    ''' <summary>
    ''' Values count from 0 in declaration order, so CompilerError is 0 and TrialLimitExceeded is
    ''' 26; inserting a member renumbers all later ones.
    ''' </summary>
    Public Enum ConversionEventType
        CompilerError
        CompileEnded
        CompileStarted
        CannotClassifyLine
        CannotFindAssembly
        CannotResolveFirstTerm
        CannotResolveTermFromDefinition
        CannotResolveTermFromNamespace
        CheckingAssemblies
        CheckingFile
        CheckingProject
        ConversionDone
        ConversionNote
        ConversionProblem
        DoneChecking
        ErrorConvertingToTargetLanguage
        ErrorFixingCompilerError
        [Exception]
        FileParsed
        LoadingAssembly
        MaxCompilesReached
        ReoccurringCompilerErrors
        ParseError
        PctDone
        StartChecking
        StatusMessage
        TrialLimitExceeded
    End Enum
End Module
