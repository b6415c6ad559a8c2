''' <summary>
''' Maps dbo.HR_SECURE_ATTENDANCE: the attendance reasons (CODENAME) a user may use.
''' </summary>
<Table(Name:="dbo.HR_SECURE_ATTENDANCE")> _
Public Class HR_SECURE_ATTENDANCE
    Inherits BaseEntity

    ''' <summary>
    ''' A database-generated identity and the only key. LINQ to SQL leaves it out of the INSERT.
    ''' With AutoSync.OnInsert it reads the new value back into the object after SubmitChanges, so a
    ''' value set beforehand is not stored.
    ''' </summary>
    Private _ID As Integer

    ''' <summary>
    ''' Not part of the key and nullable, so nothing in the mapping stops two rows with the same
    ''' user and code name.
    ''' </summary>
    Private _USERID As String

    ''' <summary>
    ''' Code names longer than 10 characters do not fit the column.
    ''' </summary>
    Private _CODENAME As String

    Private _DESCRIPTION As String

    ''' <summary>
    ''' A nullable Bit: Nothing, True and False are three distinct stored values.
    ''' </summary>
    Private _ACCESSABLE As System.Nullable(Of Boolean)

    Public Sub New()
        MyBase.New()
    End Sub

    <Column(Storage:="_ID", DbType:="Int NOT NULL IDENTITY", AutoSync:=AutoSync.OnInsert, IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Integer)
            ' An equal ID is not reassigned. After an insert the value comes from the database
            ' anyway.
            If (Me._ID.Equals(value) = False) Then
                Me._ID = value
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
                Me._USERID = value
            End If
        End Set
    End Property

    <Column(Storage:="_CODENAME", DbType:="VarChar(10)")> _
    Public Property CODENAME() As String
        Get
            Return Me._CODENAME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._CODENAME, value) = False) Then
                Me._CODENAME = value
            End If
        End Set
    End Property

    <Column(Storage:="_DESCRIPTION", DbType:="VarChar(100)")> _
    Public Property DESCRIPTION() As String
        Get
            Return Me._DESCRIPTION
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._DESCRIPTION, value) = False) Then
                Me._DESCRIPTION = value
            End If
        End Set
    End Property

    <Column(Storage:="_ACCESSABLE", DbType:="Bit")> _
    Public Property ACCESSABLE() As System.Nullable(Of Boolean)
        Get
            Return Me._ACCESSABLE
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._ACCESSABLE.Equals(value) = False) Then
                Me._ACCESSABLE = value
            End If
        End Set
    End Property

End Class
