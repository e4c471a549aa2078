Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Revenue centre ids are Byte throughout, so they are sent as TinyInt and limited to 0 through
    ''' 255.
    ''' </summary>
    Public Class RevenueCentreData

        ''' <summary>
        ''' Deletes by the centre's name rather than its id; the Integer returned is whatever
        ''' ExecuteNonQuery reports.
        ''' </summary>
        Public Shared Function qryRENVATECRevenueCentre_DeleteByName(
            ByVal revenueCentre As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECRevenueCentre_DeleteByName", {New SqlParameter("@revenueCentre", revenueCentre)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECRevenueCentre_GetByID_Reader(
            ByVal revenueCentreID As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECRevenueCentre_GetByID", {New SqlParameter("@revenueCentreID", revenueCentreID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECRevenueCentre_GetByRevenueCentre_Reader(
            ByVal revenueCentre As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECRevenueCentre_GetByRevenueCentre", {New SqlParameter("@revenueCentre", revenueCentre)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes no arguments, so an empty parameter array is sent, as in ListAll below.
        ''' </summary>
        Public Shared Function qryRENVATECRevenueCentre_GetDefault_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECRevenueCentre_GetDefault", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECRevenueCentre_Insert(
            ByVal revenueCentre As String,
            ByVal isDefault As Boolean,
            ByVal excludeFromTransactionCount As Boolean,
            ByRef revenueCentreID As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' With Output direction the incoming revenueCentreID is not sent. Its Byte value only
            ' gives the parameter its TinyInt type, and the value the query produces is read back
            ' from the parameter after the call.
            Dim revenueCentreIDParameter As New SqlParameter("@revenueCentreID", revenueCentreID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECRevenueCentre_Insert", {
                New SqlParameter("@revenueCentre", revenueCentre),
                New SqlParameter("@isDefault", isDefault),
                New SqlParameter("@excludeFromTransactionCount", excludeFromTransactionCount),
                revenueCentreIDParameter}, Nothing, transaction)
            ' The output value is only available after ExecuteNonQuery returns, so this line must
            ' follow the call. A DBNull result sets revenueCentreID to Nothing, which for a Byte
            ' is 0, so 0 also means no id came back.
            revenueCentreID = If(IsDBNull(revenueCentreIDParameter.Value), Nothing, revenueCentreIDParameter.Value)
            Return result
        End Function

        Public Shared Function qryRENVATECRevenueCentre_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECRevenueCentre_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same values as the insert plus the id of the row to change, sent first as an
        ''' input TinyInt.
        ''' </summary>
        Public Shared Function qryRENVATECRevenueCentre_Update(
            ByVal revenueCentreID As Byte,
            ByVal revenueCentre As String,
            ByVal isDefault As Boolean,
            ByVal excludeFromTransactionCount As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECRevenueCentre_Update", {
                New SqlParameter("@revenueCentreID", revenueCentreID),
                New SqlParameter("@revenueCentre", revenueCentre),
                New SqlParameter("@isDefault", isDefault),
                New SqlParameter("@excludeFromTransactionCount", excludeFromTransactionCount)}, Nothing, transaction)
        End Function
    End Class

End Namespace
