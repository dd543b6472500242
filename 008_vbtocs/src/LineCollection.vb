''' <summary>
''' Base for collections of lines. TokenCount adds up the token count of every entry, giving 0 when
''' the collection is empty; it casts each entry to LineAbstract, so an entry that is not a line
''' makes it throw.
''' </summary>
Public MustInherit Class LineCollection
    Inherits VBConverterObjectCollection
    Protected Sub New()
        MyBase.New()
    End Sub
    Public ReadOnly Property TokenCount() As Integer
        Get
            Dim cnt As Integer
            For Each line As VBConverterObject In Contents
                cnt += CType(line, LineAbstract).Tokens.ContentsCount
            Next line
            Return cnt
        End Get
    End Property
End Class
