''' <summary>
''' Maps two SQL Server tables, dbo.HR_DIVISION and dbo.HRLABEL, to LINQ to SQL entity classes whose
''' public properties mirror the columns named in each ColumnAttribute. Every setter follows the
''' same sequence: it compares the incoming value with the backing field, and only if they differ
''' does it raise PropertyChanging, store the value, then raise PropertyChanged with the property's
''' name. A DataContext that loads rows writes the backing fields named in Storage directly, so
''' loading fires no events, while later edits through the setters notify the context's change
''' tracker. Each class keeps its own shared PropertyChanging argument instance, reused for every
''' notification, and the two classes share no state.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HR_DIVISION")>  _
Public Class HR_DIVISION
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Shared by every HR_DIVISION instance and reused on each notification, so a setter allocates
    ''' nothing for PropertyChanging; because its property name is empty, a listener learns only
    ''' that this object is about to change, not which column.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    ''' <summary>
    ''' Backing field for the primary key; the context reads and writes it directly through Storage,
    ''' bypassing the DIV setter and its events.
    ''' </summary>
    Private _DIV As String
    
    Private _Division_Name As String
    
    ''' <summary>
    ''' Nullable so a NULL in the DateTime column loads as Nothing rather than as a default date.
    ''' </summary>
    Private _LDate As System.Nullable(Of Date)
    
    Private _LTime As String
    
    Private _LUser As String
    
    Private _LOCGROUP_TABL As String
    
    Private _LOCGROUP As String
    
    Private _PROV As String
    
    Private _DV_LOC_TABL As String
    
    Private _DV_LOC As String
    
    Private _DV_REGION_TABL As String
    
    Private _DV_REGION As String
    
    Private _DV_SECTION_TABL As String
    
    Private _DV_SECTION As String
    
    Private _DV_ADMINBY_TABL As String
    
    Private _DV_ADMINBY As String
    
    Private _DV_MARKETLINE_TABL As String
    
    Private _DV_MARKETLINE As String
    
    Private _DV_COUNTRY As String
    
    Private _DV_BONUSDEPT As String
    
    ''' <summary>
    ''' Primary key declared NOT NULL with CanBeNull false, so the context uses this value as the
    ''' row's identity; changing it on an object the context already tracks is rejected when changes
    ''' are submitted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DIV", DbType:="VarChar(4) NOT NULL", CanBeNull:=false, IsPrimaryKey:=true)>  _
    Public Property DIV() As String
        Get
            Return Me._DIV
        End Get
        Set
            ' String.Equals is ordinal, case-sensitive and accepts Nothing on either side: Nothing
            ' to Nothing raises no events, while "ab" to "AB" or Nothing to "X" counts as a change
            ' and notifies.
            If (String.Equals(Me._DIV, value) = false) Then
                ' PropertyChanging fires before the field is overwritten so the change tracker can
                ' capture the object's original values first; raising it after the assignment
                ' would let the old value be lost from tracking.
                Me.SendPropertyChanging
                Me._DIV = value
                ' The name passed must match the property name exactly, since listeners use it to
                ' refresh that one property.
                Me.SendPropertyChanged("DIV")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The 25-character limit in DbType is not checked by the setter; a longer value is accepted in
    ''' memory and meets the limit only when the database receives it.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Division_Name", DbType:="VarChar(25)")>  _
    Public Property Division_Name() As String
        Get
            Return Me._Division_Name
        End Get
        Set
            If (String.Equals(Me._Division_Name, value) = false) Then
                Me.SendPropertyChanging
                Me._Division_Name = value
                Me.SendPropertyChanged("Division_Name")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LDate", DbType:="DateTime")>  _
    Public Property LDate() As System.Nullable(Of Date)
        Get
            Return Me._LDate
        End Get
        Set
            ' Nullable(Of Date).Equals treats two Nothing values as equal and otherwise compares
            ' the dates to the tick, so reassigning the same moment raises no events while a value
            ' one tick later counts as a change.
            If (Me._LDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._LDate = value
                Me.SendPropertyChanged("LDate")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Stored as VarChar(8) text independent of LDate; nothing in this class keeps the two
    ''' consistent.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LTime", DbType:="VarChar(8)")>  _
    Public Property LTime() As String
        Get
            Return Me._LTime
        End Get
        Set
            If (String.Equals(Me._LTime, value) = false) Then
                Me.SendPropertyChanging
                Me._LTime = value
                Me.SendPropertyChanged("LTime")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LUser", DbType:="VarChar(25)")>  _
    Public Property LUser() As String
        Get
            Return Me._LUser
        End Get
        Set
            If (String.Equals(Me._LUser, value) = false) Then
                Me.SendPropertyChanging
                Me._LUser = value
                Me.SendPropertyChanged("LUser")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Each *_TABL column is followed by a partner column, but both are plain strings with no
    ''' association attribute, so no link between a pair is modeled or enforced here and each is set
    ''' on its own.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LOCGROUP_TABL", DbType:="VarChar(4)")>  _
    Public Property LOCGROUP_TABL() As String
        Get
            Return Me._LOCGROUP_TABL
        End Get
        Set
            If (String.Equals(Me._LOCGROUP_TABL, value) = false) Then
                Me.SendPropertyChanging
                Me._LOCGROUP_TABL = value
                Me.SendPropertyChanged("LOCGROUP_TABL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LOCGROUP", DbType:="VarChar(4)")>  _
    Public Property LOCGROUP() As String
        Get
            Return Me._LOCGROUP
        End Get
        Set
            If (String.Equals(Me._LOCGROUP, value) = false) Then
                Me.SendPropertyChanging
                Me._LOCGROUP = value
                Me.SendPropertyChanged("LOCGROUP")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' VarChar(2); as with the other strings, length is left to the database.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PROV", DbType:="VarChar(2)")>  _
    Public Property PROV() As String
        Get
            Return Me._PROV
        End Get
        Set
            If (String.Equals(Me._PROV, value) = false) Then
                Me.SendPropertyChanging
                Me._PROV = value
                Me.SendPropertyChanged("PROV")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Same change-then-notify pattern as DIV; only the column name and length differ across the
    ''' remaining properties.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DV_LOC_TABL", DbType:="VarChar(4)")>  _
    Public Property DV_LOC_TABL() As String
        Get
            Return Me._DV_LOC_TABL
        End Get
        Set
            If (String.Equals(Me._DV_LOC_TABL, value) = false) Then
                Me.SendPropertyChanging
                Me._DV_LOC_TABL = value
                Me.SendPropertyChanged("DV_LOC_TABL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DV_LOC", DbType:="VarChar(10)")>  _
    Public Property DV_LOC() As String
        Get
            Return Me._DV_LOC
        End Get
        Set
            If (String.Equals(Me._DV_LOC, value) = false) Then
                Me.SendPropertyChanging
                Me._DV_LOC = value
                Me.SendPropertyChanged("DV_LOC")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DV_REGION_TABL", DbType:="VarChar(4)")>  _
    Public Property DV_REGION_TABL() As String
        Get
            Return Me._DV_REGION_TABL
        End Get
        Set
            If (String.Equals(Me._DV_REGION_TABL, value) = false) Then
                Me.SendPropertyChanging
                Me._DV_REGION_TABL = value
                Me.SendPropertyChanged("DV_REGION_TABL")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' VarChar(20), wider than the other location-style columns, which matters if values are copied
    ''' between them.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DV_REGION", DbType:="VarChar(20)")>  _
    Public Property DV_REGION() As String
        Get
            Return Me._DV_REGION
        End Get
        Set
            If (String.Equals(Me._DV_REGION, value) = false) Then
                Me.SendPropertyChanging
                Me._DV_REGION = value
                Me.SendPropertyChanged("DV_REGION")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DV_SECTION_TABL", DbType:="VarChar(4)")>  _
    Public Property DV_SECTION_TABL() As String
        Get
            Return Me._DV_SECTION_TABL
        End Get
        Set
            If (String.Equals(Me._DV_SECTION_TABL, value) = false) Then
                Me.SendPropertyChanging
                Me._DV_SECTION_TABL = value
                Me.SendPropertyChanged("DV_SECTION_TABL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DV_SECTION", DbType:="VarChar(10)")>  _
    Public Property DV_SECTION() As String
        Get
            Return Me._DV_SECTION
        End Get
        Set
            If (String.Equals(Me._DV_SECTION, value) = false) Then
                Me.SendPropertyChanging
                Me._DV_SECTION = value
                Me.SendPropertyChanged("DV_SECTION")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DV_ADMINBY_TABL", DbType:="VarChar(4)")>  _
    Public Property DV_ADMINBY_TABL() As String
        Get
            Return Me._DV_ADMINBY_TABL
        End Get
        Set
            If (String.Equals(Me._DV_ADMINBY_TABL, value) = false) Then
                Me.SendPropertyChanging
                Me._DV_ADMINBY_TABL = value
                Me.SendPropertyChanged("DV_ADMINBY_TABL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DV_ADMINBY", DbType:="VarChar(4)")>  _
    Public Property DV_ADMINBY() As String
        Get
            Return Me._DV_ADMINBY
        End Get
        Set
            If (String.Equals(Me._DV_ADMINBY, value) = false) Then
                Me.SendPropertyChanging
                Me._DV_ADMINBY = value
                Me.SendPropertyChanged("DV_ADMINBY")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DV_MARKETLINE_TABL", DbType:="VarChar(4)")>  _
    Public Property DV_MARKETLINE_TABL() As String
        Get
            Return Me._DV_MARKETLINE_TABL
        End Get
        Set
            If (String.Equals(Me._DV_MARKETLINE_TABL, value) = false) Then
                Me.SendPropertyChanging
                Me._DV_MARKETLINE_TABL = value
                Me.SendPropertyChanged("DV_MARKETLINE_TABL")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Like the other string setters, an assignment of an equal string is a no-op and raises no
    ''' events.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DV_MARKETLINE", DbType:="VarChar(4)")>  _
    Public Property DV_MARKETLINE() As String
        Get
            Return Me._DV_MARKETLINE
        End Get
        Set
            If (String.Equals(Me._DV_MARKETLINE, value) = false) Then
                Me.SendPropertyChanging
                Me._DV_MARKETLINE = value
                Me.SendPropertyChanged("DV_MARKETLINE")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DV_COUNTRY", DbType:="VarChar(10)")>  _
    Public Property DV_COUNTRY() As String
        Get
            Return Me._DV_COUNTRY
        End Get
        Set
            If (String.Equals(Me._DV_COUNTRY, value) = false) Then
                Me.SendPropertyChanging
                Me._DV_COUNTRY = value
                Me.SendPropertyChanged("DV_COUNTRY")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Last mapped column of this table; a new column needs its own field, ColumnAttribute with
    ''' Storage pointing at that field, and a setter calling both Send methods in this order.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DV_BONUSDEPT", DbType:="VarChar(15)")>  _
    Public Property DV_BONUSDEPT() As String
        Get
            Return Me._DV_BONUSDEPT
        End Get
        Set
            If (String.Equals(Me._DV_BONUSDEPT, value) = false) Then
                Me.SendPropertyChanging
                Me._DV_BONUSDEPT = value
                Me.SendPropertyChanged("DV_BONUSDEPT")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Implements INotifyPropertyChanging; a tracking DataContext subscribes here, which lets it
    ''' defer copying an object's original values until the first edit instead of snapshotting every
    ''' loaded row.
    ''' </summary>
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    ''' <summary>
    ''' Raised after each real value change with the property's name, for data binding and any other
    ''' subscriber.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Overridable so a derived class can hook every column change; the test on the event's hidden
    ''' PropertyChangingEvent field skips the raise when no handler is attached, as for an object
    ''' created with New and not yet attached to a context.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    ''' <summary>
    ''' Allocates a fresh PropertyChangedEventArgs per call, unlike the shared changing arguments,
    ''' because each call carries a specific property name; nothing is allocated when no handler is
    ''' attached.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

''' <summary>
''' Entity for dbo.HRLABEL rows, built the same way as HR_DIVISION but keyed by a database-generated
''' integer rather than a string code.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HRLABEL")>  _
Public Class HRLABEL
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' A separate shared instance from HR_DIVISION's, with the same empty property name and the
    ''' same reuse across all HRLABEL objects.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
    
    ''' <summary>
    ''' Holds 0 for a newly constructed object until an insert is submitted, when the context writes
    ''' the generated identity here through Storage.
    ''' </summary>
    Private _LB_ID As Integer
    
    Private _LB_COMPNO As String
    
    Private _LB_FORM As String
    
    Private _LB_ORG As String
    
    Private _LB_NEW As String
    
    Private _LB_LDATE As System.Nullable(Of Date)
    
    Private _LB_LTIME As String
    
    Private _LB_LUSER As String
    
    Private _LB_LANG_TABL As String
    
    Private _LB_LANG As String
    
    ''' <summary>
    ''' IsDbGenerated with IDENTITY makes the context leave LB_ID out of the INSERT, and
    ''' AutoSync.OnInsert makes it read the new key back into _LB_ID; for example, a new HRLABEL
    ''' shows LB_ID 0 before SubmitChanges and the database's new value right after, with no change
    ''' events fired.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LB_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property LB_ID() As Integer
        Get
            Return Me._LB_ID
        End Get
        Set
            ' Plain integer comparison replaces String.Equals here; assigning the value already
            ' held, such as 0 to a new object, raises nothing.
            If ((Me._LB_ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._LB_ID = value
                Me.SendPropertyChanged("LB_ID")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' VarChar(3), the shortest column in this table; the setter does not enforce the length.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LB_COMPNO", DbType:="VarChar(3)")>  _
    Public Property LB_COMPNO() As String
        Get
            Return Me._LB_COMPNO
        End Get
        Set
            If (String.Equals(Me._LB_COMPNO, value) = false) Then
                Me.SendPropertyChanging
                Me._LB_COMPNO = value
                Me.SendPropertyChanged("LB_COMPNO")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The three VarChar(50) columns LB_FORM, LB_ORG and LB_NEW are independent strings; no setter
    ''' reads or adjusts another.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LB_FORM", DbType:="VarChar(50)")>  _
    Public Property LB_FORM() As String
        Get
            Return Me._LB_FORM
        End Get
        Set
            If (String.Equals(Me._LB_FORM, value) = false) Then
                Me.SendPropertyChanging
                Me._LB_FORM = value
                Me.SendPropertyChanged("LB_FORM")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LB_ORG", DbType:="VarChar(50)")>  _
    Public Property LB_ORG() As String
        Get
            Return Me._LB_ORG
        End Get
        Set
            If (String.Equals(Me._LB_ORG, value) = false) Then
                Me.SendPropertyChanging
                Me._LB_ORG = value
                Me.SendPropertyChanged("LB_ORG")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LB_NEW", DbType:="VarChar(50)")>  _
    Public Property LB_NEW() As String
        Get
            Return Me._LB_NEW
        End Get
        Set
            If (String.Equals(Me._LB_NEW, value) = false) Then
                Me.SendPropertyChanging
                Me._LB_NEW = value
                Me.SendPropertyChanged("LB_NEW")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LB_LDATE", DbType:="DateTime")>  _
    Public Property LB_LDATE() As System.Nullable(Of Date)
        Get
            Return Me._LB_LDATE
        End Get
        Set
            ' Same Nothing-aware Nullable comparison as LDate in HR_DIVISION: Nothing to Nothing
            ' is no change, a different tick is.
            If (Me._LB_LDATE.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._LB_LDATE = value
                Me.SendPropertyChanged("LB_LDATE")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Kept as VarChar(8) text alongside LB_LDATE; the class does not derive one from the other.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LB_LTIME", DbType:="VarChar(8)")>  _
    Public Property LB_LTIME() As String
        Get
            Return Me._LB_LTIME
        End Get
        Set
            If (String.Equals(Me._LB_LTIME, value) = false) Then
                Me.SendPropertyChanging
                Me._LB_LTIME = value
                Me.SendPropertyChanged("LB_LTIME")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LB_LUSER", DbType:="VarChar(25)")>  _
    Public Property LB_LUSER() As String
        Get
            Return Me._LB_LUSER
        End Get
        Set
            If (String.Equals(Me._LB_LUSER, value) = false) Then
                Me.SendPropertyChanging
                Me._LB_LUSER = value
                Me.SendPropertyChanged("LB_LUSER")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Paired with LB_LANG in the same loose way as the *_TABL columns of HR_DIVISION, with no
    ''' relationship enforced.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LB_LANG_TABL", DbType:="VarChar(4)")>  _
    Public Property LB_LANG_TABL() As String
        Get
            Return Me._LB_LANG_TABL
        End Get
        Set
            If (String.Equals(Me._LB_LANG_TABL, value) = false) Then
                Me.SendPropertyChanging
                Me._LB_LANG_TABL = value
                Me.SendPropertyChanged("LB_LANG_TABL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LB_LANG", DbType:="VarChar(4)")>  _
    Public Property LB_LANG() As String
        Get
            Return Me._LB_LANG
        End Get
        Set
            If (String.Equals(Me._LB_LANG, value) = false) Then
                Me.SendPropertyChanging
                Me._LB_LANG = value
                Me.SendPropertyChanged("LB_LANG")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' A tracking DataContext subscribes here to learn that an HRLABEL is about to change before
    ''' the field is overwritten.
    ''' </summary>
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Identical in behavior to the HR_DIVISION version but raising this class's own event with
    ''' this class's shared arguments; overriding it affects every HRLABEL setter, LB_ID included.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    ''' <summary>
    ''' Raised only after a setter has stored a value that differs from the old one, so an
    ''' assignment of an equal value never reaches subscribers.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
