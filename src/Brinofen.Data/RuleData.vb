Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Passing one SqlTransaction to qryMMSRuleset_Insert_Scalar, qryMMSRuleGroup_DeleteByRulesetID
    ''' and qryMMSRuleGroup_Insert lets a ruleset and its groups commit or roll back together.
    ''' </summary>
    Public Class RuleData

        Public Shared Function qryMMSRuleGroup_DeleteByRulesetID(
            ByVal rulesetID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSRuleGroup_DeleteByRulesetID", {New SqlParameter("@rulesetID", rulesetID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' typeName and ruleGroupXml are plain Strings, sent as NVarChar sized from their length.
        ''' The XML text is neither parsed nor checked here.
        ''' </summary>
        Public Shared Function qryMMSRuleGroup_Insert(
            ByVal rulesetID As Object,
            ByVal typeName As String,
            ByVal ruleGroupXml As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSRuleGroup_Insert", {
                New SqlParameter("@rulesetID", rulesetID),
                New SqlParameter("@typeName", typeName),
                New SqlParameter("@ruleGroupXml", ruleGroupXml)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' ruleModule is sent as Int and entityId as BigInt. The caller must dispose the reader.
        ''' </summary>
        Public Shared Function qryMMSRuleset_GetByModuleEntityID_Reader(
            ByVal ruleModule As Integer,
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSRuleset_GetByModuleEntityID", {New SqlParameter("@ruleModule", ruleModule), New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes an Integer, while qryMMSRuleset_Insert_Scalar returns Object. A new id must
        ''' therefore be converted, for example with CInt, before it is read back here, and a value
        ''' beyond Int32 range overflows in that conversion.
        ''' </summary>
        Public Shared Function qryMMSRuleset_GetByRulesetID_Reader(
            ByVal rulesetId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSRuleset_GetByRulesetID", {New SqlParameter("@rulesetId", rulesetId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns ExecuteScalar's Object unconverted. entityID is Object, so DBNull.Value can be
        ''' sent for it.
        ''' </summary>
        Public Shared Function qryMMSRuleset_Insert_Scalar(
            ByVal ruleModule As Integer,
            ByVal entityID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSRuleset_Insert", {New SqlParameter("@ruleModule", ruleModule), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

    End Class

End Namespace
