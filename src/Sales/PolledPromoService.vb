' Turns the codes a point-of-sale poll reports for promotions, discounts and payments into stored
' type records, and stores and reads the promotion lines of a transaction summary. Each method
' opens a data reader from the data layer, builds business objects from its rows and disposes it
' through Using. The TranslateType methods look a type up by pollPosID and code and insert it only
' when the lookup finds nothing, passing one optional SQL transaction to both calls. The
' transaction promo methods route any exception through the Enterprise Library "Service Policy"
' and rethrow only when that policy asks; the type methods let exceptions pass straight up.
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Data.Core.Sales
Imports Brinofen.Services.Interfaces.Sales

Namespace Sales

    ''' <summary>
    ''' Gives one stored promotion type per pollPosID and code pair, creating it the first time a
    ''' code is seen.
    ''' </summary>
    Public Class PromoTypeService

#Region "Service Methods"

#Region "TranslateType"
        'doesn't belong with other TranslateType methods from eodretrieval because these tables aren't replication
        Public Shared Function TranslateType(ByVal pollPosID As Int64, ByVal code As String, ByVal description As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As PromoType
            ' The lookup runs first, so a code that is already stored is reused and not inserted
            ' again.
            Dim aPromoType As PromoType = GetByCodePollPOSID(pollPosID, code, transaction)

            ' Nothing means no row matched, so a new row is inserted. The description is used only
            ' here, which means an existing type keeps its stored description even when the poll
            ' sends a different one.
            If aPromoType Is Nothing Then
                aPromoType = InsertAndReturn(pollPosID, code, description, transaction)
            End If

            ' This can still be Nothing if the insert query returns no row.
            Return aPromoType
        End Function
#End Region
#Region "Get By Code Poll POS ID"

        Public Shared Function GetByCodePollPOSID(ByVal pollPosID As Int64, ByVal code As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As PromoType
            Dim aPromoType As PromoType = Nothing

            ' Only the first row is read, so if several rows match the pair, the later ones are
            ' ignored. The reader is closed when the Using block ends, before the caller goes on
            ' to any insert in the same transaction.
            Using dr As IDataReader = Data.PromoTypeData.qryRENVATECPromoType_GetByCodePollPOSID_Reader(pollPosID, code, transaction)
                If dr.Read Then
                    aPromoType = New PromoType(dr, True)
                End If
            End Using

            Return aPromoType
        End Function

#End Region
#Region "Insert And Return"
        Public Shared Function InsertAndReturn(ByVal pollPosID As Int64, ByVal code As String, ByVal description As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As PromoType
            Dim aPromoType As PromoType = Nothing

            ' The insert query returns the new row, so the object is built from stored values
            ' rather than from the arguments.
            Using dr As IDataReader = Data.PromoTypeData.qryRENVATECPromoType_InsertAndReturn_Reader(pollPosID, code, description, transaction)
                If dr.Read Then aPromoType = New PromoType(dr, True)
            End Using
            Return aPromoType

        End Function
#End Region

#End Region

    End Class


    ''' <summary>
    ''' Stores and reads the promotion lines of a transaction summary, with an optional link to a
    ''' sales item and a sequence number.
    ''' </summary>
    Public Class TransactionPromoService

#Region "Service methods"
#Region "Insert"

        Public Overloads Shared Function Insert(ByVal transactionSummaryID As Int64, ByVal PromoTypeID As Int16, ByVal amount As Decimal, ByVal quantity As Double, ByVal sequenceNo As Integer?, ByVal transactionSalesItemID As Int64?, ByRef transactionPromoID As Int64?,
                                        Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
            ' Starting at -1 means an exception that the policy swallows leaves count below 1, so
            ' the method returns False instead of failing.
            Dim count As Integer = -1

            Try
                count = Data.TransactionPromoData.qryRENVATECTransactionPromo_Insert(transactionSummaryID, PromoTypeID, amount, quantity, sequenceNo, transactionSalesItemID, transactionPromoID, transaction)
            Catch ex As Exception
                ' HandleException returns True when the policy wants the exception rethrown. A
                ' bare Throw rethrows it with its original stack trace; otherwise the exception is
                ' swallowed here.
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            ' Both zero affected rows and the -1 left by a swallowed exception give False. For
            ' example, one inserted row gives count 1 and so True.
            If count <= 0 Then
                Return False
            Else
                Return True
            End If
        End Function
#End Region
#Region "Insert And Return"
        Public Overloads Shared Function InsertAndReturn(ByVal transactionSummaryID As Int64, ByVal PromoTypeID As Int16, ByVal amount As Decimal, ByVal quantity As Double, ByVal sequenceNo As Integer?, ByVal transactionSalesItemID As Int64?, ByVal authoriserId As Integer?, ByVal authoriserName As String,
                                            Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As TransactionPromo
            ' The method returns Nothing when the query returns no row or when the policy swallows
            ' an exception.
            Dim aTransactionPromo As TransactionPromo = Nothing
            Try
                Using dr As IDataReader = Data.TransactionPromoData.qryRENVATECTransactionPromo_InsertAndReturn_Reader(transactionSummaryID, PromoTypeID, amount, quantity, sequenceNo, transactionSalesItemID, authoriserId, authoriserName, transaction)
                    ' Unlike the type services, this object is built from the reader alone, with
                    ' no second argument.
                    If dr.Read Then aTransactionPromo = New TransactionPromo(dr)
                End Using
            Catch ex As Exception
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return aTransactionPromo

        End Function
#End Region

#Region "Get By Transaction Summary ID"

        ''' <summary>
        ''' No transaction parameter exists here, so the read runs on its own connection and cannot
        ''' see rows that are still uncommitted in a caller's transaction.
        ''' </summary>
        Public Shared Function GetByTransactionSummaryID(ByVal transactionSummaryID As Int64) As TransactionPromoList
            Dim aTransactionPromoList As TransactionPromoList = Nothing
            Try
                Using dr As IDataReader = Data.TransactionPromoData.qryRENVATECTransactionPromo_GetByTransactionSummaryID_Reader(transactionSummaryID)
                    ' The list is built from the whole reader. It stays Nothing only when an
                    ' exception is swallowed.
                    aTransactionPromoList = New TransactionPromoList(dr)
                End Using
            Catch ex As Exception
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return aTransactionPromoList
        End Function

#End Region

#End Region

    End Class

    Public Class DiscountTypeService

#Region "Service Methods"

        ''' <summary>
        ''' This follows the same lookup-then-insert pattern as the promotion types, using the same
        ''' pollPosID, code and transaction for both steps.
        ''' </summary>
        Public Shared Function TranslateType(ByVal pollPosID As Int64, ByVal code As String, ByVal description As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DiscountType
            Dim aDiscountType As DiscountType = GetByCodePollPOSID(pollPosID, code, transaction)

            If aDiscountType Is Nothing Then
                aDiscountType = InsertAndReturn(pollPosID, code, description, transaction)
            End If

            Return aDiscountType
        End Function
#Region "Get By Code Poll POS ID"

        Public Shared Function GetByCodePollPOSID(ByVal pollPosID As Int64, ByVal code As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DiscountType
            Dim aDiscountType As DiscountType = Nothing

            ' As with the promotion types, only the first matching row is used.
            Using dr As IDataReader = Data.DiscountTypeData.qryRENVATECDiscountType_GetByCodePollPOSID_Reader(pollPosID, code, transaction)
                If dr.Read Then
                    aDiscountType = New DiscountType(dr, True)
                End If
            End Using

            Return aDiscountType
        End Function

#End Region
#Region "Insert And Return"
        Public Shared Function InsertAndReturn(ByVal pollPosID As Int64, ByVal code As String, ByVal description As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DiscountType
            Dim aDiscountType As DiscountType = Nothing

            Using dr As IDataReader = Data.DiscountTypeData.qryRENVATECDiscountType_InsertAndReturn_Reader(pollPosID, code, description, transaction)
                If dr.Read Then aDiscountType = New DiscountType(dr, True)
            End Using
            Return aDiscountType

        End Function
#End Region
#Region "GetByPosCode"

        ''' <summary>
        ''' Unlike the other lookups, this one goes through DiscountTypeRepository, takes the POS ID
        ''' as Int32 and has no transaction, so it cannot see rows that are still uncommitted in a
        ''' caller's transaction.
        ''' </summary>
        Public Shared Function GetByPosCode(posCode As String, pollPosId As Int32) As DiscountType
            Dim discountType As DiscountType = Nothing

            Using dr As IDataReader = DiscountTypeRepository.GetByPosCode_Reader(posCode, pollPosId)
                If dr.Read() Then
                    discountType = New DiscountType(dr, True)
                End If
            End Using

            Return discountType
        End Function

#End Region
#Region "List All"
        ''' <summary>
        ''' Every discount type the repository query returns is loaded, with no filter by pollPosID.
        ''' </summary>
        Public Shared Function ListAll() As DiscountTypeList
            Dim aDiscountTypeList As DiscountTypeList = Nothing

            Using dr As IDataReader = DiscountTypeRepository.ListAll_Reader()
                aDiscountTypeList = New DiscountTypeList(dr, True)
            End Using

            Return aDiscountTypeList
        End Function
#End Region
#End Region

    End Class

    Public Class PaymentTypeService

#Region "Service Methods"

        ''' <summary>
        ''' This uses the same lookup-then-insert pattern as the promotion and discount types.
        ''' </summary>
        Public Shared Function TranslateType(ByVal pollPosID As Int64, ByVal code As String, ByVal description As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As PaymentType
            Dim aPaymentType As PaymentType = GetByCodePollPOSID(pollPosID, code, transaction)

            If aPaymentType Is Nothing Then
                aPaymentType = InsertAndReturn(pollPosID, code, description, transaction)
            End If

            Return aPaymentType
        End Function
#Region "Get By Code Poll POS ID"

        Public Shared Function GetByCodePollPOSID(ByVal pollPosID As Int64, ByVal code As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As PaymentType
            Dim aPaymentType As PaymentType = Nothing

            Using dr As IDataReader = Data.PaymentTypeData.qryRENVATECPaymentType_GetByCodePollPOSID_Reader(pollPosID, code, transaction)
                If dr.Read Then
                    aPaymentType = New PaymentType(dr, True)
                End If
            End Using

            Return aPaymentType
        End Function

#End Region
#Region "Insert And Return"
        Public Shared Function InsertAndReturn(ByVal pollPosID As Int64, ByVal code As String, ByVal description As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As PaymentType
            Dim aPaymentType As PaymentType = Nothing

            ' The description takes effect only through this insert, never on an existing row.
            Using dr As IDataReader = Data.PaymentTypeData.qryRENVATECPaymentType_InsertAndReturn_Reader(pollPosID, code, description, transaction)
                If dr.Read Then aPaymentType = New PaymentType(dr, True)
            End Using
            Return aPaymentType

        End Function
#End Region

        ''' <summary>
        ''' This lists payment types through the data layer with no filter, and it can join a
        ''' caller's transaction.
        ''' </summary>
        Public Shared Function List(Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As PaymentTypeList
            Dim aPaymentTypeList As PaymentTypeList = Nothing
            Using dr As IDataReader = Data.PaymentTypeData.qryRENVATECPaymentType_List_Reader(transaction)
                aPaymentTypeList = New PaymentTypeList(dr, True)
            End Using
            Return aPaymentTypeList
        End Function

        ''' <summary>
        ''' This list is filtered by pollPosID through PaymentTypeRepository, and it runs without a
        ''' transaction.
        ''' </summary>
        Public Shared Function ListByPollPosId(pollPosID As Integer) As PaymentTypeList
            Dim paymentTypeList As PaymentTypeList = Nothing

            Using dr As IDataReader = PaymentTypeRepository.ListByPollPosID_Reader(pollPosID)
                paymentTypeList = New PaymentTypeList(dr, True)
            End Using

            Return paymentTypeList
        End Function

#End Region

    End Class

End Namespace
