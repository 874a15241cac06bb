' Fetches the current date and time from the network, either by an NTP query to fixed time servers
' or by reading a dash-separated date from a web page, and can also fetch a page whose text must
' parse as an IP address. GetOnlineDateTime chooses the path. The NTP path falls back to
' GetInternetTimeFromWebServer when no server answers. Both paths then shift the UTC result,
' either by the local offset from GetUTCMinutesDifference or by a fixed number of hours. The web
' reads retry, and give an empty string once every attempt has failed.
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Net.Configuration

Namespace Global.sTools
''' <summary>
''' Get online date.<br/>
''' Date and time getting using either the NTP protocol or a web page, no references needed.
''' </summary>
''' <remarks></remarks>
<ComClass(onlineDateTime.ClassId, onlineDateTime.InterfaceId, onlineDateTime.EventsId)>
Public Class onlineDateTime

#Region "COM GUID Declaration & Registration"
    ''' <summary>
    ''' The ComClass attribute on the class uses these three GUIDs as its COM class, interface and
    ''' events identifiers, and COM clients registered against them depend on the values staying the
    ''' same.
    ''' </summary>
    Public Const ClassId As String = "58BAF313-B04A-4870-BC9C-8C9DBF16AD7E"
    Public Const InterfaceId As String = "71E5C577-2B25-4b8e-AD77-A8C9F197E1B2"
    Public Const EventsId As String = "6D46DE5A-D47C-42f9-A196-456C194987E5"
#End Region
   
    Private nSize As Integer

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Returns True on every call without probing the network, so each caller takes its online
    ''' branch.
    ''' </summary>
    Public Shared Function IsInternetConnectionOn() As Boolean

        Dim status As Boolean = True
        Return (status)

    End Function


    ''' <summary>
    ''' Downloads the body of url as a string in up to three attempts, stopping at the first one
    ''' that reads the stream to its end, and returns an empty string if all three fail.
    ''' </summary>
    Public Function GetWebPageStr(ByVal url As String) As String

        Dim sr As System.IO.StreamReader = Nothing
        Dim s As System.IO.Stream = Nothing
        Dim returnStr As String = ""
        Dim gotStrVal As Boolean
        Dim webReq As System.Net.WebRequest
        Dim webResponse As System.Net.WebResponse
        Dim cntAttempts As Integer
        Dim strUrl As String
      

        If IsInternetConnectionOn() Then
            Dim cntMaxAttemtps As Integer = 3
            cntAttempts = 1
            Dim attempts As Byte = 1
            strUrl = url
            Do
                gotStrVal = False
                Try
                    webReq = System.Net.WebRequest.Create(strUrl)
                    webResponse = webReq.GetResponse()
                    s = webResponse.GetResponseStream()
                    sr = New System.IO.StreamReader(s)
                    returnStr = sr.ReadToEnd()
                    gotStrVal = True
                Catch ex As Exception
                    returnStr = ""
                Finally
                    If Not (sr Is Nothing) Then sr.Close()
                    If Not (s Is Nothing) Then s.Close()
                End Try
                ' Trace: if every attempt fails, the counter reaches 4 after the third try and the
                ' loop ends with an empty string.
                cntAttempts += 1
            Loop While (Not gotStrVal) And (cntAttempts <= cntMaxAttemtps)
        Else
            returnStr = ""
        End If
        Return (returnStr)
    End Function

    ''' <summary>
    ''' The page body must be six dash-separated integers in year-month-day-hour-minute-second
    ''' order, so "2015-06-30-14-05-09" gives 30 June 2015 14:05:09. Any other body returns the
    ''' marker 2010-01-01 00:00:01.
    ''' </summary>
    Public Function GetInternetTimeFromWebServer(Optional ByVal url As String = "http://203.0.113.10/~timeuser/IP_Dates/datetimeutc.php") As Date

        Dim dateAsString As Date
        Dim splitDate() As String
        Dim webString As String

        If IsInternetConnectionOn() Then
            dateAsString = CDate("2010-01-01 00:00:01")
            webString = GetWebPageStr(url)
            Try
                If webString <> "" Then
                    splitDate = webString.Split(New Char() {CType("-", Char)})
                    ' A body such as "2015-06-30 14:05:09" splits into only three fields, so it
                    ' keeps the marker date.
                    If splitDate.Count = 6 Then
                        dateAsString = New DateTime(CInt(splitDate(0)), CInt(splitDate(1)), CInt(splitDate(2)), CInt(splitDate(3)), CInt(splitDate(4)), CInt(splitDate(5)))
                    End If
                End If
            Catch ex As Exception
                ' Reached when a field is not numeric or the values form no valid date, such as
                ' month 13.
                dateAsString = CDate("2010-01-01 00:00:01")
            End Try
            Return (dateAsString)
        Else
            Return (Now)
        End If

    End Function

    ''' <summary>
    ''' Uses reflection to set the private useUnsafeHeaderParsing field on the internal System.Net
    ''' settings object to True, so responses with malformed headers are still read. If the type or
    ''' field is not found, the exception is swallowed and nothing changes.
    ''' </summary>
    Private Sub SetAllowUnsafeHeaderParsing20()

        Try
            Dim cfg As New SettingsSection
            Dim netAssembly As Assembly = Assembly.GetAssembly(cfg.GetType)
            Dim settingsType As Type = netAssembly.GetType("System.Net.Configuration.SettingsSectionInternal")
            ' Reads the static non-public Section property to get the live settings object that
            ' the field is set on.
            Dim o As Object = settingsType.InvokeMember("Section", BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.GetProperty, Nothing, Nothing, Nothing)
            Dim useUnsafeHeaderParsing As FieldInfo = settingsType.GetField("useUnsafeHeaderParsing", BindingFlags.NonPublic Or BindingFlags.Instance)
            useUnsafeHeaderParsing.SetValue(o, True)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Tries url1 up to three times and then url2 up to three times. It returns the raw page text
    ''' on the first success, or an empty string after all six attempts fail.
    ''' </summary>
    Public Function GetInternetIPAddress(Optional ByVal url1 As String = "http://203.0.113.10/~timeuser/IP_Dates/ip.php", Optional ByVal url2 As String = "http://www.iplookup.example/ip.php") As String

        Dim sr As System.IO.StreamReader = Nothing
        Dim s As System.IO.Stream = Nothing
        Dim returnStr As String
        Dim gotStrVal As Boolean
        Dim ipAddr As IPAddress
        Dim webReq As System.Net.WebRequest
        Dim webResponse As System.Net.WebResponse
        Dim cntAttempts As Integer
        Dim strUrl As String
       
        Dim urlCounter As Byte

        If IsInternetConnectionOn() Then
            gotStrVal = False
            returnStr = ""
            Dim cntMaxAttemtps As Integer = 3
            cntAttempts = 1
           
            urlCounter = 1
            strUrl = url1

            Do
                Try
                    SetAllowUnsafeHeaderParsing20()
                    webReq = System.Net.WebRequest.Create(strUrl)
                    webResponse = webReq.GetResponse()
                    s = webResponse.GetResponseStream()
                    sr = New System.IO.StreamReader(s)
                    returnStr = sr.ReadToEnd()
                    ' The parse only validates the text. A body that is not an address throws and
                    ' counts as a failed attempt, and the unparsed string is what gets returned.
                    ipAddr = IPAddress.Parse(returnStr)
                    gotStrVal = True
                Catch ex As Exception
                    returnStr = ""
                    gotStrVal = False
                Finally
                    If Not (sr Is Nothing) Then sr.Close()
                    If Not (s Is Nothing) Then s.Close()
                End Try
                cntAttempts += 1

                ' After url1's third failure cntAttempts is 4 and urlCounter is 1, so the loop
                ' switches to url2 and resets the count to 1. After url2's third failure nothing
                ' resets the count, and the loop ends.
                If Not (gotStrVal) And (cntAttempts > cntMaxAttemtps) And (urlCounter = 1) Then
                    strUrl = url2
                    urlCounter += 1
                    cntAttempts = 1
                End If
            Loop While (Not gotStrVal) And (cntAttempts <= cntMaxAttemtps)

            Return (returnStr)
        Else
            Return ("0.0.0.0")
        End If

    End Function
    ''' <summary>
    ''' With the other arguments at their defaults, the result is converted to local time and
    ''' formatted with 24-hour HH, for example "2015-06-30 14:05:09".
    ''' </summary>
    Public Function GetMySQLOnlineDateTime(ByVal UseOnlyWebPage As Boolean) As String

        Dim outDateStr As String
        outDateStr = GetOnlineDateTime(useOnlyWebPage:=UseOnlyWebPage).ToString("yyyy-MM-dd HH:mm:ss")

        Return outDateStr

    End Function 'Get MySQLformatted Date time String 

    Public Function GetMySQLOnlineDateTimeConvertedToLocal() As String

        Dim outDateStr As String
        outDateStr = GetOnlineDateTime(useOnlyWebPage:=False).ToString("yyyy-MM-dd HH:mm:ss")

        Return outDateStr

    End Function 'Get MySQLformatted Date time String with time adjusted

    Public Function ConvertDateTimeToMySQL(ByVal inDate As Date) As String

        Dim outDateStr As String
        outDateStr = inDate.ToString("yyyy-MM-dd HH:mm:ss")

        Return outDateStr

    End Function 'Get MySQLformatted Date time String from Date


    ''' <summary>
    ''' Both strings use the current culture's format, and DateOnlyAsString still shows a midnight
    ''' time because Date.ToString() prints one.
    ''' </summary>
    Public Sub GetOnlineDateTimeInDifferentForms(ByRef DateOnlyAsString As String, ByRef DateTimeAsString As String, ByRef OnlineDateTime As Date)

        Dim retDate As Date
        retDate = GetOnlineDateTime(useOnlyWebPage:=False)
        DateTimeAsString = retDate.ToString()
        DateOnlyAsString = retDate.Date.ToString()
        OnlineDateTime = retDate

    End Sub


    ''' <summary>
    ''' The three conversion arguments pass through unchanged, so with all defaults the result is
    ''' shifted to local time and HoursToAdd is ignored.
    ''' </summary>
    Public Function GetOnlineDateTime(Optional ByVal ConvertTime As Boolean = True, Optional ByVal ConvertToLocalTime As Boolean = True, Optional ByVal HoursToAdd As Integer = 2, Optional ByVal UseOnlyWebPage As Boolean = False) As Date

        If UseOnlyWebPage Then
            Return GetOnlineDateTimeOnlyWeb(ConvertTime, ConvertToLocalTime, HoursToAdd)
        Else
            Return GetOnlineDateTimeNTP(ConvertTime, ConvertToLocalTime, HoursToAdd)
        End If

    End Function 'Get online date 


    ''' <summary>
    ''' Get online date using NTP protocol 
    ''' </summary>
    ''' <param name="ConvertTime">Adjust time</param>
    ''' <param name="ConvertToLocalTime">set true to use Windows TimeZone</param>
    ''' <param name="HoursToAdd">used if ConvertToLocalTime is false to specify Addition of hours</param>
    ''' <returns>DateTime from Online time server</returns>
    ''' <remarks></remarks>
    Public Function GetOnlineDateTimeNTP(Optional ByVal ConvertTime As Boolean = True, Optional ByVal ConvertToLocalTime As Boolean = True, Optional ByVal HoursToAdd As Integer = 2) As Date


        If IsInternetConnectionOn() Then

            Dim cnt As Integer
            Dim serverIP As IPHostEntry
            Dim serverAddress As String
            Dim remoteEndpoint As IPEndPoint
            Dim sck As UdpClient = Nothing
            Dim rcvData() As Byte
            Dim rcvInt As UInt64
            Dim rcvFraz As UInt64
            Dim intval As UInt32


            Dim onlineDate As Date
            ' Column 0 holds host names and column 1 holds addresses. Only rows 0 and 1 are
            ' filled, and the lookup below resolves the host name.
            Dim servers2(15, 1) As String
            Dim retMinutesRes As Integer


            Dim defaultServers(1) As Integer
            defaultServers(0) = 0
            defaultServers(1) = 1

            Dim UtcNistsServersCount As Byte
            Dim cntAttempts As Byte

            servers2(0, 0) = "time-c.nist.gov"
            servers2(0, 1) = "129.6.15.30"
            servers2(1, 0) = "utcnist.colorado.edu"
            servers2(1, 1) = "128.138.140.44"

            ' Because cntAttempts is 2 after the first pass, which exceeds this count of 1, the
            ' outer loop makes a single pass.
            UtcNistsServersCount = 1
            cntAttempts = 1

            Do
                ' Nothing for a Date is DateTime.MinValue, which fails the 2010 check, so a pass
                ' with no answer counts as a failure.
                onlineDate = Nothing
                If cntAttempts > 1 Then Threading.Thread.Sleep(4000)

                ' Find server IP address
                rcvData = New Byte(47) {} ' 48 byte records

                ' Try servers until date received

                Dim i As Integer

                For i = 0 To defaultServers.Count - 1
                    serverAddress = servers2(defaultServers(i), 1)
                    Try
                        sck = New UdpClient
                        ' A server that stays silent for 1000 ms makes Receive throw, and the code
                        ' moves on to the next server.
                        sck.Client.ReceiveTimeout = 1000

                        serverIP = Dns.GetHostEntry(servers2(defaultServers(i), 0))
                        ' Specifying 123 instead of 0 allows time to be set
                        remoteEndpoint = New IPEndPoint(serverIP.AddressList(0), 123)
                        sck.Connect(remoteEndpoint)

                        ' Set request message value (only first byte being set)
                        rcvData(0) = &H1B

                        ' Send message with TS request
                        sck.Send(rcvData, rcvData.Length)

                        ' Read response
                        rcvData = sck.Receive(remoteEndpoint)


                        ' Check received count is as expected
                        ' Deal with received message
                        ' Create time values
                        '   Final acccuracy will be about 232 picosecond
                        ' Average many values to improve accuracy
                        '   Final accuracy should be a couple of milliseconds
                        For cnt = 4 To 4 + 3
                            ' First 4 bytes received are seconds, next 4 bytes are fractions of second
                            '   Convert to a 64-bit value by moving through received bytes
                            '   (64-bit value will contain both parts as if one large number)
                            rcvFraz <<= 8
                            ' Bytes 40 to 43 of the reply's transmit timestamp build the whole
                            ' seconds into rcvFraz, most significant byte first, and bytes 44 to
                            ' 47 go into rcvInt. For example, bytes 00 00 01 00 give 256 seconds,
                            ' which is 1900-01-01 00:04:16.
                            rcvFraz += rcvData(40 + (cnt - 4))
                            rcvInt <<= 8
                            rcvInt += rcvData(40 + cnt)
                        Next

                        ' Take just the upper 32 bits (just the whole seconds part)
                        intval = CUInt(rcvFraz)

                        ' Get the current date/time (UTC)
                        ' 1900/1/1 is the offset used
                        '   Account for known offset
                        '   (see http://tf.nist.gov/service/its.htm#Mode3
                        '    and http://www.worqx.com/it/tm_1900.htm)
                        Dim hhh As DateTime = New DateTime(1900, 1, 1)

                        ' Add on calculated whole seconds
                        onlineDate = hhh.AddSeconds(intval)


                        Console.WriteLine("Time Server Used = " & defaultServers(i) & " (" & servers2(defaultServers(i), 0) & ")")
                    Catch ex As Exception
                        ' Continue For still runs Finally, so the socket is closed before the next
                        ' server is tried.
                        Continue For
                    Finally
                        If sck IsNot Nothing Then sck.Close()
                        sck = Nothing
                    End Try
                    ' Reached only after a full exchange succeeds, so the remaining servers are
                    ' not queried.
                    Exit For
                Next

                cntAttempts += 1
            Loop While Not ((onlineDate > #1/1/2010#) Or (cntAttempts > UtcNistsServersCount))

            ' Covers both the case where no server answered and a reply whose seconds decode to a
            ' date not after 2010-01-01.
            If (onlineDate <= #1/1/2010#) Then
                onlineDate = GetInternetTimeFromWebServer()
                Console.WriteLine("web page used to get time")
            End If

            If onlineDate > #1/1/2010# Then

                If ConvertTime Then
                    If ConvertToLocalTime Then
                        ' Adds the current local-minus-UTC offset, so 120 minutes turns 10:00 into
                        ' 12:00.
                        retMinutesRes = GetUTCMinutesDifference()
                        onlineDate = onlineDate.AddMinutes(retMinutesRes)
                    Else
                        onlineDate = onlineDate.AddHours(Math.Round(HoursToAdd, 0))
                    End If
                End If

            End If

            Return (onlineDate)
        Else
            Return (Now)
        End If

    End Function 'Get online date from nist.gov servers 

    ''' <summary>
    ''' Requires a date later than the marker 2010-01-01 00:00:01, so a failed page read is replaced
    ''' by the local Now.
    ''' </summary>
    Public Function GetOnlineDateTimeOnlyWeb(Optional ByVal ConvertTime As Boolean = True, Optional ByVal ConvertToLocalTime As Boolean = True, Optional ByVal HoursToAdd As Integer = 2) As Date

        Dim retDate As Date
        Dim retMinutesRes As Integer

        retDate = GetInternetTimeFromWebServer()
        If retDate > #1/1/2010 12:00:01 AM# Then
            If ConvertTime Then
                If ConvertToLocalTime Then
                    retMinutesRes = GetUTCMinutesDifference()
                    retDate = retDate.AddMinutes(retMinutesRes)
                Else
                    retDate = retDate.AddHours(Math.Round(HoursToAdd, 0))
                End If
            End If
        Else
            Console.WriteLine("Error getting time from web page. Returning Now. ret = " & retDate.ToString())
            retDate = Now
        End If


        Return retDate
    End Function

    ''' <summary>
    ''' The two clock reads happen at slightly different instants, so the span can carry stray
    ''' seconds or milliseconds that are rounded away. On an exception the function shows a message
    ''' box and returns 0, the Integer default.
    ''' </summary>
    Public Function GetUTCMinutesDifference() As Integer
        Dim totMinutes As Integer
        Dim diffSpan As TimeSpan
        Dim retSmall As Double

        Try

            diffSpan = Date.Now - Date.UtcNow

            totMinutes = 0
            If (diffSpan.Seconds <> 0) Or (diffSpan.Milliseconds <> 0) Then
                ' Trace: a span of 1:59:59.998 gives 119 + 59/60 + 998/60000 ≈ 119.9999, which
                ' rounds to 120. Every component of a negative span is negative, so -4:59:59.999
                ' rounds to -300.
                retSmall = Math.Round(diffSpan.Hours * 60 + diffSpan.Minutes + diffSpan.Seconds / 60 + diffSpan.Milliseconds / 60000, 0)
                totMinutes = CInt(retSmall)
            Else

                ' Days is not counted, which holds while the offset is under 24 hours.
                totMinutes = diffSpan.Hours * 60 + diffSpan.Minutes

            End If

            Return (totMinutes)

        Catch ex As Exception
            MsgBox("GetUTCMinutesDifference : " & ex.Message)
        End Try

    End Function


End Class

''' <summary>
''' Callers pass it where GetOnlineDateTime takes HoursToAdd, which counts only when
''' ConvertToLocalTime is False; SQL_Format then adds the default 2 hours.
''' </summary>
Public Enum OnlineTimeFormats
    SQL_Format = 2
End Enum
End Namespace
