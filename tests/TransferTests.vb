Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

''' <summary>
''' Send/Receive against the junk-call server stand-in, started here on a free loopback port.
''' </summary>
Public Class TransferTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own server folder, named with a new GUID; Dispose deletes the
    ''' folder and everything in it.
    ''' </summary>
    Private ReadOnly data As String = Path.Combine(Path.GetTempPath(), "junkserver-" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' Field initializers run in order, so data and port are set before the server is built from
    ''' them.
    ''' </summary>
    Private ReadOnly port As Integer = FreePort()
    Private ReadOnly server As New JunkServer.Program(port, data)

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets a fresh server; the folder
    ''' must exist before Start, and both server settings are pointed at the port after the defaults
    ''' are written.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(data)
        server.Start()
        DefaultSettings()
        EditSetting("definition/preferreduploadserver", "127.0.0.1:" & port)
        EditSetting("definition/preferreddownloadserver", "127.0.0.1:" & port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Stop()
        Directory.Delete(data, True)
    End Sub

    ''' <summary>
    ''' Binding port 0 lets the system pick a free loopback port; the probe is stopped so the caller
    ''' can take the port.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    ''' <summary>
    ''' A definition of some thousand records, with the given main blacklist number and, when
    ''' broken, a number that the schema refuses.
    ''' </summary>
    Private Sub ServeDefinition(ByVal update As String, ByVal listed As String, Optional ByVal broken As Boolean = False)
        ' The fixed seed gives the same 3000 numbers on every run; Next excludes its upper bound,
        ' so each is an eight-digit number from 20000000 to 99999998.
        Dim random As New Random(7)
        Dim xml As New System.Text.StringBuilder
        xml.Append("<definition><properties><update>" & update & "</update><time>10:00:00</time><version>2.0</version></properties>")
        xml.Append("<catmaster><record id=""9""><name>Junk call</name><desc>Other</desc></record></catmaster>")
        xml.Append("<CompanyCat><record id=""91""><name>Unspecified</name><desc /></record><record id=""93""><name>Alerted</name><desc /></record><record id=""94""><name>Hung up</name><desc /></record></CompanyCat><md>")
        ' The listed number comes first, as record BL0, so it can be matched against the intern
        ' blacklist.
        xml.Append("<rc id=""BL0""><pn>" & listed & "</pn><cn>New Listed Co</cn></rc>")
        For i As Integer = 1 To 3000
            xml.Append("<rc id=""BL" & i & """><pn>" & random.Next(20000000, 99999999) & "</pn><cn>Company " & i & "</cn></rc>")
        Next
        ' "12AB" is the value the schema refuses when broken is set.
        If broken Then xml.Append("<rc id=""BLX""><pn>12AB</pn><cn>Broken</cn></rc>")
        xml.Append("<rc id=""WL1""><pn>25550900</pn><cn>City Hospital</cn></rc></md>")
        xml.Append("<rd><rc id=""RD1""><pns>30010000</pns><pne>30019999</pne><cn>Range</cn></rc></rd></definition>")
        ' Written into the data folder that was handed to the server.
        File.WriteAllText(Path.Combine(data, "HKG.xml"), xml.ToString)
    End Sub

    Private Sub Queue(ByVal ParamArray numbers() As String)
        ' Each record gets the next second in order, the first number :01 and the second :02,
        ' matching the report lines checked later; the field is one digit, so this holds for up to
        ' nine numbers.
        Dim second As Integer = 0
        File.WriteAllText(Path.Combine(Folder, "submitqueue.xml"), "<submitqueue>" & String.Concat(numbers.Select(Function(n) _
            "<record datetime=""2026-12-01 10:00:0" & Threading.Interlocked.Increment(second) & """><phonenumber>" & n & "</phonenumber><companyname>Caller " & n & "</companyname><companycat>91</companycat><callcat>9</callcat></record>")) & "</submitqueue>")
    End Sub

    ''' <summary>
    ''' Menu, Send / Receive, Yes; waits for the transfer to end.
    ''' </summary>
    Private Sub SendReceive()
        ' The "Yes" answer is queued before the click, so the confirmation box that the click
        ' raises finds it.
        Answer(Click("Yes"))
        Forms.MainScreen.MenuItem16.PerformClick()
        ' Waits until Pending returns zero and the transfer thread has ended, so later checks see
        ' the finished transfer.
        WaitFor(Function() Pending() = 0 AndAlso Not Forms.MainScreen.TransferThread.IsAlive)
    End Sub

    <Fact>
    Sub SendDeliversEachQueuedReportAndEmptiesTheQueue()
        Queue("23456789", "34567890")
        ' The escaped ampersand and the hash check that the report carries special characters as
        ' text; the server log shows them decoded.
        WriteFile("submitqueue.xml", ReadText("submitqueue.xml").Replace("Caller 34567890", "Tom &amp; Jerry #2"))
        RunProgram(Sub()
                       ' The unsent count shows "(2)" for two queued reports and is cleared once
                       ' both are sent.
                       Assert.Equal("(2)", Forms.MainScreen.NotSendCount.Text)
                       SendReceive()
                       Assert.Equal("", Forms.MainScreen.NotSendCount.Text)
                   End Sub)
        ' One line per report, in queue order.
        Dim reports() As String = File.ReadAllLines(Path.Combine(data, "reports.txt"))
        Assert.Equal(2, reports.Length)
        Assert.Contains("app_user=" & ReadDeviceIDtoUserID() & "&newtelno=23456789&newtype=9&newCallCat=91&newCompany=Caller 23456789&newDateTime=2026-12-01 10:00:01", reports(0))
        Assert.Contains("newtelno=34567890&newtype=9&newCallCat=91&newCompany=Tom & Jerry #2&newDateTime=2026-12-01 10:00:02", reports(1))
        Assert.Empty(XmlValues("submitqueue.xml", "//record"))
    End Sub

    <Fact>
    Sub SendKeepsARefusedReportAndSendsTheNext()
        ' A report server of the test's own that refuses the first number's report.
        Dim tried As New List(Of String)
        ' A second listener on its own free port takes the uploads, while downloads still go to
        ' the JunkServer.
        Dim refusing As New HttpListener
        Dim refusingPort As Integer = FreePort()
        refusing.Prefixes.Add("http://127.0.0.1:" & refusingPort & "/")
        refusing.Start()
        Dim serving As New Threading.Thread(Sub()
                                                Try
                                                    While True
                                                        ' GetContext blocks until a request arrives; closing
                                                        ' the listener at the end makes it throw, and both
                                                        ' caught exception types end the loop quietly. The
                                                        ' background thread cannot hold the test process
                                                        ' open.
                                                        Dim context As HttpListenerContext = refusing.GetContext()
                                                        tried.Add(context.Request.QueryString("newtelno"))
                                                        ' Status 500 for the first number and 200 for any
                                                        ' other.
                                                        context.Response.StatusCode = If(tried.Last = "23456789", 500, 200)
                                                        context.Response.Close()
                                                    End While
                                                Catch ex As HttpListenerException
                                                Catch ex As ObjectDisposedException
                                                End Try
                                            End Sub) With {.IsBackground = True}
        serving.Start()
        EditSetting("definition/preferreduploadserver", "127.0.0.1:" & refusingPort)
        Queue("23456789", "34567890")
        RunProgram(Sub() SendReceive())
        refusing.Close()
        ' Both numbers were tried, and only the refused one is left in the queue.
        Assert.Equal({"23456789", "34567890"}, tried)
        Assert.Equal({"23456789"}, XmlValues("submitqueue.xml", "//phonenumber"))
    End Sub

    <Fact>
    Sub ReceiveLoadsANewerDefinitionOnceAndDropsInternEntriesNowListed()
        ' The served update value is newer than the installed definition, and its listed number is
        ' also put in the intern blacklist below.
        ServeDefinition("2026-12-10", "20001234")
        File.WriteAllText(Path.Combine(Folder, "internblacklist.xml"), _
            "<internblacklist><record><phonenumber>20001234</phonenumber><companyname>A</companyname></record>" & _
            "<record><phonenumber>27778888</phonenumber><companyname>B</companyname></record></internblacklist>")
        RunProgram(Sub()
                       ' Turns protection off before the transfer, for the check after the new
                       ' database loads.
                       Forms.MainScreen.MenuItem17.PerformClick()
                       SendReceive()
                       Assert.Equal("Database version 2026-12-10", Forms.MainScreen.LoadDefinitionLabel.Text)
                       ' Protection turned off stays off after the new database loads.
                       Assert.True(global_disable_firewall)
                       ' The advanced search finds the newly listed number in the loaded
                       ' definition.
                       Assert.True(Forms.CallEncyclopedia.Search(CallEncyclopedia.SearchMode.AdvancedSearech, Nothing, "20001234", True, False, False))
                       ' A second transfer of the same served file must not load it again, so the
                       ' log records that there is no need to update.
                       SendReceive()
                   End Sub)
        ' The replaced definition is kept as HKG.old, equal to the untouched copy in pristine.
        Assert.Equal(File.ReadAllText(Path.Combine(Folder, "pristine/HKG.xml")), ReadText("definition/HKG.old"))
        Assert.Contains("New Listed Co", ReadText("definition/HKG.xml"))
        ' The intern entry matching the new listed number is dropped, and the other entry stays.
        Assert.Equal({"27778888"}, XmlValues("internblacklist.xml", "//phonenumber"))
        ' The stored modified time is the server file's last write time, in INT_DATETIME_FORMAT.
        Assert.Equal(File.GetLastWriteTime(Path.Combine(data, "HKG.xml")).ToString(INT_DATETIME_FORMAT), XmlValues("settings.xml", "//deffilemodified").Single)
        Assert.Equal("True", XmlValues("settings.xml", "//lastdownloadsucess").Single)
        Assert.Equal(Today, CDate(XmlValues("settings.xml", "//lastupdate").Single).Date)
        Assert.Contains("No need to update", ReadText("translog.txt"))
    End Sub

    <Fact>
    Sub ReceiveRefusesADefinitionThatFailsTheSchema()
        ServeDefinition("2026-12-10", "20001234", broken:=True)
        RunProgram(Sub()
                       SendReceive()
                       Assert.Equal("Database version 2026-12-01", Forms.MainScreen.LoadDefinitionLabel.Text)
                   End Sub)
        Assert.Equal(File.ReadAllText(Path.Combine(Folder, "pristine/HKG.xml")), ReadText("definition/HKG.xml"))
        Assert.Contains("XML validation error", ReadText("errorlog.txt"))
        Assert.Equal("False", XmlValues("settings.xml", "//lastdownloadsucess").Single)
    End Sub

    <Fact>
    Sub ServerDownShowsReceiveFailureAndLogsWhy()
        ' The server is stopped before the run, so the receive request fails, and the icon's
        ' top-left pixel must be the red (200, 0, 0).
        server.Stop()
        RunProgram(Sub()
                       SendReceive()
                       Dim icon As New Bitmap(Forms.MainScreen.LastReceiveIcon.Image)
                       Assert.Equal(Color.FromArgb(200, 0, 0).ToArgb, icon.GetPixel(0, 0).ToArgb)
                   End Sub)
        Assert.Contains("Request failed", ReadText("translog.txt"))
    End Sub

    <Fact>
    Sub SendReceiveWhileATransferRunsOffersToTerminateIt()
        ' This listener takes connections at the system level but never answers, so the upload
        ' stays in progress long enough for a second Send/Receive.
        Dim silent As New TcpListener(IPAddress.Loopback, 0)
        silent.Start()
        EditSetting("definition/preferreduploadserver", "127.0.0.1:" & CType(silent.LocalEndpoint, IPEndPoint).Port)
        Queue("23456789")
        RunProgram(Sub()
                       Answer(Click("Yes"))
                       Forms.MainScreen.MenuItem16.PerformClick()
                       ' Waits until the log shows the upload began, so the second click lands
                       ' during the transfer.
                       WaitFor(Function() ReadText("translog.txt").Contains("Send to server"))
                       ' Answers the terminate offer with Yes and waits for the first transfer to
                       ' end.
                       SendReceive()
                       Assert.Equal("Terminating...", Forms.MainScreen.LoadDefinitionLabel.Text)
                   End Sub)
        silent.Stop()
        ' Answered(0) is the first confirmation, and Answered(1) is the offer to terminate.
        Assert.Contains("A transfer is running. Terminate it?", Answered(1))
        Assert.False(current_definition_transfer_inprogress)
    End Sub

    <Fact>
    Sub XmlFileValidateReportsLoadAndSchemaErrorsEachTimeAfresh()
        Dim schema As String = Path.Combine(Folder, "definition/definition.xsd")
        Dim broken As String = Path.Combine(data, "broken.xml")
        File.WriteAllText(broken, ReadText("definition/HKG.xml").Replace("<pn>25550101</pn>", "<pn>2555-0101</pn>"))
        ' XMLFileValidate returns True when it finds an error and False when the file passes; the
        ' last call passes again after two failures, so no earlier error is carried over.
        Assert.False(XMLFileValidate(Path.Combine(Folder, "definition/HKG.xml"), schema, FILENAME_ERRORLOG))
        Assert.True(XMLFileValidate(broken, schema, FILENAME_ERRORLOG))
        ' A missing file counts as an error and is logged as a read error.
        Assert.True(XMLFileValidate(Path.Combine(data, "missing.xml"), schema, FILENAME_ERRORLOG))
        Assert.False(XMLFileValidate(Path.Combine(Folder, "definition/HKG.xml"), schema, FILENAME_ERRORLOG))
        Assert.Contains("XML validation error", ReadText("errorlog.txt"))
        Assert.Contains("XML validation - file read error", ReadText("errorlog.txt"))
    End Sub

    <Theory>
    <InlineData("hkg.xml", True)>
    <InlineData("sub/hkg.xml", True)>
    <InlineData("../hkg.xml", False)>
    <InlineData("sub\..\..\hkg.xml", False)>
    <InlineData("/etc/hkg.xml", False)>
    <InlineData("C:hkg.xml", False)>
    <InlineData("", False)>
    Sub ArchiveEntriesOutsideTheTempFolderAreRefused(ByVal entry As String, ByVal extracted As Boolean)
        ' Reached by reflection because IsRelativeEntryName is a private shared method of
        ' MainScreen; parent steps that leave the folder, rooted and drive paths, and the empty
        ' name all give False.
        Dim check As MethodInfo = GetType(MainScreen).GetMethod("IsRelativeEntryName", BindingFlags.NonPublic Or BindingFlags.Static)
        Assert.Equal(extracted, check.Invoke(Nothing, New Object() {entry}))
    End Sub
End Class
