Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces

' Jobs of system setup and configuration (J1-J30) on the db/ procedures; ids 12000-12999 (entities) and 120000-129999.
Public Class SystemSetupJobTests

    Private Shared Sub SeedSetting(ByVal setting As ConfigurationEnum, ByVal settingID As Integer, ByVal value As String)
        Sql($"DELETE FROM ConfigurationSetting WHERE ConfigurationEnum = {CInt(setting)} OR ConfigurationSettingID = {settingID}; DELETE FROM ConfigurationSettingValue WHERE ConfigurationSettingID = {settingID};
             INSERT INTO ConfigurationSetting (ConfigurationSettingID, ConfigurationEnum, ConfigurationSubGroupID, Name, Value) VALUES ({settingID}, {CInt(setting)}, 120000, 'Setting {settingID} zqx', '{value}')")
        ConfigurationService.ClearConfigurationCache(setting)
    End Sub

    <Fact>
    Public Sub ConfigurationIsReadTypedForTheEntityThroughTheWrapper()
        Dim setting = ConfigurationEnum.GapTargetThreshold
        SeedSetting(setting, 120000, "2.5")
        Sql("DELETE FROM ConfigurationEntityTemplate WHERE ConfigurationTemplateID = 120000; INSERT INTO ConfigurationSettingValue (ConfigurationSettingID, ConfigurationTemplateID, Value) VALUES (120000, 120000, '7.25');
             INSERT INTO ConfigurationEntityTemplate (ConfigurationTemplateID, EntityID) VALUES (120000, 12000)")
        Dim configuration = IoC.Resolve(Of IConfigurationService)()
        Assert.Equal({7.25D, 2.5D}, {configuration.GetConfigurationDecimal(setting, 12000), configuration.GetConfigurationDecimal(setting, 12001)})
        Assert.Equal("7.25", configuration.GetConfigurationString(setting, 12000))
    End Sub

    <Fact>
    Public Sub ConfigurationSettingFoundBySearchIsUpdated()
        Dim setting = ConfigurationEnum.MxExportAccountSystemName
        SeedSetting(setting, 120001, "Sage")
        Sql("DELETE FROM ConfigurationGroup WHERE ConfigurationGroupID = 120000; INSERT INTO ConfigurationGroup (ConfigurationGroupID, Name) VALUES (120000, 'Exports zqx')")
        Assert.Equal(1, ConfigurationSettingService.UpdateValue(setting, "Xero"))
        Dim found = ConfigurationSettingService.ListConfigurationSettingsBySearchTerm("Setting 120001 zq")
        Assert.Equal("Xero", found.Rows.Cast(Of DataRow)().Single()("Value"))
        Assert.Equal("Xero", ConfigurationService.GetConfigurationString(setting))
        Assert.Contains(ConfigurationGroupService.ListConfigurationGroups().Rows.Cast(Of DataRow)(), Function(r) CStr(r("Name")) = "Exports zqx")
    End Sub

    <Fact>
    Public Sub UpdateOfASettingNotStoredIsNotASuccess()
        Sql($"DELETE FROM ConfigurationSetting WHERE ConfigurationEnum = {CInt(ConfigurationEnum.GapDaGroupLevel)}")
        Assert.NotEqual(1, ConfigurationSettingService.UpdateValue(ConfigurationEnum.GapDaGroupLevel, "1"))
    End Sub

    <Fact>
    Public Sub TemplateValueAssignedToAnEntityOverridesTheSetting()
        Dim setting = ConfigurationEnum.GapTargetLevel
        SeedSetting(setting, 120002, "1")
        Sql("DELETE FROM ConfigurationTemplate WHERE Name = 'Harbour zqx'; DELETE FROM ConfigurationEntityTemplate WHERE EntityID = 12002")
        Dim templateID, valueID As Integer
        Assert.Equal(1, ConfigurationTemplateService.Insert("Harbour zqx", templateID))
        Assert.Equal(1, ConfigurationSettingValueService.Insert(120002, templateID, "2", valueID))
        Assert.Equal(1, ConfigurationSettingValueService.Update(valueID, "3"))
        ConfigurationEntityTemplateService.Insert(New List(Of KeyValuePair(Of Long, Integer)) From {New KeyValuePair(Of Long, Integer)(12002, templateID)})
        Assert.Equal({3, 1}, {ConfigurationService.GetConfigurationInteger(setting, 12002), ConfigurationService.GetConfigurationInteger(setting, 12003)})
    End Sub

    <Fact>
    Public Sub DeleteOfAnUnknownSettingValueIsNotASuccess()
        Sql("DELETE FROM ConfigurationSettingValue WHERE ConfigurationSettingValueID = 129999")
        Assert.NotEqual(1, ConfigurationSettingValueService.Delete(129999))
    End Sub

    <Fact>
    Public Sub AppSettingOfAnUnknownKeyIsNothing()
        Sql("DELETE FROM AppSettings WHERE SettingName = 'Mail zqx'; INSERT INTO AppSettings (SettingName, SettingKey, SettingValue) VALUES ('Mail zqx', 'Host', 'mail')")
        Assert.Null(AppSettingsService.GetAppSettingBySettingNameAndKey("Mail zqx", "Port"))
    End Sub

    <Fact>
    Public Sub ApplicationInstallationIsRegisteredThenMarkedSynced()
        Sql("DELETE FROM Application WHERE ApplicationId = 120000; DELETE FROM ApplicationInstallation WHERE ApplicationInstallationId = 120000;
             DELETE FROM ClientVersion WHERE ClientName = 'Till zqx'; INSERT INTO ClientVersion (ClientName, Version) VALUES ('Till zqx', '4.2')")
        Assert.Equal(1, ApplicationService.ApplicationInsert(New ClientApplication With {.ApplicationId = 120000, .Created = #12/1/2026#}))
        Dim installation As New ApplicationInstallation With {.ApplicationInstallationId = 120000, .ApplicationId = 120000, .EntityId = 12000, .MachineIP = "127.0.0.1", .MachineName = "TILL1", .InstallDate = #12/2/2026#}
        Assert.Equal(1, ApplicationInstallationService.ApplicationInstallationInsert(installation))
        Assert.Contains(ApplicationInstallationService.ApplicationInstallationListUnsynced(), Function(i) i.ApplicationInstallationId = 120000 AndAlso i.MachineName = "TILL1")
        installation.Synced = True
        Assert.Equal(1, ApplicationInstallationService.ApplicationInstallationUpdateSynced(installation))
        Assert.DoesNotContain(ApplicationInstallationService.ApplicationInstallationListUnsynced(), Function(i) i.ApplicationInstallationId = 120000)
        Assert.Equal({True, False}, {ClientVersionService.GetClientVersionByName("Till zqx") IsNot Nothing, ClientVersionService.GetClientVersionByName("Drawer zqx") IsNot Nothing})
    End Sub

    <Fact>
    Public Sub UserSkinAndWebSitesAreRead()
        Sql("REPLACE INTO Users (UserID, UserName, SkinId) VALUES (120000, 'skin zqx', 4); DELETE FROM Website WHERE WebsiteID = 120000; INSERT INTO Website (WebsiteID, Name, Url) VALUES (120000, 'Harbour zqx', 'http://127.0.0.1/harbour')")
        Assert.Equal(4S, SiteIdentityService.GetUserSkin(120000))
        Assert.Equal(CInt(Sql("SELECT COUNT(*) FROM Website")), WebSiteService.ListAll().Count)
    End Sub

    <Fact>
    Public Sub EntitiesOfAUserAndAnEntitysLocalTimeAreFoundThroughTheWrappers()
        Sql("REPLACE INTO Entity (EntityID, Entity, StoreNumber) VALUES (12004, 'Dock zqx', 'S12004'), (12005, 'Bay zqx', 'S12005'); DELETE FROM EntityUser WHERE UserID = 120001;
             INSERT INTO EntityUser (EntityID, UserID) VALUES (12005, 120001), (12004, 120001); REPLACE INTO TimeZoneOffsets (EntityId, TimeZoneOffset) VALUES (12004, -5)")
        Dim entities = IoC.Resolve(Of IEntityService)()
        Assert.Equal({"Bay zqx", "Dock zqx"}, entities.GetByUserID(120001).Select(Function(e) e.Entity))
        Assert.Equal("S12004", entities.GetEntityByEntityID(12004, False).StoreNumber)
        TimeZoneOffsetService.ClearCache()
        Try
            Dim local = IoC.Resolve(Of IEntityTimeService)().GetLocalEntityTime(12004)
            Assert.InRange((Date.UtcNow.AddHours(-5) - local).TotalMinutes, 0, 1)
        Finally
            TimeZoneOffsetService.ClearCache()
        End Try
    End Sub

    <Fact>
    Public Sub CurrentPeriodOfAnEntityIsSetAndRead()
        Sql("REPLACE INTO EntityStatus (EntityID, Status, sFiscalYear, PeriodNo) VALUES (12006, 2, '2061', 1); DELETE FROM PeriodDetail WHERE sFiscalyear = '2061';
             INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES ('2061', 1, '2061-01-02', '2061-01-08'), ('2061', 2, '2061-01-09', '2061-01-15');
             REPLACE INTO EntityType (EntityTypeID, EntityType, Level) VALUES (120000, 'Region zqx', 1), (120001, 'Area zqx', 2), (120002, 'Store zqx', 3)")
        Assert.Equal(1, EntityStatusService.UpdateCurrentPeriod(12006, 2))
        Dim period = EntityStatusService.GetCurrentPeriod(12006)
        Assert.Equal({#1/9/2061#, #1/15/2061#}, {period.StartDate, period.EndDate})
        Assert.Equal(2, EntityStatusService.GetStatus(12006).Tables(0).Rows(0)("Status"))
        Assert.Equal({120001L, 120002L}, EntityTypeService.ListByLevel(120001).Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("EntityTypeID"))).Where(Function(id) id >= 120000))
    End Sub

    <Fact>
    Public Sub EntityWithoutStatusHasNoCurrentPeriod()
        Sql("DELETE FROM EntityStatus WHERE EntityID = 12999")
        Assert.Null(EntityStatusService.GetCurrentPeriod(12999))
    End Sub

    <Fact>
    Public Sub ZoneIsAddedFoundThroughTheWrapperAndDeleted()
        Sql("REPLACE INTO ZoneType (ZoneTypeID, ZoneType) VALUES (120000, 'Delivery zqx'); DELETE FROM Zone WHERE ZoneTypeID = 120000")
        Dim zoneID As Integer
        Assert.Equal(1, ZoneService.InsertZone("Docklands", 120000, zoneID, "DK"))
        Dim zones = IoC.Resolve(Of IZoneService)()
        Dim zone = zones.GetZoneById(zoneID)
        Assert.Equal({"Docklands", "Delivery zqx"}, {zone.Zone, zone.ZoneType})
        Assert.Equal(1, ZoneService.DeleteZone(zoneID))
        Assert.Null(zones.GetZoneById(zoneID))
    End Sub

    <Fact>
    Public Sub ZoneNameIsCheckedWithinItsType()
        Sql("REPLACE INTO ZoneType (ZoneTypeID, ZoneType) VALUES (120001, 'Pricing zqx'), (120002, 'Labour zqx'); DELETE FROM Zone WHERE ZoneTypeID IN (120001, 120002); INSERT INTO Zone (ZoneID, Zone, ZoneTypeID) VALUES (120001, 'North', 120001)")
        Assert.Equal({True, False}, {ZoneService.CheckIfZoneExists("North", 120001) IsNot Nothing, ZoneService.CheckIfZoneExists("North", 120002) IsNot Nothing})
    End Sub

    <Fact>
    Public Sub ZoneTypeOfACharacteristicPutsEachEntityInTheZoneOfItsValue()
        Sql("DELETE FROM Zone WHERE CharacteristicValueID IN (120000, 120001); DELETE FROM ZoneType WHERE CharacteristicID = 120000; DELETE FROM CharacteristicValue WHERE CharacteristicID = 120000;
             INSERT INTO CharacteristicValue (CharacteristicValueID, CharacteristicID, CharacteristicValue) VALUES (120000, 120000, 'Coastal'), (120001, 120000, 'Inland');
             DELETE FROM EntityCharacteristic WHERE EntityID = 12007; INSERT INTO EntityCharacteristic (EntityID, CharacteristicValueID) VALUES (12007, 120001); DELETE FROM EntityZone WHERE EntityID = 12007")
        ZoneTypeService.CreateZoneTypeByCharacteristic(120000, "Site kind zqx")
        Assert.Equal("Site kind zqx Inland", Sql("SELECT CONCAT(t.ZoneType, ' ', z.Zone) FROM EntityZone ez JOIN Zone z ON z.ZoneID = ez.ZoneID JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID WHERE ez.EntityID = 12007"))
    End Sub

    <Fact>
    Public Sub CharacteristicValuesAndASalesItemsValueAreLookedUp()
        Sql("DELETE FROM CharacteristicValue WHERE CharacteristicID = 120001; INSERT INTO CharacteristicValue (CharacteristicValueID, CharacteristicID, CharacteristicValue) VALUES (120003, 120001, 'Vegan'), (120002, 120001, 'Spicy');
             DELETE FROM SalesItemCharacteristic WHERE SalesItemID = 120000; INSERT INTO SalesItemCharacteristic (SalesItemID, CharacteristicValueID) VALUES (120000, 120002)")
        Dim characteristics = IoC.Resolve(Of ICharacteristicService)()
        Assert.Equal({"Spicy", "Vegan"}, characteristics.GetCharacteristicValues(120001).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("CharacteristicValue"))))
        Assert.Equal({True, False}, {characteristics.SalesItemHasCharacteristicValue(120000, 120002), characteristics.SalesItemHasCharacteristicValue(120000, 120003)})
    End Sub

    <Fact>
    Public Sub EntityMovesToAnotherZoneOfTheSameType()
        Sql("REPLACE INTO Entity (EntityID, Entity) VALUES (12008, 'Wharf zqx'); REPLACE INTO ZoneType (ZoneTypeID, ZoneType) VALUES (120003, 'Area zqx');
             DELETE FROM Zone WHERE ZoneTypeID = 120003; INSERT INTO Zone (ZoneID, Zone, ZoneTypeID) VALUES (120003, 'East', 120003), (120004, 'West', 120003); DELETE FROM EntityZone WHERE EntityID = 12008")
        Dim zones = IoC.Resolve(Of IEntityZoneService)()
        Assert.Equal(1, EntityZoneService.InsertUpdateEntityZone(12008, 120003))
        Assert.True(zones.IsEntityInZone(12008, 120003))
        EntityZoneService.InsertUpdateEntityZone(12008, 120004)
        Assert.Equal({False, True}, {zones.IsEntityInZone(12008, 120003), zones.IsEntityInZone(12008, 120004)})
    End Sub

    <Fact>
    Public Sub EntityWithoutALabourZoneHasNone()
        Sql("DELETE FROM EntityZone WHERE EntityID = 12998")
        Assert.Equal(Int32.MinValue, EntityZoneService.GetLabourZoneID(12998))
    End Sub

    <Fact>
    Public Sub BrandIsAddedRenamedGivenToAnEntityAndDeletedWithItsSeasons()
        Sql("DELETE FROM Brand WHERE Brand LIKE 'Brand zqx%'; DELETE FROM EntityBrand WHERE EntityID = 12009")
        Dim brandID As Integer
        BrandService.InsertBrand("Brand zqx", brandID)
        Assert.Equal(1, BrandService.UpdateBrand(brandID, "Brand zqx two"))
        Assert.Equal(CLng(brandID), BrandService.GetByBrand("Brand zqx two").BrandID)
        BrandService.InsertEntityBrand(12009, New List(Of Integer) From {brandID})
        Assert.Equal({brandID}, BrandService.GetAllBrandIDsByEntityID(12009))
        Dim season As New Season With {.BrandID = brandID, .Name = "Summer"}
        season.SeasonID = SeasonService.Insert(season)
        season.Name = "High summer"
        SeasonService.Update(season)
        Assert.Equal({"High summer"}, BrandService.GetSeasonByBrand(brandID).Select(Function(s) s.Name))
        Assert.Equal(1, SeasonService.Delete(season))
        Assert.Equal(1, BrandService.DeleteBrand(brandID))
        Assert.Empty(BrandService.GetAllBrandIDsByEntityID(12009))
    End Sub

    <Fact>
    Public Sub ReferenceDataBrandsTerritoriesAndDateFormatsAreRead()
        Sql("DELETE FROM Brand WHERE Brand = 'Listed zqx'; INSERT INTO Brand (Brand) VALUES ('Listed zqx'); DELETE FROM Territory WHERE Country = 'Zqxland';
             INSERT INTO Territory (Territory, Country) VALUES ('South', 'Zqxland'), ('North', 'Zqxland'); REPLACE INTO Regional (CultureName, ShortDateFormat) VALUES ('is-IS', 'd.M.yyyy');
             REPLACE INTO Users (UserID, UserName, Culture) VALUES (120002, 'regional zqx', 'is-IS'), (120003, 'plain zqx', NULL); REPLACE INTO Entity (EntityID, CultureName) VALUES (12010, 'xx-XX')")
        ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.Brand)
        Try
            Assert.Contains(IoC.Resolve(Of IReferenceDataService)().GetAllBrands(), Function(b) b.Name = "Listed zqx")
        Finally
            ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.Brand) ' one list for all brands: not kept for the other tests
        End Try
        Assert.Equal({"North", "South"}, TerritoryService.GetByCountry("Zqxland").Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Territory"))))
        Assert.Equal({True, False}, {RegionalService.GetDateFormats(120002, 12010) IsNot Nothing, RegionalService.GetDateFormats(120003, 12010) IsNot Nothing})
    End Sub

    <Fact>
    Public Sub DropDownListItemIsAddedAndListed()
        Sql("DELETE FROM DropDownList WHERE ListID = 120000")
        Assert.Equal(1, DropDownListService.Insert(120000, "Sunny"))
        DropDownListService.Insert(120000, "Rain")
        Assert.Equal({"Rain", "Sunny"}, DropDownListService.ListByListID(CType(120000, DropDownListService.ListType)).Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("ListItem"))))
    End Sub

    <Fact>
    Public Sub ReasonAlreadyInTheListIsNotAddedAgain()
        Sql("DELETE FROM DropDownList WHERE ListID = 120001")
        DropDownListService.CheckAdjustmentReasonExists(120001, "Broken")
        DropDownListService.CheckAdjustmentReasonExists(120001, "Broken")
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM DropDownList WHERE ListID = 120001"))
        Assert.True(DropDownListService.CheckValueExists(120001, "Broken"))
    End Sub

End Class
