' Names the ways a term in the code was, or could not be, resolved to its definition.
Option Strict On
Option Explicit On
Public Module ModResolutionTypes
    ''' <summary>
    ''' Values count from 0, so an unassigned variable of this type holds ARGUMENT, not UNRESOLVED
    ''' or CANNOT_RESOLVE.
    ''' </summary>
    Public Enum ResolutionType
        ARGUMENT
        ''' <summary>
        ''' Brackets let keyword names such as BOOLEAN and MYBASE be used as members.
        ''' </summary>
        [BOOLEAN]
        BRUTE_FORCE
        CANNOT_RESOLVE
        CONSTRUCTOR
        CONTAINING_NAME
        CONTAINING_NAMESPACE_CLASS
        [EXCEPTION]
        EXTERNAL_ASSEMBLY_TYPE
        EXTERNAL_ASSEMBLY_MODULE_TYPE
        EXTERNAL_ASSEMBLY_NAMESPACE
        EXTERNAL_ASSEMBLY_TYPE_WITH_NAMESPACE_PREFIX
        EXTERNAL_TYPE
        FILE_IMPORTS_EXTERNAL_TYPE
        FOREACH_VARIABLE
        GENERIC_TYPE
        MY_NAMESPACE
        MY_WEBSERVICES
        PRECEEDING_EXPRESSION
        PROJECT_IMPORTS_EXTERNAL_TYPE
        ROOT_NAMESPACE
        CONTAINING_IDENTIFIER
        ME_OR_MYCLASS
        MODULE_IDENTIFIER
        [MYBASE]
        PROPERTY_SET_VALUE
        SUPERCLASS_IDENTIFIER
        UNRESOLVED
        WEB_SERVICE_CLASS
        WITH_VARIABLE
    End Enum
End Module
