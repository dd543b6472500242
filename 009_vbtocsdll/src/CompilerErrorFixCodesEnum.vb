''' <summary>
''' Defines a fix code enumeration with one member, and opens the partial CompilerErrorFix class on
''' VBConverterObject.
''' </summary>
Public Enum CompilerErrorFixCodesEnum
    CECODE_DONT_CONVERT_THIS_VARIABLE = 7
End Enum

Partial Public Class CompilerErrorFix
    Inherits VBConverterObject
End Class
