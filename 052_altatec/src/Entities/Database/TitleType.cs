/*
 * Enum of the two academic title values, Dr and Prof, numbered 0 and 1.
 */
namespace altatec.Entities.Database
{
    public enum TitleType
    {
        Dr,
        Prof
    }
}
