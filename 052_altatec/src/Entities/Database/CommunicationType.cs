/*
 * Plain enum of communication channel kinds, numbered from zero in declaration order.
 */
namespace altatec.Entities.Database
{
    public enum CommunicationType
    {
        Phone,
        Fax,
        Mobile,
        Mail,
        PhoneExtension
    }
}
