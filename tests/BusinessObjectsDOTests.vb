Imports System.Xml
Imports Brinofen.BusinessObjects

Public Class BusinessObjectsDOTests

    <Fact>
    Public Sub FortnightlyPatternOccursOnItsWeekDaysUpToItsOccurrences()
        ' Every second week on Monday (1) and Thursday (4) from Monday 7 December 2026, three times.
        Dim pattern As New DatePattern With {.Frequency = 2, .Interval = 2, .DaysOfWeek = "1#4", .Occurences = 3, .StartDate = New DateTime(2026, 12, 7)}
        ' Thursday 10 December falls in the start week, so it matches as the second occurrence
        ' after Monday 7 December.
        Assert.True(pattern.MatchesDate(New DateTime(2026, 12, 10)))
        ' Monday 14 December is in the week between, which Interval 2 skips.
        Assert.False(pattern.MatchesDate(New DateTime(2026, 12, 14)))
        ' Monday 21 December, two weeks on, is the third occurrence.
        Assert.True(pattern.MatchesDate(New DateTime(2026, 12, 21)))
        ' Thursday 24 December would be a fourth occurrence, beyond Occurences = 3.
        Assert.False(pattern.MatchesDate(New DateTime(2026, 12, 24)))
    End Sub

    <Fact>
    Public Sub MarkerRequestNamesItsOperationAndArguments()
        Dim request As New MarkerRequestDocument
        request.LoadXml("<request operation=""UpdateData""><selection EntityId=""12"" /></request>")
        ' The operation attribute text is read as the OperationType enum member of the same name.
        Assert.Equal(MarkerRequestDocument.OperationType.UpdateData, request.Operation)
        ' GetArgument returns the child element named selection, so its attributes can be read
        ' directly.
        Assert.Equal("12", request.GetArgument("selection").Attributes("EntityId").Value)
        ' The request has no markers element, so Nothing comes back.
        Assert.Null(request.GetArgument("markers"))
    End Sub

End Class
