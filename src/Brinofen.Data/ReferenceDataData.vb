Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Nine parameterless lookups. Each returns an open IDataReader from its list procedure,
    ''' passing no connection and only the optional transaction, and callers must close every reader
    ''' they receive.
    ''' </summary>
    Public Class ReferenceDataData

        ''' <summary>
        ''' A new empty parameter array is built on each call rather than shared, so no state is
        ''' kept between lookups.
        ''' </summary>
        Public Shared Function qryMMSReferenceData_ListAbsenceReasons_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReferenceData_ListAbsenceReasons", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSReferenceData_ListAdjustmentReasons_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReferenceData_ListAdjustmentReasons", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSReferenceData_ListBrands_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReferenceData_ListBrands", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSReferenceData_ListEditedPunchReasons_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReferenceData_ListEditedPunchReasons", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Like the other lookups, the reader is returned before any row is read.
        ''' </summary>
        Public Shared Function qryMMSReferenceData_ListEntities_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReferenceData_ListEntities", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSReferenceData_ListHowHeardAbout_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReferenceData_ListHowHeardAbout", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSReferenceData_ListNationalities_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReferenceData_ListNationalities", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSReferenceData_ListOrderClasses_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReferenceData_ListOrderClasses", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' As with every method here, iteration, column access and disposal of the reader are left
        ''' to the caller.
        ''' </summary>
        Public Shared Function qryMMSReferenceData_ListVendors_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReferenceData_ListVendors", New SqlParameter() {}, Nothing, transaction)
        End Function

    End Class

End Namespace
