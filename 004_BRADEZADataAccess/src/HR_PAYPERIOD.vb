' Maps one row of dbo.HR_PAYPERIOD for LINQ to SQL. Each column property keeps its value in a
' private field. When a set really changes the value, it raises PropertyChanging before the write
' and PropertyChanged after it. LINQ to SQL's change tracker listens to PropertyChanging to
' capture original values, so SubmitChanges knows which columns were altered. PP_ID is the
' identity key that the database fills in on insert. The members inherited from BaseEntity,
' including Id and IsNew, carry no Column attribute and are separate from PP_ID.
#Region "Imports"

Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel
Imports System.Linq.Expressions

#End Region

#Region "Class HR_PAYPERIOD"

<Table(Name:="dbo.HR_PAYPERIOD")> _
Public Class HR_PAYPERIOD

    Inherits BaseEntity
    Implements INotifyPropertyChanging, INotifyPropertyChanged

#Region "Extensibility Method Definitions"

    ''' <summary>
    ''' One shared instance with an empty property name is reused for every PropertyChanging raise,
    ''' so no allocation happens per set. Handlers therefore cannot tell which property is about to
    ''' change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Runs BaseEntity's field initializers. Mapped fields start as Nothing, 0 or False until a
    ''' query materializes them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Properties"

    Private _PP_COMPNO As String

    ''' <summary>
    ''' Storage names the backing field, so when LINQ to SQL loads a row it writes _PP_COMPNO
    ''' directly and no change events fire. The setter does not check the VarChar(3) length.
    ''' </summary>
    <Column(Storage:="_PP_COMPNO", DBType:="VarChar(3)")> _
    Public Property PP_COMPNO() As String
        Get
            Return Me._PP_COMPNO
        End Get
        Set(value As String)
            ' The shared String.Equals is ordinal and case-sensitive and accepts Nothing on either
            ' side. Setting "a" over "A" raises both events; setting Nothing over Nothing raises
            ' none.
            If String.Equals(Me._PP_COMPNO, value) = False Then
                ' The changing event must fire before the field is overwritten, so a listener can
                ' still read the old value.
                Me.SendPropertyChanging()
                Me._PP_COMPNO = value
                Me.SendPropertyChanged("PP_COMPNO")
            End If
        End Set
    End Property

    Private _PP_ID As Integer

    ''' <summary>
    ''' With IsDbGenerated and AutoSync.OnInsert, the database assigns the identity and LINQ to SQL
    ''' copies it back into _PP_ID after the insert. A new object holds 0 until then.
    ''' </summary>
    <Column(Storage:="_PP_ID", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert, DBType:="Int NOT NULL IDENTITY")> _
    Public Property PP_ID() As Integer
        Get
            Return Me._PP_ID
        End Get
        Set(value As Integer)
            If Me._PP_ID <> value Then
                Me.SendPropertyChanging()
                Me._PP_ID = value
                Me.SendPropertyChanged("PP_ID")
            End If
        End Set
    End Property

    Private _PP_YEAR As System.Nullable(Of Integer)

    <Column(Storage:="_PP_YEAR", DBType:="Int")> _
    Public Property PP_YEAR() As System.Nullable(Of Integer)
        Get
            Return Me._PP_YEAR
        End Get
        Set(value As System.Nullable(Of Integer))
            ' Nullable Equals counts two empty values as equal. Assigning Nothing to an already
            ' empty PP_YEAR raises nothing, while Nothing over 5 raises both events.
            If Me._PP_YEAR.Equals(value) = False Then
                Me.SendPropertyChanging()
                Me._PP_YEAR = value
                Me.SendPropertyChanged("PP_YEAR")
            End If
        End Set
    End Property

    Private _PP_PAYP_TABL As String

    <Column(Storage:="_PP_PAYP_TABL", DBType:="VarChar(4)")> _
    Public Property PP_PAYP_TABL() As String
        Get
            Return Me._PP_PAYP_TABL
        End Get
        Set(value As String)
            If String.Equals(Me._PP_PAYP_TABL, value) = False Then
                Me.SendPropertyChanging()
                Me._PP_PAYP_TABL = value
                Me.SendPropertyChanged("PP_PAYP_TABL")
            End If
        End Set
    End Property

    Private _PP_PAYP As String

    <Column(Storage:="_PP_PAYP", DBType:="VarChar(4)")> _
    Public Property PP_PAYP() As String
        Get
            Return Me._PP_PAYP
        End Get
        Set(value As String)
            If String.Equals(Me._PP_PAYP, value) = False Then
                Me.SendPropertyChanging()
                Me._PP_PAYP = value
                Me.SendPropertyChanged("PP_PAYP")
            End If
        End Set
    End Property

    Private _PP_DIV As String

    <Column(Storage:="_PP_DIV", DBType:="VarChar(4)")> _
    Public Property PP_DIV() As String
        Get
            Return Me._PP_DIV
        End Get
        Set(value As String)
            If String.Equals(Me._PP_DIV, value) = False Then
                Me.SendPropertyChanging()
                Me._PP_DIV = value
                Me.SendPropertyChanged("PP_DIV")
            End If
        End Set
    End Property

    Private _PP_DEPTNO As String

    <Column(Storage:="_PP_DEPTNO", DBType:="VarChar(7)")> _
    Public Property PP_DEPTNO() As String
        Get
            Return Me._PP_DEPTNO
        End Get
        Set(value As String)
            If String.Equals(Me._PP_DEPTNO, value) = False Then
                Me.SendPropertyChanging()
                Me._PP_DEPTNO = value
                Me.SendPropertyChanged("PP_DEPTNO")
            End If
        End Set
    End Property

    Private _PP_ORG_TABL As String

    <Column(Storage:="_PP_ORG_TABL", DBType:="VarChar(4)")> _
    Public Property PP_ORG_TABL() As String
        Get
            Return Me._PP_ORG_TABL
        End Get
        Set(value As String)
            If String.Equals(Me._PP_ORG_TABL, value) = False Then
                Me.SendPropertyChanging()
                Me._PP_ORG_TABL = value
                Me.SendPropertyChanged("PP_ORG_TABL")
            End If
        End Set
    End Property

    Private _PP_ORG As String

    <Column(Storage:="_PP_ORG", DBType:="VarChar(4)")> _
    Public Property PP_ORG() As String
        Get
            Return Me._PP_ORG
        End Get
        Set(value As String)
            If String.Equals(Me._PP_ORG, value) = False Then
                Me.SendPropertyChanging()
                Me._PP_ORG = value
                Me.SendPropertyChanged("PP_ORG")
            End If
        End Set
    End Property

    Private _PP_LOC_TABL As String

    <Column(Storage:="_PP_LOC_TABL", DBType:="VarChar(4)")> _
    Public Property PP_LOC_TABL() As String
        Get
            Return Me._PP_LOC_TABL
        End Get
        Set(value As String)
            If String.Equals(Me._PP_LOC_TABL, value) = False Then
                Me.SendPropertyChanging()
                Me._PP_LOC_TABL = value
                Me.SendPropertyChanged("PP_LOC_TABL")
            End If
        End Set
    End Property

    Private _PP_LOC As String

    <Column(Storage:="_PP_LOC", DBType:="VarChar(10)")> _
    Public Property PP_LOC() As String
        Get
            Return Me._PP_LOC
        End Get
        Set(value As String)
            If String.Equals(Me._PP_LOC, value) = False Then
                Me.SendPropertyChanging()
                Me._PP_LOC = value
                Me.SendPropertyChanged("PP_LOC")
            End If
        End Set
    End Property

    Private _PP_SECTION_TABL As String

    <Column(Storage:="_PP_SECTION_TABL", DBType:="VarChar(4)")> _
    Public Property PP_SECTION_TABL() As String
        Get
            Return Me._PP_SECTION_TABL
        End Get
        Set(value As String)
            If String.Equals(Me._PP_SECTION_TABL, value) = False Then
                Me.SendPropertyChanging()
                Me._PP_SECTION_TABL = value
                Me.SendPropertyChanged("PP_SECTION_TABL")
            End If
        End Set
    End Property

    Private _PP_SECTION As String

    <Column(Storage:="_PP_SECTION", DBType:="VarChar(10)")> _
    Public Property PP_SECTION() As String
        Get
            Return Me._PP_SECTION
        End Get
        Set(value As String)
            If String.Equals(Me._PP_SECTION, value) = False Then
                Me.SendPropertyChanging()
                Me._PP_SECTION = value
                Me.SendPropertyChanged("PP_SECTION")
            End If
        End Set
    End Property

    Private _PP_NBR As System.Nullable(Of Integer)

    <Column(Storage:="_PP_NBR", DBType:="Int")> _
    Public Property PP_NBR() As System.Nullable(Of Integer)
        Get
            Return Me._PP_NBR
        End Get
        Set(value As System.Nullable(Of Integer))
            If Me._PP_NBR.Equals(value) = False Then
                Me.SendPropertyChanging()
                Me._PP_NBR = value
                Me.SendPropertyChanged("PP_NBR")
            End If
        End Set
    End Property

    Private _PP_START As System.Nullable(Of Date)

    <Column(Storage:="_PP_START", DBType:="DateTime")> _
    Public Property PP_START() As System.Nullable(Of Date)
        Get
            Return Me._PP_START
        End Get
        Set(value As System.Nullable(Of Date))
            ' Equals compares the full DateTime, so the same day with a different time of day
            ' counts as a change and is tracked.
            If Me._PP_START.Equals(value) = False Then
                Me.SendPropertyChanging()
                Me._PP_START = value
                Me.SendPropertyChanged("PP_START")
            End If
        End Set
    End Property

    Private _PP_END As System.Nullable(Of Date)

    <Column(Storage:="_PP_END", DBType:="DateTime")> _
    Public Property PP_END() As System.Nullable(Of Date)
        Get
            Return Me._PP_END
        End Get
        Set(value As System.Nullable(Of Date))
            If Me._PP_END.Equals(value) = False Then
                Me.SendPropertyChanging()
                Me._PP_END = value
                Me.SendPropertyChanged("PP_END")
            End If
        End Set
    End Property

    Private _PP_UPLOADED As Boolean

    ''' <summary>
    ''' Bit NOT NULL maps to a plain Boolean, so a new object holds False rather than an empty
    ''' value.
    ''' </summary>
    <Column(Storage:="_PP_UPLOADED", DBType:="Bit NOT NULL")> _
    Public Property PP_UPLOADED() As Boolean
        Get
            Return Me._PP_UPLOADED
        End Get
        Set(value As Boolean)
            If Me._PP_UPLOADED <> value Then
                Me.SendPropertyChanging()
                Me._PP_UPLOADED = value
                Me.SendPropertyChanged("PP_UPLOADED")
            End If
        End Set
    End Property

#End Region

#Region "Changed Event Handlers"

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' Raised after the field changes, carrying the property's own name. Data bindings match their
    ''' source property against that name.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Each setter calls this before assigning. Testing the hidden PropertyChangingEvent field
    ''' skips the raise when nothing is subscribed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If Me.PropertyChangingEvent IsNot Nothing Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Testing the hidden PropertyChangedEvent field avoids building a PropertyChangedEventArgs on
    ''' every set when no handler is attached.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If Me.PropertyChangedEvent IsNot Nothing Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

#End Region

End Class

#End Region
