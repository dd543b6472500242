Imports System
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Globalization
Imports System.Web

Public Class CollectData

    ''' <summary>
    ''' Method selectors that GetParameterString compares with its method argument; they are public
    ''' fields, so a caller must pass these same values to reach either credential branch.
    ''' </summary>
    Public GET_ As String = "GET"
    Public POST As String = "POST"

    ' collect additional data and return as GET or POST parameter string
    Public Function GetParameterString(ByVal method As String, ByVal authorid As String, ByVal authorpwd As String, ByVal mode As String, ByVal program As String, ByVal version As String, ByVal key As String, ByVal key2 As String, Optional ByVal project As VBProjectFile = Nothing, Optional ByVal forLorneRex As Boolean = False) As String

        Try
            ' keyList and valueList are parallel, so the key at index i pairs with the value at
            ' index i; every key Add needs exactly one value Add, or all later pairs shift.
            Dim keyList As New ArrayList
            Dim valueList As New ArrayList
            ' For GET only a placeholder goes under the credential keys, while POST sends the real
            ' values; any other method string adds no credential keys at all.
            If method = GET_ Then
                keyList.Add("authorid")
                valueList.Add("***")
                keyList.Add("authorpwd")
                valueList.Add("***")
            ElseIf method = POST Then
                keyList.Add("authorid")
                valueList.Add(authorid)
                keyList.Add("authorpwd")
                valueList.Add(authorpwd)
            End If

            ' These pairs are added for every method, so the list is never empty when it is joined
            ' below.
            keyList.Add("mode")
            valueList.Add(mode)
            keyList.Add("program")
            valueList.Add(program)
            keyList.Add("version")
            valueList.Add(version)
            keyList.Add("key")
            valueList.Add(key)
            keyList.Add("key2")
            valueList.Add(key2)
            keyList.Add("owner")
            ' Each machine lookup below catches its own exception and returns "-", so one
            ' unavailable value does not abort the whole string.
            valueList.Add(GetRegisteredOwner())
            keyList.Add("organization")
            valueList.Add(GetRegisteredOrganization())
            keyList.Add("country")
            valueList.Add(GetCountry())
            keyList.Add("userdate")
            valueList.Add(GetUserdate())
            keyList.Add("timezone")
            valueList.Add(GetTimezone())
            keyList.Add("ip_internal")
            valueList.Add(GetIP())
            keyList.Add("computer")
            valueList.Add(GetComputer())
            keyList.Add("username")
            valueList.Add(GetUsername())
            keyList.Add("domain")
            valueList.Add(GetDomain())
            keyList.Add("os")
            valueList.Add(GetOS())

            ' Only author1 to author3 carry data; author4 to author10 are sent empty, so the
            ' receiver always gets the same ten author keys.
            keyList.Add("author1")
            valueList.Add(ApplicationSettings.Name)
            keyList.Add("author2")
            valueList.Add(ApplicationSettings.OrganizationName)
            keyList.Add("author3")
            valueList.Add(ApplicationSettings.EmailAddress)
            keyList.Add("author4")
            valueList.Add("")
            keyList.Add("author5")
            valueList.Add("")
            keyList.Add("author6")
            valueList.Add("")
            keyList.Add("author7")
            valueList.Add("")
            keyList.Add("author8")
            valueList.Add("")
            keyList.Add("author9")
            valueList.Add("")
            keyList.Add("author10")
            valueList.Add("")

            keyList.Add("tracker1")
            valueList.Add("")
            keyList.Add("tracker2")
            ' Installation date and time in the current culture's short formats, joined by a
            ' space.
            valueList.Add(ApplicationSettings.InstallationDate.ToShortDateString & " " & ApplicationSettings.InstallationDate.ToShortTimeString)
            keyList.Add("tracker3")
            valueList.Add(ApplicationSettings.CumulativeVBLines)
            keyList.Add("tracker4")
            valueList.Add("")
            keyList.Add("tracker5")
            valueList.Add("")
            keyList.Add("tracker6")
            valueList.Add("")
            keyList.Add("tracker7")
            valueList.Add("")
            keyList.Add("tracker8")
            valueList.Add("")
            keyList.Add("tracker9")
            valueList.Add("")
            keyList.Add("tracker10")
            valueList.Add("")


            ' A fixed address is sent with every request, whatever the arguments.
            keyList.Add("fbEmail")
            valueList.Add("admin@mail.example")

            ' These keys are appended only when the optional Boolean flag is True; Platform is
            ' always sent empty.
            If forLorneRex Then
                keyList.Add("Platform")
                valueList.Add("") 'for history purpose because fbPlatform removed in 4.1 Platform added in 4.2
                keyList.Add("Cumulative_VB_Lines")
                valueList.Add(ApplicationSettings.CumulativeVBLines)
                keyList.Add("CLR_Versions")
                ' Version of the runtime executing this code, not of the converted project.
                valueList.Add(System.Environment.Version.ToString)

                ' Per-project statistics need a project; without one the flag still adds the three
                ' keys above.
                If Not project Is Nothing Then
                    keyList.Add("VB_Project_Name")
                    valueList.Add(project.FileNameWithoutDirectory)
                    keyList.Add("VB_Lines")
                    valueList.Add(project.NbrPhysicalLines)
                    keyList.Add("CSharp_Lines")
                    valueList.Add(project.NbrTargetLines)
                    keyList.Add("Lines_In_Error")
                    valueList.Add(project.NbrTargetLinesInError(False))
                    keyList.Add("Compiles")
                    valueList.Add(project.Compiler.PassNbr)
                    keyList.Add("Conversion_Time")
                    valueList.Add(project.ElapsedTime)
                End If
            End If

            ' Keys are inserted as written and only values are encoded, so keys must already be
            ' URL-safe.
            Dim parString As String = ""
            Dim i As Integer
            For i = 0 To keyList.Count - 1
                ' UrlEncode escapes reserved characters and turns spaces into '+', so "a&b c"
                ' becomes "a%26b+c" and cannot split a pair; the encoded value also replaces the
                ' original in valueList.
                valueList(i) = HttpUtility.UrlEncode(valueList(i))
                parString += keyList(i) + "=" + valueList(i) + "&"
            Next
            ' Drops the trailing '&' the loop leaves: "mode=x&program=y&" becomes
            ' "mode=x&program=y".
            parString = parString.Substring(0, parString.Length - 1)
            Return parString

        Catch e As Exception
            ' A failure is only written to the console, then control falls through to return an
            ' empty string.
            Console.WriteLine("Error = " + e.Message)
            Exit Try
        End Try
        Return ""
    End Function


    'get data only asking for it and prevent certain peoples to get their own KEY
    Private Function GetRegisteredOwner() As String

        Try
            Dim regKey As RegistryKey = Registry.LocalMachine
            ' A missing subkey makes OpenSubKey return Nothing and the next call throw; a missing
            ' value leaves result Nothing so ToString throws; both end in the Catch with "-".
            regKey = regKey.OpenSubKey("SOFTWARE\\Microsoft\\Windows NT\\CurrentVersion")
            Dim result As String = regKey.GetValue("RegisteredOwner")
            regKey.Close()
            Return result.ToString
        Catch ex As Exception
            Console.WriteLine("Error = " + ex.Message)
            Return "-"
        End Try

    End Function

    'get data only asking for it and prevent certain peoples to get their own KEY
    Private Function GetRegisteredOrganization() As Object

        Try
            Dim regKey As RegistryKey = Registry.LocalMachine
            regKey = regKey.OpenSubKey("SOFTWARE\\Microsoft\\Windows NT\\CurrentVersion")
            ' Same lookup and failure path as GetRegisteredOwner; the Object return still holds a
            ' String.
            Dim result As String = regKey.GetValue("RegisteredOrganization")
            regKey.Close()
            Return result.ToString
        Catch ex As Exception
            Console.WriteLine("Error = " + ex.Message)
            Return "-"
        End Try

    End Function

    Private Function GetUserdate() As String

        Try
            Dim date_ As DateTime = DateTime.Now
            ' Current local date and time in the culture's long formats, separated by a space.
            Return date_.ToLongDateString() + " " + date_.ToLongTimeString
        Catch ex As Exception
            Console.WriteLine("Error = " + ex.Message)
            Return "-"
        End Try

    End Function

    Private Function GetCountry() As String

        Try
            Dim region As RegionInfo = RegionInfo.CurrentRegion
            ' Display name of the region used by the current thread's culture settings.
            Return region.DisplayName
        Catch ex As Exception
            Console.WriteLine("Error = " + ex.Message)
            Return "-"
        End Try

    End Function

    Private Function GetTimezone() As String

        Try
            Dim zone As TimeZone = TimeZone.CurrentTimeZone
            ' StandardName is returned even while daylight saving time is in effect.
            Return zone.StandardName
        Catch ex As Exception
            Console.WriteLine("Error = " + ex.Message)
            Return "-"
        End Try

    End Function

    Private Function GetComputer() As String

        Try
            Return SystemInformation.ComputerName
        Catch ex As Exception
            Console.WriteLine("Error = " + ex.Message)
            Return "-"
        End Try

    End Function

    Private Function GetUsername() As String

        Try
            Return System.Environment.UserName
        Catch ex As Exception
            Console.WriteLine("Error = " + ex.Message)
            Return "-"
        End Try

    End Function

    Private Function GetDomain() As String

        Try
            Return System.Environment.UserDomainName
        Catch ex As Exception
            Console.WriteLine("Error = " + ex.Message)
            Return "-"
        End Try

    End Function

    Private Function GetIP() As String

        Try
            Dim hostName As String = System.Net.Dns.GetHostName()
            ' Resolves the host's own name and keeps only the first address; an empty list makes
            ' AddressList(0) throw, giving "-".
            Return System.Net.Dns.GetHostByName(hostName).AddressList(0).ToString
        Catch ex As Exception
            Console.WriteLine("Error = " + ex.Message)
            Return "-"
        End Try

    End Function

    Private Function GetOS() As String

        Try
            Return System.Environment.OSVersion.ToString
        Catch ex As Exception
            Console.WriteLine("Error = " + ex.Message)
            Return "-"
        End Try

    End Function

End Class
