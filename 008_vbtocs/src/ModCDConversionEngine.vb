' Declares shared enumerations for conversion progress events, notes and problems reported against
' converted code, problem severity, and how identifier terms were resolved. Each enum sits inside
' its own public module, so code can name it through the module, for example
' ModProblemSeverity.ProblemSeverity, or directly, because module members are visible in the
' containing namespace. Most of these enums give each member an explicit number, some with gaps,
' so those values do not depend on position. The event-type enum has no explicit numbers and
' depends on declaration order.
Imports System.Reflection
Imports System.Windows.Forms

Public Module ModConversionEventTypes
    ''' <summary>
    ''' No member has an explicit value, so numbering follows declaration order from zero:
    ''' CompilerError is 0, CannotClassifyLine is 3 and TrialLimitExceeded is 26. Inserting or
    ''' reordering members changes the number of every member after the change, which matters
    ''' wherever these values are stored or compared as integers.
    ''' </summary>
    Enum ConversionEventType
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
        Exception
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

Public Module ModConversionNoteType
    ''' <summary>
    ''' Values are explicit and start at 7, and 27, 66 and 68 have no member. A cast from one of
    ''' those integers yields a value with no name, and a new member needs a free number rather than
    ''' the next position.
    ''' </summary>
    Enum ConversionNoteType
        Missing_assembly_reference_added_for_base_class = 7
        Missing_assembly_reference_added_for_type = 8
        Type_converted_for_operator = 9
        this_removed = 10
        Type_explicitly_converted = 11
        Forced_type_conversion = 12
        Changed_type_visibility = 13
        Changed_field_type_visibility = 14
        Changed_property_type_visibility = 15
        Negative_value_enclosed_in_parenthesis = 16
        Duplicate_definition_deleted = 17
        Ambiguous_reference__best_guess_taken = 18
        Duplicate_using_directive_deleted = 19
        Invalid_modifier_removed = 20
        New_added = 21
        New_removed = 22
        Override_added = 23
        Ambiguous_call__best_guess_taken = 24
        Local_variable_definition_deleted = 25
        Const_keyword_removed = 26
        Using_directive_referring_to_class_commented_out = 28
        Forced_conversion_to_integer = 29
        Case_block_commented_out = 30
        Catch_block_commented_out = 31
        Return_inserted = 32
        Unreachable_code_commented_out = 33
        Break_inserted = 34
        Unreferenced_label_commented_out = 35
        Local_variable_assigned_default_value = 36
        Unreferenced_variable_commented_out = 37
        Unused_private_field_commented_out = 38
        Instance_reference_changed_to_static = 39
        Struct_changed_to_class = 40
        Assignment_commented_out = 41
        Unchecked_syntax_used = 42
        Destuctor_call_commented_out = 43
        Term_qualified_with_deleted_using_name = 44
        Finalize_call_commented_out = 45
        Left_side_casted = 46
        Right_side_casted = 47
        Expression_changed_to_reference_type = 48
        Attribute_removed = 49
        New_protected_member_changed_to_public = 50
        Field_assigned_default_value = 51
        Attribute_modifier_changed = 52
        Override_of_GetHashCode_added = 53
        In_attribute_added = 54
        Suffix_added_to_double_literal = 55
        Argument_explicitly_converted = 56
        Case_added = 57
        Invoke_removed = 58
        ' Problem category added because of downcasting return type
        CLSCompliant_false_added_to_argument_type = 59
        CLSCompliant_false_added_to_return_type = 60
        CLSCompliant_false_added_to_variable_type = 61
        CLSCompliant_false_added_to_property_type = 62
        ' Problem category added because of upcasting base type in called base class
        CLSCompliant_false_added_to_base_type = 63
        Unused_private_field_changed_to_protected = 64
        Temp_variable_created_for_ref_or_out_argument = 65
        Duplicate_empty_catch_block_commented_out = 67
        Interface_implementation_method_name_changed = 69
        Non_static_class_initializer_commented_out = 70
    End Enum
End Module

Public Module ModProblemSeverity

    ''' <summary>
    ''' Severity rises as the number falls: Critical is 1 and Low is 4, so an ascending sort puts
    ''' the most severe first. No member is 0, so an unassigned variable of this type holds a value
    ''' outside the named range.
    ''' </summary>
    Enum ProblemSeverity
        Critical = 1
        High = 2
        Medium = 3
        Low = 4
    End Enum

End Module

Public Module ModProblemTypes
    ''' <summary>
    ''' Members are numbered explicitly from 1 to 43, and 30 is left unused. Adding a member means
    ''' picking a free number, because position does not set the value.
    ''' </summary>
    Enum ProblemTypes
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
        ''' Square brackets escape Visual Basic keywords, which lets ReDim and MyClass, and BOOLEAN
        ''' and MYBASE further down, serve as member names.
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

Public Module ModResolutionTypes
    ''' <summary>
    ''' Members are numbered 0 to 29 with no gaps. CANNOT_RESOLVE (3) and UNRESOLVED (27) are
    ''' separate members with separate values, so a test for one does not match the other.
    ''' </summary>
    Enum ResolutionType
        ARGUMENT = 0
        [BOOLEAN] = 1
        BRUTE_FORCE = 2
        CANNOT_RESOLVE = 3
        CONSTRUCTOR = 4
        CONTAINING_NAME = 5
        CONTAINING_NAMESPACE_CLASS = 6
        EXCEPTION = 7
        EXTERNAL_ASSEMBLY_TYPE = 8
        EXTERNAL_ASSEMBLY_MODULE_TYPE = 9
        EXTERNAL_ASSEMBLY_NAMESPACE = 10
        EXTERNAL_ASSEMBLY_TYPE_WITH_NAMESPACE_PREFIX = 11
        EXTERNAL_TYPE = 12
        FILE_IMPORTS_EXTERNAL_TYPE = 13
        FOREACH_VARIABLE = 14
        GENERIC_TYPE = 15
        MY_NAMESPACE = 16
        MY_WEBSERVICES = 17
        PRECEEDING_EXPRESSION = 18
        PROJECT_IMPORTS_EXTERNAL_TYPE = 19
        ROOT_NAMESPACE = 20
        CONTAINING_IDENTIFIER = 21
        ME_OR_MYCLASS = 22
        MODULE_IDENTIFIER = 23
        [MYBASE] = 24
        PROPERTY_SET_VALUE = 25
        SUPERCLASS_IDENTIFIER = 26
        UNRESOLVED = 27
        WEB_SERVICE_CLASS = 28
        WITH_VARIABLE = 29
    End Enum
End Module
