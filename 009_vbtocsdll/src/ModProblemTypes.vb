' Numbers each kind of problem found when checking code or a project before conversion, from
' untyped declarations and Option settings to unsupported statements and project-file errors.
Option Strict On
Option Explicit On
Public Module ModProblemTypes
    ''' <summary>
    ''' Values are explicit, from 1 to 43 with 30 unused, so 0 names no problem and an integer cast
    ''' outside that set has no name.
    ''' </summary>
    Public Enum ProblemTypes
        Untyped_Argument = 1
        Untyped_Constant = 2
        File_Option_Strict_Off = 3
        Function_Name_Assignment = 4
        Project_Option_Strict_Off = 5
        Project_Option_Explicit_Off = 6
        Untyped_Property = 7
        Untyped_Property_Set = 8
        Untyped_Function = 9
        Property_Name_Assignment = 10
        File_Option_Explicit_Off = 11
        Untyped_Variable = 12
        Empty_File = 13
        Import_Alias = 14
        Add_Handler = 15
        Complex_Case = 16
        Complex_Conditional_If = 17
        Delegate_Declaration = 18
        Erase_Statement = 19
        Event_Declaration = 20
        Exit_Function = 21
        Exit_Property = 22
        Raise_Event = 23
        ''' <summary>
        ''' Brackets let the members ReDim and MyClass use Visual Basic keywords as names.
        ''' </summary>
        [ReDim] = 24
        Remove_Handler = 25
        Missing_Assembly = 26
        [MyClass] = 27
        Event_in_Interface = 28
        Complex_Conditional_ElseIf = 29
        Parameterized_Property = 31
        On_Error_Goto_Label = 32
        On_Error_Goto_1 = 33
        On_Error_Goto_0 = 34
        On_Error_Resume_Next = 35
        Enum_in_Interface = 36
        No_VB_Files_in_Project = 37
        Project_File_Not_Found = 38
        Invalid_Project_File = 39
        Interface_Implementation_Method_Different_Name = 40
        Qualified_Nested_Namespace = 41
        VB_2005_Project = 42
        VB_2002_2003_Project = 43
    End Enum
End Module
