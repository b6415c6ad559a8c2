namespace TelsaVio
{
    /// <summary>
    /// Values for BaseEntity.ObjectState after a validation; each is the StatusCode of its text in
    /// Messages.GetMessage.
    /// </summary>
    public static class ObjectState
    {
        public const int Unchanged = 0;
        public const int Detached = -1;
        public const int HasWeekend = 101;
        public const int HasHoliday = 102;
        public const int RequestExist = 103;
        public const int APPROVED = 104;
        public const int Overlaps = 105;
        public const int Dateerror = 107;
        public const int NOSuperEmail = 112;
        public const int ZeroHrs = 113;
        public const int HasNoWorkingDays = 114;
    }
}
