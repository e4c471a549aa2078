Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.DataValidation
Imports Brinofen.Data.Core.DataValidation.Interfaces

Namespace Global.Brinofen.Data.Core.DataValidation

    Partial Public Class ValidationDetailTypeRepository
        Implements IValidationDetailTypeRepository

        ''' <summary>
        ''' Loads one detail type by ID and maps it with ReadObject; unlike Select and Insert, no
        ''' transaction can be passed.
        ''' </summary>
        Public Function GetByID(ByVal validationDetailTypeID As Long) As ValidationDetailType Implements IValidationDetailTypeRepository.GetByID
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidationDetailType_GetByID", RepositoryMapper.Parameters("validationDetailTypeID", validationDetailTypeID))
                Return RepositoryMapper.ReadObject(Of ValidationDetailType)(reader)
            End Using
        End Function

        ''' <summary>
        ''' The name is bracketed because Select is a Visual Basic keyword; the lookup key is the
        ''' pair of poll POS ID and code.
        ''' </summary>
        Public Function [Select](ByVal pollPosID As Long, ByVal code As String, Optional ByVal transaction As SqlTransaction = Nothing) As ValidationDetailType Implements IValidationDetailTypeRepository.Select
            ' Passing the transaction lets a caller find a type inserted earlier in the same
            ' transaction before that transaction commits.
            Using reader As IDataReader = DataUtility.ExecuteReader("ValidationDetailType_Select", RepositoryMapper.Parameters("pollPosID,code", pollPosID, code), Nothing, transaction)
                Return RepositoryMapper.ReadObject(Of ValidationDetailType)(reader)
            End Using
        End Function

        ''' <summary>
        ''' currentTime is supplied by the caller and is not read from the database.
        ''' </summary>
        Public Sub Insert(
            ByVal validationDetailTypeID As Nullable(Of Long),
            ByVal pollPOSID As Long,
            ByVal code As String,
            ByVal description As String,
            ByVal currentTime As DateTime,
            ByVal value6 As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) Implements IValidationDetailTypeRepository.Insert
            ' Six names pair positionally with six values, with value6 last; the ExecuteNonQuery
            ' result is discarded.
            DataUtility.ExecuteNonQuery("ValidationDetailType_Insert", RepositoryMapper.Parameters(
                "validationDetailTypeID,pollPOSID,code,description,currentTime,value6",
                validationDetailTypeID, pollPOSID, code, description, currentTime, value6), Nothing, transaction)
        End Sub
    End Class

End Namespace
