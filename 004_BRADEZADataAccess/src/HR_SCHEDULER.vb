' Maps each row of the dbo.HR_SCHEDULER table onto an object that LINQ to SQL can load, track and
' save. Each column becomes a property whose value lives in a private field, and the Column
' attribute's Storage name points at that field. Every setter compares the new value with the
' stored one. Only when they differ does it raise PropertyChanging, write the field and then raise
' PropertyChanged with the property's name; LINQ to SQL and data-bound controls listen for both
' events through the two interfaces the class implements. Twenty-eight read-only Double
' properties, four groups of seven days, expose the hour columns and turn a NULL column into 0.
' The database generates the key SD_ID on insert, and it is copied back into the object
' afterwards.
Imports System.Security.Cryptography
Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data
Imports CYRETOR.Encryption
Imports System.ComponentModel
Imports System.Web.Mail
Imports CYRETOR.UtilityObjects

''' <summary>
''' Object Representing Table HR_SCHEDULER 
''' </summary>
''' <remarks></remarks>

<System.Data.Linq.Mapping.Table(Name:="dbo.HR_SCHEDULER")> _
<Obsolete("In ESS/TS Not used anymore Use ScheduleDetails Instead")> _
Public Class HR_SCHEDULER
    Inherits BaseEntity
    Implements INotifyPropertyChanging, INotifyPropertyChanged

#Region "Public Properties"
    ''' <summary>
    ''' The backing fields hold the column values. LINQ to SQL fills them directly through the
    ''' Storage names in the Column attributes, so loading a row never goes through the setters and
    ''' raises no change events. Renaming a field also means changing the matching Storage string,
    ''' which is only resolved when the mapping is first used.
    ''' </summary>
    Private _SD_COMPNO As String
    ''' <summary>
    ''' Nullable, so a NULL in this column comes through as Nothing and is not silently turned into
    ''' 0.
    ''' </summary>
    Private _SD_EMPNBR As Nullable(Of Integer)
    Private _SD_EDATE As Nullable(Of Date)
    ''' <summary>
    ''' The hour fields form four sets of seven, Sunday through Saturday: the unsuffixed set and the
    ''' sets ending in 2, 3 and 4. Each field has its own Decimal(18,4) column.
    ''' </summary>
    Private _SD_SUN_HRS As Nullable(Of Decimal)
    Private _SD_MON_HRS As Nullable(Of Decimal)
    Private _SD_TUE_HRS As Nullable(Of Decimal)
    Private _SD_WED_HRS As Nullable(Of Decimal)
    Private _SD_THU_HRS As Nullable(Of Decimal)
    Private _SD_FRI_HRS As Nullable(Of Decimal)
    Private _SD_SAT_HRS As Nullable(Of Decimal)
    Private _SD_LDATE As Nullable(Of Date)
    Private _SD_LTIME As String
    Private _SD_LUSER As String
    Private _SD_COMMENTS As String
    ''' <summary>
    ''' A plain Integer rather than a nullable one, because the column is a non-null identity key.
    ''' On a newly constructed object it stays 0 until an insert has been submitted and the
    ''' generated value has been read back.
    ''' </summary>
    Private _SD_ID As Integer
    Private _SD_TDATE As Nullable(Of Date)
    ''' <summary>
    ''' Decimal like the hour fields, although SD_EMPNBR, the other numeric non-hour column, is Int.
    ''' </summary>
    Private _SD_ROTWKS As Nullable(Of Decimal)
    Private _SD_SUN_HRS2 As Nullable(Of Decimal)
    Private _SD_MON_HRS2 As Nullable(Of Decimal)
    Private _SD_TUE_HRS2 As Nullable(Of Decimal)
    Private _SD_WED_HRS2 As Nullable(Of Decimal)
    Private _SD_THU_HRS2 As Nullable(Of Decimal)
    Private _SD_FRI_HRS2 As Nullable(Of Decimal)
    Private _SD_SAT_HRS2 As Nullable(Of Decimal)
    Private _SD_SUN_HRS3 As Nullable(Of Decimal)
    Private _SD_MON_HRS3 As Nullable(Of Decimal)
    Private _SD_TUE_HRS3 As Nullable(Of Decimal)
    Private _SD_WED_HRS3 As Nullable(Of Decimal)
    Private _SD_THU_HRS3 As Nullable(Of Decimal)
    Private _SD_FRI_HRS3 As Nullable(Of Decimal)
    Private _SD_SAT_HRS3 As Nullable(Of Decimal)
    Private _SD_SUN_HRS4 As Nullable(Of Decimal)
    Private _SD_MON_HRS4 As Nullable(Of Decimal)
    Private _SD_TUE_HRS4 As Nullable(Of Decimal)
    Private _SD_WED_HRS4 As Nullable(Of Decimal)
    Private _SD_THU_HRS4 As Nullable(Of Decimal)
    Private _SD_FRI_HRS4 As Nullable(Of Decimal)
    Private _SD_SAT_HRS4 As Nullable(Of Decimal)
    
#End Region

#Region "Table Columns"

    ''' <summary>
    ''' Storage tells LINQ to SQL which private field to read and write, and DbType VarChar(3)
    ''' describes the column. The setter does not check the length, so nothing in this class stops a
    ''' value longer than three characters from being assigned.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_SD_COMPNO", DbType:="VarChar(3)")> _
    Public Property SD_COMPNO() As String
        Get
            Return Me._SD_COMPNO
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side. Assigning Nothing to a
            ' field that already holds Nothing is therefore a no-op, while Nothing versus an empty
            ' string counts as a change. The comparison is case-sensitive, so replacing "ABC" with
            ' "abc" raises both events.
            If (String.Equals(Me._SD_COMPNO, value) = False) Then
                ' PropertyChanging has to fire before the field is written, so that a listener
                ' such as the LINQ to SQL change tracker can still capture the old value. If these
                ' two lines were swapped, the new value would be recorded as the original and the
                ' change could be missed.
                Me.SendPropertyChanging()
                Me._SD_COMPNO = value
                ' The name passed must match the property name exactly, because bindings look the
                ' property up by this string. A misspelt name still compiles, but listeners bound
                ' to the real name would not refresh.
                Me.SendPropertyChanged("SD_COMPNO")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Int maps to Nullable(Of Integer), so a NULL in this column reads as Nothing rather than 0.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_SD_EMPNBR", DbType:="Int")> _
    Public Property SD_EMPNBR() As Nullable(Of Integer)
        Get
            Return Me._SD_EMPNBR
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ' Nullable.Equals treats two Nothing values as equal and treats Nothing versus any
            ' value as unequal. Changing from Nothing to 0 therefore raises both events, even
            ' though the two look alike once defaulted elsewhere.
            If (Me._SD_EMPNBR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_EMPNBR = value
                Me.SendPropertyChanged("SD_EMPNBR")
            End If
        End Set
    End Property

    ''' <summary>
    ''' DateTime column. Nullable(Of Date).Equals compares the full value including the time part,
    ''' so 08:00 and 09:00 on the same day count as different and raise the events.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_SD_EDATE", DbType:="DateTime")> _
    Public Property SD_EDATE() As Nullable(Of Date)
        Get
            Return Me._SD_EDATE
        End Get
        Set(ByVal value As Nullable(Of Date))
            If (Me._SD_EDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_EDATE = value
                Me.SendPropertyChanged("SD_EDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal(18,4) gives the column four decimal places. The setter does not limit the scale, so
    ''' the value held in memory can carry more places than the column stores.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_SD_SUN_HRS", DbType:="Decimal(18,4)")> _
    Public Property SD_SUN_HRS() As Nullable(Of Decimal)
        Get
            Return Me._SD_SUN_HRS
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            ' Decimal equality is by numeric value, so replacing 8 with 8.0000 is treated as no
            ' change and raises nothing.
            If (Me._SD_SUN_HRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_SUN_HRS = value
                Me.SendPropertyChanged("SD_SUN_HRS")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_MON_HRS", DbType:="Decimal(18,4)")> _
    Public Property SD_MON_HRS() As Nullable(Of Decimal)
        Get
            Return Me._SD_MON_HRS
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_MON_HRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_MON_HRS = value
                Me.SendPropertyChanged("SD_MON_HRS")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_TUE_HRS", DbType:="Decimal(18,4)")> _
    Public Property SD_TUE_HRS() As Nullable(Of Decimal)
        Get
            Return Me._SD_TUE_HRS
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_TUE_HRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_TUE_HRS = value
                Me.SendPropertyChanged("SD_TUE_HRS")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_WED_HRS", DbType:="Decimal(18,4)")> _
    Public Property SD_WED_HRS() As Nullable(Of Decimal)
        Get
            Return Me._SD_WED_HRS
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_WED_HRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_WED_HRS = value
                Me.SendPropertyChanged("SD_WED_HRS")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_THU_HRS", DbType:="Decimal(18,4)")> _
    Public Property SD_THU_HRS() As Nullable(Of Decimal)
        Get
            Return Me._SD_THU_HRS
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_THU_HRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_THU_HRS = value
                Me.SendPropertyChanged("SD_THU_HRS")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_FRI_HRS", DbType:="Decimal(18,4)")> _
    Public Property SD_FRI_HRS() As Nullable(Of Decimal)
        Get
            Return Me._SD_FRI_HRS
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_FRI_HRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_FRI_HRS = value
                Me.SendPropertyChanged("SD_FRI_HRS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Saturday closes each set of seven; Sunday opens it, in both field order and column order.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_SD_SAT_HRS", DbType:="Decimal(18,4)")> _
    Public Property SD_SAT_HRS() As Nullable(Of Decimal)
        Get
            Return Me._SD_SAT_HRS
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_SAT_HRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_SAT_HRS = value
                Me.SendPropertyChanged("SD_SAT_HRS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SD_LDATE is set like every other column through its setter. Nothing in this class fills
    ''' SD_LDATE, SD_LTIME or SD_LUSER automatically, so callers who want them current must assign
    ''' them before submitting.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_SD_LDATE", DbType:="DateTime")> _
    Public Property SD_LDATE() As Nullable(Of Date)
        Get
            Return Me._SD_LDATE
        End Get
        Set(ByVal value As Nullable(Of Date))
            If (Me._SD_LDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_LDATE = value
                Me.SendPropertyChanged("SD_LDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SD_LTIME is an eight-character string rather than a date or time value. Any formatting or
    ''' parsing of it happens outside this class, and the setter accepts any text.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_SD_LTIME", DbType:="VarChar(8)")> _
   Public Property SD_LTIME() As String
        Get
            Return Me._SD_LTIME
        End Get
        Set(ByVal value As String)
            ' As with the other strings, a case-only change counts as a change and Nothing differs
            ' from an empty string.
            If (String.Equals(Me._SD_LTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_LTIME = value
                Me.SendPropertyChanged("SD_LTIME")
            End If
        End Set
    End Property

    ''' <summary>
    ''' VarChar(25). As elsewhere, the length is declared only in the mapping and is not checked
    ''' when the property is set.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_SD_LUSER", DbType:="VarChar(25)")> _
    Public Property SD_LUSER() As String
        Get
            Return Me._SD_LUSER
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._SD_LUSER, value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_LUSER = value
                Me.SendPropertyChanged("SD_LUSER")
            End If
        End Set
    End Property

    ''' <summary>
    ''' VarChar(4000), the widest string column here. The setter still compares the whole string on
    ''' every assignment before deciding whether to raise events.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_SD_COMMENTS", DbType:="VarChar(4000)")> _
    Public Property SD_COMMENTS() As String
        Get
            Return Me._SD_COMMENTS
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._SD_COMMENTS, value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_COMMENTS = value
                Me.SendPropertyChanged("SD_COMMENTS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsPrimaryKey makes SD_ID the identity LINQ to SQL uses to tell tracked objects apart.
    ''' IsDbGenerated leaves it to the database on insert. AutoSync.OnInsert copies the generated
    ''' value back into _SD_ID after the insert is submitted, so a new object holding 0 ends up
    ''' holding the key the database assigned.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_SD_ID", DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=System.Data.Linq.Mapping.AutoSync.OnInsert)> _
    Public Property SD_ID() As Integer
        Get
            Return Me._SD_ID
        End Get
        Set(ByVal value As Integer)
            ' Integer cannot be Nothing, so a plain equality test decides whether anything
            ' changed. Assigning the value it already holds raises no events.
            If ((Me._SD_ID = value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_ID = value
                Me.SendPropertyChanged("SD_ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SD_TDATE is compared in full, date and time, the same way as SD_EDATE.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_SD_TDATE", DbType:="DateTime")> _
    Public Property SD_TDATE() As Nullable(Of Date)
        Get
            Return Me._SD_TDATE
        End Get
        Set(ByVal value As Nullable(Of Date))
            ' Going from a date to Nothing, or from Nothing to a date, is treated as a change and
            ' raises both events.
            If (Me._SD_TDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_TDATE = value
                Me.SendPropertyChanged("SD_TDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same Decimal(18,4) type as the hour columns. Nothing in this class links its value to how
    ''' many of the four hour sets are filled or read.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_SD_ROTWKS", DbType:="Decimal(18,4)")> _
    Public Property SD_ROTWKS() As Nullable(Of Decimal)
        Get
            Return Me._SD_ROTWKS
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_ROTWKS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_ROTWKS = value
                Me.SendPropertyChanged("SD_ROTWKS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The second set of seven hour columns begins here, following the same compare, notify,
    ''' assign, notify pattern.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_SD_SUN_HRS2", DbType:="Decimal(18,4)")> _
    Public Property SD_SUN_HRS2() As Nullable(Of Decimal)
        Get
            Return Me._SD_SUN_HRS2
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_SUN_HRS2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_SUN_HRS2 = value
                Me.SendPropertyChanged("SD_SUN_HRS2")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_MON_HRS2", DbType:="Decimal(18,4)")> _
    Public Property SD_MON_HRS2() As Nullable(Of Decimal)
        Get
            Return Me._SD_MON_HRS2
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_MON_HRS2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_MON_HRS2 = value
                Me.SendPropertyChanged("SD_MON_HRS2")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_TUE_HRS2", DbType:="Decimal(18,4)")> _
    Public Property SD_TUE_HRS2() As Nullable(Of Decimal)
        Get
            Return Me._SD_TUE_HRS2
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_TUE_HRS2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_TUE_HRS2 = value
                Me.SendPropertyChanged("SD_TUE_HRS2")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_WED_HRS2", DbType:="Decimal(18,4)")> _
    Public Property SD_WED_HRS2() As Nullable(Of Decimal)
        Get
            Return Me._SD_WED_HRS2
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_WED_HRS2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_WED_HRS2 = value
                Me.SendPropertyChanged("SD_WED_HRS2")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_THU_HRS2", DbType:="Decimal(18,4)")> _
    Public Property SD_THU_HRS2() As Nullable(Of Decimal)
        Get
            Return Me._SD_THU_HRS2
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_THU_HRS2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_THU_HRS2 = value
                Me.SendPropertyChanged("SD_THU_HRS2")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_FRI_HRS2", DbType:="Decimal(18,4)")> _
    Public Property SD_FRI_HRS2() As Nullable(Of Decimal)
        Get
            Return Me._SD_FRI_HRS2
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_FRI_HRS2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_FRI_HRS2 = value
                Me.SendPropertyChanged("SD_FRI_HRS2")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_SAT_HRS2", DbType:="Decimal(18,4)")> _
    Public Property SD_SAT_HRS2() As Nullable(Of Decimal)
        Get
            Return Me._SD_SAT_HRS2
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_SAT_HRS2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_SAT_HRS2 = value
                Me.SendPropertyChanged("SD_SAT_HRS2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The third set of seven hour columns begins here, again Sunday through Saturday.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_SD_SUN_HRS3", DbType:="Decimal(18,4)")> _
    Public Property SD_SUN_HRS3() As Nullable(Of Decimal)
        Get
            Return Me._SD_SUN_HRS3
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_SUN_HRS3.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_SUN_HRS3 = value
                Me.SendPropertyChanged("SD_SUN_HRS3")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_MON_HRS3", DbType:="Decimal(18,4)")> _
    Public Property SD_MON_HRS3() As Nullable(Of Decimal)
        Get
            Return Me._SD_MON_HRS3
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_MON_HRS3.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_MON_HRS3 = value
                Me.SendPropertyChanged("SD_MON_HRS3")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_TUE_HRS3", DbType:="Decimal(18,4)")> _
    Public Property SD_TUE_HRS3() As Nullable(Of Decimal)
        Get
            Return Me._SD_TUE_HRS3
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_TUE_HRS3.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_TUE_HRS3 = value
                Me.SendPropertyChanged("SD_TUE_HRS3")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_WED_HRS3", DbType:="Decimal(18,4)")> _
    Public Property SD_WED_HRS3() As Nullable(Of Decimal)
        Get
            Return Me._SD_WED_HRS3
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_WED_HRS3.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_WED_HRS3 = value
                Me.SendPropertyChanged("SD_WED_HRS3")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_THU_HRS3", DbType:="Decimal(18,4)")> _
    Public Property SD_THU_HRS3() As Nullable(Of Decimal)
        Get
            Return Me._SD_THU_HRS3
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_THU_HRS3.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_THU_HRS3 = value
                Me.SendPropertyChanged("SD_THU_HRS3")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_FRI_HRS3", DbType:="Decimal(18,4)")> _
    Public Property SD_FRI_HRS3() As Nullable(Of Decimal)
        Get
            Return Me._SD_FRI_HRS3
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_FRI_HRS3.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_FRI_HRS3 = value
                Me.SendPropertyChanged("SD_FRI_HRS3")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_SAT_HRS3", DbType:="Decimal(18,4)")> _
    Public Property SD_SAT_HRS3() As Nullable(Of Decimal)
        Get
            Return Me._SD_SAT_HRS3
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_SAT_HRS3.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_SAT_HRS3 = value
                Me.SendPropertyChanged("SD_SAT_HRS3")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The fourth and last set of hour columns begins here. Adding a fifth set would need new
    ''' fields, mapped properties and Double wrappers, all following the same pattern.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Storage:="_SD_SUN_HRS4", DbType:="Decimal(18,4)")> _
    Public Property SD_SUN_HRS4() As Nullable(Of Decimal)
        Get
            Return Me._SD_SUN_HRS4
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_SUN_HRS4.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_SUN_HRS4 = value
                Me.SendPropertyChanged("SD_SUN_HRS4")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_MON_HRS4", DbType:="Decimal(18,4)")> _
    Public Property SD_MON_HRS4() As Nullable(Of Decimal)
        Get
            Return Me._SD_MON_HRS4
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_MON_HRS4.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_MON_HRS4 = value
                Me.SendPropertyChanged("SD_MON_HRS4")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_TUE_HRS4", DbType:="Decimal(18,4)")> _
    Public Property SD_TUE_HRS4() As Nullable(Of Decimal)
        Get
            Return Me._SD_TUE_HRS4
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_TUE_HRS4.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_TUE_HRS4 = value
                Me.SendPropertyChanged("SD_TUE_HRS4")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_WED_HRS4", DbType:="Decimal(18,4)")> _
    Public Property SD_WED_HRS4() As Nullable(Of Decimal)
        Get
            Return Me._SD_WED_HRS4
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_WED_HRS4.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_WED_HRS4 = value
                Me.SendPropertyChanged("SD_WED_HRS4")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_THU_HRS4", DbType:="Decimal(18,4)")> _
    Public Property SD_THU_HRS4() As Nullable(Of Decimal)
        Get
            Return Me._SD_THU_HRS4
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_THU_HRS4.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_THU_HRS4 = value
                Me.SendPropertyChanged("SD_THU_HRS4")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_FRI_HRS4", DbType:="Decimal(18,4)")> _
    Public Property SD_FRI_HRS4() As Nullable(Of Decimal)
        Get
            Return Me._SD_FRI_HRS4
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_FRI_HRS4.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_FRI_HRS4 = value
                Me.SendPropertyChanged("SD_FRI_HRS4")
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_SD_SAT_HRS4", DbType:="Decimal(18,4)")> _
    Public Property SD_SAT_HRS4() As Nullable(Of Decimal)
        Get
            Return Me._SD_SAT_HRS4
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._SD_SAT_HRS4.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SD_SAT_HRS4 = value
                Me.SendPropertyChanged("SD_SAT_HRS4")
            End If
        End Set
    End Property

  

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Leaves every string and nullable field as Nothing and SD_ID as 0. LINQ to SQL needs a public
    ''' parameterless constructor to create objects when it loads rows.
    ''' </summary>
    Public Sub New()


    End Sub
#End Region

    ''' <summary>
    ''' Raised through SendPropertyChanging before any mapped column's field is overwritten.
    ''' Implementing INotifyPropertyChanging lets LINQ to SQL avoid copying each loaded object up
    ''' front and make the copy only when this event first fires for that object.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' Raised after the field is written and carries the mapped property's name. The read-only
    ''' Double properties below never appear in it, so a listener showing MondayWeek1 must refresh
    ''' when SD_MON_HRS changes.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' Returns Monday hours from the first set as a Double, turning a NULL column into 0. For
    ''' example, 7.5000 gives 7.5 and Nothing gives 0, so a caller cannot tell a blank day from a
    ''' zero-hour day through this property. It has no Column attribute, so LINQ to SQL does not map
    ''' it.
    ''' </summary>
    Public ReadOnly Property MondayWeek1() As Double
        Get
            ' IsNot Nothing on a Nullable tests HasValue. Checking first avoids the exception that
            ' .Value throws when the column is NULL.
            If SD_MON_HRS IsNot Nothing Then
                Return Convert.ToDouble(SD_MON_HRS.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' The Tuesday through Saturday wrappers for the first set follow the same rule: the column
    ''' value as a Double, or 0 when it is NULL.
    ''' </summary>
    Public ReadOnly Property TuesdayWeek1() As Double
        Get
            If SD_TUE_HRS IsNot Nothing Then
                Return Convert.ToDouble(SD_TUE_HRS.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property WednesdayWeek1() As Double
        Get
            If SD_WED_HRS IsNot Nothing Then
                Return Convert.ToDouble(SD_WED_HRS.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property ThursdayWeek1() As Double
        Get
            If SD_THU_HRS IsNot Nothing Then
                Return Convert.ToDouble(SD_THU_HRS.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property FridayWeek1() As Double
        Get
            If SD_FRI_HRS IsNot Nothing Then
                Return Convert.ToDouble(SD_FRI_HRS.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property SaturdayWeek1() As Double
        Get
            If SD_SAT_HRS IsNot Nothing Then
                Return Convert.ToDouble(SD_SAT_HRS.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' Sunday is listed last among the wrappers, though SD_SUN_HRS comes first among the fields.
    ''' The order here has no effect on the mapping.
    ''' </summary>
    Public ReadOnly Property SundayWeek1() As Double
        Get
            If SD_SUN_HRS IsNot Nothing Then
                Return Convert.ToDouble(SD_SUN_HRS.Value)
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Week-2 wrappers read the columns ending in 2, with the same NULL-to-0 rule. For example,
    ''' SD_MON_HRS2 = 4.2500 gives 4.25.
    ''' </summary>
    Public ReadOnly Property MondayWeek2() As Double
        Get
            If SD_MON_HRS2 IsNot Nothing Then
                Return Convert.ToDouble(SD_MON_HRS2.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property TuesdayWeek2() As Double
        Get
            If SD_TUE_HRS2 IsNot Nothing Then
                Return Convert.ToDouble(SD_TUE_HRS2.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property WednesdayWeek2() As Double
        Get
            If SD_WED_HRS2 IsNot Nothing Then
                Return Convert.ToDouble(SD_WED_HRS2.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property ThursdayWeek2() As Double
        Get
            If SD_THU_HRS2 IsNot Nothing Then
                Return Convert.ToDouble(SD_THU_HRS2.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property FridayWeek2() As Double
        Get
            If SD_FRI_HRS2 IsNot Nothing Then
                Return Convert.ToDouble(SD_FRI_HRS2.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property SaturdayWeek2() As Double
        Get
            If SD_SAT_HRS2 IsNot Nothing Then
                Return Convert.ToDouble(SD_SAT_HRS2.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property SundayWeek2() As Double
        Get
            If SD_SUN_HRS2 IsNot Nothing Then
                Return Convert.ToDouble(SD_SUN_HRS2.Value)
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Week-3 wrappers read the columns ending in 3. Each one returns 0 whenever its column is
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property MondayWeek3() As Double
        Get
            If SD_MON_HRS3 IsNot Nothing Then
                Return Convert.ToDouble(SD_MON_HRS3.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property TuesdayWeek3() As Double
        Get
            If SD_TUE_HRS3 IsNot Nothing Then
                Return Convert.ToDouble(SD_TUE_HRS3.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property WednesdayWeek3() As Double
        Get
            If SD_WED_HRS3 IsNot Nothing Then
                Return Convert.ToDouble(SD_WED_HRS3.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property ThursdayWeek3() As Double
        Get
            If SD_THU_HRS3 IsNot Nothing Then
                Return Convert.ToDouble(SD_THU_HRS3.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property FridayWeek3() As Double
        Get
            If SD_FRI_HRS3 IsNot Nothing Then
                Return Convert.ToDouble(SD_FRI_HRS3.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property SaturdayWeek3() As Double
        Get
            If SD_SAT_HRS3 IsNot Nothing Then
                Return Convert.ToDouble(SD_SAT_HRS3.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property SundayWeek3() As Double
        Get
            If SD_SUN_HRS3 IsNot Nothing Then
                Return Convert.ToDouble(SD_SUN_HRS3.Value)
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Week-4 wrappers read the columns ending in 4. As with the other weeks, they add no change
    ''' notification of their own.
    ''' </summary>
    Public ReadOnly Property MondayWeek4() As Double
        Get
            If SD_MON_HRS4 IsNot Nothing Then
                Return Convert.ToDouble(SD_MON_HRS4.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property TuesdayWeek4() As Double
        Get
            If SD_TUE_HRS4 IsNot Nothing Then
                Return Convert.ToDouble(SD_TUE_HRS4.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property WednesdayWeek4() As Double
        Get
            If SD_WED_HRS4 IsNot Nothing Then
                Return Convert.ToDouble(SD_WED_HRS4.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property ThursdayWeek4() As Double
        Get
            If SD_THU_HRS4 IsNot Nothing Then
                Return Convert.ToDouble(SD_THU_HRS4.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property FridayWeek4() As Double
        Get
            If SD_FRI_HRS4 IsNot Nothing Then
                Return Convert.ToDouble(SD_FRI_HRS4.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property SaturdayWeek4() As Double
        Get
            If SD_SAT_HRS4 IsNot Nothing Then
                Return Convert.ToDouble(SD_SAT_HRS4.Value)
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' Last of the twenty-eight wrappers. It reads SD_SUN_HRS4, and a NULL value gives 0.
    ''' </summary>
    Public ReadOnly Property SundayWeek4() As Double
        Get
            If SD_SUN_HRS4 IsNot Nothing Then
                Return Convert.ToDouble(SD_SUN_HRS4.Value)
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' One shared instance with an empty property name is reused for every PropertyChanging event
    ''' from every object of this class, saving an allocation per change. Listeners therefore learn
    ''' only that some property is about to change, not which one.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)


    ''' <summary>
    ''' Every mapped setter calls this before writing its field, so an override runs once per actual
    ''' column change. RaiseEvent does nothing when no handler is attached.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        RaiseEvent PropertyChanging(Me, HR_SCHEDULER.emptyChangingEventArgs)
    End Sub

    ''' <summary>
    ''' A new PropertyChangedEventArgs is built on each call because the property name differs from
    ''' setter to setter. Every setter calls this only after its field holds the new value.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

  
End Class
