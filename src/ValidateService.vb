' Checks each validation record for a cashier shift or a business day against totals recomputed
' from stored sales data, and saves a status for every detail and for the summary. ValidateCashier
' and ValidateDay load the summary's details, look up the shift or day, and pass each detail to
' the matching per-detail method. That method picks a repository query from the detail's code,
' writes the returned amount and quantity onto the detail, lets the detail's own Validate decide,
' and persists the result. Repositories are resolved through IoC on first use and cached in shared
' fields. When a summary ends up not valid, a notification carrying per-detail variance comments
' is sent.
Imports Brinofen.Common
Imports Brinofen.Data.Core.DataValidation.Validate.Interfaces
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.DataValidation
Imports MMS.Utilities

Public Class ValidateService

    ''' <summary>
    ''' A detail's code string must match one of these member names exactly, with the same case, to
    ''' use a standard query. Having a member here is not enough on its own: the Select blocks below
    ''' decide which members actually have a query, and members without one end as
    ''' ValidationNotDefined.
    ''' </summary>
    Private Enum DetailValidationCode
        NetSalesTotal
        GrossSalesTotal
        TaxTotal
        DiscountTotal
        PromoTotal
        RoundingTotal
        VoidTotal
        RefundTotal
    End Enum

    ''' <summary>
    ''' Each field starts as Nothing, is filled by its property on first access and then reused for
    ''' the life of the process by every caller of this class.
    ''' </summary>
    Private Shared _validateCashierDetailRepository As IValidateCashierDetailRepository
    Private Shared _validateRepository As IValidateRepository
    Private Shared _validateDetailRepository As IValidateDetailRepository
    Private Shared _validateCustomDetailRepository As IValidateCustomDetailRepository

    ''' <summary>
    ''' Resolves from IoC only while the field is still Nothing, so every later call gets the same
    ''' instance.
    ''' </summary>
    Private Shared ReadOnly Property ValidateRepository() As IValidateRepository
        Get
            If _validateRepository Is Nothing Then _validateRepository = IoC.Resolve(Of IValidateRepository)()
            Return _validateRepository
        End Get
    End Property
    Private Shared ReadOnly Property ValidateDetailRepository() As IValidateDetailRepository
        Get
            If _validateDetailRepository Is Nothing Then _validateDetailRepository = IoC.Resolve(Of IValidateDetailRepository)()
            Return _validateDetailRepository
        End Get
    End Property
    Private Shared ReadOnly Property ValidateCustomDetailRepository() As IValidateCustomDetailRepository
        Get
            If _validateCustomDetailRepository Is Nothing Then _validateCustomDetailRepository = IoC.Resolve(Of IValidateCustomDetailRepository)()
            Return _validateCustomDetailRepository
        End Get
    End Property
    Private Shared ReadOnly Property ValidateCashierDetailRepository() As IValidateCashierDetailRepository
        Get
            If _validateCashierDetailRepository Is Nothing Then _validateCashierDetailRepository = IoC.Resolve(Of IValidateCashierDetailRepository)()
            Return _validateCashierDetailRepository
        End Get
    End Property

#Region "Public Functionality"


    ''' <summary>
    ''' Returns True only when the summary's status comes out Valid. A detail that ends as
    ''' ValidationNotDefined does not count as a failure, because ValidateCashierDetail returns True
    ''' for it.
    ''' </summary>
    Public Shared Function ValidateCashier(validationSummary As Validation) As Boolean

        Dim calculatedStatus As Validation.StatusEnum = Validation.StatusEnum.Valid

        Try
            Dim details As ValidationDetailList = ValidateDetailRepository.ListByValidationID(validationSummary.ValidationID)
            ' The Finally block still saves Invalid on this early Return, but the Return skips the
            ' notification further down.
            If details.Count = 0 Then
                MxLogger.LogWarning(MxLogger.LogCategory.DataEntry, MxLogger.EventId.InsufficientData, 0, "Cashier Validation", Nothing, "No details for cashier validation, marking as invalid. EntityID ({0}) Transaction Time ({1:yyyy-MMM-dd H:mm:ss}).", validationSummary.EntityID, validationSummary.TransactionDate)
                calculatedStatus = Validation.StatusEnum.Invalid
                Return False
            End If

            ' The shift is looked up by entity, clerk and transaction date; any Nothing result is
            ' dealt with per detail in the loop below.
            Dim cashier As MxShift = DayShiftMarkerService.GetByEntityIDByClerkIDByShiftClose(validationSummary.EntityID, validationSummary.ClerkID, validationSummary.TransactionDate)

            For Each detail In details
                ' Or does not short-circuit, so ValidateCashierDetail still runs and saves each
                ' detail even when no shift was found; the summary is then Invalid whatever the
                ' detail says. The loop never stops early, so every detail gets evaluated and
                ' saved.
                If cashier Is Nothing Or Not ValidateCashierDetail(detail, cashier) Then calculatedStatus = Validation.StatusEnum.Invalid
            Next
        Catch ex As Exception
            ' The status saved after an exception is always Invalid.
            MxLogger.LogError(MxLogger.LogCategory.DataEntry, MxLogger.EventId.InsufficientData, 0, "Cashier Validation", Nothing, "Exception occurred validating cashier, EntityID ({0}) Transaction Time ({1:yyyy-MMM-dd H:mm:ss}) CashierID ({3}). Exception: {2}", validationSummary.EntityID, validationSummary.TransactionDate, ex.ToString, validationSummary.ClerkID)
            calculatedStatus = Validation.StatusEnum.Invalid
        Finally
            ' Running this in Finally means the summary status is written on every path: normal
            ' completion, the empty-list Return and an exception.
            ValidateRepository.UpdateStatus(validationSummary.ValidationID, calculatedStatus)
        End Try

        If calculatedStatus = Validation.StatusEnum.Valid Then
            Return True
        Else
            ' GetValidationComments reloads the details from the repository, so the comments
            ' reflect the amounts each detail just saved through UpdateAmounts.
            CashierValidationService.SendAutoNotification(validationSummary, GetValidationComments(validationSummary))
            Return False
        End If

    End Function

    ''' <summary>
    ''' The code comes from ValidationCode, or from Code when ValidationCode is empty. Only the five
    ''' codes handled in GetStandardCashierValidationAmount yield an amount; any other code,
    ''' including the enum names VoidTotal, RefundTotal and RoundingTotal, ends as
    ''' ValidationNotDefined. Returns False only for Invalid.
    ''' </summary>
    Public Shared Function ValidateCashierDetail(detail As ValidationDetail, shift As MxShift) As Boolean
        Dim code = detail.ValidationCode
        If String.IsNullOrEmpty(code) Then code = detail.Code
        Dim calculatedStatus As Validation.StatusEnum = Validation.StatusEnum.Valid

        Dim validationAmount As Validate.ValidateAmount = Nothing

        Try
            ' If both codes are Nothing, IsDefined throws ArgumentNullException, which the general
            ' handler turns into Invalid.
            If [Enum].IsDefined(GetType(DetailValidationCode), code) Then
                Dim detailTypeEnum As DetailValidationCode = DirectCast([Enum].Parse(GetType(DetailValidationCode), code), DetailValidationCode)
                validationAmount = GetStandardCashierValidationAmount(detail, shift, detailTypeEnum)
            End If

            ' Nothing here means the code is not an enum name, or the repository returned no
            ' amount; both cases become ValidationNotDefined through the throw below.
            If validationAmount IsNot Nothing Then
                detail.Amount = validationAmount.Amount
                detail.Quantity = validationAmount.Quantity
                ' Amount and Quantity are overwritten before Validate, so the check runs against
                ' the freshly computed values.
                If Not detail.Validate() Then
                    calculatedStatus = Validation.StatusEnum.Invalid
                End If
            Else
                Throw New ValidateDetailUnhandledTypeException(code)
            End If

        Catch uex As ValidateDetailUnhandledTypeException
            ' ValidationNotDefined is saved on the detail, but the caller treats it as a pass.
            calculatedStatus = Validation.StatusEnum.ValidationNotDefined
        Catch ex As Exception
            MxLogger.LogError(MxLogger.LogCategory.DataEntry, MxLogger.EventId.InsufficientData, 0, "Cashier Validation", Nothing, "Exception occurred validating cashier detail, EntityID ({0}) Transaction Time ({1:yyyy-MMM-dd H:mm:ss}) Detail ({2}) CashierID ({4}). Exception: {3}", If(shift Is Nothing, Nothing, CObj(shift.EntityID)), If(shift Is Nothing, Nothing, CObj(shift.ShiftClose)), code, ex.ToString, If(shift Is Nothing, Nothing, CObj(shift.ClerkID)))
            calculatedStatus = Validation.StatusEnum.Invalid
        Finally
            ' Status and amounts are persisted for every outcome. On ValidationNotDefined or an
            ' exception, Amount and Quantity keep whatever values they held before the query.
            detail.Status = calculatedStatus
            ValidateDetailRepository.UpdateAmounts(detail)  'Hack to update current expected route database.  Will be version controlled.
        End Try

        If calculatedStatus = Validation.StatusEnum.Invalid Then
            Return False
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' Returns False only when the summary has no details. Otherwise it returns True even when the
    ''' status saved is Invalid, so callers must read the saved status rather than the return value
    ''' to learn the result.
    ''' </summary>
    Public Shared Function ValidateDay(validationSummary As Validation) As Boolean

        Dim calculatedStatus As Validation.StatusEnum = Validation.StatusEnum.Valid

        Try
            Dim details As ValidationDetailList = ValidateDetailRepository.ListByValidationID(validationSummary.ValidationID)
            If details.Count = 0 Then
                MxLogger.LogWarning(MxLogger.LogCategory.DataEntry, MxLogger.EventId.InsufficientData, 0, "Day Validation", Nothing, "No details for day validation, marking as invalid. EntityID ({0}) Business Day ({1:yyyy-MMM-dd}).", validationSummary.EntityID, validationSummary.BusinessDay)
                calculatedStatus = Validation.StatusEnum.Invalid
                Return False
            End If

            ' The day is not checked for Nothing here; each detail handles a missing day inside
            ' its own Try.
            Dim businessDay As MxDay = MXDayService.GetForCalendarDay_ReturnDay(validationSummary.EntityID, validationSummary.BusinessDay, Nothing)

            For Each detail In details
                If Not ValidateDayDetail(detail, businessDay) Then calculatedStatus = Validation.StatusEnum.Invalid
            Next
        Catch ex As Exception
            MxLogger.LogError(MxLogger.LogCategory.DataEntry, MxLogger.EventId.InsufficientData, 0, "Day Validation", Nothing, "Exception occurred validating day, EntityID ({0}) Business Day ({1:yyyy-MMM-dd}). Exception: {2}", validationSummary.EntityID, validationSummary.BusinessDay, ex.ToString)
            calculatedStatus = Validation.StatusEnum.Invalid
        Finally
            ValidateRepository.UpdateStatus(validationSummary.ValidationID, calculatedStatus)
        End Try

        ' Unlike ValidateCashier, sending the notification has no effect on the return value.
        If Not calculatedStatus = Validation.StatusEnum.Valid Then _
            DayValidationService.SendAutoNotification(validationSummary, GetValidationComments(validationSummary))

        Return True

    End Function


    ''' <summary>
    ''' Starts from a line break and adds one line per mismatch, once for quantity and once for
    ''' amount, with variance taken as expected minus actual. For example, ExpectedAmount 100.5 and
    ''' Amount 98 add an Amount line with variance 2.5. When nothing differs, the result is just the
    ''' leading line break.
    ''' </summary>
    Private Shared Function GetValidationComments(validationSummary As Validation) As String
        Dim details As ValidationDetailList = ValidateDetailRepository.ListByValidationID(validationSummary.ValidationID)

        Dim comments As String = vbCrLf

        For Each detail In details
            If detail.ExpectedQuantity <> detail.Quantity Then comments &= String.Format("{0} {1} Count: POS {2} - TLD {3}. Variance: {4}. {5}", vbCrLf, detail.Code, detail.ExpectedQuantity, detail.Quantity, detail.ExpectedQuantity - detail.Quantity, vbCrLf)
            If detail.ExpectedAmount <> detail.Amount Then comments &= String.Format("{0} {1} Amount: POS {2} - TLD {3}. Variance: {4}. {5}", vbCrLf, detail.Code, detail.ExpectedAmount, detail.Amount, detail.ExpectedAmount - detail.Amount, vbCrLf)
        Next

        Return comments
    End Function


    ''' <summary>
    ''' A detail that is hidden, or has no Visible value, skips computation and ends as
    ''' ValidationNotDefined. Codes that are not enum names go to the custom repository instead.
    ''' RoundingTotal has no case in GetStandardValidationAmount, so it also ends as
    ''' ValidationNotDefined.
    ''' </summary>
    Public Shared Function ValidateDayDetail(detail As ValidationDetail, businessDay As MxDay) As Boolean

        Dim code = detail.ValidationCode
        If String.IsNullOrEmpty(code) Then code = detail.Code
        Dim calculatedStatus As Validation.StatusEnum = Validation.StatusEnum.Valid

        Try
            If Not detail.Visible.HasValue OrElse Not detail.Visible.Value Then
                Throw New ValidateDetailUnhandledTypeException(code) 'Hacky... in progress
            End If

            Dim validationAmount As Validate.ValidateAmount
            If [Enum].IsDefined(GetType(DetailValidationCode), code) Then
                Dim detailTypeEnum As DetailValidationCode = DirectCast([Enum].Parse(GetType(DetailValidationCode), code), DetailValidationCode)
                validationAmount = GetStandardValidationAmount(detail, businessDay, detailTypeEnum)
            Else
                ' If the custom repository returns Nothing, reading its Amount below throws a
                ' NullReferenceException, which ends as Invalid.
                validationAmount = ValidateCustomDetailRepository.GetValidationAmount(detail, businessDay)
            End If

            detail.Amount = validationAmount.Amount
            detail.Quantity = validationAmount.Quantity
            If Not detail.Validate() Then calculatedStatus = Validation.StatusEnum.Invalid

        Catch uex As ValidateDetailUnhandledTypeException
            calculatedStatus = Validation.StatusEnum.ValidationNotDefined
        Catch ex As Exception
            MxLogger.LogError(MxLogger.LogCategory.DataEntry, MxLogger.EventId.InsufficientData, 0, "Day Validation", Nothing, "Exception occurred validating day detail, EntityID ({0}) Business Day ({1:yyyy-MMM-dd}) Detail ({2}). Exception: {3}", If(businessDay Is Nothing, Nothing, CObj(businessDay.EntityID)), If(businessDay Is Nothing, Nothing, CObj(businessDay.CalendarDay)), code, ex.ToString)
            calculatedStatus = Validation.StatusEnum.Invalid
        Finally
            detail.Status = calculatedStatus
            ValidateDetailRepository.UpdateAmounts(detail)  'Hack to update current expected route database.  Will be version controlled.
        End Try

        If calculatedStatus = Validation.StatusEnum.Invalid Then
            Return False
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' Maps seven of the eight enum members to day-level repository totals. RoundingTotal reaches
    ''' Case Else and throws the unhandled-type exception, which the caller saves as
    ''' ValidationNotDefined.
    ''' </summary>
    Private Shared Function GetStandardValidationAmount(detail As ValidationDetail, businessDay As MxDay, detailType As DetailValidationCode) As Validate.ValidateAmount

        Dim validationAmount As Validate.ValidateAmount = Nothing

        Select Case detailType

            Case DetailValidationCode.GrossSalesTotal
                validationAmount = ValidateDetailRepository.GetGrossSalesTotal(businessDay)

            Case DetailValidationCode.NetSalesTotal
                validationAmount = ValidateDetailRepository.GetNetSalesTotal(businessDay)

            Case DetailValidationCode.TaxTotal
                validationAmount = ValidateDetailRepository.GetTaxTotal(businessDay)

            Case DetailValidationCode.DiscountTotal
                validationAmount = ValidateDetailRepository.GetDiscountTotal(businessDay)

            Case DetailValidationCode.PromoTotal
                validationAmount = ValidateDetailRepository.GetPromoTotal(businessDay)

            Case DetailValidationCode.VoidTotal
                validationAmount = ValidateDetailRepository.GetVoidTotal(businessDay)

            Case DetailValidationCode.RefundTotal
                validationAmount = ValidateDetailRepository.GetRefundTotal(businessDay)

            Case Else
                Throw New ValidateDetailUnhandledTypeException(detailType.ToString)

        End Select

        Return validationAmount

    End Function

    ''' <summary>
    ''' Maps five enum members to shift-level totals. VoidTotal, RefundTotal and RoundingTotal reach
    ''' Case Else, so for cashiers those codes are always ValidationNotDefined.
    ''' </summary>
    Private Shared Function GetStandardCashierValidationAmount(detail As ValidationDetail, shift As MxShift, detailType As DetailValidationCode) As Validate.ValidateAmount

        Dim validationAmount As Validate.ValidateAmount = Nothing

        Select Case detailType

            Case DetailValidationCode.GrossSalesTotal
                validationAmount = ValidateCashierDetailRepository.GetGrossSalesTotal(shift)

            Case DetailValidationCode.NetSalesTotal
                validationAmount = ValidateCashierDetailRepository.GetNetSalesTotal(shift)

            Case DetailValidationCode.TaxTotal
                validationAmount = ValidateCashierDetailRepository.GetTaxTotal(shift)

            Case DetailValidationCode.DiscountTotal
                validationAmount = ValidateCashierDetailRepository.GetDiscountTotal(shift)

            Case DetailValidationCode.PromoTotal
                validationAmount = ValidateCashierDetailRepository.GetPromoTotal(shift)

            Case Else
                Throw New ValidateDetailUnhandledTypeException(detailType.ToString)

        End Select

        Return validationAmount

    End Function

#End Region

End Class
