''' <summary>
''' Converts a Using block header, which may list several resources, into nested C# using
''' statements. Parse collects the resources from token 1 onward. ToTargetLanguage writes "using
''' (...)" and "{" for each resource, so "Using a = X(), b = Y()" opens two braces.
''' </summary>
Public Class UsingLine
    Inherits AggregateLogicalLine


    ''' <summary>
    ''' Stays Nothing until Parse has succeeded.
    ''' </summary>
    Private _definitions As UsingDefinitionCollection

    Protected Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property Definitions() As UsingDefinitionCollection
        Get
            Return _definitions
        End Get
        Set(ByVal value As UsingDefinitionCollection)
            _definitions = value
        End Set
    End Property
    Protected Overrides Function Parse() As Boolean
        ' With fewer than two tokens there is no resource after Using, so the line is not parsed.
        If LogicalTokenCount < 2 Then Return False
        _definitions = New UsingDefinitionCollection(Me, 1, LastLogicalTokenIndex())

        Return True
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim sb As New System.Text.StringBuilder
        Dim i As Integer = 0
        For Each ud As UsingDefinition In _definitions.Contents
            sb.AppendLine("using (" & ud.ToTargetLanguage & ")")
            ' Every opening brace except the last is followed by a line break.
            If i = _definitions.ContentsCount - 1 Then
                sb.Append("{")
            Else
                sb.AppendLine("{")
            End If
            i += 1
        Next

        Return sb.ToString
    End Function
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            ' False because ToTargetLanguage already writes one brace per resource.
            Return False
        End Get
    End Property
End Class
