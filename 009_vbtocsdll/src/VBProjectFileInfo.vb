''' <summary>
''' Snapshots a converted project for reporting: the source and target project paths, one VBFileInfo
''' per VB file and the project's non-VB file table. The line totals, accuracy percentage and
''' resolution errors are computed on demand by summing or concatenating over the per-file entries,
''' so they reflect those entries at call time.
''' </summary>
Public NotInheritable Class VBProjectFileInfo
    Inherits VBConverterObject

    Private m_VBProjectFileName As String
    Private m_TargetProjectFileName As String
    Private m_VBFileInfo As ArrayList
    Private m_NonVBFiles As Hashtable


    Public Sub New(ByVal projectFileName As String)
        Me.New(New VBProjectFile(projectFileName))
    End Sub

    Public Sub New(ByVal project As VBProjectFile)
        MyBase.New()
        Me.VBProjectFileName = project.FileName
        ' Directory and file name are joined with no separator added, so any separator must
        ' already end TargetDirectory.
        Me.TargetProjectFileName = project.TargetDirectory & project.TargetFileName
        Me.VBFileInfo = New ArrayList

        For Each sourceFile As VBFile In project.VbFiles.Values
            Me.VBFileInfo.Add(New VBFileInfo(sourceFile, Me))
        Next

        ' The project's Hashtable reference is kept rather than a copy, so later changes to that
        ' table show here.
        Me.NonVBFiles = project.NonVbFiles

    End Sub

    Public Property NonVBFiles() As Hashtable
        Get
            Return m_NonVBFiles
        End Get
        Set(ByVal Value As Hashtable)
            m_NonVBFiles = Value
        End Set
    End Property

    Public Property VBProjectFileName() As String
        Get
            Return m_VBProjectFileName
        End Get
        Set(ByVal Value As String)
            m_VBProjectFileName = Value
        End Set
    End Property

    Public Property TargetProjectFileName() As String
        Get
            Return m_TargetProjectFileName
        End Get
        Set(ByVal Value As String)
            m_TargetProjectFileName = Value
        End Set
    End Property

    Public Property VBFileInfo() As ArrayList
        Get
            Return m_VBFileInfo
        End Get
        Set(ByVal Value As ArrayList)
            m_VBFileInfo = Value
        End Set
    End Property

    Public Function NbrLines() As Integer
        Dim li As Integer = 0
        Dim fileInfo As VBFileInfo

        For Each fileInfo In VBFileInfo
            li += fileInfo.NbrLines
        Next

        Return li
    End Function

    Public Function NbrTargetLines() As Integer
        Dim li As Integer = 0
        For Each fileInfo As VBFileInfo In VBFileInfo
            li += fileInfo.NbrTargetLines
        Next

        Return li
    End Function

    Public Function NbrTargetLinesInError() As Integer
        Dim li As Integer = 0
        For Each fileInfo As VBFileInfo In VBFileInfo
            li += fileInfo.NbrTargetLinesInError
        Next

        Return li
    End Function

    Public Function PctAccurate() As Single
        Dim s As String
        Try
            ' The formatted text is parsed back into a number: 200 target lines with 5 in error
            ' give 1 - 5/200 = 0.975, formatted "97.50%", returned as 97.5. Any text that fails to
            ' convert yields 0.
            s = PctAccurateString()
            s = Replace(s, "%", "")
            PctAccurate = CType(s, Single)
        Catch
            Return 0
        End Try
    End Function

    Public Function PctAccurateString() As String
        ' Zero target lines yields "0%" instead of dividing by zero.
        If NbrTargetLines() = 0 Then
            Return "0%"
        Else
            Return FormatPercent(1 - NbrTargetLinesInError() / NbrTargetLines, 2)
        End If
    End Function

    Public Function VBProjectFileNameWithoutDirectory() As String
        Try
            ' Everything after the last backslash is kept: "C:\src\App.vbproj" gives "App.vbproj",
            ' and a name with no backslash comes back whole.
            Dim strParts() As String = Split(VBProjectFileName, "\")
            VBProjectFileNameWithoutDirectory = strParts(UBound(strParts))
        Catch ex As Exception
            Return VBProjectFileName
        End Try
    End Function

    ''' <summary>
    ''' Concatenates every file's resolution errors in file order; if any step throws, the partial
    ''' result is dropped and an empty list is returned.
    ''' </summary>
    Public Function ResolutionErrors() As ArrayList
        Try
            Dim resolutionErrorsCollection As New ArrayList

            For Each fileInfo As VBFileInfo In VBFileInfo
                resolutionErrorsCollection.AddRange(fileInfo.ResolutionErrors)
            Next
            Return resolutionErrorsCollection
        Catch ex As Exception
            Return New ArrayList
        End Try
    End Function

End Class
