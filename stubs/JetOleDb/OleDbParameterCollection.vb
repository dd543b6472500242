' Stands in for System.Data.OleDb.OleDbParameterCollection: the command's parameters, in the order
' they are added.
Public Class OleDbParameterCollection
    Implements IEnumerable

    Private ReadOnly m_List As New List(Of OleDbParameter)

    Public Function Add(ByVal value As OleDbParameter) As OleDbParameter
        m_List.Add(value)
        Return value
    End Function

    Public Function Add(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
        Return Add(New OleDbParameter(parameterName, value))
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return m_List.GetEnumerator()
    End Function
End Class
