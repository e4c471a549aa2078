' The "Service Policy" of the tests' App.config logs and rethrows; a second AppDomain reads a
' config whose "Service Policy" swallows (post-handling action None).
Public Class ExceptionPolicyTests

    <Fact>
    Public Sub ServicePolicyRethrowsTheFailure()
        Assert.Throws(Of NullReferenceException)(Sub() Labour.UserEventService.InsertUserEvent(Nothing))
    End Sub

    <Fact>
    Public Sub ServicePolicyThatSwallowsLetsTheServiceAnswerMinusOne()
        Dim config As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(config, "<configuration><appSettings><add key=""ExceptionPolicy:Service Policy"" value=""None"" /></appSettings></configuration>")
        Dim domain As AppDomain = AppDomain.CreateDomain("swallow", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = config})
        Try
            domain.DoCallBack(AddressOf InsertNoUserEvent)
            Assert.Equal(-1, domain.GetData("result"))
        Finally
            AppDomain.Unload(domain)
            IO.File.Delete(config)
        End Try
    End Sub

    Private Shared Sub InsertNoUserEvent()
        AppDomain.CurrentDomain.SetData("result", Labour.UserEventService.InsertUserEvent(Nothing))
    End Sub

End Class
