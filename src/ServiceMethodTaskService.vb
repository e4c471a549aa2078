Option Explicit On

Imports System.Collections

Imports MMS.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Common

''' <summary>
''' Provides functions for managing service method tasks.
''' <remarks>
''' This service will provide a way to run a service method
''' with a minimal parameter list and use a separate assembly that 
''' does not need knowledge of Brinofen.BusinessObjects to be developed.
''' </remarks>
''' </summary>
Public Class ServiceMethodTaskService

#Region "Fields"

    Private _mxServices As Reflection.Assembly

    ' Find the method name without an assembly name.
    Private Shared _method As New Text.RegularExpressions.Regex("(\w*)\.(\w*)")

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
        _mxServices = Reflection.Assembly.GetExecutingAssembly()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Gets a service method by name.
    ''' </summary>
    ''' <param name="cmdText">The name of the method 
    ''' (typically in the form AssemblyName:ServiceClass.MethodName
    ''' say like Brinofen.Services:CashManagementService.TenantPolling).</param>
    ''' <returns>The MethodInfo for the method</returns>
    ''' <exception cref="MxException">Whenever a valid
    ''' method cannot be returned.</exception>
    Public Shared Function GetServiceMethod(ByVal cmdText As String) As Reflection.MethodInfo
        Dim assemblyClass = String.Empty
        Dim methodName = String.Empty
        Dim serviceMethod As Reflection.MethodInfo = Nothing

        ' With a colon, the text before the first colon is the assembly (and namespace) name and
        ' the text after it is ClassName.MethodName; anything after a second colon is ignored.
        If cmdText.Contains(":") Then
            Dim assemblyAndClassName = cmdText.Split(New Char() {":"c})
            Dim classAndMethodName = CStr(assemblyAndClassName.Cast(Of Object)().ElementAtOrDefault(1)).Split(New Char() {"."c})

            assemblyClass = String.Format("{0}.{1},{0}", assemblyAndClassName.Cast(Of Object)().ElementAtOrDefault(0), classAndMethodName.Cast(Of Object)().ElementAtOrDefault(0))
            methodName = CStr(classAndMethodName.Cast(Of Object)().ElementAtOrDefault(1))
        Else
            ' Without a colon the class is looked up in the Brinofen.Services namespace and
            ' assembly, e.g. "SystemBatchService.SetBatchStatus" gives type
            ' "Brinofen.Services.SystemBatchService,Brinofen.Services" and method
            ' "SetBatchStatus".
            Dim classAndMethodName As IEnumerable = cmdText.Split(New Char() {"."c})

            assemblyClass = String.Format("Brinofen.Services.{0},Brinofen.Services", classAndMethodName.Cast(Of Object)().ElementAtOrDefault(0))
            methodName = CStr(classAndMethodName.Cast(Of Object)().ElementAtOrDefault(1))

            ' Exactly one match is required, so both forms are rejected before any type
            ' lookup: a name with no dot gives no match and "A.B.C" gives two.
            If _method.Matches(cmdText).Count <> 1 Then
                Throw New MxException(String.Format("Invalid service method {0} (must be ServiceClassName.MethodName)", cmdText))
            End If
        End If

        Try
            ' The type name is matched case-insensitively, but GetMethod finds only public
            ' methods and matches the method name case-sensitively.
            serviceMethod = Type.GetType(assemblyClass, True, True).GetMethod(methodName)

            If serviceMethod Is Nothing Then
                Throw New MxException(String.Format("Method {0} does not exist", cmdText))
            End If
        Catch e As Exception
            ' The MxException thrown above is caught here too, so its message ends up wrapped
            ' inside this one.
            Throw New MxException(String.Format("Could not use {0} as data export method. {1}", cmdText, e.Message), e)
        End Try

        Return serviceMethod
    End Function

    ''' <summary>
    ''' Run a service method by name.
    ''' </summary>
    ''' <param name="serviceMethod">The MethodInfo to run.</param>
    ''' <param name="taskObject">Usually taskController</param>
    Public Shared Sub RunServiceMethod(ByVal serviceMethod As Reflection.MethodInfo, ByVal taskObject As Object)
        ' Build parameters for service method call
        Dim parameters As New ArrayList

        ' Only parameters named taskController or currentDate can be supplied; currentDate is
        ' today's local date at midnight.
        Dim paramLookup As New Dictionary(Of String, Object)
        paramLookup.Add("taskController", taskObject)
        paramLookup.Add("currentDate", DateTime.Now.Date)

        ' Allowable parameters for service methods
        ' use the param lookup dictionary
        For Each paramInfo As Reflection.ParameterInfo In serviceMethod.GetParameters
            ' Arguments follow the method's declared parameter order; any other parameter name
            ' aborts before the method is invoked.
            If paramInfo.Name = "taskController" Or paramInfo.Name = "currentDate" Then
                parameters.Add(paramLookup(paramInfo.Name))
            Else
                Throw New MxException(String.Format("No parameter provided for {0} in {1}", paramInfo.Name, serviceMethod.Name))
            End If
        Next

        ' Instance methods run on an object obtained from IoC for the declaring type.
        ' Exceptions from the method arrive wrapped in TargetInvocationException.
        If serviceMethod.IsStatic Then
            serviceMethod.Invoke(Nothing, parameters.ToArray)
        Else
            serviceMethod.Invoke(IoC.GetObjectFromType(serviceMethod.DeclaringType), parameters.ToArray)
        End If
    End Sub

    ''' <summary>
    ''' Runs a service method given a taskName. sample of a TaskName can be:
    ''' "Brinofen.Services:SystemBatchService.SetBatchStatus"
    ''' </summary>
    ''' <param name="taskName">The name of the service method 
    ''' (given the form Assembly:Class.Method)</param>
    ''' <param name="queueTask">An MSMQ based TaskQueueMessage</param>
    ''' <param name="taskController">A TaskController associatied 
    ''' with this task.</param>
    ''' <remarks>Similar to implementation in TaskManagerHelper</remarks>
    Public Shared Function RunServiceMethod(ByVal taskName As String,
        ByVal queueTask As TaskQueueMessage, ByVal taskController As ITaskController) As Object
        Dim result As Object = Nothing
        ' The name is resolved first, so a bad task name fails before any argument is built.
        Dim serviceMethod As Reflection.MethodInfo = GetServiceMethod(taskName)

        ' Build parameters for service method call
        Dim parameters As New ArrayList

        ' Lookup dictionary for the allowable task parameters.
        Dim paramLookup As New Dictionary(Of String, Object)
        ' This overload accepts taskController and queueTask, but not currentDate.
        paramLookup.Add("taskController", taskController)
        paramLookup.Add("queueTask", queueTask)

        ' Allowable parameters for service methods
        ' use the param lookup dictionary
        For Each paramInfo As Reflection.ParameterInfo In serviceMethod.GetParameters
            If paramInfo.Name = "taskController" Or paramInfo.Name = "queueTask" Then
                parameters.Add(paramLookup(paramInfo.Name))
            Else
                Throw New MxException(String.Format("No parameter provided for {0} in {1}", paramInfo.Name, serviceMethod.Name))
            End If
        Next

        ' Invoke and return the value, if any
        Dim returnType As Type = serviceMethod.ReturnType

        If serviceMethod.IsStatic Then
            result = serviceMethod.Invoke(Nothing, parameters.ToArray)
        Else
            result = serviceMethod.Invoke(IoC.GetObjectFromType(serviceMethod.DeclaringType), parameters.ToArray)
        End If
        ' Nothing is returned for methods without a return value.
        Return result
    End Function

#End Region

End Class
