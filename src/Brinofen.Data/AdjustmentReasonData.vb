Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class AdjustmentReasonData

        Public Shared Function qryMMSAdjustmentReason_SelectAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' An empty parameter array is sent because there are no inputs. The caller owns the
            ' returned reader and must dispose it.
            Return DataUtility.ExecuteReader("qryMMSAdjustmentReason_SelectAll", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace
