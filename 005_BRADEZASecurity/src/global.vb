' Holds database connection settings (database type, server, database name and SQL login) plus a
' report path in private fields. Each setting is exposed through its own read-only property, so
' callers outside the class can read the values but cannot set them.
Imports System.Web
Imports CYRETOR.UtilityObjects

''' <summary>
''' The brackets are needed because Global is a reserved word in Visual Basic.
''' </summary>
Public Class [global]
#Region "Connection Strings"
    Private strDatabaseType As String
    Private strServerName, strDatebaseName As String
    Private strSQLUserName, strSQLUserPassword As String
    Private strReportPATH As String

    Public ReadOnly Property DatabaseType() As String
        Get
            Return strDatabaseType
        End Get
    End Property
    Public ReadOnly Property ServerName() As String
        Get
            Return strServerName
        End Get
    End Property
    ''' <summary>
    ''' Callers must use the DatebaseName spelling, which matches its backing field.
    ''' </summary>
    Public ReadOnly Property DatebaseName() As String
        Get
            Return strDatebaseName
        End Get
    End Property
    Public ReadOnly Property SQLUserName() As String
        Get
            Return strSQLUserName
        End Get
    End Property
    Public ReadOnly Property SQLUserPassword() As String
        Get
            Return strSQLUserPassword
        End Get
    End Property
    Public ReadOnly Property ReportPATH() As String
        Get
            Return strReportPATH
        End Get
    End Property
#End Region
End Class
