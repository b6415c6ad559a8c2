' Maps rows of dbo.HR_SECURE_FOLLOW_UP onto a LINQ to SQL entity made up only of column
' properties. Every setter compares the new value with its backing field and, only on a real
' change, raises PropertyChanging, assigns, then raises PropertyChanged with the property's name.
' The database generates the ID key, which is copied back after insert, and the two nullable bit
' flags keep NULL distinct from False.
Imports System
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel


''' <summary>
''' Every property here has a Column attribute, so each one is loaded from and saved to
''' dbo.HR_SECURE_FOLLOW_UP.
''' </summary>
<Table(Name:="dbo.HR_SECURE_FOLLOW_UP")> _
Public Class HR_SECURE_FOLLOW_UP
    Inherits BaseEntity
    Implements INotifyPropertyChanging, INotifyPropertyChanged


#Region "Properties"
    ''' <summary>
    ''' Storage names _COMPNO, so loaded rows fill the field directly without raising events; the
    ''' setter path applies only to edits in code.
    ''' </summary>
    <Column(Storage:="_COMPNO", DbType:="VarChar(3)")> _
    Public Property COMPNO() As String
        Get
            Return Me._COMPNO
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals handles Nothing on either side; switching between Nothing
            ' and "" still counts as a change and notifies.
            If (String.Equals(Me._COMPNO, value) = False) Then
                Me.SendPropertyChanging()
                Me._COMPNO = value
                Me.SendPropertyChanged("COMPNO")
            End If
        End Set
    End Property
    <Column(Storage:="_USERID", DbType:="VarChar(25)")> _
    Public Property USERID() As String
        Get
            Return Me._USERID
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._USERID, value) = False) Then
                Me.SendPropertyChanging()
                Me._USERID = value
                Me.SendPropertyChanged("USERID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Identity primary key: IsDbGenerated keeps it out of inserts, and AutoSync.OnInsert writes
    ''' the generated value back, so a new entity holds 0 until submitted.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Integer)
            If ((Me._ID = value) = False) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property
    <Column(Storage:="_TB_NAME", DbType:="VarChar(4)")> _
    Public Property TB_NAME() As String
        Get
            Return Me._TB_NAME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._TB_NAME, value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_NAME = value
                Me.SendPropertyChanged("TB_NAME")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Nullable Bit, so the flag has three states, True, False and Nothing; callers testing it must
    ''' handle Nothing separately from False.
    ''' </summary>
    <Column(Storage:="_ACCESSABLE", DbType:="Bit")> _
    Public Property ACCESSABLE() As System.Nullable(Of Boolean)
        Get
            Return Me._ACCESSABLE
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            ' Nullable.Equals treats Nothing and False as different and two Nothing values as
            ' equal, so clearing a False flag to Nothing still notifies.
            If (Me._ACCESSABLE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ACCESSABLE = value
                Me.SendPropertyChanged("ACCESSABLE")
            End If
        End Set
    End Property
    <Column(Storage:="_MAINTAINABLE", DbType:="Bit")> _
    Public Property MAINTAINABLE() As System.Nullable(Of Boolean)
        Get
            Return Me._MAINTAINABLE
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._MAINTAINABLE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._MAINTAINABLE = value
                Me.SendPropertyChanged("MAINTAINABLE")
            End If
        End Set
    End Property
    ''' <summary>
    ''' VarChar(4) text, stored as given; the setter does not enforce the length.
    ''' </summary>
    <Column(Storage:="_CODENAME", DbType:="VarChar(4)")> _
    Public Property CODENAME() As String
        Get
            Return Me._CODENAME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._CODENAME, value) = False) Then
                Me.SendPropertyChanging()
                Me._CODENAME = value
                Me.SendPropertyChanged("CODENAME")
            End If
        End Set
    End Property
    <Column(Storage:="_LDATE", DbType:="DateTime")> _
    Public Property LDATE() As System.Nullable(Of Date)
        Get
            Return Me._LDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._LDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._LDATE = value
                Me.SendPropertyChanged("LDATE")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Time is kept as VarChar(8) text separate from LDATE and is not parsed or validated.
    ''' </summary>
    <Column(Storage:="_LTIME", DbType:="VarChar(8)")> _
    Public Property LTIME() As String
        Get
            Return Me._LTIME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._LTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._LTIME = value
                Me.SendPropertyChanged("LTIME")
            End If
        End Set
    End Property
    <Column(Storage:="_LUSER", DbType:="VarChar(25)")> _
    Public Property LUSER() As String
        Get
            Return Me._LUSER
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._LUSER, value) = False) Then
                Me.SendPropertyChanging()
                Me._LUSER = value
                Me.SendPropertyChanged("LUSER")
            End If
        End Set
    End Property
    ''' <summary>
    ''' VarChar(100) column; longer text passes the setter and is only rejected by the database.
    ''' </summary>
    <Column(Storage:="_DESCRIPTION", DbType:="VarChar(100)")> _
    Public Property DESCRIPTION() As String
        Get
            Return Me._DESCRIPTION
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._DESCRIPTION, value) = False) Then
                Me.SendPropertyChanging()
                Me._DESCRIPTION = value
                Me.SendPropertyChanged("DESCRIPTION")
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Backing fields named by the Storage settings; renaming one without updating its attribute
    ''' breaks the mapping.
    ''' </summary>
    Private _COMPNO As String
    Private _USERID As String
    Private _ID As Integer
    Private _TB_NAME As String
    Private _ACCESSABLE As System.Nullable(Of Boolean)
    Private _MAINTAINABLE As System.Nullable(Of Boolean)
    Private _CODENAME As String
    Private _LDATE As System.Nullable(Of Date)
    Private _LTIME As String
    Private _LUSER As String
    Private _DESCRIPTION As String


#Region "Extensibility Method Definitions"
    ''' <summary>
    ''' One shared, empty-named args instance serves every PropertyChanging raise, so handlers learn
    ''' only that some property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
#End Region

#Region "INotifyPropertyChanging Members"

    ''' <summary>
    ''' A tracking DataContext listens here to record original values before the first edit, which
    ''' is why setters raise it before assigning.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging


#End Region

#Region "INotifyPropertyChanged Members"

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Overridable; no event is raised while the implicit PropertyChangingEvent delegate is
    ''' Nothing.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Me.PropertyChangingEvent IsNot Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Creates new args carrying the changed property's name on each call.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Me.PropertyChangedEvent IsNot Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

#End Region
End Class
