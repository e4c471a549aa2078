' The host's part: the library runs inside a web application and a task server that are not in
' this repository. This console program reads its settings, calls the library's real classes
' and prints what comes back.
Module Program

    Sub Main()
        Dim setting As String = ConfigurationManager.AppSettings("ReportDateSetting")
        Dim startTime, endTime As DateTime
        DateTimeService.GetDateInterval(DateTime.Today, setting, startTime, endTime)
        Console.WriteLine("{0}: {1:yyyy-MM-dd} to {2:yyyy-MM-dd}", setting, startTime, endTime)
    End Sub

End Module
