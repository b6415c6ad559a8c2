' Maps rows of the dbo.HR_HOLIDAY table to objects for LINQ to SQL, with one property per column.
' Each setter compares the new value with its backing field and does nothing when they are equal.
' Otherwise it raises PropertyChanging, stores the value, then raises PropertyChanged with the
' property name, so a listener can see the state before and after the change.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.HR_HOLIDAY")>  _
Public Class HR_HOLIDAY 
    Inherits BaseEntity
    Implements INotifyPropertyChanging, INotifyPropertyChanged
#Region "Private fields for each Column"
    ''' <summary>
    ''' Each Column attribute names one of these fields as its Storage, so LINQ to SQL reads and
    ''' writes the field directly and bypasses the setter; renaming a field breaks the mapping.
    ''' </summary>
    Private _HL_COMPO As String 
	''' <summary>
	''' Nullable so a NULL in the DateTime column maps to Nothing.
	''' </summary>
	Private _HL_DATE As Nullable(Of DateTime) 
	Private _HL_NAME As String 
	Private _HL_ID As Integer 
	Private _HL_SECTION As String 
	Private _HL_SECTION_TABL As String 
	Private _HL_STATE As String 
#End Region

    <Column(Storage:="_HL_COMPO", DbType:="VarChar(3)")> _
    Public Property HL_COMPO() As String
        Get
            Return _HL_COMPO
        End Get
        Set(ByVal value As String)
            ' Shared String.Equals accepts Nothing on either side, so setting Nothing over
            ' Nothing, or "ABC" over "ABC", raises no events.
            If Not String.Equals(_HL_COMPO, value) Then
                SendPropertyChanging()
                _HL_COMPO = value
                SendPropertyChanged("HL_COMPO")
            End If
         End Set
    End Property

    <Column(Storage:="_HL_DATE", DbType:="DateTime")> _
    Public Property HL_DATE() As Nullable(Of DateTime)
        Get
            Return _HL_DATE
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            ' The Nullable structure's Equals treats two empty values as equal, and calling it is
            ' valid even when _HL_DATE holds no value.
            If Not _HL_DATE.Equals(value) Then
                SendPropertyChanging()
                _HL_DATE = value
                SendPropertyChanged("HL_DATE")
            End If
        End Set
    End Property

    <Column(Storage:="_HL_NAME", DbType:="VarChar(50)")> _
    Public Property HL_NAME() As String
        Get
            Return _HL_NAME
        End Get
        Set(ByVal value As String)
            If Not String.Equals(_HL_NAME, value) Then
                SendPropertyChanging()
                _HL_NAME = value
                SendPropertyChanged("HL_NAME")
            End If
         End Set
    End Property

    ''' <summary>
    ''' The database generates this identity key, and AutoSync.OnInsert copies the generated value
    ''' back into _HL_ID after an insert.
    ''' </summary>
    <Column(Storage:="_HL_ID", IsPrimaryKey:=True, AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsDbGenerated:=True)> _
    Public Property HL_ID() As Integer
        Get
            Return _HL_ID
        End Get
        Set(ByVal value As Integer)
            ' The plain Integer comparison suffices because this type cannot be Nothing.
            If _HL_ID <> value Then
                SendPropertyChanging()
                _HL_ID = value
                SendPropertyChanged("HL_ID")
            End If
         End Set
    End Property

    <Column(Storage:="_HL_SECTION", DbType:="VarChar(10)")> _
    Public Property HL_SECTION() As String
        Get
            Return _HL_SECTION
        End Get
        Set(ByVal value As String)
            If Not String.Equals(_HL_SECTION, value) Then
                SendPropertyChanging()
                _HL_SECTION = value
                SendPropertyChanged("HL_SECTION")
            End If
         End Set
    End Property

    <Column(Storage:="_HL_SECTION_TABL", DbType:="VarChar(4)")> _
    Public Property HL_SECTION_TABL() As String
        Get
            Return _HL_SECTION_TABL
        End Get
        Set(ByVal value As String)
            If Not String.Equals(_HL_SECTION_TABL, value) Then
                SendPropertyChanging()
                _HL_SECTION_TABL = value
                SendPropertyChanged("HL_SECTION_TABL")
            End If
         End Set
    End Property

    <Column(Storage:="_HL_STATE", DbType:="VarChar(4)")> _
    Public Property HL_STATE() As String
        Get
            Return _HL_STATE
        End Get
        Set(ByVal value As String)
            If Not String.Equals(_HL_STATE, value) Then
                SendPropertyChanging()
                _HL_STATE = value
                SendPropertyChanged("HL_STATE")
            End If
         End Set
    End Property

#Region "Notify property changing/changed events"
    ' Notify property changing
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    ' Notify property changed
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ' Backing member for empty PropChanging EventArgs
    Private Shared emptyChangingEventArgs As New PropertyChangingEventArgs(String.Empty)

    'Notify property changing
    Protected Overridable Sub SendPropertyChanging()
        ' Raised before the field is assigned, so a handler still sees the old value.
        RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
    End Sub

    ' Notify property changed
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        ' A new args object is created per call to carry the changed property's name.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

#End Region

End Class
