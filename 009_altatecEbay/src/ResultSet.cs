using System;
using System.Collections.Generic;
using System.Data;
using altatec.Database.Entities;

namespace altatec.DBObjects
{
    /// <summary>
    /// The records of one table that a WHERE clause selects, each loaded as its entity
    /// (EbayManager: categories already in ecommerce_warengruppen).
    /// </summary>
    public class ResultSet<T> : List<T> where T : Entity, new()
    {
        public void Select(string where)
        {
            T probe = new T();
            DataTable table = Core.DB.ExecuteDataTable(string.Format("SELECT {0} FROM {1} WHERE {2}", probe.PrimaryKeyColumn, probe.TableName, where));
            foreach (DataRow row in table.Rows)
            {
                T entity = new T();
                entity.load(Convert.ToInt32(row[0]));
                Add(entity);
            }
        }
    }
}
