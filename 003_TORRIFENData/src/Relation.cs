/*
 * Holds one link between tables as three plain strings: the target table, the column on the owning
 * side and the matching column on the target side. The constructor sets them once, and the setters
 * can change them later.
 */
namespace TORRIFEN.Data
{
    public class Relation
    {
        string _Table;
        string _SrcColumn;
        string _DestColumn;

        public string Table
        {
            get { return _Table; }
            set { _Table = value; }
        }


        public string SrcColumn
        {
            get { return _SrcColumn; }
            set { _SrcColumn = value; }
        }


        public string DestColumn
        {
            get { return _DestColumn; }
            set { _DestColumn = value; }
        }

        /// <summary>
        /// Copies the arguments as given, with no checks, so a null or empty name is kept
        /// unchanged.
        /// </summary>
        public Relation(string table, string sourceCol, string destCol)
        {
            Table = table;
            SrcColumn = sourceCol;
            DestColumn = destCol;
        }
    }
}
