' Maps one row of dbo.HR_DASHBOARD_RULE to a LINQ to SQL entity. Each property fronts the private
' field named in its Column attribute. Each setter compares the incoming value with the stored
' one. Only when they differ does it raise PropertyChanging, assign the field, then raise
' PropertyChanged with the property name. A tracking DataContext can use these events to learn
' that an entity is about to change instead of comparing snapshots, so that order matters in every
' setter.
Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HR_DASHBOARD_RULE")> _
Public Class HR_DASHBOARD_RULE
    Inherits BaseEntity
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' Shared by every instance and setter: the changing notification carries no property name, so
    ''' one empty-named argument object is reused instead of allocating one per assignment.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    Private _DB_ID As Integer

    Private _DB_COMPNO As String

    Private _DB_USERID As String

    Private _DB_CATEGORY As String

    Private _DB_SUB_CATEGORY As String

    Private _DB_ITEM_CODE As String

    Private _DB_ITEM_DESC As String

    Private _DB_ITEM_PRIORITY As System.Nullable(Of Integer)

    Private _DB_LDATE As System.Nullable(Of Date)

    Private _DB_LTIME As String

    Private _DB_LUSER As String

    Private _DB_TOP_DASH As System.Nullable(Of Boolean)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The database assigns this key, so LINQ to SQL leaves it out of the insert. Because of
    ''' AutoSync.OnInsert, it copies the generated value back into _DB_ID afterwards, so the value
    ''' means nothing before SubmitChanges. Rows being loaded are written straight to the storage
    ''' field, so the setter and its events do not run.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DB_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property DB_ID() As Integer
        Get
            Return Me._DB_ID
        End Get
        Set(ByVal value As Integer)
            ' Assigning the current value does nothing: no events fire and the entity is not
            ' reported as changing.
            If ((Me._DB_ID = value) = false) Then
                ' Raised before the field changes so a listener still sees the old value; raising
                ' it after the assignment would let change tracking record the new value as the
                ' original.
                Me.SendPropertyChanging
                Me._DB_ID = value
                Me.SendPropertyChanged("DB_ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter does not check the three-character limit; a longer string is held on the object
    ''' and only meets the column size when the change is saved.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DB_COMPNO", DbType:="VarChar(3)")> _
    Public Property DB_COMPNO() As String
        Get
            Return Me._DB_COMPNO
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals treats Nothing as equal only to Nothing, so replacing
            ' Nothing with an empty string, or the reverse, counts as a change and raises both
            ' events.
            If (String.Equals(Me._DB_COMPNO, value) = false) Then
                Me.SendPropertyChanging
                Me._DB_COMPNO = value
                Me.SendPropertyChanged("DB_COMPNO")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DB_USERID", DbType:="VarChar(25)")> _
    Public Property DB_USERID() As String
        Get
            Return Me._DB_USERID
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._DB_USERID, value) = false) Then
                Me.SendPropertyChanging
                Me._DB_USERID = value
                Me.SendPropertyChanged("DB_USERID")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DB_CATEGORY", DbType:="VarChar(50)")> _
    Public Property DB_CATEGORY() As String
        Get
            Return Me._DB_CATEGORY
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._DB_CATEGORY, value) = false) Then
                Me.SendPropertyChanging
                Me._DB_CATEGORY = value
                Me.SendPropertyChanged("DB_CATEGORY")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DB_SUB_CATEGORY", DbType:="VarChar(50)")> _
    Public Property DB_SUB_CATEGORY() As String
        Get
            Return Me._DB_SUB_CATEGORY
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._DB_SUB_CATEGORY, value) = false) Then
                Me.SendPropertyChanging
                Me._DB_SUB_CATEGORY = value
                Me.SendPropertyChanged("DB_SUB_CATEGORY")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DB_ITEM_CODE", DbType:="VarChar(20)")> _
    Public Property DB_ITEM_CODE() As String
        Get
            Return Me._DB_ITEM_CODE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._DB_ITEM_CODE, value) = false) Then
                Me.SendPropertyChanging
                Me._DB_ITEM_CODE = value
                Me.SendPropertyChanged("DB_ITEM_CODE")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DB_ITEM_DESC", DbType:="VarChar(50)")> _
    Public Property DB_ITEM_DESC() As String
        Get
            Return Me._DB_ITEM_DESC
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._DB_ITEM_DESC, value) = false) Then
                Me.SendPropertyChanging
                Me._DB_ITEM_DESC = value
                Me.SendPropertyChanged("DB_ITEM_DESC")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DB_ITEM_PRIORITY", DbType:="Int")> _
    Public Property DB_ITEM_PRIORITY() As System.Nullable(Of Integer)
        Get
            Return Me._DB_ITEM_PRIORITY
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Nullable Equals is True when both sides lack a value or both hold the same number,
            ' so setting Nothing twice raises nothing, while going from Nothing to 0 raises both
            ' events.
            If (Me._DB_ITEM_PRIORITY.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._DB_ITEM_PRIORITY = value
                Me.SendPropertyChanged("DB_ITEM_PRIORITY")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DB_LDATE", DbType:="DateTime")> _
    Public Property DB_LDATE() As System.Nullable(Of Date)
        Get
            Return Me._DB_LDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._DB_LDATE.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._DB_LDATE = value
                Me.SendPropertyChanged("DB_LDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The time is kept as text of up to eight characters beside the DateTime column; nothing here
    ''' keeps the two in step, so callers set each one.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DB_LTIME", DbType:="VarChar(8)")> _
    Public Property DB_LTIME() As String
        Get
            Return Me._DB_LTIME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._DB_LTIME, value) = false) Then
                Me.SendPropertyChanging
                Me._DB_LTIME = value
                Me.SendPropertyChanged("DB_LTIME")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DB_LUSER", DbType:="VarChar(25)")> _
    Public Property DB_LUSER() As String
        Get
            Return Me._DB_LUSER
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._DB_LUSER, value) = false) Then
                Me.SendPropertyChanging
                Me._DB_LUSER = value
                Me.SendPropertyChanged("DB_LUSER")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A nullable bit has three states, True, False and Nothing for NULL, so readers must handle a
    ''' missing value rather than read it as False.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DB_TOP_DASH", DbType:="Bit")> _
    Public Property DB_TOP_DASH() As System.Nullable(Of Boolean)
        Get
            Return Me._DB_TOP_DASH
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._DB_TOP_DASH.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._DB_TOP_DASH = value
                Me.SendPropertyChanged("DB_TOP_DASH")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Overridable so a derived class can alter or extend the notification; with no handler
    ''' attached it does nothing.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Not (Me.PropertyChangingEvent) Is Nothing)) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the changing event, a new argument is built each time because it carries the property
    ''' name, which must match the property exactly for bindings and trackers to recognise it.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Not (Me.PropertyChangedEvent) Is Nothing)) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
