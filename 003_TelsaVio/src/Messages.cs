/*
 * Builds a fixed lookup table of user-facing validation and status messages and returns the one
 * whose StatusCode matches a given integer. GetMessage builds a new list of sixteen Messages
 * entries on every call, filters it by StatusCode and returns the single match, or null when none
 * matches. Entries mix ObjectState constants with literal numbers as codes, so the ObjectState
 * values and the literals together must stay distinct for the lookup to work.
 */
using System.Collections.Generic;
using System.Linq;

namespace TelsaVio
{
    public class Messages
    {
        public int StatusCode { set; get; }
        public string ErrorCode { set; get; }
        public string Message { set; get; }
        public string MessageType { set; get; }
        public bool MessageConfirm { set; get; }       
        /// <summary>
        /// Set true only on the BV and SV entries, whose text carries ~startdate~ or ~enddate~
        /// tokens that GetMessage leaves in place.
        /// </summary>
        public bool DynamictMessage { set; get; }
        /// <summary>
        /// Never assigned in GetMessage, so it is null on every entry it returns.
        /// </summary>
        public string SendAction { set; get; }

        /// <summary>
        /// Each call allocates the whole table, so the returned object is a fresh instance that a
        /// caller can change without affecting later lookups.
        /// </summary>
        public static Messages GetMessage(int code)
        {
            // These two questions become the Message text of the weekend (xW) and holiday (xH)
            // entries.
            string Csat = "Do you want to exclude weekends?";
            string Cph = "Do you want to exclude holidays?";

            var strList = new List<Messages>();
            // w and h are never reassigned, so the xW and xH entries always ask for confirmation,
            // as do the O and HPD entries through their literal true.
            bool w = true;
            bool h = true;

            strList.Add(new Messages()
            {
                ErrorCode = "OK",
                StatusCode = ObjectState.Unchanged,
                Message = "OK",
                MessageType = "",
                MessageConfirm = false,
                DynamictMessage = false
            });

            // DynamictMessage is not set here and keeps its default of false, matching the other
            // fixed-text entries.
            strList.Add(new Messages()
            {
                ErrorCode = "Failed",
                StatusCode = ObjectState.Detached,
                Message = "Failed",
                MessageType = "",
                MessageConfirm = false
            });

            strList.Add(new Messages()
            {
                ErrorCode = "xW",
                StatusCode = ObjectState.HasWeekend,
                Message = Csat,
                MessageType = "W",
                MessageConfirm = w,
                DynamictMessage = false
            });

            strList.Add(new Messages()
            {
                ErrorCode = "xH",
                StatusCode = ObjectState.HasHoliday,
                Message = Cph,
                MessageType = "H",
                MessageConfirm = h,
                DynamictMessage = false
            });

            strList.Add(new Messages()
            {
                ErrorCode = "D",
                StatusCode = ObjectState.RequestExist,
                Message = "This is a Duplicate Request.",
                MessageType = "D",
                MessageConfirm = false,
                DynamictMessage = false
            });

            strList.Add(new Messages()
            {
                ErrorCode = "DA",
                StatusCode = ObjectState.APPROVED,
                Message = "This is an approved Request.",
                MessageType = "DA",
                MessageConfirm = false,
                DynamictMessage = false
            });

            strList.Add(new Messages()
            {
                ErrorCode = "O",
                StatusCode = ObjectState.Overlaps,
                Message = "This is an overlapping Request.",
                MessageType = "O",
                MessageConfirm = true,
                DynamictMessage = false
            });

            // A literal code such as 106 is matched exactly like an ObjectState constant, so it
            // must not equal any ObjectState value used elsewhere in the table.
            strList.Add(new Messages()
            {
                ErrorCode = "HPD",
                StatusCode = 106,
                Message = "This request Exceeds Hours Per day.",
                MessageType = "HPD",
                MessageConfirm = true,
                DynamictMessage = false
            });

            strList.Add(new Messages()
            {
                ErrorCode = "FG",
                StatusCode = ObjectState.Dateerror,
                Message = "To Date must be greater than from date.",
                MessageType = "Date",
                MessageConfirm = false,
                DynamictMessage = false
            });

            // No substitution happens in this method; the ~startdate~ token reaches the caller
            // unchanged.
            strList.Add(new Messages()
            {
                ErrorCode = "BV",
                StatusCode = 108,
                Message = "Your request must start from the beginning of your vacation year: ~startdate~",
                MessageType = "Date",
                MessageConfirm = false,
                DynamictMessage = true
            });


            strList.Add(new Messages()
            {
                ErrorCode = "SV",
                StatusCode = 109,
                Message = "Your request must start and end in the same vacation year: ~startdate~ - ~enddate~ ",
                MessageType = "Date",
                MessageConfirm = false,
                DynamictMessage=true
            });

            strList.Add(new Messages()
            {
                ErrorCode = "NVE",
                StatusCode = 110,
                Message = "Employee does not have vacation entitlement",
                MessageType = "Date",
                MessageConfirm = false,
                DynamictMessage = false
            });

            strList.Add(new Messages()
            {
                ErrorCode = "APN",
                StatusCode = 111,
                Message = "You must select an action!",
                MessageType = "APPAC",
                MessageConfirm = false,
                DynamictMessage = false
            });

            strList.Add(new Messages()
            {
                ErrorCode = "SR",
                StatusCode = ObjectState.NOSuperEmail,
                Message = "Supervisor is required.",
                MessageType = "Supervisor",
                MessageConfirm = false,
                DynamictMessage = false
            });

            strList.Add(new Messages()
            {
                ErrorCode = "ZH",
                StatusCode = ObjectState.ZeroHrs,
                Message = "Zero hour request is not allowed.",
                MessageType = "Hours",
                MessageConfirm = false,
                DynamictMessage = false
            });

            strList.Add(new Messages()
            {
                ErrorCode = "ZD",
                StatusCode = ObjectState.HasNoWorkingDays,
                Message = "You cannot make a 0 day request.",
                MessageType = "Days",
                MessageConfirm = false,
                DynamictMessage = false
            });

            // The code is compared against StatusCode only; ErrorCode and MessageType play no part
            // in the match.
            IEnumerable<Messages> query
             = from m in strList
                   where m.StatusCode == code
                   select m;

            // SingleOrDefault returns null when no entry has the code and throws
            // InvalidOperationException if two entries share it. For example, GetMessage(110)
            // returns the NVE entry and GetMessage(-1) returns null.
            return query.SingleOrDefault<Messages>();

        }
    }
}
