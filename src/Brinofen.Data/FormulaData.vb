Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers for formula records. Unlike most wrappers in this namespace, every argument
    ''' is strongly typed, so each parameter's SqlDbType is fixed at compile time: Integer IDs go as
    ''' Int and strings as NVarChar.
    ''' </summary>
    Public Class FormulaData

        Public Shared Function qryRENVATECFormula_Delete(
            ByVal formulaId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Delete, Insert and Update forward timeout to DataUtility; the two readers do not.
            Return DataUtility.ExecuteNonQuery("qryRENVATECFormula_Delete", {New SqlParameter("@formulaId", formulaId)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECFormula_Insert(
            ByVal formulaName As String,
            ByVal formula As String,
            ByVal type As String,
            ByVal entityId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' No formula ID is sent on insert. Only the name, formula text, type and entityId go,
            ' as four typed parameters.
            Return DataUtility.ExecuteNonQuery("qryRENVATECFormula_Insert", {
                New SqlParameter("@formulaName", formulaName),
                New SqlParameter("@formula", formula),
                New SqlParameter("@type", type),
                New SqlParameter("@entityId", entityId)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECFormula_ListAll_Reader(
            ByVal type As String,
            ByVal entityID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Filters by type and entityID together. A Nothing type leaves that parameter's Value
            ' as Nothing.
            Return DataUtility.ExecuteReader("qryRENVATECFormula_ListAll", {New SqlParameter("@type", type), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECFormula_Select_Reader(
            ByVal formulaId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Reader for a single formula ID; the caller reads and closes it.
            Return DataUtility.ExecuteReader("qryRENVATECFormula_Select", {New SqlParameter("@formulaId", formulaId)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECFormula_Update(
            ByVal formulaId As Integer,
            ByVal formulaName As String,
            ByVal formula As String,
            ByVal type As String,
            ByVal entityId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Sends the formula ID first, then the same four values that Insert takes.
            Return DataUtility.ExecuteNonQuery("qryRENVATECFormula_Update", {
                New SqlParameter("@formulaId", formulaId),
                New SqlParameter("@formulaName", formulaName),
                New SqlParameter("@formula", formula),
                New SqlParameter("@type", type),
                New SqlParameter("@entityId", entityId)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
