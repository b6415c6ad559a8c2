using System;

namespace TelsaVio
{
    /// <summary>
    /// One row of ESSUtil.GetOtherTimeOff: an attendance record or a request not yet approved.
    /// The property names are the column aliases of its query.
    /// </summary>
    public class OtherTimeOff
    {
        public string NameAndNumber { get; set; }
        public DateTime? From { get; set; }
        public DateTime? TO { get; set; }
        public string Reason { get; set; }
        public decimal? Hours { get; set; }
        public string STATUS { get; set; }
        public string LOA { get; set; }
        public string Source { get; set; }
        public int? EMPNBR { get; set; }
        public string Name { get; set; }
    }
}
