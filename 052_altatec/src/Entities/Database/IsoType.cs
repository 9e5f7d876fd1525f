/*
 * Enum selecting which ISO code form to use; values number from zero.
 */
namespace altatec.Entities.Database
{
    public enum IsoType
    {
        Iso2,
        Iso3,
        IsoNumeric,
        IsoLong
    }
}
