''' <summary>
''' Defining token for a label name whose text still ends in its colon.
''' </summary>
Public NotInheritable Class LabelToken
    Inherits DefiningIdentifierToken
    Private m_label As LabelToken
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
        ByVal logicalLineIndex As Int32, _
        ByVal value As String, _
        ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub
    Public Overrides Function IsLabelToken() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Only the text before the trailing colon is checked against the target's reserved words. For
    ''' "X:" the check sees "X", and a match prefixes TargetSpecialChar to the whole "X:".
    ''' </summary>
    Protected Overrides Sub RenameIfTargetReservedWord()
        If IsTargetLanguageReserveWord(Left(Value, Value.Length - 1)) Then
            Value = TargetSpecialChar & Value
        End If
    End Sub
End Class
