' Stands in for System.Data.OleDb.OleDbDataAdapter: Fill runs the select command and copies its rows,
' with the values as OleDbDataReader gives them, into a DataTable.
Public Class OleDbDataAdapter
    Public Sub New()
    End Sub

    Public Sub New(ByVal selectCommand As OleDbCommand)
        Me.SelectCommand = selectCommand
    End Sub

    Public Property SelectCommand() As OleDbCommand

    ''' <summary>
    ''' As DbDataAdapter.Fill(DataSet), the rows go into the data set's table named "Table".
    ''' </summary>
    Public Function Fill(ByVal dataSet As DataSet) As Integer
        If Not dataSet.Tables.Contains("Table") Then dataSet.Tables.Add("Table")
        Return Fill(dataSet.Tables("Table"))
    End Function

    ''' <summary>
    ''' Each field becomes a column of the type of its values (Object where they differ). A name
    ''' met again is numbered, as DbDataAdapter does: Id, Id1.
    ''' </summary>
    Public Function Fill(ByVal dataTable As DataTable) As Integer
        Dim r As OleDbDataReader = SelectCommand.ExecuteReader()
        Try
            Dim rows As New List(Of Object())
            While r.Read()
                Dim values(r.FieldCount - 1) As Object
                For i As Integer = 0 To r.FieldCount - 1
                    values(i) = r.GetValue(i)
                Next
                rows.Add(values)
            End While
            For i As Integer = 0 To r.FieldCount - 1
                Dim type As Type = Nothing
                For Each values As Object() In rows
                    If IsDBNull(values(i)) Then Continue For
                    If type Is Nothing Then
                        type = values(i).GetType()
                    ElseIf type IsNot values(i).GetType() Then
                        type = GetType(Object)
                    End If
                Next
                Dim name As String = r.GetName(i)
                Dim n As Integer = 0
                While dataTable.Columns.Contains(If(n = 0, name, name & n))
                    n += 1
                End While
                dataTable.Columns.Add(If(n = 0, name, name & n), If(type, GetType(Object)))
            Next
            For Each values As Object() In rows
                dataTable.Rows.Add(values)
            Next
            Return rows.Count
        Finally
            r.Close()
        End Try
    End Function
End Class
