Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Sales

    ''' <summary>
    ''' Reads discount types, either one looked up by POS code within a pollPosId or the full list.
    ''' Both methods return the reader still open, and the caller must dispose it.
    ''' </summary>
    Public Class DiscountTypeRepository

        Public Shared Function GetByPosCode_Reader(
            ByVal posCode As String,
            ByVal pollPosId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("GetByPosCode", {New SqlParameter("@posCode", posCode), New SqlParameter("@pollPosId", pollPosId)}, Nothing, transaction)
        End Function

        Public Shared Function ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace
