' Maps one row of dbo.HRTABL for LINQ to SQL, identifying rows by the pair TB_NAME and TB_KEY. It
' uses the same setter pattern as HRParco: compare, raise PropertyChanging, write, raise
' PropertyChanged. Read-only convenience properties above the mapped columns turn raw column
' values into plain results. Each one catches its own exceptions and returns a fallback such as
' False, 0 or an empty string instead of throwing. ReasonDescription alone reaches beyond the
' object, opening a fresh INFOHRDBDataContext to look up text from TB_KEY and TB_NAME.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports CYRETOR.Encryption
Imports System.ComponentModel.DataAnnotations

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HRTABL")> _
Public Class HRTABL
    Inherits BaseEntity
    Implements Global.System.ComponentModel.INotifyPropertyChanging, Global.System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' LINQ to SQL writes these backing fields directly through the Storage settings below. The
    ''' Boolean ones back Bit NOT NULL columns and default to False, while the Nullable ones use
    ''' Nothing for a database NULL.
    ''' </summary>
    Private _TB_COMPNO As String
    Private _TB_NAME As String
    Private _TB_KEY As String
    Private _TB_DESC As String
    Private _TB_INDICATOR As Boolean
    Private _TB_SEN As Boolean
    Private _TB_USR1 As String
    Private _TB_USR2 As System.Nullable(Of Decimal)
    Private _TB_USR3 As System.Nullable(Of Boolean)
    Private _TB_LDATE As System.Nullable(Of Date)
    Private _TB_LTIME As String
    Private _TB_LUSER As String
    Private _TB_ABSENCE As System.Nullable(Of Boolean)
    Private _TB_LEFLAG As System.Nullable(Of Boolean)
    Private _TB_LEPOINT As System.Nullable(Of Decimal)
    Private _TB_INACTIVE As System.Nullable(Of Boolean)
    Private _TB_WORKSCHED As System.Nullable(Of Boolean)

    '------Soft Codings $-----
    Public ReadOnly Property ReasonDescription
        Get

            ' Each read creates a new INFOHRDBDataContext, and the Using block disposes it on
            ' exit, including on the Return, so nothing is cached between reads. GetCodeDesc
            ' receives TB_KEY first and TB_NAME second. Any exception, whether from opening the
            ' context or from the lookup, becomes an empty string, so callers cannot tell a failed
            ' lookup from a blank description.
            Try
                Using context = New INFOHRDBDataContext
                    Return context.GetCodeDesc(TB_KEY, TB_NAME)
                End Using
            Catch ex As Exception
                Return ""
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Returns TB_KEY unchanged. The property is declared without a type, so callers receive it as
    ''' Object.
    ''' </summary>
    Public ReadOnly Property ReasonCode
        Get
            Return TB_KEY
        End Get
    End Property

    Public ReadOnly Property IsActive() As Boolean
        Get
            ' Inverts TB_INACTIVE. When that column is NULL, .Value throws
            ' InvalidOperationException and the catch returns False, so a row with no inactive
            ' flag counts as not active. True gives False, False gives True, and Nothing gives
            ' False.
            Try
                Return Not TB_INACTIVE.Value
            Catch ex As Exception
                Return False
            End Try

        End Get
    End Property

    Public ReadOnly Property EmergencyFlag() As Boolean
        Get
            ' TB_USR3 passes through when it holds True or False. A NULL column makes .Value
            ' throw, and the result is False.
            Try
                Return TB_USR3.Value
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    Public ReadOnly Property IncentiveFlag() As Boolean
        Get
            ' TB_INDICATOR is a non-nullable Boolean backed by a Bit NOT NULL column, so its
            ' stored value is returned as is. An object that was never loaded or set reports
            ' False.
            Try
                Return TB_INDICATOR
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    Public ReadOnly Property SeniorityFlag() As Boolean
        Get
            ' TB_SEN is returned as stored, with False for a fresh object.
            Try
                Return TB_SEN
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    Public ReadOnly Property AbscentFlag()
        Get
            ' TB_ABSENCE is returned without reading .Value into the untyped property result. A
            ' NULL column therefore reaches the caller as Nothing rather than False, and only True
            ' and False arrive as Booleans.
            Try
                Return TB_ABSENCE
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    Public ReadOnly Property Points() As Integer
        Get
            ' Convert.ToInt32 rounds the Decimal to the nearest integer, with ties going to the
            ' even number: 2.7 gives 3, 2.5 gives 2 and 3.5 gives 4. A NULL TB_USR2 makes .Value
            ' throw, and a value outside the Int32 range raises OverflowException; the
            ' Decimal(18,4) column allows up to 14 integer digits. Both cases return 0.
            Try
                Return Convert.ToInt32(TB_USR2.Value)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' One empty-name args instance is shared by every PropertyChanging this class raises, so the
    ''' setters allocate nothing for it.
    ''' </summary>
    Private Shared emptyChangingEventArgs As Global.System.ComponentModel.PropertyChangingEventArgs = New Global.System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Only chains to BaseEntity. Fields keep their type defaults until they are assigned or
    ''' loaded.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TB_COMPNO", DbType:="VarChar(3)")> _
    Public Property TB_COMPNO() As String
        Get
            Return Me._TB_COMPNO
        End Get
        Set(value As String)
            If (String.Equals(Me._TB_COMPNO, value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_COMPNO = value
                Me.SendPropertyChanged("TB_COMPNO")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TB_NAME and TB_KEY are both marked IsPrimaryKey, so LINQ to SQL identifies a row by the
    ''' pair. Two objects with the same TB_NAME but different TB_KEY are separate rows, and changing
    ''' either key on a tracked object changes its identity, which the DataContext rejects when
    ''' changes are submitted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TB_NAME", DbType:="VarChar(4) NOT NULL", CanBeNull:=False, IsPrimaryKey:=True)> _
    Public Property TB_NAME() As String
        Get
            Return Me._TB_NAME
        End Get
        Set(value As String)
            If (String.Equals(Me._TB_NAME, value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_NAME = value
                Me.SendPropertyChanged("TB_NAME")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both key columns are NOT NULL. The setter still accepts Nothing, so a key value has to be
    ''' assigned before a new row is inserted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TB_KEY", DbType:="VarChar(20) NOT NULL", CanBeNull:=False, IsPrimaryKey:=True)> _
    Public Property TB_KEY() As String
        Get
            Return Me._TB_KEY
        End Get
        Set(value As String)
            If (String.Equals(Me._TB_KEY, value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_KEY = value
                Me.SendPropertyChanged("TB_KEY")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TB_DESC", DbType:="VarChar(30)")> _
    Public Property TB_DESC() As String
        Get
            Return Me._TB_DESC
        End Get
        Set(value As String)
            If (String.Equals(Me._TB_DESC, value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_DESC = value
                Me.SendPropertyChanged("TB_DESC")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read by IncentiveFlag. Because the column is Bit NOT NULL, only True and False ever appear
    ''' here.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TB_INDICATOR", DbType:="Bit NOT NULL")> _
    Public Property TB_INDICATOR() As Boolean
        Get
            Return Me._TB_INDICATOR
        End Get
        Set(value As Boolean)
            If ((Me._TB_INDICATOR = value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_INDICATOR = value
                Me.SendPropertyChanged("TB_INDICATOR")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TB_SEN", DbType:="Bit NOT NULL")> _
    Public Property TB_SEN() As Boolean
        Get
            Return Me._TB_SEN
        End Get
        Set(value As Boolean)
            If ((Me._TB_SEN = value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_SEN = value
                Me.SendPropertyChanged("TB_SEN")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TB_USR1", DbType:="VarChar(10)")> _
    Public Property TB_USR1() As String
        Get
            Return Me._TB_USR1
        End Get
        Set(value As String)
            If (String.Equals(Me._TB_USR1, value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_USR1 = value
                Me.SendPropertyChanged("TB_USR1")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read by Points, which rounds this value to an Int32 and falls back to 0 when it is NULL or
    ''' too large.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TB_USR2", DbType:="Decimal(18,4)")> _
    Public Property TB_USR2() As System.Nullable(Of Decimal)
        Get
            Return Me._TB_USR2
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._TB_USR2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_USR2 = value
                Me.SendPropertyChanged("TB_USR2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read by EmergencyFlag, which maps NULL to False.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TB_USR3", DbType:="Bit")> _
    Public Property TB_USR3() As System.Nullable(Of Boolean)
        Get
            Return Me._TB_USR3
        End Get
        Set(value As System.Nullable(Of Boolean))
            If (Me._TB_USR3.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_USR3 = value
                Me.SendPropertyChanged("TB_USR3")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TB_LDATE", DbType:="DateTime")> _
    Public Property TB_LDATE() As System.Nullable(Of Date)
        Get
            Return Me._TB_LDATE
        End Get
        Set(value As System.Nullable(Of Date))
            If (Me._TB_LDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_LDATE = value
                Me.SendPropertyChanged("TB_LDATE")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TB_LTIME", DbType:="VarChar(8)")> _
    Public Property TB_LTIME() As String
        Get
            Return Me._TB_LTIME
        End Get
        Set(value As String)
            If (String.Equals(Me._TB_LTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_LTIME = value
                Me.SendPropertyChanged("TB_LTIME")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TB_LUSER", DbType:="VarChar(25)")> _
    Public Property TB_LUSER() As String
        Get
            Return Me._TB_LUSER
        End Get
        Set(value As String)
            If (String.Equals(Me._TB_LUSER, value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_LUSER = value
                Me.SendPropertyChanged("TB_LUSER")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read by AbscentFlag, which passes NULL on as Nothing.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TB_ABSENCE", DbType:="Bit")> _
    Public Property TB_ABSENCE() As System.Nullable(Of Boolean)
        Get
            Return Me._TB_ABSENCE
        End Get
        Set(value As System.Nullable(Of Boolean))
            If (Me._TB_ABSENCE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_ABSENCE = value
                Me.SendPropertyChanged("TB_ABSENCE")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TB_LEFLAG", DbType:="Bit")> _
    Public Property TB_LEFLAG() As System.Nullable(Of Boolean)
        Get
            Return Me._TB_LEFLAG
        End Get
        Set(value As System.Nullable(Of Boolean))
            If (Me._TB_LEFLAG.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_LEFLAG = value
                Me.SendPropertyChanged("TB_LEFLAG")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TB_LEPOINT", DbType:="Decimal(18,4)")> _
    Public Property TB_LEPOINT() As System.Nullable(Of Decimal)
        Get
            Return Me._TB_LEPOINT
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._TB_LEPOINT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_LEPOINT = value
                Me.SendPropertyChanged("TB_LEPOINT")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read by IsActive, inverted, with NULL treated as not active.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TB_INACTIVE", DbType:="Bit")> _
    Public Property TB_INACTIVE() As System.Nullable(Of Boolean)
        Get
            Return Me._TB_INACTIVE
        End Get
        Set(value As System.Nullable(Of Boolean))
            If (Me._TB_INACTIVE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_INACTIVE = value
                Me.SendPropertyChanged("TB_INACTIVE")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TB_WORKSCHED", DbType:="Bit")> _
    Public Property TB_WORKSCHED() As System.Nullable(Of Boolean)
        Get
            Return Me._TB_WORKSCHED
        End Get
        Set(value As System.Nullable(Of Boolean))
            If (Me._TB_WORKSCHED.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TB_WORKSCHED = value
                Me.SendPropertyChanged("TB_WORKSCHED")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raised before any mapped column property changes. A DataContext tracking this object listens
    ''' here.
    ''' </summary>
    Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Checks the implicit backing field PropertyChangingEvent so nothing is raised without
    ''' subscribers. An override that skips MyBase would hide edits from change tracking.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent) Is Nothing) = False Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' The name passed in must be the exact property name, as the setters supply it, for bound
    ''' listeners to refresh the right member.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Me.PropertyChangedEvent) Is Nothing) = False Then
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub

End Class
