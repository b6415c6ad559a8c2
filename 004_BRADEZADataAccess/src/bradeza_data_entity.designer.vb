Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.HR_TIMESHEET_ARCHIVE")> _
Public Class HR_TIMESHEET_ARCHIVE
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _AD_COMPNO As String

    Private _AD_EMPNBR As System.Nullable(Of Integer)

    Private _AD_DOA As Date

    Private _AD_REASON_TABL As String

    Private _AD_REASON As String

    Private _AD_ATT_ID As Integer

    Private _AD_HRS As System.Nullable(Of Decimal)

    Private _AD_COMM As String

    Private _AD_CHRGCODE As String

    Private _AD_SHIFT As String

    Private _AD_SUPER As System.Nullable(Of Integer)

    Private _AD_INCID As Boolean

    Private _AD_SEN As Boolean

    Private _AD_JOB As String

    Private _AD_SALARY As System.Nullable(Of Decimal)

    Private _AD_SALCD As String

    Private _AD_DHRS As System.Nullable(Of Decimal)

    Private _AD_WHRS As System.Nullable(Of Decimal)

    Private _AD_ORG_TABL As String

    Private _AD_ORG As String

    Private _AD_INDICATOR As Boolean

    Private _AD_WCBNBR As String

    Private _AD_FMLA As Boolean

    Private _AD_LDATE As System.Nullable(Of Date)

    Private _AD_LTIME As String

    Private _AD_LUSER As String

    Private _AD_EMELEA As System.Nullable(Of Boolean)

    Private _AD_POINT As System.Nullable(Of Decimal)

    Private _AD_UPLOAD As String

    Private _AD_CALCHRS As System.Nullable(Of Decimal)

    Private _AD_DISCIPLINE_TABL As String

    Private _AD_DISCIPLINE As String

    Private _AD_HRS_REQ As System.Nullable(Of Decimal)

    Private _AD_APPROVED As String

    Private _AD_PAYROLL_ID As String

    Private _AD_GLNO As String

    Private _AD_PPNBR As System.Nullable(Of Integer)

    Private _AD_FNAME As String

    Private _AD_SURNAME As String

    Private _AD_PPSTART As System.Nullable(Of Date)

    Private _AD_PPEND As System.Nullable(Of Date)

    Private _AD_PROJECT_CODE As String

    Private _AD_MACHINE_NUM As String

    Private _AD_MACHINE_HRS As System.Nullable(Of Decimal)

    Private _AD_MACHINE_RATE As System.Nullable(Of Decimal)

    Private _AD_GENERIC_COMMENTS As String

    Private _AD_USERID As String

    Private _AD_TP As Integer

    Private _AD_REPEAT As String

    Private _AD_BANKHRS_EXP As System.Nullable(Of Date)

    Private _AD_CONSUMED As System.Nullable(Of Decimal)

    Private _AD_PUNCHIN As System.Nullable(Of Date)

    Private _AD_PUNCHOUT As System.Nullable(Of Date)

    Private _AD_REGION_TABL As String

    Private _AD_REGION As String

    Public Sub New()
        MyBase.New()
    End Sub

    <Column(Storage:="_AD_COMPNO", DbType:="VarChar(3)")> _
    Public Property AD_COMPNO() As String
        Get
            Return Me._AD_COMPNO
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_COMPNO, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_COMPNO = value
                Me.SendPropertyChanged("AD_COMPNO")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_EMPNBR", DbType:="Int")> _
    Public Property AD_EMPNBR() As System.Nullable(Of Integer)
        Get
            Return Me._AD_EMPNBR
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._AD_EMPNBR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_EMPNBR = value
                Me.SendPropertyChanged("AD_EMPNBR")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_DOA", DbType:="DateTime NOT NULL")> _
    Public Property AD_DOA() As Date
        Get
            Return Me._AD_DOA
        End Get
        Set(ByVal value As Date)
            If (Date.Compare(Me._AD_DOA, value) <> 0) Then
                Me.SendPropertyChanging()
                Me._AD_DOA = value
                Me.SendPropertyChanged("AD_DOA")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_REASON_TABL", DbType:="VarChar(4)")> _
    Public Property AD_REASON_TABL() As String
        Get
            Return Me._AD_REASON_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_REASON_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_REASON_TABL = value
                Me.SendPropertyChanged("AD_REASON_TABL")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_REASON", DbType:="VarChar(10)")> _
    Public Property AD_REASON() As String
        Get
            Return Me._AD_REASON
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_REASON, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_REASON = value
                Me.SendPropertyChanged("AD_REASON")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_ATT_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property AD_ATT_ID() As Integer
        Get
            Return Me._AD_ATT_ID
        End Get
        Set(ByVal value As Integer)
            If ((Me._AD_ATT_ID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._AD_ATT_ID = value
                Me.SendPropertyChanged("AD_ATT_ID")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_HRS", DbType:="Decimal(18,4)")> _
    Public Property AD_HRS() As System.Nullable(Of Decimal)
        Get
            Return Me._AD_HRS
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._AD_HRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_HRS = value
                Me.SendPropertyChanged("AD_HRS")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_COMM", DbType:="NText", UpdateCheck:=UpdateCheck.Never)> _
    Public Property AD_COMM() As String
        Get
            Return Me._AD_COMM
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_COMM, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_COMM = value
                Me.SendPropertyChanged("AD_COMM")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_CHRGCODE", DbType:="VarChar(15)")> _
    Public Property AD_CHRGCODE() As String
        Get
            Return Me._AD_CHRGCODE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_CHRGCODE, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_CHRGCODE = value
                Me.SendPropertyChanged("AD_CHRGCODE")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_SHIFT", DbType:="VarChar(4)")> _
    Public Property AD_SHIFT() As String
        Get
            Return Me._AD_SHIFT
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_SHIFT, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_SHIFT = value
                Me.SendPropertyChanged("AD_SHIFT")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_SUPER", DbType:="Int")> _
    Public Property AD_SUPER() As System.Nullable(Of Integer)
        Get
            Return Me._AD_SUPER
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._AD_SUPER.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_SUPER = value
                Me.SendPropertyChanged("AD_SUPER")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_INCID", DbType:="Bit NOT NULL")> _
    Public Property AD_INCID() As Boolean
        Get
            Return Me._AD_INCID
        End Get
        Set(ByVal value As Boolean)
            If ((Me._AD_INCID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._AD_INCID = value
                Me.SendPropertyChanged("AD_INCID")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_SEN", DbType:="Bit NOT NULL")> _
    Public Property AD_SEN() As Boolean
        Get
            Return Me._AD_SEN
        End Get
        Set(ByVal value As Boolean)
            If ((Me._AD_SEN = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._AD_SEN = value
                Me.SendPropertyChanged("AD_SEN")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_JOB", DbType:="VarChar(6)")> _
    Public Property AD_JOB() As String
        Get
            Return Me._AD_JOB
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_JOB, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_JOB = value
                Me.SendPropertyChanged("AD_JOB")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_SALARY", DbType:="Decimal(18,4)")> _
    Public Property AD_SALARY() As System.Nullable(Of Decimal)
        Get
            Return Me._AD_SALARY
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._AD_SALARY.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_SALARY = value
                Me.SendPropertyChanged("AD_SALARY")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_SALCD", DbType:="VarChar(1)")> _
    Public Property AD_SALCD() As String
        Get
            Return Me._AD_SALCD
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_SALCD, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_SALCD = value
                Me.SendPropertyChanged("AD_SALCD")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_DHRS", DbType:="Decimal(18,4)")> _
    Public Property AD_DHRS() As System.Nullable(Of Decimal)
        Get
            Return Me._AD_DHRS
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._AD_DHRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_DHRS = value
                Me.SendPropertyChanged("AD_DHRS")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_WHRS", DbType:="Decimal(18,4)")> _
    Public Property AD_WHRS() As System.Nullable(Of Decimal)
        Get
            Return Me._AD_WHRS
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._AD_WHRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_WHRS = value
                Me.SendPropertyChanged("AD_WHRS")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_ORG_TABL", DbType:="VarChar(4)")> _
    Public Property AD_ORG_TABL() As String
        Get
            Return Me._AD_ORG_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_ORG_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_ORG_TABL = value
                Me.SendPropertyChanged("AD_ORG_TABL")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_ORG", DbType:="VarChar(4)")> _
    Public Property AD_ORG() As String
        Get
            Return Me._AD_ORG
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_ORG, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_ORG = value
                Me.SendPropertyChanged("AD_ORG")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_INDICATOR", DbType:="Bit NOT NULL")> _
    Public Property AD_INDICATOR() As Boolean
        Get
            Return Me._AD_INDICATOR
        End Get
        Set(ByVal value As Boolean)
            If ((Me._AD_INDICATOR = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._AD_INDICATOR = value
                Me.SendPropertyChanged("AD_INDICATOR")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_WCBNBR", DbType:="VarChar(20)")> _
    Public Property AD_WCBNBR() As String
        Get
            Return Me._AD_WCBNBR
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_WCBNBR, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_WCBNBR = value
                Me.SendPropertyChanged("AD_WCBNBR")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_FMLA", DbType:="Bit NOT NULL")> _
    Public Property AD_FMLA() As Boolean
        Get
            Return Me._AD_FMLA
        End Get
        Set(ByVal value As Boolean)
            If ((Me._AD_FMLA = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._AD_FMLA = value
                Me.SendPropertyChanged("AD_FMLA")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_LDATE", DbType:="DateTime")> _
    Public Property AD_LDATE() As System.Nullable(Of Date)
        Get
            Return Me._AD_LDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._AD_LDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_LDATE = value
                Me.SendPropertyChanged("AD_LDATE")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_LTIME", DbType:="VarChar(8)")> _
    Public Property AD_LTIME() As String
        Get
            Return Me._AD_LTIME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_LTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_LTIME = value
                Me.SendPropertyChanged("AD_LTIME")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_LUSER", DbType:="VarChar(25)")> _
    Public Property AD_LUSER() As String
        Get
            Return Me._AD_LUSER
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_LUSER, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_LUSER = value
                Me.SendPropertyChanged("AD_LUSER")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_EMELEA", DbType:="Bit")> _
    Public Property AD_EMELEA() As System.Nullable(Of Boolean)
        Get
            Return Me._AD_EMELEA
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._AD_EMELEA.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_EMELEA = value
                Me.SendPropertyChanged("AD_EMELEA")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_POINT", DbType:="Decimal(18,4)")> _
    Public Property AD_POINT() As System.Nullable(Of Decimal)
        Get
            Return Me._AD_POINT
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._AD_POINT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_POINT = value
                Me.SendPropertyChanged("AD_POINT")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_UPLOAD", DbType:="VarChar(1)")> _
    Public Property AD_UPLOAD() As String
        Get
            Return Me._AD_UPLOAD
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_UPLOAD, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_UPLOAD = value
                Me.SendPropertyChanged("AD_UPLOAD")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_CALCHRS", DbType:="Decimal(18,4)")> _
    Public Property AD_CALCHRS() As System.Nullable(Of Decimal)
        Get
            Return Me._AD_CALCHRS
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._AD_CALCHRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_CALCHRS = value
                Me.SendPropertyChanged("AD_CALCHRS")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_DISCIPLINE_TABL", DbType:="VarChar(4)")> _
    Public Property AD_DISCIPLINE_TABL() As String
        Get
            Return Me._AD_DISCIPLINE_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_DISCIPLINE_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_DISCIPLINE_TABL = value
                Me.SendPropertyChanged("AD_DISCIPLINE_TABL")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_DISCIPLINE", DbType:="VarChar(20)")> _
    Public Property AD_DISCIPLINE() As String
        Get
            Return Me._AD_DISCIPLINE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_DISCIPLINE, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_DISCIPLINE = value
                Me.SendPropertyChanged("AD_DISCIPLINE")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_HRS_REQ", DbType:="Decimal(18,4)")> _
    Public Property AD_HRS_REQ() As System.Nullable(Of Decimal)
        Get
            Return Me._AD_HRS_REQ
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._AD_HRS_REQ.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_HRS_REQ = value
                Me.SendPropertyChanged("AD_HRS_REQ")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_APPROVED", DbType:="VarChar(15)")> _
    Public Property AD_APPROVED() As String
        Get
            Return Me._AD_APPROVED
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_APPROVED, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_APPROVED = value
                Me.SendPropertyChanged("AD_APPROVED")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_PAYROLL_ID", DbType:="VarChar(15)")> _
    Public Property AD_PAYROLL_ID() As String
        Get
            Return Me._AD_PAYROLL_ID
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_PAYROLL_ID, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_PAYROLL_ID = value
                Me.SendPropertyChanged("AD_PAYROLL_ID")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_GLNO", DbType:="VarChar(25)")> _
    Public Property AD_GLNO() As String
        Get
            Return Me._AD_GLNO
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_GLNO, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_GLNO = value
                Me.SendPropertyChanged("AD_GLNO")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_PPNBR", DbType:="Int")> _
    Public Property AD_PPNBR() As System.Nullable(Of Integer)
        Get
            Return Me._AD_PPNBR
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._AD_PPNBR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_PPNBR = value
                Me.SendPropertyChanged("AD_PPNBR")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_FNAME", DbType:="VarChar(40)")> _
    Public Property AD_FNAME() As String
        Get
            Return Me._AD_FNAME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_FNAME, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_FNAME = value
                Me.SendPropertyChanged("AD_FNAME")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_SURNAME", DbType:="VarChar(40)")> _
    Public Property AD_SURNAME() As String
        Get
            Return Me._AD_SURNAME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_SURNAME, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_SURNAME = value
                Me.SendPropertyChanged("AD_SURNAME")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_PPSTART", DbType:="DateTime")> _
    Public Property AD_PPSTART() As System.Nullable(Of Date)
        Get
            Return Me._AD_PPSTART
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._AD_PPSTART.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_PPSTART = value
                Me.SendPropertyChanged("AD_PPSTART")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_PPEND", DbType:="DateTime")> _
    Public Property AD_PPEND() As System.Nullable(Of Date)
        Get
            Return Me._AD_PPEND
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._AD_PPEND.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_PPEND = value
                Me.SendPropertyChanged("AD_PPEND")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_PROJECT_CODE", DbType:="VarChar(30)")> _
    Public Property AD_PROJECT_CODE() As String
        Get
            Return Me._AD_PROJECT_CODE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_PROJECT_CODE, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_PROJECT_CODE = value
                Me.SendPropertyChanged("AD_PROJECT_CODE")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_MACHINE_NUM", DbType:="VarChar(15)")> _
    Public Property AD_MACHINE_NUM() As String
        Get
            Return Me._AD_MACHINE_NUM
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_MACHINE_NUM, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_MACHINE_NUM = value
                Me.SendPropertyChanged("AD_MACHINE_NUM")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_MACHINE_HRS", DbType:="Decimal(18,4)")> _
    Public Property AD_MACHINE_HRS() As System.Nullable(Of Decimal)
        Get
            Return Me._AD_MACHINE_HRS
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._AD_MACHINE_HRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_MACHINE_HRS = value
                Me.SendPropertyChanged("AD_MACHINE_HRS")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_MACHINE_RATE", DbType:="Decimal(18,4)")> _
    Public Property AD_MACHINE_RATE() As System.Nullable(Of Decimal)
        Get
            Return Me._AD_MACHINE_RATE
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._AD_MACHINE_RATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_MACHINE_RATE = value
                Me.SendPropertyChanged("AD_MACHINE_RATE")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_GENERIC_COMMENTS", DbType:="NText", UpdateCheck:=UpdateCheck.Never)> _
    Public Property AD_GENERIC_COMMENTS() As String
        Get
            Return Me._AD_GENERIC_COMMENTS
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_GENERIC_COMMENTS, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_GENERIC_COMMENTS = value
                Me.SendPropertyChanged("AD_GENERIC_COMMENTS")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_USERID", DbType:="VarChar(25)")> _
    Public Property AD_USERID() As String
        Get
            Return Me._AD_USERID
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_USERID, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_USERID = value
                Me.SendPropertyChanged("AD_USERID")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_TP", DbType:="Int NOT NULL")> _
    Public Property AD_TP() As Integer
        Get
            Return Me._AD_TP
        End Get
        Set(ByVal value As Integer)
            If ((Me._AD_TP = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._AD_TP = value
                Me.SendPropertyChanged("AD_TP")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_REPEAT", DbType:="VarChar(8)")> _
    Public Property AD_REPEAT() As String
        Get
            Return Me._AD_REPEAT
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_REPEAT, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_REPEAT = value
                Me.SendPropertyChanged("AD_REPEAT")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_BANKHRS_EXP", DbType:="DateTime")> _
    Public Property AD_BANKHRS_EXP() As System.Nullable(Of Date)
        Get
            Return Me._AD_BANKHRS_EXP
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._AD_BANKHRS_EXP.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_BANKHRS_EXP = value
                Me.SendPropertyChanged("AD_BANKHRS_EXP")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_CONSUMED", DbType:="Decimal(18,4)")> _
    Public Property AD_CONSUMED() As System.Nullable(Of Decimal)
        Get
            Return Me._AD_CONSUMED
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._AD_CONSUMED.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_CONSUMED = value
                Me.SendPropertyChanged("AD_CONSUMED")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_PUNCHIN", DbType:="DateTime")> _
    Public Property AD_PUNCHIN() As System.Nullable(Of Date)
        Get
            Return Me._AD_PUNCHIN
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._AD_PUNCHIN.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_PUNCHIN = value
                Me.SendPropertyChanged("AD_PUNCHIN")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_PUNCHOUT", DbType:="DateTime")> _
    Public Property AD_PUNCHOUT() As System.Nullable(Of Date)
        Get
            Return Me._AD_PUNCHOUT
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._AD_PUNCHOUT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_PUNCHOUT = value
                Me.SendPropertyChanged("AD_PUNCHOUT")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_REGION_TABL", DbType:="VarChar(4)")> _
    Public Property AD_REGION_TABL() As String
        Get
            Return Me._AD_REGION_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_REGION_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_REGION_TABL = value
                Me.SendPropertyChanged("AD_REGION_TABL")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_REGION", DbType:="VarChar(20)")> _
    Public Property AD_REGION() As String
        Get
            Return Me._AD_REGION
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_REGION, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_REGION = value
                Me.SendPropertyChanged("AD_REGION")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

End Class

<Table(Name:="dbo.HR_EMPLIST_WRK")> _
Public Class HR_EMPLIST_WRK

    Private _TT_COMPNO As String

    Private _TT_EMPNBR As System.Nullable(Of Integer)

    Private _TT_FNAME As String

    Private _TT_SURNAME As String

    Private _TT_DOH As System.Nullable(Of Date)

    Private _TT_WRKEMP As String

    Public Sub New()
        MyBase.New()
    End Sub

    <Column(Storage:="_TT_COMPNO", DbType:="VarChar(3)")> _
    Public Property TT_COMPNO() As String
        Get
            Return Me._TT_COMPNO
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._TT_COMPNO, value) = False) Then
                Me._TT_COMPNO = value
            End If
        End Set
    End Property

    <Column(Storage:="_TT_EMPNBR", DbType:="Int")> _
    Public Property TT_EMPNBR() As System.Nullable(Of Integer)
        Get
            Return Me._TT_EMPNBR
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._TT_EMPNBR.Equals(value) = False) Then
                Me._TT_EMPNBR = value
            End If
        End Set
    End Property

    <Column(Storage:="_TT_FNAME", DbType:="VarChar(40)")> _
    Public Property TT_FNAME() As String
        Get
            Return Me._TT_FNAME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._TT_FNAME, value) = False) Then
                Me._TT_FNAME = value
            End If
        End Set
    End Property

    <Column(Storage:="_TT_SURNAME", DbType:="VarChar(40)")> _
    Public Property TT_SURNAME() As String
        Get
            Return Me._TT_SURNAME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._TT_SURNAME, value) = False) Then
                Me._TT_SURNAME = value
            End If
        End Set
    End Property

    <Column(Storage:="_TT_DOH", DbType:="DateTime")> _
    Public Property TT_DOH() As System.Nullable(Of Date)
        Get
            Return Me._TT_DOH
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._TT_DOH.Equals(value) = False) Then
                Me._TT_DOH = value
            End If
        End Set
    End Property

    <Column(Storage:="_TT_WRKEMP", DbType:="VarChar(25)")> _
    Public Property TT_WRKEMP() As String
        Get
            Return Me._TT_WRKEMP
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._TT_WRKEMP, value) = False) Then
                Me._TT_WRKEMP = value
            End If
        End Set
    End Property

End Class
