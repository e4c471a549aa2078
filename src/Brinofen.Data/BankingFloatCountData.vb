Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module BankingFloatCountData

        Public Function qryRENVATECBankingFloatCount_Authorise(ByVal comments As String, ByVal authorisedBy1 As String, ByVal authorisedBy2 As String, ByVal floatcountID As Long, ByVal authorisedTime As Date, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingFloatCount_Authorise", {New SqlParameter("@comments", comments), New SqlParameter("@authorisedBy1", authorisedBy1), New SqlParameter("@authorisedBy2", authorisedBy2), New SqlParameter("@floatcountID", floatcountID), New SqlParameter("@authorisedTime", authorisedTime)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECBankingFloatCount_CheckIfFloatCountAuthorised(ByVal floatCountID As Long, ByRef authorised As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim authorisedParameter As New SqlParameter("@authorised", authorised) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECBankingFloatCount_CheckIfFloatCountAuthorised", {New SqlParameter("@floatCountID", floatCountID), authorisedParameter}, Nothing, transaction)
            authorised = If(IsDBNull(authorisedParameter.Value), Nothing, authorisedParameter.Value)
            Return result
        End Function

        Public Function qryRENVATECBankingFloatCount_Insert(ByVal entityID As Object, ByVal floatDate As Object, ByVal timeStamp As Object, ByVal float As Object, ByVal total As Object, ByVal variance As Object, ByVal floatCountRefID As Object, ByVal topSafe As Object, ByVal topSafeCountRefID As Object, ByVal bottomSafe As Object, ByVal bottomSafeCountRefID As Object, ByVal skims As Object, ByVal finalDrop As Object, ByVal comments As Object, ByVal pettyCash As Object, ByVal pettyCashAuthorisedBy As Object, ByVal authorisedBy1 As Object, ByVal authorisedBy2 As Object, ByVal authorised As Object, ByVal bankingTypeID As Object, ByVal floatCountID As Object, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingFloatCount_Insert", {New SqlParameter("@entityID", entityID), New SqlParameter("@floatDate", floatDate), New SqlParameter("@timeStamp", timeStamp), New SqlParameter("@float", float), New SqlParameter("@total", total), New SqlParameter("@variance", variance), New SqlParameter("@floatCountRefID", floatCountRefID), New SqlParameter("@topSafe", topSafe), New SqlParameter("@topSafeCountRefID", topSafeCountRefID), New SqlParameter("@bottomSafe", bottomSafe), New SqlParameter("@bottomSafeCountRefID", bottomSafeCountRefID), New SqlParameter("@skims", skims), New SqlParameter("@finalDrop", finalDrop), New SqlParameter("@comments", comments), New SqlParameter("@pettyCash", pettyCash), New SqlParameter("@pettyCashAuthorisedBy", pettyCashAuthorisedBy), New SqlParameter("@authorisedBy1", authorisedBy1), New SqlParameter("@authorisedBy2", authorisedBy2), New SqlParameter("@authorised", authorised), New SqlParameter("@bankingTypeID", bankingTypeID), New SqlParameter("@floatCountID", floatCountID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECBankingFloatCount_Select_Reader(ByVal entityID As Long, ByVal selectedDate As Date, ByVal bankingTypeID As Integer, ByVal create As Boolean, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECBankingFloatCount_Select", {New SqlParameter("@entityID", entityID), New SqlParameter("@selectedDate", selectedDate), New SqlParameter("@bankingTypeID", bankingTypeID), New SqlParameter("@create", create)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECBankingFloatCount_Update(ByVal floatCountRefID As Long, ByVal amountToCompare As Double, ByVal total As Double, ByVal variance As Double, ByVal topSafe As Double, ByVal bottomSafe As Double, ByVal topSafeCountRefID As Long, ByVal bottomSafeCountRefID As Long, ByVal pettyCash As Double, ByVal floatcountID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingFloatCount_Update", {New SqlParameter("@floatCountRefID", floatCountRefID), New SqlParameter("@amountToCompare", amountToCompare), New SqlParameter("@total", total), New SqlParameter("@variance", variance), New SqlParameter("@topSafe", topSafe), New SqlParameter("@bottomSafe", bottomSafe), New SqlParameter("@topSafeCountRefID", topSafeCountRefID), New SqlParameter("@bottomSafeCountRefID", bottomSafeCountRefID), New SqlParameter("@pettyCash", pettyCash), New SqlParameter("@floatcountID", floatcountID)}, Nothing, transaction)
        End Function
    End Module

End Namespace
