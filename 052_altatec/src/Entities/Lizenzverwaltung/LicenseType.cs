/*
 * Enum of license kinds: bound to a device or to a user.
 */
namespace altatec.Entities.Lizenzverwaltung
{
    public enum LicenseType
    {
        Device,
        User
    }

}
