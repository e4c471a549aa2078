Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.DataValidation
Imports Brinofen.Data.Core.DataValidation.Interfaces

Namespace Global.Brinofen.Data.Core.DataValidation

    Partial Public Class ValidationDetailRepository
        Implements IValidationDetailRepository

        ''' <summary>
        ''' Reads every detail of one validation into a ValidationDetailList via ReadList; the
        ''' reader is disposed once the list is built, and no transaction can be passed.
        ''' </summary>
        Public Function GetByValidationID(ByVal validationID As Long) As ValidationDetailList Implements IValidationDetailRepository.GetByValidationID
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidationDetail_GetByValidationID", RepositoryMapper.Parameters("validationID", validationID))
                Return RepositoryMapper.ReadList(Of ValidationDetailList)(reader)
            End Using
        End Function

        ''' <summary>
        ''' validationDetailTypeId is an Integer here, while Insert and Update below take
        ''' validationDetailTypeID as Long.
        ''' </summary>
        Public Function GetDetailsByValidationIdDetailTypeId(
            ByVal validationID As Long,
            ByVal validationDetailTypeId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As ValidationDetail Implements IValidationDetailRepository.GetDetailsByValidationIdDetailTypeId
            ' Nothing fills the third ExecuteReader argument and the transaction goes fourth, so
            ' the query joins the caller's transaction when one is given.
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidationDetail_GetDetailsByValidationIdDetailTypeId", RepositoryMapper.Parameters("validationID,validationDetailTypeId", validationID, validationDetailTypeId), Nothing, transaction)
                ' ReadObject maps the reader into a single ValidationDetail before the Using block
                ' disposes the reader.
                Return RepositoryMapper.ReadObject(Of ValidationDetail)(reader)
            End Using
        End Function

        ''' <summary>
        ''' validationDetailID is nullable and is passed as given; the eight names below pair
        ''' positionally with the eight values.
        ''' </summary>
        Public Function Insert(
            ByVal validationDetailID As Nullable(Of Long),
            ByVal validationID As Long,
            ByVal validationDetailTypeID As Long,
            ByVal expectedAmount As Decimal,
            ByVal expectedQuantity As Decimal,
            ByVal amount As Decimal,
            ByVal quantity As Decimal,
            ByVal status As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer Implements IValidationDetailRepository.Insert
            ' CInt converts the scalar from ValidationDetail_Insert. A Nothing result yields 0,
            ' while a DBNull or an out-of-range value makes it throw.
            Return CInt(DataUtility.ExecuteScalar("ValidationDetail_Insert", RepositoryMapper.Parameters(
                "validationDetailID,validationID,validationDetailTypeID,expectedAmount,expectedQuantity,amount,quantity,status",
                validationDetailID, validationID, validationDetailTypeID, expectedAmount, expectedQuantity, amount, quantity, status), Nothing, transaction))
        End Function

        Public Function Update(
            ByVal validationDetailID As Nullable(Of Long),
            ByVal validationID As Long,
            ByVal validationDetailTypeID As Long,
            ByVal expectedAmount As Decimal,
            ByVal expectedQuantity As Decimal,
            ByVal amount As Decimal,
            ByVal quantity As Decimal,
            ByVal status As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer Implements IValidationDetailRepository.Update
            ' Uses the same eight names and values as Insert, in the same order, so a change to
            ' one list must be mirrored in the other and in both procedures.
            Return DataUtility.ExecuteNonQuery("ValidationDetail_Update", RepositoryMapper.Parameters(
                "validationDetailID,validationID,validationDetailTypeID,expectedAmount,expectedQuantity,amount,quantity,status",
                validationDetailID, validationID, validationDetailTypeID, expectedAmount, expectedQuantity, amount, quantity, status), Nothing, transaction)
        End Function

        Public Function UpdateStatus(
            ByVal validationID As Long,
            ByVal status As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer Implements IValidationDetailRepository.UpdateStatus
            ' Applies one status to the whole validation by ID; status arrives as Short, and the
            ' ExecuteNonQuery result is returned as given.
            Return DataUtility.ExecuteNonQuery("ValidationDetail_UpdateStatus", RepositoryMapper.Parameters("validationID,status", validationID, status), Nothing, transaction)
        End Function
    End Class

End Namespace
