' Maps one row of the dbo.HRENTHRS table to an object that LINQ to SQL can load, track and save.
' Each public property wraps a private field named in its Column attribute. LINQ to SQL fills
' those fields directly when it loads a row, while code that assigns a property goes through the
' setter. Each setter compares the old and new values, and only on a real change calls
' SendPropertyChanging before storing the value and SendPropertyChanged after it. This lets a
' DataContext record the original value and lets bound views refresh. The database generates the
' identity key HE_ID on insert.
Imports System.ComponentModel
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' The Table attribute ties the class to dbo.HRENTHRS. Implementing INotifyPropertyChanging lets a
''' DataContext track edits from the changing event instead of keeping a full copy of every row it
''' loads.
''' </summary>
<Table(Name:="dbo.HRENTHRS")>
Public Class HRENTHR
    Inherits BaseEntity
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' One instance is shared by every object and every property, so PropertyChanging listeners
    ''' never learn which property is about to change. A handler that needs the name must use
    ''' PropertyChanged.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Runs only BaseEntity's constructor, so nullable columns start as Nothing and HE_COE starts
    ''' as False until assigned or loaded.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' These are the Storage targets of the Column attributes below. LINQ to SQL writes them
    ''' directly when materializing a row, so loading raises no change events.
    ''' </summary>
    Private _HE_ID As Integer
    Private _HE_COMPNO As String
    Private _HE_EMPNBR As Nullable(Of Integer)
    Private _HE_TYPE_TABL As String
    Private _HE_TYPE As String
    Private _HE_FDATE As Nullable(Of Date)
    Private _HE_TDATE As Nullable(Of Date)
    Private _HE_ENTITLE As Nullable(Of Decimal)
    Private _HE_COE As Boolean
    Private _HE_DHRS As Nullable(Of Decimal)
    Private _HE_TAKEN As Nullable(Of Decimal)
    Private _HE_LDATE As Nullable(Of Date)
    Private _HE_LTIME As String
    Private _HE_LUSER As String
    Private _HE_PREV As Nullable(Of Decimal)

    ''' <summary>
    ''' The database generates this key. IsDbGenerated leaves it out of the INSERT, and
    ''' AutoSync.OnInsert copies the new identity back into _HE_ID after SubmitChanges, so a new
    ''' entity reads 0 until then.
    ''' </summary>
    <Column(Storage:="_HE_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property HE_ID() As Integer
        Get
            Return Me._HE_ID
        End Get
        Set(ByVal value As Integer)
            If ((Me._HE_ID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._HE_ID = value
                Me.SendPropertyChanged("HE_ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The VarChar(3) limit is not checked here. String.Equals is ordinal and case-sensitive, so
    ''' replacing "a" with "A" counts as a change and raises both events.
    ''' </summary>
    <Column(Storage:="_HE_COMPNO", DbType:="VarChar(3)")>
    Public Property HE_COMPNO() As String
        Get
            Return Me._HE_COMPNO
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._HE_COMPNO, value) = False) Then
                Me.SendPropertyChanging()
                Me._HE_COMPNO = value
                Me.SendPropertyChanged("HE_COMPNO")
            End If
        End Set
    End Property

    <Column(Storage:="_HE_EMPNBR", DbType:="Int")>
    Public Property HE_EMPNBR() As Nullable(Of Integer)
        Get
            Return Me._HE_EMPNBR
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ' Nullable.Equals treats two Nothing values as equal and Nothing against a number as
            ' different. Setting 5 over Nothing raises both events, while setting Nothing over
            ' Nothing raises none.
            If (Me._HE_EMPNBR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._HE_EMPNBR = value
                Me.SendPropertyChanged("HE_EMPNBR")
            End If
        End Set
    End Property

    <Column(Storage:="_HE_TYPE_TABL", DbType:="VarChar(4)")>
    Public Property HE_TYPE_TABL() As String
        Get
            Return Me._HE_TYPE_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._HE_TYPE_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._HE_TYPE_TABL = value
                Me.SendPropertyChanged("HE_TYPE_TABL")
            End If
        End Set
    End Property

    <Column(Storage:="_HE_TYPE", DbType:="VarChar(4)")>
    Public Property HE_TYPE() As String
        Get
            Return Me._HE_TYPE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._HE_TYPE, value) = False) Then
                Me.SendPropertyChanging()
                Me._HE_TYPE = value
                Me.SendPropertyChanged("HE_TYPE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nothing is saved as NULL. A non-null date must fall within SQL Server's datetime range,
    ''' which starts in 1753, so Date.MinValue cannot be stored.
    ''' </summary>
    <Column(Storage:="_HE_FDATE", DbType:="DateTime")>
    Public Property HE_FDATE() As Nullable(Of Date)
        Get
            Return Me._HE_FDATE
        End Get
        Set(ByVal value As Nullable(Of Date))
            If (Me._HE_FDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._HE_FDATE = value
                Me.SendPropertyChanged("HE_FDATE")
            End If
        End Set
    End Property

    <Column(Storage:="_HE_TDATE", DbType:="DateTime")>
    Public Property HE_TDATE() As Nullable(Of Date)
        Get
            Return Me._HE_TDATE
        End Get
        Set(ByVal value As Nullable(Of Date))
            If (Me._HE_TDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._HE_TDATE = value
                Me.SendPropertyChanged("HE_TDATE")
            End If
        End Set
    End Property

    <Column(Storage:="_HE_ENTITLE", DbType:="Decimal(18,4)")>
    Public Property HE_ENTITLE() As Nullable(Of Decimal)
        Get
            Return Me._HE_ENTITLE
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._HE_ENTITLE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._HE_ENTITLE = value
                Me.SendPropertyChanged("HE_ENTITLE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Neither the column nor the property is nullable, so a new row saves False unless this is set
    ''' first.
    ''' </summary>
    <Column(Storage:="_HE_COE", DbType:="Bit NOT NULL")>
    Public Property HE_COE() As Boolean
        Get
            Return Me._HE_COE
        End Get
        Set(ByVal value As Boolean)
            If (Me._HE_COE = value) = False Then
                Me.SendPropertyChanging()
                Me._HE_COE = value
                Me.SendPropertyChanged("HE_COE")
            End If
        End Set
    End Property

    <Column(Storage:="_HE_DHRS", DbType:="Decimal(18,4)")>
    Public Property HE_DHRS() As Nullable(Of Decimal)
        Get
            Return Me._HE_DHRS
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._HE_DHRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._HE_DHRS = value
                Me.SendPropertyChanged("HE_DHRS")
            End If
        End Set
    End Property

    <Column(Storage:="_HE_TAKEN", DbType:="Decimal(18,4)")>
    Public Property HE_TAKEN() As Nullable(Of Decimal)
        Get
            Return Me._HE_TAKEN
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._HE_TAKEN.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._HE_TAKEN = value
                Me.SendPropertyChanged("HE_TAKEN")
            End If
        End Set
    End Property

    <Column(Storage:="_HE_LDATE", DbType:="DateTime")>
    Public Property HE_LDATE() As Nullable(Of Date)
        Get
            Return Me._HE_LDATE
        End Get
        Set(ByVal value As Nullable(Of Date))
            If (Me._HE_LDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._HE_LDATE = value
                Me.SendPropertyChanged("HE_LDATE")
            End If
        End Set
    End Property

    <Column(Storage:="_HE_LTIME", DbType:="VarChar(8)")>
    Public Property HE_LTIME() As String
        Get
            Return Me._HE_LTIME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._HE_LTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._HE_LTIME = value
                Me.SendPropertyChanged("HE_LTIME")
            End If
        End Set
    End Property

    <Column(Storage:="_HE_LUSER", DbType:="VarChar(25)")>
    Public Property HE_LUSER() As String
        Get
            Return Me._HE_LUSER
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._HE_LUSER, value) = False) Then
                Me.SendPropertyChanging()
                Me._HE_LUSER = value
                Me.SendPropertyChanged("HE_LUSER")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The column keeps only two decimal places, unlike the four of the other decimal columns, so a
    ''' value such as 1.2345 will not keep all its digits once saved.
    ''' </summary>
    <Column(Storage:="_HE_PREV", DbType:="Decimal(18,2)")>
    Public Property HE_PREV() As Nullable(Of Decimal)
        Get
            Return Me._HE_PREV
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._HE_PREV.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._HE_PREV = value
                Me.SendPropertyChanged("HE_PREV")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This must run before the field is overwritten, because a tracking DataContext uses this
    ''' moment to keep the old value. The null check reads the hidden delegate field that VB
    ''' declares for the event.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Raised after the field holds its new value, with the exact property name, so listeners that
    ''' read the property see the update. The null check skips allocating event arguments when no
    ''' one is subscribed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
