' Builds typed head-office report lines for several entities at once. Each Shared function turns a
' comma-separated list of entity keys into an MDX set of Entity members, asks GarleViaReportData
' for the fiscal year and period, and wraps every row of the first result table in the matching
' ReportLine object. An empty result table produces a list with one default-constructed line, so a
' call that completes without an exception returns at least one item. PSA tracking and sales
' choose their query from the LikeStores customisation, and only sales accepts "All" to mean every
' entity. Exceptions go to "Service Policy" and are rethrown only when it asks.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Core
Imports Brinofen.MdxData
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Namespace Sales
  ''' <summary>
  ''' Has no fields; every function starts from a new list and a freshly built entity string.
  ''' </summary>
  Public Class GarleViaReportService2

    ''' <summary>
    ''' Here periodNo is a String, whereas GarleViaReportService takes an Integer; it reaches the
    ''' data layer untouched.
    ''' </summary>
    Public Shared Function GetProductGPByStore(ByVal fiscalYear As String, ByVal periodNo As String, ByVal multipleEntityIds As String) As List(Of Brinofen.BusinessObjects.Sales.ProductGPByStoreReportLine)
      Dim productGPByStoreReportDataList As New List(Of Brinofen.BusinessObjects.Sales.ProductGPByStoreReportLine)()
      Dim selectedEntity As String = Nothing

      ''' <summary>
      ''' Converting the Comma seperated Entities to MDX.
      ''' </summary>
      selectedEntity = "[Entities].[Entity by Territory].[Entity].&[" + Replace(multipleEntityIds, "]", "]]")
      ' For example, "12,34" first becomes "[Entities].[Entity by Territory].[Entity].&[12,34".
      ' Each comma then becomes a member boundary, giving "...&[12],[Entities].[Entity by
      ' Territory].[Entity].&[34". The doubling of "]" happens before this replace, so the
      ' brackets it inserts stay single, and a key such as "a]b" ends up as "&[a]]b]". Spaces next
      ' to commas remain part of the key.
      selectedEntity = selectedEntity.Replace(",", "],[Entities].[Entity by Territory].[Entity].&[")
      ' Closes the last key; without it the final member reference would stay open.
      selectedEntity += "]"

      Try
        ''' <summary>
        ''' Calling Data Layer to retrieve Data for Selected Period and Entities
        ''' </summary>
        Dim productGPByStoreData As DataSet
        ' The finished set string is passed as-is, and the data layer decides where it goes in the
        ' query.
        productGPByStoreData = Brinofen.MdxData.GarleViaReportData.HO_ProductGPByStore(fiscalYear, periodNo, selectedEntity)


        ' Only Tables(0) is read and any further tables are ignored. If the DataSet is Nothing or
        ' has no tables, the exception thrown here goes to the policy.
        If productGPByStoreData.Tables(0).Rows.Count = 0 Then
          ' One blank line stands in for "no data", so the caller never receives an empty list
          ' from a successful query.
          productGPByStoreReportDataList.Add(New Brinofen.BusinessObjects.Sales.ProductGPByStoreReportLine())
        Else
          For Each dataRow As DataRow In productGPByStoreData.Tables(0).Rows
            ' Each row is mapped by the ReportLine constructor, so column handling belongs to that
            ' type; lines keep the order of the rows returned.
            productGPByStoreReportDataList.Add(New Brinofen.BusinessObjects.Sales.ProductGPByStoreReportLine(dataRow))
          Next
        End If


      Catch Ex As Exception
        ' If the policy swallows the exception, the method returns the list with whatever lines
        ' were added before the failure, possibly none.
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return productGPByStoreReportDataList

    End Function


    Public Shared Function GetAvailableMargin(ByVal fiscalYear As String, ByVal periodNo As String, ByVal multipleEntityIds As String) As List(Of Brinofen.BusinessObjects.Sales.AvailableMarginReportLine)
      Dim GetAvailableMarginDataList As New List(Of Brinofen.BusinessObjects.Sales.AvailableMarginReportLine)()
      Dim selectedEntity As String = Nothing

      ''' <summary>
      ''' Converting the Comma seperated Entities to MDX.
      ''' </summary>
      selectedEntity = "[Entities].[Entity by Territory].[Entity].&[" + Replace(multipleEntityIds, "]", "]]")
      ' Same conversion as GetProductGPByStore; a single key such as "7" gives "[Entities].[Entity
      ' by Territory].[Entity].&[7]".
      selectedEntity = selectedEntity.Replace(",", "],[Entities].[Entity by Territory].[Entity].&[")
      selectedEntity += "]"

      Try
        ''' <summary>
        ''' Calling Data Layer to retrieve Data for Selected Period and Entities
        ''' </summary>
        Dim availableMarginData As DataSet
        ' Uses GarleViaReportData rather than ReportData, and passes a set of members instead of
        ' one entity ID.
        availableMarginData = Brinofen.MdxData.GarleViaReportData.HO_AvailableMargin(fiscalYear, periodNo, selectedEntity)

        ' An empty first table still yields one default AvailableMarginReportLine.
        If availableMarginData.Tables(0).Rows.Count = 0 Then
          GetAvailableMarginDataList.Add(New Brinofen.BusinessObjects.Sales.AvailableMarginReportLine())
        Else
          For Each dataRow As DataRow In availableMarginData.Tables(0).Rows
            GetAvailableMarginDataList.Add(New Brinofen.BusinessObjects.Sales.AvailableMarginReportLine(dataRow))
          Next
        End If
      Catch Ex As Exception
        ' When HandleException returns False, execution falls through to the Return with the list
        ' as built so far.
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return GetAvailableMarginDataList

    End Function


    ''' <summary>
    ''' GarleViaReportService has no achieved-margin function, so this report is only available for
    ''' a list of entities.
    ''' </summary>
    Public Shared Function GetAchievedMargin(ByVal fiscalYear As String, ByVal periodNo As String, ByVal multipleEntityIds As String) As List(Of Brinofen.BusinessObjects.Sales.AchievedMarginReportLine)
      Dim GetAchievedMarginDataList As New List(Of Brinofen.BusinessObjects.Sales.AchievedMarginReportLine)()
      Dim selectedEntity As String = Nothing

      ''' <summary>
      ''' Converting the Comma seperated Entities to MDX.
      ''' </summary>
      selectedEntity = "[Entities].[Entity by Territory].[Entity].&[" + Replace(multipleEntityIds, "]", "]]")
      selectedEntity = selectedEntity.Replace(",", "],[Entities].[Entity by Territory].[Entity].&[")
      selectedEntity += "]"

      Try
        ''' <summary>
        ''' Calling Data Layer to retrieve Data for Selected Period and Entities
        ''' </summary>
        Dim achievedMarginData As DataSet
        ' The argument order is fiscal year, period, then entity set, as in every data call in
        ' this class.
        achievedMarginData = Brinofen.MdxData.GarleViaReportData.HO_AchievedMargin(fiscalYear, periodNo, selectedEntity)

        If achievedMarginData.Tables(0).Rows.Count = 0 Then
          GetAchievedMarginDataList.Add(New Brinofen.BusinessObjects.Sales.AchievedMarginReportLine())
        Else
          For Each dataRow As DataRow In achievedMarginData.Tables(0).Rows
            GetAchievedMarginDataList.Add(New Brinofen.BusinessObjects.Sales.AchievedMarginReportLine(dataRow))
          Next
        End If

      Catch Ex As Exception
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return GetAchievedMarginDataList

    End Function

    Public Shared Function GetPSATracking(ByVal fiscalYear As String, ByVal periodNo As String, ByVal multipleEntityIds As String) As List(Of Brinofen.BusinessObjects.Sales.PSATrackingReportLine)
      Dim PSATrackingDataList As New List(Of Brinofen.BusinessObjects.Sales.PSATrackingReportLine)()
      ' Declared outside the Try and assigned in either branch, so the row check below works on
      ' whichever query ran.
      Dim PSATrackingData As DataSet = Nothing
      Dim selectedEntity As String = Nothing

      ''' <summary>
      ''' Converting the Comma seperated Entities to MDX.
      ''' </summary>
      selectedEntity = "[Entities].[Entity by Territory].[Entity].&[" + Replace(multipleEntityIds, "]", "]]")
      selectedEntity = selectedEntity.Replace(",", "],[Entities].[Entity by Territory].[Entity].&[")
      selectedEntity += "]"

      Try
        ''' <summary>
        ''' Calling Data Layer to retrieve Data for Selected Period and Entities
        ''' </summary>
        If CustomisationService.GetCustomisation(Brinofen.BusinessObjects.MxCustomisation.CustomisationFunction.LikeStores, 0, Nothing) = 1 Then
          PSATrackingData = Brinofen.MdxData.GarleViaReportData.HO_PSATracking(fiscalYear, periodNo, selectedEntity)
        Else
          PSATrackingData = Brinofen.MdxData.GarleViaReportData.HO_PSATrackingNoLikeStores(fiscalYear, periodNo, selectedEntity)
        End If

        ' Both queries feed the same PSATrackingReportLine mapping, so their first tables are read
        ' through one constructor.
        If PSATrackingData.Tables(0).Rows.Count = 0 Then
          PSATrackingDataList.Add(New Brinofen.BusinessObjects.Sales.PSATrackingReportLine())
        Else
          For Each dataRow As DataRow In PSATrackingData.Tables(0).Rows
            PSATrackingDataList.Add(New Brinofen.BusinessObjects.Sales.PSATrackingReportLine(dataRow))
          Next
        End If
      Catch Ex As Exception
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return PSATrackingDataList

    End Function

    Public Shared Function GetSales(ByVal fiscalYear As String, ByVal periodNo As String, ByVal multipleEntityIds As String) As List(Of Brinofen.BusinessObjects.Sales.SalesReportLine)
      Dim SalesDataList As New List(Of Brinofen.BusinessObjects.Sales.SalesReportLine)()
      Dim selectedEntity As String = Nothing
      Dim salesData As DataSet = Nothing

      ''' <summary>
      ''' Converting the Comma seperated Entities to MDX.
      ''' </summary>
      If multipleEntityIds = "All" Then
        ' The exact text "All" replaces the key list with every Entity member. A value such as
        ' "All,12" does not match and is split into keys like any other list, and the other
        ' functions treat "All" as an ordinary key.
        selectedEntity = "[Entities].[Entity by Territory].[Entity].Members"
      Else
        ' Any value other than "All" goes through the usual bracket doubling and comma splitting.
        selectedEntity = "[Entities].[Entity by Territory].[Entity].&[" + Replace(multipleEntityIds, "]", "]]")
        selectedEntity = selectedEntity.Replace(",", "],[Entities].[Entity by Territory].[Entity].&[")
        selectedEntity += "]"
      End If

      Try
        ''' <summary>
        ''' Calling Data Layer to retrieve Data for Selected Period and Entities
        ''' </summary>
        If CustomisationService.GetCustomisation(Brinofen.BusinessObjects.MxCustomisation.CustomisationFunction.LikeStores, 0, Nothing) = 1 Then
          ' The entity set built above is used unchanged by both the like-stores and
          ' no-like-stores sales queries.
          salesData = Brinofen.MdxData.GarleViaReportData.HO_Sales(fiscalYear, periodNo, selectedEntity)
        Else
          salesData = Brinofen.MdxData.GarleViaReportData.HO_SalesNoLikeStores(fiscalYear, periodNo, selectedEntity)
        End If

        ' With "All" this can still return a single blank line if the cube returns no rows.
        If salesData.Tables(0).Rows.Count = 0 Then
          SalesDataList.Add(New Brinofen.BusinessObjects.Sales.SalesReportLine())
        Else
          For Each dataRow As DataRow In salesData.Tables(0).Rows
            SalesDataList.Add(New Brinofen.BusinessObjects.Sales.SalesReportLine(dataRow))
          Next
        End If
      Catch Ex As Exception
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return SalesDataList

    End Function

    Public Shared Function GetSellingSkills(ByVal fiscalYear As String, ByVal periodNo As String, ByVal multipleEntityIds As String) As List(Of Brinofen.BusinessObjects.Sales.SellingSkillsReportLine)
      Dim sellingSkillsDataList As New List(Of Brinofen.BusinessObjects.Sales.SellingSkillsReportLine)()
      Dim selectedEntity As String = Nothing

      ''' <summary>
      ''' Converting the Comma seperated Entities to MDX.
      ''' </summary>
      selectedEntity = "[Entities].[Entity by Territory].[Entity].&[" + Replace(multipleEntityIds, "]", "]]")
      ' With no comma in the input this replace does nothing, and the result is a one-member set.
      selectedEntity = selectedEntity.Replace(",", "],[Entities].[Entity by Territory].[Entity].&[")
      selectedEntity += "]"

      Try
        ''' <summary>
        ''' Calling Data Layer to retrieve Data for Selected Period and Entities
        ''' </summary>
        Dim sellingSkillsData As DataSet
        ' Selling skills has no LikeStores variant here, so the customisation is not read.
        sellingSkillsData = Brinofen.MdxData.GarleViaReportData.HO_SellingSkills(fiscalYear, periodNo, selectedEntity)


        If sellingSkillsData.Tables(0).Rows.Count = 0 Then
          sellingSkillsDataList.Add(New Brinofen.BusinessObjects.Sales.SellingSkillsReportLine())
        Else
          For Each dataRow As DataRow In sellingSkillsData.Tables(0).Rows
            ' Every row becomes one SellingSkillsReportLine, with no filtering or aggregation in
            ' this layer.
            sellingSkillsDataList.Add(New Brinofen.BusinessObjects.Sales.SellingSkillsReportLine(dataRow))
          Next
        End If

      Catch Ex As Exception
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return sellingSkillsDataList

    End Function

    Public Shared Function GetSpeedOfService(ByVal fiscalYear As String, ByVal periodNo As String, ByVal multipleEntityIds As String) As List(Of Brinofen.BusinessObjects.Sales.SpeedOfServiceReportLine)
      Dim speedOfServiceDataList As New List(Of Brinofen.BusinessObjects.Sales.SpeedOfServiceReportLine)()
      Dim selectedEntity As String = Nothing

      ''' <summary>
      ''' Converting the Comma seperated Entities to MDX.
      ''' </summary>
      selectedEntity = "[Entities].[Entity by Territory].[Entity].&[" + Replace(multipleEntityIds, "]", "]]")
      selectedEntity = selectedEntity.Replace(",", "],[Entities].[Entity by Territory].[Entity].&[")
      selectedEntity += "]"

      Try
        ''' <summary>
        ''' Calling Data Layer to retrieve Data for Selected Period and Entities
        ''' </summary>
        Dim speedOfServiceData As DataSet
        ' Counts and percentages for speed of service come from separate data calls,
        ' HO_SpeedOfService here and HO_SpeedOfServicePerc below.
        speedOfServiceData = Brinofen.MdxData.GarleViaReportData.HO_SpeedOfService(fiscalYear, periodNo, selectedEntity)

        If speedOfServiceData.Tables(0).Rows.Count = 0 Then
          ' The default SpeedOfServiceReportLine is the only item when the first table has no
          ' rows.
          speedOfServiceDataList.Add(New Brinofen.BusinessObjects.Sales.SpeedOfServiceReportLine())
        Else
          For Each dataRow As DataRow In speedOfServiceData.Tables(0).Rows
            speedOfServiceDataList.Add(New Brinofen.BusinessObjects.Sales.SpeedOfServiceReportLine(dataRow))
          Next
        End If

      Catch Ex As Exception
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return speedOfServiceDataList

    End Function

    Public Shared Function GetSpeedOfServicePerc(ByVal fiscalYear As String, ByVal periodNo As String, ByVal multipleEntityIds As String) As List(Of Brinofen.BusinessObjects.Sales.SpeedOfServicePercReportLine)
      Dim speedOfServicePercDataList As New List(Of Brinofen.BusinessObjects.Sales.SpeedOfServicePercReportLine)()
      Dim selectedEntity As String = Nothing

      ''' <summary>
      ''' Converting the Comma seperated Entities to MDX.
      ''' </summary>
      selectedEntity = "[Entities].[Entity by Territory].[Entity].&[" + Replace(multipleEntityIds, "]", "]]")
      selectedEntity = selectedEntity.Replace(",", "],[Entities].[Entity by Territory].[Entity].&[")
      selectedEntity += "]"

      Try
        ''' <summary>
        ''' Calling Data Layer to retrieve Data for Selected Period and Entities
        ''' </summary>
        Dim speedOfServicePercData As DataSet
        ' Takes the same MDX set as the count report, so both reports cover the same entities for
        ' the same input string.
        speedOfServicePercData = Brinofen.MdxData.GarleViaReportData.HO_SpeedOfServicePerc(fiscalYear, periodNo, selectedEntity)


        If speedOfServicePercData.Tables(0).Rows.Count = 0 Then
          speedOfServicePercDataList.Add(New Brinofen.BusinessObjects.Sales.SpeedOfServicePercReportLine())
        Else
          For Each dataRow As DataRow In speedOfServicePercData.Tables(0).Rows
            speedOfServicePercDataList.Add(New Brinofen.BusinessObjects.Sales.SpeedOfServicePercReportLine(dataRow))
          Next
        End If

      Catch Ex As Exception
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return speedOfServicePercDataList

    End Function

    ''' <summary>
    ''' GarleViaReportService has no discounts function; this report is only available per entity
    ''' list.
    ''' </summary>
    Public Shared Function GetDiscounts(ByVal fiscalYear As String, ByVal periodNo As String, ByVal multipleEntityIds As String) As List(Of Brinofen.BusinessObjects.Sales.DiscountsReportLine)
      Dim discountsDataList As New List(Of Brinofen.BusinessObjects.Sales.DiscountsReportLine)()
      Dim selectedEntity As String = Nothing

      ''' <summary>
      ''' Converting the Comma seperated Entities to MDX.
      ''' </summary>
      selectedEntity = "[Entities].[Entity by Territory].[Entity].&[" + Replace(multipleEntityIds, "]", "]]")
      selectedEntity = selectedEntity.Replace(",", "],[Entities].[Entity by Territory].[Entity].&[")
      selectedEntity += "]"

      Try
        ''' <summary>
        ''' Calling Data Layer to retrieve Data for Selected Period and Entities
        ''' </summary>
        Dim discountsData As DataSet
        ' The set string may contain any number of members, one per comma-separated key.
        discountsData = Brinofen.MdxData.GarleViaReportData.HO_Discounts(fiscalYear, periodNo, selectedEntity)


        If discountsData.Tables(0).Rows.Count = 0 Then
          discountsDataList.Add(New Brinofen.BusinessObjects.Sales.DiscountsReportLine())
        Else
          For Each dataRow As DataRow In discountsData.Tables(0).Rows
            discountsDataList.Add(New Brinofen.BusinessObjects.Sales.DiscountsReportLine(dataRow))
          Next
        End If

      Catch Ex As Exception
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      ' The result holds one line per row, a single blank line for an empty table, or a partial
      ' list when the policy swallowed an exception.
      Return discountsDataList

    End Function

  End Class

End Namespace
