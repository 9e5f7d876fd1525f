/*
 * Contract for entities offering Update, given an insert flag, and Delete, both returning bool.
 */
namespace altatec.Entities.Database
{
    public interface IEntitie
    {
        bool Update(bool insert);
        bool Delete();
    }
}
