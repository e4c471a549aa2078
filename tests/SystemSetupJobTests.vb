Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces

' Jobs of system setup and configuration on the db/ procedures; ids 12000-12999 (entities) and 120000-129999.
Public Class SystemSetupJobTests
    Implements MMS.Utilities.ITaskController

    ''' <summary>
    ''' SeedSetting removes any setting with the same enum or id, along with that id's template
    ''' values. It then inserts the setting with the given default under sub-group 120000, named
    ''' after the id. Last, it clears the cached value of the enum so the next read goes to the
    ''' table rather than to a value kept from an earlier test.
    ''' </summary>
    Private Shared Sub SeedSetting(ByVal setting As ConfigurationEnum, ByVal settingID As Integer, ByVal value As String)
        Sql($"DELETE FROM ConfigurationSetting WHERE ConfigurationEnum = {CInt(setting)} OR ConfigurationSettingID = {settingID}; DELETE FROM ConfigurationSettingValue WHERE ConfigurationSettingID = {settingID};
             INSERT INTO ConfigurationSetting (ConfigurationSettingID, ConfigurationEnum, ConfigurationSubGroupID, Name, Value) VALUES ({settingID}, {CInt(setting)}, 120000, 'Setting {settingID} zqx', '{value}')")
        ConfigurationService.ClearConfigurationCache(setting)
    End Sub

    ''' <summary>
    ''' A template value assigned to an entity replaces the setting's default for that entity only;
    ''' other entities still read the default.
    ''' </summary>
    <Fact>
    Public Sub ConfigurationIsReadTypedForTheEntityThroughTheWrapper()
        Dim setting = ConfigurationEnum.GapTargetThreshold
        SeedSetting(setting, 120000, "2.5")
        ' Template 120000 holds 7.25 for the setting and is assigned to entity 12000 alone.
        Sql("DELETE FROM ConfigurationEntityTemplate WHERE ConfigurationTemplateID = 120000; INSERT INTO ConfigurationSettingValue (ConfigurationSettingID, ConfigurationTemplateID, Value) VALUES (120000, 120000, '7.25');
             INSERT INTO ConfigurationEntityTemplate (ConfigurationTemplateID, EntityID) VALUES (120000, 12000)")
        Dim configuration = IoC.Resolve(Of IConfigurationService)()
        ' Entity 12000 reads the template's 7.25, while entity 12001, with no template, falls back
        ' to the default 2.5.
        Assert.Equal({7.25D, 2.5D}, {configuration.GetConfigurationDecimal(setting, 12000), configuration.GetConfigurationDecimal(setting, 12001)})
        ' The string read returns the same template value as text.
        Assert.Equal("7.25", configuration.GetConfigurationString(setting, 12000))
    End Sub

    <Fact>
    Public Sub ConfigurationSettingFoundBySearchIsUpdated()
        Dim setting = ConfigurationEnum.MxExportAccountSystemName
        SeedSetting(setting, 120001, "Sage")
        Sql("DELETE FROM ConfigurationGroup WHERE ConfigurationGroupID = 120000; INSERT INTO ConfigurationGroup (ConfigurationGroupID, Name) VALUES (120000, 'Exports zqx')")
        ' UpdateValue finds the setting by its enum and returns 1 for the one row changed.
        Assert.Equal(1, ConfigurationSettingService.UpdateValue(setting, "Xero"))
        ' The search term is only a prefix of the seeded name, so the search matches on part of
        ' the name; exactly one row is expected back.
        Dim found = ConfigurationSettingService.ListConfigurationSettingsBySearchTerm("Setting 120001 zq")
        Assert.Equal("Xero", found.Rows.Cast(Of DataRow)().Single()("Value"))
        ' The typed read returns the new value after the update.
        Assert.Equal("Xero", ConfigurationService.GetConfigurationString(setting))
        ' The seeded group is expected among the listed groups, found by its name.
        Assert.Contains(ConfigurationGroupService.ListConfigurationGroups().Rows.Cast(Of DataRow)(), Function(r) CStr(r("Name")) = "Exports zqx")
    End Sub

    <Fact>
    Public Sub UpdateOfASettingNotStoredIsNotASuccess()
        Sql($"DELETE FROM ConfigurationSetting WHERE ConfigurationEnum = {CInt(ConfigurationEnum.GapDaGroupLevel)}")
        ' With no setting row for the enum, the update changes nothing, so its result is not 1.
        Assert.NotEqual(1, ConfigurationSettingService.UpdateValue(ConfigurationEnum.GapDaGroupLevel, "1"))
    End Sub

    <Fact>
    Public Sub TemplateValueAssignedToAnEntityOverridesTheSetting()
        Dim setting = ConfigurationEnum.GapTargetLevel
        SeedSetting(setting, 120002, "1")
        ' Clears the template by name and its entity and zone assignments. It also places entity
        ' 12090 in zone 120090, so the zone assignment below reaches that entity.
        Sql("DELETE FROM ConfigurationTemplate WHERE Name = 'Harbour zqx'; DELETE FROM ConfigurationEntityTemplate WHERE EntityID = 12002; DELETE FROM ConfigurationZoneTemplate WHERE ZoneID = 120090; REPLACE INTO EntityZone (EntityID, ZoneID) VALUES (12090, 120090)")
        Dim templateID, valueID As Integer
        ' Insert returns 1 and hands back the new template id through templateID.
        Assert.Equal(1, ConfigurationTemplateService.Insert("Harbour zqx", templateID))
        ' The value insert likewise hands back the new value's id through valueID, which the
        ' update and the read below use.
        Assert.Equal(1, ConfigurationSettingValueService.Insert(120002, templateID, "2", valueID))
        Assert.Equal(1, ConfigurationSettingValueService.Update(valueID, "3"))
        ' The value read back is the updated 3, not the inserted 2.
        Assert.Equal("3", ConfigurationSettingValueService.GetByID(valueID).Value)
        ConfigurationEntityTemplateService.Insert(New List(Of KeyValuePair(Of Long, Integer)) From {New KeyValuePair(Of Long, Integer)(12002, templateID)})
        ' Entity 12002, which has the template, reads 3, while entity 12003, without it, reads the
        ' default 1.
        Assert.Equal({3, 1}, {ConfigurationService.GetConfigurationInteger(setting, 12002), ConfigurationService.GetConfigurationInteger(setting, 12003)})
        ' Assigning the template to a zone, rather than to an entity, also reaches the zone's
        ' entities.
        ConfigurationZoneTemplateService.Insert(New List(Of KeyValuePair(Of Long, Integer)) From {New KeyValuePair(Of Long, Integer)(120090, templateID)})
        ' Entity 12090 has no template of its own and gets 3 through its zone.
        Assert.Equal(3, ConfigurationService.GetConfigurationInteger(setting, 12090))
    End Sub

    <Fact>
    Public Sub DeleteOfAnUnknownSettingValueIsNotASuccess()
        Sql("DELETE FROM ConfigurationSettingValue WHERE ConfigurationSettingValueID = 129999")
        ' No row has that id, so the delete's result is not 1.
        Assert.NotEqual(1, ConfigurationSettingValueService.Delete(129999))
    End Sub

    <Fact>
    Public Sub AppSettingOfAnUnknownKeyIsNothing()
        ' The name exists with the key Host only, so looking up the same name with the key Port
        ' finds nothing.
        Sql("DELETE FROM AppSettings WHERE SettingName = 'Mail zqx'; INSERT INTO AppSettings (SettingName, SettingKey, SettingValue) VALUES ('Mail zqx', 'Host', 'mail')")
        Assert.Null(AppSettingsService.GetAppSettingBySettingNameAndKey("Mail zqx", "Port"))
    End Sub

    <Fact>
    Public Sub ApplicationInstallationIsRegisteredThenMarkedSynced()
        Sql("DELETE FROM Application WHERE ApplicationId = 120000; DELETE FROM ApplicationInstallation WHERE ApplicationInstallationId = 120000;
             DELETE FROM ClientVersion WHERE ClientName = 'Till zqx'; INSERT INTO ClientVersion (ClientName, Version) VALUES ('Till zqx', '4.2')")
        ' The application row is inserted before its installation, which refers to it by the same
        ' ApplicationId.
        Assert.Equal(1, ApplicationService.ApplicationInsert(New ClientApplication With {.ApplicationId = 120000, .Created = #12/1/2026#}))
        Dim installation As New ApplicationInstallation With {.ApplicationInstallationId = 120000, .ApplicationId = 120000, .EntityId = 12000, .MachineIP = "127.0.0.1", .MachineName = "TILL1", .InstallDate = #12/2/2026#}
        Assert.Equal(1, ApplicationInstallationService.ApplicationInstallationInsert(installation))
        ' A new installation is listed as unsynced until it is marked.
        Assert.Contains(ApplicationInstallationService.ApplicationInstallationListUnsynced(), Function(i) i.ApplicationInstallationId = 120000 AndAlso i.MachineName = "TILL1")
        installation.Synced = True
        ' Setting Synced and saving it returns 1, and the installation then leaves the unsynced
        ' list.
        Assert.Equal(1, ApplicationInstallationService.ApplicationInstallationUpdateSynced(installation))
        Assert.DoesNotContain(ApplicationInstallationService.ApplicationInstallationListUnsynced(), Function(i) i.ApplicationInstallationId = 120000)
        ' A client name with a stored version gives that version. An unknown name gives Nothing,
        ' which the null-conditional turns into a Nothing version rather than an exception.
        Assert.Equal({"4.2", Nothing}, {ClientVersionService.GetClientVersionByName("Till zqx")?.Version, ClientVersionService.GetClientVersionByName("Drawer zqx")?.Version})
    End Sub

    <Fact>
    Public Sub UserSkinAndWebSitesAreRead()
        Sql("REPLACE INTO Users (UserID, UserName, SkinId) VALUES (120000, 'skin zqx', 4); DELETE FROM Website WHERE WebsiteID = 120000; INSERT INTO Website (WebsiteID, Name, Url) VALUES (120000, 'Harbour zqx', 'http://127.0.0.1/harbour')")
        ' The skin id is read as a Short.
        Assert.Equal(4S, SiteIdentityService.GetUserSkin(120000))
        ' ListAll is expected to return every website row, so its count equals the table's.
        Assert.Equal(CInt(Sql("SELECT COUNT(*) FROM Website")), WebSiteService.ListAll().Count)
        Assert.Equal("http://127.0.0.1/harbour", WebSiteService.ListAll().Single(Function(w) w.WebsiteID = 120000).Url)
    End Sub

    <Fact>
    Public Sub EntitiesOfAUserAndAnEntitysLocalTimeAreFoundThroughTheWrappers()
        ' The user is linked to 12005 before 12004, and 12004 is given an offset of -5 hours.
        Sql("REPLACE INTO Entity (EntityID, Entity, StoreNumber) VALUES (12004, 'Dock zqx', 'S12004'), (12005, 'Bay zqx', 'S12005'); DELETE FROM EntityUser WHERE UserID = 120001;
             INSERT INTO EntityUser (EntityID, UserID) VALUES (12005, 120001), (12004, 120001); REPLACE INTO TimeZoneOffsets (EntityId, TimeZoneOffset) VALUES (12004, -5)")
        Dim entities = IoC.Resolve(Of IEntityService)()
        ' Entities come back ordered by name, Bay before Dock, not by link order or by id.
        Assert.Equal({"Bay zqx", "Dock zqx"}, entities.GetByUserID(120001).Select(Function(e) e.Entity))
        Assert.Equal("S12004", entities.GetEntityByEntityID(12004, False).StoreNumber)
        ' Clearing the offset cache before and after makes the read use the seeded offset, and
        ' keeps that offset away from later tests.
        TimeZoneOffsetService.ClearCache()
        Try
            Dim local = IoC.Resolve(Of IEntityTimeService)().GetLocalEntityTime(12004)
            ' The local time is taken before UtcNow is read, so UTC minus five hours, less that
            ' local time, lies between 0 and 1 minute.
            Assert.InRange((Date.UtcNow.AddHours(-5) - local).TotalMinutes, 0, 1)
        Finally
            TimeZoneOffsetService.ClearCache()
        End Try
    End Sub

    <Fact>
    Public Sub CurrentPeriodOfAnEntityIsSetAndRead()
        ' Entity 12006 starts in period 1 of fiscal year 2061, and three entity types are seeded
        ' at levels 1, 2 and 3.
        Sql("REPLACE INTO EntityStatus (EntityID, Status, sFiscalYear, PeriodNo) VALUES (12006, 2, '2061', 1); DELETE FROM PeriodDetail WHERE sFiscalyear = '2061';
             INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES ('2061', 1, '2061-01-02', '2061-01-08'), ('2061', 2, '2061-01-09', '2061-01-15');
             REPLACE INTO EntityType (EntityTypeID, EntityType, Level) VALUES (120000, 'Region zqx', 1), (120001, 'Area zqx', 2), (120002, 'Store zqx', 3)")
        ' UpdateCurrentPeriod moves the entity to period 2 and returns 1 for the row changed.
        Assert.Equal(1, EntityStatusService.UpdateCurrentPeriod(12006, 2))
        Dim period = EntityStatusService.GetCurrentPeriod(12006)
        ' The current period's dates are those of period 2 of the entity's fiscal year in
        ' PeriodDetail.
        Assert.Equal({#1/9/2061#, #1/15/2061#}, {period.StartDate, period.EndDate})
        Assert.Equal(2, EntityStatusService.GetStatus(12006).Tables(0).Rows(0)("Status"))
        ' The status row now holds fiscal year 2061 and period 2.
        Assert.Equal("2061 2", $"{EntityStatusService.getEntityStatusByEntityID(12006).sFiscalYear} {EntityStatusService.getEntityStatusByEntityID(12006).PeriodNo}")
        ' Listing by the level-2 type returns that type and the level-3 type, but not the level-1
        ' type. The id filter drops types seeded elsewhere.
        Assert.Equal({120001L, 120002L}, EntityTypeService.ListByLevel(120001).Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("EntityTypeID"))).Where(Function(id) id >= 120000))
    End Sub

    <Fact>
    Public Sub EntityWithoutStatusHasNoCurrentPeriod()
        Sql("DELETE FROM EntityStatus WHERE EntityID = 12999")
        ' An entity with no status row has no current period and gives Nothing.
        Assert.Null(EntityStatusService.GetCurrentPeriod(12999))
    End Sub

    <Fact>
    Public Sub ZoneIsAddedFoundThroughTheWrapperAndDeleted()
        Sql("REPLACE INTO ZoneType (ZoneTypeID, ZoneType) VALUES (120000, 'Delivery zqx'); DELETE FROM Zone WHERE ZoneTypeID = 120000")
        Dim zoneID As Integer
        ' InsertZone returns 1 and hands back the new zone id through zoneID.
        Assert.Equal(1, ZoneService.InsertZone("Docklands", 120000, zoneID, "DK"))
        Dim zones = IoC.Resolve(Of IZoneService)()
        Dim zone = zones.GetZoneById(zoneID)
        ' The zone is read with its type's name joined in.
        Assert.Equal({"Docklands", "Delivery zqx"}, {zone.Zone, zone.ZoneType})
        ' The zone tree lists the new zone under its type.
        Assert.Equal("Docklands", ZoneService.ListZoneTree().Single(Function(z) z.ZoneTypeId = 120000).Zone)
        Assert.Equal(1, ZoneService.DeleteZone(zoneID))
        ' After the delete, the lookup by id gives Nothing.
        Assert.Null(zones.GetZoneById(zoneID))
    End Sub

    <Fact>
    Public Sub ZoneNameIsCheckedWithinItsType()
        Sql("REPLACE INTO ZoneType (ZoneTypeID, ZoneType) VALUES (120001, 'Pricing zqx'), (120002, 'Labour zqx'); DELETE FROM Zone WHERE ZoneTypeID IN (120001, 120002); INSERT INTO Zone (ZoneID, Zone, ZoneTypeID) VALUES (120001, 'North', 120001)")
        ' The name North exists in type 120001 only, so the same name in type 120002 is not found.
        Assert.Equal({True, False}, {ZoneService.CheckIfZoneExists("North", 120001) IsNot Nothing, ZoneService.CheckIfZoneExists("North", 120002) IsNot Nothing})
    End Sub

    <Fact>
    Public Sub ZoneTypeOfACharacteristicPutsEachEntityInTheZoneOfItsValue()
        ' Entity 12007 has the value Inland of characteristic 120000 and no zone yet. Any zone
        ' types and zones left from earlier runs for that characteristic are removed.
        Sql("DELETE FROM Zone WHERE CharacteristicValueID IN (120000, 120001); DELETE FROM ZoneType WHERE CharacteristicID = 120000; DELETE FROM CharacteristicValue WHERE CharacteristicID = 120000;
             INSERT INTO CharacteristicValue (CharacteristicValueID, CharacteristicID, CharacteristicValue) VALUES (120000, 120000, 'Coastal'), (120001, 120000, 'Inland');
             DELETE FROM EntityCharacteristic WHERE EntityID = 12007; INSERT INTO EntityCharacteristic (EntityID, CharacteristicValueID) VALUES (12007, 120001); DELETE FROM EntityZone WHERE EntityID = 12007")
        ' The new zone type takes the given name, and the entity is expected to be placed in a
        ' zone named after its own characteristic value.
        ZoneTypeService.CreateZoneTypeByCharacteristic(120000, "Site kind zqx")
        Assert.True(ZoneTypeService.CheckExist_AutoZoneType("Site kind zqx"))
        ' Under the new type, the entity's zone is Inland, matching its value.
        Assert.Equal("Site kind zqx Inland", Sql("SELECT CONCAT(t.ZoneType, ' ', z.Zone) FROM EntityZone ez JOIN Zone z ON z.ZoneID = ez.ZoneID JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID WHERE ez.EntityID = 12007"))
    End Sub

    <Fact>
    Public Sub CharacteristicValuesAndASalesItemsValueAreLookedUp()
        Sql("REPLACE INTO Characteristic (CharacteristicID, Name, CharacteristicType) VALUES (120001, 'Taste zqx', 1); DELETE FROM CharacteristicValue WHERE CharacteristicID = 120001; INSERT INTO CharacteristicValue (CharacteristicValueID, CharacteristicID, CharacteristicValue) VALUES (120003, 120001, 'Vegan'), (120002, 120001, 'Spicy');
             DELETE FROM SalesItemCharacteristic WHERE SalesItemID = 120000; INSERT INTO SalesItemCharacteristic (SalesItemID, CharacteristicValueID) VALUES (120000, 120002)")
        Dim characteristics = IoC.Resolve(Of ICharacteristicService)()
        ' The values come back Spicy then Vegan, although Vegan was inserted first.
        Assert.Equal({"Spicy", "Vegan"}, characteristics.GetCharacteristicValues(120001).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("CharacteristicValue"))))
        ' Only Spicy, the value linked to sales item 120000, is reported as held.
        Assert.Equal({True, False}, {characteristics.SalesItemHasCharacteristicValue(120000, 120002), characteristics.SalesItemHasCharacteristicValue(120000, 120003)})
        ' The characteristic is found from one of its values.
        Assert.Equal("Taste zqx", characteristics.GetCharacteristicByCharacteristicValueId(120002).Name)
    End Sub

    <Fact>
    Public Sub EntityMovesToAnotherZoneOfTheSameType()
        Sql("REPLACE INTO Entity (EntityID, Entity) VALUES (12008, 'Wharf zqx'); REPLACE INTO ZoneType (ZoneTypeID, ZoneType) VALUES (120003, 'Area zqx');
             DELETE FROM Zone WHERE ZoneTypeID = 120003; INSERT INTO Zone (ZoneID, Zone, ZoneTypeID) VALUES (120003, 'East', 120003), (120004, 'West', 120003); DELETE FROM EntityZone WHERE EntityID = 12008")
        Dim zones = IoC.Resolve(Of IEntityZoneService)()
        ' The first call adds the entity to East and returns 1.
        Assert.Equal(1, EntityZoneService.InsertUpdateEntityZone(12008, 120003))
        Assert.True(zones.IsEntityInZone(12008, 120003))
        ' A second call with another zone of the same type moves the entity from East to West
        ' instead of adding a second membership.
        EntityZoneService.InsertUpdateEntityZone(12008, 120004)
        Assert.Equal({False, True}, {zones.IsEntityInZone(12008, 120003), zones.IsEntityInZone(12008, 120004)})
    End Sub

    <Fact>
    Public Sub EntityWithoutALabourZoneHasNone()
        Sql("DELETE FROM EntityZone WHERE EntityID = 12998")
        ' An entity without a labour zone gives Int32.MinValue, not zero.
        Assert.Equal(Int32.MinValue, EntityZoneService.GetLabourZoneID(12998))
    End Sub

    <Fact>
    Public Sub BrandIsAddedRenamedGivenToAnEntityAndDeletedWithItsSeasons()
        Sql("DELETE FROM Brand WHERE Brand LIKE 'Brand zqx%'; DELETE FROM EntityBrand WHERE EntityID = 12009")
        Dim brandID As Integer
        ' InsertBrand hands back the new id through brandID.
        BrandService.InsertBrand("Brand zqx", brandID)
        Assert.Equal(1, BrandService.UpdateBrand(brandID, "Brand zqx two"))
        ' The renamed brand is found by its new name.
        Assert.Equal(CLng(brandID), BrandService.GetByBrand("Brand zqx two").BrandID)
        BrandService.InsertEntityBrand(12009, New List(Of Integer) From {brandID})
        Assert.Equal({brandID}, BrandService.GetAllBrandIDsByEntityID(12009))
        Dim season As New Season With {.BrandID = brandID, .Name = "Summer"}
        ' Insert returns the new season id, which the update and delete below need.
        season.SeasonID = SeasonService.Insert(season)
        season.Name = "High summer"
        SeasonService.Update(season)
        ' The brand's seasons show the updated name.
        Assert.Equal({"High summer"}, BrandService.GetSeasonByBrand(brandID).Select(Function(s) s.Name))
        Assert.Equal(1, SeasonService.Delete(season))
        ' The season is deleted first. Deleting the brand also removes its link to entity 12009.
        Assert.Equal(1, BrandService.DeleteBrand(brandID))
        Assert.Empty(BrandService.GetAllBrandIDsByEntityID(12009))
    End Sub

    <Fact>
    Public Sub ReferenceDataBrandsTerritoriesAndDateFormatsAreRead()
        ' Two territories are inserted, South first. User 120002 has a culture with a stored short
        ' date format; user 120003 has no culture, and the entity's culture has no Regional row.
        Sql("DELETE FROM Brand WHERE Brand = 'Listed zqx'; INSERT INTO Brand (Brand) VALUES ('Listed zqx'); DELETE FROM Territory WHERE Country = 'Zqxland';
             INSERT INTO Territory (Territory, Country) VALUES ('South', 'Zqxland'), ('North', 'Zqxland'); REPLACE INTO Regional (CultureName, ShortDateFormat) VALUES ('is-IS', 'd.M.yyyy');
             REPLACE INTO Users (UserID, UserName, Culture) VALUES (120002, 'regional zqx', 'is-IS'), (120003, 'plain zqx', NULL); REPLACE INTO Entity (EntityID, CultureName) VALUES (12010, 'xx-XX')")
        Sql("DELETE FROM PettyCashReimburseSubject WHERE Name = 'Travel zqx'; INSERT INTO PettyCashReimburseSubject (Name) VALUES ('Travel zqx');
             REPLACE INTO LoyaltyTenant (Id, TenantName, IsExternal) VALUES (120000, 'Harbour Loyalty zqx', 1), (120001, 'Inner Loyalty zqx', 0)")
        ' Both reference lists are cleared before reading, so the rows just seeded are picked up.
        ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.Brand)
        ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.PettyCashReimburseSubject)
        Try
            Dim references = IoC.Resolve(Of IReferenceDataService)()
            Assert.Contains(references.GetAllBrands(), Function(b) b.Name = "Listed zqx")
            Assert.Contains(references.GetPettyCashReimburseSubject(), Function(b) b.Name = "Travel zqx")
            ' Both tenant names contain the search term in a different case, but only tenant
            ' 120000, marked external, is returned.
            Assert.Equal({120000L}, references.ListTenantsByName("LOYALTY ZQX").Select(Function(t) t.Value))
        Finally
            ' one list each for all brands and subjects: not kept for the other tests
            ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.Brand)
            ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.PettyCashReimburseSubject)
        End Try
        ' Territories of the country come back ordered by name, North before South.
        Assert.Equal({"North", "South"}, TerritoryService.GetByCountry("Zqxland").Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Territory"))))
        ' User 120002 gets the format of its culture, while user 120003 gets Nothing.
        Assert.Equal({"d.M.yyyy", Nothing}, {RegionalService.GetDateFormats(120002, 12010)?.ShortDateFormat, RegionalService.GetDateFormats(120003, 12010)?.ShortDateFormat})
    End Sub

    <Fact>
    Public Sub DropDownListItemIsAddedAndListed()
        Sql("DELETE FROM DropDownList WHERE ListID = 120000")
        ' Insert returns 1 for the added item.
        Assert.Equal(1, DropDownListService.Insert(120000, "Sunny"))
        DropDownListService.Insert(120000, "Rain")
        ' Items come back in name order, Rain before Sunny, although Sunny was added first.
        Assert.Equal({"Rain", "Sunny"}, DropDownListService.ListByListID(CType(120000, DropDownListService.ListType)).Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("ListItem"))))
        ' With no translations stored, the localised list shows the same texts.
        Assert.Equal({"Rain", "Sunny"}, DropDownListService.LocalisedListByListId(CType(120000, DropDownListService.ListType)).Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("LocalisedListItem"))))
    End Sub

    <Fact>
    Public Sub ReasonAlreadyInTheListIsNotAddedAgain()
        Sql("DELETE FROM DropDownList WHERE ListID = 120001")
        DropDownListService.CheckAdjustmentReasonExists(120001, "Broken")
        ' The second call finds the reason already listed and adds nothing, leaving one row.
        DropDownListService.CheckAdjustmentReasonExists(120001, "Broken")
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM DropDownList WHERE ListID = 120001"))
        Assert.True(DropDownListService.CheckValueExists(120001, "Broken"))
    End Sub

    <Fact>
    Public Sub WizardStepsComeFromTheWizardTypeOrTheConfiguredFormWizard()
        Dim steps As List(Of WizardService.StepIdType) = Nothing, alwaysEnabled As List(Of WizardService.StepIdType) = Nothing
        Dim start As WizardService.StepIdType, panel As String = Nothing, path As String = Nothing
        ' The vendor wizard's steps come back ordered 1 and 2, and the start step is the first of
        ' them.
        WizardService.GetWizardStepsAndStatusPanel(WizardService.WizardType.VendorWizard, steps, alwaysEnabled, start, panel, path, Nothing)
        Assert.Equal({1S, 2S}, steps.Select(Function(s) s.Order))
        Assert.Equal(steps(0).Id, start.Id)
        ' Store setup is expected to be the only configured form wizard.
        Assert.Equal({"Store setup"}, WizardService.GetFormWizards())
        ' For a form wizard, the steps come from the named configured wizard. Each id starts with
        ' WizardStepForm_, and a step may use its own control instead of the generic form.
        WizardService.GetWizardStepsAndStatusPanel(WizardService.WizardType.FormWizard, steps, alwaysEnabled, start, panel, path, "Store setup")
        Assert.Equal({"WizardStepForm_Opening_hours", "WizardStepForm_Tills__setup"}, steps.Select(Function(s) s.Id))
        Assert.Equal({"WizardStepForm", "TillSetup"}, steps.Select(Function(s) s.ControlName))
    End Sub

    <Fact>
    Public Sub FormWizardNotConfiguredIsRefused()
        Dim steps As List(Of WizardService.StepIdType) = Nothing, alwaysEnabled As List(Of WizardService.StepIdType) = Nothing
        Dim start As WizardService.StepIdType, panel As String = Nothing, path As String = Nothing
        ' A form wizard name that is not configured throws the configuration exception.
        Assert.Throws(Of Brinofen.Configuration.MxConfigurationException)(Sub() WizardService.GetWizardStepsAndStatusPanel(WizardService.WizardType.FormWizard, steps, alwaysEnabled, start, panel, path, "Closing zqx"))
    End Sub

    <Fact>
    Public Sub PrintersTemplatesAndTheDefaultSmartSelectorAreListed()
        ' Properties are inserted with SortOrder 1 for Size and 2 for Ice, and the default smart
        ' selector is the row of entity 0.
        Sql("DELETE FROM Printer WHERE Printer LIKE '% zqx'; INSERT INTO Printer (Printer, Path) VALUES ('Kitchen zqx', '/dev/lp0'); DELETE FROM ProductPropertyTemplate WHERE Name = 'Drinks zqx';
             INSERT INTO ProductPropertyTemplate (ProductPropertyTemplateID, Name) VALUES (120000, 'Drinks zqx'); DELETE FROM ProductProperty WHERE ProductPropertyTemplateID = 120000;
             INSERT INTO ProductProperty (ProductPropertyTemplateID, Name, SortOrder) VALUES (120000, 'Size', 1), (120000, 'Ice', 2); DELETE FROM SmartSelector WHERE EntityID = 0; INSERT INTO SmartSelector (EntityID, Mode, Settings) VALUES (0, 0, 'stores')")
        Assert.Contains(PrinterService.ListAll().Tables(0).Rows.Cast(Of DataRow)(), Function(r) CStr(r("Printer")) = "Kitchen zqx")
        Assert.Contains(ProductPropertyTemplateService.ListAll().Tables(0).Rows.Cast(Of DataRow)(), Function(r) CStr(r("Name")) = "Drinks zqx")
        ' Properties come back by SortOrder, Size before Ice, not by name.
        Assert.Equal({"Size", "Ice"}, ProductPropertyTemplateService.ListProductPropertiesByProductPropertyTemplateId(120000).Select(Function(p) p.Name))
        ' ListDefault returns the selector of entity 0.
        Assert.Equal("stores", SmartSelectorService.ListDefault().Settings)
    End Sub

    <Fact>
    Public Sub NumbersAreHandedOutInTurnPerEntityAndKind()
        Sql("DELETE FROM TakeANumber WHERE EntityID IN (12011, 12012)")
        ' Each kind has its own counter per entity. Shift is taken twice, giving 2 then 3, while
        ' Day, taken once, gives 2.
        Assert.Equal({2L, 3L, 2L}, {TakeANumberService.UpdateAndTakeANumber(12011, TakeANumberService.TakeANumberType.Shift), TakeANumberService.UpdateAndTakeANumber(12011, TakeANumberService.TakeANumberType.Shift),
                                    TakeANumberService.UpdateAndTakeANumber(12011, TakeANumberService.TakeANumberType.Day)}) ' the insert starts each counter at 1
        ' GetNextNumber reads 3, the value last handed out for Shift.
        Assert.Equal(3L, TakeANumberService.GetNextNumber(12011, TakeANumberService.TakeANumberType.Shift))
        ' InsertAndUpdate, with a kind named by text, starts at 1 and counts up by one on each
        ' call.
        Assert.Equal({1L, 2L, 3L}, {TakeANumberService.InsertAndUpdate(12012, "Invoice"), TakeANumberService.InsertAndUpdate(12012, "Invoice"), TakeANumberService.InsertAndUpdate(12012, "Invoice")})
    End Sub

    <Fact>
    Public Sub NumberOfAKindNotStartedIsNone()
        Sql("DELETE FROM TakeANumber WHERE EntityID = 12013")
        ' A kind never taken for the entity gives 0.
        Assert.Equal(0L, TakeANumberService.UpdateAndGetNextNumber(12013, TakeANumberService.TakeANumberType.OracleERPExport))
    End Sub

    <Fact>
    Public Sub FtpSendFileRequestIsRecordedForTheServer()
        Sql("DELETE FROM ServerRequest WHERE EntityID = 12014")
        ' The request is recorded for entity 12014, and the call returns True.
        Assert.True(ServerRequestService.InsertFtpSendFile("ftpuser", "secret", "127.0.0.1", 21, "/tmp/out.csv", "/in/out.csv", True, 2, 12014, "120004", "Ann"))
        ' The parameters are stored in call order, leaving the password aside. The request id is
        ' ftpSendFile, and the session user id is the given text.
        Assert.Equal("ftpSendFile ftpuser 127.0.0.1 21 /tmp/out.csv /in/out.csv True 2 0 120004", Sql("SELECT CONCAT_WS(' ', RequestID, Parameter1, Parameter3, Parameter4, Parameter5, Parameter6, Parameter7, Parameter8, RequestStatus, SessionUserID) FROM ServerRequest WHERE EntityID = 12014"))
    End Sub

    <Fact>
    Public Sub LiveSyncTokenIsRecordedAndFoundOnlyByAllItsKeys()
        Sql("DELETE FROM LiveSync WHERE EntityID = 12015")
        ' Insert returns True for the new token row.
        Assert.True(LiveSyncService.Insert(12015, "StockCount", 120000, "token-a"))
        Assert.Equal(120000, LiveSyncService.CheckExists(12015, "StockCount", 120000, "token-a").HeaderID)
        ' Changing only the token finds nothing, so all four keys must match.
        Assert.Null(LiveSyncService.CheckExists(12015, "StockCount", 120000, "token-b"))
    End Sub

    <Fact>
    Public Sub ContactIsAddedWithAHashedPasswordUpdatedPutInAZoneAndDeleted()
        Sql("DELETE FROM Contact WHERE ContactID = 120000 OR UserName = 'dana.zqx'; DELETE FROM ZoneContact WHERE ContactID = 120000; DELETE FROM ContactType WHERE ContactTypeID = 120000")
        ' The contact type is added before the contact and its zone link name it.
        Assert.Equal(1, ContactTypeService.InsertContactType(New ContactType With {.ContactTypeID = 120000, .Description = "Supplier rep"}))
        Assert.Equal("Supplier rep", ContactTypeService.ContactTypeGetById_Reader(120000).Description)
        Assert.Equal(1, ContactService.Insert(New Contact With {.ContactID = 120000, .FirstName = "Dana", .LastName = "Fox", .UserName = "dana.zqx", .UserPassword = "pw1", .DateOfBirth = #1/1/1990#}))
        Dim contact = ContactService.GetByContactId(120000)
        ' ContactName joins the first and last names with a space.
        Assert.Equal("Dana Fox", contact.ContactName)
        ' The password given at insert validates the user.
        Assert.True(ContactService.ValidateUser("dana.zqx", "pw1"))
        contact.City = "Hull"
        contact.ZoneId = 120005
        contact.ContactTypeID = 120000
        ' Update returns 1, and InsertZoneContact then uses the zone and type set on the contact.
        Assert.Equal(1, ContactService.Update(contact))
        Assert.Equal(1, ContactService.InsertZoneContact(contact))
        ' The contact is found by zone and type, with its updated city.
        Assert.Equal({"Hull"}, ContactService.GetContactListByZoneAndType(120005, 120000).Select(Function(c) c.City))
        ' Placing entity 12039 in the contact's zone lets the contact be found from that entity.
        Sql("DELETE FROM EntityZone WHERE EntityID = 12039; INSERT INTO EntityZone (EntityID, ZoneID) VALUES (12039, 120005)")
        Assert.Equal({"Dana Fox"}, ContactService.ListZoneContactByEntityListContactTypeId(120000, New List(Of Long) From {12039}).Select(Function(c) c.ContactName))
        ' The password still validates after the update, so updating the contact keeps a usable
        ' stored password.
        Assert.True(ContactService.ValidateUser("dana.zqx", "pw1"))
        ' Delete returns a positive count, and the contact can no longer be read.
        Assert.True(ContactService.Delete(contact) > 0)
        Assert.Null(ContactService.GetByContactId(120000))
    End Sub

    <Fact>
    Public Sub ContactUserNameTakenByAnotherContactIsNotUnique()
        Sql("DELETE FROM Contact WHERE ContactID = 120001 OR UserName = 'eli.zqx'; INSERT INTO Contact (ContactID, UserName) VALUES (120001, 'eli.zqx')")
        ' A name held by another contact is not unique. The same name passed with its own holder's
        ' id counts as unique, and an unused name is unique.
        Assert.Equal({False, True, True}, {ContactService.UserNameIsUnique("eli.zqx"), ContactService.UserNameIsUnique("eli.zqx", 120001), ContactService.UserNameIsUnique("new.zqx")})
    End Sub

    <Fact>
    Public Sub ExternalContactIsFoundOnlyWithThePasswordItsProviderHolds()
        Sql("DELETE FROM Contact WHERE ContactID = 120002 OR UserName = 'ext.zqx'; INSERT INTO Contact (ContactID, UserName, FirstName) VALUES (120002, 'ext.zqx', 'Esme')")
        ' The contact row is seeded without a password, yet one password finds it and another does
        ' not.
        Assert.Equal("Esme", ContactService.GetByUserNameAndPassword("ext.zqx", "Extern#2026").FirstName)
        Assert.Null(ContactService.GetByUserNameAndPassword("ext.zqx", "Extern#2025"))
    End Sub

    <Fact>
    Public Sub DocumentIsAddedWithAFormatKeywordsAndANewVersion()
        Sql("DELETE FROM Document WHERE OwnerID = 120000; DELETE FROM LibraryGroup WHERE LibraryGroup = 'Manuals zqx'")
        ' Insert returns 1, and the group id is then read back by name because the call does not
        ' hand it back.
        Assert.Equal(1, LibraryGroupService.Insert("Manuals zqx", 0, 1, 1, 1, True))
        Dim groupID = CLng(Sql("SELECT LibraryGroupID FROM LibraryGroup WHERE LibraryGroup = 'Manuals zqx'"))
        ' The group's orderable check returns a row.
        Assert.NotNull(LibraryGroupService.CheckOrderable(CInt(groupID)).Tables(0).Rows(0))
        ' The document is inserted with owner 120000, which is later read back as the vendor of
        ' its format.
        Dim documentID = DocumentService.Insert("Fryer manual", "en", groupID, 120000)
        Dim formatID = DocumentFormatService.InsertWithType(documentID, "PDF", "fryer.png", "Manual", "fryer.pdf")
        ' UpdateFilesize stores the size as text and returns 1.
        Assert.Equal(1, DocumentFormatService.UpdateFilesize(formatID, "2048"))
        Assert.Equal({"fryer.pdf", "2048"}, {CStr(DocumentFormatService.GetByID(formatID)("SystemFileName")), CStr(DocumentFormatService.GetByID(formatID)("Filesize"))})
        Assert.Equal(120000L, DocumentFormatService.GetVendorIDFromDocumentFormat(formatID))
        ' The two non-empty keywords give 2; the empty one and the Nothing arguments add nothing.
        Assert.Equal(2, KeyWordService.InsertDocumentKeywords(documentID, "fryer", "oil", "", Nothing, Nothing, Nothing, Nothing))
        ' InsertNewVersion makes a copy with Version 2 that links back to the first document.
        Dim versionID = DocumentService.InsertNewVersion(documentID)
        Dim version = DocumentService.GetByID(versionID)
        Assert.Equal({2, CInt(documentID)}, {CInt(version("Version")), CInt(version("LinkDocumentID"))})
        version("Title") = "Fryer manual v2"
        ' UpdateByID saves the changed row under the version's id and returns 1.
        Assert.Equal(1, DocumentService.UpdateByID(versionID, version))
        Assert.Equal("Fryer manual v2", DocumentService.GetByID(versionID)("Title"))
    End Sub

    <Fact>
    Public Sub UnknownDocumentHasNoRowAndNoNewVersion()
        Sql("DELETE FROM Document WHERE DocumentID = 129999")
        Assert.Null(DocumentService.GetByID(129999))
        ' An unknown document has no row and no version is made, so InsertNewVersion returns 0.
        Assert.Equal(0L, DocumentService.InsertNewVersion(129999))
    End Sub

    <Fact>
    Public Sub SalesDataOfAStoreIsPurgedAndPasswordExpirySet()
        ' The System table is reset to one row. Entity 12016 has three sales rows, two inside the
        ' purge range and one after it, and entity 12017 has one.
        Sql("DELETE FROM `System`; INSERT INTO `System` (SystemID, CurrentFiscalYear) VALUES (120000, 2026); DELETE FROM TransactionSalesItem WHERE EntityID IN (12016, 12017);
             INSERT INTO TransactionSalesItem (EntityID, SalesItemID, BusinessDay) VALUES (12016, 1, '2026-03-01'), (12016, 2, '2026-03-02'), (12016, 3, '2026-03-05'), (12017, 4, '2026-03-01')")
        ' The purge of entity 12016 removes its two rows inside the range and returns 2.
        Assert.Equal(2, SystemService.DeleteSalesData(12016, #3/1/2026#, #3/3/2026#, True, False, False, "Bad poll"))
        ' The rows left are 12016's row after the range and 12017's row, so other entities are
        ' untouched.
        Assert.Equal("3,4", Sql("SELECT GROUP_CONCAT(SalesItemID ORDER BY SalesItemID) FROM TransactionSalesItem WHERE EntityID IN (12016, 12017)"))
        ' The newest audit entry of the entity records the reason given.
        Assert.Contains("Reason: Bad poll", CStr(Sql("SELECT AuditDetails FROM Audit WHERE EventEntityID = 12016 ORDER BY AuditID DESC LIMIT 1")))
        ' UpdatePasswordExpiry returns 1 and stores 90 days in the System row.
        Assert.Equal(1, SystemService.UpdatePasswordExpiry(True, 90))
        Assert.Equal(90, Sql("SELECT PasswordExpiresAfterDays FROM `System`"))
        Assert.Equal(2026, SystemService.Get().CurrentFiscalYear)
        Assert.NotNull(SystemSetupService.ListPerformanceCheckData())
    End Sub

    <Fact>
    Public Sub PurgeOfADayWithoutSalesIsNotAudited()
        Sql("DELETE FROM TransactionSalesItem WHERE EntityID = 12018; DELETE FROM Audit WHERE EventEntityID = 12018")
        ' With no sales rows to remove, the result is 0 or less and no audit entry is written.
        Assert.True(SystemService.DeleteSalesData(12018, #3/1/2026#, #3/3/2026#, True, True, True, "None") <= 0)
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM Audit WHERE EventEntityID = 12018"))
    End Sub

    <Fact>
    Public Sub PartitionMaintenanceRunsEachTablesScriptsAndGoesOnPastAFailedOne()
        ' Two tables are seeded: the first names a script that does not exist, and the second a
        ' script that runs.
        Sql("DELETE FROM TablePurgeInfo; INSERT INTO TablePurgeInfo (TableName, UpdatePartitionScript, PurgePartitionScript) VALUES
             ('Broken zqx', 'NoSuchScript_zqx', 'NoSuchScript_zqx'), ('Sales zqx', 'qryRENVATECSystem_Get', 'qryRENVATECSystem_Get'); DELETE FROM Audit WHERE AuditDetails LIKE '%Table: % zqx,%'")
        ' The test passes itself as the task controller, so it collects the status messages and
        ' the run is never cancelled.
        Call New AnnualPartitionMaintenanceService().RunAnnualPartitionMaintenance(Me)
        ' Both tables log a start, but only the second logs a finish, so the failed script does
        ' not stop the run from reaching the next table.
        Assert.Equal("Table Partition Maintenance is started. Table: Broken zqx|Table Partition Maintenance is started. Table: Sales zqx|Table Partition Maintenance is finished. Table: Sales zqx",
                     Sql("SELECT GROUP_CONCAT(SUBSTRING_INDEX(AuditDetails, ',', 1) ORDER BY AuditID SEPARATOR '|') FROM Audit WHERE AuditDetails LIKE '%Table: % zqx,%'"))
        ' The status messages name the table and the script used for the purge.
        Assert.Contains("Purge partition scheme for table Sales zqx via script qryRENVATECSystem_Get", _statusMessages)
    End Sub

    ''' <summary>
    ''' Collects every message the maintenance run sends through SetStatusMsg.
    ''' </summary>
    Private ReadOnly _statusMessages As New List(Of String)

    Public Sub SetStatusMsg(ByVal message As String) Implements RENVATEC.Utilities.ITaskController.SetStatusMsg
        _statusMessages.Add(message)
    End Sub

    Public Function IsCancelled() As Boolean Implements RENVATEC.Utilities.ITaskController.IsCancelled
        ' Always False, so the maintenance run is never told to stop.
        Return False
    End Function

    <Fact>
    Public Sub RawDataLoggedIsProcessedIntoAlarmsOfStoresOutsideTheirThresholds()
        ' Both entities are cleared of monitors and raw data, and machine till-12020 is mapped to
        ' entity 12020 through a session row.
        Sql("REPLACE INTO Entity (EntityID, Entity, Status) VALUES (12019, 'Pier zqx', 2), (12020, 'Mole zqx', 2); DELETE FROM EntityMonitor WHERE EntityID IN (12019, 12020); DELETE FROM tbEntityMonitorRaw WHERE EntityId IN (12019, 12020);
             REPLACE INTO tbSessionStatus (MachineId, ServiceType, EntityId) VALUES ('till-12020', 'Polling', 12020)")
        For Each entityID In {12019, 12020}
            MonitorService.CreateDeleteMonitorRecords("Polling", "Latest Data", entityID)
            ' Each entity gets a monitor with a warning threshold of 10 and an error threshold of
            ' 60, active and in use.
            MonitorService.UpdateAlarmSetting(New Monitor With {.EntityID = entityID, .ServiceType = "Polling", .ServiceFunction = "Latest Data", .WarningMaxThreshold = "10", .ErrorMaxThreshold = "60", .AlarmActive = "1", .InUse = True})
        Next
        Assert.True(MonitorService.LogData(12019, "Polling", "Latest Data", "30"))
        ' Logging by machine id reaches entity 12020 through the session row.
        Assert.True(MonitorService.LogData("till-12020", "Polling", "Latest Data", "5"))
        ' Processing the raw data turns the logged readings into monitor status.
        MonitorService.ProcessRawData()
        Dim alarms = MonitorService.GetStoresWithWarningOrError().Where(Function(m) m.EntityID = 12019 OrElse m.EntityID = 12020).ToList()
        ' 30 is above the warning threshold of 10 and below the error threshold of 60, so 12019 is
        ' listed. The 5 logged for 12020 is below both, so 12020 is not.
        Assert.Equal({12019L}, alarms.Select(Function(m) m.EntityID))
        ' The monitor of 12019 stores status 1.
        Assert.Equal("1", Sql("SELECT Status FROM EntityMonitor WHERE EntityID = 12019").ToString())
    End Sub

    <Fact>
    Public Sub RawDataOfAnUnknownMachineOrNotANumberIsNotLogged()
        Sql("DELETE FROM tbSessionStatus WHERE MachineId = 'till-zqx'; REPLACE INTO Entity (EntityID, Status) VALUES (12021, 2); DELETE FROM tbEntityMonitorRaw WHERE EntityId = 12021")
        ' A machine id with no session row cannot be mapped to an entity, so LogData returns
        ' False.
        Assert.False(MonitorService.LogData("till-zqx", "Polling", "Latest Data", "5"))
        ' A non-numeric reading with a numeric log method is refused.
        Assert.False(MonitorService.LogData(12021, "Polling", "Latest Data", "many", MonitorService.LogMethod.OnlyIfGreaterNumeric))
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM tbEntityMonitorRaw WHERE EntityId = 12021"))
    End Sub

    <Fact>
    Public Sub NumericAndDateReadingsAreLoggedOnlyPastTheStoredOne()
        Sql("REPLACE INTO Entity (EntityID, Status) VALUES (12040, 2); DELETE FROM tbEntityMonitorRaw WHERE EntityId = 12040")
        ' With greater-numeric, the stored value is 40, stays 40 when 30 arrives, then becomes 45.
        ' With lesser-numeric, it is 40, becomes 30, and stays 30 when 45 arrives.
        For Each reading In {"40", "30", "45"}
            MonitorService.LogData(12040, "Polling", "Most zqx", reading, MonitorService.LogMethod.OnlyIfGreaterNumeric)
            MonitorService.LogData(12040, "Polling", "Least zqx", reading, MonitorService.LogMethod.OnlyIfLesserNumeric)
        Next
        ' The same rule for dates keeps the third reading as the latest and the second as the
        ' earliest.
        For Each reading In {"2026-12-15 10:00:00", "2026-12-14 09:00:00", "2026-12-16 08:30:00"}
            MonitorService.LogData(12040, "Polling", "Latest zqx", reading, MonitorService.LogMethod.OnlyIfGreaterDateTime)
            MonitorService.LogData(12040, "Polling", "Earliest zqx", reading, MonitorService.LogMethod.OnlyIfLesserDateTime)
        Next
        ' Date readings are stored as text in day, month name and year form, with seconds.
        Assert.Equal("Earliest zqx 14-Dec-2026 09:00:00,Latest zqx 16-Dec-2026 08:30:00,Least zqx 30,Most zqx 45",
                     Sql("SELECT GROUP_CONCAT(CONCAT_WS(' ', ServiceFunction, RawData) ORDER BY ServiceFunction) FROM tbEntityMonitorRaw WHERE EntityId = 12040"))
    End Sub

    <Fact>
    Public Sub TextIsTranslatedForTheUsersCultureElseTheDefaultIsKept()
        ' Only the key Hello has an en-GB translation in the seeded resource type.
        Sql("DELETE FROM LocalisationData WHERE ResourceType = 'Messages zqx'; INSERT INTO LocalisationData (CultureCode, ResourceType, ResourceKey, ResourceValue, SpecialType) VALUES ('en-GB', 'Messages zqx', 'Hello', 'Hiya', 0)")
        Dim before = Threading.Thread.CurrentThread.CurrentUICulture
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en-GB")
        Try
            Dim localisation = IoC.Resolve(Of ILocalisationService)()
            ' Hello is translated for the thread's UI culture. Bye has no row, so the default text
            ' given is returned.
            Assert.Equal({"Hiya", "Goodbye"}, {localisation.DataDrivenTranslation("Messages zqx", "Hello", "Hello"), localisation.DataDrivenTranslation("Messages zqx", "Bye", "Goodbye")})
            ' ForceCulture uses the culture passed in rather than the thread's.
            Assert.Equal("Hiya", localisation.DataDrivenTranslationForceCulture("Messages zqx", "Hello", "Hello", "en-GB"))
        Finally
            Threading.Thread.CurrentThread.CurrentUICulture = before
        End Try
    End Sub

    <Fact>
    Public Sub CustomCultureIsRegisteredOnItsRegion()
        Sql("DELETE FROM Localisation WHERE CultureName IN ('en-GB', 'en-ZQ', 'en-ZR'); INSERT INTO Localisation (LocalisationID, CultureName, Title) VALUES (120000, 'en-GB', 'British English')")
        ' InsertCustomLocalisation creates en-ZQ with the given title, parent, region and date
        ' formats.
        Assert.True(LocalisationService.InsertCustomLocalisation("en-ZQ", "Zqx English", 120000, "en-GB", "d/M/yy", "d MMMM yyyy"))
        ' SetupLocalisation is expected to register the custom culture with the system.
        IoC.Resolve(Of ILocalisationService)().SetupLocalisation("en-ZQ")
        Globalization.CultureAndRegionInfoBuilder.Unregister("en-ZQ") ' throws when SetupLocalisation did not register it
        ' The new culture name exists, and an unused one does not.
        Assert.Equal({True, False}, {LocalisationService.LocalisationNameExists("en-ZQ"), LocalisationService.LocalisationNameExists("en-ZR")})
    End Sub

    <Fact>
    Public Sub CustomCulturesValueIsEditedAndListedWithTheInheritedOne()
        ' en-ZS is a custom culture whose parent is en-IE.
        Sql("DELETE FROM Localisation WHERE CultureName IN ('en-IE', 'en-ZS'); INSERT INTO Localisation (LocalisationID, CultureName, Title) VALUES (120001, 'en-IE', 'Irish English');
             INSERT INTO Localisation (CultureName, Title, Parent, Region, IsCustom) VALUES ('en-ZS', 'Zqx Irish', 120001, 'en-IE', 1); DELETE FROM LocalisationData WHERE ResourceType = 'Labels zqx'")
        ' The default translations of Total and Net are created, each insert returning 1.
        Assert.Equal(1, LocalisationService.CreateDefaultTranslationGeneric("Sales", "Labels zqx", "Total", "Total", 0))
        LocalisationService.CreateDefaultTranslationGeneric("Sales", "Labels zqx", "Net", "Net", 0)
        ' Only Total gets a value of its own in en-ZS.
        Assert.Equal(1, LocalisationService.UpdateLocalisationByValue("en-ZS", "Total", "Sum", "Sales", "Labels zqx", 0))
        Dim rows = LocalisationService.ListLocalisationDataForDisplayEx("en-ZS", "Labels zqx", 0).Tables(0).Rows.Cast(Of DataRow)()
        ' Each row gives the key, its own value and the inherited value. Net has no value of its
        ' own, so two spaces separate its parts, while Total shows Sum and the inherited Total.
        Assert.Equal({"Net  Net", "Total Sum Total"}, rows.Select(Function(r) $"{r("ResourceKey")} {If(IsDBNull(r("LocalisedValue")), "", r("LocalisedValue"))} {r("InheritedValues")}"))
    End Sub

    <Fact>
    Public Sub EntityTimeZoneOffsetsFollowTheSystemTimeZones()
        ' The time zone is looked up by its IANA id, and its standard name is stored with a zero
        ' offset, so the update has to derive the real offset.
        Dim tokyo = TimeZoneInfo.FindSystemTimeZoneById("Asia/Tokyo")
        Sql($"DELETE FROM TimeZone WHERE TimeZone = '{tokyo.StandardName}' OR Id = 120000; INSERT INTO TimeZone (Id, TimeZone, TimeZoneOffset) VALUES (120000, '{tokyo.StandardName}', 0);
             REPLACE INTO Entity (EntityID, TimeZoneID) VALUES (12022, 120000); DELETE FROM TimeZoneOffsets WHERE EntityId = 12022")
        ' UpdateSystemTimeZones is expected to refresh the stored offsets from the system time
        ' zones.
        TimeZoneOffsetService.UpdateSystemTimeZones()
        Try
            ' The entity's offset becomes 9 hours. Rows.Find looks the entity up by the table's
            ' primary key.
            Assert.Equal(9.0, CDbl(TimeZoneOffsetService.LoadEntityTimeZones().Tables(0).Rows.Find(12022L)("TimeZoneOffset")))
        Finally
            TimeZoneOffsetService.ClearCache()
        End Try
    End Sub

    <Fact>
    Public Sub FormDataOfAnEntityAndDayIsStoredAndRead()
        Sql("DELETE FROM EntityDateFormScalarData WHERE EntityID = 12023; DELETE FROM EntityDateFormStructuredData WHERE EntityID = 12023")
        Dim forms = IoC.Resolve(Of Brinofen.Services.Interfaces.BaseSystem.Forms.IFormService)()
        ' Saving scalar data for a day and key returns 1.
        Assert.Equal(1, BaseSystem.Forms.FormService.SaveEntityDateFormScalarData(New EntityDateFormScalarData With {.EntityID = 12023, .DateKey = #6/1/2026#, .ExtraKey = "Covers", .IntegerValue = 140, .MoneyValue = 12.5D, .FloatValue = 0.5, .StringValue = "busy"}))
        Dim scalar = BaseSystem.Forms.FormService.GetEntityDateFormScalarData(12023, #6/1/2026#, "Covers")
        Assert.Equal({140D, 12.5D}, {CDec(scalar.IntegerValue), scalar.MoneyValue})
        Assert.Equal("busy", scalar.StringValue)
        ' Only one day is saved, yet the three-day range gives three items, one for each day.
        Assert.Equal(3, BaseSystem.Forms.FormService.GetEntityDateFormScalarDataListByRange(12023, #6/1/2026#, #6/3/2026#, "Covers").Count)
        Assert.Equal(1, BaseSystem.Forms.FormService.SaveEntityDateFormScalarData(New EntityDateFormScalarData With {.EntityID = 12023, .DateKey = #6/3/2026#, .ExtraKey = "Covers", .IntegerValue = 90, .MoneyValue = 8D, .FloatValue = 0.25, .StringValue = "quiet"}))
        ' After the third day is saved, the range still gives one item for each of the three days.
        Assert.Equal({#6/1/2026#, #6/2/2026#, #6/3/2026#}, BaseSystem.Forms.FormService.GetEntityDateFormScalarDataListByRange(12023, #6/1/2026#, #6/3/2026#, "Covers").Select(Function(d) d.DateKey.Date).OrderBy(Function(d) d))
        Assert.Equal(1, forms.SaveEntityDateFormStructuredData(New Brinofen.BusinessObjects.BaseSystem.Forms.EntityDateFormStructuredData With {.EntityID = 12023, .DateKey = #6/2/2026#, .ExtraKey = "Checklist", .Contents = "<done/>"}))
        Assert.Equal("<done/>", BaseSystem.Forms.FormService.GetEntityDateFormStructuredData(12023, #6/2/2026#, "Checklist").Contents)
        ' Deleting the structured data returns 1, and reading it afterwards gives Nothing.
        Assert.Equal(1, forms.DeleteEntityDateFormStructuredData(12023, #6/2/2026#, "Checklist"))
        Assert.Null(BaseSystem.Forms.FormService.GetEntityDateFormStructuredData(12023, #6/2/2026#, "Checklist"))
    End Sub

    <Fact>
    Public Sub CurrencyIsUpdatedFoundByItsEntityAndDeleted()
        Sql("DELETE FROM Currency WHERE CurrencyID = 120000; INSERT INTO Currency (CurrencyID, CurrencyCode, Title, Symbol, MerchantCurrencyCode) VALUES (120000, 'ZQA', 'Zqx dollar', '$', '999');
             REPLACE INTO Entity (EntityID, CurrencyID) VALUES (12024, 120000), (12025, NULL)")
        ' UpdateCurrency changes the code, title, rates and symbol, and returns 1.
        Assert.Equal(1, CurrencyService.UpdateCurrency(120000, "ZQB", "Zqx pound", 1.5, 1.5, "L"))
        ' The entity's currency shows the new code, and the lookup by merchant code returns the
        ' new symbol.
        Assert.Equal({"ZQB", "L"}, {CurrencyService.GetByEntity(12024).CurrencyCode, CurrencyService.GetByMerchantCurrencyCode("999").Symbol})
        ' An entity with no currency gives Nothing.
        Assert.Null(CurrencyService.GetByEntity(12025))
        Assert.Equal(1, CurrencyService.DeleteById(120000))
        ' After the delete, the currency can no longer be read.
        Assert.Null(CurrencyService.GetByID(120000))
    End Sub

    <Fact>
    Public Sub EntitiesOfAUserIncludeTheirOwnersButNotClosedOnes()
        ' The user is linked to 12028 and 12029, both under area 12027 in region 12026. 12029 has
        ' Status 3, while the others have 2.
        Sql("REPLACE INTO Entity (EntityID, Entity, OwnerEntityID, Status) VALUES (12026, 'Region zqx', NULL, 2), (12027, 'Area zqx', 12026, 2), (12028, 'Quay zqx', 12027, 2), (12029, 'Old quay zqx', 12027, 3);
             DELETE FROM EntityUser WHERE UserID = 120005; INSERT INTO EntityUser (EntityID, UserID) VALUES (12028, 120005), (12029, 120005)")
        Dim entities = EntityServiceWrapper.GetByUserIDIncludingOwnerEntities({120005L, False, 0})
        ' The result holds the linked 12028 and its owners up to the region, but not 12029,
        ' ordered by name.
        Assert.Equal({"Area zqx", "Quay zqx", "Region zqx"}, entities.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Entity"))))
    End Sub

End Class
