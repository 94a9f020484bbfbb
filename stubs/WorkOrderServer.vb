' Stand-in for the work-order REST server that Form1 talks to, which can't be had here.
' It serves http://localhost:PORT/ (PORT from the first argument, 4071 by default) and keeps the
' work orders in memory. Activities, flat bookings, stamp records and the first work orders come
' from data.json beside it; the sums are computed from them on each request. Any other path,
' the bare base URL among them, gets 404.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class WorkOrderServer
    Implements IDisposable

    Private ReadOnly data As JObject
    Private ReadOnly orders As List(Of JObject)
    Private nextId As Long
    Private ReadOnly listener As New HttpListener()

    Public Shared Sub Main(args As String())
        Dim port = If(args.Length > 0, CInt(args(0)), 4071)
        Using server As New WorkOrderServer(port)
            Console.WriteLine("Stand-in work-order server on http://localhost:" & port & "/")
            server.Serve()
        End Using
    End Sub

    Public Sub New(port As Integer)
        data = JObject.Parse(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data.json")))
        orders = data("work_orders").Cast(Of JObject)().ToList()
        nextId = orders.Select(Function(o) o.Value(Of Long)("id")).DefaultIfEmpty(0).Max() + 1
        listener.Prefixes.Add("http://localhost:" & port & "/")
        listener.Start()
    End Sub

    ''' <summary>
    ''' Answers the requests one after another until the listener is closed.
    ''' </summary>
    Public Sub Serve()
        Do
            Dim context = listener.GetContext()
            Dim status = 200
            Dim bytes = Encoding.UTF8.GetBytes(Answer(context.Request, status))
            context.Response.StatusCode = status
            context.Response.ContentType = "application/json"
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        Loop
    End Sub

    Private Function Answer(request As HttpListenerRequest, ByRef status As Integer) As String
        Dim path = request.Url.AbsolutePath
        If path.StartsWith("/api/v1/") AndAlso String.IsNullOrEmpty(request.Headers("x-api-token")) Then
            status = 401
            Return "missing x-api-token"
        End If
        Select Case request.HttpMethod & " " & path
            Case "GET /api/v1/work_orders"
                Return ListOrders(request.QueryString).ToString()
            Case "POST /api/v1/work_orders"
                Dim order = ReadObject(request)
                If order Is Nothing Then status = 400 : Return "body is no JSON object"
                order("id") = nextId
                nextId += 1
                orders.Add(order)
                status = 201
                Return order.ToString()
            Case "GET /api/v1/activities"
                Return data("activities").ToString()
            Case "GET /api/v1/work_order_booking_activity_sum"
                Return Sums(data("bookings"), Function(b) b.Value(Of Long)("duration"))
            Case "GET /api/v1/work_order_stamp_activity_sum"
                Return Sums(data("stamps"), Function(s) CLng((s.Value(Of Date)("end") - s.Value(Of Date)("start")).TotalSeconds))
        End Select
        Dim match = Regex.Match(path, "^/api/v1/work_orders/(\d+)$")
        If match.Success AndAlso (request.HttpMethod = "PUT" OrElse request.HttpMethod = "DELETE") Then
            Dim stored = orders.FirstOrDefault(Function(o) o.Value(Of Long)("id") = CLng(match.Groups(1).Value))
            If stored Is Nothing Then status = 404 : Return "unknown work order"
            If request.HttpMethod = "DELETE" Then
                orders.Remove(stored)
                Return stored.ToString()
            End If
            Dim changes = ReadObject(request)
            If changes Is Nothing Then status = 400 : Return "body is no JSON object"
            For Each field In changes.Properties()
                If field.Name <> "id" Then stored(field.Name) = field.Value
            Next
            Return stored.ToString()
        End If
        status = 404
        Return "not found"
    End Function

    ''' <summary>
    ''' offset is the 1-based position of the first order returned, limit the most orders.
    ''' </summary>
    Private Function ListOrders(query As Specialized.NameValueCollection) As JArray
        Dim reference = query("filter[reference]")
        Dim found = orders.Where(Function(o) reference Is Nothing OrElse o.Value(Of String)("reference") = reference)
        found = found.Skip(CInt(If(query("offset"), "1")) - 1)
        If query("limit") IsNot Nothing Then found = found.Take(CInt(query("limit")))
        Return New JArray(found)
    End Function

    Private Shared Function ReadObject(request As HttpListenerRequest) As JObject
        Try
            Return TryCast(JToken.Parse(New StreamReader(request.InputStream, request.ContentEncoding).ReadToEnd()), JObject)
        Catch ex As JsonReaderException
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The summed duration in seconds of the records for each pair of work order and activity.
    ''' </summary>
    Private Shared Function Sums(records As JToken, duration As Func(Of JToken, Long)) As String
        Return JArray.FromObject(records.GroupBy(Function(r) New With {Key .workOrderId = r.Value(Of Long)("workOrderId"), Key .activityId = r.Value(Of Long)("activityId")}).
            Select(Function(g) New With {g.Key.workOrderId, g.Key.activityId, .duration = g.Sum(duration)})).ToString()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub
End Class
