using System;
using MySql.Data.MySqlClient;

namespace altatec.Database.Entities
{
    public interface IAttribute
    {
        /// <summary>
        /// Wert bzw. Wertreferenz zurückgeben
        /// </summary>
        /// <returns>Value/Object Reference</returns>
        object getValue();

        string getValueForSQL();

        void setValue(object value);
    }

    public class Attribute : IAttribute
    {
        protected string _name;
        protected object _propertyMapping;
        protected object _value;
        protected MySqlDbType _dataType;
        protected bool _notNull;
        protected object _defaultValue;
        protected bool _isPrimaryKey;

        /// <summary>
        /// The name.
        /// </summary>
        public string Name
        {
            get { return this._name; }
        }
        /// <summary>
        /// Datentyp am MySql Server.
        /// </summary>
        /// <returns>
        /// The type.
        /// </returns>
        public MySqlDbType DataType()
        {
            return this._dataType;
        }

		public bool IsPrimaryKey {
			get {
				return this._isPrimaryKey;
			}
		}
		
		/// <summary>
		/// Initializes a new instance of the <see cref="altatec.Database.Entities.Attribute"/> class.
		/// </summary>
		/// <param name="propertyMapping">Property mapping.</param>
		/// <param name="attrName">Attr name.</param>
		/// <param name="attrType">Attr type.</param>
		/// <param name="attrNotNull">Attr not null.</param>
		/// <param name="attrDefValue">Attr def value.</param>
		/// <param name="isPrimaryKey">If set to <c>true</c> is primary key.</param>
        public Attribute(object propertyMapping, string attrName, MySqlDbType attrType, bool attrNotNull, object attrDefValue, bool isPrimaryKey)
        {
            this._propertyMapping = propertyMapping;
            this._name = attrName;
            this._dataType = attrType;
            this._notNull = attrNotNull;
            this._defaultValue = attrDefValue;
            this._isPrimaryKey = isPrimaryKey;
        }

		/// <summary>
		/// Initializes a new instance of the <see cref="altatec.Database.Entities.Attribute"/> class.
		/// </summary>
		/// <param name="propertyMapping">Property mapping.</param>
		/// <param name="attrName">Attr name.</param>
		/// <param name="attrType">Attr type.</param>
		public Attribute(object propertyMapping, string attrName, MySqlDbType attrType) : this(propertyMapping, attrName, attrType, false, null, false) {}

        /// <summary>
        /// Wert bzw. Wertreferenz zurückgeben
        /// </summary>
        /// <returns>Value/Object Reference</returns>
        public object getValue()
        {
            return this._propertyMapping;
        }

        /// <summary>
        /// Diese Funktion liefert den Wert fuer SQL-Abfragen.
        /// </summary>
        /// <returns>
        /// Query
        /// </returns>
        public string getValueForSQL()
        {
            // für String- und Text-Datentypen Hochkommas hinzufügen
            if (this._dataType == MySqlDbType.String ||
				this._dataType == MySqlDbType.Text) {
                string str = Convert.ToString(this.getValue());
                str = str.Replace("\\", "\\\\");
                str = str.Replace("'", "''");
                return "'" + str + "'";
            } else {
                return Convert.ToString(this.getValue());
            }
        }

        /// <summary>
        /// Setz den Wert des Attributs
        /// </summary>
        public void setValue(object value)
        {
            this._propertyMapping = value;
        }

    }





}
