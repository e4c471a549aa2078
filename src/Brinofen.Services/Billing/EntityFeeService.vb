Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>The fees charged to stores (tbEntityFee) and the fee settings.</summary>
Public Class EntityFeeService

    Private Shared Function ToList(ByVal reader As IDataReader) As EntityFeeList
        Using reader
            Return New EntityFeeList(reader)
        End Using
    End Function

    Public Shared Function GetEntityFeeListByEntityID(ByVal entityId As Long) As EntityFeeList
        Return GetEntityFeeListByEntityList(entityId.ToString())
    End Function

    ''' <summary>The fees of the stores in the comma list.</summary>
    Public Shared Function GetEntityFeeListByEntityList(ByVal entityIds As String) As EntityFeeList
        Return ToList(RemittanceData.qryMMSEntityFee_ListByEntityIDs_Reader(entityIds))
    End Function

    Public Shared Function GetByEntityIDAndFeeID(ByVal entityId As Long, ByVal feeId As Long) As EntityFeeList
        Return ToList(RemittanceData.qryMMSEntityFee_ListByEntityIDFeeID_Reader(entityId, feeId))
    End Function

    Public Shared Function GetByEntityFeeID(ByVal entityFeeId As Long) As EntityFee
        Return ToList(RemittanceData.qryMMSEntityFee_GetByID_Reader(entityFeeId)).FirstOrDefault()
    End Function

    ''' <summary>Rounds the summary's money amounts to cents.</summary>
    Public Shared Sub FormatFeeCurrencyValues(ByVal feeSummary As TransactionEntityFeeSummary)
        With feeSummary
            .FeeNetTotal = Math.Round(.FeeNetTotal, 2, MidpointRounding.AwayFromZero)
            .FeeTax = Math.Round(.FeeTax, 2, MidpointRounding.AwayFromZero)
            .FeeTotal = Math.Round(.FeeTotal, 2, MidpointRounding.AwayFromZero)
            .PayAmount = Math.Round(.PayAmount, 2, MidpointRounding.AwayFromZero)
        End With
    End Sub

End Class

''' <summary>Fee definitions: the remittance settings and what a fee is applied to.</summary>
Public Class FeeService

    Public Shared Function GetFeeSetting() As FeeSetting
        Using reader As IDataReader = RemittanceData.qryMMSFeeSetting_Get_Reader()
            Return If(reader.Read(), New FeeSetting(reader), New FeeSetting())
        End Using
    End Function

    ''' <summary>The control info (sales figures) the fee apply object's base is computed from.</summary>
    Public Shared Function ListFeeApplyObjectControlInfo(ByVal feeApplyObjectId As Long) As FeeApplyObjectControlInfoList
        Using reader As IDataReader = RemittanceData.qryMMSFeeApplyObjectControlInfo_ListByFeeApplyObjectID_Reader(feeApplyObjectId)
            Return New FeeApplyObjectControlInfoList(reader)
        End Using
    End Function

End Class
