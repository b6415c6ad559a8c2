' Loads one employee's HR data over an OleDb connection and answers lookups about that employee.
' It combines identity fields from HREMP, the current row of HR_JOB_HISTORY, and user and email
' records from HR_SECURE_BASIC and HR_EMAIL. The loading constructors store the connection and
' employee number, then run FindEmployee, GetEmployeCurrentPosition and FindEmpPos in turn to fill
' the properties, daily hours, supervisor numbers and current job. Each query method builds its
' SQL in the shared SQLQ field, opens the shared mConnection and reads, and most close it in a
' Finally block. The email helpers chain lookups: an employee number or timesheet entry leads to a
' user id, which FindEmail turns into an address.
Imports System.Data.OleDb
Public Class BRADEZAEmployee
    Inherits BRADEZAPeople

#Region "Attributes"
    ''' <summary>
    ''' Key for most queries, which read it through EmployeeNum; the value 999999999 makes the
    ''' loading constructors skip every query.
    ''' </summary>
    Private mEmployeeNum As Integer
    Private mEmployeeStatus As String
    Private mSIN As String
    Private mSupervisor1 As String
    Private mSupervisor2 As String
    Private mDivsion As String
    Private mDepartment As String
    Private mOrganization As String
    Private mLocation As String
    Private mSection As String
    Private mUnion As String
    Private mEMPTYPE As String
    Private mPayPeriodID As Short

    ''' <summary>
    ''' Daily hours taken from JH_DHRS, set only by GetEmployeCurrentPosition when the value is
    ''' positive; otherwise it stays 0.
    ''' </summary>
    Private hpd As Double
    ''' <summary>
    ''' True only when GetEmployeCurrentPosition finds no current job row; a row with null or
    ''' non-positive daily hours leaves it at its default False.
    ''' </summary>
    Private mJobMissing As Boolean
    Private mSupervisor1Name As String


    ''' <summary>
    ''' Current job code written by FindEmpPos; EmpCurrentJob reads it and throws when it is empty
    ''' or Nothing.
    ''' </summary>
    Private curjob As String
    Private cursal As String
    Private cursalefdate As String
    ''' <summary>
    ''' Shared by every query method; most of them call Open without checking State, and
    ''' OleDbConnection.Open throws InvalidOperationException on an open connection, so it must be
    ''' closed whenever one of those methods starts.
    ''' </summary>
    Protected Friend mConnection As OleDbConnection

    ''' <summary>
    ''' Scratch buffer overwritten by each query method before use, so it only ever holds the text
    ''' of the latest query built and carries nothing between calls.
    ''' </summary>
    Private SQLQ As String
#End Region

    ''' <summary>
    ''' Creates a new connection from the string rather than taking one from the caller, then stores
    ''' the number used by every later query.
    ''' </summary>
    Public Sub New(ByVal cnstr As String, ByVal empnbr As Integer)
        mConnection = New OleDbConnection(cnstr)
        mEmployeeNum = empnbr
        ' Any other number runs the three loaders one after another; each opens and closes
        ' mConnection itself, which is what lets them run back to back. With 999999999 all fields
        ' keep their defaults and can be filled through the property setters.
        If mEmployeeNum <> 999999999 Then
            FindEmployee()
            GetEmployeCurrentPosition()
            FindEmpPos()
        End If
    End Sub

#Region "Properties"
    '*******************************************************************************
    '
    ' DESCRIPTION: This property is used to set the value of the employee id
    Property EmployeeNum() As Integer
        Get
            Return mEmployeeNum
        End Get
        Set(ByVal value As Integer)
            ' Setting the number reloads nothing: fields loaded at construction keep the old
            ' employee's values while later queries use the new number.
            mEmployeeNum = value
        End Set
    End Property
    '*******************************************************************************
    '
    ' DESCRIPTION: This property is used to return the full name
    ReadOnly Property FullName() As String
        Get
            ' Surname "S" and first name "F" give "S, F"; SupervisorName builds the same pair
            ' without the space.
            Return SurName & ", " & FirstName
        End Get
    End Property
    '*******************************************************************************
    '
    ' DESCRIPTION: This property is used to set and return the employee status
    Property EmployeeStatus() As String
        Get
            Return mEmployeeStatus
        End Get
        Set(ByVal value As String)
            mEmployeeStatus = value
        End Set
    End Property
    '*******************************************************************************
    '
    ' DESCRIPTION: This property is used to set and return the employee's SIN
    Property SIN() As String
        Get
            Return mSIN
        End Get
        Set(ByVal value As String)
            mSIN = value
        End Set
    End Property
    '*******************************************************************************
    '
    ' DESCRIPTION: This property is used to set and return the supervisor 1 employee id
    Property Supervisor1() As String
        Get
            Return mSupervisor1
        End Get
        Set(ByVal value As String)
            mSupervisor1 = value
        End Set
    End Property
    '*******************************************************************************
    '
    ' DESCRIPTION: This property is used to set and return the supervisor 2 employee id
    Property Supervisor2() As String
        Get
            Return mSupervisor2
        End Get
        Set(ByVal value As String)
            mSupervisor2 = value
        End Set
    End Property
    '*******************************************************************************
    '
    ' DESCRIPTION: This property is used to set and return the employee's divsion
    Property Divsion() As String
        Get
            Return mDivsion
        End Get
        Set(ByVal value As String)
            mDivsion = value
        End Set
    End Property
    '*******************************************************************************
    '
    ' DESCRIPTION: This property is used to set and return the employee's departemnt
    Property Department() As String
        Get
            Return mDepartment
        End Get
        Set(ByVal value As String)
            mDepartment = value
        End Set
    End Property
    '*******************************************************************************
    '
    ' DESCRIPTION: This property is used to set and return the employee's organization
    Property Organization() As String
        Get
            Return mOrganization
        End Get
        Set(ByVal value As String)
            mOrganization = value
        End Set
    End Property
    '*******************************************************************************
    '
    ' DESCRIPTION: This property is used to set and return the employee's location number
    Property Location() As String
        Get
            Return mLocation
        End Get
        Set(ByVal value As String)
            mLocation = value
        End Set
    End Property
    '*******************************************************************************
    '
    ' DESCRIPTION: This property is used to set and return the employee's section number
    Property Section() As String
        Get
            Return mSection
        End Get
        Set(ByVal value As String)
            mSection = value
        End Set
    End Property
    '*******************************************************************************
    '
    ' DESCRIPTION: This property is used to set and return the employee's union number
    Property Union() As String
        Get
            Return mUnion
        End Get
        Set(ByVal value As String)
            mUnion = value
        End Set
    End Property
    '*******************************************************************************
    '
    ' DESCRIPTION: This property is used to set and return the employee's employee type
    Property EMPTYPE() As String
        Get
            Return mEMPTYPE
        End Get
        Set(ByVal value As String)
            mEMPTYPE = value
        End Set
    End Property
    '*******************************************************************************
    '
    ' DESCRIPTION: This property is used to set and return the employee's pay period id
    Property PayPeriodID() As Short
        Get
            Return mPayPeriodID
        End Get
        Set(ByVal value As Short)
            mPayPeriodID = value
        End Set
    End Property
#End Region

#Region "Methods"
    '*******************************************************************************
    '
    ' NAME: New
    '
    ' DESCRIPTION: This routine is used to populate the properties of employee 
    '
    ' INPUT:Connection , Employee Id
    '
    ' RETURNS:
    '
    '*******************************************************************************
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Shares the caller's connection object instead of creating one; it must be closed when passed
    ''' in because FindEmployee opens it unconditionally, and it is left closed afterwards.
    ''' </summary>
    Public Sub New(ByVal xConnection As OleDbConnection, ByVal xEMPNBR As Integer)
        mConnection = xConnection
        mEmployeeNum = xEMPNBR
        If mEmployeeNum <> 999999999 Then
            FindEmployee()
            GetEmployeCurrentPosition()
            FindEmpPos()
        End If
    End Sub

    '*******************************************************************************
    '
    ' DESCRIPTION This routine is used to make current job mandatory
    '
    '
    '*******************************************************************************
    ReadOnly Property EmpCurrentJob() As String
        Get
            ' Len returns 0 for both Nothing and "", so the exception fires when FindEmpPos found
            ' no current row or a null job, both of which leave curjob as Nothing, and also when
            ' the job code is an empty string.
            If IsDBNull(curjob) Or Len(curjob) = 0 Then
                Throw New System.ApplicationException(FullName & " -Employee doesn't have a current Job")
            End If
            Return curjob
        End Get
    End Property
    '*******************************************************************************
    '
    ' DESCRIPTION This routine is used to find employee type in the database and populate the proerty
    '
    '
    ' USED BY:
    '********************************************************************************
    Public Sub FindEmployee()
        Dim rst As OleDbDataReader
        Dim sCmd As New OleDbCommand
        SQLQ = ""
        ' Reader ordinals below follow the order of this SELECT list, so reordering or inserting
        ' columns here would shift every assignment in the loop.
        SQLQ = "SELECT ED_SURNAME,ED_FNAME,ED_EMPTYPE,ED_ORG,ED_DEPTNO, ED_EMP, ED_SIN, "
        SQLQ = SQLQ & "ED_DIV, ED_LOC, ED_SECTION "
        SQLQ = SQLQ & " FROM HREMP "
        SQLQ = SQLQ & " WHERE ED_EMPNBR =" & EmployeeNum

        sCmd.CommandText = SQLQ
        sCmd.Connection = mConnection
        mConnection.Open()
        Try
            rst = sCmd.ExecuteReader
            ' Each row overwrites the properties; no matching employee leaves them unchanged, and
            ' duplicate rows leave the last row's values.
            While rst.Read()
                ' Names are read with GetString and no null check, so a null surname or first name
                ' raises an exception that is rethrown after the reader and connection are closed.
                FirstName = rst.GetString(1)
                SurName = rst.GetString(0)
                If Not IsDBNull(rst(2)) Then
                    EMPTYPE = rst(2)
                End If
                If Not IsDBNull(rst(3)) Then
                    ' Ordinal 3 is ED_ORG, and its value goes into Union; Organization is not
                    ' loaded here.
                    Union = rst(3)
                End If
                If Not IsDBNull(rst(4)) Then
                    Department = rst(4)
                End If
                If Not IsDBNull(rst(5)) Then
                    ' Ordinal 5 is ED_EMP, which feeds EmployeeStatus.
                    EmployeeStatus = rst(5)
                End If
             
                If Not IsDBNull(rst(6)) Then
                    SIN = rst(6)
                End If
                If Not IsDBNull(rst(7)) Then
                    Divsion = rst(7)
                End If
                If Not IsDBNull(rst(8)) Then
                    Location = rst(8)
                End If
                If Not IsDBNull(rst(9)) Then
                    Section = rst(9)
                End If
                

            End While
        Catch ex As Exception
            Throw ex
        Finally
            ' The reader is closed before the connection, and both are closed even when reading
            ' fails, so a rethrown error still leaves mConnection ready to be opened again.
            If Not (rst Is Nothing) Then
                rst.Close()
            End If
            If Not (mConnection Is Nothing) Then
                mConnection.Close()
            End If

        End Try

    End Sub

    '*******************************************************************************
    '
    ' DESCRIPTION This routine is used to find employee department
    '
    '
    ' USED BY:
    '********************************************************************************
    Public Function FindEmpDept() As String
        ' Reads JH_DEPTNO from the job history row whose JH_POSITION_CONTROL is 'YES', not from
        ' the JH_CURRENT flag the other methods use; ExecuteScalar gives the first column of the
        ' first row, so with several matches only one counts.
        Dim sCmd As New OleDbCommand
        Dim sReturnValue As String = ""
        SQLQ = "Select JH_DEPTNO from HR_JOB_HISTORY "
        SQLQ = SQLQ & " where  JH_EMPNBR =" & EmployeeNum
        SQLQ = SQLQ & " AND JH_POSITION_CONTROL = " & "'YES'"

        sCmd.CommandText = SQLQ
        sCmd.Connection = mConnection
        mConnection.Open()
        Try
            sCmd.ExecuteScalar()
            ' A null column keeps "". With no matching row ExecuteScalar returns Nothing, which
            ' passes this DBNull test, so the method then returns Nothing.
            If sCmd.ExecuteScalar() IsNot DBNull.Value Then
                sReturnValue = sCmd.ExecuteScalar()
            End If

        Catch ex As Exception

        Finally
            ' Errors are swallowed in the Catch above, so a failed query returns "" instead of
            ' raising.
            sCmd.Dispose()
            mConnection.Close()
        End Try

        Return sReturnValue

    End Function
    '*******************************************************************************
    '
    ' DESCRIPTION: This property is used to set the value of the employee HPD
    Property HoursPerDay() As Double
        Get
            Return hpd
        End Get
        Set(ByVal value As Double)
            hpd = value
        End Set
    End Property

    '*******************************************************************************
    '
    ' DESCRIPTION This routine is used to find employee position
    '
    '
    ' USED BY:
    '********************************************************************************
    Public Function FindEmpPos()
        ' No return type is declared, so it returns Object; its main effect is setting curjob,
        ' which EmpCurrentJob depends on. JH_CURRENT<>0 selects the current job row.
        Dim sCmd As New OleDbCommand
        Dim sReturnValue As Object = ""

        SQLQ = "SELECT JH_JOB FROM HR_JOB_HISTORY "
        SQLQ = SQLQ & " WHERE JH_CURRENT<>0 AND JH_EMPNBR =" & EmployeeNum

        sCmd.CommandText = SQLQ
        sCmd.Connection = mConnection
        mConnection.Open()
        Try
            sCmd.ExecuteScalar()
            ' A null job leaves curjob as it was and returns ""; no current row sets curjob to
            ' Nothing and returns Nothing.
            If sCmd.ExecuteScalar() IsNot DBNull.Value Then
                curjob = sCmd.ExecuteScalar()
                sReturnValue = curjob
            End If
            ' Returning inside Try still runs Finally, so the connection is closed before the
            ' value reaches the caller; errors are rethrown.
            Return sReturnValue
        Catch ex As Exception
            Throw ex

        Finally
            sCmd.Dispose()
            mConnection.Close()
        End Try


    End Function


    '*******************************************************************************
    '
    ' DESCRIPTION This routine is used to obtain the current weekly hours of the employee
    '
    '
    ' USED BY:
    '********************************************************************************
    Public Function getWeeklyHours() As Double
        ' Returns JH_WHRS from the current job row, or 0 when the column is null, when there is no
        ' row (CLng(Nothing) is 0), or when any error is swallowed.
        Dim sCmd As New OleDbCommand
        Dim sReturnValue As Double = 0

        SQLQ = "SELECT JH_WHRS FROM HR_JOB_HISTORY "
        SQLQ = SQLQ & " WHERE  JH_CURRENT <> 0 and JH_EMPNBR =" & EmployeeNum

        sCmd.CommandText = SQLQ
        sCmd.Connection = mConnection
        mConnection.Open()
        Try
            sCmd.ExecuteScalar()
            If sCmd.ExecuteScalar() IsNot DBNull.Value Then
                ' CLng rounds to the nearest whole number with ties to even, so 37.5 becomes 38
                ' and 36.5 becomes 36; the fraction is lost before the value is widened back to
                ' Double.
                sReturnValue = CLng(sCmd.ExecuteScalar())
            End If

        Catch ex As Exception

        Finally
            sCmd.Dispose()
            mConnection.Close()
        End Try

        Return sReturnValue

    End Function

    '*******************************************************************************
    '
    ' DESCRIPTION This routine is used to find employee type 
    '
    ' RETURNS:    Employee Type
    '*******************************************************************************
    Public Function FindaEmpFT() As String
        Dim sCmd As New OleDbCommand
        Dim sReturnValue As String = ""

        ' Reads ED_PT from HREMP and returns it as text via ToString, or "" when the column is
        ' null.
        SQLQ = "SELECT ED_PT"
        SQLQ = SQLQ & " FROM HREMP"
        SQLQ = SQLQ & " WHERE ED_EMPNBR=" & EmployeeNum

        sCmd.CommandText = SQLQ
        sCmd.Connection = mConnection
        mConnection.Open()
        Try
            sCmd.ExecuteScalar()
            ' With no matching employee ExecuteScalar returns Nothing, which passes this test;
            ' ToString on it then raises NullReferenceException, which the Catch rethrows.
            If sCmd.ExecuteScalar() IsNot DBNull.Value Then
                sReturnValue = sCmd.ExecuteScalar().ToString()

            End If
        Catch ex As Exception
            Throw ex
        Finally
            If Not (sCmd Is Nothing) Then
                sCmd.Dispose()
            End If
            If Not (mConnection Is Nothing) Then
                mConnection.Close()
            End If
        End Try
        Return sReturnValue
    End Function


    '*******************************************************************************
    '
    ' DESCRIPTION This routine is used to find if Login userid has Subordinates
    '
    ' RETURNS:    True or False
    '*******************************************************************************
    Public Function IsSupervisor() As Boolean
        ' Two-step lookup: employee number to USERID in HR_SECURE_BASIC, then that user id to the
        ' EM_IS_SUPER flag in HR_EMAIL.
        Dim sCmd As New OleDbCommand
        Dim sUserId As String = ""
        ' Assigning the function name sets the result, so every path that does not reach the flag
        ' returns False.
        IsSupervisor = False

        SQLQ = "SELECT USERID "
        SQLQ = SQLQ & "FROM HR_SECURE_BASIC  WHERE EMPNBR=" & EmployeeNum
        sCmd.CommandText = SQLQ
        sCmd.Connection = mConnection
        mConnection.Open()

        Try
            sCmd.ExecuteScalar()
            If sCmd.ExecuteScalar() IsNot DBNull.Value Then
                sUserId = sCmd.ExecuteScalar()
            End If
            ' With no HR_SECURE_BASIC row sUserId becomes Nothing and .Length throws, which the
            ' Catch turns into False; an empty user id also returns False.
            If sUserId.Length > 0 Then

                SQLQ = "SELECT EM_IS_SUPER "
                SQLQ = SQLQ & "FROM HR_EMAIL WHERE EM_USERID=? "

                ' The same command is reused with new text and one positional parameter; OleDb
                ' binds ? by position, and the first query added none, so this single parameter
                ' lines up with the only ?.
                sCmd.CommandText = SQLQ
                sCmd.Connection = mConnection
                sCmd.Parameters.AddWithValue("?", sUserId)
                sCmd.ExecuteScalar()
                If sCmd.ExecuteScalar() IsNot DBNull.Value Then
                    ' Any nonzero flag means True, e.g. 1 or -1 give True and 0 gives False; the
                    ' comparison relies on implicit conversion of the returned object.
                    IsSupervisor = sCmd.ExecuteScalar() <> 0
                End If

            End If

        Catch ex As Exception
            ' Any failure in either query reads as not a supervisor.
            IsSupervisor = False
        Finally
            If Not (sCmd Is Nothing) Then
                sCmd.Dispose()
            End If
            If Not (mConnection Is Nothing) Then
                mConnection.Close()
            End If
        End Try

    End Function

    '*******************************************************************************
    '
    ' DESCRIPTION This routine is used to get supervisor's "Lastname,Firstname" for 
    '              input supervisor's EMPNBR(xEMPNBR)
    '
    '              this routine is to populate the email drop down list where all the managers
    '              emailaddresses will be listed
    '
    ' RETURNS:   SuperVisor's Lastname, Firstname
    '*******************************************************************************
    Public Function SupervisorName(ByVal xSuperNo As Integer)
        ' No return type is declared, so it returns Object. Zero or negative numbers skip the
        ' query and return "".
        Dim sCmd As New OleDbCommand
        Dim rst As OleDbDataReader
        Dim sEmpName As Object = ""

        If xSuperNo > 0 Then
            SQLQ = "SELECT ED_SURNAME,ED_FNAME "
            SQLQ = SQLQ & "FROM HREMP WHERE ED_EMPNBR=" & xSuperNo

            sCmd.CommandText = SQLQ
            sCmd.Connection = mConnection
            mConnection.Open()

            Try
                rst = sCmd.ExecuteReader
                ' Surname "S" and first name "F" give "S,F". Duplicate rows leave the last one's
                ' name. A null in either column makes GetString throw; the Catch swallows it and
                ' returns whatever was built before the throw.
                While rst.Read()
                    If rst.GetString(0) Is DBNull.Value Then
                        sEmpName = " ,"
                    Else
                        sEmpName = rst.GetString(0) & ","
                    End If

                    If rst.GetString(1) Is DBNull.Value Then
                        sEmpName = sEmpName + " "
                    Else
                        sEmpName = sEmpName + rst.GetString(1)
                    End If

                End While

            Catch ex As Exception
            Finally
                If Not rst Is Nothing Then rst.Close()
                mConnection.Close()
            End Try

        End If

        Return sEmpName

    End Function

    '*******************************************************************************
    '
    ' DESCRIPTION This routine is used to get Login userid email address
    '
    ' RETURNS:    Email Temporary String
    '*******************************************************************************
    Public Function FindEmail(ByVal xUserId As String) As String
        ' Looks up EM_ADDRESS in HR_EMAIL for the user id through a positional parameter; an empty
        ' id skips the query and returns "". A Nothing id throws at .Length before the Try, so the
        ' exception reaches the caller.
        Dim sCmd As New OleDbCommand
        Dim sEmailAddress As String = ""

        If xUserId.Length > 0 Then

            SQLQ = "SELECT EM_ADDRESS "
            SQLQ = SQLQ & "FROM HR_EMAIL WHERE EM_USERID=? "

            sCmd.CommandText = SQLQ
            sCmd.Connection = mConnection
            sCmd.Parameters.AddWithValue("?", xUserId)
            ' Opening only when closed lets EmployeeEmail and Approval_SenderEmail call this while
            ' their query holds the connection open, but the Finally below always closes it, so
            ' the caller gets it back closed.
            If mConnection.State <> ConnectionState.Open Then
                mConnection.Open()
            End If
            Try
                sCmd.ExecuteScalar()
                If sCmd.ExecuteScalar() IsNot DBNull.Value Then
                    sEmailAddress = sCmd.ExecuteScalar()

                End If

            Catch ex As Exception

            Finally
                sCmd.Dispose()

                mConnection.Close()

            End Try

        End If

        Return sEmailAddress

    End Function
    '*******************************************************************************
    '
    ' DESCRIPTION This routine is used to get email of Login employeeid for email approve and reject
    '              the program is to looping all HR_SECURE_BASIC to find  related userid
    ' RETURNS:    Email address
    '*******************************************************************************
    Public Function EmployeeEmail(ByVal xEMPNBR As Integer) As String
        ' Two-step lookup: employee number to USERID in HR_SECURE_BASIC, then FindEmail for the
        ' address; returns "" for numbers of zero or below or on any swallowed error.
        Dim sCmd As New OleDbCommand
        Dim sUserId As String = ""
        Dim sEmailAddress As String = ""

        If xEMPNBR > 0 Then

            SQLQ = "SELECT USERID "
            SQLQ = SQLQ & "FROM HR_SECURE_BASIC  WHERE EMPNBR=" & xEMPNBR
            sCmd.CommandText = SQLQ
            sCmd.Connection = mConnection
      
            ' Closing first makes this method usable even when the connection was left open,
            ' unlike most methods here, which open unconditionally.
            If mConnection.State = ConnectionState.Open Then
                mConnection.Close()
            End If
            mConnection.Open()

            Try
                sCmd.ExecuteScalar()
                If sCmd.ExecuteScalar() IsNot DBNull.Value Then
                    sUserId = sCmd.ExecuteScalar()
                End If
                ' FindEmail closes the connection on return; the Close in Finally below then acts
                ' on a closed connection, which OleDbConnection accepts without error.
                sEmailAddress = FindEmail(sUserId)

            Catch ex As Exception

            Finally
                sCmd.Dispose()
                mConnection.Close()

            End Try

        End If

        Return sEmailAddress

    End Function


    '*******************************************************************************
    '
    ' DESCRIPTION This routine is used to find supervisor's employee no
    '
    ' RETURNS:    SuperVisor's EMPNBR
    '
    '*******************************************************************************
    Public Function SupervisorNo(ByVal xSerialNo As String) As Integer
        ' Chooses between the two reporting-to numbers, JH_REPTAU and JH_REPTAU2, of the current
        ' job according to which literal is passed; returns 0 when there is no current row, the
        ' chosen columns are null, or an error is swallowed.
        Dim sCmd As New OleDbCommand
        Dim rst As OleDbDataReader
        Dim xSuperNo As Integer

        SQLQ = ""
        SQLQ = "SELECT JH_REPTAU, JH_REPTAU2 FROM HR_JOB_HISTORY "
        SQLQ = SQLQ & "WHERE JH_EMPNBR=" & EmployeeNum
        SQLQ = SQLQ & " AND JH_CURRENT <> 0 "

        sCmd.CommandText = SQLQ
        sCmd.Connection = mConnection
        mConnection.Open()

        Try
            rst = sCmd.ExecuteReader
            While rst.Read()
                ' First literal: only JH_REPTAU is used, even when it is 0, with no fallback to
                ' JH_REPTAU2.
                If xSerialNo.Equals("S/N - 2351W") Then
                    If Not rst.GetValue(0) Is DBNull.Value Then
                        xSuperNo = rst.GetValue(0)
                    End If
                ElseIf xSerialNo.Equals("S/N - 2257W") Then
                    ' Second literal: JH_REPTAU if positive, else JH_REPTAU2; e.g. JH_REPTAU 0 and
                    ' JH_REPTAU2 1234 give 1234.
                    If Not rst.GetValue(0) Is DBNull.Value Then
                        If CInt(rst.GetValue(0)) > 0 Then
                            xSuperNo = rst.GetValue(0)
                        Else
                            If Not rst.GetValue(1) Is DBNull.Value Then
                                xSuperNo = rst.GetValue(1)
                            End If
                        End If
                    Else
                        If Not rst.GetValue(1) Is DBNull.Value Then
                            xSuperNo = rst.GetValue(1)
                        End If
                    End If
                Else
                    ' Any other value prefers JH_REPTAU2 when positive, else JH_REPTAU; e.g.
                    ' JH_REPTAU2 1234 gives 1234, while JH_REPTAU 500 and JH_REPTAU2 0 give 500.
                    If Not rst.GetValue(1) Is DBNull.Value Then
                        If CInt(rst.GetValue(1)) > 0 Then
                            xSuperNo = rst.GetValue(1)
                        Else
                            If Not rst.GetValue(0) Is DBNull.Value Then
                                xSuperNo = rst.GetValue(0)
                            End If
                        End If
                    Else
                        If Not rst.GetValue(0) Is DBNull.Value Then
                            xSuperNo = rst.GetValue(0)
                        End If
                    End If
                End If
            End While
        Catch ex As Exception

        Finally
            If Not rst Is Nothing Then rst.Close()
            mConnection.Close()

        End Try
        Return xSuperNo

    End Function

    '*******************************************************************************
    '
    ' DESCRIPTION This routine is used to get supervisor's Department from HREMP
    '
    ' RETURNS:    Department
    '*******************************************************************************
    Public Function SupervisorName_Lorrono() As String

        ' Returns a department label for the employee's JH_REPTAU supervisor, built from that
        ' supervisor's HREMP division and department, not a person's name.
        Dim sCmd As New OleDbCommand
        Dim rst As OleDbDataReader
        Dim iSuperNo As Integer = 0
        Dim sDept As String

        SQLQ = "SELECT JH_REPTAU FROM HR_JOB_HISTORY "
        SQLQ = SQLQ & "WHERE JH_EMPNBR=" & EmployeeNum & " "
        SQLQ = SQLQ & " AND JH_CURRENT <> 0 "

        sCmd.CommandText = SQLQ
        sCmd.Connection = mConnection
        mConnection.Open()
        Try
            sCmd.ExecuteScalar()
            If sCmd.ExecuteScalar() IsNot DBNull.Value Then
                ' CInt(CDbl(...)) accepts a numeric or numeric-text column type; e.g. 1234.0
                ' becomes 1234.
                iSuperNo = CInt(CDbl(sCmd.ExecuteScalar()))
            End If

            ' A supervisor number of 0 (null, no current row or non-positive) skips the second
            ' query, and because sDept has no initial value the method returns Nothing.
            If iSuperNo > 0 Then
                SQLQ = "SELECT ED_DIV,ED_DEPTNO "
                SQLQ = SQLQ & "FROM HREMP WHERE ED_EMPNBR=" & iSuperNo
                sCmd.CommandText = SQLQ
                sCmd.Connection = mConnection
                ' The scalar calls are finished, so a reader can now run on the same command and
                ' the still-open connection.
                rst = sCmd.ExecuteReader
                While rst.Read()
                    If rst.GetString(1) IsNot DBNull.Value Then
                        ' One fixed department code gets a fixed label; any other code uses the
                        ' division, e.g. division "X" gives "X Department " with a trailing space.
                        ' Duplicate rows leave the last row's label.
                        If rst.GetString(1) = "EWSWA" Then
                            sDept = " Regional Refuse Authority "
                        Else
                            sDept = rst.GetString(0) & " Department "
                        End If
                    End If
                End While
            End If
        Catch ex As Exception

        Finally
            sCmd.Dispose()
            If Not rst Is Nothing Then
                rst.Close()
            End If
            mConnection.Close()
        End Try
        Return sDept

    End Function
    '*******************************************************************************
    '
    ' DESCRIPTION This routine is used to find the email address of the employee's
    '             supervisor department
    '
    ' RETURNS:    Email address
    '
    '*******************************************************************************
    <Obsolete("This method is deprecated, instead county of lorrono is using default logic - Ticket #26205")>
    Public Function SupervisorEmail_Lorrono() As String
        ' Same supervisor lookup as SupervisorName_Lorrono, but the division, or the fixed
        ' department code, is passed to FindEmail as a user id, so the result is the HR_EMAIL
        ' address stored under that key.
        Dim sCmd As New OleDbCommand
        Dim rst As OleDbDataReader
        Dim sRetDept As String = ""
        Dim iSuperNo As Integer = 0

        SQLQ = "SELECT JH_REPTAU FROM HR_JOB_HISTORY "
        SQLQ = SQLQ & "WHERE JH_EMPNBR=" & EmployeeNum & " "
        SQLQ = SQLQ & " AND JH_CURRENT <> 0 "

        sCmd.CommandText = SQLQ
        sCmd.Connection = mConnection
        mConnection.Open()
        Try
            sCmd.ExecuteScalar()
            If sCmd.ExecuteScalar() IsNot DBNull.Value Then
                iSuperNo = CInt(CDbl(sCmd.ExecuteScalar()))
            End If

            If iSuperNo > 0 Then
                SQLQ = "SELECT ED_DIV,ED_DEPTNO "
                SQLQ = SQLQ & "FROM HREMP WHERE ED_EMPNBR=" & iSuperNo
                sCmd.CommandText = SQLQ
                sCmd.Connection = mConnection
                rst = sCmd.ExecuteReader
                While rst.Read()
                    If rst.GetString(1) IsNot DBNull.Value Then
                        If rst.GetString(1) = "EWSWA" Then
                            sRetDept = "EWSWA"
                        Else
                            sRetDept = rst.GetString(0)
                        End If
                    End If
                End While
            End If
            ' Closing here hands the connection to FindEmail in a closed state; FindEmail opens it
            ' and closes it again itself.
            mConnection.Close()
            Return FindEmail(sRetDept)


        Catch ex As Exception

        Finally
            ' Errors are swallowed, and with no Return reached the function yields Nothing.
            sCmd.Dispose()
            If Not rst Is Nothing Then
                rst.Close()
            End If
        End Try

    End Function
    '*******************************************************************************
    '
    ' DESCRIPTION This routine is used to find based on timesheet data ,who used to enter the 
    '              timesheet data for this employee
    '
    ' RETURNS:    email address of the timesheet entry person
    '*******************************************************************************
    Public Function Approval_SenderEmail(ByVal xStartDate As String, _
                                               ByVal xEndDate As String) As String
        ' Finds the user recorded in AD_LUSER for this employee's timesheet rows between the two
        ' dates, then returns that user's email through FindEmail.
        Dim sCmd As New OleDbCommand
        Dim sEntryUser As String = ""

        SQLQ = "SELECT distinct AD_LUSER FROM HR_TIMESHEET "
        SQLQ = SQLQ & " WHERE AD_EMPNBR =" & EmployeeNum
        SQLQ = SQLQ & " AND AD_DOA >= ?"
        SQLQ = SQLQ & " AND AD_DOA <= ?"

        sCmd.CommandText = SQLQ
        sCmd.Connection = mConnection
        ' OleDb binds parameters by position, so the start date must be added before the end date
        ' to match the order of the ? marks; the dates go in as strings for the provider to
        ' compare with AD_DOA.
        sCmd.Parameters.AddWithValue("?", xStartDate)
        sCmd.Parameters.AddWithValue("?", xEndDate)
        mConnection.Open()

        Try
            ' DISTINCT may yield several entry users, but ExecuteScalar takes only the first row,
            ' so one user is chosen by the provider's row order.
            sCmd.ExecuteScalar()
            If sCmd.ExecuteScalar() IsNot DBNull.Value Then
                sEntryUser = sCmd.ExecuteScalar()
            End If
            ' With no timesheet rows sEntryUser is Nothing, FindEmail throws at .Length, and the
            ' swallowed error makes this function return Nothing.
            Return FindEmail(sEntryUser)

        Catch ex As Exception

        Finally
            sCmd.Dispose()
            If ConnectionState.Open Then
                mConnection.Close()
            End If

        End Try

    End Function

    '*******************************************************************************
    '
    ' DESCRIPTION: This property is to check if employee has job or not
    '
    ' RETURNS:    true or False
    '*******************************************************************************
    Property JobMissing() As Boolean
        Get
            Return mJobMissing
        End Get
        Set(ByVal value As Boolean)
            mJobMissing = value
        End Set
    End Property
    '***********************************************************************************************************
    '
    ' DESCRIPTION: This routine is used to get employee salary information based on current job information
    '
    '
    ' USED BY: LVImplement ,LVImplementExtraHours,LVSetup,LVDetails ,SearchEmployee ,ChangeJobInfo,
    '           EmplManagerInfo,EmployeeOtherInfo, VerifyEmployeeInfo
    '***********************************************************************************************************
    Public Function GetCurrentSalaryInfo() As String

    End Function
    '*******************************************************************************
    '
    ' NAME: GetEmployeCurrentPosition
    '
    ' DESCRIPTION: This routine is to load employee's Current hours per day and 
    '              JH_REPTAU, JH_REPTAU2 (Supervisor No)
    '
    '
    ' INPUT: EmployeeNum
    '
    '
    ' USED BY: ExtraHoursApprReject,Subordinate, Ess_Inq_Modules - CSW ,  SearchEmployee , OtherHoursByReq
    '
    '
    '*******************************************************************************
    Public Sub GetEmployeCurrentPosition()
        ' Reads the first current job row and, when its daily hours are positive, loads
        ' HoursPerDay and both reporting-to numbers.
        Dim sCmd As OleDbCommand
        ' conn is the same object as mConnection, so opening and closing it affects every other
        ' method.
        Dim conn As OleDbConnection = mConnection
        Dim da As OleDbDataReader
        SQLQ = ""
        SQLQ = "SELECT JH_EMPNBR, JH_DHRS,JH_REPTAU, JH_REPTAU2 FROM HR_JOB_HISTORY "
        SQLQ = SQLQ & "WHERE JH_EMPNBR=" & EmployeeNum & " "
        SQLQ = SQLQ & " AND JH_CURRENT <> 0 "

        Try
            sCmd = New OleDbCommand(SQLQ, conn)

            conn.Open()
            da = sCmd.ExecuteReader()

            ' Only the first current row is read; any further current rows are ignored.
            If da.Read() Then
                If Not IsDBNull(da("JH_DHRS")) Then
                    ' A row with null or non-positive daily hours sets nothing, so HoursPerDay
                    ' stays 0, the supervisors stay unset and JobMissing stays False.
                    If CDbl(da("JH_DHRS")) > 0 Then
                        ' The value passes through String and back: 7.5 becomes "7.5", then the
                        ' Double 7.5 on assignment to HoursPerDay.
                        Dim hpDay As String = CDbl(da("JH_DHRS"))
                        HoursPerDay = hpDay
                        ' IIf evaluates both branches, which is harmless here because reading a
                        ' DBNull column does not throw; a numeric value becomes text, e.g. 1234
                        ' gives "1234".
                        mSupervisor1 = IIf(IsDBNull(da("JH_REPTAU")), "", da("JH_REPTAU"))
                        mSupervisor2 = IIf(IsDBNull(da("JH_REPTAU2")), "", da("JH_REPTAU2"))

                        JobMissing = False
                    End If
                End If
            Else
                ' Only a completely missing current job row marks the job as missing.
                JobMissing = True
            End If

        Catch ex As Exception
        Finally
            ' Errors from the query are swallowed by the empty Catch; the reader and connection
            ' are closed either way.
            da.Close()
            conn.Close()
        End Try
    End Sub

    '*******************************************************************************
    '
    ' NAME: ChangeEmployeeInfo
    '
    ' DESCRIPTION: This routine is used to save the employee's personal information
    '        
    '
    ' USED BY:    ChangeJobInfo, Subordinate and empChangeInfo
    '
    '
    '*******************************************************************************
    Protected Overrides ReadOnly Property PeopleConnection() As OleDbConnection
        Get
            ' Overrides the base class property with the shared connection, so BRADEZAPeople gets
            ' its connection from this class.
            Return mConnection
        End Get
    End Property

    Protected Overrides ReadOnly Property PeopleNumber() As Integer
        Get
            ' Supplies the employee number to the base class through the same override pattern.
            Return mEmployeeNum
        End Get
    End Property

    Public Sub changeEmployeeInfo()
        ' Delegates to the inherited ChangePersonalInfo; the two overrides above are how this
        ' class supplies its connection and employee number to BRADEZAPeople.
        Me.ChangePersonalInfo()
    End Sub
#End Region
End Class
