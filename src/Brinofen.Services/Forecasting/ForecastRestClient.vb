Imports System.Configuration
Imports System.Net.Http
Imports Brinofen.Forecasting.Services.Models.RequestModels
Imports Newtonsoft.Json

Namespace Global.Brinofen.Forecasting.Services
    ''' <summary>
    ''' Client of the forecasting REST API, whose base address is the appSettings entry
    ''' "ForecastRestApiUrl" of the host's config file.
    ''' </summary>
    Public Class ForecastRestClient
        Implements Global.Brinofen.Forecasting.Services.Interfaces.IForecastRestClient

        ''' <summary>Asks the API to generate the store's system forecast (POST {base}/entities/{entityId}/system-forecasts); fails on an error status.</summary>
        Public Sub GenerateSystemForecast(ByVal entityId As Integer, ByVal request As SystemForecastGenerationRequest) Implements Global.Brinofen.Forecasting.Services.Interfaces.IForecastRestClient.GenerateSystemForecast
            Dim address = String.Format("{0}/entities/{1}/system-forecasts", ConfigurationManager.AppSettings("ForecastRestApiUrl").TrimEnd("/"c), entityId)
            Using client As New HttpClient()
                Using content As New StringContent(JsonConvert.SerializeObject(request), System.Text.Encoding.UTF8, "application/json")
                    client.PostAsync(address, content).Result.EnsureSuccessStatusCode()
                End Using
            End Using
        End Sub
    End Class
End Namespace
