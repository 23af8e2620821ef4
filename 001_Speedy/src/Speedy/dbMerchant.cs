/*
 * Describes the MERCHANT table as a MasterTable with three typed columns, ID, CODE and NAME. Each
 * column is built in the constructor and exposed through a settable property, and the constructor
 * registers all three in the inherited Columns collection.
 */
namespace Speedy {
    using System.Data.SqlClient;

    public class dbMerchant : MasterTable {
        private Column idColumn;

        public Column id {
            get {
                return this.idColumn;
            }
            set {
                this.idColumn = value;
            }
        }

        private Column codeColumn;

        public Column code {
            get {
                return this.codeColumn;
            }
            set {
                this.codeColumn = value;
            }
        }

        private Column nameColumn;

        public Column name {
            get {
                return this.nameColumn;
            }
            set {
                this.nameColumn = value;
            }
        }

        public dbMerchant() {
            this.id = new Column(typeof(int), "ID", ((short)(4)), false, false, true);
            this.code = new Column(typeof(string), "CODE", ((short)(25)), false, true);
            this.name = new Column(typeof(string), "NAME", ((short)(25)), true);
            this.TableName = "MERCHANT";
            // Columns are added only after all three are built, so the collection holds id, code
            // and name in that order. Assigning a property later replaces the field but not the
            // entry already in Columns.
            this.Columns.Add(this.id);
            this.Columns.Add(this.code);
            this.Columns.Add(this.name);
        }
    }
}
