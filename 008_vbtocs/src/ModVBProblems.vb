''' <summary>
''' Integer problem codes, grouped by where a problem is found: definition, file, import, line,
''' project and term. Codes 1 to 35 are each used once.
''' </summary>
Friend Module ModVBProblems
    ' Definition problems.
    Public Const VB_DEFINITION_PROBLEM_UNTYPED_ARGUMENT As Integer = 1
    ''' <summary>
    ''' Codes run on consecutively across all groups, so a code's group follows from its range: 1 to
    ''' 3 here, 4 to 6 for files and 7 for imports.
    ''' </summary>
    Public Const VB_DEFINITION_PROBLEM_UNTYPED_CONSTANT As Integer = 2
    Public Const VB_DEFINITION_PROBLEM_UNTYPED_VARIABLE As Integer = 3

    ' File problems.
    Public Const VB_FILE_PROBLEM_EMPTY_FILE As Integer = 4
    ''' <summary>
    ''' Option Explicit and Option Strict being off get file-level codes 5 and 6, distinct from the
    ''' project-level codes 32 and 33 for the same settings, so file and project findings stay
    ''' separable.
    ''' </summary>
    Public Const VB_FILE_PROBLEM_OPTION_EXPLICIT_OFF As Integer = 5
    Public Const VB_FILE_PROBLEM_OPTION_STRICT_OFF As Integer = 6

    ' Import problems.
    Public Const VB_IMPORT_ALIAS_PROBLEM As Integer = 7

    ' Definition problems.
    Public Const VB_LINE_PROBLEM_ADD_HANDLER As Integer = 8
    ''' <summary>
    ''' Line problems take the largest block, 8 to 31, ordered alphabetically by name as every group
    ''' here is.
    ''' </summary>
    Public Const VB_LINE_PROBLEM_COMPLEX_CASE As Integer = 9
    Public Const VB_LINE_PROBLEM_COMPLEX_CONDITIONAL As Integer = 10
    Public Const VB_LINE_PROBLEM_COMPLEX_EXIT As Integer = 11
    Public Const VB_LINE_PROBLEM_CONSTRUCTOR As Integer = 12
    Public Const VB_LINE_PROBLEM_DELEGATE_DECLARATION As Integer = 13
    Public Const VB_LINE_PROBLEM_ERASE As Integer = 14
    Public Const VB_LINE_PROBLEM_EVENT_DECLARATION As Integer = 15
    Public Const VB_LINE_PROBLEM_EXIT_FUNCTION As Integer = 16
    Public Const VB_LINE_PROBLEM_EXIT_PROPERTY As Integer = 17
    Public Const VB_LINE_PROBLEM_FUNCTION_NAME_ASSIGNMENT As Integer = 18
    Public Const VB_LINE_PROBLEM_MID_ASSIGNMENT As Integer = 19
    ''' <summary>
    ''' Each of the four On Error forms has its own code from 20 to 23.
    ''' </summary>
    Public Const VB_LINE_PROBLEM_ON_ERROR_GOTO_LABEL As Integer = 20
    Public Const VB_LINE_PROBLEM_ON_ERROR_GOTO_MINUS_ONE As Integer = 21
    Public Const VB_LINE_PROBLEM_ON_ERROR_GOTO_ZERO As Integer = 22
    Public Const VB_LINE_PROBLEM_ON_ERROR_RESUME_NEXT As Integer = 23
    Public Const VB_LINE_PROBLEM_PARAMETERIZED_PROPERTY As Integer = 24
    Public Const VB_LINE_PROBLEM_PROPERTY_NAME_ASSIGNMENT As Integer = 25
    Public Const VB_LINE_PROBLEM_RAISE_EVENT As Integer = 26
    Public Const VB_LINE_PROBLEM_REDIM As Integer = 27
    Public Const VB_LINE_PROBLEM_REMOVE_HANDLER As Integer = 28
    ''' <summary>
    ''' Untyped functions and properties are line problems (29 to 31), while untyped arguments,
    ''' constants and variables are definition problems (1 to 3).
    ''' </summary>
    Public Const VB_LINE_PROBLEM_UNTYPED_FUNCTION As Integer = 29
    Public Const VB_LINE_PROBLEM_UNTYPED_PROPERTY As Integer = 30
    Public Const VB_LINE_PROBLEM_UNTYPED_PROPERTY_SET As Integer = 31
    ' Project problems.
    Public Const VB_PROJECT_PROBLEM_OPTION_EXPLICIT_OFF As Integer = 32
    Public Const VB_PROJECT_PROBLEM_OPTION_STRICT_OFF As Integer = 33
    ''' <summary>
    ''' Code 34 closes the project block; the last code, 35, is the only term problem.
    ''' </summary>
    Public Const VB_PROJECT_PROBLEM_UNFOUND_ASSEMBLY As Integer = 34

    ' Term Problems
    Public Const VB_TERM_PROBLEM_MY_CLASS As Integer = 35
End Module
