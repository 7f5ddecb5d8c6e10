/*
 * Repeat intervals coded so the tens digit marks day, week, month or year.
 */
namespace iPhoneImportSyncGuide
{
    public enum RepeatTypes
    {
        None = 0,
        EveryDay = 11,
        EveryWeek = 21,
        Every2Weeks = 22,
        EveryMonth = 31,
        EveryYear = 41
    }
}
