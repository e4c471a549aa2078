Imports Brinofen.Services.Interfaces

''' <summary>
''' Provides a wrapper to the original MxDayRulesService classes which
''' are used in multiple different contexts.
''' 
''' <para>
''' Because there are so many different feature flag decisions to make based on 
''' entity across the services layer, a great deal of service code inherits from 
''' <see cref="ServiceBaseComponent"/> which lacks support for Dependency Injected 
''' service layer instances because the derived class hierarchy does not allow 
''' for standardized dependencies as part of the constructor invocation pattern.
''' </para>
''' </summary>
Public Class MxDayRulesServiceWrapper
	Implements IMxDayRulesService


	''' <summary>
	''' Wraps the MxDayRulesService.GetRuleByEntityID method. Returns a new instance for every invocation
	''' </summary>
	''' <param name="entityID"></param>
	''' <param name="transaction"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetRuleByEntityID(ByVal entityID As Long, Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As BusinessObjects.MxDayRule Implements IMxDayRulesService.GetRuleByEntityID
		' This is an instance method that delegates to the shared service. Code can then
		' depend on IMxDayRulesService and receive a substitute, which the shared call alone
		' does not allow.
		Return Brinofen.Services.MXDayRulesService.GetRuleByEntityID(entityID, transaction)
	End Function

End Class
