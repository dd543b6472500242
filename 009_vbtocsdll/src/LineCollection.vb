Public MustInherit Class LineCollection
    Inherits VBConverterObjectCollection

    Protected Sub New()
        MyBase.new()
    End Sub

    ''' <summary>The total number of <see cref="Token"/>s in this <see cref="LineCollection"/></summary>
    ''' <value>An integer</value>
    ''' <returns>An integer</returns>
    Public ReadOnly Property TokenCount() As Integer
        Get
            ' Sums the tokens of every line, and an empty collection gives 0. Every item must be a
            ' LineAbstract or the cast throws.
            Dim o As VBConverterObject
            Dim total As Integer = 0
            For Each o In Contents
                total += CType(o, LineAbstract).Tokens.ContentsCount
            Next
            Return total
        End Get
    End Property

End Class
