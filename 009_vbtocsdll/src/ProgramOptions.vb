''' <summary>
''' Holds a program-wide setting in a shared field. Load fills it from the GetProgramOptions
''' procedure and Update writes it back through UpdateProgramOptions, so Load has to run before the
''' value is read.
''' </summary>
Public Class ProgramOptions
    Inherits VBConverterObject
    Private Shared m_AlertOnSeverityLevelId As Integer

    Public Shared Property AlertOnSeverityLevelId() As Integer
        Get
            Return m_AlertOnSeverityLevelId
        End Get

        Set(ByVal Value As Integer)
            m_AlertOnSeverityLevelId = Value
        End Set
    End Property

    Public Shared Sub Load()
        Dim rsrc As JetOleDb.OleDbDataReader = ExecStoredProcedure("GetProgramOptions")
        rsrc.Read()
        ' Takes the second column (ordinal 1) of the first row only.
        AlertOnSeverityLevelId = rsrc.GetInt32(1)
        rsrc.Close()
    End Sub

    Public Shared Sub Update()
        ExecStoredProcedure("UpdateProgramOptions", "alert_on_severity_level_id", AlertOnSeverityLevelId)
    End Sub
End Class
