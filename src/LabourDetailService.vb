' Runs the labour-detail auto-update query for one attendance shift ID and returns its integer
' result, or -1 if the "Service Policy" swallows an exception.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class LabourDetailService

    Public Shared Function AutoUpdate(ByVal attendShiftID As Long) As Integer
        Dim retVal As Integer = -1

        Try
            retVal = Data.LabourData.qryRENVATECLabourDetail_AutoUpdate(attendShiftID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return retVal
    End Function

End Class
