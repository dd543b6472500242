' Sealed collection class that adds nothing beyond a public constructor over its base collection.
Option Strict Off
Option Explicit On 
Public NotInheritable Class ConversionProblemCollection
    Inherits VBConverterObjectCollection

#Region " New methods "

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

End Class
