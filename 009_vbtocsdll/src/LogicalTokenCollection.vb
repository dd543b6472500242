' Token collection for a logical condition; when the target is J#, it first tries a special
' string-comparison form and otherwise falls back to the base conversion.
Option Strict Off
Public Class LogicalTokenCollection
    Inherits TokenCollection
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If TargetLanguage = TargetLanguageType.JSharp Then
            Dim isStringComparison As Boolean
            Dim strCompare As String
            strCompare = ConvertJSharpStringComparison(isStringComparison)
            ' The flag is assigned only by the call above; when it comes back False the computed
            ' text is discarded and the base conversion is used.
            If isStringComparison Then
                Return strCompare
            Else
                Return MyBase.ToTargetLanguage()
            End If
        Else
            Return MyBase.ToTargetLanguage()
        End If
    End Function
End Class
