Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module FulfillmentCentreData

        Public Function qryRENVATECFulfillmentCentre_GetByFulfillmentCentreID_Reader(ByVal fulfillmentCentreID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFulfillmentCentre_GetByFulfillmentCentreID", {New SqlParameter("@fulfillmentCentreID", fulfillmentCentreID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECFulfillmentCentre_ListItemGroupsForAllocation_Reader(ByVal fulfillmentCentreID As Integer, ByVal approvedOrdersOnly As Boolean, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFulfillmentCentre_ListItemGroupsForAllocation", {New SqlParameter("@fulfillmentCentreID", fulfillmentCentreID), New SqlParameter("@approvedOrdersOnly", approvedOrdersOnly)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECFulfillmentCentre_ListItemsForAllocation_Reader(ByVal fulfillmentCentreID As Integer, ByVal itemGroupID As Long, ByVal approvedOrdersOnly As Boolean, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFulfillmentCentre_ListItemsForAllocation", {New SqlParameter("@fulfillmentCentreID", fulfillmentCentreID), New SqlParameter("@itemGroupID", itemGroupID), New SqlParameter("@approvedOrdersOnly", approvedOrdersOnly)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECFulfillmentCentre_ListOrderDetailsForAllocation_Reader(ByVal fulfillmentCentreID As Integer, ByVal itemGroupID As Long, ByVal itemID As Long, ByVal approvedOrdersOnly As Boolean, ByVal supplyOrderID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFulfillmentCentre_ListOrderDetailsForAllocation", {New SqlParameter("@fulfillmentCentreID", fulfillmentCentreID), New SqlParameter("@itemGroupID", itemGroupID), New SqlParameter("@itemID", itemID), New SqlParameter("@approvedOrdersOnly", approvedOrdersOnly), New SqlParameter("@supplyOrderID", supplyOrderID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECFulfillmentCentre_ListOrdersForAllocation_Reader(ByVal fulfillmentCentreID As Integer, ByVal itemGroupID As Long, ByVal itemID As Long, ByVal approvedOrdersOnly As Boolean, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFulfillmentCentre_ListOrdersForAllocation", {New SqlParameter("@fulfillmentCentreID", fulfillmentCentreID), New SqlParameter("@itemGroupID", itemGroupID), New SqlParameter("@itemID", itemID), New SqlParameter("@approvedOrdersOnly", approvedOrdersOnly)}, Nothing, transaction)
        End Function
    End Module

End Namespace
