' Maps a row of dbo.HR_MACHINE_NUM to a LINQ to SQL entity keyed by MACHINE_NUM. It has a nullable
' rate and last-change date, time and user columns. Its setters only skip redundant assignments
' and notify no one. A DataContext tracking it therefore has to compare against a kept copy of the
' original values to find what changed.
Imports Microsoft.VisualBasic
Imports log4net
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.HR_MACHINE_NUM")> _
Public Class HR_MACHINE_NUM
    Inherits BaseEntity
    Private _COMPNO As String

    Private _MACHINE_NUM As String

    Private _DESCRIPTION As String

    Private _RATE As System.Nullable(Of Decimal)

    Private _GL_NUMBER As String

    Private _LDate As System.Nullable(Of Date)

    Private _LTime As String

    Private _LUser As String

    ''' <summary>
    ''' No base constructor is named, so the base class's parameterless constructor is called
    ''' implicitly.
    ''' </summary>
    Public Sub New()
    End Sub

    <Column(Storage:="_COMPNO", DbType:="VarChar(3)")> _
    Public Property COMPNO() As String
        Get
            Return Me._COMPNO
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._COMPNO, value) = False) Then
                Me._COMPNO = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The only key column. With CanBeNull False, a row whose MACHINE_NUM is left as Nothing fails
    ''' when saved. LINQ to SQL change tracking also rejects a change to the key of an attached
    ''' entity at submit time.
    ''' </summary>
    <Column(Storage:="_MACHINE_NUM", DbType:="VarChar(15) NOT NULL", CanBeNull:=False, IsPrimaryKey:=True)> _
    Public Property MACHINE_NUM() As String
        Get
            Return Me._MACHINE_NUM
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._MACHINE_NUM, value) = False) Then
                Me._MACHINE_NUM = value
            End If
        End Set
    End Property

    <Column(Storage:="_DESCRIPTION", DbType:="VarChar(40)")> _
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

    ''' <summary>
    ''' The column keeps four decimal places, so a rate set to 1.23456 does not come back with its
    ''' fifth digit after a save and reload; Nothing maps to NULL.
    ''' </summary>
    <Column(Storage:="_RATE", DbType:="Decimal(18,4)")> _
    Public Property RATE() As System.Nullable(Of Decimal)
        Get
            Return Me._RATE
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            ' Nullable Equals is True when both are Nothing or both hold equal amounts, so only a
            ' real change reassigns the field.
            If (Me._RATE.Equals(value) = False) Then
                Me._RATE = value
            End If
        End Set
    End Property

    <Column(Storage:="_GL_NUMBER", DbType:="VarChar(25)")> _
    Public Property GL_NUMBER() As String
        Get
            Return Me._GL_NUMBER
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._GL_NUMBER, value) = False) Then
                Me._GL_NUMBER = value
            End If
        End Set
    End Property

    <Column(Storage:="_LDate", DbType:="DateTime")> _
    Public Property LDate() As System.Nullable(Of Date)
        Get
            Return Me._LDate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._LDate.Equals(value) = False) Then
                Me._LDate = value
            End If
        End Set
    End Property

    <Column(Storage:="_LTime", DbType:="VarChar(8)")> _
    Public Property LTime() As String
        Get
            Return Me._LTime
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._LTime, value) = False) Then
                Me._LTime = value
            End If
        End Set
    End Property

    <Column(Storage:="_LUser", DbType:="VarChar(25)")> _
    Public Property LUser() As String
        Get
            Return Me._LUser
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._LUser, value) = False) Then
                Me._LUser = value
            End If
        End Set
    End Property

End Class
