Namespace Interfaces
    ''' <summary>
    ''' Declares one lookup of an entity's day rule, optionally inside a caller's SqlTransaction.
    ''' </summary>
    Public Interface IMxDayRulesService
        Function GetRuleByEntityID(entityID As Long, Optional transaction As System.Data.SqlClient.SqlTransaction = Nothing) As BusinessObjects.MxDayRule
    End Interface
End Namespace
