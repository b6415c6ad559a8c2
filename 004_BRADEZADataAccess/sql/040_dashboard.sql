-- The dashboard: the spHR_get... procedures INFOHRDBDataContext maps and the HR_DASHBOARD_ITEM rows
-- whose formulas name them. DashboardItems.GetResult runs an item's procedure through
-- DBUtility.ExecuteSp with @Serial, @UserID, @Empnbr, @deptsec, @IsDaily (all passed as strings)
-- and reads @Result when the return status is 0: the value the widget shows, or 'TABLE' when the
-- widget shows the result set instead.
--
-- Every procedure takes those five parameters and @Result OUTPUT and returns 0. The employee ones
-- (no "Sup" in the name) compute for employee @Empnbr; the supervisor ones ("Sup", and the
-- employee counts) for the employees department-security filter @deptsec selects from HREMP,
-- listed in HR_DASHEMPLIST_WRK under @UserID by spHR_getEmplistBasedOnDS (empty or NULL selects
-- everybody). Hours are hours; @Serial and @IsDaily are accepted and not used. Amounts go to
-- @Result with two decimals ('64.00'), counts as whole numbers.
--
-- The balances follow the back end's own rules (EntitlementBalance):
--   vacation   HREMP.ED_VAC + ED_PVAC, less the VAC hours in HR_ATTENDANCE dated within the
--              vacation year ED_EFDATE..ED_ETDATE
--   sick time  HREMP.ED_SICK + ED_PSICK, less the SICK hours in HR_ATTENDANCE dated within the
--              sick year ED_EFDATES..ED_ETDATES
--   hourly     HRENTHRS, for each entitlement type the period that starts last:
--              HE_PREV + HE_ENTITLE - HE_TAKEN
--   comp time  overtime earned (HR_ATTENDANCE reasons OT...) less comp time taken (reasons CT...)
-- Requests (HR_VACTIMEOFF_REQ) count when not deleted; vacation requests are reason VAC, time
-- requests every other reason; a request is pending while neither APPROVED nor REJECTED.
-- Employees: active while HREMP.ED_LDAY (last day) is empty or not yet past; terminated when it
-- is past. Dollar amounts value hours at the employee's current pay rate (HR_SALARY_HISTORY row
-- SH_CURRENT): SH_SALARY when SH_SALCD is 'H' (hourly), else SH_SALARY / (SH_WHRS * 52).

-- Each employee's vacation entitlement and the vacation taken in the vacation year.
CREATE VIEW dbo.vwHR_DASH_VACOUTS
AS
SELECT E.ED_EMPNBR AS EMPNBR,
    dbo.GetEMPName(E.ED_EMPNBR) AS EMPNAME,
    ISNULL(E.ED_VAC, 0) + ISNULL(E.ED_PVAC, 0) AS ENTITLED,
    ISNULL((SELECT SUM(A.AD_HRS) FROM dbo.HR_ATTENDANCE A
        WHERE A.AD_EMPNBR = E.ED_EMPNBR AND A.AD_REASON = 'VAC'
          AND A.AD_DOA >= E.ED_EFDATE AND A.AD_DOA <= E.ED_ETDATE), 0) AS TAKEN
FROM dbo.HREMP E
GO

-- Each employee's sick time entitlement and the sick time taken in the sick year.
CREATE VIEW dbo.vwHR_DASH_SICKOUTS
AS
SELECT E.ED_EMPNBR AS EMPNBR,
    dbo.GetEMPName(E.ED_EMPNBR) AS EMPNAME,
    ISNULL(E.ED_SICK, 0) + ISNULL(E.ED_PSICK, 0) AS ENTITLED,
    ISNULL((SELECT SUM(A.AD_HRS) FROM dbo.HR_ATTENDANCE A
        WHERE A.AD_EMPNBR = E.ED_EMPNBR AND A.AD_REASON = 'SICK'
          AND A.AD_DOA >= E.ED_EFDATES AND A.AD_DOA <= E.ED_ETDATES), 0) AS TAKEN
FROM dbo.HREMP E
GO

-- Each employee's hourly entitlements: the latest period of each type.
CREATE VIEW dbo.vwHR_DASH_HRSOUTS
AS
SELECT H.HE_EMPNBR AS EMPNBR,
    H.HE_TYPE,
    H.HE_FDATE AS FDATE,
    H.HE_TDATE AS TDATE,
    ISNULL(H.HE_PREV, 0) AS PREVIOUS,
    ISNULL(H.HE_ENTITLE, 0) AS ENTITLED,
    ISNULL(H.HE_TAKEN, 0) AS TAKEN,
    ISNULL(H.HE_PREV, 0) + ISNULL(H.HE_ENTITLE, 0) - ISNULL(H.HE_TAKEN, 0) AS OUTSTANDING
FROM dbo.HRENTHRS H
WHERE H.HE_FDATE = (SELECT MAX(L.HE_FDATE) FROM dbo.HRENTHRS L
    WHERE L.HE_EMPNBR = H.HE_EMPNBR AND L.HE_TYPE = H.HE_TYPE)
GO

-- Each employee's current hourly pay rate.
CREATE VIEW dbo.vwHR_DASH_HOURLYRATE
AS
SELECT S.SH_EMPNBR AS EMPNBR,
    CASE WHEN S.SH_SALCD = 'H' THEN S.SH_SALARY
        ELSE S.SH_SALARY / NULLIF(S.SH_WHRS * 52, 0) END AS RATE
FROM dbo.HR_SALARY_HISTORY S
WHERE S.SH_CURRENT = 1
GO

-- ---------------------------------------------------------------------------------------------
-- Employee counts of the supervisor's employees
-- ---------------------------------------------------------------------------------------------

-- How many active employees.
CREATE PROCEDURE dbo.spHR_getActiveEmpCount
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(2000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @emplist varchar(1000)
    EXEC dbo.spHR_getEmplistBasedOnDS @Serial, @UserID, @deptsec, @emplist OUTPUT
    SELECT @Result = CAST(COUNT(*) AS varchar(10))
    FROM dbo.HREMP E
    JOIN dbo.HR_DASHEMPLIST_WRK W ON W.TT_EMPNBR = E.ED_EMPNBR
    WHERE W.TT_WRKEMP = ISNULL(@UserID, '')
      AND (E.ED_LDAY IS NULL OR DATEDIFF(day, E.ED_LDAY, GETDATE()) <= 0)
    RETURN 0
END
GO

-- How many active employees were hired (ED_DOH) this year: the year's new hires still employed.
CREATE PROCEDURE dbo.spHR_getCurYearActiveEmpCount
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @emplist varchar(1000)
    EXEC dbo.spHR_getEmplistBasedOnDS @Serial, @UserID, @deptsec, @emplist OUTPUT
    SELECT @Result = CAST(COUNT(*) AS varchar(10))
    FROM dbo.HREMP E
    JOIN dbo.HR_DASHEMPLIST_WRK W ON W.TT_EMPNBR = E.ED_EMPNBR
    WHERE W.TT_WRKEMP = ISNULL(@UserID, '')
      AND (E.ED_LDAY IS NULL OR DATEDIFF(day, E.ED_LDAY, GETDATE()) <= 0)
      AND YEAR(E.ED_DOH) = YEAR(GETDATE())
    RETURN 0
END
GO

-- How many employees left this year: last day this year and past.
CREATE PROCEDURE dbo.spHR_getCurYearTermEmpCount
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @emplist varchar(1000)
    EXEC dbo.spHR_getEmplistBasedOnDS @Serial, @UserID, @deptsec, @emplist OUTPUT
    SELECT @Result = CAST(COUNT(*) AS varchar(10))
    FROM dbo.HREMP E
    JOIN dbo.HR_DASHEMPLIST_WRK W ON W.TT_EMPNBR = E.ED_EMPNBR
    WHERE W.TT_WRKEMP = ISNULL(@UserID, '')
      AND DATEDIFF(day, E.ED_LDAY, GETDATE()) > 0
      AND YEAR(E.ED_LDAY) = YEAR(GETDATE())
    RETURN 0
END
GO

-- The turnover ratio: employees who left this year per active employee (0 with none active).
-- One row (ActiveCount, TermCount, TurnOverRatio); @Result is the ratio.
CREATE PROCEDURE dbo.spHR_getTurnOverRatioSup
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @emplist varchar(1000)
    DECLARE @active int
    DECLARE @term int
    DECLARE @ratio decimal(18,2)
    EXEC dbo.spHR_getEmplistBasedOnDS @Serial, @UserID, @deptsec, @emplist OUTPUT
    SELECT @active = SUM(CASE WHEN E.ED_LDAY IS NULL OR DATEDIFF(day, E.ED_LDAY, GETDATE()) <= 0
            THEN 1 ELSE 0 END),
        @term = SUM(CASE WHEN DATEDIFF(day, E.ED_LDAY, GETDATE()) > 0 AND YEAR(E.ED_LDAY) = YEAR(GETDATE())
            THEN 1 ELSE 0 END)
    FROM dbo.HREMP E
    JOIN dbo.HR_DASHEMPLIST_WRK W ON W.TT_EMPNBR = E.ED_EMPNBR
    WHERE W.TT_WRKEMP = ISNULL(@UserID, '')
    SET @active = ISNULL(@active, 0)
    SET @term = ISNULL(@term, 0)
    SET @ratio = 0
    IF @active > 0
        SET @ratio = CAST(@term AS decimal(18,4)) / @active
    SELECT @active AS ActiveCount, @term AS TermCount, @ratio AS TurnOverRatio
    SET @Result = CAST(@ratio AS varchar(20))
    RETURN 0
END
GO

-- ---------------------------------------------------------------------------------------------
-- Vacation
-- ---------------------------------------------------------------------------------------------

-- The employee's vacation outstanding. One row (EMPNBR, ENTITLED, TAKEN, OUTSTANDING); @Result
-- is OUTSTANDING (0.00 for an unknown employee).
CREATE PROCEDURE dbo.spHR_getVACOuts
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    SELECT EMPNBR, CAST(ENTITLED AS decimal(18,2)) AS ENTITLED, CAST(TAKEN AS decimal(18,2)) AS TAKEN,
        CAST(ENTITLED - TAKEN AS decimal(18,2)) AS OUTSTANDING
    FROM dbo.vwHR_DASH_VACOUTS
    WHERE EMPNBR = @Empnbr
    SELECT @Result = CAST(CAST(ENTITLED - TAKEN AS decimal(18,2)) AS varchar(20))
    FROM dbo.vwHR_DASH_VACOUTS
    WHERE EMPNBR = @Empnbr
    SET @Result = ISNULL(@Result, '0.00')
    RETURN 0
END
GO

-- The employee's vacation still available: outstanding less the hours of the vacation requests
-- pending. One row (EMPNBR, OUTSTANDING, PENDING, AVAILABLE); @Result is AVAILABLE (0.00 for an
-- unknown employee).
CREATE PROCEDURE dbo.spHR_getVACOutsCalc
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @pending decimal(18,4)
    SELECT @pending = SUM(ISNULL(VT_TOTHRS, VT_HRS))
    FROM dbo.HR_VACTIMEOFF_REQ
    WHERE VT_EMPNBR = @Empnbr AND VT_REASON = 'VAC' AND ISNULL(VT_DELFLAG, 0) = 0
      AND ISNULL(VT_APPROVED, '') NOT IN ('APPROVED', 'REJECTED')
    SET @pending = ISNULL(@pending, 0)
    SELECT EMPNBR, CAST(ENTITLED - TAKEN AS decimal(18,2)) AS OUTSTANDING,
        CAST(@pending AS decimal(18,2)) AS PENDING,
        CAST(ENTITLED - TAKEN - @pending AS decimal(18,2)) AS AVAILABLE
    FROM dbo.vwHR_DASH_VACOUTS
    WHERE EMPNBR = @Empnbr
    SELECT @Result = CAST(CAST(ENTITLED - TAKEN - @pending AS decimal(18,2)) AS varchar(20))
    FROM dbo.vwHR_DASH_VACOUTS
    WHERE EMPNBR = @Empnbr
    SET @Result = ISNULL(@Result, '0.00')
    RETURN 0
END
GO

-- The employee's vacation time off to come: approved vacation requests not yet over, by start
-- date (EMPNBR, EMPNAME, FDATE, TDATE, HOURS). @Result is 'TABLE'.
CREATE PROCEDURE dbo.spHR_getVactimeOut
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    SELECT VT_EMPNBR AS EMPNBR, dbo.GetEMPName(VT_EMPNBR) AS EMPNAME, VT_FROM AS FDATE,
        VT_TO AS TDATE, CAST(ISNULL(VT_TOTHRS, VT_HRS) AS decimal(18,2)) AS HOURS
    FROM dbo.HR_VACTIMEOFF_REQ
    WHERE VT_EMPNBR = @Empnbr AND VT_REASON = 'VAC' AND ISNULL(VT_DELFLAG, 0) = 0
      AND VT_APPROVED = 'APPROVED' AND DATEDIFF(day, GETDATE(), ISNULL(VT_TO, VT_FROM)) >= 0
    ORDER BY VT_FROM
    SET @Result = 'TABLE'
    RETURN 0
END
GO

-- The total vacation outstanding of the supervisor's employees.
CREATE PROCEDURE dbo.spHR_getVACtimeOutsSup
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @emplist varchar(1000)
    EXEC dbo.spHR_getEmplistBasedOnDS @Serial, @UserID, @deptsec, @emplist OUTPUT
    SELECT @Result = CAST(CAST(ISNULL(SUM(V.ENTITLED - V.TAKEN), 0) AS decimal(18,2)) AS varchar(20))
    FROM dbo.vwHR_DASH_VACOUTS V
    JOIN dbo.HR_DASHEMPLIST_WRK W ON W.TT_EMPNBR = V.EMPNBR
    WHERE W.TT_WRKEMP = ISNULL(@UserID, '')
    RETURN 0
END
GO

-- The dollar value of the vacation outstanding of the supervisor's employees.
CREATE PROCEDURE dbo.spHR_getVACOutsDOLSup
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(2000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @emplist varchar(1000)
    EXEC dbo.spHR_getEmplistBasedOnDS @Serial, @UserID, @deptsec, @emplist OUTPUT
    SELECT @Result = CAST(CAST(ISNULL(SUM((V.ENTITLED - V.TAKEN) * R.RATE), 0) AS decimal(18,2)) AS varchar(20))
    FROM dbo.vwHR_DASH_VACOUTS V
    JOIN dbo.HR_DASHEMPLIST_WRK W ON W.TT_EMPNBR = V.EMPNBR
    JOIN dbo.vwHR_DASH_HOURLYRATE R ON R.EMPNBR = V.EMPNBR
    WHERE W.TT_WRKEMP = ISNULL(@UserID, '')
    RETURN 0
END
GO

-- The vacation of each of the supervisor's employees (EMPNBR, EMPNAME, ENTITLED, TAKEN,
-- OUTSTANDING). @Result is 'TABLE'.
CREATE PROCEDURE dbo.spHR_getALLVACtimeSup
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @emplist varchar(1000)
    EXEC dbo.spHR_getEmplistBasedOnDS @Serial, @UserID, @deptsec, @emplist OUTPUT
    SELECT V.EMPNBR, V.EMPNAME, CAST(V.ENTITLED AS decimal(18,2)) AS ENTITLED,
        CAST(V.TAKEN AS decimal(18,2)) AS TAKEN, CAST(V.ENTITLED - V.TAKEN AS decimal(18,2)) AS OUTSTANDING
    FROM dbo.vwHR_DASH_VACOUTS V
    JOIN dbo.HR_DASHEMPLIST_WRK W ON W.TT_EMPNBR = V.EMPNBR
    WHERE W.TT_WRKEMP = ISNULL(@UserID, '')
    ORDER BY V.EMPNBR
    SET @Result = 'TABLE'
    RETURN 0
END
GO

-- The employee's vacation requests by status: one row (PENDING, APPROVED, REJECTED).
-- @Result is 'TABLE'.
CREATE PROCEDURE dbo.spHR_getVacReqMetrics
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    SELECT ISNULL(SUM(CASE WHEN ISNULL(VT_APPROVED, '') NOT IN ('APPROVED', 'REJECTED') THEN 1 ELSE 0 END), 0) AS PENDING,
        ISNULL(SUM(CASE WHEN VT_APPROVED = 'APPROVED' THEN 1 ELSE 0 END), 0) AS APPROVED,
        ISNULL(SUM(CASE WHEN VT_APPROVED = 'REJECTED' THEN 1 ELSE 0 END), 0) AS REJECTED
    FROM dbo.HR_VACTIMEOFF_REQ
    WHERE VT_EMPNBR = @Empnbr AND VT_REASON = 'VAC' AND ISNULL(VT_DELFLAG, 0) = 0
    SET @Result = 'TABLE'
    RETURN 0
END
GO

-- The vacation requests of the supervisor's employees by status: one row (PENDING, APPROVED,
-- REJECTED). @Result is 'TABLE'.
CREATE PROCEDURE dbo.spHR_getVACReqMetricsSup
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @emplist varchar(1000)
    EXEC dbo.spHR_getEmplistBasedOnDS @Serial, @UserID, @deptsec, @emplist OUTPUT
    SELECT ISNULL(SUM(CASE WHEN ISNULL(R.VT_APPROVED, '') NOT IN ('APPROVED', 'REJECTED') THEN 1 ELSE 0 END), 0) AS PENDING,
        ISNULL(SUM(CASE WHEN R.VT_APPROVED = 'APPROVED' THEN 1 ELSE 0 END), 0) AS APPROVED,
        ISNULL(SUM(CASE WHEN R.VT_APPROVED = 'REJECTED' THEN 1 ELSE 0 END), 0) AS REJECTED
    FROM dbo.HR_VACTIMEOFF_REQ R
    JOIN dbo.HR_DASHEMPLIST_WRK W ON W.TT_EMPNBR = R.VT_EMPNBR
    WHERE W.TT_WRKEMP = ISNULL(@UserID, '') AND R.VT_REASON = 'VAC' AND ISNULL(R.VT_DELFLAG, 0) = 0
    SET @Result = 'TABLE'
    RETURN 0
END
GO

-- ---------------------------------------------------------------------------------------------
-- Sick time
-- ---------------------------------------------------------------------------------------------

-- The employee's sick time outstanding (0.00 for an unknown employee).
CREATE PROCEDURE dbo.spHR_getSickOuts
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    SELECT @Result = CAST(CAST(ENTITLED - TAKEN AS decimal(18,2)) AS varchar(20))
    FROM dbo.vwHR_DASH_SICKOUTS
    WHERE EMPNBR = @Empnbr
    SET @Result = ISNULL(@Result, '0.00')
    RETURN 0
END
GO

-- The employee's sick time off to come: approved sick requests not yet over, by start date
-- (EMPNBR, EMPNAME, FDATE, TDATE, HOURS). @Result is 'TABLE'.
CREATE PROCEDURE dbo.spHR_getSicktimeOut
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    SELECT VT_EMPNBR AS EMPNBR, dbo.GetEMPName(VT_EMPNBR) AS EMPNAME, VT_FROM AS FDATE,
        VT_TO AS TDATE, CAST(ISNULL(VT_TOTHRS, VT_HRS) AS decimal(18,2)) AS HOURS
    FROM dbo.HR_VACTIMEOFF_REQ
    WHERE VT_EMPNBR = @Empnbr AND VT_REASON = 'SICK' AND ISNULL(VT_DELFLAG, 0) = 0
      AND VT_APPROVED = 'APPROVED' AND DATEDIFF(day, GETDATE(), ISNULL(VT_TO, VT_FROM)) >= 0
    ORDER BY VT_FROM
    SET @Result = 'TABLE'
    RETURN 0
END
GO

-- The total sick time outstanding of the supervisor's employees.
CREATE PROCEDURE dbo.spHR_getSicktimeOutsSup
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(2000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @emplist varchar(1000)
    EXEC dbo.spHR_getEmplistBasedOnDS @Serial, @UserID, @deptsec, @emplist OUTPUT
    SELECT @Result = CAST(CAST(ISNULL(SUM(V.ENTITLED - V.TAKEN), 0) AS decimal(18,2)) AS varchar(20))
    FROM dbo.vwHR_DASH_SICKOUTS V
    JOIN dbo.HR_DASHEMPLIST_WRK W ON W.TT_EMPNBR = V.EMPNBR
    WHERE W.TT_WRKEMP = ISNULL(@UserID, '')
    RETURN 0
END
GO

-- The dollar value of the sick time outstanding of the supervisor's employees.
CREATE PROCEDURE dbo.spHR_getSickOutsDOLSup
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @emplist varchar(1000)
    EXEC dbo.spHR_getEmplistBasedOnDS @Serial, @UserID, @deptsec, @emplist OUTPUT
    SELECT @Result = CAST(CAST(ISNULL(SUM((V.ENTITLED - V.TAKEN) * R.RATE), 0) AS decimal(18,2)) AS varchar(20))
    FROM dbo.vwHR_DASH_SICKOUTS V
    JOIN dbo.HR_DASHEMPLIST_WRK W ON W.TT_EMPNBR = V.EMPNBR
    JOIN dbo.vwHR_DASH_HOURLYRATE R ON R.EMPNBR = V.EMPNBR
    WHERE W.TT_WRKEMP = ISNULL(@UserID, '')
    RETURN 0
END
GO

-- The sick time of each of the supervisor's employees (EMPNBR, EMPNAME, ENTITLED, TAKEN,
-- OUTSTANDING). @Result is 'TABLE'.
CREATE PROCEDURE dbo.spHR_getALLSicktimeSup
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @emplist varchar(1000)
    EXEC dbo.spHR_getEmplistBasedOnDS @Serial, @UserID, @deptsec, @emplist OUTPUT
    SELECT V.EMPNBR, V.EMPNAME, CAST(V.ENTITLED AS decimal(18,2)) AS ENTITLED,
        CAST(V.TAKEN AS decimal(18,2)) AS TAKEN, CAST(V.ENTITLED - V.TAKEN AS decimal(18,2)) AS OUTSTANDING
    FROM dbo.vwHR_DASH_SICKOUTS V
    JOIN dbo.HR_DASHEMPLIST_WRK W ON W.TT_EMPNBR = V.EMPNBR
    WHERE W.TT_WRKEMP = ISNULL(@UserID, '')
    ORDER BY V.EMPNBR
    SET @Result = 'TABLE'
    RETURN 0
END
GO

-- ---------------------------------------------------------------------------------------------
-- Hourly entitlements
-- ---------------------------------------------------------------------------------------------

-- The employee's hourly entitlements outstanding, all types together.
CREATE PROCEDURE dbo.spHR_getHrsOut
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    SELECT @Result = CAST(CAST(ISNULL(SUM(OUTSTANDING), 0) AS decimal(18,2)) AS varchar(20))
    FROM dbo.vwHR_DASH_HRSOUTS
    WHERE EMPNBR = @Empnbr
    RETURN 0
END
GO

-- The employee's hourly entitlements, one row a type (HE_TYPE, DESCRIPTION, FDATE, TDATE,
-- PREVIOUS, ENTITLED, TAKEN, OUTSTANDING). @Result is 'TABLE'.
CREATE PROCEDURE dbo.spHR_getAllHrsCols
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    SELECT HE_TYPE, dbo.GetCodeDesc(HE_TYPE, 'ADRE') AS DESCRIPTION, FDATE, TDATE,
        CAST(PREVIOUS AS decimal(18,2)) AS PREVIOUS, CAST(ENTITLED AS decimal(18,2)) AS ENTITLED,
        CAST(TAKEN AS decimal(18,2)) AS TAKEN, CAST(OUTSTANDING AS decimal(18,2)) AS OUTSTANDING
    FROM dbo.vwHR_DASH_HRSOUTS
    WHERE EMPNBR = @Empnbr
    ORDER BY HE_TYPE
    SET @Result = 'TABLE'
    RETURN 0
END
GO

-- The total hourly entitlements outstanding of the supervisor's employees.
CREATE PROCEDURE dbo.spHR_getHrsOutsSup
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @emplist varchar(1000)
    EXEC dbo.spHR_getEmplistBasedOnDS @Serial, @UserID, @deptsec, @emplist OUTPUT
    SELECT @Result = CAST(CAST(ISNULL(SUM(V.OUTSTANDING), 0) AS decimal(18,2)) AS varchar(20))
    FROM dbo.vwHR_DASH_HRSOUTS V
    JOIN dbo.HR_DASHEMPLIST_WRK W ON W.TT_EMPNBR = V.EMPNBR
    WHERE W.TT_WRKEMP = ISNULL(@UserID, '')
    RETURN 0
END
GO

-- The dollar value of the hourly entitlements outstanding of the supervisor's employees.
CREATE PROCEDURE dbo.spHR_getHrsOutsDOLSup
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @emplist varchar(1000)
    EXEC dbo.spHR_getEmplistBasedOnDS @Serial, @UserID, @deptsec, @emplist OUTPUT
    SELECT @Result = CAST(CAST(ISNULL(SUM(V.OUTSTANDING * R.RATE), 0) AS decimal(18,2)) AS varchar(20))
    FROM dbo.vwHR_DASH_HRSOUTS V
    JOIN dbo.HR_DASHEMPLIST_WRK W ON W.TT_EMPNBR = V.EMPNBR
    JOIN dbo.vwHR_DASH_HOURLYRATE R ON R.EMPNBR = V.EMPNBR
    WHERE W.TT_WRKEMP = ISNULL(@UserID, '')
    RETURN 0
END
GO

-- The hourly entitlements of each of the supervisor's employees, one row an employee and type
-- (EMPNBR, EMPNAME, HE_TYPE, FDATE, TDATE, PREVIOUS, ENTITLED, TAKEN, OUTSTANDING).
-- @Result is 'TABLE'.
CREATE PROCEDURE dbo.spHR_getALLHrsSup
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @emplist varchar(1000)
    EXEC dbo.spHR_getEmplistBasedOnDS @Serial, @UserID, @deptsec, @emplist OUTPUT
    SELECT V.EMPNBR, dbo.GetEMPName(V.EMPNBR) AS EMPNAME, V.HE_TYPE, V.FDATE, V.TDATE,
        CAST(V.PREVIOUS AS decimal(18,2)) AS PREVIOUS, CAST(V.ENTITLED AS decimal(18,2)) AS ENTITLED,
        CAST(V.TAKEN AS decimal(18,2)) AS TAKEN, CAST(V.OUTSTANDING AS decimal(18,2)) AS OUTSTANDING
    FROM dbo.vwHR_DASH_HRSOUTS V
    JOIN dbo.HR_DASHEMPLIST_WRK W ON W.TT_EMPNBR = V.EMPNBR
    WHERE W.TT_WRKEMP = ISNULL(@UserID, '')
    ORDER BY V.EMPNBR, V.HE_TYPE
    SET @Result = 'TABLE'
    RETURN 0
END
GO

-- ---------------------------------------------------------------------------------------------
-- Overtime, comp time and time requests
-- ---------------------------------------------------------------------------------------------

-- The employee's comp time outstanding: overtime earned less comp time taken.
CREATE PROCEDURE dbo.spHR_getOTOuts
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    SELECT @Result = CAST(CAST(ISNULL(SUM(CASE WHEN AD_REASON LIKE 'OT%' THEN AD_HRS
            WHEN AD_REASON LIKE 'CT%' THEN -AD_HRS ELSE 0 END), 0) AS decimal(18,2)) AS varchar(20))
    FROM dbo.HR_ATTENDANCE
    WHERE AD_EMPNBR = @Empnbr
    RETURN 0
END
GO

-- The employee's overtime earned and comp time taken: one row (EARNED, TAKEN).
-- @Result is 'TABLE'.
CREATE PROCEDURE dbo.spHR_getComptime
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    SELECT CAST(ISNULL(SUM(CASE WHEN AD_REASON LIKE 'OT%' THEN AD_HRS ELSE 0 END), 0) AS decimal(18,2)) AS EARNED,
        CAST(ISNULL(SUM(CASE WHEN AD_REASON LIKE 'CT%' THEN AD_HRS ELSE 0 END), 0) AS decimal(18,2)) AS TAKEN
    FROM dbo.HR_ATTENDANCE
    WHERE AD_EMPNBR = @Empnbr
    SET @Result = 'TABLE'
    RETURN 0
END
GO

-- The employee's time requests (every reason but VAC) by status: one row (PENDING, APPROVED,
-- REJECTED). @Result is 'TABLE'.
CREATE PROCEDURE dbo.spHR_getTimeReqMetrics
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    SELECT ISNULL(SUM(CASE WHEN ISNULL(VT_APPROVED, '') NOT IN ('APPROVED', 'REJECTED') THEN 1 ELSE 0 END), 0) AS PENDING,
        ISNULL(SUM(CASE WHEN VT_APPROVED = 'APPROVED' THEN 1 ELSE 0 END), 0) AS APPROVED,
        ISNULL(SUM(CASE WHEN VT_APPROVED = 'REJECTED' THEN 1 ELSE 0 END), 0) AS REJECTED
    FROM dbo.HR_VACTIMEOFF_REQ
    WHERE VT_EMPNBR = @Empnbr AND ISNULL(VT_REASON, '') <> 'VAC' AND ISNULL(VT_DELFLAG, 0) = 0
    SET @Result = 'TABLE'
    RETURN 0
END
GO

-- The time requests (every reason but VAC) of the supervisor's employees by status: one row
-- (PENDING, APPROVED, REJECTED). @Result is 'TABLE'.
CREATE PROCEDURE dbo.spHR_getTimeReqMetricsSup
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr varchar(10),
    @deptsec varchar(4000),
    @IsDaily bit,
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @emplist varchar(1000)
    EXEC dbo.spHR_getEmplistBasedOnDS @Serial, @UserID, @deptsec, @emplist OUTPUT
    SELECT ISNULL(SUM(CASE WHEN ISNULL(R.VT_APPROVED, '') NOT IN ('APPROVED', 'REJECTED') THEN 1 ELSE 0 END), 0) AS PENDING,
        ISNULL(SUM(CASE WHEN R.VT_APPROVED = 'APPROVED' THEN 1 ELSE 0 END), 0) AS APPROVED,
        ISNULL(SUM(CASE WHEN R.VT_APPROVED = 'REJECTED' THEN 1 ELSE 0 END), 0) AS REJECTED
    FROM dbo.HR_VACTIMEOFF_REQ R
    JOIN dbo.HR_DASHEMPLIST_WRK W ON W.TT_EMPNBR = R.VT_EMPNBR
    WHERE W.TT_WRKEMP = ISNULL(@UserID, '') AND ISNULL(R.VT_REASON, '') <> 'VAC'
      AND ISNULL(R.VT_DELFLAG, 0) = 0
    SET @Result = 'TABLE'
    RETURN 0
END
GO

-- ---------------------------------------------------------------------------------------------
-- The dashboard items: one for each code DashboardItems.GetWidget knows, computed by the
-- procedure whose name fits it.
-- ---------------------------------------------------------------------------------------------
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('EMP_COMPTIME_OS', 'Comp time outstanding', 'spHR_getOTOuts', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('EMP_HRLY_OS', 'Hourly entitlements outstanding', 'spHR_getHrsOut', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('EMP_SICK_COLS', 'Sick time off to come', 'spHR_getSicktimeOut', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('EMP_SICK_OS', 'Sick time outstanding', 'spHR_getSickOuts', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('EMP_TIME_REQ', 'Time requests', 'spHR_getTimeReqMetrics', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('EMP_TOT_ERN_COMP_TKN', 'Overtime earned and comp time taken', 'spHR_getComptime', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('EMP_VAC_CALC', 'Vacation available after pending requests', 'spHR_getVACOutsCalc', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('EMP_VAC_COLS', 'Vacation time off to come', 'spHR_getVactimeOut', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('EMP_VAC_OS', 'Vacation outstanding', 'spHR_getVACOuts', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('EMP_VAC_REQ', 'Vacation requests', 'spHR_getVacReqMetrics', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('SUP_ACT_EMP_COUNT', 'Active employees', 'spHR_getActiveEmpCount', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('SUP_CURR_NEWHIRES', 'New hires this year', 'spHR_getCurYearActiveEmpCount', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('SUP_CURR_TERMS', 'Terminations this year', 'spHR_getCurYearTermEmpCount', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('SUP_HRLY_OS', 'Employees'' hourly entitlements outstanding', 'spHR_getHrsOutsSup', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('SUP_HRLY_OS_DOL', 'Employees'' hourly entitlements outstanding ($)', 'spHR_getHrsOutsDOLSup', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('SUP_SICK_OS', 'Employees'' sick time outstanding', 'spHR_getSicktimeOutsSup', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('SUP_SICK_OS_DOL', 'Employees'' sick time outstanding ($)', 'spHR_getSickOutsDOLSup', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('SUP_TIME_REQ', 'Employees'' time requests', 'spHR_getTimeReqMetricsSup', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('SUP_TURNOVR_RATIO', 'Turnover ratio', 'spHR_getTurnOverRatioSup', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('SUP_VAC_OS', 'Employees'' vacation outstanding', 'spHR_getVACtimeOutsSup', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('SUP_VAC_OS_DOL', 'Employees'' vacation outstanding ($)', 'spHR_getVACOutsDOLSup', 1)
INSERT INTO dbo.HR_DASHBOARD_ITEM (DB_ITEMCODE, DB_ITEMNAME, DB_FORMULA, DB_ISSP) VALUES ('SUP_VAC_REQ', 'Employees'' vacation requests', 'spHR_getVACReqMetricsSup', 1)
GO
