Option Strict On
Option Explicit On


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HR_SECURE_FUNCTION")>  _
Public Class HR_SECURE_FUNCTION
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    Private _COMPNO As String
    
    Private _FUNCTION As String
    
    Private _DEFAULTACCESSABLE As System.Nullable(Of Boolean)
    
    Private _ID As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_COMPNO", DbType:="VarChar(3)")>  _
    Public Property COMPNO() As String
        Get
            Return Me._COMPNO
        End Get
        Set
            If (String.Equals(Me._COMPNO, value) = false) Then
                Me.SendPropertyChanging
                Me._COMPNO = value
                Me.SendPropertyChanged("COMPNO")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FUNCTION", DbType:="VarChar(100)")>  _
    Public Property [FUNCTION]() As String
        Get
            Return Me._FUNCTION
        End Get
        Set
            If (String.Equals(Me._FUNCTION, value) = false) Then
                Me.SendPropertyChanging
                Me._FUNCTION = value
                Me.SendPropertyChanged("FUNCTION")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DEFAULTACCESSABLE", DbType:="Bit")>  _
    Public Property DEFAULTACCESSABLE() As System.Nullable(Of Boolean)
        Get
            Return Me._DEFAULTACCESSABLE
        End Get
        Set
            If (Me._DEFAULTACCESSABLE.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._DEFAULTACCESSABLE = value
                Me.SendPropertyChanged("DEFAULTACCESSABLE")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set
            If ((Me._ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Me.PropertyChangedEvent Is Nothing)  _
                    = false) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HR_VACTIMEOFF_REQ_ARCHIVE")>  _
Public Class HR_VACTIMEOFF_REQ_ARCHIVE
    
    Private _VT_COMPNO As String
    
    Private _VT_EMPNBR As System.Nullable(Of Integer)
    
    Private _VT_EMPNAME As String
    
    Private _VT_VACTIME As String
    
    Private _VT_FROM As System.Nullable(Of Date)
    
    Private _VT_TO As System.Nullable(Of Date)
    
    Private _VT_REASON_TABL As String
    
    Private _VT_REASON As String
    
    Private _VT_HRS As System.Nullable(Of Decimal)
    
    Private _VT_ID As Integer
    
    Private _VT_EMPCOMM As String
    
    Private _VT_VACOUTS As System.Nullable(Of Decimal)
    
    Private _VT_SUPER As System.Nullable(Of Integer)
    
    Private _VT_SUPERNAME As String
    
    Private _VT_APPROVED As String
    
    Private _VT_SUPERCOMM As String
    
    Private _VT_EMPEMAIL As String
    
    Private _VT_SUPEREMAIL As String
    
    Private _VT_LDATE As System.Nullable(Of Date)
    
    Private _VT_LTIME As String
    
    Private _VT_LUSER As String
    
    Private _VT_DELFLAG As System.Nullable(Of Boolean)
    
    Private _VT_DELDATE As System.Nullable(Of Date)
    
    Private _VT_DELUSER As String
    
    Private _VT_REQDATE As System.Nullable(Of Date)
    
    Private _VT_PROCDATE As System.Nullable(Of Date)
    
    Private _VT_PAYROLL_ID As String
    
    Private _VT_GLNO As String
    
    Private _VT_USERID As String
    
    Private _VT_INCID As System.Nullable(Of Boolean)
    
    Private _VT_SHIFT As String
    
    Private _VT_CHRGCODE As String
    
    Private _VT_ADD_REQSTATUS As String
    
    Private _VT_ADD_COMM As String
    
    Private _VT_BANKHRS_EXP As System.Nullable(Of Date)
    
    Private _VT_EXCLUDE_HOLIDAY As System.Nullable(Of Boolean)
    
    Private _VT_EXCLUDE_WEEKEND As System.Nullable(Of Boolean)
    
    Private _VT_ISCANCELED As System.Nullable(Of Boolean)
    
    Private _VT_ISWRKLOGGED As System.Nullable(Of Boolean)
    
    Private _VT_RULESUMMARY As String
    
    Private _VT_FTIME As String
    
    Private _VT_TTIME As String
    
    Private _VT_REQID As System.Nullable(Of Integer)
    
    Private _VT_ISSCHEDULEREQ As System.Nullable(Of Boolean)
    
    Private _VT_TOTHRS As System.Nullable(Of Decimal)
    
    Private _VT_DAYSTOTAL As System.Nullable(Of Integer)
    
    Private _VT_REQTRACKING As String
    
    Private _VT_ISLATE As System.Nullable(Of Boolean)
    
    Private _VT_PARREQID As System.Nullable(Of Integer)
    
    Public Sub New()
        MyBase.New
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_COMPNO", DbType:="VarChar(3)")>  _
    Public Property VT_COMPNO() As String
        Get
            Return Me._VT_COMPNO
        End Get
        Set
            If (String.Equals(Me._VT_COMPNO, value) = false) Then
                Me._VT_COMPNO = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_EMPNBR", DbType:="Int")>  _
    Public Property VT_EMPNBR() As System.Nullable(Of Integer)
        Get
            Return Me._VT_EMPNBR
        End Get
        Set
            If (Me._VT_EMPNBR.Equals(value) = false) Then
                Me._VT_EMPNBR = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_EMPNAME", DbType:="VarChar(40)")>  _
    Public Property VT_EMPNAME() As String
        Get
            Return Me._VT_EMPNAME
        End Get
        Set
            If (String.Equals(Me._VT_EMPNAME, value) = false) Then
                Me._VT_EMPNAME = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_VACTIME", DbType:="VarChar(1)")>  _
    Public Property VT_VACTIME() As String
        Get
            Return Me._VT_VACTIME
        End Get
        Set
            If (String.Equals(Me._VT_VACTIME, value) = false) Then
                Me._VT_VACTIME = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_FROM", DbType:="DateTime")>  _
    Public Property VT_FROM() As System.Nullable(Of Date)
        Get
            Return Me._VT_FROM
        End Get
        Set
            If (Me._VT_FROM.Equals(value) = false) Then
                Me._VT_FROM = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_TO", DbType:="DateTime")>  _
    Public Property VT_TO() As System.Nullable(Of Date)
        Get
            Return Me._VT_TO
        End Get
        Set
            If (Me._VT_TO.Equals(value) = false) Then
                Me._VT_TO = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_REASON_TABL", DbType:="VarChar(4)")>  _
    Public Property VT_REASON_TABL() As String
        Get
            Return Me._VT_REASON_TABL
        End Get
        Set
            If (String.Equals(Me._VT_REASON_TABL, value) = false) Then
                Me._VT_REASON_TABL = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_REASON", DbType:="VarChar(10)")>  _
    Public Property VT_REASON() As String
        Get
            Return Me._VT_REASON
        End Get
        Set
            If (String.Equals(Me._VT_REASON, value) = false) Then
                Me._VT_REASON = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_HRS", DbType:="Decimal(18,4)")>  _
    Public Property VT_HRS() As System.Nullable(Of Decimal)
        Get
            Return Me._VT_HRS
        End Get
        Set
            If (Me._VT_HRS.Equals(value) = false) Then
                Me._VT_HRS = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.Always, DbType:="Int NOT NULL IDENTITY", IsDbGenerated:=true)>  _
    Public Property VT_ID() As Integer
        Get
            Return Me._VT_ID
        End Get
        Set
            If ((Me._VT_ID = value)  _
                        = false) Then
                Me._VT_ID = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_EMPCOMM", DbType:="VarChar(2000)")>  _
    Public Property VT_EMPCOMM() As String
        Get
            Return Me._VT_EMPCOMM
        End Get
        Set
            If (String.Equals(Me._VT_EMPCOMM, value) = false) Then
                Me._VT_EMPCOMM = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_VACOUTS", DbType:="Decimal(18,4)")>  _
    Public Property VT_VACOUTS() As System.Nullable(Of Decimal)
        Get
            Return Me._VT_VACOUTS
        End Get
        Set
            If (Me._VT_VACOUTS.Equals(value) = false) Then
                Me._VT_VACOUTS = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_SUPER", DbType:="Int")>  _
    Public Property VT_SUPER() As System.Nullable(Of Integer)
        Get
            Return Me._VT_SUPER
        End Get
        Set
            If (Me._VT_SUPER.Equals(value) = false) Then
                Me._VT_SUPER = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_SUPERNAME", DbType:="VarChar(40)")>  _
    Public Property VT_SUPERNAME() As String
        Get
            Return Me._VT_SUPERNAME
        End Get
        Set
            If (String.Equals(Me._VT_SUPERNAME, value) = false) Then
                Me._VT_SUPERNAME = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_APPROVED", DbType:="VarChar(15)")>  _
    Public Property VT_APPROVED() As String
        Get
            Return Me._VT_APPROVED
        End Get
        Set
            If (String.Equals(Me._VT_APPROVED, value) = false) Then
                Me._VT_APPROVED = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_SUPERCOMM", DbType:="VarChar(2000)")>  _
    Public Property VT_SUPERCOMM() As String
        Get
            Return Me._VT_SUPERCOMM
        End Get
        Set
            If (String.Equals(Me._VT_SUPERCOMM, value) = false) Then
                Me._VT_SUPERCOMM = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_EMPEMAIL", DbType:="VarChar(50)")>  _
    Public Property VT_EMPEMAIL() As String
        Get
            Return Me._VT_EMPEMAIL
        End Get
        Set
            If (String.Equals(Me._VT_EMPEMAIL, value) = false) Then
                Me._VT_EMPEMAIL = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_SUPEREMAIL", DbType:="VarChar(50)")>  _
    Public Property VT_SUPEREMAIL() As String
        Get
            Return Me._VT_SUPEREMAIL
        End Get
        Set
            If (String.Equals(Me._VT_SUPEREMAIL, value) = false) Then
                Me._VT_SUPEREMAIL = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_LDATE", DbType:="DateTime")>  _
    Public Property VT_LDATE() As System.Nullable(Of Date)
        Get
            Return Me._VT_LDATE
        End Get
        Set
            If (Me._VT_LDATE.Equals(value) = false) Then
                Me._VT_LDATE = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_LTIME", DbType:="VarChar(8)")>  _
    Public Property VT_LTIME() As String
        Get
            Return Me._VT_LTIME
        End Get
        Set
            If (String.Equals(Me._VT_LTIME, value) = false) Then
                Me._VT_LTIME = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_LUSER", DbType:="VarChar(25)")>  _
    Public Property VT_LUSER() As String
        Get
            Return Me._VT_LUSER
        End Get
        Set
            If (String.Equals(Me._VT_LUSER, value) = false) Then
                Me._VT_LUSER = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_DELFLAG", DbType:="Bit")>  _
    Public Property VT_DELFLAG() As System.Nullable(Of Boolean)
        Get
            Return Me._VT_DELFLAG
        End Get
        Set
            If (Me._VT_DELFLAG.Equals(value) = false) Then
                Me._VT_DELFLAG = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_DELDATE", DbType:="DateTime")>  _
    Public Property VT_DELDATE() As System.Nullable(Of Date)
        Get
            Return Me._VT_DELDATE
        End Get
        Set
            If (Me._VT_DELDATE.Equals(value) = false) Then
                Me._VT_DELDATE = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_DELUSER", DbType:="VarChar(25)")>  _
    Public Property VT_DELUSER() As String
        Get
            Return Me._VT_DELUSER
        End Get
        Set
            If (String.Equals(Me._VT_DELUSER, value) = false) Then
                Me._VT_DELUSER = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_REQDATE", DbType:="DateTime")>  _
    Public Property VT_REQDATE() As System.Nullable(Of Date)
        Get
            Return Me._VT_REQDATE
        End Get
        Set
            If (Me._VT_REQDATE.Equals(value) = false) Then
                Me._VT_REQDATE = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_PROCDATE", DbType:="DateTime")>  _
    Public Property VT_PROCDATE() As System.Nullable(Of Date)
        Get
            Return Me._VT_PROCDATE
        End Get
        Set
            If (Me._VT_PROCDATE.Equals(value) = false) Then
                Me._VT_PROCDATE = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_PAYROLL_ID", DbType:="VarChar(15)")>  _
    Public Property VT_PAYROLL_ID() As String
        Get
            Return Me._VT_PAYROLL_ID
        End Get
        Set
            If (String.Equals(Me._VT_PAYROLL_ID, value) = false) Then
                Me._VT_PAYROLL_ID = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_GLNO", DbType:="VarChar(25)")>  _
    Public Property VT_GLNO() As String
        Get
            Return Me._VT_GLNO
        End Get
        Set
            If (String.Equals(Me._VT_GLNO, value) = false) Then
                Me._VT_GLNO = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_USERID", DbType:="VarChar(25)")>  _
    Public Property VT_USERID() As String
        Get
            Return Me._VT_USERID
        End Get
        Set
            If (String.Equals(Me._VT_USERID, value) = false) Then
                Me._VT_USERID = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_INCID", DbType:="Bit")>  _
    Public Property VT_INCID() As System.Nullable(Of Boolean)
        Get
            Return Me._VT_INCID
        End Get
        Set
            If (Me._VT_INCID.Equals(value) = false) Then
                Me._VT_INCID = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_SHIFT", DbType:="VarChar(4)")>  _
    Public Property VT_SHIFT() As String
        Get
            Return Me._VT_SHIFT
        End Get
        Set
            If (String.Equals(Me._VT_SHIFT, value) = false) Then
                Me._VT_SHIFT = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_CHRGCODE", DbType:="VarChar(15)")>  _
    Public Property VT_CHRGCODE() As String
        Get
            Return Me._VT_CHRGCODE
        End Get
        Set
            If (String.Equals(Me._VT_CHRGCODE, value) = false) Then
                Me._VT_CHRGCODE = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_ADD_REQSTATUS", DbType:="VarChar(50)")>  _
    Public Property VT_ADD_REQSTATUS() As String
        Get
            Return Me._VT_ADD_REQSTATUS
        End Get
        Set
            If (String.Equals(Me._VT_ADD_REQSTATUS, value) = false) Then
                Me._VT_ADD_REQSTATUS = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_ADD_COMM", DbType:="VarChar(2000)")>  _
    Public Property VT_ADD_COMM() As String
        Get
            Return Me._VT_ADD_COMM
        End Get
        Set
            If (String.Equals(Me._VT_ADD_COMM, value) = false) Then
                Me._VT_ADD_COMM = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_BANKHRS_EXP", DbType:="DateTime")>  _
    Public Property VT_BANKHRS_EXP() As System.Nullable(Of Date)
        Get
            Return Me._VT_BANKHRS_EXP
        End Get
        Set
            If (Me._VT_BANKHRS_EXP.Equals(value) = false) Then
                Me._VT_BANKHRS_EXP = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_EXCLUDE_HOLIDAY", DbType:="Bit")>  _
    Public Property VT_EXCLUDE_HOLIDAY() As System.Nullable(Of Boolean)
        Get
            Return Me._VT_EXCLUDE_HOLIDAY
        End Get
        Set
            If (Me._VT_EXCLUDE_HOLIDAY.Equals(value) = false) Then
                Me._VT_EXCLUDE_HOLIDAY = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_EXCLUDE_WEEKEND", DbType:="Bit")>  _
    Public Property VT_EXCLUDE_WEEKEND() As System.Nullable(Of Boolean)
        Get
            Return Me._VT_EXCLUDE_WEEKEND
        End Get
        Set
            If (Me._VT_EXCLUDE_WEEKEND.Equals(value) = false) Then
                Me._VT_EXCLUDE_WEEKEND = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_ISCANCELED", DbType:="Bit")>  _
    Public Property VT_ISCANCELED() As System.Nullable(Of Boolean)
        Get
            Return Me._VT_ISCANCELED
        End Get
        Set
            If (Me._VT_ISCANCELED.Equals(value) = false) Then
                Me._VT_ISCANCELED = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_ISWRKLOGGED", DbType:="Bit")>  _
    Public Property VT_ISWRKLOGGED() As System.Nullable(Of Boolean)
        Get
            Return Me._VT_ISWRKLOGGED
        End Get
        Set
            If (Me._VT_ISWRKLOGGED.Equals(value) = false) Then
                Me._VT_ISWRKLOGGED = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_RULESUMMARY", DbType:="VarChar(2000)")>  _
    Public Property VT_RULESUMMARY() As String
        Get
            Return Me._VT_RULESUMMARY
        End Get
        Set
            If (String.Equals(Me._VT_RULESUMMARY, value) = false) Then
                Me._VT_RULESUMMARY = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_FTIME", DbType:="VarChar(8)")>  _
    Public Property VT_FTIME() As String
        Get
            Return Me._VT_FTIME
        End Get
        Set
            If (String.Equals(Me._VT_FTIME, value) = false) Then
                Me._VT_FTIME = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_TTIME", DbType:="VarChar(8)")>  _
    Public Property VT_TTIME() As String
        Get
            Return Me._VT_TTIME
        End Get
        Set
            If (String.Equals(Me._VT_TTIME, value) = false) Then
                Me._VT_TTIME = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_REQID", DbType:="Int")>  _
    Public Property VT_REQID() As System.Nullable(Of Integer)
        Get
            Return Me._VT_REQID
        End Get
        Set
            If (Me._VT_REQID.Equals(value) = false) Then
                Me._VT_REQID = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_ISSCHEDULEREQ", DbType:="Bit")>  _
    Public Property VT_ISSCHEDULEREQ() As System.Nullable(Of Boolean)
        Get
            Return Me._VT_ISSCHEDULEREQ
        End Get
        Set
            If (Me._VT_ISSCHEDULEREQ.Equals(value) = false) Then
                Me._VT_ISSCHEDULEREQ = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_TOTHRS", DbType:="Decimal(18,4)")>  _
    Public Property VT_TOTHRS() As System.Nullable(Of Decimal)
        Get
            Return Me._VT_TOTHRS
        End Get
        Set
            If (Me._VT_TOTHRS.Equals(value) = false) Then
                Me._VT_TOTHRS = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_DAYSTOTAL", DbType:="Int")>  _
    Public Property VT_DAYSTOTAL() As System.Nullable(Of Integer)
        Get
            Return Me._VT_DAYSTOTAL
        End Get
        Set
            If (Me._VT_DAYSTOTAL.Equals(value) = false) Then
                Me._VT_DAYSTOTAL = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_REQTRACKING", DbType:="NVarChar(4000)")>  _
    Public Property VT_REQTRACKING() As String
        Get
            Return Me._VT_REQTRACKING
        End Get
        Set
            If (String.Equals(Me._VT_REQTRACKING, value) = false) Then
                Me._VT_REQTRACKING = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_ISLATE", DbType:="Bit")>  _
    Public Property VT_ISLATE() As System.Nullable(Of Boolean)
        Get
            Return Me._VT_ISLATE
        End Get
        Set
            If (Me._VT_ISLATE.Equals(value) = false) Then
                Me._VT_ISLATE = value
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_PARREQID", DbType:="Int")>  _
    Public Property VT_PARREQID() As System.Nullable(Of Integer)
        Get
            Return Me._VT_PARREQID
        End Get
        Set
            If (Me._VT_PARREQID.Equals(value) = false) Then
                Me._VT_PARREQID = value
            End If
        End Set
    End Property
End Class
