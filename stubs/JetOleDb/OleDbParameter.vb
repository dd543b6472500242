' Stands in for System.Data.OleDb.OleDbParameter: a name and a value. As with Jet, the name is only
' a label; the value is bound by position.
Public Class OleDbParameter
    Public Sub New(ByVal name As String, ByVal value As Object)
        ParameterName = name
        Me.Value = value
    End Sub

    Public Property ParameterName() As String
    Public Property Value() As Object
End Class
