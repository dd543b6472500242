' Numbers each kind of note recording an automatic change made to code during conversion, such as
' casts added, modifiers changed or statements commented out. Every member carries an explicit
' value, so reordering the list leaves the numbers unchanged.
Option Strict On
Option Explicit On
Public Module ModConversionNoteType
    ''' <summary>
    ''' Values run from 7 to 70 but skip 27, 66 and 68, and nothing below 7 is named; the default 0
    ''' of an unassigned variable of this type therefore matches no member, and Enum.IsDefined
    ''' returns False for it.
    ''' </summary>
    Public Enum ConversionNoteType
        ''' <summary>
        ''' A new member needs a number not already used, because Visual Basic accepts two members
        ''' with the same value without complaint and they would then compare equal.
        ''' </summary>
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
        ''' <summary>
        ''' Members 59 to 63 form one consecutive run of CLSCompliant notes, differing only in where
        ''' the attribute was added.
        ''' </summary>
        CLSCompliant_false_added_to_argument_type = 59
        CLSCompliant_false_added_to_return_type = 60
        CLSCompliant_false_added_to_variable_type = 61
        CLSCompliant_false_added_to_property_type = 62
        CLSCompliant_false_added_to_base_type = 63
        Unused_private_field_changed_to_protected = 64
        Temp_variable_created_for_ref_or_out_argument = 65
        Duplicate_empty_catch_block_commented_out = 67
        Interface_implementation_method_name_changed = 69
        Non_static_class_initializer_commented_out = 70
    End Enum
End Module
