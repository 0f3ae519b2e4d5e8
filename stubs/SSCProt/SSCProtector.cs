// Stand-in for the Protected Sentry licensing component's SSCProt.SSCProtector, which cannot be had here.
// It only hands back what its own fields hold: it activates, validates and grants nothing.
namespace SSCProt
{
    public class SSCProtector
    {
        public string UserEMail = "", HostProductName = "", CoName = "";
        public int ExpireYear, ExpireMonth, ExpireDay, ExpireHour, ExpireMinute;
        public bool IsTimeBomb;
        public int ExecutionsRemaining;
        public bool ExecutionsLimited;

        public void GetUserEMail(ref string email) { email = UserEMail; }

        public void GetHostProductName(ref string name) { name = HostProductName; }

        public void GetCoName(ref string name) { name = CoName; }

        public void GetExpirePeriodDate(ref int year, ref int month, ref int day, ref int hour, ref int minute, ref bool isTimeBomb)
        {
            year = ExpireYear; month = ExpireMonth; day = ExpireDay;
            hour = ExpireHour; minute = ExpireMinute; isTimeBomb = IsTimeBomb;
        }

        public void GetExecutionsRemaining(ref int remaining, ref bool limited)
        {
            remaining = ExecutionsRemaining; limited = ExecutionsLimited;
        }
    }
}
