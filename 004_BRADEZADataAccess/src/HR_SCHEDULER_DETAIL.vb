' Maps each row of dbo.HR_SCHEDULER_DETAIL to one object for LINQ to SQL, with one storage field
' and one mapped property per column. Every setter compares the new value with the stored one and,
' only when they differ, raises PropertyChanging, assigns the field, then raises PropertyChanged,
' so a DataContext tracking the object learns of each edit. WS_ID is the database-generated key
' and is read back after insert. ModifyDate combines the WS_LDATE and WS_LTIME columns into a
' single DateTime.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel
<Table(Name:="dbo.HR_SCHEDULER_DETAIL")> _
Public Class HR_SCHEDULER_DETAIL
    Inherits BaseEntity
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' One shared instance serves every change notice, so no object is allocated per edit; its
    ''' empty name means the changing notice never says which property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' LINQ to SQL needs a public parameterless constructor to create objects from query results.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The Column attributes below name these fields as Storage, so LINQ to SQL fills them directly
    ''' when loading rows, without running the setters or raising events.
    ''' </summary>
    Private _WS_COMPNO As String

    Private _WS_EMPNBR As Nullable(Of Integer)

    Private _WS_FDATE As Nullable(Of Date)

    Private _WS_TDATE As Nullable(Of Date)

    Private _WS_WEEKNO As Nullable(Of Integer)

    Private _WS_CHGDATE As Nullable(Of Date)

    Private _WS_DATE As Nullable(Of Date)

    Private _WS_HRS As Nullable(Of Decimal)

    Private _WS_LDATE As Nullable(Of Date)

    Private _WS_LTIME As String

    Private _WS_LUSER As String

    Private _WS_ID As Integer

    ''' <summary>
    ''' The VarChar(3) length is not checked in the setter; a longer string is accepted here and
    ''' meets the limit only at the database.
    ''' </summary>
    <Column(Storage:="_WS_COMPNO", DbType:="VarChar(3)")> _
    Public Property WS_COMPNO() As String
        Get
            Return Me._WS_COMPNO
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side, and two Nothing values
            ' count as equal, so clearing an already empty value raises no events.
            If (String.Equals(Me._WS_COMPNO, value) = False) Then
                Me.SendPropertyChanging()
                Me._WS_COMPNO = value
                Me.SendPropertyChanged("WS_COMPNO")
            End If
        End Set
    End Property

    <Column(Storage:="_WS_EMPNBR", DbType:="Int")> _
    Public Property WS_EMPNBR() As Nullable(Of Integer)
        Get
            Return Me._WS_EMPNBR
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ' Nullable Equals treats Nothing and 0 as different, so setting 0 on a null column
            ' raises both events, while setting Nothing again does not.
            If (Me._WS_EMPNBR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._WS_EMPNBR = value
                Me.SendPropertyChanged("WS_EMPNBR")
            End If
        End Set
    End Property

    <Column(Storage:="_WS_FDATE", DbType:="DateTime")> _
    Public Property WS_FDATE() As Nullable(Of Date)
        Get
            Return Me._WS_FDATE
        End Get
        Set(ByVal value As Nullable(Of Date))
            If (Me._WS_FDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._WS_FDATE = value
                Me.SendPropertyChanged("WS_FDATE")
            End If
        End Set
    End Property

    <Column(Storage:="_WS_TDATE", DbType:="DateTime")> _
    Public Property WS_TDATE() As Nullable(Of Date)
        Get
            Return Me._WS_TDATE
        End Get
        Set(ByVal value As Nullable(Of Date))
            If (Me._WS_TDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._WS_TDATE = value
                Me.SendPropertyChanged("WS_TDATE")
            End If
        End Set
    End Property

    <Column(Storage:="_WS_WEEKNO", DbType:="Int")> _
    Public Property WS_WEEKNO() As Nullable(Of Integer)
        Get
            Return Me._WS_WEEKNO
        End Get
        Set(ByVal value As Nullable(Of Integer))
            If (Me._WS_WEEKNO.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._WS_WEEKNO = value
                Me.SendPropertyChanged("WS_WEEKNO")
            End If
        End Set
    End Property

    <Column(Storage:="_WS_CHGDATE", DbType:="DateTime")> _
    Public Property WS_CHGDATE() As Nullable(Of Date)
        Get
            Return Me._WS_CHGDATE
        End Get
        Set(ByVal value As Nullable(Of Date))
            If (Me._WS_CHGDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._WS_CHGDATE = value
                Me.SendPropertyChanged("WS_CHGDATE")
            End If
        End Set
    End Property

    <Column(Storage:="_WS_DATE", DbType:="DateTime")> _
    Public Property WS_DATE() As Nullable(Of Date)
        Get
            Return Me._WS_DATE
        End Get
        Set(ByVal value As Nullable(Of Date))
            If (Me._WS_DATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._WS_DATE = value
                Me.SendPropertyChanged("WS_DATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal equality compares numeric value, not scale, so replacing 1.5 with 1.50 counts as no
    ''' change and raises nothing.
    ''' </summary>
    <Column(Storage:="_WS_HRS", DbType:="Decimal(18,4)")> _
    Public Property WS_HRS() As Nullable(Of Decimal)
        Get
            Return Me._WS_HRS
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._WS_HRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._WS_HRS = value
                Me.SendPropertyChanged("WS_HRS")
            End If
        End Set
    End Property

    <Column(Storage:="_WS_LDATE", DbType:="DateTime")> _
    Public Property WS_LDATE() As Nullable(Of Date)
        Get
            Return Me._WS_LDATE
        End Get
        Set(ByVal value As Nullable(Of Date))
            If (Me._WS_LDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._WS_LDATE = value
                Me.SendPropertyChanged("WS_LDATE")
            End If
        End Set
    End Property

    <Column(Storage:="_WS_LTIME", DbType:="VarChar(8)")> _
    Public Property WS_LTIME() As String
        Get
            Return Me._WS_LTIME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WS_LTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._WS_LTIME = value
                Me.SendPropertyChanged("WS_LTIME")
            End If
        End Set
    End Property

    <Column(Storage:="_WS_LUSER", DbType:="VarChar(25)")> _
    Public Property WS_LUSER() As String
        Get
            Return Me._WS_LUSER
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WS_LUSER, value) = False) Then
                Me.SendPropertyChanging()
                Me._WS_LUSER = value
                Me.SendPropertyChanged("WS_LUSER")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Because of AutoSync.OnInsert, the identity value the database generates is copied back into
    ''' _WS_ID after insert; a new object holds 0 until then.
    ''' </summary>
    <Column(Storage:="_WS_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property WS_ID() As Integer
        Get
            Return Me._WS_ID
        End Get
        Set(ByVal value As Integer)
            ' WS_ID is a plain Integer, so a simple comparison suffices and there is no null case.
            If ((Me._WS_ID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._WS_ID = value
                Me.SendPropertyChanged("WS_ID")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Runs before the field is assigned, so listeners still see the old value, and it does nothing
    ''' when no handler is attached.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If Not (PropertyChangingEvent Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Runs after assignment, with a new args object carrying the property name passed by the
    ''' setter.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If Not (PropertyChangedEvent Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' Formats WS_LDATE with the short date pattern of the current culture, appends a space and
    ''' WS_LTIME, then parses the text back with the same culture; for example, WS_LTIME "14:30:00"
    ''' yields the stored day at 14:30.
    ''' </summary>
    Public ReadOnly Property ModifyDate() As DateTime
        Get
            Try
                ' A null WS_LDATE makes .Value throw, and an unparseable WS_LTIME makes Parse
                ' throw; both are caught. A null WS_LTIME leaves only a trailing space, which
                ' parses as midnight of that day.
                Return DateTime.Parse(WS_LDATE.Value.ToString("d") & " " & WS_LTIME)
            Catch ex As Exception
            End Try
            ' Nothing returned as a DateTime becomes its default, DateTime.MinValue, which
            ' therefore marks a missing or unreadable stamp.
            Return Nothing
        End Get
    End Property
End Class
