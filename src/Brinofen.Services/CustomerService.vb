Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.External.BusinessObjects

''' <summary>Customers (tbCustomerInformation) and their extended details.</summary>
Public Class CustomerService

    Public Shared Function GetByCustomerInformationID(ByVal customerInformationId As Long) As CustomerInformation
        Using reader As IDataReader = CustomerData.qryMMSCustomerInformation_GetByID_Reader(customerInformationId)
            ' Only the first row is read; Nothing is returned when there is none.
            Return If(reader.Read(), New CustomerInformation(reader), Nothing)
        End Using
    End Function

    ''' <summary>The customer carrying the employee number, or Nothing.</summary>
    Public Shared Function GetByEmployeeNumber(ByVal employeeNumber As String) As CustomerInformation
        Using reader As IDataReader = CustomerData.qryMMSCustomerInformation_GetByEmployeeNumber_Reader(employeeNumber)
            ' If several customers share the number, the first row returned wins.
            Return If(reader.Read(), New CustomerInformation(reader), Nothing)
        End Using
    End Function

    ''' <summary>How many of the store's customers already have the name (0 when it is unique).</summary>
    Public Shared Function CheckForUniqueCustomerName(ByVal entityId As Long, ByVal customerName As String) As Integer
        ' Callers treat any result above zero as a clash.
        Return CInt(CustomerData.qryMMSCustomerInformation_CountByName_Scalar(entityId, customerName))
    End Function

    Public Shared Function AddCustomerInformationExtended(ByVal customerExtended As CustomerInformationExtended) As Long
        ' The insert's scalar result is converted with no DBNull check, unlike GetCustomisation,
        ' so a null result makes CLng throw.
        Return CLng(CustomerData.qryMMSCustomerInformationExtended_Insert_Scalar(customerExtended))
    End Function

    Public Shared Function UpdateCustomerInformationExtended(ByVal customerExtended As CustomerInformationExtended) As Integer
        ' The data layer's integer result is passed back unchanged.
        Return CustomerData.qryMMSCustomerInformationExtended_Update(customerExtended)
    End Function

    Public Shared Function GetCustomerExtendedByCustomerID(ByVal customerInformationId As Long) As CustomerInformationExtendedList
        Using reader As IDataReader = CustomerData.qryMMSCustomerInformationExtended_ListByCustomerID_Reader(customerInformationId)
            ' The list is built from the reader before it is disposed, so it does not depend on
            ' the connection afterwards.
            Return New CustomerInformationExtendedList(reader)
        End Using
    End Function

End Class
