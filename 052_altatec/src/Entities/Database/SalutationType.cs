/*
 * Enum of the two salutation values, Mr and Mrs, numbered 0 and 1.
 */
namespace altatec.Entities.Database
{
    public enum SalutationType
    {
        Mr,
        Mrs
    }
}
