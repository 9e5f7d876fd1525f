/*
 * Maps rows of the serverdrucker table, keyed by the Nummer column, onto an Entity subclass with
 * five registered columns and no relations.
 */
using altatec.Database.Entities;

namespace altatec.DBObjects
{
    public class ServerDrucker : Entity
    {
        public ServerDrucker(int id)
            : base("serverdrucker", "Nummer", id)
        {
        }

        public ServerDrucker()
            : this(-1)
        {
        }

        protected override void loadRelations()
        {
        }

        protected override void addAttributes()
        {
            _attributes.Add("Nummer".ToLower(), new Attribute(null, "Nummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("DruckerName".ToLower(), new Attribute(null, "DruckerName", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("DruckerNameLang".ToLower(), new Attribute(null, "DruckerNameLang", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // The key "anzeigenjn" is paired with an Attribute named "FB2", so for this one entry
            // the lookup key and the Attribute's name differ.
            _attributes.Add("AnzeigenJN".ToLower(), new Attribute(null, "FB2", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("Sort".ToLower(), new Attribute(null, "Sort", MySql.Data.MySqlClient.MySqlDbType.Int16));
        }
    }
}
