' Holds one timesheet record's employee number, hours, date, reason, charge, project, GL and
' source values as plain properties with no validation. Only REASON_DESC does work: each read
' looks the reason code up in the "ADRE" code group and falls back to the raw code.
Imports CYRETOR.Encryption
Imports CYRETOR.DataTransformer
Imports log4net

Imports System
Imports System.Web
Imports System.Data.Linq
Imports CYRETOR.UtilityObjects


Public Class HR_TIMESHEET_SHORT
#Region "Fields"
    Private _AD_EMPNBR As Integer?
	Private _AD_HRS As Decimal?
	Private _AD_DOA As DateTime?
	Private _AD_REASON As String
	Private _AD_CHRGCODE As String
	Private _AD_PROJECT_CODE As String
	Private _AD_GLNO As String
	Private _SOURCE as String
	''' <summary>
	''' Holds the last looked-up description; the REASON_DESC getter rewrites it on every read.
	''' </summary>
	Protected _rd as String

#End Region
#Region "Properties"

	Public Property AD_EMPNBR() As Integer?
		Get
			Return _AD_EMPNBR
		End Get
		Set
			_AD_EMPNBR = value
		End Set
	End Property
		
	Public Property AD_HRS() As Decimal?
		Get
			Return _AD_HRS
		End Get
		Set
			_AD_HRS = value
		End Set
	End Property
		
	Public Property AD_DOA() As DateTime?
		Get
			Return _AD_DOA
		End Get
		Set
			_AD_DOA = value
		End Set
	End Property
		
	Public Property AD_REASON() As String
		Get
			Return _AD_REASON
		End Get
		Set
			_AD_REASON = value
		End Set
	End Property
		
	Public Property AD_CHRGCODE() As String
		Get
			Return _AD_CHRGCODE
		End Get
		Set
			_AD_CHRGCODE = value
		End Set
	End Property
		
	Public Property AD_PROJECT_CODE() As String
		Get
			Return _AD_PROJECT_CODE
		End Get
		Set
			_AD_PROJECT_CODE = value
		End Set
	End Property
		
	Public Property AD_GLNO() As String
		Get
			Return _AD_GLNO
		End Get
		Set
			_AD_GLNO = value
		End Set
	End Property

	Public Property SOURCE As String
		Get
			Return _SOURCE
		End Get
		Set
			_SOURCE = value
		End Set
	End Property

	Public Property REASON_DESC As String
		Get
			Try
				' A new context is created and disposed on every read, so each access costs one
				' lookup.
				Using ctx As INFOHRDBDataContext = INFOHRDBDataContext.CreateContext
					_rd = Util.SafeString(ctx.GetCodeDesc(AD_REASON, "ADRE"))
					' An empty description falls back to the reason code itself; for example, a
					' code with no ADRE entry displays as the code.
					Return CType(IIf(_rd = "", Util.SafeString(AD_REASON), _rd), String)
				End Using
			Catch ex As Exception
				' Any failure, including creating the context, returns the raw code without
				' SafeString, so it may be Nothing.
				Return AD_REASON
			End Try
		End Get
		Set(value As String)
			_rd = value
		End Set
	End Property

#End Region
End Class
