' Declares an empty collection type for compiler error fixes; every member is inherited from
' VBConverterObjectCollection.
Option Strict Off
Option Explicit On

Public NotInheritable Class CompilerErrorFixCollection
	Inherits VBConverterObjectCollection


End Class
