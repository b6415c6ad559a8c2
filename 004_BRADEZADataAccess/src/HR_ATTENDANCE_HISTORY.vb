' Maps one row of the dbo.HR_ATTENDANCE_HISTORY table to a LINQ to SQL entity, with one property
' per column and that column's SQL type recorded in its Column attribute. LINQ to SQL fills the
' private fields directly, finding each one through its attribute's Storage name, while
' application code goes through the property setters. Every setter follows the same order: compare
' with the current value, call SendPropertyChanging, store the value, then call
' SendPropertyChanged with the property's name. That order lets a DataContext, which listens to
' both events, record a row's original values before the first edit and then include the row in
' the UPDATEs sent by SubmitChanges.
Imports System.Data.Linq.Mapping

''' <summary>
''' The Table attribute ties the class to this schema-qualified table name, and LINQ to SQL builds
''' its SELECT, INSERT, UPDATE and DELETE statements from it, so a renamed table needs this string
''' changed too.
''' </summary>
<Table(Name:="dbo.HR_ATTENDANCE_HISTORY")> _
Public Class HR_ATTENDANCE_HISTORY
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Each field name must match the Storage value in its Column attribute, because LINQ to SQL
    ''' finds the field by that string. Renaming a field without updating its attribute breaks
    ''' loading and saving of that column.
    ''' </summary>
    Private _AH_COMPNO As String

    Private _AH_EMPNBR As System.Nullable(Of Integer)

    Private _AH_DOA As System.Nullable(Of Date)

    Private _AH_REASON_TABL As String

    Private _AH_REASON As String

    ''' <summary>
    ''' Holds the table's identity key; it stays 0 on a new instance until an insert is submitted
    ''' and the value the database generated is copied back.
    ''' </summary>
    Private _AH_ATT_ID As Integer

    Private _AH_HRS As System.Nullable(Of Decimal)

    Private _AH_COMM As String

    Private _AH_CHRGCODE As String

    Private _AH_SHIFT As String

    Private _AH_SUPER As System.Nullable(Of Integer)

    ''' <summary>
    ''' Boolean fields back Bit NOT NULL columns, so a new instance that never sets them is inserted
    ''' with False, never NULL.
    ''' </summary>
    Private _AH_INCID As Boolean

    Private _AH_SEN As Boolean

    Private _AH_JOB As String

    Private _AH_SALARY As System.Nullable(Of Decimal)

    Private _AH_SALCD As String

    Private _AH_DHRS As System.Nullable(Of Decimal)

    Private _AH_WHRS As System.Nullable(Of Decimal)

    Private _AH_ORG_TABL As String

    Private _AH_ORG As String

    Private _AH_INDICATOR As Boolean

    Private _AH_WCBNBR As String

    Private _AH_FMLA As Boolean

    Private _AH_LDATE As System.Nullable(Of Date)

    Private _AH_LTIME As String

    Private _AH_LUSER As String

    ''' <summary>
    ''' The only Boolean field declared Nullable, matching its nullable Bit column, so it can hold
    ''' True, False or no value.
    ''' </summary>
    Private _AH_EMELEA As System.Nullable(Of Boolean)

    Private _AH_POINT As System.Nullable(Of Decimal)

    Private _AH_UPLOAD As String

    Private _AH_CALCHRS As System.Nullable(Of Decimal)

    Private _AH_DISCIPLINE_TABL As String

    Private _AH_DISCIPLINE As String

    Private _AH_PAYROLL_ID As String

    Private _AH_GLNO As String

    Private _AH_PROJECT_CODE As String

    Private _AH_MACHINE_NUM As String

    Private _AH_MACHINE_HRS As System.Nullable(Of Decimal)

    Private _AH_MACHINE_RATE As System.Nullable(Of Decimal)

    Private _AH_LEPOINT As System.Nullable(Of Decimal)

    Private _AH_PAYENDDATE As System.Nullable(Of Date)

    Private _AH_BANKHRS_EXP As System.Nullable(Of Date)

    Private _AH_DOCKEY As System.Nullable(Of Integer)

    Private _AH_SOURCE As String

    Private _AH_SOURCE_TABL As String

    Private _AH_CONSUMED As System.Nullable(Of Decimal)

    Private _AH_REQID As System.Nullable(Of Integer)

    Private _AH_FTIME As String

    Private _AH_TTIME As String

    Private _AH_REGION_TABL As String

    Private _AH_REGION As String

    ''' <summary>
    ''' Raised just before a column value changes; a DataContext subscribes to it for entities it
    ''' tracks.
    ''' </summary>
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' Raised after the field has been updated, carrying the property name so bound controls and
    ''' other listeners know which column changed.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' One shared args object with an empty property name serves every PropertyChanging raise in
    ''' all instances, so no allocation happens per setter call. The cost is that a listener cannot
    ''' tell from it which property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Sets nothing, so every String field starts as Nothing, every Nullable field without a value,
    ''' every Boolean False and the key 0; callers must assign any column that should be stored as
    ''' non-NULL.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The column takes at most three characters. Nothing here checks length, so an overlong value
    ''' is only rejected, if at all, by the database when changes are submitted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_COMPNO", DbType:="VarChar(3)")> _
    Public Property AH_COMPNO() As String

        Get
            Return Me._AH_COMPNO
        End Get

        Set(value As String)
            ' The shared String.Equals compares ordinally and case-sensitively and accepts Nothing
            ' on either side. Setting "AB" over "ab" therefore counts as a change and raises both
            ' events. Setting an empty string over Nothing also counts, since the two differ,
            ' while assigning the same text again raises nothing.
            If (String.Equals(Me._AH_COMPNO, value) = False) Then
                ' Must run before the field is overwritten, because the change tracker copies the
                ' old values at this moment. Moving it after the assignment would record the new
                ' value as the original, and the edit would look unchanged.
                Me.SendPropertyChanging()
                Me._AH_COMPNO = value
                ' The literal must equal the property name exactly; a renamed property with a
                ' stale string leaves bindings that watch the new name without updates.
                Me.SendPropertyChanged("AH_COMPNO")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_EMPNBR", DbType:="Int")> _
    Public Property AH_EMPNBR() As System.Nullable(Of Integer)

        Get
            Return Me._AH_EMPNBR
        End Get

        Set(value As System.Nullable(Of Integer))
            ' Nullable(Of Integer).Equals treats two empty values as equal and an empty value as
            ' different from 0. Changing Nothing to 0 therefore raises the events, and the column
            ' is then saved as 0 instead of NULL.
            If (Me._AH_EMPNBR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_EMPNBR = value
                Me.SendPropertyChanged("AH_EMPNBR")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SQL Server's datetime type starts in the year 1753, so Date.MinValue, the default of an
    ''' unset Date, would fail on submit. Leave the property Nothing to store NULL.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_DOA", DbType:="DateTime")> _
    Public Property AH_DOA() As System.Nullable(Of Date)

        Get
            Return Me._AH_DOA
        End Get

        Set(value As System.Nullable(Of Date))
            If (Me._AH_DOA.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_DOA = value
                Me.SendPropertyChanged("AH_DOA")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Set independently of AH_REASON; the class keeps no rule linking the two values or their
    ''' four-character and ten-character limits.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_REASON_TABL", DbType:="VarChar(4)")> _
    Public Property AH_REASON_TABL() As String

        Get
            Return Me._AH_REASON_TABL
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_REASON_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_REASON_TABL = value
                Me.SendPropertyChanged("AH_REASON_TABL")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_REASON", DbType:="VarChar(10)")> _
    Public Property AH_REASON() As String

        Get
            Return Me._AH_REASON
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_REASON, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_REASON = value
                Me.SendPropertyChanged("AH_REASON")
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsDbGenerated makes LINQ to SQL leave this column out of INSERT statements, and
    ''' AutoSync.OnInsert reads the generated number back into _AH_ATT_ID afterwards, so a key
    ''' assigned before inserting is ignored and overwritten. IsPrimaryKey makes this the column the
    ''' DataContext uses to find the row for UPDATE and DELETE and to key its identity cache.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_ATT_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property AH_ATT_ID() As Integer

        Get
            Return Me._AH_ATT_ID
        End Get

        Set(value As Integer)
            ' A plain equality test is enough for a non-nullable Integer; each Boolean property
            ' below uses the same pattern.
            If ((Me._AH_ATT_ID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._AH_ATT_ID = value
                Me.SendPropertyChanged("AH_ATT_ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal(18,4) keeps four decimal places, so a value such as 7.12345 is not stored exactly
    ''' and reads back rounded. Every Decimal property in this class maps to the same column type.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_HRS", DbType:="Decimal(18,4)")> _
    Public Property AH_HRS() As System.Nullable(Of Decimal)

        Get
            Return Me._AH_HRS
        End Get

        Set(value As System.Nullable(Of Decimal))
            ' Decimal equality ignores scale, so replacing 7.5 with 7.50 compares equal and raises
            ' no events. Replacing an empty value with 0 does raise them.
            If (Me._AH_HRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_HRS = value
                Me.SendPropertyChanged("AH_HRS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The widest column in the table; as with the other VarChar properties, length is left for the
    ''' database to enforce.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_COMM", DbType:="VarChar(4000)")> _
    Public Property AH_COMM() As String

        Get
            Return Me._AH_COMM
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_COMM, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_COMM = value
                Me.SendPropertyChanged("AH_COMM")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Up to fifteen characters, compared case-sensitively like every String property here.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_CHRGCODE", DbType:="VarChar(15)")> _
    Public Property AH_CHRGCODE() As String

        Get
            Return Me._AH_CHRGCODE
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_CHRGCODE, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_CHRGCODE = value
                Me.SendPropertyChanged("AH_CHRGCODE")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_SHIFT", DbType:="VarChar(4)")> _
    Public Property AH_SHIFT() As String

        Get
            Return Me._AH_SHIFT
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_SHIFT, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_SHIFT = value
                Me.SendPropertyChanged("AH_SHIFT")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same Nullable(Of Integer) handling as AH_EMPNBR: Nothing stores NULL, 0 stores 0.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_SUPER", DbType:="Int")> _
    Public Property AH_SUPER() As System.Nullable(Of Integer)

        Get
            Return Me._AH_SUPER
        End Get

        Set(value As System.Nullable(Of Integer))
            If (Me._AH_SUPER.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_SUPER = value
                Me.SendPropertyChanged("AH_SUPER")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This property has no empty state. On a new instance, setting False raises no event because
    ''' the field already holds False, yet the row is still inserted with False.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_INCID", DbType:="Bit NOT NULL")> _
    Public Property AH_INCID() As Boolean

        Get
            Return Me._AH_INCID
        End Get

        Set(value As Boolean)
            If ((Me._AH_INCID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._AH_INCID = value
                Me.SendPropertyChanged("AH_INCID")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_SEN", DbType:="Bit NOT NULL")> _
    Public Property AH_SEN() As Boolean

        Get
            Return Me._AH_SEN
        End Get

        Set(value As Boolean)
            If ((Me._AH_SEN = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._AH_SEN = value
                Me.SendPropertyChanged("AH_SEN")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Six characters at most; nothing here checks length.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_JOB", DbType:="VarChar(6)")> _
    Public Property AH_JOB() As String

        Get
            Return Me._AH_JOB
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_JOB, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_JOB = value
                Me.SendPropertyChanged("AH_JOB")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A Decimal(18,4) column like AH_HRS; the class derives no value from it and checks no range,
    ''' so negative amounts pass unchecked.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_SALARY", DbType:="Decimal(18,4)")> _
    Public Property AH_SALARY() As System.Nullable(Of Decimal)

        Get
            Return Me._AH_SALARY
        End Get

        Set(value As System.Nullable(Of Decimal))
            If (Me._AH_SALARY.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_SALARY = value
                Me.SendPropertyChanged("AH_SALARY")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A one-character column, so any value longer than one character can only be rejected by the
    ''' database.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_SALCD", DbType:="VarChar(1)")> _
    Public Property AH_SALCD() As String

        Get
            Return Me._AH_SALCD
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_SALCD, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_SALCD = value
                Me.SendPropertyChanged("AH_SALCD")
            End If
        End Set
    End Property

    ''' <summary>
    ''' AH_DHRS and AH_WHRS below are stored as given; the class neither computes them from AH_HRS
    ''' nor checks them against it.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_DHRS", DbType:="Decimal(18,4)")> _
    Public Property AH_DHRS() As System.Nullable(Of Decimal)

        Get
            Return Me._AH_DHRS
        End Get

        Set(value As System.Nullable(Of Decimal))
            If (Me._AH_DHRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_DHRS = value
                Me.SendPropertyChanged("AH_DHRS")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_WHRS", DbType:="Decimal(18,4)")> _
    Public Property AH_WHRS() As System.Nullable(Of Decimal)

        Get
            Return Me._AH_WHRS
        End Get

        Set(value As System.Nullable(Of Decimal))
            If (Me._AH_WHRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_WHRS = value
                Me.SendPropertyChanged("AH_WHRS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like the other _TABL properties, limited to four characters and independent of its partner
    ''' property that follows.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_ORG_TABL", DbType:="VarChar(4)")> _
    Public Property AH_ORG_TABL() As String

        Get
            Return Me._AH_ORG_TABL
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_ORG_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_ORG_TABL = value
                Me.SendPropertyChanged("AH_ORG_TABL")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_ORG", DbType:="VarChar(4)")> _
    Public Property AH_ORG() As String

        Get
            Return Me._AH_ORG
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_ORG, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_ORG = value
                Me.SendPropertyChanged("AH_ORG")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Another Bit NOT NULL column with the same plain Boolean comparison as AH_INCID.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_INDICATOR", DbType:="Bit NOT NULL")> _
    Public Property AH_INDICATOR() As Boolean

        Get
            Return Me._AH_INDICATOR
        End Get

        Set(value As Boolean)
            If ((Me._AH_INDICATOR = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._AH_INDICATOR = value
                Me.SendPropertyChanged("AH_INDICATOR")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_WCBNBR", DbType:="VarChar(20)")> _
    Public Property AH_WCBNBR() As String

        Get
            Return Me._AH_WCBNBR
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_WCBNBR, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_WCBNBR = value
                Me.SendPropertyChanged("AH_WCBNBR")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A non-nullable Boolean, so the database column never receives NULL from this class.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_FMLA", DbType:="Bit NOT NULL")> _
    Public Property AH_FMLA() As Boolean

        Get
            Return Me._AH_FMLA
        End Get

        Set(value As Boolean)
            If ((Me._AH_FMLA = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._AH_FMLA = value
                Me.SendPropertyChanged("AH_FMLA")
            End If
        End Set
    End Property

    ''' <summary>
    ''' AH_LDATE, AH_LTIME and AH_LUSER are written only by whatever code sets them; the class does
    ''' not stamp them when other properties change.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_LDATE", DbType:="DateTime")> _
    Public Property AH_LDATE() As System.Nullable(Of Date)

        Get
            Return Me._AH_LDATE
        End Get

        Set(value As System.Nullable(Of Date))
            If (Me._AH_LDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_LDATE = value
                Me.SendPropertyChanged("AH_LDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The time is kept as text of up to eight characters and is never parsed here, so its format
    ''' is whatever callers supply.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_LTIME", DbType:="VarChar(8)")> _
    Public Property AH_LTIME() As String

        Get
            Return Me._AH_LTIME
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_LTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_LTIME = value
                Me.SendPropertyChanged("AH_LTIME")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_LUSER", DbType:="VarChar(25)")> _
    Public Property AH_LUSER() As String

        Get
            Return Me._AH_LUSER
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_LUSER, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_LUSER = value
                Me.SendPropertyChanged("AH_LUSER")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable(Of Boolean).Equals tells Nothing apart from False, so clearing a False value to
    ''' Nothing raises both events and stores NULL.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_EMELEA", DbType:="Bit")> _
    Public Property AH_EMELEA() As System.Nullable(Of Boolean)

        Get
            Return Me._AH_EMELEA
        End Get

        Set(value As System.Nullable(Of Boolean))
            If (Me._AH_EMELEA.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_EMELEA = value
                Me.SendPropertyChanged("AH_EMELEA")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Another Decimal(18,4) column; the class keeps it separate from AH_LEPOINT and derives
    ''' neither from the other.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_POINT", DbType:="Decimal(18,4)")> _
    Public Property AH_POINT() As System.Nullable(Of Decimal)

        Get
            Return Me._AH_POINT
        End Get

        Set(value As System.Nullable(Of Decimal))
            If (Me._AH_POINT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_POINT = value
                Me.SendPropertyChanged("AH_POINT")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A one-character column, stored exactly as set and compared case-sensitively, so "y" and "Y"
    ''' count as different values.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_UPLOAD", DbType:="VarChar(1)")> _
    Public Property AH_UPLOAD() As String

        Get
            Return Me._AH_UPLOAD
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_UPLOAD, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_UPLOAD = value
                Me.SendPropertyChanged("AH_UPLOAD")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as given; nothing in the class recomputes it from the other hour properties.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_CALCHRS", DbType:="Decimal(18,4)")> _
    Public Property AH_CALCHRS() As System.Nullable(Of Decimal)

        Get
            Return Me._AH_CALCHRS
        End Get

        Set(value As System.Nullable(Of Decimal))
            If (Me._AH_CALCHRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_CALCHRS = value
                Me.SendPropertyChanged("AH_CALCHRS")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_DISCIPLINE_TABL", DbType:="VarChar(4)")> _
    Public Property AH_DISCIPLINE_TABL() As String

        Get
            Return Me._AH_DISCIPLINE_TABL
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_DISCIPLINE_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_DISCIPLINE_TABL = value
                Me.SendPropertyChanged("AH_DISCIPLINE_TABL")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holds up to twenty characters, while its AH_DISCIPLINE_TABL partner holds four.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_DISCIPLINE", DbType:="VarChar(20)")> _
    Public Property AH_DISCIPLINE() As String

        Get
            Return Me._AH_DISCIPLINE
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_DISCIPLINE, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_DISCIPLINE = value
                Me.SendPropertyChanged("AH_DISCIPLINE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Kept as text up to fifteen characters, so leading zeros survive and no numeric check
    ''' happens.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_PAYROLL_ID", DbType:="VarChar(15)")> _
    Public Property AH_PAYROLL_ID() As String

        Get
            Return Me._AH_PAYROLL_ID
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_PAYROLL_ID, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_PAYROLL_ID = value
                Me.SendPropertyChanged("AH_PAYROLL_ID")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_GLNO", DbType:="VarChar(25)")> _
    Public Property AH_GLNO() As String

        Get
            Return Me._AH_GLNO
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_GLNO, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_GLNO = value
                Me.SendPropertyChanged("AH_GLNO")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_PROJECT_CODE", DbType:="VarChar(30)")> _
    Public Property AH_PROJECT_CODE() As String

        Get
            Return Me._AH_PROJECT_CODE
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_PROJECT_CODE, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_PROJECT_CODE = value
                Me.SendPropertyChanged("AH_PROJECT_CODE")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_MACHINE_NUM", DbType:="VarChar(15)")> _
    Public Property AH_MACHINE_NUM() As String

        Get
            Return Me._AH_MACHINE_NUM
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_MACHINE_NUM, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_MACHINE_NUM = value
                Me.SendPropertyChanged("AH_MACHINE_NUM")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Machine hours and the machine rate below are stored separately; the class never multiplies
    ''' them or checks them against each other.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_MACHINE_HRS", DbType:="Decimal(18,4)")> _
    Public Property AH_MACHINE_HRS() As System.Nullable(Of Decimal)

        Get
            Return Me._AH_MACHINE_HRS
        End Get

        Set(value As System.Nullable(Of Decimal))
            If (Me._AH_MACHINE_HRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_MACHINE_HRS = value
                Me.SendPropertyChanged("AH_MACHINE_HRS")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_MACHINE_RATE", DbType:="Decimal(18,4)")> _
    Public Property AH_MACHINE_RATE() As System.Nullable(Of Decimal)

        Get
            Return Me._AH_MACHINE_RATE
        End Get

        Set(value As System.Nullable(Of Decimal))
            If (Me._AH_MACHINE_RATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_MACHINE_RATE = value
                Me.SendPropertyChanged("AH_MACHINE_RATE")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_LEPOINT", DbType:="Decimal(18,4)")> _
    Public Property AH_LEPOINT() As System.Nullable(Of Decimal)

        Get
            Return Me._AH_LEPOINT
        End Get

        Set(value As System.Nullable(Of Decimal))
            If (Me._AH_LEPOINT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_LEPOINT = value
                Me.SendPropertyChanged("AH_LEPOINT")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same datetime rule as AH_DOA: leave it Nothing for NULL rather than assigning an
    ''' unset Date.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_PAYENDDATE", DbType:="DateTime")> _
    Public Property AH_PAYENDDATE() As System.Nullable(Of Date)

        Get
            Return Me._AH_PAYENDDATE
        End Get

        Set(value As System.Nullable(Of Date))
            If (Me._AH_PAYENDDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_PAYENDDATE = value
                Me.SendPropertyChanged("AH_PAYENDDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A nullable datetime column with the same 1753 lower bound on stored values.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_BANKHRS_EXP", DbType:="DateTime")> _
    Public Property AH_BANKHRS_EXP() As System.Nullable(Of Date)

        Get
            Return Me._AH_BANKHRS_EXP
        End Get

        Set(value As System.Nullable(Of Date))
            If (Me._AH_BANKHRS_EXP.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_BANKHRS_EXP = value
                Me.SendPropertyChanged("AH_BANKHRS_EXP")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A nullable Int with no relationship mapping declared here, so LINQ to SQL treats it as a
    ''' plain value, not a link to another entity.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_DOCKEY", DbType:="Int")> _
    Public Property AH_DOCKEY() As System.Nullable(Of Integer)

        Get
            Return Me._AH_DOCKEY
        End Get

        Set(value As System.Nullable(Of Integer))
            If (Me._AH_DOCKEY.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_DOCKEY = value
                Me.SendPropertyChanged("AH_DOCKEY")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_SOURCE", DbType:="VarChar(6)")> _
    Public Property AH_SOURCE() As String

        Get
            Return Me._AH_SOURCE
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_SOURCE, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_SOURCE = value
                Me.SendPropertyChanged("AH_SOURCE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Four characters at most, set independently of AH_SOURCE.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_SOURCE_TABL", DbType:="VarChar(4)")> _
    Public Property AH_SOURCE_TABL() As String

        Get
            Return Me._AH_SOURCE_TABL
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_SOURCE_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_SOURCE_TABL = value
                Me.SendPropertyChanged("AH_SOURCE_TABL")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal(18,4), stored as given and checked against no other column.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_CONSUMED", DbType:="Decimal(18,4)")> _
    Public Property AH_CONSUMED() As System.Nullable(Of Decimal)

        Get
            Return Me._AH_CONSUMED
        End Get

        Set(value As System.Nullable(Of Decimal))
            If (Me._AH_CONSUMED.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_CONSUMED = value
                Me.SendPropertyChanged("AH_CONSUMED")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A plain nullable Int; like AH_DOCKEY, no association attribute links it to another entity.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_REQID", DbType:="Int")> _
    Public Property AH_REQID() As System.Nullable(Of Integer)

        Get
            Return Me._AH_REQID
        End Get

        Set(value As System.Nullable(Of Integer))
            If (Me._AH_REQID.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_REQID = value
                Me.SendPropertyChanged("AH_REQID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' AH_FTIME and AH_TTIME are eight-character strings the class never parses or compares, so
    ''' their order and validity are up to callers.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_FTIME", DbType:="VarChar(8)")> _
    Public Property AH_FTIME() As String

        Get
            Return Me._AH_FTIME
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_FTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_FTIME = value
                Me.SendPropertyChanged("AH_FTIME")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_TTIME", DbType:="VarChar(8)")> _
    Public Property AH_TTIME() As String

        Get
            Return Me._AH_TTIME
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_TTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_TTIME = value
                Me.SendPropertyChanged("AH_TTIME")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Limited to four characters; AH_REGION below holds up to twenty, and the class ties the two
    ''' together in no way.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_REGION_TABL", DbType:="VarChar(4)")> _
    Public Property AH_REGION_TABL() As String

        Get
            Return Me._AH_REGION_TABL
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_REGION_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_REGION_TABL = value
                Me.SendPropertyChanged("AH_REGION_TABL")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AH_REGION", DbType:="VarChar(20)")> _
    Public Property AH_REGION() As String

        Get
            Return Me._AH_REGION
        End Get

        Set(value As String)
            If (String.Equals(Me._AH_REGION, value) = False) Then
                Me.SendPropertyChanging()
                Me._AH_REGION = value
                Me.SendPropertyChanged("AH_REGION")
            End If
        End Set
    End Property

    ''' <summary>
    ''' PropertyChangingEvent is the hidden delegate field VB creates for the event, and it is
    ''' Nothing when no handler is attached, for example on an entity no DataContext tracks. Being
    ''' Overridable, a derived class may add behaviour, but an override must still raise the event
    ''' or tracked edits are lost.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()

        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' A new args object is built on each call because it carries the changed property's name,
    ''' unlike the shared object used for PropertyChanging.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(propertyName As [String])

        ' Runs only after the field already holds the new value, so a handler that reads the
        ' property sees the updated value.
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
