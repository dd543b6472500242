''' <summary>
''' A shared Convert function turns a TermCollection into a String.
''' </summary>
Public Class MyConverter
    Inherits VBConverterObject
    Public Shared Function Convert(ByVal tc As TermCollection) As String
    End Function
End Class
