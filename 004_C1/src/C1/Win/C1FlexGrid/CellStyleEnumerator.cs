/*
 * Walks an ArrayList of Util.Styles.Style objects and hands each one out wrapped in a new
 * CellStyle, implementing the non-generic IEnumerator contract explicitly.
 */
namespace C1.Win.C1FlexGrid
{	
	//----------------------------------------------------------------------------
    // CellStyleEnumerator

    internal class CellStyleEnumerator : System.Collections.IEnumerator
    {
        //------------------------------------------------------------------------
        // ** fields
        private int _index;
        private System.Collections.ArrayList _styles;

        //------------------------------------------------------------------------
        // ** ctor

        internal CellStyleEnumerator(System.Collections.ArrayList styles)
        {
            _styles = styles;
            // Starting at -1 means MoveNext must be called before Current; for a list of three
            // styles, MoveNext yields indices 0, 1, 2 and returns false at 3.
            _index = -1;
        }

        //------------------------------------------------------------------------
        // ** IEnumerator implementation 

        bool System.Collections.IEnumerator.MoveNext()
        {
            _index++;
            return _index < _styles.Count;
        }
        void System.Collections.IEnumerator.Reset()
        {
            // Puts the position back before the first element, so the next MoveNext returns index
            // 0.
            _index = -1;
        }
        object System.Collections.IEnumerator.Current
        {
            get
            {
                // A new CellStyle wrapper is built on every read, so two reads of Current at the
                // same position give distinct wrapper objects around the same Style.
                return new CellStyle(((Util.Styles.Style)_styles[_index]));
            }
        }
    }
}
