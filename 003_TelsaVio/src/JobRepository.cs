/*
 * Reads and writes employee job-history rows (HR_JOB_HISTORY) through a LINQ to SQL data context,
 * either one passed in or one made by INFOHRDBDataContext.CreateContext. Single-record reads and
 * writes go through the inherited Repository members (GetById, GetAll, InsertOnSubmit,
 * DeleteOnSubmit, SubmitChanges). Job codes, descriptions and job tables come from raw SQL run by
 * a separate DBUtility, which joins HR_JOB_HISTORY to HRJOB on rows flagged JH_CURRENT = 1. The
 * per-employee helpers build on GetCurrentJobs(int), and GetReportingAuthority chains a
 * default-job lookup, a fallback job and the choice of one of four reporting-authority fields. The
 * instance owns _ctx and disposes it at most once.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Data.Linq;
using System.Data.Linq.Mapping;
using System.Web.Configuration;
using BRADEZADataAccess;

namespace TelsaVio
{
    public class JobRepository : Repository<HR_JOB_HISTORY>, IDisposable
    {
        /// <summary>
        /// UpdateJob and Dispose act on this context; every constructor sets it, either from its
        /// argument or by creating a new one.
        /// </summary>
        private INFOHRDBDataContext _ctx;
        private IntPtr handle;
        private bool disposed = false;

        /// <summary>
        /// Pass through the constructor to the base.
        /// </summary>
        /// <param name="ctx"></param>
        public JobRepository(INFOHRDBDataContext ctx)
            : base(ctx)
        {
            SetContext(ctx);
        }

        public JobRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }

        /// <summary>
        /// With readonlydb true, object tracking is switched off, so LINQ to SQL will not track
        /// changes to loaded rows and cannot submit them. GetReportingAuthority uses this form
        /// because it only reads.
        /// </summary>
        public JobRepository(bool readonlydb)
        {
             _ctx = INFOHRDBDataContext.CreateContext();
             if (readonlydb)
             {
                 _ctx.ObjectTrackingEnabled = false;
             }
        }

        /// <summary>
        /// Also stores the caller's session values. EmpNbr is later parsed as an int by the
        /// parameterless GetCurrentJobs.
        /// </summary>
        public JobRepository(INFOHRDBDataContext ctx, string serial, string empnbr, string loginempnbr, string userid, bool c)
            : base(ctx)
        {
            SetContext(ctx);
            Serial = serial;
            UserID = userid;
            EmpNbr = empnbr;
            LoginEmpnbr = loginempnbr;
            Commit = c;
           
        }

        public JobRepository(string serial, string empnbr, string loginempnbr, string userid, bool c)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            Serial = serial;
            UserID = userid;
            EmpNbr = empnbr;
            LoginEmpnbr = loginempnbr;
            Commit = c;

        }
        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }

        public HR_JOB_HISTORY GetJob(int id)
        {
            return GetById(id);
        }

        public List<HR_JOB_HISTORY> GetJobs()
        {
            return GetAll().ToList();
        }

        /// <summary>
        /// Submits at once, so the insert is written before returning. The result is always 1, and
        /// failures surface only as exceptions from SubmitChanges.
        /// </summary>
        public int AddJob(HR_JOB_HISTORY j)
        {           
            InsertOnSubmit(j);
            SubmitChanges();
            return 1;
        }

        public int UpdateJob(HR_JOB_HISTORY j)
        {
            try
            {
                // Attach registers the detached record so SubmitChanges can write it. An Attach
                // exception for a record this context tracks is ignored and the submit still runs.
                _ctx.HR_JOB_HISTORies.Attach(j);
                // KeepCurrentValues reloads the database row as the original state but keeps the
                // values in j. The submit then sees j's fields as changes against the stored row.
                _ctx.Refresh(RefreshMode.KeepCurrentValues, j);
            }
            catch (Exception ex)
            {
                // GetOriginalEntityState returns null for an entity the table does not track, so
                // only failures for untracked records are rethrown.
                if (_ctx.HR_JOB_HISTORies.GetOriginalEntityState(j) == null) throw;
            }
            _ctx.SubmitChanges();
            return 1;
        }
        public List<HR_JOB_HISTORY> GetCurrentJobs()
        {
            // EmpNbr must already be set by a session constructor and hold digits; otherwise
            // int.Parse throws.
            return GetCurrentJobs(int.Parse(EmpNbr));            
        }

        public string GetEmployeeLatestCurrentJob(int empnbr)
        {
            // The join keeps only current jobs. Ordering by JH_SDATE descending makes top 1 the
            // current job with the latest start date.
            string sql = "select top 1 job.JB_CODE from HR_JOB_HISTORY jh, HRJOB job where jh.JH_JOB = job.JB_CODE and jh.JH_EMPNBR = " + empnbr + " and JH_CURRENT = 1 order by jh.JH_SDATE desc ";
            BRADEZADataAccess.DBUtility dbUtility = new DBUtility();
            return Helpers.GetString(dbUtility.ExecuteScalar(sql));
        }

        public string GetEmployeeLatestCurrentJobDesc(int empnbr)
        {
            // Same selection as GetEmployeeLatestCurrentJob, but returns the description after
            // passing it through the database function dbo.InitCap.
            string sql = "select top 1 dbo.InitCap(job.JB_DESCR) as JB_DESCR  from HR_JOB_HISTORY jh, HRJOB job where jh.JH_JOB = job.JB_CODE and jh.JH_EMPNBR = " + empnbr + " and JH_CURRENT = 1 order by jh.JH_SDATE desc ";
            BRADEZADataAccess.DBUtility dbUtility = new DBUtility();
            return Helpers.GetString(dbUtility.ExecuteScalar(sql));
        }
        public HR_JOB_HISTORY GetEmployeJobByJobCode(int empnbr, string jobcode="Default")
        {
            // "Default" is a sentinel. It is replaced by the code of a current job whose
            // JH_POSITION_CONTROL is 'YES'.
            if (jobcode == "Default" )
            {
                jobcode = GetDefaultEmployeeJob(empnbr);
            }
            var jobs = GetCurrentJobs(empnbr).Where(j => j.JH_JOB == jobcode);
            // SingleOrDefault gives null when no current job has this code. It throws if two
            // current rows for the employee share the code.
            return jobs.SingleOrDefault();
        }
        /// <summary>
        /// Example: repauthnbr 2 and JH_REPTAU2 = 345 returns 345. If JH_REPTAU2 is null it throws,
        /// and repauthnbr 5 throws "does not exist". Zero is returned only when the employee has no
        /// current job.
        /// </summary>
        public static int GetReportingAuthority(int empnbr, int repauthnbr = 1, string defaultjob = "Default")
        {
            using (JobRepository dbpjob = new JobRepository(true))
            {
                var j = dbpjob.GetEmployeJobByJobCode(empnbr, defaultjob);
                if (j == null)
                {
                    //so no default , get the firs one looked up by user
                    var jobs = dbpjob.GetCurrentJobs(empnbr);
                    // With no ordering applied, this is whichever current row the query yields
                    // first.
                    j = jobs.FirstOrDefault();
                }
                if (j != null)
                {
                    if (repauthnbr == 1)
                    {
                        if (j.JH_REPTAU == null)
                        {
                            throw new Exception("Reporting Authoritory number " + repauthnbr + " is not set in info:HR Position screen");
                        }
                        return j.JH_REPTAU.Value;
                    }
                    else if (repauthnbr == 2)
                    {
                        if (j.JH_REPTAU2 == null)
                        {
                            throw new Exception("Reporting Authoritory number " + repauthnbr +
                                                " is not set in info:HR Position screen");
                        }

                        return j.JH_REPTAU2.Value;
                    }
                    else if (repauthnbr == 3)
                    {
                        if (j.JH_REPTAU3 == null)
                        {
                            throw new Exception("Reporting Authoritory number " + repauthnbr +
                                                " is not set in info:HR Position screen");
                        }

                        return j.JH_REPTAU3.Value;
                    }
                    else if (repauthnbr == 4)
                    {
                        if (j.JH_REPTAU4 == null)
                        {
                            throw new Exception("Reporting Authoritory number " + repauthnbr +
                                                " is not set in info:HR Position screen");
                        }

                        return j.JH_REPTAU4.Value;
                    }
                    else
                    {
                        throw new Exception("Reporting Authoritory number " + repauthnbr +
                                                " does not exist");
                    }
                }
            }

            return 0;
        }
        /// <summary>
        /// Returns code, description and position-control flag for each current job, newest start
        /// date first. Jobs with the same start date are ordered by description.
        /// </summary>
        public DataTable GetEmployeeJobs(int empnbr)
        {
            string sql = "select job.JB_CODE, job.JB_DESCR, jh.JH_POSITION_CONTROL  from HR_JOB_HISTORY jh, HRJOB job where jh.JH_JOB = job.JB_CODE and jh.JH_EMPNBR = " + empnbr + " and JH_CURRENT = 1 order by jh.JH_SDATE desc, job.JB_DESCR";
            BRADEZADataAccess.DBUtility dbUtility = new DBUtility();
            return dbUtility.ExecuteReader(sql);
        }
        public string GetDefaultEmployeeJob(int empnbr)
        {
            string sql = "select top 1 job.JB_CODE from HR_JOB_HISTORY jh, HRJOB job where jh.JH_JOB = job.JB_CODE and jh.JH_EMPNBR = " + empnbr + " and JH_CURRENT = 1 and jh.JH_POSITION_CONTROL = 'YES' ";
            BRADEZADataAccess.DBUtility dbUtility = new DBUtility();
            return Helpers.GetString(dbUtility.ExecuteScalar(sql));
        }
        public List<HR_JOB_HISTORY> GetCurrentJobs(int empnbr)
        {
            // Deferred query: filtering runs against the database when ToList is called.
            var jobs = GetAll().Where(j => j.JH_CURRENT == true && j.JH_EMPNBR == empnbr);
            if (jobs == null)
            {
                return null;
            }
            return jobs.ToList();
        }

        public double GetOnlyOneJobHoursPerDay(int empnbr)
        {
            // Only current jobs with positive daily hours count. The one with the latest
            // JH_ENDDATE is chosen. Example: rows with (end later, 6 hours) and (end earlier, 8
            // hours) give 6.
            var jobs = GetAll().Where(j => (j.JH_CURRENT == true) && (j.JH_EMPNBR == empnbr) && (j.JH_DHRS > 0)).OrderByDescending(j => j.JH_ENDDATE);
            if (jobs == null)
            {
                return 0;
            }
            var jobslist = jobs.ToList();
            double hrs = 0.0;
            // An empty list leaves hrs at 0.0.
            if (jobslist.Count > 0 && jobslist[0].JH_DHRS != null)
            { 
                hrs = Convert.ToDouble(jobslist[0].JH_DHRS.Value);
            }
            return hrs;
        }

        public double SumOfHoursPerDay(int empnbr)
        {
            
            // Every current job must have JH_DHRS set, since .Value throws on null. Example:
            // current jobs of 4 and 3.5 hours give 7.5, and no current jobs gives 0.
            double? sumhrs = GetCurrentJobs(empnbr).Select(j => ((double)j.JH_DHRS.Value)).Sum();

            if (sumhrs != null )
            {
                return sumhrs.Value;
            }
            return 0;
        }

        public bool HasMultiPosition(int empnbr)
        {
            var jobs = GetCurrentJobs(empnbr);
            // Two or more current jobs count as multiple positions.
            var no = jobs.Count();
            if (no > 1)
            {
                return true;
            }
            
            return false;
        }

        public bool HasCurrentPosition(int empnbr)
        {
            var jobs = GetCurrentJobs(empnbr);
            var no = jobs.Count();
            // One current job is enough.
            if (no >= 1)
            {
                return true;
            }

            return false;
        }

        public int DeleteJob(int id)
        {
            var j = GetById(id);
            // Deletion is submitted immediately, and the result is always 1.
            DeleteOnSubmit(j, false);
            SubmitChanges();
            return 1;

        }


        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        // Protected implementation of Dispose pattern.
        protected virtual void Dispose(bool disposing)
        {
            // A second call does nothing, so the context is disposed at most once.
            if (disposed)
                return;

            if (disposing)
            {
                // Free any other managed objects here.
                try
                {
                    // Exceptions from disposing the context are swallowed, so the disposed flag is
                    // still set.
                    _ctx.Dispose();
                }
                catch (Exception ex)
                {
                    
                }
            }

            disposed = true;
        }

        /// <summary>
        /// Runs only if Dispose was never called. It passes false, so _ctx is not touched from the
        /// finalizer.
        /// </summary>
        ~JobRepository()
        {
            // Do not re-create Dispose clean-up code here.
            Dispose(false);
        }
    }


}
