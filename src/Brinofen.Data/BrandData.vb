Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps brand maintenance: lookups by name, by entity and for a brand's season, plus insert,
    ''' update, delete and entity-brand linking. The write methods return the raw Object from
    ''' DataUtility.ExecuteScalar, and the insert also returns the new brandID through an output
    ''' parameter. The optional transaction lets a caller group an insert with a following entity
    ''' link. Only some methods forward a timeout.
    ''' </summary>
    Public Class BrandData

        Public Shared Function qryMMSBrand_DeleteBrand(
            ByVal brandID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Object
            ' The scalar result is returned as Object without conversion. The caller interprets it
            ' and must allow for Nothing or DBNull.
            Return DataUtility.ExecuteScalar("qryMMSBrand_DeleteBrand", {New SqlParameter("@brandID", brandID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSBrand_GetAllBrandIDsByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' entityID is Long and inferred as bigint. The returned reader must be closed by the
            ' caller.
            Return DataUtility.ExecuteReader("qryMMSBrand_GetAllBrandIDsByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSBrand_GetByBrand_Reader(
            ByVal brand As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSBrand_GetByBrand", {New SqlParameter("@brand", brand)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSBrand_GetSeason_Reader(
            ByVal brandID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSBrand_GetSeason", {New SqlParameter("@brandID", brandID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSBrand_InsertBrand(
            ByVal brand As String,
            ByRef brandID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' Built from brandID so an int type is inferred. As an Output parameter, its starting
            ' value is not sent.
            Dim brandIDParameter As New SqlParameter("@brandID", brandID) With {.Direction = ParameterDirection.Output}
            Dim result As Object = DataUtility.ExecuteScalar("qryMMSBrand_InsertBrand", {New SqlParameter("@brand", brand), brandIDParameter}, Nothing, transaction)
            ' A DBNull output becomes Nothing, which the Integer ByRef receives as 0. So 0 is what
            ' callers see when no id came back.
            brandID = If(IsDBNull(brandIDParameter.Value), Nothing, brandIDParameter.Value)
            Return result
        End Function

        Public Shared Function qryMMSBrand_UpdateBrand(
            ByVal brandID As Integer,
            ByVal brand As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Object
            ' Returns the unconverted scalar like the delete, with the timeout forwarded as given.
            Return DataUtility.ExecuteScalar("qryMMSBrand_UpdateBrand", {New SqlParameter("@brandID", brandID), New SqlParameter("@brand", brand)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSEntityBrand_Insert(
            ByVal entityID As Long,
            ByVal splitIds As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Object
            ' splitIds is an Object whose SQL type follows its runtime value, and its content
            ' format is set by the procedure. Nothing leaves the parameter unsupplied.
            Return DataUtility.ExecuteScalar("qryMMSEntityBrand_Insert", {New SqlParameter("@entityID", entityID), New SqlParameter("@splitIds", splitIds)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
