' Maps rows of the dbo.HR_PROJECT_CODE table to objects for LINQ to SQL. Each public property is
' bound to a column through its Column attribute. The Storage name in each attribute points at the
' matching private field, so the mapping reads and writes those fields directly. Each setter
' assigns only when the new value differs from the current one.
Imports System.Data.Linq.Mapping
Imports System.Data.Linq

<Table(Name:="dbo.HR_PROJECT_CODE")>
Public Class HR_PROJECT_CODE
    Inherits BaseEntity

    Private _COMPNO As String

    Private _PROJECT_CODE As String

    Private _DESCRIPTION As String

    Private _GL_NUMBER As String

    Private _SPLIT As Boolean

    Private _LDate As Nullable(Of DateTime)

    Private _LTime As String

    Private _LUser As String
    ''' <summary>
    ''' COMPNO and PROJECT_CODE both carry IsPrimaryKey, so a row is identified by the pair
    ''' together; neither value alone is unique.
    ''' </summary>
    <Column(Storage:="_COMPNO", DbType:="VarChar(3)", IsPrimaryKey:=True)>
    Public Property COMPNO() As String
        Get
            Return Me._COMPNO
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side, so setting Nothing over
            ' Nothing is a no-op; no change notification is raised either way.
            If Not String.Equals(Me._COMPNO, value) Then
                Me._COMPNO = value
            End If
        End Set
    End Property
    <Column(Storage:="_PROJECT_CODE", DbType:="VarChar(30)", IsPrimaryKey:=True)>
    Public Property PROJECT_CODE() As String
        Get
            Return Me._PROJECT_CODE
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._PROJECT_CODE, value) Then
                Me._PROJECT_CODE = value
            End If
        End Set
    End Property
    <Column(Storage:="_DESCRIPTION", DbType:="VarChar(70)")>
    Public Property DESCRIPTION() As String
        Get
            Return Me._DESCRIPTION
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._DESCRIPTION, value) Then
                Me._DESCRIPTION = value
            End If
        End Set
    End Property
    <Column(Storage:="_GL_NUMBER", DbType:="VarChar(25)")>
    Public Property GL_NUMBER() As String
        Get
            Return Me._GL_NUMBER
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._GL_NUMBER, value) Then
                Me._GL_NUMBER = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' SPLIT is a plain Boolean to match Bit NOT NULL, so a new instance holds False until set.
    ''' </summary>
    <Column(Storage:="_SPLIT", DbType:="Bit NOT NULL")>
    Public Property SPLIT() As Boolean
        Get
            Return Me._SPLIT
        End Get
        Set(ByVal value As Boolean)
            If Not (Me._SPLIT = value) Then
                Me._SPLIT = value
            End If
        End Set
    End Property
    <Column(Storage:="_LDate", DbType:="DateTime")>
    Public Property LDate() As Nullable(Of DateTime)
        Get
            Return Me._LDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            ' Nullable Equals compares safely even when _LDate has no value; two empty values
            ' count as equal.
            If Not Me._LDate.Equals(value) Then
                Me._LDate = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The time is stored as text apart from LDate; nothing here checks its length against
    ''' VarChar(8).
    ''' </summary>
    <Column(Storage:="_LTime", DbType:="VarChar(8)")>
    Public Property LTime() As String
        Get
            Return Me._LTime
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._LTime, value) Then
                Me._LTime = value
            End If
        End Set
    End Property
    <Column(Storage:="_LUser", DbType:="VarChar(25)")>
    Public Property LUser() As String
        Get
            Return Me._LUser
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._LUser, value) Then
                Me._LUser = value
            End If
        End Set
    End Property

End Class
