Imports System.Data.SqlClient
Imports Brinofen.Data

Namespace Global.Brinofen.MdxData.Welmera

    ''' <summary>
    ''' Each method passes its arguments, under matching @-names, to the command named after the
    ''' method via DataUtility.ExecuteDataSet and returns that DataSet.
    ''' </summary>
    Public Class WelmeraMdxData

        ''' <summary>
        ''' fiscalYear and periodNo are strings here, so both are sent as nvarchar text.
        ''' </summary>
        Public Shared Function GetMonthlyBenefitsScheme(ByVal fiscalYear As String, ByVal periodNo As String) As DataSet
            Return DataUtility.ExecuteDataSet("GetMonthlyBenefitsScheme", {New SqlParameter("@fiscalYear", fiscalYear), New SqlParameter("@periodNo", periodNo)})
        End Function

        ''' <summary>
        ''' Takes the same two strings as GetMonthlyBenefitsScheme.
        ''' </summary>
        Public Shared Function GetMonthlyBenefitsScheme10Visits(ByVal fiscalYear As String, ByVal periodNo As String) As DataSet
            Return DataUtility.ExecuteDataSet("GetMonthlyBenefitsScheme10Visits", {New SqlParameter("@fiscalYear", fiscalYear), New SqlParameter("@periodNo", periodNo)})
        End Function

        ''' <summary>
        ''' newOwnershipList arrives as one preformatted string that nothing here splits or checks,
        ''' and value4 is sent as int. Dates before 1753 fail against SQL datetime when the command
        ''' runs.
        ''' </summary>
        Public Shared Function GetMonthlyTracking(
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal newOwnershipList As String,
            ByVal value4 As Integer) As DataSet
            Return DataUtility.ExecuteDataSet("GetMonthlyTracking", {
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@newOwnershipList", newOwnershipList),
                New SqlParameter("@value4", value4)})
        End Function

        ''' <summary>
        ''' Takes the same four arguments as GetMonthlyTracking, in the same order.
        ''' </summary>
        Public Shared Function GetMonthlyTracking10Visits(
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal newOwnershipList As String,
            ByVal value4 As Integer) As DataSet
            Return DataUtility.ExecuteDataSet("GetMonthlyTracking10Visits", {
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@newOwnershipList", newOwnershipList),
                New SqlParameter("@value4", value4)})
        End Function
    End Class

End Namespace
