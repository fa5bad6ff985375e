/*
 * Lists card lifecycle states, numbered from zero with NotInitialized.
 */
namespace SIAELib.SmartCardLibrary
{
    public enum SmartCardStatus
    {
        NotInitialized = 0,
        Initialized = 1,
        PinVerified = 2,
        Locked = 3,
        Released = 4,
        Critical = 5,
        CardNotInserted = 6
    }
}
