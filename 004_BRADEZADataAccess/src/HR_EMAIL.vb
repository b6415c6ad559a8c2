' Maps one row of the dbo.HR_EMAIL table through LINQ to SQL, keyed by EM_USERID, holding a mail
' address, server, login name and password, receive, send and super flags, and a last date, time
' and user. Each setter compares the new value with its backing field and acts only on a real
' change. On a change it calls SendPropertyChanging, writes the field, then calls
' SendPropertyChanged with the property name. This order lets a change tracker listening to
' PropertyChanging record the old state before it is overwritten.
Imports CYRETOR.Encryption
Imports CYRETOR.CustomEncryption

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HR_EMAIL")> _
Public Class HR_EMAIL
    Inherits BaseEntity
    Implements Global.System.ComponentModel.INotifyPropertyChanging, Global.System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Each backing field is named by the Storage setting of its ColumnAttribute, so LINQ to SQL
    ''' fills it directly when it loads a row. Loading therefore bypasses the setters and raises no
    ''' change events.
    ''' </summary>
    Private _EM_COMPNO As String

    Private _EM_USERID As String

    Private _EM_ADDRESS As String

    Private _EM_SERVER As String

    Private _EM_USERNAME As String

    Private _EM_PASSWORD As String

    Private _EM_RECEIVE As Boolean

    Private _EM_SEND As Boolean

    Private _EM_IS_SUPER As Boolean

    Private _EM_LDATE As System.Nullable(Of Date)

    Private _EM_LTIME As String

    Private _EM_LUSER As String

    ''' <summary>
    ''' One shared instance is reused for every PropertyChanging raise, so no object is allocated
    ''' per change. Its property name is String.Empty, so handlers learn only that this entity is
    ''' about to change, not which property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As Global.System.ComponentModel.PropertyChangingEventArgs = New Global.System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    Public Sub New()
        ' No state is set here, so every String field starts as Nothing, every Boolean as False,
        ' and EM_LDATE with no value.
        MyBase.New()
    End Sub

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EM_COMPNO", DbType:="VarChar(3)")> _
    Public Property EM_COMPNO() As String
        Get
            Return Me._EM_COMPNO
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side and compares ordinally, so
            ' "ABC" to "abc" counts as a change, Nothing to "" counts as a change, and Nothing to
            ' Nothing does not.
            If (String.Equals(Me._EM_COMPNO, value) = False) Then
                Me.SendPropertyChanging()
                Me._EM_COMPNO = value
                Me.SendPropertyChanged("EM_COMPNO")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the table's only primary key column and is declared NOT NULL, so it must be set
    ''' before the row is inserted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EM_USERID", DbType:="VarChar(25) NOT NULL", CanBeNull:=False, IsPrimaryKey:=True)> _
    Public Property EM_USERID() As String
        Get
            Return Me._EM_USERID
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._EM_USERID, value) = False) Then
                Me.SendPropertyChanging()
                Me._EM_USERID = value
                Me.SendPropertyChanged("EM_USERID")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EM_ADDRESS", DbType:="VarChar(50)")> _
    Public Property EM_ADDRESS() As String
        Get
            Return Me._EM_ADDRESS
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._EM_ADDRESS, value) = False) Then
                Me.SendPropertyChanging()
                Me._EM_ADDRESS = value
                Me.SendPropertyChanged("EM_ADDRESS")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EM_SERVER", DbType:="VarChar(50)")> _
    Public Property EM_SERVER() As String
        Get
            Return Me._EM_SERVER
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._EM_SERVER, value) = False) Then
                Me.SendPropertyChanging()
                Me._EM_SERVER = value
                Me.SendPropertyChanged("EM_SERVER")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EM_USERNAME", DbType:="VarChar(50)")> _
    Public Property EM_USERNAME() As String
        Get
            Return Me._EM_USERNAME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._EM_USERNAME, value) = False) Then
                Me.SendPropertyChanging()
                Me._EM_USERNAME = value
                Me.SendPropertyChanged("EM_USERNAME")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter stores whatever string it receives, and nothing in this class transforms the
    ''' value.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EM_PASSWORD", DbType:="VarChar(50)")> _
    Public Property EM_PASSWORD() As String
        Get
            Return Me._EM_PASSWORD
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._EM_PASSWORD, value) = False) Then
                Me.SendPropertyChanging()
                Me._EM_PASSWORD = value
                Me.SendPropertyChanged("EM_PASSWORD")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Booleans start as False, so setting False on a new entity raises no events and marks nothing
    ''' as changed.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EM_RECEIVE", DbType:="Bit NOT NULL")> _
    Public Property EM_RECEIVE() As Boolean
        Get
            Return Me._EM_RECEIVE
        End Get
        Set(ByVal value As Boolean)
            If ((Me._EM_RECEIVE = value) = False) Then
                Me.SendPropertyChanging()
                Me._EM_RECEIVE = value
                Me.SendPropertyChanged("EM_RECEIVE")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EM_SEND", DbType:="Bit NOT NULL")> _
    Public Property EM_SEND() As Boolean
        Get
            Return Me._EM_SEND
        End Get
        Set(ByVal value As Boolean)
            If ((Me._EM_SEND = value) = False) Then
                Me.SendPropertyChanging()
                Me._EM_SEND = value
                Me.SendPropertyChanged("EM_SEND")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EM_IS_SUPER", DbType:="Bit NOT NULL")> _
    Public Property EM_IS_SUPER() As Boolean
        Get
            Return Me._EM_IS_SUPER
        End Get
        Set(ByVal value As Boolean)
            If ((Me._EM_IS_SUPER = value) = False) Then
                Me.SendPropertyChanging()
                Me._EM_IS_SUPER = value
                Me.SendPropertyChanged("EM_IS_SUPER")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EM_LDATE", DbType:="DateTime")> _
    Public Property EM_LDATE() As System.Nullable(Of Date)
        Get
            Return Me._EM_LDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            ' Nullable Equals treats two empty values as equal and compares present values
            ' exactly, including the time of day. For example, the same date with times one second
            ' apart counts as a change.
            If (Me._EM_LDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._EM_LDATE = value
                Me.SendPropertyChanged("EM_LDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The time of the last change is kept as a string of up to 8 characters, with no format check
    ''' here.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EM_LTIME", DbType:="VarChar(8)")> _
    Public Property EM_LTIME() As String
        Get
            Return Me._EM_LTIME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._EM_LTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._EM_LTIME = value
                Me.SendPropertyChanged("EM_LTIME")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EM_LUSER", DbType:="VarChar(25)")> _
    Public Property EM_LUSER() As String
        Get
            Return Me._EM_LUSER
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._EM_LUSER, value) = False) Then
                Me.SendPropertyChanging()
                Me._EM_LUSER = value
                Me.SendPropertyChanged("EM_LUSER")
            End If
        End Set
    End Property

    Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Checks the event's backing field so nothing is raised while there are no subscribers.
    ''' Because the method is Overridable, a derived class can add work before each change.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent) Is Nothing) = False Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' A new argument object is created per call so that each handler receives the name of the
    ''' property that just changed, unlike the shared empty argument used before the change.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Me.PropertyChangedEvent) Is Nothing) = False Then
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub

End Class
