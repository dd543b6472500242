Imports System.IO
Imports System.Net
Imports System.Text

Public Class PostData

    ''' <summary>
    ''' status and dataLine hold the outcome of the latest call: the HTTP status description and
    ''' full body on success, or Nothing and the exception message on failure.
    ''' </summary>
    Public status As String
    Public dataLine As String
    ''' <summary>
    ''' Endpoint for both methods; GetMethod appends the query string to it, PostMethod sends to it
    ''' unchanged.
    ''' </summary>
    Public postCgi As String = "http://tracker.example/cgi-bin/tracker.pl"
    Public b() As Object

    Public Sub GetMethod(ByVal parString As String)

        Try
            ' parString is appended as-is after '?', so it must already be URL-encoded, as
            ' GetParameterString produces.
            Dim getCgi As String = postCgi + "?" + parString
            Dim dataStream As Stream
            Dim reader As StreamReader
            Dim request As WebRequest
            Dim response As HttpWebResponse
            Dim address As New Uri(getCgi)
            request = WebRequest.Create(address)
            response = CType(request.GetResponse(), HttpWebResponse)
            status = response.StatusDescription
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            dataLine = reader.ReadToEnd()
            reader.Close()
            dataStream.Close()
            response.Close()
        Catch ex As Exception
            ' Error HTTP statuses also land here, because GetResponse throws a WebException for
            ' them, so a non-Nothing status means a non-error response.
            status = Nothing
            dataLine = ex.Message
        End Try

    End Sub

    Public Sub PostMethod(ByVal parString As String)

        Try
            Dim byteArray As Object
            Dim responseStream, requestStream As Stream
            Dim reader As StreamReader
            Dim request As WebRequest
            Dim response As HttpWebResponse
            Dim address As New Uri(postCgi)
            request = WebRequest.Create(address)
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            ' ASCII suffices because URL-encoded strings contain only ASCII; ContentLength must be
            ' set before the request stream is opened.
            byteArray = Encoding.ASCII.GetBytes(parString)
            request.ContentLength = byteArray.Length
            requestStream = request.GetRequestStream()
            ' The inner Finally blocks close the request stream and the response even when writing
            ' or reading throws, before the outer Catch records the error.
            Try
                requestStream.Write(byteArray, 0, byteArray.Length)
            Finally
                requestStream.Close()
            End Try
            response = CType(request.GetResponse(), HttpWebResponse)
            Try
                status = response.StatusDescription
                responseStream = response.GetResponseStream()
                reader = New StreamReader(responseStream)
                dataLine = reader.ReadToEnd()
                reader.Close()
                responseStream.Close()
            Finally
                response.Close()
            End Try
        Catch ex As Exception
            status = Nothing
            dataLine = ex.Message
        End Try

    End Sub

End Class
