' Keeps the alert severity level as shared, process-wide state, which Load fills from the
' GetProgramOptions stored procedure and Update writes back.
Option Explicit On 
Imports System.Data.OleDb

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

        Dim dr As OleDbDataReader = ExecStoredProcedure("GetProgramOptions")
        dr.Read()

        ' Reads only the first row, taking column ordinal 1, which is the second column.
        AlertOnSeverityLevelId = dr.GetInt32(1)

        dr.Close()
    End Sub  

    Public Shared Sub Update()
        ExecStoredProcedure("UpdateProgramOptions", "alert_on_severity_level_id", AlertOnSeverityLevelId)
        

    End Sub
End Class
