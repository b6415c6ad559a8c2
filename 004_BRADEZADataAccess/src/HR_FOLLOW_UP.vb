' Maps rows of dbo.HR_FOLLOW_UP onto a LINQ to SQL entity. Each column property writes a private
' backing field and raises PropertyChanging before the change and PropertyChanged after it, but
' only when the value actually differs, so an attached DataContext can track edits. Alongside the
' columns, display properties turn stored codes into text. Three of them open a short-lived
' INFOHRDBDataContext on every read to look up a name or description from EF_EMPNBR, EF_ADMINBY or
' EF_FREAS, and COMPLETED renders the EF_COMPLETED bit as Yes or No. These display getters
' recompute on each read, so a value passed to their setters is replaced the next time the
' property is read.
Imports System
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel


''' <summary>
''' The Table attribute binds the class to dbo.HR_FOLLOW_UP; the display properties declared here
''' carry no Column attribute, so only the EF_ columns take part in loading and saving.
''' </summary>
<Table(Name:="dbo.HR_FOLLOW_UP")> _
Public Class HR_FOLLOW_UP
    Inherits BaseEntity
    Implements INotifyPropertyChanging, INotifyPropertyChanged


    Private _rd As String
    ''' <summary>
    ''' Holds the description most recently fetched or assigned through ADMINBY_DESC.
    ''' </summary>
    Private _ab As String
    ''' <summary>
    ''' Holds the Yes or No text most recently produced or assigned through COMPLETED.
    ''' </summary>
    Private _c As String
    ''' <summary>
    ''' Public, so callers can read the last fetched name without another lookup; it stays Nothing
    ''' until EMP_FULLNAME has been read or set.
    ''' </summary>
    Public _empfname As String
    Public Property EMP_FULLNAME() As String
        Get
            ' Each read creates and disposes its own context, so binding this property for N rows
            ' opens N contexts; the lookup is keyed on EF_EMPNBR, which may be Nothing.
            Using c = INFOHRDBDataContext.CreateContext()
                _empfname = c.GetEMPName(Me.EF_EMPNBR)
            End Using
            Return _empfname
        End Get
        Set(ByVal value As String)
            _empfname = value
        End Set
    End Property

    Public Property COMPLETED() As String
        Get
            ' EF_COMPLETED is a non-nullable Boolean, so a branch always assigns _c; a stored bit
            ' of 1 reads as "Yes" and 0 as "No".
            If Me.EF_COMPLETED = False Then
                _c = "No"
            ElseIf Me.EF_COMPLETED = False Then
                _c = "No"
            ElseIf Me.EF_COMPLETED = True Then
                _c = "Yes"
            End If
            Return _c
        End Get
        Set(ByVal value As String)
            ' The assigned text lasts only until the next read, which rebuilds _c from
            ' EF_COMPLETED; to change the status, set EF_COMPLETED.
            _c = value
        End Set
    End Property
    Public Property ADMINBY_DESC() As String
        Get
            Using c = INFOHRDBDataContext.CreateContext()
                ' Looks up the EF_ADMINBY code with the literal "EDAB" as the second argument
                ' rather than the EF_ADMINBY_TABL column, overwriting _ab on every read.
                _ab = c.GetCodeDesc(Me.EF_ADMINBY, "EDAB")
            End Using
            Return _ab
        End Get
        Set(ByVal value As String)
            _ab = value
        End Set
    End Property


    ''' <summary>
    ''' Overrides the BaseEntity member; the getter returns from inside the Using block, which still
    ''' disposes the context, while the setter only stores into _rd, which this getter does not
    ''' read.
    ''' </summary>
    Public Overrides Property REASON_DESC() As String
        Get
            Using c = INFOHRDBDataContext.CreateContext()
                ' The second argument is the literal "FURE", not the EF_FREAS_TABL column value.
                Return c.GetCodeDesc(Me.EF_FREAS, "FURE")
            End Using

        End Get
        Set(ByVal value As String)
            _rd = value
        End Set
    End Property


    ''' <summary>
    ''' Storage names the backing field, so LINQ to SQL fills _EF_COMPNO directly when it
    ''' materializes a row, bypassing this setter and its notifications.
    ''' </summary>
    <Column(Storage:="_EF_COMPNO", DbType:="VarChar(3)")> _
    Public Property EF_COMPNO() As String
        Get
            Return Me._EF_COMPNO
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side; Nothing and "" count as
            ' different, so switching between them still raises both events.
            If (String.Equals(Me._EF_COMPNO, value) = False) Then
                Me.SendPropertyChanging()
                Me._EF_COMPNO = value
                Me.SendPropertyChanged("EF_COMPNO")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Nullable.Equals treats two Nothing values as equal and Nothing versus 5 as different, so
    ''' only a real change notifies.
    ''' </summary>
    <Column(Storage:="_EF_EMPNBR", DbType:="Int")> _
    Public Property EF_EMPNBR() As System.Nullable(Of Integer)
        Get
            Return Me._EF_EMPNBR
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._EF_EMPNBR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._EF_EMPNBR = value
                Me.SendPropertyChanged("EF_EMPNBR")
            End If
        End Set
    End Property
    ''' <summary>
    ''' "Bit NOT NULL" maps to a plain Boolean, so a new entity starts as False and COMPLETED reads
    ''' "No" until this is set.
    ''' </summary>
    <Column(Storage:="_EF_COMPLETED", DbType:="Bit NOT NULL")> _
    Public Property EF_COMPLETED() As Boolean
        Get
            Return Me._EF_COMPLETED
        End Get
        Set(ByVal value As Boolean)
            If ((Me._EF_COMPLETED = value) _
                = False) Then
                Me.SendPropertyChanging()
                Me._EF_COMPLETED = value
                Me.SendPropertyChanged("EF_COMPLETED")
            End If
        End Set
    End Property
    <Column(Storage:="_EF_FDATE", DbType:="DateTime")> _
    Public Property EF_FDATE() As System.Nullable(Of Date)
        Get
            Return Me._EF_FDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._EF_FDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._EF_FDATE = value
                Me.SendPropertyChanged("EF_FDATE")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The database's IDENTITY fills the key; IsDbGenerated keeps LINQ to SQL from sending it on
    ''' insert, and AutoSync.OnInsert copies the generated value back, so a new entity holds 0 until
    ''' SubmitChanges.
    ''' </summary>
    <Column(Storage:="_EF_FOLLOWUP_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property EF_FOLLOWUP_ID() As Integer
        Get
            Return Me._EF_FOLLOWUP_ID
        End Get
        Set(ByVal value As Integer)
            If ((Me._EF_FOLLOWUP_ID = value) _
                = False) Then
                Me.SendPropertyChanging()
                Me._EF_FOLLOWUP_ID = value
                Me.SendPropertyChanged("EF_FOLLOWUP_ID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' VarChar(4) column; the setter does not check the length, so an over-long string is only
    ''' rejected by the database.
    ''' </summary>
    <Column(Storage:="_EF_FREAS_TABL", DbType:="VarChar(4)")> _
    Public Property EF_FREAS_TABL() As String
        Get
            Return Me._EF_FREAS_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._EF_FREAS_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._EF_FREAS_TABL = value
                Me.SendPropertyChanged("EF_FREAS_TABL")
            End If
        End Set
    End Property
    <Column(Storage:="_EF_FREAS", DbType:="VarChar(4)")> _
    Public Property EF_FREAS() As String
        Get
            Return Me._EF_FREAS
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._EF_FREAS, value) = False) Then
                Me.SendPropertyChanging()
                Me._EF_FREAS = value
                Me.SendPropertyChanged("EF_FREAS")
            End If
        End Set
    End Property
    <Column(Storage:="_EF_ADMINBY_TABL", DbType:="VarChar(4)")> _
    Public Property EF_ADMINBY_TABL() As String
        Get
            Return Me._EF_ADMINBY_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._EF_ADMINBY_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._EF_ADMINBY_TABL = value
                Me.SendPropertyChanged("EF_ADMINBY_TABL")
            End If
        End Set
    End Property
    <Column(Storage:="_EF_ADMINBY", DbType:="VarChar(4)")> _
    Public Property EF_ADMINBY() As String
        Get
            Return Me._EF_ADMINBY
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._EF_ADMINBY, value) = False) Then
                Me.SendPropertyChanging()
                Me._EF_ADMINBY = value
                Me.SendPropertyChanged("EF_ADMINBY")
            End If
        End Set
    End Property
    <Column(Storage:="_EF_COMMENTS", DbType:="VarChar(4000)")> _
    Public Property EF_COMMENTS() As String
        Get
            Return Me._EF_COMMENTS
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._EF_COMMENTS, value) = False) Then
                Me.SendPropertyChanging()
                Me._EF_COMMENTS = value
                Me.SendPropertyChanged("EF_COMMENTS")
            End If
        End Set
    End Property
    <Column(Storage:="_EF_LDATE", DbType:="DateTime")> _
    Public Property EF_LDATE() As System.Nullable(Of Date)
        Get
            Return Me._EF_LDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._EF_LDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._EF_LDATE = value
                Me.SendPropertyChanged("EF_LDATE")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Time is kept as VarChar(8) text, separate from the EF_LDATE date, and the setter neither
    ''' parses nor validates its format.
    ''' </summary>
    <Column(Storage:="_EF_LTIME", DbType:="VarChar(8)")> _
    Public Property EF_LTIME() As String
        Get
            Return Me._EF_LTIME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._EF_LTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._EF_LTIME = value
                Me.SendPropertyChanged("EF_LTIME")
            End If
        End Set
    End Property
    <Column(Storage:="_EF_LUSER", DbType:="VarChar(25)")> _
    Public Property EF_LUSER() As String
        Get
            Return Me._EF_LUSER
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._EF_LUSER, value) = False) Then
                Me.SendPropertyChanging()
                Me._EF_LUSER = value
                Me.SendPropertyChanged("EF_LUSER")
            End If
        End Set
    End Property
    <Column(Storage:="_EF_EMAIL_DATE", DbType:="DateTime")> _
    Public Property EF_EMAIL_DATE() As System.Nullable(Of Date)
        Get
            Return Me._EF_EMAIL_DATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._EF_EMAIL_DATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._EF_EMAIL_DATE = value
                Me.SendPropertyChanged("EF_EMAIL_DATE")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored as a one-character string rather than a bit, so any text passes through the setter
    ''' unchecked.
    ''' </summary>
    <Column(Storage:="_EF_EMAIL_SENT", DbType:="VarChar(1)")> _
    Public Property EF_EMAIL_SENT() As String
        Get
            Return Me._EF_EMAIL_SENT
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._EF_EMAIL_SENT, value) = False) Then
                Me.SendPropertyChanging()
                Me._EF_EMAIL_SENT = value
                Me.SendPropertyChanged("EF_EMAIL_SENT")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backing fields named in the Storage settings above; renaming one without updating its
    ''' attribute breaks the mapping at run time.
    ''' </summary>
    Private _EF_COMPNO As String
    Private _EF_EMPNBR As System.Nullable(Of Integer)
    Private _EF_COMPLETED As Boolean
    Private _EF_FDATE As System.Nullable(Of Date)
    Private _EF_FOLLOWUP_ID As Integer
    Private _EF_FREAS_TABL As String
    Private _EF_FREAS As String
    Private _EF_ADMINBY_TABL As String
    Private _EF_ADMINBY As String
    Private _EF_COMMENTS As String
    Private _EF_LDATE As System.Nullable(Of Date)
    Private _EF_LTIME As String
    Private _EF_LUSER As String
    Private _EF_EMAIL_DATE As System.Nullable(Of Date)
    Private _EF_EMAIL_SENT As String


#Region "Extensibility Method Definitions"
    ''' <summary>
    ''' One shared instance with an empty property name serves every PropertyChanging raise, so
    ''' handlers cannot tell which property is about to change and must rely on PropertyChanged for
    ''' that.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
#End Region

#Region "INotifyPropertyChanging Members"

    ''' <summary>
    ''' A DataContext that tracks this entity listens here to capture its original state before the
    ''' first edit, which is why every setter raises this before assigning.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging


#End Region

#Region "INotifyPropertyChanged Members"

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Overridable so a derived class can intercept notifications; PropertyChangingEvent is the
    ''' implicit delegate behind the event and is Nothing while no handler is attached.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Me.PropertyChangingEvent IsNot Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Allocates fresh event args per call that carry the column property's name, so bound views
    ''' can refresh just that field.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Me.PropertyChangedEvent IsNot Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

#End Region
End Class
