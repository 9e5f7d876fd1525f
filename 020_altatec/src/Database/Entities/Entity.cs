using System;
using System.Collections.Generic;
using MySql.Data.MySqlClient;
using System.Text;
using System.Globalization;
namespace altatec.Database.Entities
{
    public abstract class Entity : IEntity
    {
        /// <summary>
        /// System-eindeutiger, inkrementeller Wert welcher immer vom Server vergeben wird
        /// </summary>
        protected int _id;

        /// <summary>
        /// Aktueller Tabellenname
        /// </summary>
        protected string _tableName;
	
        /// <summary>
        /// Liste von Attributen (Spalten) dieser Tabelle
        /// </summary>
        protected Dictionary<string,Attribute> _attributes;
		
		/// <summary>
		/// aktuelle Dictionary mit MySql-Datentyp
		/// </summary>		
		protected Dictionary<string,object> _dataCurrent;
		
		/// <summary>
		/// gemerkte Dictionary mit MySql-Datentyp für spätere Weiterverarbeitung 
		/// (z.B. suchen nach "neuen" bzw. noch nicht gesicherten Einträgen)
		/// </summary>		
        protected Dictionary<string, object> _dataNew;

		/// <summary>
		/// Wenn vorhanden - Name der PK-Spalte
		/// kann in einzelnen Tabellen davon abweichen. Daher hier nach
		/// </summary>		
		protected string _primaryKeyColumn;

		/// <summary>
		/// bei der MySql-Tabelle SERVER habe ich den Bedarf festgestellt dass die PK nach insert nicht gesetzt werden darf
		/// dadurch gerät beim zukünftigen ändern von servern die replikation aus dem Tritt
		/// daher hier eine sehr einfach gehaltene Regelung ob die PK gesetzt werden darf oder nicht.....
		/// </summary>
		protected bool _usePk;

		/// <summary>
		/// Hier werden alle Attribute (Spalten) der verwendeten
		/// Tabelle hinzugefügt
		/// </summary>
		protected abstract void addAttributes ();
        
		/// <summary>
		/// Hier werden alle Beziehungen zu anderen Tabellen / Entities angegeben
		/// Beispiel: 
		///		Adresse und Bankverbindung stehen in einer 1:n Beziehung
		///		Eine Adresse hat kann mehrere Bankverbindungen zugeordnet haben
		///		Aufgelöst funktioniert dies dann so dass z.B "Bankverbindung0" einen Fremdschlüssel
		///		hat der auf "Adresse0" verweist.
		/// </summary>
		protected abstract void loadRelations ();

		/// <summary>
		/// bei welchen Entities muss ein load normalerweise aufgerufen werden - 
		/// damit können wir uns das anderweitig ersparen
		/// Entsprechend auch beim save damit die Abhängigkeiten in der richtigen Reihenfolge laufen
		/// </summary>
        protected bool _autoLoad = false;

		/// <summary>
		/// ID
		/// </summary>
        public int ID {
            get { return this._id; }
        }
		
		/// <summary>
		/// The name of the table.
		/// </summary>
        public string TableName {
            get { return this._tableName; }
        }
		
		/// <summary>
		/// The data.
		/// </summary>
        public Dictionary<string, Object> Data { get; set; }
		
		/// <summary>
		/// The name of the primary key column.
		/// </summary>
		public string PrimaryKeyColumn {
			get {
				return this._primaryKeyColumn;
			}
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="altatec.Database.Entities.Entity"/> class.
		/// </summary>
		/// <param name="tableName">Tabellenname.</param>
		/// <param name="pkCol">Primary Key.</param>
		/// <param name="id">ID.</param>
		/// <param name="usePkOnInsert">wenn false wird der PK beim insert ignoriert</param>
        public Entity (string tableName, string pkCol, int id, bool usePkOnInsert)
        {
			// Tabellenname, Primärschlüsselfeld und PK-ID merken
            this._tableName = tableName;
            this._primaryKeyColumn = pkCol;
			this._id = id;
			this._usePk = usePkOnInsert;

			// Hilfsmethode um Arrays zu initialisieren
			this._init ();

			// Datensatz anhand der ID laden
            this.load ();
        }

        public Entity (string tableName, string pkCol, int id) : this(tableName, pkCol, id, true) {

        }

        public Entity (string tableName, string pkCol) : this(tableName, pkCol, -1) {

        }

		/// <summary>
		/// Diese Funktion schreibt einen Datensatz in die Datenbank.
		/// </summary>
		/// <returns>
		/// Die ID des geschriebenen Datensatzes.
		/// </returns>		
		private int _insert ()
		{
			string pk = this._usePk ? this._primaryKeyColumn : "";
			if (pk == ""){
				Core.DB.Insert (this._tableName, this._getKeysAndVals (), pk);
				return (int)this.Data [this._primaryKeyColumn];
			}
			else {
				return Core.DB.Insert (this._tableName, this._getKeysAndVals (), pk);
			}
		}

		/// <summary>
		/// Diese Funktion updatet einen Datensatz in der Datenbank.
		/// </summary>
		/// <returns>
		/// Die ID des upgedateten Datensatzes.
		/// </returns>		
		private int _update ()
		{
			return Core.DB.Update (this._tableName, this._getKeysAndVals (), this._primaryKeyColumn, this._id);
		}
	
		
		/// <summary>
		/// Diese Funktion baut die Keys und die Values der Query zusammen.
		/// </summary>
		/// <returns>
		/// The keys and vals.
		/// Keys und Values
		/// </returns>		
		private Dictionary<string, string> _getKeysAndVals ()
		{
			Dictionary<string, string> keyVal = new Dictionary<string, string> ();
			foreach (string f in this.Data.Keys) {
                if (this.Data[f] != null && !(this.Data[f] is DBNull))
                {
                    Attribute attr = this._attributes[f];
                    string strVal;
                    switch (attr.DataType())
                    {
                        case MySqlDbType.String:
                        case MySqlDbType.Text:
                        case MySqlDbType.VarChar:
                        case MySqlDbType.VarString:
                        case MySqlDbType.TinyText:
                        case MySqlDbType.MediumText:
                        case MySqlDbType.LongText:
                        case MySqlDbType.Time:
                            strVal = "'" + this.addSlashes(this.Data[f].ToString()) + "'";
                            break;
                        case MySqlDbType.Date:
                            strVal = "'" + this.addSlashes(this.Data[f] is DateTime ? ((DateTime)this.Data[f]).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) : this.Data[f].ToString()) + "'";
                            break;
                        case MySqlDbType.DateTime:
                            if (this.Data[f].ToString() != "") {
                                strVal = "'" + this._formatDateForDB((DateTime)this.Data[f]) + "'";
                            } else {
                                // leere Datumswerte werden nicht übernommen
                                continue;
                            }
                            break;
                        case MySqlDbType.Decimal:
                        case MySqlDbType.Float:
                        case MySqlDbType.Double:
                        case MySqlDbType.NewDecimal:
                            strVal = Core.IsNumeric(this.Data[f].ToString()) ? this.Data[f].ToString() : "0";
                            strVal = strVal.Replace(",", ".");
                            break;
                        default:
                            strVal = Core.IsNumeric(this.Data[f].ToString()) ? this.Data[f].ToString() : "0";
                            break;
                    }
                    keyVal.Add("`" + f + "`", strVal);
                }
			}
			return keyVal;
		}
		
		/// <summary>
		/// Diese Funktion gibt dem String dei richtigen Backslashes mit.
		/// </summary>
		/// <returns>
		/// Der String mit den richtigen Backslashes.
		/// </returns>
		/// <param name='input'>
		/// Der zu bearbeitende String.
		/// </param>		
		private string addSlashes (string input)
		{
			//http://stackoverflow.com/questions/5273092/c-sharp-equivalent-to-phps-addslashes-to-escape-special-characters-in-jquery-t
			string str = input.Replace ("\\", "\\\\");
			str = str.Replace ("'", "''");
			return str;
		}


		/// <summary>
		/// Diese Funktion formatiert das Datum.
		/// </summary>
		/// <returns>
		/// Das neue Datum.
		/// </returns>
		/// <param name='date'>
		/// Das zu verarbeitende Datum.
		/// </param>		
		private string _formatDateForDB (DateTime date)
		{
			return date.ToString ("s");
		}

		/// <summary>
		/// Initialisiert alle nötigen arrays...
		/// </summary>
		protected void _init(){
			this._attributes = new Dictionary<string, Attribute> ();
			this._dataCurrent = new Dictionary<string, object> (StringComparer.OrdinalIgnoreCase);
			this._dataNew = new Dictionary<string, object> (StringComparer.OrdinalIgnoreCase);
			this.Data = new Dictionary<string, object> (StringComparer.OrdinalIgnoreCase);
			this.addAttributes ();
		}

		/// <summary>
		/// Diese Funktion liefert einen Datensatz anhand ID.
		/// </summary>
		/// <returns>
		/// The load.
		/// </returns>
		/// <param name='id'>
		/// ID.
		/// </param>
        public bool load (int id)
        {
            if (this._id != id) {
                this._id = id;
            }

            string c = this.getSelectList ();

            StringBuilder query = new StringBuilder ();
            query.Append ("SELECT ");
			query.Append (c);
            query.Append (" FROM ");
            query.Append (this._tableName);
            query.Append (" WHERE ");
            query.Append (this._primaryKeyColumn);
            query.Append ("=");
            query.Append (id);

            MySqlDataReader reader = Core.DB.ExecuteReader (query.ToString ());
			if(reader.HasRows)
			{
				while (reader.Read ()) {
					foreach (string key in this._attributes.Keys) {
						try {
							if (!this._dataCurrent.ContainsKey (key)) {
								this._dataCurrent.Add (key, reader [key]);
							} else {
								this._dataCurrent [key] = reader [key];// überschreiben
							}

							if (!this.Data.ContainsKey (key)) {
								this.Data.Add (key, reader [key]);
							} else {
								this.Data [key] = reader [key];// überschreiben
							} 

						} catch (Exception e) {
							Console.WriteLine (e.Message);
						}
					}
				}
			} else {
				// wenn noch kein db-insert statt gefunden hat....
				this._id = -1;
				foreach (string key in this._attributes.Keys) {
					try {
						this._dataCurrent.Add (key, null);
						this.Data.Add (key, null);
					} catch (Exception e) {
						Console.WriteLine (e.Message);
					}
				}
			}
            reader.Close ();
			return true;
        }

		/// <summary>
		/// Diese Funktion enthält eine abkürzung um einen Datensatz anhand "this._id" zu laden.
		/// </summary>
		/// <returns>
		/// <c>true</c>, if load was loaded, <c>false</c> otherwise.
		/// </returns>
		public bool load ()
        {
            return this.load (this._id);
        }
	
		/// <summary>
		/// Diese Funktion liefert den Aufruf an die Datenbank zum Speichern des aktuellen Datensatzes.
		/// </summary>
		/// <returns>
		/// <c>true</c> wenn der Datensatz gespeichert wurde, else <c>false</c>.
		/// </returns>
        public bool save ()
        {
            if (this._id == -1) {
                this.onBeforeInsert ();
                this._id = this._insert ();
				this.Data [this._primaryKeyColumn] = this._id;
                this.onAfterInsert ();
            } else {
                this.onBeforeUpdate ();
                this._update ();
                this.onAfterUpdate ();
            }

            return true;
        }

		/// <summary>
		/// Diese Funktion liefert den Aufruf an die Datenbank um den aktuellen Datensatz zu entfernen (nur als später...)
		/// </summary>
		/// <returns>
		/// <c>true</c> wenn der Datensatz gefunden und entfernt wurde, else <c>false</c>.
		/// </returns>
		public bool delete ()
		{
			throw new NotImplementedException ();
		}
	
		/// <summary>
		/// Hier werden die Funktionen überschreiben werden können falls die im Child
		/// noch benötigt werden
		/// </summary>
		protected virtual void onBeforeInsert ()
		{
			// Überschreiben falls vor dem Insert noch was erledigt werden muss
		}
	
		/// <summary>
		/// Diese Funktion wird benutzt wenn vor dem Update noch was getätigt werden muss.
		/// </summary>
		protected virtual void onBeforeUpdate ()
		{
			// Überschreiben falls vor dem Update noch was erledigt werden muss
		}
	
		/// <summary>
		/// Diese Funktion wird benutzt um nach einem Insert noch was zu tätigen.
		/// </summary>
		protected virtual void onAfterInsert ()
		{
			// Überschreiben falls nach dem Insert noch was zu tun ist
		}
	
		/// <summary>
		/// Diese Funktion wird benutzt um nach einem Update noch was zu tätigen.
		/// </summary>
		protected virtual void onAfterUpdate ()
		{
			// Überschreiben falls nach dem Update noch was zu tun ist
		}

		/// <summary>
		/// Diese Funktion wird benutzt um die Spalten Spezifisch auswählen zu können..
		/// </summary>
		/// <returns>
		/// The select list.
		/// </returns>		
		protected virtual string getSelectList ()
		{
			return "*";
		}
	}
}
