''' <summary>
''' The values run from 1 to 35 with no gaps, sorted by name: definition, file, import, line,
''' project, then term problems. Renumbering changes the meaning of any value already held
''' elsewhere. The line classes in this library report their problems through
''' ModProblemTypes.ProblemTypes, not through these constants.
''' </summary>
Module ModVBProblems

#Region "Problem Type Constants"

    '---------------------------------------------------------------------------
    '   This file contains the constants used to identify the problem--if any--
    '   that a particular piece of VB code may fall under. VB code can have
    '   many problems. A problem has the following properties:
    '       Problem Type - This controls the handling of the problem, based on
    '           the current application mode.
    '       Short Description - This is simply displayed as is.
    '       Long Description - Creating a problem often causes another piece of
    '           text to be created. For instance, for a module creates the C#
    '           "sealed" keyword before the class being created.
    '       Associated Text - This is usually the text that illustrates the
    '           connection between the original text and the problem being
    '           created. For the ambiguous comment, the associated text would
    '           be the C-style comment operator "/*".
    '---------------------------------------------------------------------------

    '---------------------------------------------------------------------------
    '   ALWAYS set these methods in ascending order, which will usually match
    '   the order in which the problem is being mentioned in the problem
    '   distinction definition.
    '---------------------------------------------------------------------------

    '---------------------------------------------------------------------------
    '   If a problem distinction is being used in multiple places, use the highest
    '   problem type that can be found anywhere.
    '---------------------------------------------------------------------------

    '--- Problem types are ordered based on the Problem Distinctions
    Public Const VB_DEFINITION_PROBLEM_UNTYPED_ARGUMENT As Integer = 1
    Public Const VB_DEFINITION_PROBLEM_UNTYPED_CONSTANT As Integer = 2
    Public Const VB_DEFINITION_PROBLEM_UNTYPED_VARIABLE As Integer = 3
    Public Const VB_FILE_PROBLEM_EMPTY_FILE As Integer = 4
    ''' <summary>
    ''' Option Explicit and Option Strict each have a file code (5, 6) and a project code (32, 33).
    ''' The values are distinct, so the same setting can be reported at both levels.
    ''' </summary>
    Public Const VB_FILE_PROBLEM_OPTION_EXPLICIT_OFF As Integer = 5
    Public Const VB_FILE_PROBLEM_OPTION_STRICT_OFF As Integer = 6
    Public Const VB_IMPORT_ALIAS_PROBLEM As Integer = 7
    Public Const VB_LINE_PROBLEM_ADD_HANDLER As Integer = 8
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
    Public Const VB_LINE_PROBLEM_ON_ERROR_GOTO_LABEL As Integer = 20
    Public Const VB_LINE_PROBLEM_ON_ERROR_GOTO_MINUS_ONE As Integer = 21
    Public Const VB_LINE_PROBLEM_ON_ERROR_GOTO_ZERO As Integer = 22
    Public Const VB_LINE_PROBLEM_ON_ERROR_RESUME_NEXT As Integer = 23
    Public Const VB_LINE_PROBLEM_PARAMETERIZED_PROPERTY As Integer = 24
    Public Const VB_LINE_PROBLEM_PROPERTY_NAME_ASSIGNMENT As Integer = 25
    Public Const VB_LINE_PROBLEM_RAISE_EVENT As Integer = 26
    Public Const VB_LINE_PROBLEM_REDIM As Integer = 27
    Public Const VB_LINE_PROBLEM_REMOVE_HANDLER As Integer = 28
    Public Const VB_LINE_PROBLEM_UNTYPED_FUNCTION As Integer = 29
    Public Const VB_LINE_PROBLEM_UNTYPED_PROPERTY As Integer = 30
    Public Const VB_LINE_PROBLEM_UNTYPED_PROPERTY_SET As Integer = 31
    Public Const VB_PROJECT_PROBLEM_OPTION_EXPLICIT_OFF As Integer = 32
    Public Const VB_PROJECT_PROBLEM_OPTION_STRICT_OFF As Integer = 33
    Public Const VB_PROJECT_PROBLEM_UNFOUND_ASSEMBLY As Integer = 34
    ''' <summary>
    ''' This is the highest value, 35. A new code that sorts after this one takes 36.
    ''' </summary>
    Public Const VB_TERM_PROBLEM_MY_CLASS As Integer = 35

#End Region

End Module
