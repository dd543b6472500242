Public Module ModFixMethod
    Enum FixMethod
        Undefined
        CS0120_Remove_Term
        CS0120_Add_Static
        CS0120_Add_Static_To_Event
        CS0117_Remove_Default_Property_Name
        CS0117_Replace_Parens_With_Brackets
        CS0117_Well_Known_Case
        CS0117_Bad_Case
        CS0117_Incorrect_Module_Prefix
        CS0117_Name_Rename
    End Enum
End Module
