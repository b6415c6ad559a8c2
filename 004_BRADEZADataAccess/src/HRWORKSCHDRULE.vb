' Maps one row of dbo.HRWORKSCHDRULE to a LINQ to SQL entity. Six value columns (ORG, EMP, PT,
' LOC, SECTION, ADMINBY) each sit beside a *_TABL column, next to unpaired COMPNO, DIV and DEPT
' columns, an identity key, ten Bit flags split into a WR_V_ group of five and a WR_T_ group of
' five, and LDATE, LTIME and LUSER columns. On a real change, each setter calls
' SendPropertyChanging before storing and SendPropertyChanged after, so a DataContext can track
' edits. Ten read-only properties with no Column attribute expose the flags under longer names:
' each Vacation one reads a WR_V_ flag and each Time one reads the matching WR_T_ flag.
Imports System.ComponentModel
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel.DataAnnotations


''' <summary>
''' Implementing INotifyPropertyChanging lets a DataContext take an original-value snapshot only
''' when a setter announces a change, rather than copying every row it loads.
''' </summary>
<Table(Name:="dbo.HRWORKSCHDRULE")>
Public Class HRWORKSCHDRULE
    Inherits BaseEntity
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' A single shared instance carries an empty property name, so PropertyChanging listeners
    ''' cannot tell which column is changing. Only PropertyChanged carries the name.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Runs only BaseEntity's constructor, so every Boolean flag starts as False and WR_LDATE
    ''' starts as Nothing until assigned or loaded.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' These are the Storage targets of the Column attributes below, and LINQ to SQL fills them
    ''' directly when reading rows, so loaded values raise no events. Field order does not affect
    ''' the mapping, which comes only from the attributes.
    ''' </summary>
    Private _WR_COMPNO As String
    Private _WR_DIV As String
    Private _WR_DEPT As String
    Private _WR_ORG_TABL As String
    Private _WR_ORG As String
    Private _WR_EMP_TABL As String
    Private _WR_EMP As String
    Private _WR_PT_TABL As String
    Private _WR_PT As String
    Private _WR_LOC_TABL As String
    Private _WR_LOC As String
    Private _WR_SECTION_TABL As String
    Private _WR_SECTION As String
    Private _WR_ADMINBY_TABL As String
    Private _WR_ADMINBY As String
    Private _WR_ID As Integer
    Private _WR_V_SNGL_REQ As Boolean
    Private _WR_V_DFLT_HRS As Boolean
    Private _WR_V_OVRIDE_HRS As Boolean
    Private _WR_V_IGNOR_WKEND As Boolean
    Private _WR_V_IGNOR_HOLIDAYS As Boolean
    Private _WR_T_SNGL_REQ As Boolean
    Private _WR_T_DFLT_HRS As Boolean
    Private _WR_T_OVRIDE_HRS As Boolean
    Private _WR_T_IGNOR_WKEND As Boolean
    Private _WR_T_IGNOR_HOLIDAYS As Boolean
    Private _WR_LDATE As Nullable(Of Date)
    Private _WR_LTIME As String
    Private _WR_LUSER As String

    ''' <summary>
    ''' String.Equals is ordinal and case-sensitive, so "a1" replacing "A1" raises both events. The
    ''' VarChar(3) limit is left to the database.
    ''' </summary>
    <Column(Storage:="_WR_COMPNO", DbType:="VarChar(3)")>
    Public Property WR_COMPNO() As String
        Get
            Return Me._WR_COMPNO
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WR_COMPNO, value) = False) Then
                Me.SendPropertyChanging()
                Me._WR_COMPNO = value
                Me.SendPropertyChanged("WR_COMPNO")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_DIV", DbType:="VarChar(4)")>
    Public Property WR_DIV() As String
        Get
            Return Me._WR_DIV
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WR_DIV, value) = False) Then
                Me.SendPropertyChanging()
                Me._WR_DIV = value
                Me.SendPropertyChanged("WR_DIV")
            End If
        End Set
    End Property

    ''' <summary>
    ''' WR_DEPT allows seven characters, more than WR_DIV's four, and neither length is enforced in
    ''' code.
    ''' </summary>
    <Column(Storage:="_WR_DEPT", DbType:="VarChar(7)")>
    Public Property WR_DEPT() As String
        Get
            Return Me._WR_DEPT
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WR_DEPT, value) = False) Then
                Me.SendPropertyChanging()
                Me._WR_DEPT = value
                Me.SendPropertyChanged("WR_DEPT")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each *_TABL column sits beside its value column, here WR_ORG, and each is set on its own. No
    ''' setter keeps a pair consistent, so code that changes one must decide what to do with the
    ''' other.
    ''' </summary>
    <Column(Storage:="_WR_ORG_TABL", DbType:="VarChar(4)")>
    Public Property WR_ORG_TABL() As String
        Get
            Return Me._WR_ORG_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WR_ORG_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._WR_ORG_TABL = value
                Me.SendPropertyChanged("WR_ORG_TABL")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_ORG", DbType:="VarChar(4)")>
    Public Property WR_ORG() As String
        Get
            Return Me._WR_ORG
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WR_ORG, value) = False) Then
                Me.SendPropertyChanging()
                Me._WR_ORG = value
                Me.SendPropertyChanged("WR_ORG")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_EMP_TABL", DbType:="VarChar(4)")>
    Public Property WR_EMP_TABL() As String
        Get
            Return Me._WR_EMP_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WR_EMP_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._WR_EMP_TABL = value
                Me.SendPropertyChanged("WR_EMP_TABL")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_EMP", DbType:="VarChar(4)")>
    Public Property WR_EMP() As String
        Get
            Return Me._WR_EMP
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WR_EMP, value) = False) Then
                Me.SendPropertyChanging()
                Me._WR_EMP = value
                Me.SendPropertyChanged("WR_EMP")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_PT_TABL", DbType:="VarChar(4)")>
    Public Property WR_PT_TABL() As String
        Get
            Return Me._WR_PT_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WR_PT_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._WR_PT_TABL = value
                Me.SendPropertyChanged("WR_PT_TABL")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_PT", DbType:="VarChar(4)")>
    Public Property WR_PT() As String
        Get
            Return Me._WR_PT
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WR_PT, value) = False) Then
                Me.SendPropertyChanging()
                Me._WR_PT = value
                Me.SendPropertyChanged("WR_PT")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_LOC_TABL", DbType:="VarChar(4)")>
    Public Property WR_LOC_TABL() As String
        Get
            Return Me._WR_LOC_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WR_LOC_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._WR_LOC_TABL = value
                Me.SendPropertyChanged("WR_LOC_TABL")
            End If
        End Set
    End Property

    ''' <summary>
    ''' WR_LOC, WR_SECTION and WR_ADMINBY allow ten characters, while their *_TABL partners allow
    ''' four.
    ''' </summary>
    <Column(Storage:="_WR_LOC", DbType:="VarChar(10)")>
    Public Property WR_LOC() As String
        Get
            Return Me._WR_LOC
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WR_LOC, value) = False) Then
                Me.SendPropertyChanging()
                Me._WR_LOC = value
                Me.SendPropertyChanged("WR_LOC")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_SECTION_TABL", DbType:="VarChar(4)")>
    Public Property WR_SECTION_TABL() As String
        Get
            Return Me._WR_SECTION_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WR_SECTION_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._WR_SECTION_TABL = value
                Me.SendPropertyChanged("WR_SECTION_TABL")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_SECTION", DbType:="VarChar(10)")>
    Public Property WR_SECTION() As String
        Get
            Return Me._WR_SECTION
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WR_SECTION, value) = False) Then
                Me.SendPropertyChanging()
                Me._WR_SECTION = value
                Me.SendPropertyChanged("WR_SECTION")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_ADMINBY_TABL", DbType:="VarChar(4)")>
    Public Property WR_ADMINBY_TABL() As String
        Get
            Return Me._WR_ADMINBY_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WR_ADMINBY_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._WR_ADMINBY_TABL = value
                Me.SendPropertyChanged("WR_ADMINBY_TABL")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_ADMINBY", DbType:="VarChar(10)")>
    Public Property WR_ADMINBY() As String
        Get
            Return Me._WR_ADMINBY
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WR_ADMINBY, value) = False) Then
                Me.SendPropertyChanging()
                Me._WR_ADMINBY = value
                Me.SendPropertyChanged("WR_ADMINBY")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The database generates this key. IsDbGenerated keeps it out of the INSERT, and
    ''' AutoSync.OnInsert writes the new identity back into _WR_ID after SubmitChanges, so a new
    ''' entity reads 0 until it is saved.
    ''' </summary>
    <Column(Storage:="_WR_ID", DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property WR_ID() As Integer
        Get
            Return Me._WR_ID
        End Get
        Set(ByVal value As Integer)
            If ((Me._WR_ID = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._WR_ID = value
                Me.SendPropertyChanged("WR_ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the first of the five WR_V_ flags. Like all ten flags it is Bit NOT NULL, so a
    ''' stored row always holds True or False, and a new entity saves False unless set.
    ''' </summary>
    <Column(Storage:="_WR_V_SNGL_REQ", DbType:="Bit NOT NULL")>
    Public Property WR_V_SNGL_REQ() As Boolean
        Get
            Return Me._WR_V_SNGL_REQ
        End Get
        Set(ByVal value As Boolean)
            ' A plain Boolean comparison, so assigning the current value again raises no events
            ' and marks nothing as changed.
            If (Me._WR_V_SNGL_REQ = value) = False Then
                Me.SendPropertyChanging()
                Me._WR_V_SNGL_REQ = value
                Me.SendPropertyChanged("WR_V_SNGL_REQ")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_V_DFLT_HRS", DbType:="Bit NOT NULL")>
    Public Property WR_V_DFLT_HRS() As Boolean
        Get
            Return Me._WR_V_DFLT_HRS
        End Get
        Set(ByVal value As Boolean)
            If (Me._WR_V_DFLT_HRS = value) = False Then
                Me.SendPropertyChanging()
                Me._WR_V_DFLT_HRS = value
                Me.SendPropertyChanged("WR_V_DFLT_HRS")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_V_OVRIDE_HRS", DbType:="Bit NOT NULL")>
    Public Property WR_V_OVRIDE_HRS() As Boolean
        Get
            Return Me._WR_V_OVRIDE_HRS
        End Get
        Set(ByVal value As Boolean)
            If (Me._WR_V_OVRIDE_HRS = value) = False Then
                Me.SendPropertyChanging()
                Me._WR_V_OVRIDE_HRS = value
                Me.SendPropertyChanged("WR_V_OVRIDE_HRS")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_V_IGNOR_WKEND", DbType:="Bit NOT NULL")>
    Public Property WR_V_IGNOR_WKEND() As Boolean
        Get
            Return Me._WR_V_IGNOR_WKEND
        End Get
        Set(ByVal value As Boolean)
            If (Me._WR_V_IGNOR_WKEND = value) = False Then
                Me.SendPropertyChanging()
                Me._WR_V_IGNOR_WKEND = value
                Me.SendPropertyChanged("WR_V_IGNOR_WKEND")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_V_IGNOR_HOLIDAYS", DbType:="Bit NOT NULL")>
    Public Property WR_V_IGNOR_HOLIDAYS() As Boolean
        Get
            Return Me._WR_V_IGNOR_HOLIDAYS
        End Get
        Set(ByVal value As Boolean)
            If (Me._WR_V_IGNOR_HOLIDAYS = value) = False Then
                Me.SendPropertyChanging()
                Me._WR_V_IGNOR_HOLIDAYS = value
                Me.SendPropertyChanged("WR_V_IGNOR_HOLIDAYS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The WR_T_ flags match the WR_V_ flags one for one in suffix and handling, and the Time
    ''' wrappers below read them.
    ''' </summary>
    <Column(Storage:="_WR_T_SNGL_REQ", DbType:="Bit NOT NULL")>
    Public Property WR_T_SNGL_REQ() As Boolean
        Get
            Return Me._WR_T_SNGL_REQ
        End Get
        Set(ByVal value As Boolean)
            If (Me._WR_T_SNGL_REQ = value) = False Then
                Me.SendPropertyChanging()
                Me._WR_T_SNGL_REQ = value
                Me.SendPropertyChanged("WR_T_SNGL_REQ")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_T_DFLT_HRS", DbType:="Bit NOT NULL")>
    Public Property WR_T_DFLT_HRS() As Boolean
        Get
            Return Me._WR_T_DFLT_HRS
        End Get
        Set(ByVal value As Boolean)
            If (Me._WR_T_DFLT_HRS = value) = False Then
                Me.SendPropertyChanging()
                Me._WR_T_DFLT_HRS = value
                Me.SendPropertyChanged("WR_T_DFLT_HRS")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_T_OVRIDE_HRS", DbType:="Bit NOT NULL")>
    Public Property WR_T_OVRIDE_HRS() As Boolean
        Get
            Return Me._WR_T_OVRIDE_HRS
        End Get
        Set(ByVal value As Boolean)
            If (Me._WR_T_OVRIDE_HRS = value) = False Then
                Me.SendPropertyChanging()
                Me._WR_T_OVRIDE_HRS = value
                Me.SendPropertyChanged("WR_T_OVRIDE_HRS")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_T_IGNOR_WKEND", DbType:="Bit NOT NULL")>
    Public Property WR_T_IGNOR_WKEND() As Boolean
        Get
            Return Me._WR_T_IGNOR_WKEND
        End Get
        Set(ByVal value As Boolean)
            If (Me._WR_T_IGNOR_WKEND = value) = False Then
                Me.SendPropertyChanging()
                Me._WR_T_IGNOR_WKEND = value
                Me.SendPropertyChanged("WR_T_IGNOR_WKEND")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_T_IGNOR_HOLIDAYS", DbType:="Bit NOT NULL")>
    Public Property WR_T_IGNOR_HOLIDAYS() As Boolean
        Get
            Return Me._WR_T_IGNOR_HOLIDAYS
        End Get
        Set(ByVal value As Boolean)
            If (Me._WR_T_IGNOR_HOLIDAYS = value) = False Then
                Me.SendPropertyChanging()
                Me._WR_T_IGNOR_HOLIDAYS = value
                Me.SendPropertyChanged("WR_T_IGNOR_HOLIDAYS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable.Equals counts Nothing against Nothing as equal, so clearing an already empty date
    ''' raises nothing. A non-null value must fit SQL Server's datetime range, which starts in 1753.
    ''' </summary>
    <Column(Storage:="_WR_LDATE", DbType:="DateTime")>
    Public Property WR_LDATE() As Nullable(Of Date)
        Get
            Return Me._WR_LDATE
        End Get
        Set(ByVal value As Nullable(Of Date))
            If (Me._WR_LDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._WR_LDATE = value
                Me.SendPropertyChanged("WR_LDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as text of up to eight characters rather than as a time type, so no parsing or
    ''' validation happens here.
    ''' </summary>
    <Column(Storage:="_WR_LTIME", DbType:="VarChar(8)")>
    Public Property WR_LTIME() As String
        Get
            Return Me._WR_LTIME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WR_LTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._WR_LTIME = value
                Me.SendPropertyChanged("WR_LTIME")
            End If
        End Set
    End Property

    <Column(Storage:="_WR_LUSER", DbType:="VarChar(25)")>
    Public Property WR_LUSER() As String
        Get
            Return Me._WR_LUSER
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._WR_LUSER, value) = False) Then
                Me.SendPropertyChanging()
                Me._WR_LUSER = value
                Me.SendPropertyChanged("WR_LUSER")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns WR_V_SNGL_REQ unchanged, falling back to False if the read throws. It has no Column
    ''' attribute and no setter, so it is never mapped or saved. The flag's setter raises
    ''' PropertyChanged only under the name WR_V_SNGL_REQ, so a binding to this property is not told
    ''' when the flag changes.
    ''' </summary>
    Public ReadOnly Property VacationSingleDayRequestsIgnoresWorkSchedule As Boolean
        Get
            Try
                Return Me.WR_V_SNGL_REQ
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Reads WR_T_SNGL_REQ, the Time counterpart of the property above, with the same False
    ''' fallback and the same lack of its own change event.
    ''' </summary>
    Public ReadOnly Property TimeSingleDayRequestsIgnoresWorkSchedule As Boolean
        Get
            Try
                Return Me.WR_T_SNGL_REQ
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Returns WR_V_DFLT_HRS. A view bound here must refresh itself after that flag is set, since
    ''' no event names this property.
    ''' </summary>
    Public ReadOnly Property VacationDefaultHoursFromWorkSchedule As Boolean
        Get
            Try
                Return Me.WR_V_DFLT_HRS
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Returns WR_T_DFLT_HRS. Changing that flag raises events only for WR_T_DFLT_HRS.
    ''' </summary>
    Public ReadOnly Property TimeDefaultHoursFromWorkSchedule As Boolean
        Get
            Try
                Return Me.WR_T_DFLT_HRS
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Returns WR_V_OVRIDE_HRS. Nothing in this class ties it to WR_V_DFLT_HRS, so both can be True
    ''' at the same time.
    ''' </summary>
    Public ReadOnly Property VacationOverrideWorkScheduleHours As Boolean
        Get
            Try
                Return Me.WR_V_OVRIDE_HRS
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Returns WR_T_OVRIDE_HRS, which is likewise independent of WR_T_DFLT_HRS.
    ''' </summary>
    Public ReadOnly Property TimeOverrideWorkScheduleHours As Boolean
        Get
            Try
                Return Me.WR_T_OVRIDE_HRS
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Returns WR_V_IGNOR_WKEND. The weekend and holiday flags are stored separately, so a rule can
    ''' set either one without the other.
    ''' </summary>
    Public ReadOnly Property VacationAlwaysIgnoreWeekends As Boolean
        Get
            Try
                Return Me.WR_V_IGNOR_WKEND
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Returns WR_T_IGNOR_WKEND, which is separate from the WR_V_ weekend flag, so vacation and
    ''' time rules can differ.
    ''' </summary>
    Public ReadOnly Property TimeAlwaysIgnoreWeekends As Boolean
        Get
            Try
                Return Me.WR_T_IGNOR_WKEND
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Returns WR_V_IGNOR_HOLIDAYS, which reads False for a stored bit of 0 and for any new entity.
    ''' </summary>
    Public ReadOnly Property VacationAlwaysIgnoreStatutoryHolidays As Boolean
        Get
            Try
                Return Me.WR_V_IGNOR_HOLIDAYS
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Returns WR_T_IGNOR_HOLIDAYS, the last of the ten flag wrappers.
    ''' </summary>
    Public ReadOnly Property TimeAlwaysIgnoreStatutoryHolidays As Boolean
        Get
            Try
                Return Me.WR_T_IGNOR_HOLIDAYS
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Called before the field is overwritten, so a tracking DataContext can keep the old value.
    ''' Calling it after the assignment would record the new value as the original, and the edit
    ''' could be missed on submit.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Raised after the field holds its new value, so listeners that read the property see the
    ''' update. The null check avoids allocating event arguments when no one is subscribed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

End Class
