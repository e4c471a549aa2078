' Passes training qualifications and the courses linked to them between business objects and the
' TrainingQualificationCourseData layer. Reads open a data reader inside Using, so it is disposed
' after a typed list is built from it. Writes take their values from the properties of the object
' passed in and return the integer from the data call. Every method sends exceptions to the
' "Service Policy" handler and rethrows only when the handler returns true. Otherwise the method
' returns its starting value, Nothing or -1.
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Responsible for interacting with the database for the
''' management of training courses.
''' </summary>
Public Class TrainingQualificationCourseService

#Region " Select "

    ''' <summary>
    ''' Reads the courses for one qualification ID. The reader is disposed when Using ends, so
    ''' TrainingCourseList must take everything it needs from it inside its constructor.
    ''' </summary>
    Public Shared Function GetTrainingCoursesByTrainingQualificationID(ByVal trainingQualificationID As Integer) As TrainingCourseList
        Dim rtnList As TrainingCourseList = Nothing
        Try
            Using dr As IDataReader = TrainingQualificationCourseData.qryRENVATECTrainingCourse_GetByTrainingQualificationID_Reader(trainingQualificationID)
                rtnList = New TrainingCourseList(dr)
            End Using
        Catch ex As Exception
            ' When the policy returns false the exception is swallowed and rtnList stays Nothing,
            ' so callers can't tell a handled failure from a missing list.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rtnList
    End Function

    ''' <summary>
    ''' Same reader-to-list pattern as the course read, but with no filter, so it covers every
    ''' qualification the data query returns.
    ''' </summary>
    Public Shared Function GetAllTrainingQualifications() As TrainingQualificationList
        Dim rtnList As TrainingQualificationList = Nothing
        Try

            Using dr As IDataReader = TrainingQualificationCourseData.qryRENVATECTrainingQualification_GetAll_Reader()
                rtnList = New TrainingQualificationList(dr)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rtnList
    End Function

#End Region

#Region " Update "
    Public Shared Function DeleteTrainingCourse(ByVal trainingCourse As TrainingCourse) As Integer
        ' -1 is returned only when an exception was swallowed, which keeps it apart from a real
        ' result of 0 rows.
        Dim rowsAffected As Integer = -1
        Try
            ' Only TrainingCourseID is read from the object, so the other properties may be left
            ' unset for a delete.
            rowsAffected = TrainingQualificationCourseData.qryRENVATECTrainingCourse_Delete(trainingCourse.TrainingCourseID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

    Public Shared Function InsertTrainingCourse(ByVal trainingCourse As TrainingCourse) As Integer
        Dim rowsAffected As Integer = -1
        Try
            With trainingCourse
                ' The insert passes TrainingCourseID last, while the update passes it first. Keep
                ' each call matched to its own data method's parameter order, because swapped Int
                ' values would still compile.
                rowsAffected = TrainingQualificationCourseData.qryRENVATECTrainingCourse_Insert(.CourseID, .TrainingQualificationID, .TrainingCourseID)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

    Public Shared Function UpdateTrainingCourse(ByVal trainingCourse As TrainingCourse) As Integer
        Dim rowsAffected As Integer = -1
        Try
            With trainingCourse
                rowsAffected = TrainingQualificationCourseData.qryRENVATECTrainingCourse_Update(.TrainingCourseID, .CourseID, .TrainingQualificationID)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function
#End Region

#Region " TrainingQualifications "

    ''' <summary>
    ''' Deletes by TrainingQualificationID alone. As with courses, -1 means the exception policy
    ''' handled an error.
    ''' </summary>
    Public Shared Function DeleteTrainingQualification(ByVal trainingQualification As TrainingQualification) As Integer
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = TrainingQualificationCourseData.qryRENVATECTrainingQualification_Delete(trainingQualification.TrainingQualificationID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return rowsAffected
    End Function

    Public Shared Function InsertTrainingQualification(ByVal trainingQualification As TrainingQualification) As Integer
        Dim rowsAffected As Integer = -1
        Try
            With trainingQualification
                ' Eight properties are passed, with TrainingQualificationID last. The update call
                ' below puts the ID first and then repeats the same seven fields.
                rowsAffected = TrainingQualificationCourseData.qryRENVATECTrainingQualification_Insert(.Name, .Code, .Description, .IsExternal, .LearningDuration, .ValidDuration, _
                                                                                                  .EquivalentQualificationID, .TrainingQualificationID)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return rowsAffected
    End Function

    Public Shared Function UpdateTrainingQualification(ByVal trainingQualification As TrainingQualification) As Integer
        Dim rowsAffected As Integer = -1
        Try
            With trainingQualification
                rowsAffected = TrainingQualificationCourseData.qryRENVATECTrainingQualification_Update(.TrainingQualificationID, .Name, .Code, .Description, .IsExternal, _
                                                                                                  .LearningDuration, .ValidDuration, .EquivalentQualificationID)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return rowsAffected

    End Function

#End Region
End Class
