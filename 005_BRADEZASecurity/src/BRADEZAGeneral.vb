' Formats dates as short month text, parses such text back, builds date literals for SQL text, and
' looks up a holiday name through an OleDb connection. Each instance method first sets the current
' thread's culture and UI culture to the culture given at construction, so CDate, IsDate and Month
' read strings under that culture, and the setting stays on the thread after the call. The
' constructor stores the connection string, database type and culture. Date_SQL chooses a literal
' syntax from the database type, and FindHoliday puts its output into a query. DateSev and
' DateAddString write the fields mMonth and mMEng, so an instance keeps state between calls.
Imports System
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports CYRETOR.UtilityObjects
Imports System.Threading

Public Class BRADEZAGeneral

    Public Sub New(ByVal xConnectionString As String, ByVal xdbtype As String, ByVal xCulture As Globalization.CultureInfo)
        Me.mConnectionString = xConnectionString
        ' mConnection is created by its field initializer before this body runs, so it can take
        ' the connection string here; it is opened only inside FindHoliday.
        mConnection.ConnectionString = mConnectionString
        mDBType = xdbtype
        mCulture = xCulture
    End Sub

    Private mMonth As String
    Private mMEng As String
    Private mConnectionString As String
    Private mDBType As String
    Private mCulture As System.Globalization.CultureInfo
    Protected Friend mConnection As New OleDb.OleDbConnection

    ''' <summary>
    ''' Returns the three-letter month, the unpadded day, a comma and the year: month 3, day 5 gives
    ''' "Mar 5, " followed by the year.
    ''' </summary>
    Public Function DateClient(ByVal aDate As String) As String
        Thread.CurrentThread.CurrentCulture = mCulture
        Thread.CurrentThread.CurrentUICulture = mCulture

        Dim mMonth As String
        Dim mDDate As String = ""
        ' An empty string gives Len 0, which counts as False, so the result is ""; non-empty text
        ' that is not a date makes CDate throw.
        If Len(aDate) Then
            aDate = CDate(aDate)
            Select Case Month(CDate(aDate))
                Case 1
                    mMonth = "January"
                Case 2
                    mMonth = "February"
                Case 3
                    mMonth = "March"
                Case 4
                    mMonth = "April"
                Case 5
                    mMonth = "May"
                Case 6
                    mMonth = "June"
                Case 7
                    mMonth = "July"
                Case 8
                    mMonth = "August"
                Case 9
                    mMonth = "September"
                Case 10
                    mMonth = "October"
                Case 11
                    mMonth = "November"
                Case 12
                    mMonth = "December"
            End Select
            mDDate = Left(mMonth, 3) & " " & Day(CDate(aDate)) & ", " & Year(CDate(aDate))
        End If
        Return mDDate
    End Function

    ''' <summary>
    ''' aDate is untyped, so a DBNull read from a data row can be passed; DBNull and text that is
    ''' not a date give "" instead of an exception.
    ''' </summary>
    Public Function DateSev(ByVal aDate) As String
        Dim mDDate As String = ""

        Thread.CurrentThread.CurrentCulture = mCulture
        Thread.CurrentThread.CurrentUICulture = mCulture

        If IsDBNull(aDate) Or Not IsDate(aDate) Then
            Return mDDate
        End If
        ' The month number is stored as a string, and Select Case converts it back to a number to
        ' match the integer cases.
        Me.mMonth = Month(CDate(aDate)).ToString
        Select Case Me.mMonth
            Case 1
                Me.mMEng = "January"
            Case 2
                Me.mMEng = "February"
            Case 3
                Me.mMEng = "March"
            Case 4
                Me.mMEng = "April"
            Case 5
                Me.mMEng = "May"
            Case 6
                Me.mMEng = "June"
            Case 7
                Me.mMEng = "July"
            Case 8
                Me.mMEng = "August"
            Case 9
                Me.mMEng = "September"
            Case 10
                Me.mMEng = "October"
            Case 11
                Me.mMEng = "November"
            Case 12
                Me.mMEng = "December"
        End Select
        mDDate = Left(Me.mMEng, 3) & " " & Day(CDate(aDate)) & ", " & Year(CDate(aDate))
        Return mDDate
    End Function

    ''' <summary>
    ''' Being Shared, this method cannot reach mCulture and does not set the thread culture, so
    ''' CDate uses whatever culture the thread already has, which may be one set earlier by an
    ''' instance method.
    ''' </summary>
    Public Shared Function GetServerDate(ByVal aDate) As String
        Dim mMonth As String
        Dim mMEng As String
        Dim mDDate As String = ""

        If IsDBNull(aDate) Or Not IsDate(aDate) Then
            Return mDDate
        End If
        mMonth = Month(CDate(aDate)).ToString
        mMEng = ""
        Select Case mMonth
            Case 1
                mMEng = "January"
            Case 2
                mMEng = "February"
            Case 3
                mMEng = "March"
            Case 4
                mMEng = "April"
            Case 5
                mMEng = "May"
            Case 6
                mMEng = "June"
            Case 7
                mMEng = "July"
            Case 8
                mMEng = "August"
            Case 9
                mMEng = "September"
            Case 10
                mMEng = "October"
            Case 11
                mMEng = "November"
            Case 12
                mMEng = "December"
        End Select
        mDDate = Left(mMEng, 3) & " " & Day(CDate(aDate)) & ", " & Year(CDate(aDate))
        Return mDDate
    End Function


    ''' <summary>
    ''' Takes text in the "Mon d, yyyy" form produced above and returns the following day in the
    ''' same form, moving to the next month or year when the day is the month's last.
    ''' </summary>
    Public Function DateAddString(ByVal xDate) As String

        Dim mDDate As String = ""
        Dim monthAbbrev As String
        Dim mDay As String
        Dim mMonDay As String
        Dim mYear As String
        Dim mMonParam(12) As String

        Thread.CurrentThread.CurrentCulture = mCulture
        Thread.CurrentThread.CurrentUICulture = mCulture

        ' The month is the text before the first space, the day is the text between that space and
        ' the comma, and the year is the trimmed text after the comma; input with no space or no
        ' comma gives Left a negative length and throws.
        monthAbbrev = Left(CStr(xDate), InStr(CStr(xDate), " ") - 1)
        mDay = Mid(CStr(xDate), InStr(CStr(xDate), " ") + 1)
        mDay = Left(mDay, InStr(mDay, ",") - 1)
        mYear = Trim(Mid(CStr(xDate), InStr(CStr(xDate), ",") + 1))
        mMonParam(1) = "January"
        mMonParam(2) = "February"
        mMonParam(3) = "March"
        mMonParam(4) = "April"
        mMonParam(5) = "May"
        mMonParam(6) = "June"
        mMonParam(7) = "July"
        mMonParam(8) = "August"
        mMonParam(9) = "September"
        mMonParam(10) = "October"
        mMonParam(11) = "November"
        mMonParam(12) = "December"

        ' Each name is cut to three letters in place, so after the loop the array holds the
        ' abbreviations that the result is built from.
        For n As Integer = 1 To 12
            mMonParam(n) = Left(mMonParam(n), 3)
            If monthAbbrev = mMonParam(n) Then
                Me.mMonth = n
            End If
        Next

        If Me.mMonth = 2 Then
            ' February has 29 days when the year divides evenly by 4, otherwise 28.
            If Int(mYear / 4) = mYear / 4 Then
                mMonDay = 29
            Else
                mMonDay = 28
            End If
        ElseIf Me.mMonth = 1 Or Me.mMonth = 3 Or Me.mMonth = 5 Or Me.mMonth = 7 Or Me.mMonth = 8 Or Me.mMonth = 10 Or Me.mMonth = 12 Then
            mMonDay = 31
        Else
            mMonDay = 30
        End If
        ' Both sides are trimmed strings, so day "28" in a 28-day February matches and rolls over:
        ' "Dec 31, y" becomes "Jan 1, y+1".
        If Trim(mDay) = Trim(mMonDay) Then
            mDay = 1
            If Me.mMonth = 12 Then
                Me.mMonth = 1
                mYear = mYear + 1
            Else
                Me.mMonth = Me.mMonth + 1
            End If
        Else
            ' Adding 1 to the string converts it to a number, so "5" becomes 6.
            mDay = mDay + 1
        End If

        mDDate = mMonParam(Me.mMonth) & " " & mDay & ", " & mYear

        Return mDDate

    End Function

    ''' <summary>
    ''' Text that is already a date under the culture is converted directly; otherwise only
    ''' ten-character text split by "/" or "-" is read as day, month, year and rebuilt as
    ''' month/day/year, so "25/12/" plus a four-digit year becomes "12/25/" plus that year.
    ''' Everything else gives Date.MinValue.
    ''' </summary>
    Public Function GetDate(ByVal datestr As String) As Date
        Thread.CurrentThread.CurrentCulture = mCulture
        Thread.CurrentThread.CurrentUICulture = mCulture

        If IsDate(datestr) Then
            Return CDate(datestr)
        Else
            If (datestr.Length > 0) And (datestr.Length = 10) Then
                Dim sa() As String
                Dim sep As String = ""
                If datestr.IndexOf("/") > 0 Then sep = "/" Else If datestr.IndexOf("-") > 0 Then sep = "-" Else Return Date.MinValue
                sa = datestr.Split(CChar(sep))
                If sa.Length = 3 Then
                    ' The parts are compared as numbers; a month above 12 or a day above 31 gives
                    ' Date.MinValue.
                    If sa(1) > 12 Or sa(0) > 31 Then Return Date.MinValue
                    Return CDate(sa(1) & "/" & sa(0) & "/" & sa(2))
                Else
                    Return Date.MinValue
                End If
            End If
            Return Date.MinValue
        End If
    End Function

    ''' <summary>
    ''' Returns the text after the last backslash, the whole input when there is no backslash, and
    ''' "" for Nothing, empty input, or a path ending in a backslash.
    ''' </summary>
    Public Shared Function GetFileName(ByVal fullpath As String) As String
        If fullpath Is Nothing Or fullpath = "" Then Return ""
        If fullpath.IndexOf("\") < 0 Then Return fullpath
        Return fullpath.Substring(fullpath.LastIndexOf("\") + 1, fullpath.Length - fullpath.LastIndexOf("\") - 1)
    End Function

    Public Shared Function IsNumber(ByVal val As String) As Boolean
        Try
            Dim d As Double = Convert.ToDouble(val)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' SQL gets a quoted en-US long date, fixed so the text does not depend on the client culture;
    ''' ORACLE gets TO_DATE with the day, month and year unpadded; any other type gets CVDATE on the
    ''' raw text with single quotes doubled. For SQL and ORACLE, text that is not a date gives the
    ''' unquoted word NULL.
    ''' </summary>
    Public Function Date_SQL(ByVal DateString As String) As String
        Dim mReturnValue As String

        Dim mDateVal
        Dim mMonth, mDay, mYear
        Thread.CurrentThread.CurrentCulture = mCulture
        Thread.CurrentThread.CurrentUICulture = mCulture

        If mDBType = "SQL" Then
            Dim dd As Date
            mReturnValue = "NULL"
            If IsDate(DateString) Then
                dd = CDate(DateString)
                mReturnValue = "'" & dd.ToString("MMMM dd, yyyy", New Globalization.CultureInfo("en-US")) & "'"
            End If
        ElseIf mDBType = "ORACLE" Then
            mReturnValue = "NULL"
            If IsDate(DateString) Then
                mDateVal = CDate(DateString)
                mMonth = Month(CDate(mDateVal))
                mYear = Year(CDate(mDateVal))
                mDay = Day(CDate(mDateVal))
                mDateVal = mDay & "-" & mMonth & "-" & mYear
                mReturnValue = "TO_DATE('" & mDateVal & "','DD-MM-YYYY') "
            Else
                mReturnValue = "NULL"
            End If
        Else
            mReturnValue = "CVDATE('" & Replace(DateString, "'", "''") & "')"
        End If
        Return mReturnValue
    End Function

    ''' <summary>
    ''' Opens the shared connection for this one lookup and closes it in Finally; returns "" when no
    ''' row matches or the name is null.
    ''' </summary>
    Public Function FindHoliday(ByVal xDate) As String

        Dim xCommand As New OleDbCommand
        Dim mSQLStr As String = ""
        Dim mReturnName As String = ""

        Thread.CurrentThread.CurrentCulture = mCulture
        Thread.CurrentThread.CurrentUICulture = mCulture

        mSQLStr = "SELECT HL_NAME FROM HR_HOLIDAY"
        mSQLStr &= " WHERE  HL_DATE =" & Date_SQL(xDate)

        xCommand.CommandText = mSQLStr
        xCommand.Connection = Me.mConnection

        mConnection.Open()

        Try
            xCommand.ExecuteScalar()
            If xCommand.ExecuteScalar() IsNot Nothing AndAlso Not xCommand.ExecuteScalar() Is DBNull.Value Then
                mReturnName = xCommand.ExecuteScalar.ToString()
            End If
        Catch ex As Exception
            Throw ex
        Finally
            If mConnection IsNot Nothing Then mConnection.Close()
            If xCommand IsNot Nothing Then xCommand.Dispose()
        End Try
        Return mReturnName
    End Function

End Class
