' Maps one row of the dbo.HR_TIMESHEET table to an object for LINQ to SQL. Each mapped property is
' backed by a private field, and the mapping reads and writes that field directly through its
' Storage name. Every mapped setter compares the incoming value with the field. Only when they
' differ does it raise PropertyChanging, store the value and then raise PropertyChanged with the
' property's name, which is how a tracking data context learns the row must be updated. Two
' members sit outside the mapping: REASON_DESC opens its own data context to turn AD_REASON into a
' description, and FULL_NAME joins the two name fields.
Imports System.ComponentModel
Imports System.Data.Linq.Mapping

''' <summary>
''' The Table attribute binds the class to dbo.HR_TIMESHEET, and only members carrying a Column
''' attribute take part in queries, inserts and updates. REASON_DESC and FULL_NAME have no Column
''' attribute, so they are never read from or written to this table.
''' </summary>
<Table(Name:="dbo.HR_TIMESHEET")>
Public Class HR_TIMESHEET
    Inherits BaseEntity
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' One shared instance serves every PropertyChanging notification from every HR_TIMESHEET
    ''' object, so raising that event allocates nothing. Sharing works because the arguments carry
    ''' no per-call data, but their property name is empty. A PropertyChanging handler therefore
    ''' learns that this object is about to change, not which property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' These fields hold the column values. Because each Column attribute names its field as
    ''' Storage, LINQ to SQL fills the fields directly when it loads a row, so loading raises no
    ''' change events. Code that assigns a field directly instead of going through its property also
    ''' bypasses change tracking.
    ''' </summary>
    Private _AD_COMPNO As String
    ''' <summary>
    ''' Nullable fields map to columns that allow NULL. Non-nullable value types, such as the
    ''' Boolean flags, _AD_TP and _AD_ATT_ID, map to NOT NULL columns, so a new object carries their
    ''' defaults (False, zero) into an insert unless they are set.
    ''' </summary>
    Private _AD_EMPNBR As Integer?
    ''' <summary>
    ''' A new object leaves this at the default Date value, which is earlier than anything a SQL
    ''' DateTime column accepts. An insert that never sets AD_DOA therefore fails when changes are
    ''' submitted.
    ''' </summary>
    Private _AD_DOA As Date
    Private _AD_REASON_TABL As String
    Private _AD_REASON As String
    ''' <summary>
    ''' Stays zero on a new object until the database assigns the identity value during insert.
    ''' </summary>
    Private _AD_ATT_ID As Integer
    Private _AD_HRS As Decimal?
    Private _AD_COMM As String
    Private _AD_CHRGCODE As String
    Private _AD_SHIFT As String
    Private _AD_SUPER As Integer?
    Private _AD_INCID As Boolean
    Private _AD_SEN As Boolean
    Private _AD_JOB As String
    Private _AD_SALARY As Decimal?
    Private _AD_SALCD As String
    Private _AD_DHRS As Decimal?
    Private _AD_WHRS As Decimal?
    Private _AD_ORG_TABL As String
    Private _AD_ORG As String
    Private _AD_INDICATOR As Boolean
    Private _AD_WCBNBR As String
    Private _AD_FMLA As Boolean
    Private _AD_LDATE As Date?
    Private _AD_LTIME As String
    Private _AD_LUSER As String
    Private _AD_EMELEA As Boolean?
    Private _AD_POINT As Decimal?
    Private _AD_UPLOAD As String
    Private _AD_CALCHRS As Decimal?
    Private _AD_DISCIPLINE_TABL As String
    Private _AD_DISCIPLINE As String
    Private _AD_HRS_REQ As Decimal?
    Private _AD_APPROVED As String
    Private _AD_PAYROLL_ID As String
    Private _AD_GLNO As String
    Private _AD_PPNBR As Integer?
    Private _AD_FNAME As String
    Private _AD_SURNAME As String
    Private _AD_PPSTART As Date?
    Private _AD_PPEND As Date?
    Private _AD_PROJECT_CODE As String
    Private _AD_MACHINE_NUM As String
    Private _AD_MACHINE_HRS As Decimal?
    Private _AD_MACHINE_RATE As Decimal?
    Private _AD_GENERIC_COMMENTS As String
    Private _AD_USERID As String
    Private _AD_TP As Integer
    Private _AD_REPEAT As String
    Private _AD_BANKHRS_EXP As Date?
    Private _AD_CONSUMED As Decimal?
    Private _AD_PUNCHIN As Date?
    Private _AD_PUNCHOUT As Date?
    Private _AD_REGION_TABL As String
    Private _AD_REGION As String

    ''' <summary>
    ''' When an entity offers this event, LINQ to SQL listens to it to take a copy of the original
    ''' values before the first change. That copy is what lets it work out which columns to write
    ''' and what to compare for concurrency.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' Raised after a value is stored, carrying the property name, for data bindings and any other
    ''' listeners.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#Region " Override Base Functions"

#Region "Reason Description"
    ''' <summary>
    ''' Holds the description last computed or set. The getter below overwrites it on every read, so
    ''' a value given through the setter lasts only until the next Get.
    ''' </summary>
    Protected _rd As String
    ''' <summary>
    ''' Overrides the base class's REASON_DESC. Each read opens a new INFOHRDBDataContext and looks
    ''' the code up, so every read costs a database round trip, for example once per row when a list
    ''' of timesheets is shown.
    ''' </summary>
    Public Overrides Property REASON_DESC() As String
        Get
            Try
                ' The Using block disposes the context on the normal return and also when the
                ' lookup throws, before the Catch below runs.
                Using ctx As INFOHRDBDataContext = INFOHRDBDataContext.CreateContext
                    ' Asks GetCodeDesc for the description of the current AD_REASON under the
                    ' fixed table code "ADRE". The result passes through Util.SafeString before
                    ' the empty test on the next line.
                    _rd = Util.SafeString(ctx.GetCodeDesc(Me.AD_REASON, "ADRE"))
                    ' When the lookup gives an empty description, the reason code itself is
                    ' returned instead of a blank, so a code with no entry still shows something.
                    ' IIf evaluates both branches, so SafeString(AD_REASON) runs even when a
                    ' description was found. IIf also returns Object, which is converted back to
                    ' String on return.
                    Return IIf(_rd = "", Util.SafeString(Me.AD_REASON), _rd)
                End Using ' Using disposes of the data context
            Catch ex As Exception
                ' Any exception, whether from creating the context or from the lookup, falls back
                ' to the raw AD_REASON value without SafeString. Reading the description therefore
                ' does not raise to the caller.
                Return Me.AD_REASON
            End Try
        End Get
        Set(ByVal value As String)
            ' Stores into the same field the getter recomputes, so the stored value is not what
            ' the next Get returns.
            _rd = value
        End Set
    End Property
#End Region

#End Region

    ''' <summary>
    ''' Computed on every read and not mapped, so it is never saved. It raises no change
    ''' notification of its own when AD_SURNAME or AD_FNAME change.
    ''' </summary>
    Public ReadOnly Property FULL_NAME() As String
        Get
            ' Surname, then a comma and a space, then first name: surname "A" and first name "B"
            ' give "A, B". String + in Visual Basic treats Nothing as empty, so with both names
            ' unset the result is ", ".
            Return AD_SURNAME + ", " + AD_FNAME
        End Get
    End Property

    ''' <summary>
    ''' Adds nothing beyond BaseEntity's constructor, so every field starts at its type default:
    ''' Nothing for strings and nullables, False for flags, zero for integers.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The setter does not check the length against the VarChar(3) column. The same holds for every
    ''' VarChar property below.
    ''' </summary>
    <Column(Storage:="_AD_COMPNO", DbType:="VarChar(3)")>
    Public Property AD_COMPNO() As String
        Get
            Return Me._AD_COMPNO
        End Get
        Set(ByVal value As String)
            ' Shared String.Equals accepts Nothing on either side and compares ordinally and
            ' case-sensitively. Nothing against Nothing is equal, so no events fire. "ab" against
            ' "AB" differ, so events fire and the row counts as changed. Nothing against "" also
            ' differ, so clearing a null to an empty string marks the row modified.
            If (String.Equals(Me._AD_COMPNO, value) = False) Then
                ' This must come before the assignment: the change tracker copies the original
                ' values when PropertyChanging fires, and after the store the old value would be
                ' gone.
                Me.SendPropertyChanging()
                Me._AD_COMPNO = value
                ' Raised after the store so a listener reading the property sees the new value.
                ' The name must match the property name exactly, since bindings match on it.
                Me.SendPropertyChanged("AD_COMPNO")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_EMPNBR", DbType:="Int")>
    Public Property AD_EMPNBR() As Integer?
        Get
            Return Me._AD_EMPNBR
        End Get
        Set(ByVal value As Integer?)
            ' Nullable Equals treats two empty values as equal but an empty value as different
            ' from 0. Field 5 with value 5 raises nothing, while field Nothing with value 0 raises
            ' both events.
            If (Me._AD_EMPNBR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_EMPNBR = value
                Me.SendPropertyChanged("AD_EMPNBR")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NOT NULL in the database and a plain Date here, so NULL cannot be represented; see the
    ''' default-value note on its field.
    ''' </summary>
    <Column(Storage:="_AD_DOA", DbType:="DateTime NOT NULL")>
    Public Property AD_DOA() As Date
        Get
            Return Me._AD_DOA
        End Get
        Set(ByVal value As Date)
            ' Date equality compares the full tick count, so a time that differs only by a
            ' fraction of a second still counts as a change.
            If ((Me._AD_DOA = value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_DOA = value
                Me.SendPropertyChanged("AD_DOA")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_REASON_TABL", DbType:="VarChar(4)")>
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

    ''' <summary>
    ''' Holds the code that REASON_DESC looks up, so changing it changes the next description read.
    ''' </summary>
    <Column(Storage:="_AD_REASON", DbType:="VarChar(10)")>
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

    ''' <summary>
    ''' IsPrimaryKey makes this column identify the row in generated UPDATE and DELETE statements.
    ''' IsDbGenerated leaves it out of INSERT so the database's IDENTITY supplies it.
    ''' AutoSync.OnInsert reads the generated value back into _AD_ATT_ID, so the object knows its
    ''' key right after submitting. A value set by hand on a new object does not choose the key.
    ''' </summary>
    <Column(Storage:="_AD_ATT_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property AD_ATT_ID() As Integer
        Get
            Return Me._AD_ATT_ID
        End Get
        Set(ByVal value As Integer)
            If ((Me._AD_ATT_ID = value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_ATT_ID = value
                Me.SendPropertyChanged("AD_ATT_ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal(18,4) keeps at most four decimal places and fourteen integer digits. The same limits
    ''' apply to every Decimal(18,4) property below.
    ''' </summary>
    <Column(Storage:="_AD_HRS", DbType:="Decimal(18,4)")>
    Public Property AD_HRS() As Decimal?
        Get
            Return Me._AD_HRS
        End Get
        Set(ByVal value As Decimal?)
            ' Decimal equality is numeric, not textual, so 8.0 and 8.00 compare equal and
            ' reassigning one over the other raises no events.
            If (Me._AD_HRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_HRS = value
                Me.SendPropertyChanged("AD_HRS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' UpdateCheck.Never keeps this column out of the WHERE clause LINQ to SQL builds to detect
    ''' concurrent edits. SQL Server cannot compare NText values with =, so the check could not be
    ''' written for it. As a result, an edit by someone else to this column alone is not reported as
    ''' a conflict.
    ''' </summary>
    <Column(Storage:="_AD_COMM", DbType:="NText", UpdateCheck:=UpdateCheck.Never)>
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

    <Column(Storage:="_AD_CHRGCODE", DbType:="VarChar(15)")>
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

    <Column(Storage:="_AD_SHIFT", DbType:="VarChar(4)")>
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

    <Column(Storage:="_AD_SUPER", DbType:="Int")>
    Public Property AD_SUPER() As Integer?
        Get
            Return Me._AD_SUPER
        End Get
        Set(ByVal value As Integer?)
            If (Me._AD_SUPER.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_SUPER = value
                Me.SendPropertyChanged("AD_SUPER")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Bit NOT NULL maps to a plain Boolean, so a new object inserts False unless it is set. The
    ''' other Bit NOT NULL flags behave the same way.
    ''' </summary>
    <Column(Storage:="_AD_INCID", DbType:="Bit NOT NULL")>
    Public Property AD_INCID() As Boolean
        Get
            Return Me._AD_INCID
        End Get
        Set(ByVal value As Boolean)
            If ((Me._AD_INCID = value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_INCID = value
                Me.SendPropertyChanged("AD_INCID")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_SEN", DbType:="Bit NOT NULL")>
    Public Property AD_SEN() As Boolean
        Get
            Return Me._AD_SEN
        End Get
        Set(ByVal value As Boolean)
            If ((Me._AD_SEN = value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_SEN = value
                Me.SendPropertyChanged("AD_SEN")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_JOB", DbType:="VarChar(6)")>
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

    <Column(Storage:="_AD_SALARY", DbType:="Decimal(18,4)")>
    Public Property AD_SALARY() As Decimal?
        Get
            Return Me._AD_SALARY
        End Get
        Set(ByVal value As Decimal?)
            If (Me._AD_SALARY.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_SALARY = value
                Me.SendPropertyChanged("AD_SALARY")
            End If
        End Set
    End Property

    ''' <summary>
    ''' VarChar(1) holds a single character.
    ''' </summary>
    <Column(Storage:="_AD_SALCD", DbType:="VarChar(1)")>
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

    <Column(Storage:="_AD_DHRS", DbType:="Decimal(18,4)")>
    Public Property AD_DHRS() As Decimal?
        Get
            Return Me._AD_DHRS
        End Get
        Set(ByVal value As Decimal?)
            If (Me._AD_DHRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_DHRS = value
                Me.SendPropertyChanged("AD_DHRS")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_WHRS", DbType:="Decimal(18,4)")>
    Public Property AD_WHRS() As Decimal?
        Get
            Return Me._AD_WHRS
        End Get
        Set(ByVal value As Decimal?)
            If (Me._AD_WHRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_WHRS = value
                Me.SendPropertyChanged("AD_WHRS")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_ORG_TABL", DbType:="VarChar(4)")>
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

    <Column(Storage:="_AD_ORG", DbType:="VarChar(4)")>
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

    <Column(Storage:="_AD_INDICATOR", DbType:="Bit NOT NULL")>
    Public Property AD_INDICATOR() As Boolean
        Get
            Return Me._AD_INDICATOR
        End Get
        Set(ByVal value As Boolean)
            If ((Me._AD_INDICATOR = value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_INDICATOR = value
                Me.SendPropertyChanged("AD_INDICATOR")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_WCBNBR", DbType:="VarChar(20)")>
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

    <Column(Storage:="_AD_FMLA", DbType:="Bit NOT NULL")>
    Public Property AD_FMLA() As Boolean
        Get
            Return Me._AD_FMLA
        End Get
        Set(ByVal value As Boolean)
            If ((Me._AD_FMLA = value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_FMLA = value
                Me.SendPropertyChanged("AD_FMLA")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable DateTime: Nothing is written as NULL, and any set value must still fall in SQL
    ''' DateTime's range.
    ''' </summary>
    <Column(Storage:="_AD_LDATE", DbType:="DateTime")>
    Public Property AD_LDATE() As Date?
        Get
            Return Me._AD_LDATE
        End Get
        Set(ByVal value As Date?)
            If (Me._AD_LDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_LDATE = value
                Me.SendPropertyChanged("AD_LDATE")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_LTIME", DbType:="VarChar(8)")>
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

    <Column(Storage:="_AD_LUSER", DbType:="VarChar(25)")>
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

    ''' <summary>
    ''' Unlike the other flags this Bit column allows NULL, giving three states. Equals tells
    ''' Nothing apart from False, so changing Nothing to False raises both events.
    ''' </summary>
    <Column(Storage:="_AD_EMELEA", DbType:="Bit")>
    Public Property AD_EMELEA() As Boolean?
        Get
            Return Me._AD_EMELEA
        End Get
        Set(ByVal value As Boolean?)
            ' Same nullable comparison as the other nullable setters: Nothing to Nothing is no
            ' change, but Nothing to False or True is.
            If (Me._AD_EMELEA.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_EMELEA = value
                Me.SendPropertyChanged("AD_EMELEA")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_POINT", DbType:="Decimal(18,4)")>
    Public Property AD_POINT() As Decimal?
        Get
            Return Me._AD_POINT
        End Get
        Set(ByVal value As Decimal?)
            If (Me._AD_POINT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_POINT = value
                Me.SendPropertyChanged("AD_POINT")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_UPLOAD", DbType:="VarChar(1)")>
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

    <Column(Storage:="_AD_CALCHRS", DbType:="Decimal(18,4)")>
    Public Property AD_CALCHRS() As Decimal?
        Get
            Return Me._AD_CALCHRS
        End Get
        Set(ByVal value As Decimal?)
            If (Me._AD_CALCHRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_CALCHRS = value
                Me.SendPropertyChanged("AD_CALCHRS")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_DISCIPLINE_TABL", DbType:="VarChar(4)")>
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

    <Column(Storage:="_AD_DISCIPLINE", DbType:="VarChar(20)")>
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

    <Column(Storage:="_AD_HRS_REQ", DbType:="Decimal(18,4)")>
    Public Property AD_HRS_REQ() As Decimal?
        Get
            Return Me._AD_HRS_REQ
        End Get
        Set(ByVal value As Decimal?)
            If (Me._AD_HRS_REQ.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_HRS_REQ = value
                Me.SendPropertyChanged("AD_HRS_REQ")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_APPROVED", DbType:="VarChar(15)")>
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

    <Column(Storage:="_AD_PAYROLL_ID", DbType:="VarChar(15)")>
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

    <Column(Storage:="_AD_GLNO", DbType:="VarChar(25)")>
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

    <Column(Storage:="_AD_PPNBR", DbType:="Int")>
    Public Property AD_PPNBR() As Integer?
        Get
            Return Me._AD_PPNBR
        End Get
        Set(ByVal value As Integer?)
            If (Me._AD_PPNBR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_PPNBR = value
                Me.SendPropertyChanged("AD_PPNBR")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Feeds FULL_NAME. Its change notification names only AD_FNAME, so a binding to FULL_NAME is
    ''' not told to refresh.
    ''' </summary>
    <Column(Storage:="_AD_FNAME", DbType:="VarChar(40)")>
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

    ''' <summary>
    ''' Feeds FULL_NAME and, like AD_FNAME, notifies only under its own name.
    ''' </summary>
    <Column(Storage:="_AD_SURNAME", DbType:="VarChar(40)")>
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

    <Column(Storage:="_AD_PPSTART", DbType:="DateTime")>
    Public Property AD_PPSTART() As Date?
        Get
            Return Me._AD_PPSTART
        End Get
        Set(ByVal value As Date?)
            If (Me._AD_PPSTART.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_PPSTART = value
                Me.SendPropertyChanged("AD_PPSTART")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_PPEND", DbType:="DateTime")>
    Public Property AD_PPEND() As Date?
        Get
            Return Me._AD_PPEND
        End Get
        Set(ByVal value As Date?)
            If (Me._AD_PPEND.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_PPEND = value
                Me.SendPropertyChanged("AD_PPEND")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_PROJECT_CODE", DbType:="VarChar(30)")>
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

    <Column(Storage:="_AD_MACHINE_NUM", DbType:="VarChar(15)")>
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

    <Column(Storage:="_AD_MACHINE_HRS", DbType:="Decimal(18,4)")>
    Public Property AD_MACHINE_HRS() As Decimal?
        Get
            Return Me._AD_MACHINE_HRS
        End Get
        Set(ByVal value As Decimal?)
            If (Me._AD_MACHINE_HRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_MACHINE_HRS = value
                Me.SendPropertyChanged("AD_MACHINE_HRS")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_MACHINE_RATE", DbType:="Decimal(18,4)")>
    Public Property AD_MACHINE_RATE() As Decimal?
        Get
            Return Me._AD_MACHINE_RATE
        End Get
        Set(ByVal value As Decimal?)
            If (Me._AD_MACHINE_RATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_MACHINE_RATE = value
                Me.SendPropertyChanged("AD_MACHINE_RATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The second NText column, with the same exclusion from the concurrency check as AD_COMM.
    ''' </summary>
    <Column(Storage:="_AD_GENERIC_COMMENTS", DbType:="NText", UpdateCheck:=UpdateCheck.Never)>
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

    <Column(Storage:="_AD_USERID", DbType:="VarChar(25)")>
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

    ''' <summary>
    ''' Int NOT NULL mapped to a plain Integer, so a new object inserts zero unless it is set.
    ''' </summary>
    <Column(Storage:="_AD_TP", DbType:="Int NOT NULL")>
    Public Property AD_TP() As Integer
        Get
            Return Me._AD_TP
        End Get
        Set(ByVal value As Integer)
            If ((Me._AD_TP = value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_TP = value
                Me.SendPropertyChanged("AD_TP")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_REPEAT", DbType:="VarChar(8)")>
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

    <Column(Storage:="_AD_BANKHRS_EXP", DbType:="DateTime")>
    Public Property AD_BANKHRS_EXP() As Date?
        Get
            Return Me._AD_BANKHRS_EXP
        End Get
        Set(ByVal value As Date?)
            If (Me._AD_BANKHRS_EXP.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_BANKHRS_EXP = value
                Me.SendPropertyChanged("AD_BANKHRS_EXP")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_CONSUMED", DbType:="Decimal(18,4)")>
    Public Property AD_CONSUMED() As Decimal?
        Get
            Return Me._AD_CONSUMED
        End Get
        Set(ByVal value As Decimal?)
            If (Me._AD_CONSUMED.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_CONSUMED = value
                Me.SendPropertyChanged("AD_CONSUMED")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable DateTime. The class puts no rule on how AD_PUNCHIN and AD_PUNCHOUT relate to each
    ''' other or to the hours columns.
    ''' </summary>
    <Column(Storage:="_AD_PUNCHIN", DbType:="DateTime")>
    Public Property AD_PUNCHIN() As Date?
        Get
            Return Me._AD_PUNCHIN
        End Get
        Set(ByVal value As Date?)
            If (Me._AD_PUNCHIN.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_PUNCHIN = value
                Me.SendPropertyChanged("AD_PUNCHIN")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_PUNCHOUT", DbType:="DateTime")>
    Public Property AD_PUNCHOUT() As Date?
        Get
            Return Me._AD_PUNCHOUT
        End Get
        Set(ByVal value As Date?)
            If (Me._AD_PUNCHOUT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_PUNCHOUT = value
                Me.SendPropertyChanged("AD_PUNCHOUT")
            End If
        End Set
    End Property

    <Column(Storage:="_AD_REGION_TABL", DbType:="VarChar(4)")>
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

    ''' <summary>
    ''' Adding a column means a private field, a Column attribute whose Storage names that field
    ''' exactly, and a setter that follows the same compare, changing, store, changed order.
    ''' </summary>
    <Column(Storage:="_AD_REGION", DbType:="VarChar(20)")>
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

    ''' <summary>
    ''' Overridable so a subclass can add work around the notification. It always passes the shared
    ''' empty-named arguments.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the hidden delegate field Visual Basic creates for the event.
        ' It is Nothing when no handler is attached, for example on an object not tracked by a
        ' context and not bound to anything, and then the raise is skipped.
        If ((Me.PropertyChangingEvent Is Nothing) = False) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the changing notification, this one builds new arguments on each call so listeners
    ''' receive the name of the property that changed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Me.PropertyChangedEvent Is Nothing) = False) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

End Class
