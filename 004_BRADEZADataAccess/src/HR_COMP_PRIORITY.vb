' Maps one row of dbo.HR_COMP_PRIORITY for LINQ to SQL, together with a set of time-template flags
' and limits that are mapped as columns of the same entity. Each mapped property keeps its value
' in the private field named by its Column attribute. Each setter compares the new value, raises
' PropertyChanging, assigns, then raises PropertyChanged with the property name, so a change
' tracker sees the row both before and after an edit. A few read-only wrappers turn template flags
' into plain Booleans and fall back to False when the read fails. Option Strict Off is what lets
' those wrappers return nullable columns as Boolean through implicit conversion.
Option Strict Off

Imports System.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel


''' <summary>
''' LINQ to SQL treats every member marked with Column in this class as a column of this table,
''' including the template members below. The two notification interfaces let the data context learn
''' of edits as they happen.
''' </summary>
<Table(Name:="dbo.HR_COMP_PRIORITY")> _
Public Class HR_COMP_PRIORITY
    Inherits BaseEntity
    Implements INotifyPropertyChanging, INotifyPropertyChanged

#Region "HR_COMP_PRIORITY table definition"
    ''' <summary>
    ''' _EMPNBR is nullable to match an Int column that allows NULL. Its setter uses
    ''' Nullable.Equals, so two missing values count as equal.
    ''' </summary>
    Private _COMPNO As String
    Private _EMPNBR As System.Nullable(Of Integer)

    ''' <summary>
    ''' No Column attribute is mapped to this field, so LINQ to SQL never loads or saves it. It
    ''' lives only on this instance and stays False until ShowWeekendTemplateLeve is set.
    ''' </summary>
    Private _ShowWeekendAllReasons As Boolean
    Private _ID As Integer
    Private _TB_NAME As String
    Private _TB_KEY As String
    Private _PRIORITY As String
    Private _REPEAT As System.Nullable(Of Integer)
    Private _SHOW_WEEKEND As System.Nullable(Of Boolean)
    Private _SHOW_REASON_TOTAL As System.Nullable(Of Boolean)


#End Region


#Region "Template table definition"
    ''' <summary>
    ''' Non-nullable Booleans here match Bit NOT NULL columns, and nullable ones match Bit columns
    ''' that allow NULL. The wrappers below behave differently for the two kinds.
    ''' </summary>
    Private _TP_TEMPLATE As Integer
    Private _TP_DISPLAY As Boolean
    Private _TP_ENDONLY As Boolean
    Private _TP_REQCOM As Boolean
    Private _TP_MAXHOURS As String
    Private _TP_DEFHOURS As Boolean
    Private _TP_DAYONLY As Boolean
    Private _TP_REQCHGCODE As System.Nullable(Of Boolean)
    Private _TP_PUNCHINOUT As System.Nullable(Of Boolean)
    Private _TP_REQACCOUNT As System.Nullable(Of Boolean)
    Private _TP_REQJOB As System.Nullable(Of Boolean)
    Private _TP_STATHLDY As System.Nullable(Of Boolean)
#End Region


#Region "Properties extract from Template"

    ''' <summary>
    ''' specifies whether comments are required for this time entry
    ''' 0 = does not require comments
    ''' 1 = user is required to input comments
    '''</summary>
    Public ReadOnly Property RequireComments() As Boolean
        Get
            ' TP_REQCOM is a non-nullable Boolean, so the stored flag is returned as it is. A
            ' failed read yields False instead of an exception.
            Try
                Return TP_REQCOM
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' specifies whether the time template requires a charge code to be selected
    ''' for this specified employee time entry
    ''' 0 = not required
    ''' 1 = required
    '''</summary>
    Public ReadOnly Property RequiresJobCode() As Boolean
        Get
            ' TP_REQJOB is Nullable(Of Boolean), and Option Strict Off converts it implicitly to
            ' Boolean. That conversion throws when the column is NULL, so the Catch turns NULL
            ' into False. For example, True gives True, False gives False, and Nothing throws and
            ' comes back as False.
            Try
                Return TP_REQJOB
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property


    ''' <summary>
    ''' 0 = not required to select a Charge Code
    ''' 1 = Required to select a Change Code
    '''</summary>
    Public ReadOnly Property RequireChargeCode() As Boolean
        Get
            ' Same rule for the nullable TP_REQCHGCODE: a NULL column makes the conversion throw,
            ' and the result is False. Callers therefore cannot tell a NULL from a stored 0.
            Try
                Return TP_REQCHGCODE
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' specifies the default value of hours in the time template record,
    ''' if true then hours is defaulted to be 8.0 or value of TP_MAX_HOURS field
    '''</summary>
    Public ReadOnly Property UseDefaultHoursPerDay() As Boolean
        Get
            ' Only the flag is reported here. No default hours are computed in this class, and
            ' TP_MAXHOURS is never parsed here.
            Try
                Return TP_DEFHOURS
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' specifies whether the time template requires a account master record to be selected
    ''' for this specified employee time entry
    ''' 0 = not required
    ''' 1 = required
    '''</summary>
    Public ReadOnly Property RequireAccountMaster() As Boolean
        Get
            ' TP_REQACCOUNT is nullable, so NULL reads as False through the failed implicit
            ' conversion, as in the other nullable wrappers.
            Try
                Return TP_REQACCOUNT
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property


    ''' <summary>
    ''' This is a flag to indicate whether the weekend data will be displayed in the time reason summary (part 3)
    ''' </summary>
    Public Property ShowWeekendTemplateLeve() As Boolean
        Get
            ' Reads and writes the unmapped field without raising either notification event.
            ' Changing it neither marks the row as modified nor tells bound listeners.
            Return _ShowWeekendAllReasons
        End Get
        Set(ByVal value As Boolean)
            _ShowWeekendAllReasons = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' One shared args object with an empty property name is reused for every PropertyChanging
    ''' event, so nothing is allocated per change. Handlers cannot learn from it which property is
    ''' about to change; only the PropertyChanged that follows carries the name.
    ''' </summary>
    Private Shared emptyChangingEventArgs As _
    System.ComponentModel.PropertyChangingEventArgs = _
    New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

#Region "HR_COMP_PRIORITY table properties"

    ''' <summary>
    ''' Storage names the private field, so LINQ to SQL fills it directly when loading rows. This
    ''' bypasses the setter and raises no events during loading. The VarChar(3) length is not
    ''' checked in this class.
    ''' </summary>
    <Column(Storage:="_COMPNO", DbType:="VarChar(3)")> _
    Public Property COMPNO() As String
        Get
            Return Me._COMPNO
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side. Nothing against Nothing
            ' counts as equal and raises nothing, while Nothing against "" counts as a change. The
            ' comparison is case-sensitive, so "abc" to "ABC" raises both events.
            If (String.Equals(Me._COMPNO, value) = False) Then
                ' PropertyChanging has to fire before the field is overwritten so a tracker can
                ' capture the old value. Raising it after the assignment would hand the tracker
                ' the new value as the original.
                Me.SendPropertyChanging()
                Me._COMPNO = value
                Me.SendPropertyChanged("COMPNO")
            End If
        End Set
    End Property


    <Column(Storage:="_EMPNBR", DbType:="Int")> _
    Public Property EMPNBR() As System.Nullable(Of Integer)
        Get
            Return Me._EMPNBR
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Nullable.Equals treats two empty values as equal and an empty value as different
            ' from any number. For example, going from Nothing to 0 raises both events.
            If (Me._EMPNBR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._EMPNBR = value
                Me.SendPropertyChanged("EMPNBR")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The database identity generates ID. IsDbGenerated keeps LINQ to SQL from sending it on
    ''' insert, and AutoSync.OnInsert copies the generated number back into _ID after the insert.
    ''' </summary>
    <Column(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Integer)
            ' Value types are compared with =, so assigning the same number again raises no
            ' events.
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

    <Column(Storage:="_TB_KEY", DbType:="VarChar(20)")> _
    Public Property TB_KEY() As String
        Get
            Return Me._TB_KEY
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._TB_KEY, value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_KEY = value
                Me.SendPropertyChanged("TB_KEY")
            End If
        End Set
    End Property

    ''' <summary>
    ''' PRIORITY is kept as text of up to 10 characters, and this class neither parses nor validates
    ''' it.
    ''' </summary>
    <Column(Storage:="_PRIORITY", DbType:="VarChar(10)")> _
    Public Property PRIORITY() As String
        Get
            Return Me._PRIORITY
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PRIORITY, value) = False) Then
                Me.SendPropertyChanging()
                Me._PRIORITY = value
                Me.SendPropertyChanged("PRIORITY")
            End If
        End Set
    End Property

    <Column(Storage:="_REPEAT", DbType:="Int")> _
    Public Property REPEAT() As System.Nullable(Of Integer)
        Get
            Return Me._REPEAT
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._REPEAT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._REPEAT = value
                Me.SendPropertyChanged("REPEAT")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SHOW_WEEKEND is the persisted nullable column and is independent of ShowWeekendTemplateLeve.
    ''' Neither property reads or updates the other.
    ''' </summary>
    <Column(Storage:="_SHOW_WEEKEND", DbType:="Bit")> _
    Public Property SHOW_WEEKEND() As System.Nullable(Of Boolean)
        Get
            Return Me._SHOW_WEEKEND
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._SHOW_WEEKEND.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SHOW_WEEKEND = value
                Me.SendPropertyChanged("SHOW_WEEKEND")
            End If
        End Set
    End Property

    <Column(Storage:="_SHOW_REASON_TOTAL", DbType:="Bit")> _
    Public Property SHOW_REASON_TOTAL() As System.Nullable(Of Boolean)
        Get
            Return Me._SHOW_REASON_TOTAL
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._SHOW_REASON_TOTAL.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SHOW_REASON_TOTAL = value
                Me.SendPropertyChanged("SHOW_REASON_TOTAL")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TP_TEMPLATE is a non-nullable Integer, so a new instance holds 0 until it is set or loaded.
    ''' </summary>
    <Column(Storage:="_TP_TEMPLATE", DbType:="Int NOT NULL")> _
    Public Property TP_TEMPLATE() As Integer
        Get
            Return Me._TP_TEMPLATE
        End Get
        Set(ByVal value As Integer)
            If ((Me._TP_TEMPLATE = value) = False) Then
                Me.SendPropertyChanging()
                Me._TP_TEMPLATE = value
                Me.SendPropertyChanged("TP_TEMPLATE")
            End If
        End Set
    End Property

    <Column(Storage:="_TP_DISPLAY", DbType:="Bit NOT NULL")> _
    Public Property TP_DISPLAY() As Boolean
        Get
            Return Me._TP_DISPLAY
        End Get
        Set(ByVal value As Boolean)
            If ((Me._TP_DISPLAY = value) = False) Then
                Me.SendPropertyChanging()
                Me._TP_DISPLAY = value
                Me.SendPropertyChanged("TP_DISPLAY")
            End If
        End Set
    End Property

    <Column(Storage:="_TP_ENDONLY", DbType:="Bit NOT NULL")> _
    Public Property TP_ENDONLY() As Boolean
        Get
            Return Me._TP_ENDONLY
        End Get
        Set(ByVal value As Boolean)
            If ((Me._TP_ENDONLY = value) = False) Then
                Me.SendPropertyChanging()
                Me._TP_ENDONLY = value
                Me.SendPropertyChanged("TP_ENDONLY")
            End If
        End Set
    End Property

    <Column(Storage:="_TP_REQCOM", DbType:="Bit NOT NULL")> _
    Public Property TP_REQCOM() As Boolean
        Get
            Return Me._TP_REQCOM
        End Get
        Set(ByVal value As Boolean)
            If ((Me._TP_REQCOM = value) = False) Then
                Me.SendPropertyChanging()
                Me._TP_REQCOM = value
                Me.SendPropertyChanged("TP_REQCOM")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hours are held as text from a VarChar(10) column that allows NULL. Any numeric use needs
    ''' parsing outside this class and must expect Nothing.
    ''' </summary>
    <Column(Storage:="_TP_MAXHOURS", DbType:="VarChar(10)")> _
    Public Property TP_MAXHOURS() As String
        Get
            Return Me._TP_MAXHOURS
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._TP_MAXHOURS, value) = False) Then
                Me.SendPropertyChanging()
                Me._TP_MAXHOURS = value
                Me.SendPropertyChanged("TP_MAXHOURS")
            End If
        End Set
    End Property

    <Column(Storage:="_TP_DEFHOURS", DbType:="Bit NOT NULL")> _
    Public Property TP_DEFHOURS() As Boolean
        Get
            Return Me._TP_DEFHOURS
        End Get
        Set(ByVal value As Boolean)
            If ((Me._TP_DEFHOURS = value) = False) Then
                Me.SendPropertyChanging()
                Me._TP_DEFHOURS = value
                Me.SendPropertyChanged("TP_DEFHOURS")
            End If
        End Set
    End Property

    <Column(Storage:="_TP_DAYONLY", DbType:="Bit NOT NULL")> _
    Public Property TP_DAYONLY() As Boolean
        Get
            Return Me._TP_DAYONLY
        End Get
        Set(ByVal value As Boolean)
            If ((Me._TP_DAYONLY = value) = False) Then
                Me.SendPropertyChanging()
                Me._TP_DAYONLY = value
                Me.SendPropertyChanged("TP_DAYONLY")
            End If
        End Set
    End Property

    <Column(Storage:="_TP_REQCHGCODE", DbType:="Bit")> _
    Public Property TP_REQCHGCODE() As System.Nullable(Of Boolean)
        Get
            Return Me._TP_REQCHGCODE
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._TP_REQCHGCODE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TP_REQCHGCODE = value
                Me.SendPropertyChanged("TP_REQCHGCODE")
            End If
        End Set
    End Property

    <Column(Storage:="_TP_PUNCHINOUT", DbType:="Bit")> _
    Public Property TP_PUNCHINOUT() As System.Nullable(Of Boolean)
        Get
            Return Me._TP_PUNCHINOUT
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._TP_PUNCHINOUT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TP_PUNCHINOUT = value
                Me.SendPropertyChanged("TP_PUNCHINOUT")
            End If
        End Set
    End Property

    <Column(Storage:="_TP_REQACCOUNT", DbType:="Bit")> _
    Public Property TP_REQACCOUNT() As System.Nullable(Of Boolean)
        Get
            Return Me._TP_REQACCOUNT
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._TP_REQACCOUNT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TP_REQACCOUNT = value
                Me.SendPropertyChanged("TP_REQACCOUNT")
            End If
        End Set
    End Property

    <Column(Storage:="_TP_REQJOB", DbType:="Bit")> _
    Public Property TP_REQJOB() As System.Nullable(Of Boolean)
        Get
            Return Me._TP_REQJOB
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._TP_REQJOB.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TP_REQJOB = value
                Me.SendPropertyChanged("TP_REQJOB")
            End If
        End Set
    End Property

    <Column(Storage:="_TP_STATHLDY", DbType:="Bit")> _
    Public Property TP_STATHLDY() As System.Nullable(Of Boolean)
        Get
            Return Me._TP_STATHLDY
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._TP_STATHLDY.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TP_STATHLDY = value
                Me.SendPropertyChanged("TP_STATHLDY")
            End If
        End Set
    End Property

#End Region


#Region "INotifyPropertyChanging Members"

    ''' <summary>
    ''' Subscribers get the shared empty-name args, so they are told that some property of this row
    ''' is about to change, not which one.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' Every mapped setter calls this before its assignment. It is Overridable so a derived class
    ''' can extend or replace the notification.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the hidden delegate field VB creates for the event. The check
        ' skips raising when nobody has subscribed.
        If (Not PropertyChangingEvent Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

#End Region

#Region "INotifyPropertyChanged Members"

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Each setter calls this after its assignment with a literal name. The string must match the
    ''' property name for bound listeners to react, so renaming a property means updating its string
    ''' too.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not PropertyChangedEvent Is Nothing) Then
            ' A new args object is created on each call because it carries the specific property
            ' name, unlike the shared changing args.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
#End Region
End Class
