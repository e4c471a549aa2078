Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.BaseSystem.Customer
Imports Brinofen.Data.Core.Customer.Interfaces

Namespace Global.Brinofen.Data.Core.Customer

    Partial Public Class CustomerCommunicationRepository
        Implements ICustomerCommunicationRepository

        ''' <summary>
        ''' Delete and Save both pass the whole CustomerCommunication, leaving the choice of
        ''' parameters to RepositoryMapper.Parameters. Delete returns ExecuteNonQuery's Integer
        ''' unchanged.
        ''' </summary>
        Public Function Delete(ByVal customerCommunication As CustomerCommunication) As Integer Implements ICustomerCommunicationRepository.Delete
            Return DataUtility.ExecuteNonQuery("CustomerCommunication_Delete", RepositoryMapper.Parameters("customerCommunication", customerCommunication))
        End Function

        ''' <summary>
        ''' Takes the id as an Integer, although the list methods take the customer ID as a Long.
        ''' </summary>
        Public Function GetById(ByVal id As Integer) As CustomerCommunication Implements ICustomerCommunicationRepository.GetById
            Using reader As IDataReader = DataUtility.ExecuteReader("CustomerCommunication_GetById", RepositoryMapper.Parameters("id", id))
                Return RepositoryMapper.ReadObject(Of CustomerCommunication)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Passes the parameter names as one comma-separated string, followed by the values in the
        ''' same order, so "startDate,endDate,communicationType" pairs with startDate, endDate,
        ''' communicationType. Changing either list means changing the other to match.
        ''' </summary>
        Public Function ListByCommunicationType(ByVal startDate As Date, ByVal endDate As Date, ByVal communicationType As Integer) As CustomerCommunicationList Implements ICustomerCommunicationRepository.ListByCommunicationType
            Using reader As IDataReader = DataUtility.ExecuteReader("CustomerCommunication_ListByCommunicationType", RepositoryMapper.Parameters("startDate,endDate,communicationType", startDate, endDate, communicationType))
                Return RepositoryMapper.ReadList(Of CustomerCommunicationList)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Is the single-key variant: only the name "customerInformationID" and its Long value are
        ''' passed.
        ''' </summary>
        Public Function ListByCustomer(ByVal customerInformationID As Long) As CustomerCommunicationList Implements ICustomerCommunicationRepository.ListByCustomer
            Using reader As IDataReader = DataUtility.ExecuteReader("CustomerCommunication_ListByCustomer", RepositoryMapper.Parameters("customerInformationID", customerInformationID))
                Return RepositoryMapper.ReadList(Of CustomerCommunicationList)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Combines the customer filter with the date window of ListByCommunicationType. The three
        ''' names and three values again line up by position.
        ''' </summary>
        Public Function ListByCustomerStartDateEndDate(ByVal customerInformationID As Long, ByVal startDate As Date, ByVal endDate As Date) As CustomerCommunicationList Implements ICustomerCommunicationRepository.ListByCustomerStartDateEndDate
            Using reader As IDataReader = DataUtility.ExecuteReader("CustomerCommunication_ListByCustomerStartDateEndDate", RepositoryMapper.Parameters(
                "customerInformationID,startDate,endDate",
                customerInformationID, startDate, endDate))
                Return RepositoryMapper.ReadList(Of CustomerCommunicationList)(reader)
            End Using
        End Function

        ''' <summary>
        ''' CInt converts the scalar result: Nothing becomes 0, DBNull throws, and a value beyond
        ''' the Integer range raises OverflowException.
        ''' </summary>
        Public Function Save(ByVal customerCommunication As CustomerCommunication) As Integer Implements ICustomerCommunicationRepository.Save
            Return CInt(DataUtility.ExecuteScalar("CustomerCommunication_Save", RepositoryMapper.Parameters("customerCommunication", customerCommunication)))
        End Function

        ''' <summary>
        ''' Sends both customer IDs as a name list and its values. The ExecuteNonQuery result is
        ''' dropped, so this Sub reports no count.
        ''' </summary>
        Public Sub UpdateCustomerID(ByVal oldCustomerId As Long, ByVal newCustomerId As Long) Implements ICustomerCommunicationRepository.UpdateCustomerID
            DataUtility.ExecuteNonQuery("CustomerCommunication_UpdateCustomerID", RepositoryMapper.Parameters("oldCustomerId,newCustomerId", oldCustomerId, newCustomerId))
        End Sub
    End Class

End Namespace
