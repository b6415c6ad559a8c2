' Maps one row of the dbo.HR_ATTENDANCE table to a LINQ to SQL entity, with one property per
' column. Each property is backed by one of the private fields at the end of the class. Every
' column setter runs the same sequence: compare the incoming value with the stored one, and only
' on a difference raise PropertyChanging, store the value, then raise PropertyChanged with the
' column's name. That sequence is what lets LINQ to SQL change tracking and data binding see
' edits. A few unmapped properties add display values: a weekday name taken from AD_DOA, and two
' text lookups made through a data context the entity creates for itself on first use.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

''' <summary>
''' The table name here and the Storage name on each column are matched by LINQ to SQL at runtime,
''' so a mismatch shows up when the mapping is first used by a query or SubmitChanges, not when the
''' project compiles.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HR_ATTENDANCE")> _
Public Class HR_ATTENDANCE
    Inherits BaseEntity
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Raises PropertyChanging before a field is overwritten, always with the one shared argument
    ''' object whose property name is empty, so listeners learn that something is about to change
    ''' but not which column. Because it is Overridable, a subclass can replace the behaviour for
    ''' every setter at once.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        ' Checks the event's backing delegate first, so nothing is raised while no handler is
        ' attached.
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Called after the field has been assigned, so handlers that read the property back see the
    ''' new value. The name passed in is the literal string each setter supplies, and a typo there
    ''' would announce a name that matches no property.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' Holds the last reason text computed by REASON_DESC or assigned through its setter. The
    ''' getter overwrites it on every read, so an assigned value is not what the next read returns.
    ''' </summary>
    Protected _rd As String
    ''' <summary>
    ''' Stays Nothing until LocalContext is first read; nothing else in this class assigns it,
    ''' though as a Protected field a subclass can.
    ''' </summary>
    Protected _ctx As INFOHRDBDataContext


    ''' <summary>
    ''' Creates the data context on first read and returns the same instance afterwards, so every
    ''' lookup this entity makes shares one context. It is a new instance owned by this entity, not
    ''' a context passed in from outside.
    ''' </summary>
    Public ReadOnly Property LocalContext As INFOHRDBDataContext
        Get
            If (_ctx Is Nothing) Then
                _ctx = New INFOHRDBDataContext()
            End If
            Return _ctx
        End Get
    End Property


    ''' <summary>
    ''' An unmapped value, never sent to the database. It formats AD_DOA with the "dddd" pattern,
    ''' which gives the full day name in the current thread culture: a Tuesday value reads "Tuesday"
    ''' under an English culture and "mardi" under a French one.
    ''' </summary>
    Public ReadOnly Property WeekDay() As String
        Get
            ' Nullable.Value throws InvalidOperationException when AD_DOA is Nothing, so reading
            ' WeekDay on a row without that date fails instead of returning an empty string.
            Return AD_DOA.Value.ToString("dddd")
        End Get
    End Property

    ''' <summary>
    ''' Shadows hides a same-named BaseEntity member only while the object is typed as
    ''' HR_ATTENDANCE; through a BaseEntity reference, the base member is used instead. Each read
    ''' calls GetEMPName on the local context with the nullable AD_EMPNBR, so nothing is cached and
    ''' the result is whatever that call returns at that moment.
    ''' </summary>
    Public Shadows ReadOnly Property EMPLOYEE_FULLNAME As String
        Get
            Return LocalContext.GetEMPName(AD_EMPNBR)
        End Get
    End Property

    ''' <summary>
    ''' Overrides the BaseEntity member, so this version runs even through a base reference. The
    ''' getter looks up AD_REASON in the code table named by the literal "ADRE", not by the value of
    ''' AD_REASON_TABL. It falls back to the code itself when the description comes back empty, and
    ''' to the raw AD_REASON when the lookup throws.
    ''' </summary>
    Public Overrides Property REASON_DESC() As String
        Get
            Try
                ' The lookup runs on every read. Its result is kept in _rd, but that stored value
                ' is never used to skip a later lookup.
                _rd = Util.SafeString(LocalContext.GetCodeDesc(AD_REASON, "ADRE"))
                ' IIf evaluates both branches before choosing and returns Object, so
                ' SafeString(AD_REASON) runs even when a description was found, and the chosen
                ' value is converted back to String on return. Example: with AD_REASON "SICK" and
                ' an empty description, the getter returns SafeString("SICK"); with a non-empty
                ' description, it returns that description.
                Return IIf(_rd = "", Util.SafeString(AD_REASON), _rd)
            Catch ex As Exception
                ' Any exception from creating the context or from the lookup is swallowed here.
                ' The raw code is returned without SafeString, so this path returns Nothing when
                ' AD_REASON is Nothing.
                Return AD_REASON
            End Try

        End Get
        Set(value As String)
            ' Only stores the text in _rd. The getter replaces _rd before returning, so the
            ' assigned text does not change what REASON_DESC returns, and no change notification
            ' is raised.
            _rd = value
        End Set
    End Property


    ''' <summary>
    ''' Shared by every instance and every setter, so SendPropertyChanging allocates nothing per
    ''' call. Its empty property name is the only name a PropertyChanging handler ever receives from
    ''' this class.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Only the base constructor runs, so every field starts at its type's default. Strings and
    ''' Nullable columns are Nothing, AD_ATT_ID is 0, and the Bit NOT NULL flags are False until
    ''' they are set or loaded.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' String setters compare with the shared String.Equals, which is ordinal, case-sensitive and
    ''' accepts Nothing on either side. "abc" replacing "ABC" raises both events, Nothing replacing
    ''' "" does too, and Nothing replacing Nothing raises none. The VarChar(3) size exists only in
    ''' the mapping; the setter accepts any length.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_COMPNO", DbType:="VarChar(3)")> _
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

    ''' <summary>
    ''' Nullable setters use Nullable.Equals, so Nothing replacing Nothing counts as no change,
    ''' while 5 replacing Nothing or Nothing replacing 5 does. This value, Nothing included, is what
    ''' EMPLOYEE_FULLNAME passes to GetEMPName.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_EMPNBR", DbType:="Int")> _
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

    ''' <summary>
    ''' WeekDay depends on this having a value. Date equality compares ticks, so reassigning the
    ''' same date and time raises nothing, while a value that differs only in its time of day raises
    ''' both events.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_DOA", DbType:="DateTime")> _
    Public Property AD_DOA() As System.Nullable(Of Date)
        Get
            Return Me._AD_DOA
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._AD_DOA.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_DOA = value
                Me.SendPropertyChanged("AD_DOA")
            End If
        End Set
    End Property

    ''' <summary>
    ''' One of several VarChar(4) columns ending in _TABL that sit beside a code column. This class
    ''' only stores them and never uses one to resolve its code, REASON_DESC included.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_REASON_TABL", DbType:="VarChar(4)")> _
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
    ''' This is the code REASON_DESC resolves. Changing it notifies only "AD_REASON", so a bound
    ''' display of REASON_DESC is not told to refresh.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_REASON", DbType:="VarChar(10)")> _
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
    ''' Primary key filled in by the database. IsDbGenerated keeps it out of the INSERT that LINQ to
    ''' SQL builds, and AutoSync.OnInsert reads the new identity back into _AD_ATT_ID after the
    ''' insert, writing the Storage field directly rather than going through this setter. On a new
    ''' entity it reads 0 until SubmitChanges has inserted the row.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_ATT_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property AD_ATT_ID() As Integer
        Get
            Return Me._AD_ATT_ID
        End Get
        Set(ByVal value As Integer)
            ' Integer and Boolean values cannot be Nothing, so these setters compare with =; the
            ' form (a = b) = False is simply a not-equal test.
            If ((Me._AD_ATT_ID = value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_ATT_ID = value
                Me.SendPropertyChanged("AD_ATT_ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal(18,4) columns keep four decimal places. Decimal equality compares numeric value, not
    ''' scale, so assigning 8.00 over a stored 8.0 counts as no change and raises nothing.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_HRS", DbType:="Decimal(18,4)")> _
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

    ''' <summary>
    ''' The widest text column, VarChar(4000). As with the other text columns, the length is
    ''' declared only in the mapping and is not checked here.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_COMM", DbType:="VarChar(4000)")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_CHRGCODE", DbType:="VarChar(15)")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_SHIFT", DbType:="VarChar(4)")> _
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

    ''' <summary>
    ''' An Int column the database may leave NULL, unlike AD_ATT_ID, so callers must check HasValue
    ''' before reading Value.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_SUPER", DbType:="Int")> _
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

    ''' <summary>
    ''' Bit NOT NULL maps to a plain Boolean, so there is no unset state and a new entity inserts
    ''' False unless the flag was set. Setting False on a fresh entity raises no events, because the
    ''' field already holds False.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_INCID", DbType:="Bit NOT NULL")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_SEN", DbType:="Bit NOT NULL")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_JOB", DbType:="VarChar(6)")> _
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

    ''' <summary>
    ''' Stored as its own column on each row; nothing in this class derives it from the hour columns
    ''' or anything else.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_SALARY", DbType:="Decimal(18,4)")> _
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

    ''' <summary>
    ''' VarChar(1) is mapped as String rather than Char, so Nothing, "" and longer strings all pass
    ''' through the setter unchanged.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_SALCD", DbType:="VarChar(1)")> _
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

    ''' <summary>
    ''' No relationship between this and AD_HRS, AD_WHRS or AD_CALCHRS is enforced here; each hour
    ''' column is set and compared on its own.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_DHRS", DbType:="Decimal(18,4)")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_WHRS", DbType:="Decimal(18,4)")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_ORG_TABL", DbType:="VarChar(4)")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_ORG", DbType:="VarChar(4)")> _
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

    ''' <summary>
    ''' Same rule as the other Bit NOT NULL flags: it defaults to False, and only a real switch
    ''' between True and False raises events.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_INDICATOR", DbType:="Bit NOT NULL")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_WCBNBR", DbType:="VarChar(20)")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_FMLA", DbType:="Bit NOT NULL")> _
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
    ''' AD_LDATE is a DateTime, while the time beside it is kept as separate text in AD_LTIME; the
    ''' class never combines, parses or checks the two against each other.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_LDATE", DbType:="DateTime")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_LTIME", DbType:="VarChar(8)")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_LUSER", DbType:="VarChar(25)")> _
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
    ''' The only nullable Bit column. Nullable(Of Boolean) has three states, so a switch between
    ''' Nothing and False counts as a change and raises both events.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_EMELEA", DbType:="Bit")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_POINT", DbType:="Decimal(18,4)")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_UPLOAD", DbType:="VarChar(1)")> _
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

    ''' <summary>
    ''' Nothing in the class computes this value; it holds whatever is assigned or loaded.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_CALCHRS", DbType:="Decimal(18,4)")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_DISCIPLINE_TABL", DbType:="VarChar(4)")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_DISCIPLINE", DbType:="VarChar(20)")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_PAYROLL_ID", DbType:="VarChar(15)")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_GLNO", DbType:="VarChar(25)")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_PROJECT_CODE", DbType:="VarChar(30)")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_MACHINE_NUM", DbType:="VarChar(15)")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_MACHINE_HRS", DbType:="Decimal(18,4)")> _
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

    ''' <summary>
    ''' Stored independently of AD_MACHINE_HRS; no product or total of the two is calculated here.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_MACHINE_RATE", DbType:="Decimal(18,4)")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_LEPOINT", DbType:="Decimal(18,4)")> _
    Public Property AD_LEPOINT() As System.Nullable(Of Decimal)
        Get
            Return Me._AD_LEPOINT
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._AD_LEPOINT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_LEPOINT = value
                Me.SendPropertyChanged("AD_LEPOINT")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like the other DateTime columns, this maps to Nullable(Of Date), so a row without this date
    ''' loads as Nothing rather than as a minimum date.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_PAYENDDATE", DbType:="DateTime")> _
    Public Property AD_PAYENDDATE() As System.Nullable(Of Date)
        Get
            Return Me._AD_PAYENDDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._AD_PAYENDDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_PAYENDDATE = value
                Me.SendPropertyChanged("AD_PAYENDDATE")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_BANKHRS_EXP", DbType:="DateTime")> _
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

    ''' <summary>
    ''' An Int column that may be NULL. This mapping declares no association on it, so no related
    ''' row is loaded through it.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_DOCKEY", DbType:="Int")> _
    Public Property AD_DOCKEY() As System.Nullable(Of Integer)
        Get
            Return Me._AD_DOCKEY
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._AD_DOCKEY.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_DOCKEY = value
                Me.SendPropertyChanged("AD_DOCKEY")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_SOURCE", DbType:="VarChar(6)")> _
    Public Property AD_SOURCE() As String
        Get
            Return Me._AD_SOURCE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_SOURCE, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_SOURCE = value
                Me.SendPropertyChanged("AD_SOURCE")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_SOURCE_TABL", DbType:="VarChar(4)")> _
    Public Property AD_SOURCE_TABL() As String
        Get
            Return Me._AD_SOURCE_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_SOURCE_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_SOURCE_TABL = value
                Me.SendPropertyChanged("AD_SOURCE_TABL")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_CONSUMED", DbType:="Decimal(18,4)")> _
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_REQID", DbType:="Int")> _
    Public Property AD_REQID() As System.Nullable(Of Integer)
        Get
            Return Me._AD_REQID
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._AD_REQID.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_REQID = value
                Me.SendPropertyChanged("AD_REQID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' AD_FTIME and AD_TTIME are text of at most eight characters in the mapping. Nothing here
    ''' parses or compares them, and no hour column is computed from them.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_FTIME", DbType:="VarChar(8)")> _
    Public Property AD_FTIME() As String
        Get
            Return Me._AD_FTIME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_FTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_FTIME = value
                Me.SendPropertyChanged("AD_FTIME")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_TTIME", DbType:="VarChar(8)")> _
    Public Property AD_TTIME() As String
        Get
            Return Me._AD_TTIME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AD_TTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._AD_TTIME = value
                Me.SendPropertyChanged("AD_TTIME")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_REGION_TABL", DbType:="VarChar(4)")> _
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
    ''' Stored and notified like any other string column; nothing in the class resolves it through
    ''' AD_REGION_TABL.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AD_REGION", DbType:="VarChar(20)")> _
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
    ''' Backing fields named by each column's Storage argument. LINQ to SQL reads and writes these
    ''' fields directly when it materializes rows, bypassing the setters, so loading a row raises no
    ''' change events. Renaming a field requires changing the matching Storage string as well.
    ''' </summary>
    Private _AD_COMPNO As String

    Private _AD_EMPNBR As System.Nullable(Of Integer)

    Private _AD_DOA As System.Nullable(Of Date)

    Private _AD_REASON_TABL As String

    Private _AD_REASON As String

    ''' <summary>
    ''' Receives the identity value that AutoSync writes back after an insert.
    ''' </summary>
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

    Private _AD_PAYROLL_ID As String

    Private _AD_GLNO As String

    Private _AD_PROJECT_CODE As String

    Private _AD_MACHINE_NUM As String

    Private _AD_MACHINE_HRS As System.Nullable(Of Decimal)

    Private _AD_MACHINE_RATE As System.Nullable(Of Decimal)

    Private _AD_LEPOINT As System.Nullable(Of Decimal)

    Private _AD_PAYENDDATE As System.Nullable(Of Date)

    Private _AD_BANKHRS_EXP As System.Nullable(Of Date)

    Private _AD_DOCKEY As System.Nullable(Of Integer)

    Private _AD_SOURCE As String

    Private _AD_SOURCE_TABL As String

    Private _AD_CONSUMED As System.Nullable(Of Decimal)

    Private _AD_REQID As System.Nullable(Of Integer)

    Private _AD_FTIME As String

    Private _AD_TTIME As String

    Private _AD_REGION_TABL As String

    Private _AD_REGION As String

    ''' <summary>
    ''' LINQ to SQL subscribes to this event to copy an entity's original values just before its
    ''' first change, which lets it detect modified columns without holding a copy of every loaded
    ''' entity.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' Each notification carries the changed column's property name, unlike PropertyChanging, so
    ''' data-binding listeners can refresh just that value.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
End Class
