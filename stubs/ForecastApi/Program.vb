' Stands in for the forecasting REST API that ForecastRestClient calls, which can't be had here:
' listens on 127.0.0.1 and takes POST /entities/{entityId}/system-forecasts, the request to generate
' a store's system forecast, writing each body it accepts to the request directory as
' <entityId>-<n>.json and answering 202 Accepted; and GET /stores/{storeNumber}/forecasts/{MM-dd-yyyy}, a
' store's forecast of a day, answering the file <storeNumber>-<MM-dd-yyyy>.json of the forecast directory
' (the forecasts the API holds); anything else is 404 Not Found.
Imports System.Configuration
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Threading

Module Program

    Private ReadOnly Folder As String = ConfigurationManager.AppSettings("RequestDirectory")
    Private ReadOnly Forecasts As String = ConfigurationManager.AppSettings("ForecastDirectory")
    Private Count As Integer

    Sub Main()
        Directory.CreateDirectory(Folder)
        Directory.CreateDirectory(Forecasts)
        Dim listener As New HttpListener()
        listener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", ConfigurationManager.AppSettings("Port")))
        listener.Start()
        Console.WriteLine("Forecast API stand-in listening on {0}", listener.Prefixes.First())
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim path As Match = Regex.Match(context.Request.Url.AbsolutePath, "^/entities/(\d+)/system-forecasts/?$")
            Dim forecast As Match = Regex.Match(context.Request.Url.AbsolutePath, "^/stores/([^/]+)/forecasts/(\d\d-\d\d-\d{4})$")
            Dim forecastFile As String = IO.Path.Combine(Forecasts, String.Format("{0}-{1}.json", forecast.Groups(1).Value, forecast.Groups(2).Value))
            If context.Request.HttpMethod = "POST" AndAlso path.Success Then
                Using reader As New StreamReader(context.Request.InputStream, context.Request.ContentEncoding)
                    File.WriteAllText(IO.Path.Combine(Folder, String.Format("{0}-{1}.json", path.Groups(1).Value, Interlocked.Increment(Count))), reader.ReadToEnd())
                End Using
                context.Response.StatusCode = 202
            ElseIf context.Request.HttpMethod = "GET" AndAlso forecast.Success AndAlso File.Exists(forecastFile) Then
                Dim body As Byte() = File.ReadAllBytes(forecastFile)
                context.Response.ContentType = "application/json"
                context.Response.OutputStream.Write(body, 0, body.Length)
            Else
                context.Response.StatusCode = 404
            End If
            context.Response.Close()
        Loop
    End Sub

End Module
