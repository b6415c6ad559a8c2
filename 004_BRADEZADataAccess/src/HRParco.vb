' Maps one row of the dbo.HRPARCO table for LINQ to SQL, with one private field and one public
' property per column. Each property setter compares the incoming value with the stored one. Only
' when they differ does it raise PropertyChanging before writing the field and PropertyChanged
' with the column name after it, through the two Send methods at the end of the class. A
' DataContext tracking the object relies on that order to capture original values before the first
' edit, so every setter must keep the changing, write, changed sequence. PC_ID is the
' database-generated key and is read back after an insert.
Imports CYRETOR.UtilityObjects
Imports CYRETOR.Encryption
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports System.Web
Imports System.Web.HttpContext
Imports log4net
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
''' <summary>
''' The Name here is the table LINQ to SQL reads and writes in the SQL it generates, so renaming the
''' class does not change which table is used.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HRPARCO")> _
Public Class HRParco
    Inherits BaseEntity
    Implements Global.System.ComponentModel.INotifyPropertyChanging, Global.System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' One args object with an empty property name is shared by every PropertyChanging raised by
    ''' any instance. An empty name tells listeners a change is coming without naming the property,
    ''' and reusing the object avoids an allocation on each setter call.
    ''' </summary>
    Private Shared emptyChangingEventArgs As Global.System.ComponentModel.PropertyChangingEventArgs = New Global.System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' These backing fields are named in each ColumnAttribute Storage setting. LINQ to SQL fills
    ''' them directly when it materializes a row, so loading from the database raises no change
    ''' events, while code that assigns through the properties does.
    ''' </summary>
    Private _PC_CO As String
    Private _PC_NAME As String
    Private _PC_SERIAL As String
    ''' <summary>
    ''' Nullable fields mirror columns declared without NOT NULL. Nothing stands for a database NULL
    ''' and is kept distinct from 0.
    ''' </summary>
    Private _PC_DECHR As System.Nullable(Of Byte)
    Private _PC_LVLNBR As System.Nullable(Of Decimal)
    Private _PC_MAX_EMPLOYEES As System.Nullable(Of Integer)
    Private _PC_NUMBER_EMPLOYEES As System.Nullable(Of Integer)
    Private _PC_WHEN_COUNTED As System.Nullable(Of Date)
    Private _PC_FDATE As System.Nullable(Of Date)
    Private _PC_TDATE As System.Nullable(Of Date)
    Private _PC_FDATES As System.Nullable(Of Date)
    Private _PC_TDATES As System.Nullable(Of Date)
    Private _PC_VACENT As String
    Private _PC_SICKENT As String
    Private _PC_ENTOUT As String
    Private _PC_ENTOUTS As String
    Private _PC_WDATE As String
    ''' <summary>
    ''' Plain Boolean fields back Bit NOT NULL columns, so a newly constructed object holds False in
    ''' each until it is set or loaded.
    ''' </summary>
    Private _PC_MULTI As Boolean
    Private _PC_SYSTEM_EMPLOYEE As Boolean
    Private _PC_NEXT_AVAILABLE_NBR As System.Nullable(Of Integer)
    Private _PC_COUNTRY As String
    Private _PC_LDATE As System.Nullable(Of Date)
    Private _PC_LTIME As String
    Private _PC_LUSER As String
    ''' <summary>
    ''' Stays 0 on a new object until an insert brings back the identity value the database
    ''' assigned.
    ''' </summary>
    Private _PC_ID As Integer
    Private _PC_FEDTAX As System.Nullable(Of Decimal)
    Private _PC_PROVTAX As System.Nullable(Of Decimal)
    Private _PC_MULTIGRID As System.Nullable(Of Boolean)

    ''' <summary>
    ''' Only chains to BaseEntity, so every field keeps its type default (Nothing, False or 0) until
    ''' it is assigned or loaded.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' String setters use the shared String.Equals, which is ordinal and case-sensitive and treats
    ''' two Nothing values as equal. Changing PC_CO from "abc" to "ABC" raises both events, while
    ''' assigning Nothing over Nothing raises none. The VarChar(3) size is not checked here, so a
    ''' longer string is kept in the field as given.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_CO", DbType:="VarChar(3)")> _
    Public Property PC_CO() As String
        Get
            Return Me._PC_CO
        End Get
        Set(value As String)
            If (String.Equals(Me._PC_CO, value) = False) Then
                ' PropertyChanging is raised before the assignment so listeners still see the old
                ' value in the field. Raising it after the write would hand them the new value as
                ' the original.
                Me.SendPropertyChanging()
                Me._PC_CO = value
                Me.SendPropertyChanged("PC_CO")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_NAME", DbType:="VarChar(40)")> _
    Public Property PC_NAME() As String
        Get
            Return Me._PC_NAME
        End Get
        Set(value As String)
            If (String.Equals(Me._PC_NAME, value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_NAME = value
                Me.SendPropertyChanged("PC_NAME")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_SERIAL", DbType:="VarChar(11)")> _
    Public Property PC_SERIAL() As String
        Get
            Return Me._PC_SERIAL
        End Get
        Set(value As String)
            If (String.Equals(Me._PC_SERIAL, value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_SERIAL = value
                Me.SendPropertyChanged("PC_SERIAL")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable setters compare with Nullable.Equals, which treats Nothing and Nothing as equal and
    ''' Nothing and any value as different. Going from Nothing to 0 raises both events even though
    ''' the number looks unchanged.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_DECHR", DbType:="TinyInt")> _
    Public Property PC_DECHR() As System.Nullable(Of Byte)
        Get
            Return Me._PC_DECHR
        End Get
        Set(value As System.Nullable(Of Byte))
            If (Me._PC_DECHR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_DECHR = value
                Me.SendPropertyChanged("PC_DECHR")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal(18,4) gives the column four fractional digits. The setter does not round the Decimal
    ''' it is given.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_LVLNBR", DbType:="Decimal(18,4)")> _
    Public Property PC_LVLNBR() As System.Nullable(Of Decimal)
        Get
            Return Me._PC_LVLNBR
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._PC_LVLNBR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_LVLNBR = value
                Me.SendPropertyChanged("PC_LVLNBR")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_MAX_EMPLOYEES", DbType:="Int")> _
    Public Property PC_MAX_EMPLOYEES() As System.Nullable(Of Integer)
        Get
            Return Me._PC_MAX_EMPLOYEES
        End Get
        Set(value As System.Nullable(Of Integer))
            If (Me._PC_MAX_EMPLOYEES.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_MAX_EMPLOYEES = value
                Me.SendPropertyChanged("PC_MAX_EMPLOYEES")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_NUMBER_EMPLOYEES", DbType:="Int")> _
    Public Property PC_NUMBER_EMPLOYEES() As System.Nullable(Of Integer)
        Get
            Return Me._PC_NUMBER_EMPLOYEES
        End Get
        Set(value As System.Nullable(Of Integer))
            If (Me._PC_NUMBER_EMPLOYEES.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_NUMBER_EMPLOYEES = value
                Me.SendPropertyChanged("PC_NUMBER_EMPLOYEES")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Date columns follow the same Nullable.Equals rule. Two Date values with the same ticks count
    ''' as equal, and any difference, even of a fraction of a second, raises the events.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_WHEN_COUNTED", DbType:="DateTime")> _
    Public Property PC_WHEN_COUNTED() As System.Nullable(Of Date)
        Get
            Return Me._PC_WHEN_COUNTED
        End Get
        Set(value As System.Nullable(Of Date))
            If (Me._PC_WHEN_COUNTED.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_WHEN_COUNTED = value
                Me.SendPropertyChanged("PC_WHEN_COUNTED")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_FDATE", DbType:="DateTime")> _
    Public Property PC_FDATE() As System.Nullable(Of Date)
        Get
            Return Me._PC_FDATE
        End Get
        Set(value As System.Nullable(Of Date))
            If (Me._PC_FDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_FDATE = value
                Me.SendPropertyChanged("PC_FDATE")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_TDATE", DbType:="DateTime")> _
    Public Property PC_TDATE() As System.Nullable(Of Date)
        Get
            Return Me._PC_TDATE
        End Get
        Set(value As System.Nullable(Of Date))
            If (Me._PC_TDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_TDATE = value
                Me.SendPropertyChanged("PC_TDATE")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_FDATES", DbType:="DateTime")> _
    Public Property PC_FDATES() As System.Nullable(Of Date)
        Get
            Return Me._PC_FDATES
        End Get
        Set(value As System.Nullable(Of Date))
            If (Me._PC_FDATES.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_FDATES = value
                Me.SendPropertyChanged("PC_FDATES")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_TDATES", DbType:="DateTime")> _
    Public Property PC_TDATES() As System.Nullable(Of Date)
        Get
            Return Me._PC_TDATES
        End Get
        Set(value As System.Nullable(Of Date))
            If (Me._PC_TDATES.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_TDATES = value
                Me.SendPropertyChanged("PC_TDATES")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_VACENT", DbType:="VarChar(1)")> _
    Public Property PC_VACENT() As String
        Get
            Return Me._PC_VACENT
        End Get
        Set(value As String)
            If (String.Equals(Me._PC_VACENT, value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_VACENT = value
                Me.SendPropertyChanged("PC_VACENT")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_SICKENT", DbType:="VarChar(1)")> _
    Public Property PC_SICKENT() As String
        Get
            Return Me._PC_SICKENT
        End Get
        Set(value As String)
            If (String.Equals(Me._PC_SICKENT, value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_SICKENT = value
                Me.SendPropertyChanged("PC_SICKENT")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This column is mapped with CanBeNull False, so LINQ to SQL treats it as required. The setter
    ''' itself still accepts Nothing, which means a value has to be assigned before the row is
    ''' saved.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_ENTOUT", DbType:="VarChar(1) NOT NULL", CanBeNull:=False)> _
    Public Property PC_ENTOUT() As String
        Get
            Return Me._PC_ENTOUT
        End Get
        Set(value As String)
            If (String.Equals(Me._PC_ENTOUT, value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_ENTOUT = value
                Me.SendPropertyChanged("PC_ENTOUT")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_ENTOUTS", DbType:="VarChar(1) NOT NULL", CanBeNull:=False)> _
    Public Property PC_ENTOUTS() As String
        Get
            Return Me._PC_ENTOUTS
        End Get
        Set(value As String)
            If (String.Equals(Me._PC_ENTOUTS, value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_ENTOUTS = value
                Me.SendPropertyChanged("PC_ENTOUTS")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_WDATE", DbType:="VarChar(1)")> _
    Public Property PC_WDATE() As String
        Get
            Return Me._PC_WDATE
        End Get
        Set(value As String)
            If (String.Equals(Me._PC_WDATE, value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_WDATE = value
                Me.SendPropertyChanged("PC_WDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Value-type setters compare with =, so assigning the current value is invisible to listeners.
    ''' Assigning True over False raises each event once.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_MULTI", DbType:="Bit NOT NULL")> _
    Public Property PC_MULTI() As Boolean
        Get
            Return Me._PC_MULTI
        End Get
        Set(value As Boolean)
            If ((Me._PC_MULTI = value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_MULTI = value
                Me.SendPropertyChanged("PC_MULTI")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_SYSTEM_EMPLOYEE", DbType:="Bit NOT NULL")> _
    Public Property PC_SYSTEM_EMPLOYEE() As Boolean
        Get
            Return Me._PC_SYSTEM_EMPLOYEE
        End Get
        Set(value As Boolean)
            If ((Me._PC_SYSTEM_EMPLOYEE = value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_SYSTEM_EMPLOYEE = value
                Me.SendPropertyChanged("PC_SYSTEM_EMPLOYEE")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_NEXT_AVAILABLE_NBR", DbType:="Int")> _
    Public Property PC_NEXT_AVAILABLE_NBR() As System.Nullable(Of Integer)
        Get
            Return Me._PC_NEXT_AVAILABLE_NBR
        End Get
        Set(value As System.Nullable(Of Integer))
            If (Me._PC_NEXT_AVAILABLE_NBR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_NEXT_AVAILABLE_NBR = value
                Me.SendPropertyChanged("PC_NEXT_AVAILABLE_NBR")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_COUNTRY", DbType:="VarChar(10)")> _
    Public Property PC_COUNTRY() As String
        Get
            Return Me._PC_COUNTRY
        End Get
        Set(value As String)
            If (String.Equals(Me._PC_COUNTRY, value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_COUNTRY = value
                Me.SendPropertyChanged("PC_COUNTRY")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_LDATE", DbType:="DateTime")> _
    Public Property PC_LDATE() As System.Nullable(Of Date)
        Get
            Return Me._PC_LDATE
        End Get
        Set(value As System.Nullable(Of Date))
            If (Me._PC_LDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_LDATE = value
                Me.SendPropertyChanged("PC_LDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The time is held as an eight-character string. This class does not combine it with PC_LDATE.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_LTIME", DbType:="VarChar(8)")> _
    Public Property PC_LTIME() As String
        Get
            Return Me._PC_LTIME
        End Get
        Set(value As String)
            If (String.Equals(Me._PC_LTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_LTIME = value
                Me.SendPropertyChanged("PC_LTIME")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_LUSER", DbType:="VarChar(25)")> _
    Public Property PC_LUSER() As String
        Get
            Return Me._PC_LUSER
        End Get
        Set(value As String)
            If (String.Equals(Me._PC_LUSER, value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_LUSER = value
                Me.SendPropertyChanged("PC_LUSER")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Primary key filled by the database. IsDbGenerated keeps LINQ to SQL from sending a value on
    ''' insert, and AutoSync OnInsert makes it read the new identity back into the object once the
    ''' insert completes. Changing this value on an object the DataContext already tracks alters its
    ''' identity, which the DataContext rejects when changes are submitted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property PC_ID() As Integer
        Get
            Return Me._PC_ID
        End Get
        Set(value As Integer)
            If ((Me._PC_ID = value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_ID = value
                Me.SendPropertyChanged("PC_ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' PC_FEDTAX and PC_PROVTAX share the Decimal(18,4) mapping and the Nullable.Equals comparison
    ''' of PC_LVLNBR. Nothing and 0 are therefore different values here.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_FEDTAX", DbType:="Decimal(18,4)")> _
    Public Property PC_FEDTAX() As System.Nullable(Of Decimal)
        Get
            Return Me._PC_FEDTAX
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._PC_FEDTAX.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_FEDTAX = value
                Me.SendPropertyChanged("PC_FEDTAX")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_PROVTAX", DbType:="Decimal(18,4)")> _
    Public Property PC_PROVTAX() As System.Nullable(Of Decimal)
        Get
            Return Me._PC_PROVTAX
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._PC_PROVTAX.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_PROVTAX = value
                Me.SendPropertyChanged("PC_PROVTAX")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike PC_MULTI, this bit column is nullable, so it has three states: True, False and
    ''' Nothing. A new object starts at Nothing.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PC_MULTIGRID", DbType:="Bit")> _
    Public Property PC_MULTIGRID() As System.Nullable(Of Boolean)
        Get
            Return Me._PC_MULTIGRID
        End Get
        Set(value As System.Nullable(Of Boolean))
            If (Me._PC_MULTIGRID.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._PC_MULTIGRID = value
                Me.SendPropertyChanged("PC_MULTIGRID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raised before any mapped property changes. A DataContext tracking this object subscribes
    ''' here to record the state it had before the edit.
    ''' </summary>
    Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' Raised after a mapped property changes, carrying that property's name, for data binding and
    ''' any other listeners.
    ''' </summary>
    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Checks the event's implicit backing field PropertyChangingEvent so the shared args are
    ''' passed only when something is subscribed. Overridable lets a subclass add work around the
    ''' notification, but an override that never calls MyBase would leave change tracking unaware of
    ''' edits.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent) Is Nothing) = False Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' A new args object is built on each call because each call carries a different property name.
    ''' The name must match the property exactly, as the setters pass it, or bound listeners will
    ''' refresh the wrong member or none.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Me.PropertyChangedEvent) Is Nothing) = False Then
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
