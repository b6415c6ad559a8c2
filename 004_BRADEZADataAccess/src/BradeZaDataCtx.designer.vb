<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HR_CALREQTRACKING")>  _
Public Class HR_CALREQTRACKING
    Inherits BaseEntity
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
    Private _CR_ID As Integer
	
    Private _CR_EMPNBR As Integer
	
    Private _CR_SUPEREMPNBR As System.Nullable(Of Integer)
	
    Private _CR_REQID As Integer
	
    Private _CR_PARENTID As System.Nullable(Of Integer)
	
    Private _CR_EMPEMAIL As String
	
    Private _CR_SUPEREMAIL As String
	
    Private _CR_LOGINUSEREMAIL As String
	
    Private _CR_CCEMAILS As String
	
    Private _CR_USERID As String
	
    Private _CR_FROMDATE As Date
	
    Private _CR_TODATE As Date
	
    Private _CR_REASON As String
	
    Private _CR_REASON_TABL As String
	
    Private _CR_TOTDAYS As Integer
	
    Private _CR_TOTHRS As System.Nullable(Of Decimal)
	
    Private _CR_EXWEEKEND As Boolean
	
    Private _CR_EXHOLIDAY As Boolean
	
    Private _CR_CALTYPE As String
	
    Private _CR_LASTCALSENT As Date
	
    Private _CR_ICALSEQUENCE As Integer
	
    Private _CR_ICALEVENTSTR As String
	
    Private _CR_LDATE As System.Nullable(Of Date)
	
    Private _CR_LTIME As String
	
    Private _CR_LUSER As String
	
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
    Public Sub New()
        MyBase.New
    End Sub
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property CR_ID() As Integer
        Get
            Return Me._CR_ID
        End Get
        Set
            If ((Me._CR_ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._CR_ID = value
                Me.SendPropertyChanged("CR_ID")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_EMPNBR", DbType:="Int NOT NULL")>  _
    Public Property CR_EMPNBR() As Integer
        Get
            Return Me._CR_EMPNBR
        End Get
        Set
            If ((Me._CR_EMPNBR = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._CR_EMPNBR = value
                Me.SendPropertyChanged("CR_EMPNBR")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_SUPEREMPNBR", DbType:="Int")>  _
    Public Property CR_SUPEREMPNBR() As System.Nullable(Of Integer)
        Get
            Return Me._CR_SUPEREMPNBR
        End Get
        Set
            If (Me._CR_SUPEREMPNBR.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CR_SUPEREMPNBR = value
                Me.SendPropertyChanged("CR_SUPEREMPNBR")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_REQID", DbType:="Int NOT NULL")>  _
    Public Property CR_REQID() As Integer
        Get
            Return Me._CR_REQID
        End Get
        Set
            If ((Me._CR_REQID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._CR_REQID = value
                Me.SendPropertyChanged("CR_REQID")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_PARENTID", DbType:="Int")>  _
    Public Property CR_PARENTID() As System.Nullable(Of Integer)
        Get
            Return Me._CR_PARENTID
        End Get
        Set
            If (Me._CR_PARENTID.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CR_PARENTID = value
                Me.SendPropertyChanged("CR_PARENTID")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_EMPEMAIL", DbType:="NVarChar(70)")>  _
    Public Property CR_EMPEMAIL() As String
        Get
            Return Me._CR_EMPEMAIL
        End Get
        Set
            If (String.Equals(Me._CR_EMPEMAIL, value) = false) Then
                Me.SendPropertyChanging
                Me._CR_EMPEMAIL = value
                Me.SendPropertyChanged("CR_EMPEMAIL")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_SUPEREMAIL", DbType:="NVarChar(70)")>  _
    Public Property CR_SUPEREMAIL() As String
        Get
            Return Me._CR_SUPEREMAIL
        End Get
        Set
            If (String.Equals(Me._CR_SUPEREMAIL, value) = false) Then
                Me.SendPropertyChanging
                Me._CR_SUPEREMAIL = value
                Me.SendPropertyChanged("CR_SUPEREMAIL")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_LOGINUSEREMAIL", DbType:="NVarChar(70)")>  _
    Public Property CR_LOGINUSEREMAIL() As String
        Get
            Return Me._CR_LOGINUSEREMAIL
        End Get
        Set
            If (String.Equals(Me._CR_LOGINUSEREMAIL, value) = false) Then
                Me.SendPropertyChanging
                Me._CR_LOGINUSEREMAIL = value
                Me.SendPropertyChanged("CR_LOGINUSEREMAIL")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_CCEMAILS", DbType:="NVarChar(70)")>  _
    Public Property CR_CCEMAILS() As String
        Get
            Return Me._CR_CCEMAILS
        End Get
        Set
            If (String.Equals(Me._CR_CCEMAILS, value) = false) Then
                Me.SendPropertyChanging
                Me._CR_CCEMAILS = value
                Me.SendPropertyChanged("CR_CCEMAILS")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_USERID", DbType:="VarChar(25)")>  _
    Public Property CR_USERID() As String
        Get
            Return Me._CR_USERID
        End Get
        Set
            If (String.Equals(Me._CR_USERID, value) = false) Then
                Me.SendPropertyChanging
                Me._CR_USERID = value
                Me.SendPropertyChanged("CR_USERID")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_FROMDATE", DbType:="DateTime NOT NULL")>  _
    Public Property CR_FROMDATE() As Date
        Get
            Return Me._CR_FROMDATE
        End Get
        Set
            If ((Me._CR_FROMDATE = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._CR_FROMDATE = value
                Me.SendPropertyChanged("CR_FROMDATE")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_TODATE", DbType:="DateTime NOT NULL")>  _
    Public Property CR_TODATE() As Date
        Get
            Return Me._CR_TODATE
        End Get
        Set
            If ((Me._CR_TODATE = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._CR_TODATE = value
                Me.SendPropertyChanged("CR_TODATE")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_REASON", DbType:="VarChar(10)")>  _
    Public Property CR_REASON() As String
        Get
            Return Me._CR_REASON
        End Get
        Set
            If (String.Equals(Me._CR_REASON, value) = false) Then
                Me.SendPropertyChanging
                Me._CR_REASON = value
                Me.SendPropertyChanged("CR_REASON")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_REASON_TABL", DbType:="VarChar(4)")>  _
    Public Property CR_REASON_TABL() As String
        Get
            Return Me._CR_REASON_TABL
        End Get
        Set
            If (String.Equals(Me._CR_REASON_TABL, value) = false) Then
                Me.SendPropertyChanging
                Me._CR_REASON_TABL = value
                Me.SendPropertyChanged("CR_REASON_TABL")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_TOTDAYS", DbType:="Int NOT NULL")>  _
    Public Property CR_TOTDAYS() As Integer
        Get
            Return Me._CR_TOTDAYS
        End Get
        Set
            If ((Me._CR_TOTDAYS = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._CR_TOTDAYS = value
                Me.SendPropertyChanged("CR_TOTDAYS")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_TOTHRS", DbType:="Decimal(18,4)")>  _
    Public Property CR_TOTHRS() As System.Nullable(Of Decimal)
        Get
            Return Me._CR_TOTHRS
        End Get
        Set
            If (Me._CR_TOTHRS.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CR_TOTHRS = value
                Me.SendPropertyChanged("CR_TOTHRS")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_EXWEEKEND", DbType:="Bit NOT NULL")>  _
    Public Property CR_EXWEEKEND() As Boolean
        Get
            Return Me._CR_EXWEEKEND
        End Get
        Set
            If ((Me._CR_EXWEEKEND = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._CR_EXWEEKEND = value
                Me.SendPropertyChanged("CR_EXWEEKEND")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_EXHOLIDAY", DbType:="Bit NOT NULL")>  _
    Public Property CR_EXHOLIDAY() As Boolean
        Get
            Return Me._CR_EXHOLIDAY
        End Get
        Set
            If ((Me._CR_EXHOLIDAY = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._CR_EXHOLIDAY = value
                Me.SendPropertyChanged("CR_EXHOLIDAY")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_CALTYPE", DbType:="VarChar(10) NOT NULL", CanBeNull:=false)>  _
    Public Property CR_CALTYPE() As String
        Get
            Return Me._CR_CALTYPE
        End Get
        Set
            If (String.Equals(Me._CR_CALTYPE, value) = false) Then
                Me.SendPropertyChanging
                Me._CR_CALTYPE = value
                Me.SendPropertyChanged("CR_CALTYPE")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_LASTCALSENT", DbType:="DateTime NOT NULL")>  _
    Public Property CR_LASTCALSENT() As Date
        Get
            Return Me._CR_LASTCALSENT
        End Get
        Set
            If ((Me._CR_LASTCALSENT = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._CR_LASTCALSENT = value
                Me.SendPropertyChanged("CR_LASTCALSENT")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_ICALSEQUENCE", DbType:="Int NOT NULL")>  _
    Public Property CR_ICALSEQUENCE() As Integer
        Get
            Return Me._CR_ICALSEQUENCE
        End Get
        Set
            If ((Me._CR_ICALSEQUENCE = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._CR_ICALSEQUENCE = value
                Me.SendPropertyChanged("CR_ICALSEQUENCE")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_ICALEVENTSTR", DbType:="NVarChar(4000)")>  _
    Public Property CR_ICALEVENTSTR() As String
        Get
            Return Me._CR_ICALEVENTSTR
        End Get
        Set
            If (String.Equals(Me._CR_ICALEVENTSTR, value) = false) Then
                Me.SendPropertyChanging
                Me._CR_ICALEVENTSTR = value
                Me.SendPropertyChanged("CR_ICALEVENTSTR")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_LDATE", DbType:="DateTime")>  _
    Public Property CR_LDATE() As System.Nullable(Of Date)
        Get
            Return Me._CR_LDATE
        End Get
        Set
            If (Me._CR_LDATE.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._CR_LDATE = value
                Me.SendPropertyChanged("CR_LDATE")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_LTIME", DbType:="VarChar(8)")>  _
    Public Property CR_LTIME() As String
        Get
            Return Me._CR_LTIME
        End Get
        Set
            If (String.Equals(Me._CR_LTIME, value) = false) Then
                Me.SendPropertyChanging
                Me._CR_LTIME = value
                Me.SendPropertyChanged("CR_LTIME")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CR_LUSER", DbType:="VarChar(25)")>  _
    Public Property CR_LUSER() As String
        Get
            Return Me._CR_LUSER
        End Get
        Set
            If (String.Equals(Me._CR_LUSER, value) = false) Then
                Me.SendPropertyChanging
                Me._CR_LUSER = value
                Me.SendPropertyChanged("CR_LUSER")
            End If
        End Set
    End Property
	
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
	
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HR_SETTINGS")>  _
Public Class HR_SETTING
    Inherits BaseEntity
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
    Private _HS_ID As Integer
	
    Private _HS_USER As String
	
    Private _HS_FUNCORSCREEN As String
	
    Private _HS_FUNCORSCREEN_VALUE As String
	
    Private _HS_LDATE As System.Nullable(Of Date)
	
    Private _HS_LTIME As String
	
    Private _HS_LUSER As String
	
    Private _HS_CHANGEDATE As System.Nullable(Of Date)
	
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
    Public Sub New()
        MyBase.New
    End Sub
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_HS_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property HS_ID() As Integer
        Get
            Return Me._HS_ID
        End Get
        Set
            If ((Me._HS_ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._HS_ID = value
                Me.SendPropertyChanged("HS_ID")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_HS_USER", DbType:="VarChar(25)")>  _
    Public Property HS_USER() As String
        Get
            Return Me._HS_USER
        End Get
        Set
            If (String.Equals(Me._HS_USER, value) = false) Then
                Me.SendPropertyChanging
                Me._HS_USER = value
                Me.SendPropertyChanged("HS_USER")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_HS_FUNCORSCREEN", DbType:="VarChar(100)")>  _
    Public Property HS_FUNCORSCREEN() As String
        Get
            Return Me._HS_FUNCORSCREEN
        End Get
        Set
            If (String.Equals(Me._HS_FUNCORSCREEN, value) = false) Then
                Me.SendPropertyChanging
                Me._HS_FUNCORSCREEN = value
                Me.SendPropertyChanged("HS_FUNCORSCREEN")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_HS_FUNCORSCREEN_VALUE", DbType:="VarChar(50)")>  _
    Public Property HS_FUNCORSCREEN_VALUE() As String
        Get
            Return Me._HS_FUNCORSCREEN_VALUE
        End Get
        Set
            If (String.Equals(Me._HS_FUNCORSCREEN_VALUE, value) = false) Then
                Me.SendPropertyChanging
                Me._HS_FUNCORSCREEN_VALUE = value
                Me.SendPropertyChanged("HS_FUNCORSCREEN_VALUE")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_HS_LDATE", DbType:="DateTime")>  _
    Public Property HS_LDATE() As System.Nullable(Of Date)
        Get
            Return Me._HS_LDATE
        End Get
        Set
            If (Me._HS_LDATE.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._HS_LDATE = value
                Me.SendPropertyChanged("HS_LDATE")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_HS_LTIME", DbType:="VarChar(8)")>  _
    Public Property HS_LTIME() As String
        Get
            Return Me._HS_LTIME
        End Get
        Set
            If (String.Equals(Me._HS_LTIME, value) = false) Then
                Me.SendPropertyChanging
                Me._HS_LTIME = value
                Me.SendPropertyChanged("HS_LTIME")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_HS_LUSER", DbType:="VarChar(25)")>  _
    Public Property HS_LUSER() As String
        Get
            Return Me._HS_LUSER
        End Get
        Set
            If (String.Equals(Me._HS_LUSER, value) = false) Then
                Me.SendPropertyChanging
                Me._HS_LUSER = value
                Me.SendPropertyChanged("HS_LUSER")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_HS_CHANGEDATE", DbType:="DateTime")>  _
    Public Property HS_CHANGEDATE() As System.Nullable(Of Date)
        Get
            Return Me._HS_CHANGEDATE
        End Get
        Set
            If (Me._HS_CHANGEDATE.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._HS_CHANGEDATE = value
                Me.SendPropertyChanged("HS_CHANGEDATE")
            End If
        End Set
    End Property
	
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
	
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HR_WEBSERVSECURITY")>  _
Public Class HR_WEBSERVSECURITY
    Inherits BaseEntity
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
    Private _WS_ID As Integer
	
    Private _WS_USERID As String
	
    Private _WS_TOKEN As String
	
    Private _WS_SESSIONID As String
	
    Private _WS_LOGINTIME As System.Nullable(Of Date)
	
    Private _WS_EXPIRYTIME As System.Nullable(Of Date)
	
    Private _WS_LUSER As String
	
    Private _WS_LDATE As System.Nullable(Of Date)
	
    Private _WS_LTIME As String
	
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
    Public Sub New()
        MyBase.New
    End Sub
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_WS_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property WS_ID() As Integer
        Get
            Return Me._WS_ID
        End Get
        Set
            If ((Me._WS_ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._WS_ID = value
                Me.SendPropertyChanged("WS_ID")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_WS_USERID", DbType:="VarChar(50)")>  _
    Public Property WS_USERID() As String
        Get
            Return Me._WS_USERID
        End Get
        Set
            If (String.Equals(Me._WS_USERID, value) = false) Then
                Me.SendPropertyChanging
                Me._WS_USERID = value
                Me.SendPropertyChanged("WS_USERID")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_WS_TOKEN", DbType:="NVarChar(100)")>  _
    Public Property WS_TOKEN() As String
        Get
            Return Me._WS_TOKEN
        End Get
        Set
            If (String.Equals(Me._WS_TOKEN, value) = false) Then
                Me.SendPropertyChanging
                Me._WS_TOKEN = value
                Me.SendPropertyChanged("WS_TOKEN")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_WS_SESSIONID", DbType:="NVarChar(200)")>  _
    Public Property WS_SESSIONID() As String
        Get
            Return Me._WS_SESSIONID
        End Get
        Set
            If (String.Equals(Me._WS_SESSIONID, value) = false) Then
                Me.SendPropertyChanging
                Me._WS_SESSIONID = value
                Me.SendPropertyChanged("WS_SESSIONID")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_WS_LOGINTIME", DbType:="DateTime")>  _
    Public Property WS_LOGINTIME() As System.Nullable(Of Date)
        Get
            Return Me._WS_LOGINTIME
        End Get
        Set
            If (Me._WS_LOGINTIME.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._WS_LOGINTIME = value
                Me.SendPropertyChanged("WS_LOGINTIME")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_WS_EXPIRYTIME", DbType:="DateTime")>  _
    Public Property WS_EXPIRYTIME() As System.Nullable(Of Date)
        Get
            Return Me._WS_EXPIRYTIME
        End Get
        Set
            If (Me._WS_EXPIRYTIME.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._WS_EXPIRYTIME = value
                Me.SendPropertyChanged("WS_EXPIRYTIME")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_WS_LUSER", DbType:="VarChar(25)")>  _
    Public Property WS_LUSER() As String
        Get
            Return Me._WS_LUSER
        End Get
        Set
            If (String.Equals(Me._WS_LUSER, value) = false) Then
                Me.SendPropertyChanging
                Me._WS_LUSER = value
                Me.SendPropertyChanged("WS_LUSER")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_WS_LDATE", DbType:="DateTime")>  _
    Public Property WS_LDATE() As System.Nullable(Of Date)
        Get
            Return Me._WS_LDATE
        End Get
        Set
            If (Me._WS_LDATE.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._WS_LDATE = value
                Me.SendPropertyChanged("WS_LDATE")
            End If
        End Set
    End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_WS_LTIME", DbType:="VarChar(8)")>  _
    Public Property WS_LTIME() As String
        Get
            Return Me._WS_LTIME
        End Get
        Set
            If (String.Equals(Me._WS_LTIME, value) = false) Then
                Me.SendPropertyChanging
                Me._WS_LTIME = value
                Me.SendPropertyChanged("WS_LTIME")
            End If
        End Set
    End Property
	
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
	
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
