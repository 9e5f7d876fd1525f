/*
 * Enum of gender values, with Unknown as a third choice beside the two others.
 */
namespace altatec.Entities.Database
{
     public enum GenderType
     {
         Male,
         Female,
         Unknown
     }
}
