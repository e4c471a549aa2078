Imports System


Imports Brinofen.BusinessObjects.BaseSystem
Imports Brinofen.BusinessObjects.BaseSystem.PromotionPath
Imports Brinofen.Data
Imports Brinofen.Data.PromotionPathData

Imports Microsoft.Practices.EnterpriseLibrary
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen

Imports System.Messaging
Imports System.Xml

Namespace Labour
    ''' <summary>
    ''' Thin wrapper over the PromotionPathData queries. Every method sends failures to the "Service
    ''' Policy" exception policy. When the policy does not ask for a rethrow, the exception is
    ''' swallowed and the method returns its initial value. Callers must therefore treat Nothing, -1
    ''' or False as a possible failure.
    ''' </summary>
    Public Class PromotionPathService

        ''' <summary>
        ''' Get PromotionPath Tree Structure Root for Location Band (Chain)
        ''' </summary>
        ''' <returns>XmlDocument</returns>
        Public Shared Function GetPromotionPathTreeRoot() As XmlDocument

            Dim xmlDoc As XmlDocument = Nothing
            Try
                Dim strXml As String = qryMMSPromotionPath_GetTreeRoot_Xml()
                ' The document is created before LoadXml runs. If the XML string is empty or
                ' malformed and the policy swallows the error, the caller gets an empty
                ' XmlDocument with no DocumentElement. If the query itself fails, the caller gets
                ' Nothing. Callers need to check for both.
                xmlDoc = New XmlDocument
                xmlDoc.LoadXml(strXml)
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return xmlDoc
        End Function

        ''' <summary>
        ''' Get PromotionPath Tree Structure for a specific node given as PremotionPathJobID - (Jobs below)
        ''' </summary>
        ''' <param name="PromotionPathJobID">Tree Node </param>
        ''' <returns>XmlDocument</returns>
        Public Shared Function GetPromotionPathTreeNode(ByVal PromotionPathJobID As Int64) As XmlDocument

            Dim xmlDoc As XmlDocument = Nothing
            Try
                Dim strXml As String = qryMMSPromotionPath_GetTreeNode_Xml(PromotionPathJobID)
                ' As in GetPromotionPathTreeRoot, a swallowed LoadXml failure returns an empty
                ' XmlDocument rather than Nothing.
                xmlDoc = New XmlDocument
                xmlDoc.LoadXml(strXml)
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return xmlDoc
        End Function

        ''' <summary>
        ''' Insert Promotion Path
        ''' </summary>
        ''' <param name="promoPath">Promotion Path</param>
        ''' <returns>Integer</returns>
        Public Shared Function InsertPromotionPath(ByVal promoPath As PromotionPath.PromotionPath) As Integer

            ' -1 is returned only when the call throws and the policy swallows the exception.
            ' Otherwise the query's own result is returned.
            Dim rowsAffected As Integer = -1
            Try
                With promoPath
                    ' The insert takes the name first and the ID second, while the update call
                    ' takes the ID first. Keep each call in the order its query expects.
                    rowsAffected = qryMMSPromotionPath_Insert(.PromotionPathName, .PromotionPathID)
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            
            Return rowsAffected
        End Function

        ''' <summary>
        ''' Update Promotion Path
        ''' </summary>
        ''' <param name="promoPath">Promotion Path</param>
        ''' <returns>Integer</returns>
        Public Shared Function UpdatePromotionPath(ByVal promoPath As PromotionPath.PromotionPath) As Integer

            Dim rowsAffected As Integer = -1
            Try
                With promoPath
                    ' The ID comes first here, the reverse of the order used by the insert call.
                    rowsAffected = qryMMSPromotionPath_Update(.PromotionPathID, .PromotionPathName)
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return rowsAffected
        End Function

        ''' <summary>
        ''' Delete Promotion Path associated with a particule Promotion Path Job
        ''' </summary>
        ''' <param name="promoPathId">PromotionPathID </param>
        ''' <returns>Integer</returns>
        Public Shared Function DeletePromotionPath(ByVal promoPathId As Int64) As Integer

            Dim rowsAffected As Integer = -1
            Try
                rowsAffected = qryMMSPromotionPath_Delete(promoPathId)
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return rowsAffected
        End Function

        ''' <summary>
        ''' Insert a new Promotion Path Job
        ''' </summary>
        ''' <param name="promoPathJobs">Object of type PromotionPathJobs</param>
        ''' <returns>Integer (Succeed Return 1 , Failure , -1)</returns>
        Public Shared Function InsertPromotionPathJobs(ByVal promoPathJobs As PromotionPath.PromotionPathJobs) As Integer

            Dim rowsAffected As Integer = -1
            Try
                With promoPathJobs
                    ' The insert passes path, job and then PromotionPathJobID. The update below
                    ' passes only PromotionPathJobID and JobID.
                    rowsAffected = qryMMSPromotionPathJobs_Insert(.PromotionPathID, .JobID, .PromotionPathJobID)
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return rowsAffected
        End Function


        ''' <summary>
        ''' Update existing Promotion Path Job
        ''' </summary>
        ''' <param name="promoPathJobs">PromotionPath Job </param>
        ''' <returns>Integer (Succeed Return 1 , Failure , -1)</returns>
        Public Shared Function UpdatePromotionPathJobs(ByVal promoPathJobs As PromotionPath.PromotionPathJobs) As Integer

            Dim rowsAffected As Integer = -1
            Try
                With promoPathJobs
                    ' PromotionPathID is not passed, so this call cannot move the row to another
                    ' path. Only the job can change.
                    rowsAffected = qryMMSPromotionPathJobs_Update(.PromotionPathJobID, .JobID)
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return rowsAffected
        End Function

        ''' <summary>
        ''' Delete Promotion Path Job associated with a particule Promotion Path
        ''' </summary>
        ''' <param name="promoPathJobsId">PromotionPath Job Id</param>
        ''' <returns>Integer (Succeed Return 1 , Failure , -1)</returns>
        Public Shared Function DeletePromotionPathJobs(ByVal promoPathJobsId As Int64) As Integer

            Dim rowsAffected As Integer = -1
            Try
                rowsAffected = qryMMSPromotionPathJobs_Delete(promoPathJobsId)
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return rowsAffected
        End Function

        ''' <summary>
        ''' Insert a new Promotion Path Job Action
        ''' </summary>
        ''' <param name="promoPathJobActions">Promo Path Job Actions</param>
        ''' <returns>Integer (Succeed Return 1 , Failure , -1)</returns>
        Public Shared Function InsertPromotionPathJobActions(ByVal promoPathJobActions As PromotionPath.PromotionPathJobActions) As Integer

            Dim rowsAffected As Integer = -1
            Try
                With promoPathJobActions
                    ' The argument order is job, target job, action, then the action ID. The
                    ' update call puts the action ID first.
                    rowsAffected = qryMMSPromotionPathJobActions_Insert(.PromotionPathJobID, .ToJobID, .JobAction, .PromotionPathJobActionId)
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return rowsAffected
        End Function


        ''' <summary>
        ''' Update existing Promotion Path Job Action
        ''' </summary>
        ''' <param name="promoPathJobActions">promoPathJobActions</param>
        ''' <returns>Integer (Succeed Return 1 , Failure , -1)</returns>
        Public Shared Function UpdatePromotionPathJobActions(ByVal promoPathJobActions As PromotionPath.PromotionPathJobActions) As Integer

            Dim rowsAffected As Integer = -1
            Try
                With promoPathJobActions
                    ' PromotionPathJobID is not passed, so only the target job and the action can
                    ' change through this call.
                    rowsAffected = qryMMSPromotionPathJobActions_Update(.PromotionPathJobActionId, .ToJobID, .JobAction)
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return rowsAffected
        End Function

        ''' <summary>
        ''' Delete existing Promotion Path Job Action
        ''' </summary>
        ''' <param name="promotionPathJobActionId">PromotionPath Job Action Id</param>
        ''' <returns>Integer (Succeed Return 1 , Failure , -1)</returns>
        Public Shared Function DeletePromotionPathJobActions(ByVal promotionPathJobActionId As Int64) As Integer

            Dim rowsAffected As Integer = -1
            Try
                rowsAffected = qryMMSPromotionPathJobActions_Delete(promotionPathJobActionId)
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return rowsAffected
        End Function

        ''' <summary>
        ''' Get Promotion History for a speific User 
        ''' </summary>
        ''' <param name="userID"></param>
        ''' <returns>List of Promotions History </returns>
        Public Shared Function GetPromotionHistoryForUser(ByVal userID As Int64) As EmployeePromotionHistoryList

            Dim list As EmployeePromotionHistoryList = Nothing
            Try
                ' The list is built inside the Using block. Its constructor must read every row it
                ' needs before the reader is disposed, because nothing can read from the reader
                ' afterwards.
                Using reader As IDataReader = qryMMSPromotionHistory_GetForUser_Reader(userID)
                    list = New EmployeePromotionHistoryList(reader)
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return list
        End Function

        ''' <summary>
        ''' Insert a new Promotion History
        ''' </summary>
        ''' <param name="history">  Obejct that represent an Employee Promotion History </param>
        ''' <returns>Integer (Succeed Return 1 , Failure , -1)</returns>
        Public Shared Function InsertEmployeePromotionHistory(ByVal history As EmployeePromotionHistory) As Integer

            Dim rowsAffected As Integer = -1
            Try
                With history
                    ' The six values must stay in the order the insert query's parameters expect.
                    rowsAffected = qryMMSPromotionHistory_Insert(.SystemEmployeeID, .EffectiveDate, .Action, .ToJobID, .Notes, .AuthorisedBy)
                End With

            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return rowsAffected
        End Function

        ''' <summary>
        ''' Get All Promotion Paths Not Deleted
        ''' </summary>
        ''' <returns>List of Promotion Paths</returns>
        Public Shared Function GetAllPromotionPaths() As PromotionPathList

            Dim list As PromotionPathList = Nothing
            Try
                Using reader As IDataReader = qryMMSPromotionPath_GetAll_Reader()
                    list = New PromotionPathList(reader)
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return list
        End Function

        ''' <summary>
        ''' Check if exist a Promotion Path Job
        ''' </summary>
        ''' <param name="promoPathJobs"></param>
        ''' <returns>
        ''' True if Exist a PromotionPath Job Otherwise Returns a False
        ''' </returns>
        Public Shared Function CheckExistPromotionPathJob(ByVal promoPathJobs As PromotionPath.PromotionPathJobs) As Boolean

            Dim exist As Boolean = False
            Try
                With promoPathJobs
                    ' Any positive count counts as a match. A swallowed exception also returns
                    ' False, so "not found" and "check failed" look the same to the caller.
                    exist = qryMMSPromotionPathJobs_CheckExist_Scalar(.PromotionPathJobID, .PromotionPathID, .JobID) > 0
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return exist
        End Function

        ''' <summary>
        ''' Check if exist a Promotion Path Job Action
        ''' </summary>
        ''' <param name="promoPathJobActions">PromotionPath Job Action</param>
        ''' <returns>Boolean</returns>
        Public Shared Function CheckExistPromotionPathJobAction(ByVal promoPathJobActions As PromotionPath.PromotionPathJobActions) As Boolean

            Dim exist As Boolean = False
            Try
                With promoPathJobActions
                    ' Any positive count counts as a match. As in CheckExistPromotionPathJob, a
                    ' swallowed exception is indistinguishable from no match.
                    exist = qryMMSPromotionPathJobActions_CheckExist_Scalar(.PromotionPathJobActionId, .PromotionPathJobID, .ToJobID) > 0
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return exist
        End Function


    End Class
End Namespace
