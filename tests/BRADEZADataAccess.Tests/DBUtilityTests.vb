''' <summary>DBUtility's statement and procedure forms (employees 11900-11999, department U19).</summary>
Public Class DBUtilityTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this DBUtility and the constructor's setup are
    ''' fresh for every test.
    ''' </summary>
    Private ReadOnly db As New DBUtility(ConnectionString)

    Public Sub New()
        ' Clearing the 11900-11999 employees and their requests first limits the counts below to
        ' the two rows inserted next, even after an earlier run.
        db.ExecuteNonQuery("DELETE FROM HREMP WHERE ED_EMPNBR BETWEEN 11900 AND 11999")
        db.ExecuteNonQuery("DELETE FROM HR_VACTIMEOFF_REQ WHERE VT_EMPNBR BETWEEN 11900 AND 11999")
        Using ctx As New INFOHRDBDataContext(ConnectionString)
            ' ExecuteCommand turns {n} into parameters. {3} is used twice, so ED_SMOKER and
            ' ED_WITHSPOUSE both get False.
            ctx.ExecuteCommand("INSERT INTO HREMP (ED_EMPNBR, ED_SURNAME, ED_DEPTNO, ED_SMOKER, ED_WITHSPOUSE) VALUES ({0}, {1}, {2}, {3}, {3})", 11900, "ONE", "U19", False)
            ' Only 11901 has ED_LDAY set, which is the one difference behind the active count of 1
            ' expected later.
            ctx.ExecuteCommand("INSERT INTO HREMP (ED_EMPNBR, ED_SURNAME, ED_DEPTNO, ED_LDAY, ED_SMOKER, ED_WITHSPOUSE) VALUES ({0}, {1}, {2}, {3}, {4}, {4})", 11901, "TWO", "U19", New Date(2020, 1, 31), False)
        End Using
    End Sub

    <Fact>
    Public Sub StatementsGiveTheirCountsValuesAndRows()
        Assert.Equal(2, db.ExecuteNonQuery("UPDATE HREMP SET ED_FNAME = 'X' WHERE ED_DEPTNO = 'U19'"))
        Assert.Equal(0, db.ExecuteNonQuery("UPDATE HREMP SET ED_FNAME = 'X' WHERE ED_EMPNBR = 11999"))
        Assert.Equal(2, db.ExecuteScalar("SELECT COUNT(*) FROM HREMP WHERE ED_DEPTNO = 'U19' AND ED_FNAME = 'X'"))
        ' A query that finds no row gives Nothing rather than DBNull.
        Assert.Null(db.ExecuteScalar("SELECT ED_SURNAME FROM HREMP WHERE ED_EMPNBR = 11999"))
        ' Sorting by surname in descending order puts TWO before ONE, and GetDataRow returns the
        ' first row.
        Assert.Equal("TWO", db.GetDataRow("SELECT * FROM HREMP WHERE ED_DEPTNO = 'U19' ORDER BY ED_SURNAME DESC")("ED_SURNAME"))
        Assert.Null(db.GetDataRow("SELECT * FROM HREMP WHERE ED_EMPNBR = 11999"))
        Assert.Equal({11900, 11901}, db.ExecuteReader("SELECT ED_EMPNBR FROM HREMP WHERE ED_DEPTNO = 'U19' ORDER BY 1").Rows.Cast(Of DataRow)().Select(Function(r) CInt(r(0))).ToArray())
    End Sub

    <Fact>
    Public Sub ProceduresRunWithTheirParameters()
        Using ctx As New INFOHRDBDataContext(ConnectionString)
            ctx.ExecuteCommand("INSERT INTO HR_VACTIMEOFF_REQ (VT_EMPNBR, VT_REASON, VT_APPROVED, VT_REQID) VALUES ({0}, {1}, {2}, {3}), ({0}, {1}, {4}, {5})", 11900, "VAC", "APPROVED", 1190001, "SUBMITTED", 1190002)
        End Using
        Dim rtnval As String = Nothing
        ' Starting the status at -1 shows that the call wrote it back through its argument.
        Dim status As Integer = -1
        ' the dashboard's form: the standard parameters, the return status and @Result
        db.ExecuteSp("dbo.spHR_getActiveEmpCount", New Hashtable From {{"@UserID", "usrdbu"}, {"@deptsec", "ED_DEPTNO = 'U19'"}, {"@Other", "not sent"}}, rtnval, status)
        Assert.Equal(0, status)
        Assert.Equal("1", rtnval)
        ' the given parameters only
        Dim reqs As DataTable = db.ExecuteSp("dbo.spHR_GetEmpSuperReqCounts", New Hashtable From {{"@Serial", ""}, {"@UserID", "usrdbu"}, {"@Empnbr", 11900},
            {"@deptsec", ""}, {"@IsDaily", False}, {"@Super", 0}, {"@superEmail", ""}, {"@action", "EVACAPPR_CTR"}, {"@Result", ""}})
        ' Of the two requests of employee 11900, only the APPROVED one, 1190001, comes back.
        Assert.Equal(1190001, reqs.Rows.Cast(Of DataRow)().Single()("VT_REQID"))
        ' no parameters
        Assert.Equal(0, db.ExecuteSp("dbo.GetNextRequestID").Rows.Count)
        ' An empty procedure name gives Nothing instead of an error.
        Assert.Null(db.ExecuteSp(""))
        Dim ex = Assert.Throws(Of Exception)(Function() db.ExecuteSp("dbo.NoSuchProcedure", New Hashtable From {{"@UserID", "usrdbu"}}, rtnval, status))
        Assert.StartsWith(" Error in SP dbo.NoSuchProcedure Paramerter: @UserID: usrdbu - ", ex.Message)
        ' A Nothing parameter value appears as empty text between the colon and the dash.
        ex = Assert.Throws(Of Exception)(Function() db.ExecuteSp("dbo.NoSuchProcedure", New Hashtable From {{"@UserID", Nothing}}, rtnval, status))
        Assert.StartsWith(" Error in SP dbo.NoSuchProcedure Paramerter: @UserID:  - ", ex.Message)
    End Sub

End Class
