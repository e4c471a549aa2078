Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml.Serialization
Imports Brinofen.BusinessObjects.BaseSystem.Rules
Imports Brinofen.Data

Namespace BaseSystem.Rules

    ''' <summary>
    ''' Rulesets: for each rule module, a global ruleset (entity 0) and rulesets that entities
    ''' override it with. Each rule group is stored as XML with its type name (GroupType, GroupXml)
    ''' and read back as that type. Loaded rulesets are kept in ServiceCache by module and entity.
    ''' </summary>
    Public Class RuleService

        ''' <summary>
        ''' All rulesets share one dictionary held in ServiceCache under a single fixed key, created
        ''' on first use. Its entries are keyed "R" plus a ruleset ID, or "M{module}E{entity}".
        ''' </summary>
        Private Shared Function Cached() As IDictionary(Of String, LabourRulesetBase)
            Dim rulesets As IDictionary(Of String, LabourRulesetBase) = ServiceCache.GetRuleset("")
            If rulesets Is Nothing Then
                rulesets = New Concurrent.ConcurrentDictionary(Of String, LabourRulesetBase)
                ServiceCache.InsertRuleset(rulesets, "")
            End If
            Return rulesets
        End Function

        ''' <summary>
        ''' Turns the rows of one ruleset, one row per group, into a ruleset object; no rows gives
        ''' Nothing, which the callers treat as not stored.
        ''' </summary>
        Private Shared Function Read(ByVal reader As IDataReader) As LabourRulesetBase
            Dim ruleset As LabourRulesetBase = Nothing
            Using reader
                While reader.Read()
                    ' The ruleset's own columns come from the first row only; later rows just add
                    ' groups.
                    If ruleset Is Nothing Then
                        ruleset = New LabourRulesetBase With {.RulesetID = CInt(reader("RulesetID")), .RuleModule = CType(CInt(reader("RuleModule")), RuleModule), .EntityID = CLng(reader("EntityID")), .RuleGroups = New RuleGroupCollection}
                    End If
                    ' A NULL GroupXml adds no group, so the ruleset can still come back with an
                    ' empty RuleGroups.
                    If Not IsDBNull(reader("GroupXml")) Then
                        ' GroupType is resolved by full name in RuleGroupBase's assembly and
                        ' throws if it is not found, so a group type outside that assembly can't
                        ' be read back.
                        Dim groupType As Type = GetType(RuleGroupBase).Assembly.GetType(CStr(reader("GroupType")), True)
                        Using text As New StringReader(CStr(reader("GroupXml")))
                            ruleset.RuleGroups.Add(CType(New XmlSerializer(groupType).Deserialize(text), RuleGroupBase))
                        End Using
                    End If
                End While
            End Using
            Return ruleset
        End Function

        ''' <summary>
        ''' A cache hit returns the stored object itself, so a caller's changes to it are seen by
        ''' later callers until InvalidateCache runs. Nothing results are never cached, so a missing
        ''' ruleset is queried again on every call.
        ''' </summary>
        Private Shared Function Load(ByVal key As String, ByVal cacheResult As Boolean, ByVal read As Func(Of LabourRulesetBase)) As LabourRulesetBase
            Dim ruleset As LabourRulesetBase = Nothing
            ' Even with cacheResult False, a ruleset that is already cached is returned.
            If Cached().TryGetValue(key, ruleset) Then Return ruleset
            ruleset = read()
            If cacheResult AndAlso ruleset IsNot Nothing Then Cached()(key) = ruleset
            Return ruleset
        End Function

        Public Shared Function LoadByRulesetId(ByVal rulesetId As Integer, ByVal useNewArchitectureOverride As Boolean?, ByVal cacheResult As Boolean) As LabourRulesetBase
            Return Load("R" & rulesetId, cacheResult, Function() Read(RuleData.qryMMSRuleset_GetByRulesetID_Reader(rulesetId)))
        End Function

        Public Shared Function LoadGlobal(ByVal ruleModule As RuleModule, Optional ByVal cacheResult As Boolean = True, Optional ByVal useNewArchitectureOverride As Boolean? = Nothing) As LabourRulesetBase
            Return LoadByEntityId(ruleModule, 0, cacheResult, useNewArchitectureOverride)
        End Function

        ''' <summary>The entity's ruleset for the module, else the global one, else an empty global one (its callers read its RuleGroups).</summary>
        Public Shared Function LoadByEntityId(ByVal ruleModule As RuleModule, ByVal entityId As Long, ByVal cacheResult As Boolean, ByVal useNewArchitectureOverride As Boolean?) As LabourRulesetBase
            ' For example, module 3 and entity 57 use the key "M3E57".
            Dim ruleset = Load(String.Format("M{0}E{1}", CInt(ruleModule), entityId), cacheResult, Function() Read(RuleData.qryMMSRuleset_GetByModuleEntityID_Reader(CInt(ruleModule), entityId)))
            ' When the entity has no ruleset, entity 0's is used and cached under its own key
            ' ("M3E0"). The entity's key stays uncached, so each call queries for it again.
            If ruleset Is Nothing AndAlso entityId <> 0 Then ruleset = LoadByEntityId(ruleModule, 0, cacheResult, useNewArchitectureOverride)
            ' When there is no global ruleset either, an empty one with RulesetID 0 is made and
            ' not cached, so saving it inserts a new ruleset.
            If ruleset Is Nothing AndAlso entityId = 0 Then ruleset = New LabourRulesetBase With {.RuleModule = ruleModule, .RuleGroups = New RuleGroupCollection}
            Return ruleset
        End Function

        ''' <summary>The entity's first rule group of type T; Nothing when its ruleset has none.</summary>
        Public Shared Function LoadRuleGroupByEntityId(Of T As RuleGroupBase)(ByVal ruleModule As RuleModule, ByVal entityId As Long, ByVal useNewArchitectureOverride As Boolean?) As T
            ' Because LoadByEntityId falls back, T may come from the global ruleset.
            Dim ruleset = LoadByEntityId(ruleModule, entityId, True, useNewArchitectureOverride)
            If ruleset Is Nothing Then Return Nothing
            Return ruleset.RuleGroups.OfType(Of T)().FirstOrDefault()
        End Function

        ''' <summary>The group takes the place of the ruleset's group with the same name, or is added.</summary>
        Public Shared Sub OverrideRuleGroup(ByRef ruleset As LabourRulesetBase, ByVal ruleGroup As RuleGroupBase)
            ' Only the first group with the name is removed, and the new group is appended at the
            ' end instead of taking the old one's position.
            Dim existing = ruleset.RuleGroups.FirstOrDefault(Function(g) g.Name = ruleGroup.Name)
            If existing IsNot Nothing Then ruleset.RuleGroups.Remove(existing)
            ruleset.RuleGroups.Add(ruleGroup)
        End Sub

        ''' <summary>Stores the ruleset's groups in place of the ones held, and gives a new ruleset its ID.</summary>
        Public Shared Sub Save(ByRef ruleSet As LabourRulesetBase, Optional ByVal useNewArchitectureOverride As Boolean? = Nothing)
            Dim transaction As SqlTransaction = DataUtility.BeginTransaction()
            Try
                ' RulesetID 0 marks a new ruleset, and the insert's returned ID is written back.
                ' An existing ruleset has all its groups deleted first, so the stored groups end
                ' up matching the list.
                If ruleSet.RulesetID = 0 Then
                    ruleSet.RulesetID = CInt(RuleData.qryMMSRuleset_Insert_Scalar(CInt(ruleSet.RuleModule), ruleSet.EntityID, transaction))
                Else
                    RuleData.qryMMSRuleGroup_DeleteByRulesetID(ruleSet.RulesetID, transaction)
                End If
                For Each group As RuleGroupBase In ruleSet.RuleGroups
                    Using text As New StringWriter()
                        ' Each group is serialized as its runtime type and stored with that type's
                        ' full name, which Read uses to pick the serializer.
                        Dim serializer As New XmlSerializer(group.GetType())
                        serializer.Serialize(text, group)
                        RuleData.qryMMSRuleGroup_Insert(ruleSet.RulesetID, group.GetType().FullName, text.ToString(), transaction)
                    End Using
                Next
                DataUtility.CommitTransaction(transaction)
            Catch
                ' A failure rolls back the inserts and deletions alike and rethrows, so the cache
                ' is left untouched.
                DataUtility.RollbackTransaction(transaction)
                Throw
            End Try
            ' Clears the whole cache, not just this ruleset's entries, since other entities may
            ' have fallen back to it.
            InvalidateCache()
        End Sub

        Public Shared Sub InvalidateCache()
            ' Dropping the shared dictionary makes the next Cached call start a new, empty one.
            ServiceCache.RemoveRuleset("")
        End Sub

    End Class

End Namespace
