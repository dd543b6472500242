''' <summary>
''' A typed list of module lines that adds nothing to the base logical-line collection.
''' </summary>
Public NotInheritable Class ModuleLineCollection
    Inherits LogicalLineCollection

    Public Sub New()
        MyBase.New()
    End Sub

#Region "Conversion Methods"
#End Region

#Region "Analysis Methods"
#End Region

End Class
