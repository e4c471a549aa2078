' Turns one imported row into a loyalty employee import record and links it to existing data.
' CreateRecord builds the record from the column dictionary, then PopulateRecordInternals fills
' the employee entity, customer and card status by service lookups. The two mapping methods give
' each field its column position and its action item name. Within population, the card-number
' lookup runs before the employee-number fallback, and the default entity is applied last.
Imports Brinofen.BusinessObjects
Imports System.Collections.Generic


Public Class LoyaltyEmployeeMapProvider
    Inherits ImportMapBaseProvider

#Region " Public Methods "


    ''' <summary>
    ''' The record is fully populated before it is returned, so each call runs the service lookups
    ''' for that row.
    ''' </summary>
    Public Overrides Function CreateRecord(dictionary As System.Collections.IDictionary) As IImportable

        Dim record As New LoyaltyEmployeeImport(dictionary)
        PopulateRecordInternals(record)
        Return record

    End Function

    ''' <summary>
    ''' Positions 0 to 12 are column indexes. Clearing first lets the method be called again without
    ''' Add throwing on duplicate keys.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        mapping.Clear()

        mapping.Add("CardNumber", 0)
        mapping.Add("Title", 1)
        mapping.Add("FirstName", 2)
        mapping.Add("LastName", 3)
        mapping.Add("Gender", 4)
        mapping.Add("EmployeeNumber", 5)
        mapping.Add("EmploymentStatus", 6)
        mapping.Add("DateOfBirth", 7)
        mapping.Add("SchemeName", 8)
        mapping.Add("CardPin", 9)
        mapping.Add("Password", 10)
        mapping.Add("StoredValue", 11)
        mapping.Add("CardComment", 12)
    End Sub

    ''' <summary>
    ''' Each field maps to an item of the same name. Clearing first has the same reason as in the
    ''' position mapping.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(mapping As System.Collections.Generic.Dictionary(Of String, String))
        mapping.Clear()

        mapping.Add("CardNumber", "CardNumber")
        mapping.Add("Title", "Title")
        mapping.Add("FirstName", "FirstName")
        mapping.Add("LastName", "LastName")
        mapping.Add("Gender", "Gender")
        mapping.Add("EmployeeNumber", "EmployeeNumber")
        mapping.Add("EmploymentStatus", "EmploymentStatus")
        mapping.Add("DateOfBirth", "DateOfBirth")
        mapping.Add("SchemeName", "SchemeName")
        mapping.Add("CardPin", "CardPin")
        mapping.Add("Password", "Password")
        mapping.Add("StoredValue", "StoredValue")
        mapping.Add("CardComment", "CardComment")

    End Sub

    ''' <summary>
    ''' The record is built from LoyaltyEmployeeImport.Empty and is not passed through
    ''' PopulateRecordInternals, so no lookups run.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As Brinofen.BusinessObjects.IImportable

        Dim returnItem As LoyaltyEmployeeImport = New LoyaltyEmployeeImport(LoyaltyEmployeeImport.Empty)

        Return returnItem

    End Function

    Public Overrides Sub PopulateRecordInternals(importRecord As Brinofen.BusinessObjects.IImportable)

        Dim record As LoyaltyEmployeeImport = CType(importRecord, LoyaltyEmployeeImport)

        'Get the entity for the employee ID
        If Not String.IsNullOrEmpty(record.EmployeeNumber) Then
            ' Only the first matching employee is used. If none is found, EntityId keeps its value
            ' and is filled by the default at the end.
            Dim foundEmployee As Employee = EmployeeService.ListUserByEmployeeNumber(record.EmployeeNumber, 0).FirstOrDefault
            If foundEmployee IsNot Nothing Then
                record.EntityId = foundEmployee.EntityID
            End If
        End If

        'Get the cardnumber
        Dim rewardCard As RewardsCustomerCards
        ' The lookup runs even when CardNumber is empty. A card without a CustomerInformationID
        ' leaves the record's value unset.
        rewardCard = RewardsCustomerCardsService.GetRewardsCustomerCardsByCardNumber(record.CardNumber)

        If rewardCard IsNot Nothing Then
            If rewardCard.CustomerInformationID.HasValue Then
                record.CustomerInformationID = rewardCard.CustomerInformationID
            End If
        End If


        'Set status
        If record.EmploymentStatus = "Active" Then
            ' The comparison is exact and case-sensitive, so "active" or a blank status gives
            ' INACTIVE with NO_LONGER_EMPLOYED.
            record.ActualCardStatus = RewardsCustomerCards.CustomerCardStatus.ACTIVE
            record.ActualCardStatusReason = RewardsCustomerCards.CustomerCardStatusReason.EMPLOYMENT
        Else
            record.ActualCardStatus = RewardsCustomerCards.CustomerCardStatus.INACTIVE
            record.ActualCardStatusReason = RewardsCustomerCards.CustomerCardStatusReason.NO_LONGER_EMPLOYED
        End If

        'If not found by card number get customer information via employee number
        If Not record.CustomerInformationID.HasValue Then
            ' This fallback runs only when the card lookup produced no customer ID.
            If Not String.IsNullOrEmpty(record.EmployeeNumber) Then
                Dim customer As CustomerInformation
                customer = CustomerService.GetByEmployeeNumber(record.EmployeeNumber)

                If customer IsNot Nothing Then
                    record.CustomerInformationID = customer.CustomerInformationID
                End If
            End If
        End If


        'Convert # to new line
        If Not String.IsNullOrEmpty(record.CardComment) Then
            If record.CardComment.Contains("#") Then
                ' For example, "Line1#Line2" becomes two lines.
                record.CardComment = record.CardComment.Replace("#", vbCrLf)
            End If
        End If

        'Get the default employee entity ID
        If record.EntityId = 0 Then
            ' Applies only when no employee was matched. It takes the first entity returned for
            ' entity type 1.
            record.EntityId = (From e As Entity In New EntityList(EntityService.ListByEntityTypeID(1).Tables(0)) Select e).FirstOrDefault.EntityID
        End If

    End Sub

    ''' <summary>
    ''' This override is empty, so no setup runs before records are created.
    ''' </summary>
    Public Overrides Sub InitialiseImportProcess()

    End Sub

#End Region

End Class
