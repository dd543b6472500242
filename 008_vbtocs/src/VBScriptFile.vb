' Wraps a script, given as an array of lines, as one VB file with a fixed name so it can be
' converted like any other file. After conversion, its formatted target lines are joined into a
' single string.
Imports System.Text
Public NotInheritable Class VBScriptFile
    Inherits VBFile
    Private m_ConvertedText As String

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal script() As String)
        Me.New()
        ' Gives the file a fixed name and registers it before any lines are added.
        FileName = "__scriptfile.vb"
        Lines = New ArrayList
        Id = InsertOrFindFile(Directory, FileNameWithoutDirectory)
        Dim S As String
        For Each S In script
            Lines.Add(S)
        Next
    End Sub
    Public Property ConvertedText() As String
        Get
            Return m_ConvertedText
        End Get
        Set(ByVal Value As String)
            m_ConvertedText = Value
        End Set
    End Property

    Public Overrides Function IsVBScriptFile() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Formats the target lines, then follows the linked list from First through NextTargetLine.
    ''' Each line's text plus CRLF is appended until Nothing is reached.
    ''' </summary>
    Public Sub WriteTargetLinesToConvertedText()
        TargetLines.FormatLines()
        Dim TL As TargetLine
        Dim SB As StringBuilder
        TL = TargetLines.First
        SB = New StringBuilder
        Do Until IsNothing(TL)
            SB.Append(TL.Text)
            SB.Append(vbCrLf)
            TL = TL.NextTargetLine()
        Loop
        ConvertedText = SB.ToString
    End Sub

End Class
