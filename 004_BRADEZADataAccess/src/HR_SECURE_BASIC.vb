' Maps rows of dbo.HR_SECURE_BASIC onto a LINQ to SQL entity with the same notify-on-real-change
' setter pattern: compare with the backing field, raise PropertyChanging, assign, then raise
' PropertyChanged with the property's name. The database generates the ID key, which LINQ to SQL
' copies back after insert. ExtendedUserName builds an unmapped display label from USERNAME,
' USERID and EMPNBR and falls back to the name alone when the employee number is missing.
Imports System
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

''' <summary>
''' Only members with a Column attribute are loaded and saved for dbo.HR_SECURE_BASIC;
''' ExtendedUserName has none and is never persisted.
''' </summary>
<Table(Name:="dbo.HR_SECURE_BASIC")> _
Public Class HR_SECURE_BASIC
    Inherits BaseEntity
    Implements INotifyPropertyChanging, INotifyPropertyChanged

#Region "Properties"
    ''' <summary>
    ''' Storage points LINQ to SQL at _COMPNO, so rows are materialized into the field directly and
    ''' raise no change events.
    ''' </summary>
    <Column(Storage:="_COMPNO", DbType:="VarChar(3)")> _
    Public Property COMPNO() As String
        Get
            Return Me._COMPNO
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals compares safely when either side is Nothing, and the events
            ' fire only when the text really differs; Nothing and "" count as different.
            If (String.Equals(Me._COMPNO, value) = False) Then
                Me.SendPropertyChanging()
                Me._COMPNO = value
                Me.SendPropertyChanged("COMPNO")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable Int column; Nothing stays Nothing, and ExtendedUserName depends on it having a
    ''' value.
    ''' </summary>
    <Column(Storage:="_EMPNBR", DbType:="Int")> _
    Public Property EMPNBR() As System.Nullable(Of Integer)
        Get
            Return Me._EMPNBR
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._EMPNBR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._EMPNBR = value
                Me.SendPropertyChanged("EMPNBR")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Database-generated identity key: LINQ to SQL leaves it out of inserts and, through
    ''' AutoSync.OnInsert, writes the new value into _ID, so a fresh entity reads 0 until it is
    ''' submitted.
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
    ''' <summary>
    ''' VarChar(25) column; the setter performs no length check, so the limit is enforced only by
    ''' the database.
    ''' </summary>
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
    <Column(Storage:="_USERNAME", DbType:="VarChar(80)")> _
    Public Property USERNAME() As String
        Get
            Return Me._USERNAME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._USERNAME, value) = False) Then
                Me.SendPropertyChanging()
                Me._USERNAME = value
                Me.SendPropertyChanged("USERNAME")
            End If
        End Set
    End Property


    ''' <summary>
    ''' Mapped like any other VarChar(30) column: the setter stores the value as given and notifies,
    ''' with no transformation.
    ''' </summary>
    <Column(Storage:="_PassWord", DbType:="VarChar(30)")> _
    Public Property PassWord() As String
        Get
            Return Me._PassWord
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PassWord, value) = False) Then
                Me.SendPropertyChanging()
                Me._PassWord = value
                Me.SendPropertyChanged("PassWord")
            End If
        End Set
    End Property
    ''' <summary>
    ''' "Bit NOT NULL" maps to a plain Boolean, so a new entity starts with False.
    ''' </summary>
    <Column(Storage:="_Empnbr_Based", DbType:="Bit NOT NULL")> _
    Public Property Empnbr_Based() As Boolean
        Get
            Return Me._Empnbr_Based
        End Get
        Set(ByVal value As Boolean)
            If ((Me._Empnbr_Based = value) = False) Then
                Me.SendPropertyChanging()
                Me._Empnbr_Based = value
                Me.SendPropertyChanged("Empnbr_Based")
            End If
        End Set
    End Property
    <Column(Storage:="_PS_CHGDATE", DbType:="DateTime")> _
    Public Property PS_CHGDATE() As System.Nullable(Of Date)
        Get
            Return Me._PS_CHGDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._PS_CHGDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PS_CHGDATE = value
                Me.SendPropertyChanged("PS_CHGDATE")
            End If
        End Set
    End Property
    ''' <summary>
    ''' PS_OLDPW, PS_OLDPW2 and PS_OLDPW3 share the same VarChar(30) mapping, and each one notifies
    ''' independently.
    ''' </summary>
    <Column(Storage:="_PS_OLDPW", DbType:="VarChar(30)")> _
    Public Property PS_OLDPW() As String
        Get
            Return Me._PS_OLDPW
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PS_OLDPW, value) = False) Then
                Me.SendPropertyChanging()
                Me._PS_OLDPW = value
                Me.SendPropertyChanged("PS_OLDPW")
            End If
        End Set
    End Property
    <Column(Storage:="_PS_OLDPW2", DbType:="VarChar(30)")> _
    Public Property PS_OLDPW2() As String
        Get
            Return Me._PS_OLDPW2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PS_OLDPW2, value) = False) Then
                Me.SendPropertyChanging()
                Me._PS_OLDPW2 = value
                Me.SendPropertyChanged("PS_OLDPW2")
            End If
        End Set
    End Property
    <Column(Storage:="_PS_OLDPW3", DbType:="VarChar(30)")> _
    Public Property PS_OLDPW3() As String
        Get
            Return Me._PS_OLDPW3
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PS_OLDPW3, value) = False) Then
                Me.SendPropertyChanging()
                Me._PS_OLDPW3 = value
                Me.SendPropertyChanged("PS_OLDPW3")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Nullable Int; Nullable.Equals treats two Nothing values as equal, so reassigning Nothing
    ''' raises no events.
    ''' </summary>
    <Column(Storage:="_PS_EXPIR_DAYS", DbType:="Int")> _
    Public Property PS_EXPIR_DAYS() As System.Nullable(Of Integer)
        Get
            Return Me._PS_EXPIR_DAYS
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._PS_EXPIR_DAYS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PS_EXPIR_DAYS = value
                Me.SendPropertyChanged("PS_EXPIR_DAYS")
            End If
        End Set
    End Property
    <Column(Storage:="_PS_EXPIR_DATE", DbType:="DateTime")> _
    Public Property PS_EXPIR_DATE() As System.Nullable(Of Date)
        Get
            Return Me._PS_EXPIR_DATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._PS_EXPIR_DATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PS_EXPIR_DATE = value
                Me.SendPropertyChanged("PS_EXPIR_DATE")
            End If
        End Set
    End Property
    <Column(Storage:="_PS_LAST_EXPIR_DATE", DbType:="DateTime")> _
    Public Property PS_LAST_EXPIR_DATE() As System.Nullable(Of Date)
        Get
            Return Me._PS_LAST_EXPIR_DATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._PS_LAST_EXPIR_DATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PS_LAST_EXPIR_DATE = value
                Me.SendPropertyChanged("PS_LAST_EXPIR_DATE")
            End If
        End Set
    End Property
    ''' <summary>
    ''' LDATE, LTIME and LUSER are separate columns, so the date and the VarChar(8) time text are
    ''' set and notified independently.
    ''' </summary>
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
    <Column(Storage:="_COUNTRY", DbType:="VarChar(10)")> _
    Public Property COUNTRY() As String
        Get
            Return Me._COUNTRY
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._COUNTRY, value) = False) Then
                Me.SendPropertyChanging()
                Me._COUNTRY = value
                Me.SendPropertyChanged("COUNTRY")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable Int column that this class stores and notifies without further use.
    ''' </summary>
    <Column(Storage:="_TS_TPID", DbType:="Int")> _
    Public Property TS_TPID() As System.Nullable(Of Integer)
        Get
            Return Me._TS_TPID
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._TS_TPID.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._TS_TPID = value
                Me.SendPropertyChanged("TS_TPID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' VarChar(30) text, stored as given.
    ''' </summary>
    <Column(Storage:="_SECURE_TEMPLATE", DbType:="VarChar(30)")> _
    Public Property SECURE_TEMPLATE() As String
        Get
            Return Me._SECURE_TEMPLATE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._SECURE_TEMPLATE, value) = False) Then
                Me.SendPropertyChanging()
                Me._SECURE_TEMPLATE = value
                Me.SendPropertyChanged("SECURE_TEMPLATE")
            End If
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Computed on each read and backed by no field; changes to USERNAME, USERID or EMPNBR raise
    ''' events only under their own names, so bound views are not told to refresh this label.
    ''' </summary>
    Public ReadOnly Property ExtendedUserName() As String
        Get
            Try
                ' With USERNAME "ADMIN", USERID "adm1" and EMPNBR 42, this yields "ADMIN [ Login
                ' ID:  adm1  Employee ID:  42 ]"; a Nothing string on either side of & is treated
                ' as empty.
                Return USERNAME & " [ Login ID:  " & USERID & "  Employee ID:  " & EMPNBR.Value & " ]"
            Catch ex As Exception
                ' Reached when EMPNBR is Nothing and .Value throws InvalidOperationException; the
                ' label then holds only the user name, which may itself be Nothing.
                Return USERNAME
            End Try

        End Get
    End Property
    ''' <summary>
    ''' Backing fields that the Column Storage settings name; LINQ to SQL writes to them directly on
    ''' load.
    ''' </summary>
    Private _COMPNO As String
    Private _EMPNBR As System.Nullable(Of Integer)
    Private _ID As Integer
    Private _USERID As String
    Private _USERNAME As String
    Private _PassWord As String
    Private _Empnbr_Based As Boolean
    Private _PS_CHGDATE As System.Nullable(Of Date)
    Private _PS_OLDPW As String
    Private _PS_OLDPW2 As String
    Private _PS_OLDPW3 As String
    Private _PS_EXPIR_DAYS As System.Nullable(Of Integer)
    Private _PS_EXPIR_DATE As System.Nullable(Of Date)
    Private _PS_LAST_EXPIR_DATE As System.Nullable(Of Date)
    Private _LDATE As System.Nullable(Of Date)
    Private _LTIME As String
    Private _LUSER As String
    Private _COUNTRY As String
    Private _TS_TPID As System.Nullable(Of Integer)
    Private _SECURE_TEMPLATE As String


#Region "Extensibility Method Definitions"
    ''' <summary>
    ''' One shared args instance with an empty name is reused for every PropertyChanging raise
    ''' across all instances, which avoids an allocation per edit but tells handlers nothing about
    ''' which property is changing.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
#End Region

#Region "INotifyPropertyChanging Members"

    ''' <summary>
    ''' A tracking DataContext subscribes here to snapshot original values before the first edit, so
    ''' each setter raises this before it assigns.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging


#End Region

#Region "INotifyPropertyChanged Members"

    ''' <summary>
    ''' Carries the name of the changed property, which binding and listeners use to refresh a
    ''' single value.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Overridable hook; the implicit PropertyChangingEvent delegate is Nothing while no handler is
    ''' attached, and then nothing is raised.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Me.PropertyChangingEvent IsNot Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Creates new args per call with the given name, and raises nothing when no handler is
    ''' attached.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Me.PropertyChangedEvent IsNot Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

#End Region
End Class
