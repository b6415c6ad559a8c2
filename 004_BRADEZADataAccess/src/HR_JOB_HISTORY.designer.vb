Option Strict On
Option Explicit On
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Table(Name:="dbo.HR_JOB_HISTORY")>  _
Public Class HR_JOB_HISTORY
    Inherits BaseEntity
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _JH_COMPNO As String
    
    Private _JH_EMPNBR As System.Nullable(Of Integer)
    
    Private _JH_SDATE As System.Nullable(Of Date)
    
    Private _JH_CURRENT As Boolean
    
    Private _JH_ID As Integer
    
    Private _JH_JOB As String
    
    Private _JH_JREASON As String
    
    Private _JH_REPTAU As System.Nullable(Of Integer)
    
    Private _JH_DHRS As System.Nullable(Of Decimal)
    
    Private _JH_WHRS As System.Nullable(Of Decimal)
    
    Private _JH_PHRS As System.Nullable(Of Decimal)
    
    Private _JH_SHIFT As String
    
    Private _JH_FTENUM As System.Nullable(Of Decimal)
    
    Private _JH_FTEHRS As System.Nullable(Of Decimal)
    
    Private _JH_ENDDATE As System.Nullable(Of Date)
    
    Private _JH_ENDREAS As String
    
    Private _JH_ENDREAS_TABL As String
    
    Private _JH_ORG As String
    
    Private _JH_ORG_TABL As String
    
    Private _JH_PT As String
    
    Private _JH_COMMENT As String
    
    Private _JH_COMMENT2 As String
    
    Private _JH_LDATE As System.Nullable(Of Date)
    
    Private _JH_LTIME As String
    
    Private _JH_LUSER As String
    
    Private _JH_REPTAU2 As System.Nullable(Of Integer)
    
    Private _JH_REPTAU3 As System.Nullable(Of Integer)
    
    Private _JH_LEADHAND As String
    
    Private _JH_LABOURCD_TABL As String
    
    Private _JH_LABOURCD As String
    
    Private _JH_LABOUREDATE As System.Nullable(Of Date)
    
    Private _JH_USRLABEL As String
    
    Private _JH_USRCHECK As Boolean
    
    Private _JH_USREDATE As System.Nullable(Of Date)
    
    Private _JH_USRLABEL2 As String
    
    Private _JH_USRCHECK2 As Boolean
    
    Private _JH_USREDATE2 As System.Nullable(Of Date)
    
    Private _JH_USRLABEL3 As String
    
    Private _JH_USRCHECK3 As Boolean
    
    Private _JH_USREDATE3 As System.Nullable(Of Date)
    
    Private _JH_DIV As String
    
    Private _JH_DEPTNO As String
    
    Private _JH_EMP_TABL As String
    
    Private _JH_EMP As String
    
    Private _JH_GLNO As String
    
    Private _JH_SECTION_TABL As String
    
    Private _JH_SECTION As String
    
    Private _JH_REGION_TABL As String
    
    Private _JH_REGION As String
    
    Private _JH_PT_TABL As String
    
    Private _JH_POSITION_CONTROL As String
    
    Private _JH_PAYROLL_ID As String
    
    Private _JH_GRID_TABL As String
    
    Private _JH_GRID As String
    
    Private _JH_PAYROLL_CATEGORY As String
    
    Private _JH_BILLINGRATE As System.Nullable(Of Decimal)
    
    Private _JH_TRK_CRS_RENEWAL As System.Nullable(Of Boolean)
    
    Private _JH_FOLLOWUP_ID As System.Nullable(Of Integer)
    
    Private _JH_PROFIT_SHARING As System.Nullable(Of Boolean)
    
    Private _JH_REPTAU4 As System.Nullable(Of Integer)
    
    Public Sub New()
        MyBase.New
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_COMPNO", DbType:="VarChar(3)")>  _
    Public Property JH_COMPNO() As String
        Get
            Return Me._JH_COMPNO
        End Get
        Set
            If (String.Equals(Me._JH_COMPNO, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_COMPNO = value
                Me.SendPropertyChanged("JH_COMPNO")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_EMPNBR", DbType:="Int")>  _
    Public Property JH_EMPNBR() As System.Nullable(Of Integer)
        Get
            Return Me._JH_EMPNBR
        End Get
        Set
            If (Me._JH_EMPNBR.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_EMPNBR = value
                Me.SendPropertyChanged("JH_EMPNBR")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_SDATE", DbType:="DateTime")>  _
    Public Property JH_SDATE() As System.Nullable(Of Date)
        Get
            Return Me._JH_SDATE
        End Get
        Set
            If (Me._JH_SDATE.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_SDATE = value
                Me.SendPropertyChanged("JH_SDATE")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_CURRENT", DbType:="Bit NOT NULL")>  _
    Public Property JH_CURRENT() As Boolean
        Get
            Return Me._JH_CURRENT
        End Get
        Set
            If ((Me._JH_CURRENT = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._JH_CURRENT = value
                Me.SendPropertyChanged("JH_CURRENT")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property JH_ID() As Integer
        Get
            Return Me._JH_ID
        End Get
        Set
            If ((Me._JH_ID = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._JH_ID = value
                Me.SendPropertyChanged("JH_ID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_JOB", DbType:="VarChar(6)")>  _
    Public Property JH_JOB() As String
        Get
            Return Me._JH_JOB
        End Get
        Set
            If (String.Equals(Me._JH_JOB, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_JOB = value
                Me.SendPropertyChanged("JH_JOB")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_JREASON", DbType:="VarChar(4)")>  _
    Public Property JH_JREASON() As String
        Get
            Return Me._JH_JREASON
        End Get
        Set
            If (String.Equals(Me._JH_JREASON, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_JREASON = value
                Me.SendPropertyChanged("JH_JREASON")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_REPTAU", DbType:="Int")>  _
    Public Property JH_REPTAU() As System.Nullable(Of Integer)
        Get
            Return Me._JH_REPTAU
        End Get
        Set
            If (Me._JH_REPTAU.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_REPTAU = value
                Me.SendPropertyChanged("JH_REPTAU")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_DHRS", DbType:="Decimal(18,4)")>  _
    Public Property JH_DHRS() As System.Nullable(Of Decimal)
        Get
            Return Me._JH_DHRS
        End Get
        Set
            If (Me._JH_DHRS.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_DHRS = value
                Me.SendPropertyChanged("JH_DHRS")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_WHRS", DbType:="Decimal(18,4)")>  _
    Public Property JH_WHRS() As System.Nullable(Of Decimal)
        Get
            Return Me._JH_WHRS
        End Get
        Set
            If (Me._JH_WHRS.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_WHRS = value
                Me.SendPropertyChanged("JH_WHRS")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_PHRS", DbType:="Decimal(18,4)")>  _
    Public Property JH_PHRS() As System.Nullable(Of Decimal)
        Get
            Return Me._JH_PHRS
        End Get
        Set
            If (Me._JH_PHRS.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_PHRS = value
                Me.SendPropertyChanged("JH_PHRS")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_SHIFT", DbType:="VarChar(4)")>  _
    Public Property JH_SHIFT() As String
        Get
            Return Me._JH_SHIFT
        End Get
        Set
            If (String.Equals(Me._JH_SHIFT, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_SHIFT = value
                Me.SendPropertyChanged("JH_SHIFT")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_FTENUM", DbType:="Decimal(18,4)")>  _
    Public Property JH_FTENUM() As System.Nullable(Of Decimal)
        Get
            Return Me._JH_FTENUM
        End Get
        Set
            If (Me._JH_FTENUM.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_FTENUM = value
                Me.SendPropertyChanged("JH_FTENUM")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_FTEHRS", DbType:="Decimal(18,4)")>  _
    Public Property JH_FTEHRS() As System.Nullable(Of Decimal)
        Get
            Return Me._JH_FTEHRS
        End Get
        Set
            If (Me._JH_FTEHRS.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_FTEHRS = value
                Me.SendPropertyChanged("JH_FTEHRS")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_ENDDATE", DbType:="DateTime")>  _
    Public Property JH_ENDDATE() As System.Nullable(Of Date)
        Get
            Return Me._JH_ENDDATE
        End Get
        Set
            If (Me._JH_ENDDATE.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_ENDDATE = value
                Me.SendPropertyChanged("JH_ENDDATE")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_ENDREAS", DbType:="VarChar(4)")>  _
    Public Property JH_ENDREAS() As String
        Get
            Return Me._JH_ENDREAS
        End Get
        Set
            If (String.Equals(Me._JH_ENDREAS, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_ENDREAS = value
                Me.SendPropertyChanged("JH_ENDREAS")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_ENDREAS_TABL", DbType:="VarChar(4)")>  _
    Public Property JH_ENDREAS_TABL() As String
        Get
            Return Me._JH_ENDREAS_TABL
        End Get
        Set
            If (String.Equals(Me._JH_ENDREAS_TABL, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_ENDREAS_TABL = value
                Me.SendPropertyChanged("JH_ENDREAS_TABL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_ORG", DbType:="VarChar(4)")>  _
    Public Property JH_ORG() As String
        Get
            Return Me._JH_ORG
        End Get
        Set
            If (String.Equals(Me._JH_ORG, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_ORG = value
                Me.SendPropertyChanged("JH_ORG")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_ORG_TABL", DbType:="VarChar(4)")>  _
    Public Property JH_ORG_TABL() As String
        Get
            Return Me._JH_ORG_TABL
        End Get
        Set
            If (String.Equals(Me._JH_ORG_TABL, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_ORG_TABL = value
                Me.SendPropertyChanged("JH_ORG_TABL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_PT", DbType:="VarChar(4)")>  _
    Public Property JH_PT() As String
        Get
            Return Me._JH_PT
        End Get
        Set
            If (String.Equals(Me._JH_PT, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_PT = value
                Me.SendPropertyChanged("JH_PT")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_COMMENT", DbType:="VarChar(50)")>  _
    Public Property JH_COMMENT() As String
        Get
            Return Me._JH_COMMENT
        End Get
        Set
            If (String.Equals(Me._JH_COMMENT, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_COMMENT = value
                Me.SendPropertyChanged("JH_COMMENT")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_COMMENT2", DbType:="VarChar(50)")>  _
    Public Property JH_COMMENT2() As String
        Get
            Return Me._JH_COMMENT2
        End Get
        Set
            If (String.Equals(Me._JH_COMMENT2, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_COMMENT2 = value
                Me.SendPropertyChanged("JH_COMMENT2")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_LDATE", DbType:="DateTime")>  _
    Public Property JH_LDATE() As System.Nullable(Of Date)
        Get
            Return Me._JH_LDATE
        End Get
        Set
            If (Me._JH_LDATE.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_LDATE = value
                Me.SendPropertyChanged("JH_LDATE")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_LTIME", DbType:="VarChar(8)")>  _
    Public Property JH_LTIME() As String
        Get
            Return Me._JH_LTIME
        End Get
        Set
            If (String.Equals(Me._JH_LTIME, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_LTIME = value
                Me.SendPropertyChanged("JH_LTIME")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_LUSER", DbType:="VarChar(25)")>  _
    Public Property JH_LUSER() As String
        Get
            Return Me._JH_LUSER
        End Get
        Set
            If (String.Equals(Me._JH_LUSER, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_LUSER = value
                Me.SendPropertyChanged("JH_LUSER")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_REPTAU2", DbType:="Int")>  _
    Public Property JH_REPTAU2() As System.Nullable(Of Integer)
        Get
            Return Me._JH_REPTAU2
        End Get
        Set
            If (Me._JH_REPTAU2.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_REPTAU2 = value
                Me.SendPropertyChanged("JH_REPTAU2")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_REPTAU3", DbType:="Int")>  _
    Public Property JH_REPTAU3() As System.Nullable(Of Integer)
        Get
            Return Me._JH_REPTAU3
        End Get
        Set
            If (Me._JH_REPTAU3.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_REPTAU3 = value
                Me.SendPropertyChanged("JH_REPTAU3")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_LEADHAND", DbType:="VarChar(1)")>  _
    Public Property JH_LEADHAND() As String
        Get
            Return Me._JH_LEADHAND
        End Get
        Set
            If (String.Equals(Me._JH_LEADHAND, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_LEADHAND = value
                Me.SendPropertyChanged("JH_LEADHAND")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_LABOURCD_TABL", DbType:="VarChar(4)")>  _
    Public Property JH_LABOURCD_TABL() As String
        Get
            Return Me._JH_LABOURCD_TABL
        End Get
        Set
            If (String.Equals(Me._JH_LABOURCD_TABL, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_LABOURCD_TABL = value
                Me.SendPropertyChanged("JH_LABOURCD_TABL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_LABOURCD", DbType:="VarChar(1)")>  _
    Public Property JH_LABOURCD() As String
        Get
            Return Me._JH_LABOURCD
        End Get
        Set
            If (String.Equals(Me._JH_LABOURCD, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_LABOURCD = value
                Me.SendPropertyChanged("JH_LABOURCD")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_LABOUREDATE", DbType:="DateTime")>  _
    Public Property JH_LABOUREDATE() As System.Nullable(Of Date)
        Get
            Return Me._JH_LABOUREDATE
        End Get
        Set
            If (Me._JH_LABOUREDATE.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_LABOUREDATE = value
                Me.SendPropertyChanged("JH_LABOUREDATE")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_USRLABEL", DbType:="VarChar(20)")>  _
    Public Property JH_USRLABEL() As String
        Get
            Return Me._JH_USRLABEL
        End Get
        Set
            If (String.Equals(Me._JH_USRLABEL, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_USRLABEL = value
                Me.SendPropertyChanged("JH_USRLABEL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_USRCHECK", DbType:="Bit NOT NULL")>  _
    Public Property JH_USRCHECK() As Boolean
        Get
            Return Me._JH_USRCHECK
        End Get
        Set
            If ((Me._JH_USRCHECK = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._JH_USRCHECK = value
                Me.SendPropertyChanged("JH_USRCHECK")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_USREDATE", DbType:="DateTime")>  _
    Public Property JH_USREDATE() As System.Nullable(Of Date)
        Get
            Return Me._JH_USREDATE
        End Get
        Set
            If (Me._JH_USREDATE.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_USREDATE = value
                Me.SendPropertyChanged("JH_USREDATE")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_USRLABEL2", DbType:="VarChar(20)")>  _
    Public Property JH_USRLABEL2() As String
        Get
            Return Me._JH_USRLABEL2
        End Get
        Set
            If (String.Equals(Me._JH_USRLABEL2, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_USRLABEL2 = value
                Me.SendPropertyChanged("JH_USRLABEL2")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_USRCHECK2", DbType:="Bit NOT NULL")>  _
    Public Property JH_USRCHECK2() As Boolean
        Get
            Return Me._JH_USRCHECK2
        End Get
        Set
            If ((Me._JH_USRCHECK2 = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._JH_USRCHECK2 = value
                Me.SendPropertyChanged("JH_USRCHECK2")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_USREDATE2", DbType:="DateTime")>  _
    Public Property JH_USREDATE2() As System.Nullable(Of Date)
        Get
            Return Me._JH_USREDATE2
        End Get
        Set
            If (Me._JH_USREDATE2.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_USREDATE2 = value
                Me.SendPropertyChanged("JH_USREDATE2")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_USRLABEL3", DbType:="VarChar(20)")>  _
    Public Property JH_USRLABEL3() As String
        Get
            Return Me._JH_USRLABEL3
        End Get
        Set
            If (String.Equals(Me._JH_USRLABEL3, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_USRLABEL3 = value
                Me.SendPropertyChanged("JH_USRLABEL3")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_USRCHECK3", DbType:="Bit NOT NULL")>  _
    Public Property JH_USRCHECK3() As Boolean
        Get
            Return Me._JH_USRCHECK3
        End Get
        Set
            If ((Me._JH_USRCHECK3 = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._JH_USRCHECK3 = value
                Me.SendPropertyChanged("JH_USRCHECK3")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_USREDATE3", DbType:="DateTime")>  _
    Public Property JH_USREDATE3() As System.Nullable(Of Date)
        Get
            Return Me._JH_USREDATE3
        End Get
        Set
            If (Me._JH_USREDATE3.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_USREDATE3 = value
                Me.SendPropertyChanged("JH_USREDATE3")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_DIV", DbType:="VarChar(4)")>  _
    Public Property JH_DIV() As String
        Get
            Return Me._JH_DIV
        End Get
        Set
            If (String.Equals(Me._JH_DIV, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_DIV = value
                Me.SendPropertyChanged("JH_DIV")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_DEPTNO", DbType:="VarChar(7)")>  _
    Public Property JH_DEPTNO() As String
        Get
            Return Me._JH_DEPTNO
        End Get
        Set
            If (String.Equals(Me._JH_DEPTNO, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_DEPTNO = value
                Me.SendPropertyChanged("JH_DEPTNO")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_EMP_TABL", DbType:="VarChar(4)")>  _
    Public Property JH_EMP_TABL() As String
        Get
            Return Me._JH_EMP_TABL
        End Get
        Set
            If (String.Equals(Me._JH_EMP_TABL, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_EMP_TABL = value
                Me.SendPropertyChanged("JH_EMP_TABL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_EMP", DbType:="VarChar(4)")>  _
    Public Property JH_EMP() As String
        Get
            Return Me._JH_EMP
        End Get
        Set
            If (String.Equals(Me._JH_EMP, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_EMP = value
                Me.SendPropertyChanged("JH_EMP")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_GLNO", DbType:="VarChar(25)")>  _
    Public Property JH_GLNO() As String
        Get
            Return Me._JH_GLNO
        End Get
        Set
            If (String.Equals(Me._JH_GLNO, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_GLNO = value
                Me.SendPropertyChanged("JH_GLNO")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_SECTION_TABL", DbType:="VarChar(4)")>  _
    Public Property JH_SECTION_TABL() As String
        Get
            Return Me._JH_SECTION_TABL
        End Get
        Set
            If (String.Equals(Me._JH_SECTION_TABL, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_SECTION_TABL = value
                Me.SendPropertyChanged("JH_SECTION_TABL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_SECTION", DbType:="VarChar(10)")>  _
    Public Property JH_SECTION() As String
        Get
            Return Me._JH_SECTION
        End Get
        Set
            If (String.Equals(Me._JH_SECTION, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_SECTION = value
                Me.SendPropertyChanged("JH_SECTION")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_REGION_TABL", DbType:="VarChar(4)")>  _
    Public Property JH_REGION_TABL() As String
        Get
            Return Me._JH_REGION_TABL
        End Get
        Set
            If (String.Equals(Me._JH_REGION_TABL, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_REGION_TABL = value
                Me.SendPropertyChanged("JH_REGION_TABL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_REGION", DbType:="VarChar(4)")>  _
    Public Property JH_REGION() As String
        Get
            Return Me._JH_REGION
        End Get
        Set
            If (String.Equals(Me._JH_REGION, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_REGION = value
                Me.SendPropertyChanged("JH_REGION")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_PT_TABL", DbType:="VarChar(4)")>  _
    Public Property JH_PT_TABL() As String
        Get
            Return Me._JH_PT_TABL
        End Get
        Set
            If (String.Equals(Me._JH_PT_TABL, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_PT_TABL = value
                Me.SendPropertyChanged("JH_PT_TABL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_POSITION_CONTROL", DbType:="VarChar(6)")>  _
    Public Property JH_POSITION_CONTROL() As String
        Get
            Return Me._JH_POSITION_CONTROL
        End Get
        Set
            If (String.Equals(Me._JH_POSITION_CONTROL, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_POSITION_CONTROL = value
                Me.SendPropertyChanged("JH_POSITION_CONTROL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_PAYROLL_ID", DbType:="VarChar(15)")>  _
    Public Property JH_PAYROLL_ID() As String
        Get
            Return Me._JH_PAYROLL_ID
        End Get
        Set
            If (String.Equals(Me._JH_PAYROLL_ID, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_PAYROLL_ID = value
                Me.SendPropertyChanged("JH_PAYROLL_ID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_GRID_TABL", DbType:="VarChar(4)")>  _
    Public Property JH_GRID_TABL() As String
        Get
            Return Me._JH_GRID_TABL
        End Get
        Set
            If (String.Equals(Me._JH_GRID_TABL, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_GRID_TABL = value
                Me.SendPropertyChanged("JH_GRID_TABL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_GRID", DbType:="VarChar(10)")>  _
    Public Property JH_GRID() As String
        Get
            Return Me._JH_GRID
        End Get
        Set
            If (String.Equals(Me._JH_GRID, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_GRID = value
                Me.SendPropertyChanged("JH_GRID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_PAYROLL_CATEGORY", DbType:="VarChar(10)")>  _
    Public Property JH_PAYROLL_CATEGORY() As String
        Get
            Return Me._JH_PAYROLL_CATEGORY
        End Get
        Set
            If (String.Equals(Me._JH_PAYROLL_CATEGORY, value) = false) Then
                Me.SendPropertyChanging
                Me._JH_PAYROLL_CATEGORY = value
                Me.SendPropertyChanged("JH_PAYROLL_CATEGORY")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_BILLINGRATE", DbType:="Decimal(18,4)")>  _
    Public Property JH_BILLINGRATE() As System.Nullable(Of Decimal)
        Get
            Return Me._JH_BILLINGRATE
        End Get
        Set
            If (Me._JH_BILLINGRATE.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_BILLINGRATE = value
                Me.SendPropertyChanged("JH_BILLINGRATE")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_TRK_CRS_RENEWAL", DbType:="Bit")>  _
    Public Property JH_TRK_CRS_RENEWAL() As System.Nullable(Of Boolean)
        Get
            Return Me._JH_TRK_CRS_RENEWAL
        End Get
        Set
            If (Me._JH_TRK_CRS_RENEWAL.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_TRK_CRS_RENEWAL = value
                Me.SendPropertyChanged("JH_TRK_CRS_RENEWAL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_FOLLOWUP_ID", DbType:="Int")>  _
    Public Property JH_FOLLOWUP_ID() As System.Nullable(Of Integer)
        Get
            Return Me._JH_FOLLOWUP_ID
        End Get
        Set
            If (Me._JH_FOLLOWUP_ID.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_FOLLOWUP_ID = value
                Me.SendPropertyChanged("JH_FOLLOWUP_ID")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_PROFIT_SHARING", DbType:="Bit")>  _
    Public Property JH_PROFIT_SHARING() As System.Nullable(Of Boolean)
        Get
            Return Me._JH_PROFIT_SHARING
        End Get
        Set
            If (Me._JH_PROFIT_SHARING.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_PROFIT_SHARING = value
                Me.SendPropertyChanged("JH_PROFIT_SHARING")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JH_REPTAU4", DbType:="Int")>  _
    Public Property JH_REPTAU4() As System.Nullable(Of Integer)
        Get
            Return Me._JH_REPTAU4
        End Get
        Set
            If (Me._JH_REPTAU4.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._JH_REPTAU4 = value
                Me.SendPropertyChanged("JH_REPTAU4")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
                    = true) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
                    = true) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
