' Reports registration, usage and conversion events to a remote statistics service on background
' threads. Track and Converted store the mode or project in module fields and then start a thread
' that reads them. Both do nothing when the target is J#. Track also skips reporting when a named
' file exists in the application startup folder. Every network or other failure is swallowed, so
' reporting never affects conversion.
Imports System.IO

Public Module Tracker

    ''' <summary>
    ''' Written by the public entry points and read by the started thread. A call made before an
    ''' earlier thread reads these fields replaces the value it will see.
    ''' </summary>
    Dim currentTrackerMode As TrackerMode
    Dim project As VBProjectFile

    Public Sub Track(ByVal tm As TrackerMode)

        Try

            If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub

            currentTrackerMode = tm
            If File.Exists(ApplicationStartupPath() + "__x.dat") Then
                Exit Sub
            End If
            Dim t As New Threading.Thread(AddressOf TrackThread)
            t.Start()

        Catch ex As Exception
            ' exception is silently ignored
        End Try

    End Sub


    ''' <summary>
    ''' Sends a GET request built from the mode's status text, waits 15 seconds, then sends a POST
    ''' for register or usage mode. A final POST with the last GetParameterString flag set to True
    ''' goes to a second address. Each request fails independently and silently.
    ''' </summary>
    Private Sub TrackThread()

        Dim userName, password As String
        Dim data As CollectData
        Dim myString As String

        Try


            userName = "example_user"
            password = "<password>"

            Dim status As String = ""

            If currentTrackerMode = TrackerMode.Register Then
                status = "register"
            ElseIf currentTrackerMode = TrackerMode.Usage Then
                status = "usage"
            End If

            Dim myProgram As String = ProgramVersion
            Dim registrationCode As String = ApplicationSettings.RegistrationCode
            Dim rfpValue As String = ""
            data = New CollectData
            myString = data.GetParameterString(data.GET_, userName, password, status, _
                                            program, myProgram, registrationCode, _
                                            rfpValue, Nothing, False)
            Dim s As New PostData
            Try
                s.GetMethod(myString)
            Catch
                ' exception is ignored silently
            End Try
            ' Blocks only this background thread, not the caller of Track.
            System.Threading.Thread.Sleep(15000)

            If currentTrackerMode = TrackerMode.Register OrElse currentTrackerMode = TrackerMode.Usage Then
                data = New CollectData
                myString = data.GetParameterString(data.POST, userName, password, status, _
                                                program, myProgram, registrationCode, _
                                                rfpValue, Nothing, False)
                s = New PostData
                Try
                    s.PostMethod(myString)
                Catch
                    ' exception is ignored silently
                End Try

            End If

            s.postCgi = "http://stats.example/b.asp"
            Try
                myString = data.GetParameterString(data.POST, userName, password, status, program, myProgram, registrationCode, rfpValue, Nothing, True)
                s.PostMethod(myString)
            Catch
                ' exception is ignored silently
            End Try

        Catch ex As Exception
            ' exception is silently ignored
        End Try
    End Sub


    ''' <summary>
    ''' Starts ConvertedThread, which reads the project from the module field.
    ''' </summary>
    Public Sub Converted(ByVal proj As VBProjectFile)

        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub

        project = proj
        Dim t As New Threading.Thread(AddressOf ConvertedThread)
        t.Start()

    End Sub

    ''' <summary>
    ''' Posts a "conversion" status that includes the stored project, with the last
    ''' GetParameterString flag set to True. Any failure is ignored.
    ''' </summary>
    Public Sub ConvertedThread()

        Try

            Dim userName, password, status, myProgram, registrationCode, rfpValue As String
            Dim data As CollectData

            userName = "example_user"
            password = "<password>"
            status = "conversion"
            data = New CollectData
            myProgram = ProgramVersion
            registrationCode = ApplicationSettings.RegistrationCode
            rfpValue = ""
            Dim myString As String = data.GetParameterString(data.POST, userName, password, status, program, myProgram, registrationCode, rfpValue, project, True)
            Dim s As New PostData

            s.postCgi = "http://stats.example/b.asp"
            s.PostMethod(myString)

        Catch ex As Exception
            'ignore exception
        End Try

    End Sub

End Module
