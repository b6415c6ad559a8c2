Option Strict Off
Option Explicit On

Imports System.Data.Linq
Imports System.Reflection

<Global.System.Data.Linq.Mapping.DatabaseAttribute(Name:="40")>  _
Partial Public Class INFOHRDBDataContext
    Inherits System.Data.Linq.DataContext
	
	Private Shared mappingSource As System.Data.Linq.Mapping.MappingSource = New System.Data.Linq.Mapping.AttributeMappingSource
	
  
	Public ReadOnly Property HR_EMAILs() As System.Data.Linq.Table(Of HR_EMAIL)
		Get
			Return Me.GetTable(Of HR_EMAIL)
		End Get
	End Property
	
	Public ReadOnly Property HR_DIVISIONs() As System.Data.Linq.Table(Of HR_DIVISION)
		Get
			Return Me.GetTable(Of HR_DIVISION)
		End Get
	End Property
	
	Public ReadOnly Property HREMPs() As System.Data.Linq.Table(Of HREMP)
		Get
			Return Me.GetTable(Of HREMP)
		End Get
	End Property
	
	Public ReadOnly Property HRJOBs() As System.Data.Linq.Table(Of HRJOB)
		Get
			Return Me.GetTable(Of HRJOB)
		End Get
	End Property
	
	Public ReadOnly Property HRLABELs() As System.Data.Linq.Table(Of HRLABEL)
		Get
			Return Me.GetTable(Of HRLABEL)
		End Get
	End Property
	
	Public ReadOnly Property HRPARCOs() As System.Data.Linq.Table(Of HRParco)
		Get
			Return Me.GetTable(Of HRParco)
		End Get
	End Property
	
	Public ReadOnly Property HR_TEMPLATEs() As System.Data.Linq.Table(Of HR_TEMPLATE)
		Get
			Return Me.GetTable(Of HR_TEMPLATE)
		End Get
	End Property
	
	Public ReadOnly Property HR_HOLIDAYs() As System.Data.Linq.Table(Of HR_HOLIDAY)
		Get
			Return Me.GetTable(Of HR_HOLIDAY)
		End Get
	End Property
	
	Public ReadOnly Property HR_PAYPERIODs() As System.Data.Linq.Table(Of HR_PAYPERIOD)
		Get
			Return Me.GetTable(Of HR_PAYPERIOD)
		End Get
	End Property
	
	Public ReadOnly Property HRDEPTs() As System.Data.Linq.Table(Of HRDEPT)
		Get
			Return Me.GetTable(Of HRDEPT)
		End Get
	End Property
	
	Public ReadOnly Property HR_PROJECT_CODEs() As System.Data.Linq.Table(Of HR_PROJECT_CODE)
		Get
			Return Me.GetTable(Of HR_PROJECT_CODE)
		End Get
	End Property
	
	Public ReadOnly Property HR_SALARY_HISTORies() As System.Data.Linq.Table(Of HR_SALARY_HISTORY)
		Get
			Return Me.GetTable(Of HR_SALARY_HISTORY)
		End Get
	End Property
	
	Public ReadOnly Property HR_SECURE_FOLLOW_UPs() As System.Data.Linq.Table(Of HR_SECURE_FOLLOW_UP)
		Get
			Return Me.GetTable(Of HR_SECURE_FOLLOW_UP)
		End Get
	End Property
	
	Public ReadOnly Property HR_FOLLOW_UPs() As System.Data.Linq.Table(Of HR_FOLLOW_UP)
		Get
			Return Me.GetTable(Of HR_FOLLOW_UP)
		End Get
	End Property
	
	Public ReadOnly Property HR_SECURE_BASICs() As System.Data.Linq.Table(Of HR_SECURE_BASIC)
		Get
			Return Me.GetTable(Of HR_SECURE_BASIC)
		End Get
	End Property
	
	Public ReadOnly Property HR_SECURE_ACCESSes() As System.Data.Linq.Table(Of HR_SECURE_ACCESS)
		Get
			Return Me.GetTable(Of HR_SECURE_ACCESS)
		End Get
	End Property
	
	Public ReadOnly Property HR_SECURE_FUNCTIONs() As System.Data.Linq.Table(Of HR_SECURE_FUNCTION)
		Get
			Return Me.GetTable(Of HR_SECURE_FUNCTION)
		End Get
	End Property
	
	Public ReadOnly Property HR_PHOTOs() As System.Data.Linq.Table(Of HR_PHOTO)
		Get
			Return Me.GetTable(Of HR_PHOTO)
		End Get
	End Property
	
	Public ReadOnly Property HRWORKSCHDRULEs() As System.Data.Linq.Table(Of HRWORKSCHDRULE)
		Get
			Return Me.GetTable(Of HRWORKSCHDRULE)
		End Get
	End Property
	
	Public ReadOnly Property HRTABLs() As System.Data.Linq.Table(Of HRTABL)
		Get
			Return Me.GetTable(Of HRTABL)
		End Get
	End Property
	
	Public ReadOnly Property HRENTHRs() As System.Data.Linq.Table(Of HRENTHR)
		Get
			Return Me.GetTable(Of HRENTHR)
		End Get
	End Property

	Public ReadOnly Property HR_JOB_HISTORies() As System.Data.Linq.Table(Of HR_JOB_HISTORY)
		Get
			Return Me.GetTable(Of HR_JOB_HISTORY)
		End Get
	End Property
	
	Public ReadOnly Property HR_REQAUDITs() As System.Data.Linq.Table(Of HR_REQAUDIT)
		Get
			Return Me.GetTable(Of HR_REQAUDIT)
		End Get
	End Property
	
	Public ReadOnly Property HR_MACHINE_NUMs() As System.Data.Linq.Table(Of HR_MACHINE_NUM)
		Get
			Return Me.GetTable(Of HR_MACHINE_NUM)
		End Get
	End Property
	
	Public ReadOnly Property HR_DASHBOARD_ITEMs() As System.Data.Linq.Table(Of HR_DASHBOARD_ITEM)
		Get
			Return Me.GetTable(Of HR_DASHBOARD_ITEM)
		End Get
	End Property
	
	Public ReadOnly Property HR_DASHITEM_OVERRIDEs() As System.Data.Linq.Table(Of HR_DASHITEM_OVERRIDE)
		Get
			Return Me.GetTable(Of HR_DASHITEM_OVERRIDE)
		End Get
	End Property
	
	Public ReadOnly Property HR_DASHBOARD_RULEs() As System.Data.Linq.Table(Of HR_DASHBOARD_RULE)
		Get
			Return Me.GetTable(Of HR_DASHBOARD_RULE)
		End Get
	End Property
	
	Public ReadOnly Property HR_VACTIMEOFF_REQs() As System.Data.Linq.Table(Of HR_VACTIMEOFF_REQ)
		Get
			Return Me.GetTable(Of HR_VACTIMEOFF_REQ)
		End Get
	End Property
	
	Public ReadOnly Property HR_VACTIMEOFF_REQ_ARCHIVEs() As System.Data.Linq.Table(Of HR_VACTIMEOFF_REQ_ARCHIVE)
		Get
			Return Me.GetTable(Of HR_VACTIMEOFF_REQ_ARCHIVE)
		End Get
	End Property
	
	Public ReadOnly Property HR_VACTIMEOFF_REQ_WRKs() As System.Data.Linq.Table(Of HR_VACTIMEOFF_REQ_WRK)
		Get
			Return Me.GetTable(Of HR_VACTIMEOFF_REQ_WRK)
		End Get
	End Property
	
	Public ReadOnly Property HR_MESSAGEs() As System.Data.Linq.Table(Of HR_MESSAGE)
		Get
			Return Me.GetTable(Of HR_MESSAGE)
		End Get
	End Property
	
	Public ReadOnly Property HR_SCHEDULER_DETAILs() As System.Data.Linq.Table(Of HR_SCHEDULER_DETAIL)
		Get
			Return Me.GetTable(Of HR_SCHEDULER_DETAIL)
		End Get
	End Property
	
	Public ReadOnly Property HR_SCHEDULERs() As System.Data.Linq.Table(Of HR_SCHEDULER)
		Get
			Return Me.GetTable(Of HR_SCHEDULER)
		End Get
	End Property
	
	Public ReadOnly Property HR_SECURE_ATTENDANCEs() As System.Data.Linq.Table(Of HR_SECURE_ATTENDANCE)
		Get
			Return Me.GetTable(Of HR_SECURE_ATTENDANCE)
		End Get
	End Property
	
	Public ReadOnly Property HR_ATTENDANCEs() As System.Data.Linq.Table(Of HR_ATTENDANCE)
		Get
			Return Me.GetTable(Of HR_ATTENDANCE)
		End Get
	End Property
	
	Public ReadOnly Property HR_ATTENDANCE_HISTORies() As System.Data.Linq.Table(Of HR_ATTENDANCE_HISTORY)
		Get
			Return Me.GetTable(Of HR_ATTENDANCE_HISTORY)
		End Get
	End Property
	
	Public ReadOnly Property HR_TIMESHEETs() As System.Data.Linq.Table(Of HR_TIMESHEET)
		Get
			Return Me.GetTable(Of HR_TIMESHEET)
		End Get
	End Property
	
	Public ReadOnly Property HR_TIMESHEET_ARCHIVEs() As System.Data.Linq.Table(Of HR_TIMESHEET_ARCHIVE)
		Get
			Return Me.GetTable(Of HR_TIMESHEET_ARCHIVE)
		End Get
	End Property
	
	Public ReadOnly Property HR_ONCALL_HOURs() As System.Data.Linq.Table(Of HR_ONCALL_HOUR)
		Get
			Return Me.GetTable(Of HR_ONCALL_HOUR)
		End Get
	End Property
	
	Public ReadOnly Property HR_CALREQTRACKINGs() As System.Data.Linq.Table(Of HR_CALREQTRACKING)
		Get
			Return Me.GetTable(Of HR_CALREQTRACKING)
		End Get
	End Property
	
	Public ReadOnly Property HR_EMPLIST_WRKs() As System.Data.Linq.Table(Of HR_EMPLIST_WRK)
		Get
			Return Me.GetTable(Of HR_EMPLIST_WRK)
		End Get
	End Property
	
	Public ReadOnly Property HR_DASHEMPLIST_WRKs() As System.Data.Linq.Table(Of HR_DASHEMPLIST_WRK)
		Get
			Return Me.GetTable(Of HR_DASHEMPLIST_WRK)
		End Get
	End Property
	
	Public ReadOnly Property HR_SETTINGs() As System.Data.Linq.Table(Of HR_SETTING)
		Get
			Return Me.GetTable(Of HR_SETTING)
		End Get
	End Property
	
	Public ReadOnly Property HR_WEBSERVSECURITies() As System.Data.Linq.Table(Of HR_WEBSERVSECURITY)
		Get
			Return Me.GetTable(Of HR_WEBSERVSECURITY)
		End Get
	End Property
	
	Public ReadOnly Property HR_COMP_PRIORITies() As System.Data.Linq.Table(Of HR_COMP_PRIORITY)
		Get
			Return Me.GetTable(Of HR_COMP_PRIORITY)
		End Get
	End Property
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.GetCodeDesc", IsComposable:=true)>  _
	Public Function GetCodeDesc(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="NVarChar(6)")> ByVal code As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="NVarChar(6)")> ByVal tbl As String) As String
		Return CType(Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), code, tbl).ReturnValue,String)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.GetProjectCodeDesc", IsComposable:=true)>  _
	Public Function GetProjectCodeDesc(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="NVarChar(6)")> ByVal code As String) As String
		Return CType(Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), code).ReturnValue,String)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.IsAbscentType", IsComposable:=true)>  _
	Public Function IsAbscentType(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="NVarChar(6)")> ByVal code As String) As System.Nullable(Of Boolean)
        Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod, MethodInfo), code)
        Dim returnValue As Object = result.ReturnValue
        If (returnValue Is Nothing) Then
            Return Nothing
        End If
		Return CType(returnValue,System.Nullable(Of Boolean))
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.sp_ArchiveTimesheetData")>  _
	Public Function sp_ArchiveTimesheetData(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Tyear", DbType:="Int")> ByVal tyear As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Dfrom", DbType:="VarChar(10)")> ByVal dfrom As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Dto", DbType:="VarChar(10)")> ByVal dto As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Saved", DbType:="Int")> ByVal saved As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Submitted", DbType:="Int")> ByVal submitted As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Resubmitted", DbType:="Int")> ByVal resubmitted As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Approved", DbType:="Int")> ByVal approved As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="AppFwd", DbType:="Int")> ByVal appFwd As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Rejected", DbType:="Int")> ByVal rejected As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByRef status As System.Nullable(Of Integer)) As Integer
		Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), tyear, dfrom, dto, saved, submitted, resubmitted, approved, appFwd, rejected, status)
		status = CType(result.GetParameterValue(9),System.Nullable(Of Integer))
		Return CType(result.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.GetNextApplicantNumber")>  _
	Public Function GetNextApplicantNumber() As Integer
		Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo))
		Return CType(result.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.GetEMPName", IsComposable:=true)>  _
	Public Function GetEMPName(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal empnbr As System.Nullable(Of Integer)) As String
		Return CType(Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), empnbr).ReturnValue,String)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.GetNextRequestID")>  _
	Public Function GetNextRequestID() As Integer
		Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo))
		Return CType(result.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.fn_Split", IsComposable:=true)>  _
	Public Function fn_Split(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(8000)")> ByVal sText As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(20)")> ByVal sDelim As String) As IQueryable(Of fn_SplitResult)
		Return Me.CreateMethodCallQuery(Of fn_SplitResult)(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), sText, sDelim)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.GetEMPDailyHrs", IsComposable:=true)>  _
	Public Function GetEMPDailyHrs(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal empnbr As System.Nullable(Of Integer)) As System.Nullable(Of Decimal)
        Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod, MethodInfo), empnbr)
        Dim returnValue As Object = result.ReturnValue
        If (returnValue Is Nothing) Then
            Return Nothing
        End If
		Return CType(returnValue,System.Nullable(Of Decimal))
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.GetSafeDenominator", IsComposable:=true)>  _
	Public Function GetSafeDenominator(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="NVarChar(1000)")> ByVal val As String) As String
		Return CType(Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), val).ReturnValue,String)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.GetString", IsComposable:=true)>  _
	Public Function GetString(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="NVarChar(1000)")> ByVal val As String) As String
		Return CType(Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), val).ReturnValue,String)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getActiveEmpCount")>  _
	Public Function spHR_getActiveEmpCount(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(2000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getVACtimeOutsSup")>  _
	Public Function spHR_getVACtimeOutsSup(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getAllHrsCols")>  _
	Public Function spHR_getAllHrsCols(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getALLHrsSup")>  _
	Public Function spHR_getALLHrsSup(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getALLSicktimeSup")>  _
	Public Function spHR_getALLSicktimeSup(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getALLVACtimeSup")>  _
	Public Function spHR_getALLVACtimeSup(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getComptime")>  _
	Public Function spHR_getComptime(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getCurYearActiveEmpCount")>  _
	Public Function spHR_getCurYearActiveEmpCount(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getCurYearTermEmpCount")>  _
	Public Function spHR_getCurYearTermEmpCount(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getEmplistBasedOnDS")>  _
	Public Function spHR_getEmplistBasedOnDS(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(1000)")> ByRef emplist As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, deptsec, emplist)
		emplist = CType(executeResult.GetParameterValue(3),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_GetEmpSuperReqCounts")>  _
	Public Function spHR_GetEmpSuperReqCounts(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="Int")> ByVal empnbr As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Super", DbType:="Int")> ByVal super As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(80)")> ByVal superEmail As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(100)")> ByVal action As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As ISingleResult(Of HR_VACTIMEOFF_REQ)
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, super, superEmail, action, result)
		result = CType(executeResult.GetParameterValue(8),String)
		Return CType(executeResult.ReturnValue,ISingleResult(Of HR_VACTIMEOFF_REQ))
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getHrsOut")>  _
	Public Function spHR_getHrsOut(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getHrsOutsDOLSup")>  _
	Public Function spHR_getHrsOutsDOLSup(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getHrsOutsSup")>  _
	Public Function spHR_getHrsOutsSup(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getOTOuts")>  _
	Public Function spHR_getOTOuts(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getSickOuts")>  _
	Public Function spHR_getSickOuts(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getSickOutsDOLSup")>  _
	Public Function spHR_getSickOutsDOLSup(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getSicktimeOut")>  _
	Public Function spHR_getSicktimeOut(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getSicktimeOutsSup")>  _
	Public Function spHR_getSicktimeOutsSup(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(2000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getTimeReqMetrics")>  _
	Public Function spHR_getTimeReqMetrics(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getTimeReqMetricsSup")>  _
	Public Function spHR_getTimeReqMetricsSup(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getTurnOverRatioSup")>  _
	Public Function spHR_getTurnOverRatioSup(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As ISingleResult(Of spHR_getTurnOverRatioSupResult)
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,ISingleResult(Of spHR_getTurnOverRatioSupResult))
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getVACOuts")>  _
	Public Function spHR_getVACOuts(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As ISingleResult(Of spHR_getVACOutsResult)
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,ISingleResult(Of spHR_getVACOutsResult))
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getVACOutsCalc")>  _
	Public Function spHR_getVACOutsCalc(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As ISingleResult(Of spHR_getVACOutsCalcResult)
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,ISingleResult(Of spHR_getVACOutsCalcResult))
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getVACOutsDOLSup")>  _
	Public Function spHR_getVACOutsDOLSup(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(2000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getVacReqMetrics")>  _
	Public Function spHR_getVacReqMetrics(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getVACReqMetricsSup")>  _
	Public Function spHR_getVACReqMetricsSup(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As Integer
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,Integer)
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.spHR_getVactimeOut")>  _
	Public Function spHR_getVactimeOut(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Serial", DbType:="VarChar(11)")> ByVal serial As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(25)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Empnbr", DbType:="VarChar(10)")> ByVal empnbr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(4000)")> ByVal deptsec As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="IsDaily", DbType:="Bit")> ByVal isDaily As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Result", DbType:="VarChar(2000)")> ByRef result As String) As ISingleResult(Of spHR_getVactimeOutResult)
		Dim executeResult As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), serial, userID, empnbr, deptsec, isDaily, result)
		result = CType(executeResult.GetParameterValue(5),String)
		Return CType(executeResult.ReturnValue,ISingleResult(Of spHR_getVactimeOutResult))
	End Function
End Class
