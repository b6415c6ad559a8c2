/*
 * Two-state status enum numbered from 1, so the default value 0 names no member.
 */
namespace TelsaVio
{
    public enum GenericStatus
    {
        Active = 1,
        Inactive = 2
    }
}
