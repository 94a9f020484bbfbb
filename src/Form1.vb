Imports System.Security.Cryptography.X509Certificates
Imports System.Net
Imports System.Net.Security
Imports System.IO
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports System.Text

Public Class Form1

    ''' <summary>
    ''' 0 means no ID has been fetched yet. Edit and delete only run when it is above 0.
    ''' </summary>
    Public Shared AuftragIDvenabo As Long

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        tbAusgabe.Text = getJSONData(tbAPI.Text, tbURL.Text, "/api/v1/work_orders", "?offset=1&limit=10")
    End Sub

    ''' <summary>
    ''' Sends a GET to base_url &amp; api_Url &amp; url_parameter with the token header and returns
    ''' the response body as text. A non-success status throws a WebException, which nothing here
    ''' catches.
    ''' </summary>
    Public Shared Function getJSONData(AktToken As String, base_url As String, api_Url As String, url_parameter As String) As String
        'Zertifikat-Validierung akzeptieren:
        ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf AcceptCert)

        ' These settings apply to the whole process, so they also cover the certificate request
        ' made in GetSSLCertificate.
        ServicePointManager.Expect100Continue = True
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        'Zertifikat von der Webseite abrufen:
        Dim oX509Certificate As X509Certificate = GetSSLCertificate(base_url)

        If IsNothing(url_parameter) Then url_parameter = ""
        ' Makes sure the query starts with "?". Only the first "&" is replaced, so
        ' "&offset=1&limit=10" becomes "?offset=1&limit=10". Nothing or "" gives no query at all.
        If url_parameter.Contains("?") = False And url_parameter.Contains("&") = True Then
            Dim regex As New Regex("&")
            url_parameter = regex.Replace(url_parameter, "?", 1)
        End If
        Dim request As HttpWebRequest = TryCast(WebRequest.Create(base_url & api_Url & url_parameter), HttpWebRequest)

        If Not IsNothing(oX509Certificate) Then
            request.ClientCertificates.Add(oX509Certificate)
        End If

        'API-Key als Header mit geben
        'Header dürfen keine Leerstellen enthalten
        request.Headers.Add("x-api-token", AktToken)

        Dim response As HttpWebResponse = TryCast(request.GetResponse(), HttpWebResponse)
        Dim stream As Stream = response.GetResponseStream()
        Dim sr As StreamReader = New StreamReader(stream)
        Dim content As String = sr.ReadToEnd()

        sr.Close()
        response.Close()

        Return content
    End Function

    ''' <summary>
    ''' Only certificates without any SSL policy error pass. A name mismatch or an untrusted chain
    ''' makes the request fail.
    ''' </summary>
    Public Shared Function AcceptCert(sender As Object, cert As X509Certificate, chain As X509Chain, errors As SslPolicyErrors) As Boolean
        Return errors = SslPolicyErrors.None
    End Function

    ''' <summary>
    ''' Makes a separate request to url only to read the certificate from the TLS handshake. It
    ''' returns Nothing when the service point holds none, which the callers check for.
    ''' </summary>
    Public Shared Function GetSSLCertificate(ByVal url As String) As X509Certificate
        ' Form us a unique UUID for the service point to live in
        Dim uri As New Uri(url)
        Dim servicePoint As ServicePoint = ServicePointManager.FindServicePoint(uri)
        Dim UUID As String = Guid.NewGuid().ToString()
        ' Create a web request, passing the UUID so it gets its own avenue
        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(uri), HttpWebRequest)
        ' The connection gets its own group, so closing that group below drops only this
        ' connection and no other pooled ones to the same host.
        request.ConnectionGroupName = UUID
        ' Send the request (otherwise nothing happens)
        ' If you're passing large amounts of data to the endpoint,
        ' you should do the request stream BEFORE closing the connection
        ' An error status such as 401 or 404 still comes after the handshake, so its response
        ' serves as well.
        Dim response As WebResponse
        Try
            response = request.GetResponse()
        Catch ex As WebException When ex.Response IsNot Nothing
            response = ex.Response
        End Try
        Try
            ' Close the Connection Group, destroying the service point
            servicePoint.CloseConnectionGroup(UUID)
            Return servicePoint.Certificate
        Finally
            If response IsNot Nothing Then response.Dispose()
        End Try
    End Function

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Belritro-DEMO-hash
        tbAPI.Text = "<API-TOKEN>"
        tbURL.Text = "https://demo-server.example:4071"
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        tbAusgabe.Text = getJSONData(tbAPI.Text, tbURL.Text, "/api/v1/work_order_booking_activity_sum", "")
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        tbAusgabe.Text = getJSONData(tbAPI.Text, tbURL.Text, "/api/v1/work_order_stamp_activity_sum", "")
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        tbAusgabe.Text = getJSONData(tbAPI.Text, tbURL.Text, "/api/v1/activities", "")
    End Sub


    Private Sub btnAuftragErstellen_Click(sender As Object, e As EventArgs) Handles btnAuftragErstellen.Click
        ' Posts whatever the output box holds, normally the JSON from Button5.
        Dim jsonString = tbAusgabe.Text
        Dim jsonDataBytes = Encoding.UTF8.GetBytes(jsonString)

        'Daten verschicken:
        Dim reply_text As String = SendRequest(tbAPI.Text, tbURL.Text, "/api/v1/work_orders", "", jsonDataBytes, "application/json", "POST")

        tbAusgabe.Text = reply_text

    End Sub

    Private Sub btnAuftragBearbeiten_Click(sender As Object, e As EventArgs) Handles btnAuftragBearbeiten.Click
        ' Same body as Button5 except the name. Keep the reference the same, or the lookup by
        ' reference stops finding this order.
        Dim jsonString = "{""name"":""Neuer Name vom Testauftrag"",""description"":""Beschreibung vom Auftrag"",""reference"":""TESTAB123"",""targetTime"":36000,""allEmployees"":true,""allActivities"":true,""allStampDevices"":true,""includeOperationSchedules"":true,""settlementType"":""TIME_INPUT"",""statusId"":4, ""parentId"":null}"
        tbAusgabe.Text = jsonString

        Dim jsonDataBytes = Encoding.UTF8.GetBytes(jsonString)

        Dim reply_text As String
        If AuftragIDvenabo > 0 Then
            'Daten verschicken:
            reply_text = SendRequest(tbAPI.Text, tbURL.Text, "/api/v1/work_orders/" & AuftragIDvenabo.ToString, "", jsonDataBytes, "application/json", "PUT")
            tbAusgabe.Text = reply_text
        Else
            MsgBox("Keine Auftrags-ID vorhanden, bitte erst Auftrags-ID abrufen")
        End If
    End Sub

    Private Sub btnAuftragLoeschen_Click(sender As Object, e As EventArgs) Handles btnAuftragLoeschen.Click

        'DELETE-METHODE:

        Dim jsonDataBytes = Encoding.UTF8.GetBytes("{}")

        Dim reply_text As String
        If AuftragIDvenabo > 0 Then
            'Daten verschicken:
            reply_text = SendRequest(tbAPI.Text, tbURL.Text, "/api/v1/work_orders/" & AuftragIDvenabo.ToString, "", jsonDataBytes, "application/json", "DELETE")

            tbAusgabe.Text = reply_text
        Else
            MsgBox("Keine Auftrags-ID vorhanden, bitte erst Auftrags-ID abrufen")
        End If
    End Sub

    ''' <summary>
    ''' Unlike getJSONData, this returns the exception message as text instead of throwing.
    ''' </summary>
    Private Function SendRequest(AktToken As String, base_url As String, api_Url As String,
                                 url_parameter As String, jsonDataBytes As Byte(), contentType As String, method As String) As String
        'Zertifikat-Validierung akzeptieren:
        ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf AcceptCert)

        ServicePointManager.Expect100Continue = True
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        'Zertifikat von der Webseite abrufen:
        Dim oX509Certificate As X509Certificate = GetSSLCertificate(base_url)

        Dim request As HttpWebRequest = TryCast(WebRequest.Create(base_url & api_Url & url_parameter), HttpWebRequest)

        If Not IsNothing(oX509Certificate) Then
            request.ClientCertificates.Add(oX509Certificate)
        End If

        'API-Key als Header mit geben
        'Header dürfen keine Leerstellen enthalten
        request.Headers.Add("x-api-token", AktToken)

        'Setzen des ContentLength
        request.ContentLength = jsonDataBytes.Length

        'Setzen von ContentType und Method
        request.ContentType = contentType
        ' Length, type and method must be set before GetRequestStream. Afterwards they can no
        ' longer be changed.
        request.Method = method

        'Hole eine request Stream, um die Daten zu übertragen
        Dim receivedText As String
        Try
            Using requestStream = request.GetRequestStream()
                'Schreibe den Request Stream und schließe ihn
                requestStream.Write(jsonDataBytes, 0, jsonDataBytes.Length)
                requestStream.Close()

                'Setzen der response
                Using responseStream = request.GetResponse().GetResponseStream()
                    'Schreibe die Antwort
                    Using reader = New IO.StreamReader(responseStream)
                        receivedText = reader.ReadToEnd()

                    End Using
                End Using
            End Using

            Return receivedText
        Catch ex As Exception
            receivedText = ex.Message
        End Try

        Return receivedText
    End Function

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Only fills the output box. Creating the order takes the text from there, so it can be
        ' edited before sending.
        Dim jsonString = "{""name"":""Testauftrag"",""description"":""Beschreibung vom Auftrag"",""reference"":""TESTAB123"",""targetTime"":36000,""allEmployees"":true,""allActivities"":true,""allStampDevices"":true,""includeOperationSchedules"":true,""settlementType"":""TIME_INPUT"",""statusId"":4, ""parentId"":null}"
        tbAusgabe.Text = jsonString
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        AuftragIDvenabo = 0
        ' This filter value must match the reference in the JSON from Button5, or no ID is found.
        tbAusgabe.Text = getJSONData(tbAPI.Text, tbURL.Text, "/api/v1/work_orders", "?filter[reference]=TESTAB123")
        ' The response must be a JSON array whose items have an "id" field. With several matches
        ' the last row wins, and with none it stays 0.
        Dim DatenTabelle As DataTable = JsonConvert.DeserializeObject(Of DataTable)(tbAusgabe.Text)
        For Each row As DataRow In DatenTabelle.Rows
            AuftragIDvenabo = CLng(row("id"))
        Next
    End Sub
End Class
