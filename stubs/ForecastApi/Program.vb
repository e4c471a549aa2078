' Stands in for the forecasting REST API that ForecastRestClient calls, which can't be had here:
' listens on 127.0.0.1 and takes POST /entities/{entityId}/system-forecasts, the request to generate
' a store's system forecast, writing each body it accepts to the request directory as
' <entityId>-<n>.json and answering 202 Accepted; anything else is 404 Not Found.
Imports System.Configuration
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Threading

Module Program

    Private ReadOnly Folder As String = ConfigurationManager.AppSettings("RequestDirectory")
    Private Count As Integer

    Sub Main()
        Directory.CreateDirectory(Folder)
        Dim listener As New HttpListener()
        listener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", ConfigurationManager.AppSettings("Port")))
        listener.Start()
        Console.WriteLine("Forecast API stand-in listening on {0}", listener.Prefixes.First())
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim path As Match = Regex.Match(context.Request.Url.AbsolutePath, "^/entities/(\d+)/system-forecasts/?$")
            If context.Request.HttpMethod = "POST" AndAlso path.Success Then
                Using reader As New StreamReader(context.Request.InputStream, context.Request.ContentEncoding)
                    File.WriteAllText(IO.Path.Combine(Folder, String.Format("{0}-{1}.json", path.Groups(1).Value, Interlocked.Increment(Count))), reader.ReadToEnd())
                End Using
                context.Response.StatusCode = 202
            Else
                context.Response.StatusCode = 404
            End If
            context.Response.Close()
        Loop
    End Sub

End Module
