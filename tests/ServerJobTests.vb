Imports System.Net
Imports System.Net.Sockets
Imports System.Threading.Tasks
Imports System.Windows.Forms
Imports Newtonsoft.Json.Linq
Imports Stubs
Imports Xunit

' The forms of all tests share one display, and AuftragIDvenabo is Shared: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Clicks Form1's buttons against a fresh stand-in server on a free port.
''' </summary>
Public Class ServerJobTests
    Implements IDisposable

    Private ReadOnly server As WorkOrderServer
    Private ReadOnly form As New Form1()

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own server with the orders
    ''' from data.json.
    ''' </summary>
    Public Sub New()
        ' Port 0 lets the system pick a free port; stopping the probe releases it for the server.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        server = New WorkOrderServer(port)
        ' Serve blocks in its loop, so it runs on a pool thread, and Dispose closes the listener.
        Task.Run(AddressOf server.Serve)
        form.Show()
        form.tbURL.Text = "http://localhost:" & port
        form.tbAPI.Text = "test-token"
        ' The Shared field would otherwise carry an id over from the previous test.
        Form1.AuftragIDvenabo = 0
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        server.Dispose()
    End Sub

    Private Function Click(button As Button) As String
        button.PerformClick()
        Return form.tbAusgabe.Text
    End Function

    ''' <summary>
    ''' Button5 fills the output with the order JSON, and btnAuftragErstellen posts it; the stub
    ''' answers 201 with the stored order and its new id.
    ''' </summary>
    Private Function CreateOrder() As JObject
        Click(form.Button5)
        Return JObject.Parse(Click(form.btnAuftragErstellen))
    End Function

    ''' <summary>
    ''' Single throws unless exactly one sum matches; the stub groups by pair, so each pair occurs
    ''' once.
    ''' </summary>
    Private Function DurationOf(sums As String, workOrderId As Long, activityId As Long) As Long
        Return JArray.Parse(sums).Single(Function(s) CLng(s("workOrderId")) = workOrderId AndAlso CLng(s("activityId")) = activityId).Value(Of Long)("duration")
    End Function

    <Fact>
    Public Sub Button1ShowsOrders()
        Dim names = JArray.Parse(Click(form.Button1)).Select(Function(o) CStr(o("name")))
        Assert.Equal({"Wartung Anlage", "Umbau Halle"}, names)
    End Sub

    <Fact>
    Public Sub Button4ShowsActivities()
        Dim names = JArray.Parse(Click(form.Button4)).Select(Function(a) CStr(a("name")))
        Assert.Equal({"Montage", "Fahrzeit"}, names)
    End Sub

    <Fact>
    Public Sub Button2SumsFlatBookings()
        Dim sums = Click(form.Button2)
        ' Two bookings of order 1, activity 1, of 3600 and 1800 seconds, are summed into one
        ' entry.
        Assert.Equal(3600 + 1800, DurationOf(sums, 1, 1))
        Assert.Equal(7200, DurationOf(sums, 2, 1))
    End Sub

    <Fact>
    Public Sub Button3SumsStampRecords()
        Dim sums = Click(form.Button3)
        ' Two stamp records of order 1, activity 1, last 9000 and 3600 seconds between start and
        ' end.
        Assert.Equal(9000 + 3600, DurationOf(sums, 1, 1))
        Assert.Equal(2700, DurationOf(sums, 2, 2))
    End Sub

    <Fact>
    Public Sub AnlegenPostsTheJsonAndShowsTheNewId()
        Dim order = CreateOrder()
        ' The stub gives the highest seeded id plus one; the seeded orders 1 and 2 make it 3.
        Assert.Equal(3, CLng(order("id")))
        Assert.Equal("Testauftrag", CStr(order("name")))
    End Sub

    <Fact>
    Public Sub Button6FindsTheLastOrderWithTheReference()
        CreateOrder()
        Click(form.Button6)
        Assert.Equal(3, Form1.AuftragIDvenabo)
        ' Both created orders share one reference, so Button6 must pick the later id, 4.
        CreateOrder()
        Click(form.Button6)
        Assert.Equal(4, Form1.AuftragIDvenabo)
    End Sub

    <Fact>
    Public Sub BearbeitenRenamesTheOrder()
        CreateOrder()
        Click(form.Button6)
        Click(form.btnAuftragBearbeiten)
        Dim listed = JArray.Parse(Click(form.Button1)).Single(Function(o) CLng(o("id")) = 3)
        Assert.Equal("Neuer Name vom Testauftrag", CStr(listed("name")))
    End Sub

    <Fact>
    Public Sub LoeschenRemovesTheOrder()
        CreateOrder()
        Click(form.Button6)
        Click(form.btnAuftragLoeschen)
        ' With the order deleted, no order has the reference, and the id drops to 0.
        Click(form.Button6)
        Assert.Equal(0, Form1.AuftragIDvenabo)
    End Sub

    <Fact>
    Public Sub SendRequestShowsTheFailureAsText()
        ' An empty body is no JSON, so the stub answers 400.
        form.tbAusgabe.Text = ""
        Assert.Contains("400", Click(form.btnAuftragErstellen))
    End Sub

    <Fact>
    Public Sub GetJsonDataThrowsOnAFailingStatus()
        ' Without a token the stub answers 401 to every /api/v1/ path.
        form.tbAPI.Text = ""
        Dim failure = Assert.Throws(Of WebException)(Sub() form.Button1.PerformClick())
        Assert.Equal(HttpStatusCode.Unauthorized, CType(failure.Response, HttpWebResponse).StatusCode)
    End Sub
End Class
