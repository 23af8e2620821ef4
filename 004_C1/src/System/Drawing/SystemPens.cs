/*
 * Hands out one cached Pen per system color, so repeated reads of these properties share a Pen
 * instead of creating one each time.
 */
using System.Collections.Generic;
using System.Drawing;

namespace System.Drawing
{
    internal class SystemPens
    {
        private static Pen GetPen(Color color)
        {
            // The first request for a color creates and stores its Pen, and later requests for an
            // equal Color return that stored instance.
            if (!_pens.ContainsKey(color))
            {
                _pens.Add(color, new Pen(color));
            }
            return _pens[color];
        }

        internal static Pen Control { get { return GetPen(SystemColors.Control); } }
        internal static Pen ControlDark { get { return GetPen(SystemColors.ControlDark); } }
        internal static Pen ControlDarkDark { get { return GetPen(SystemColors.ControlDarkDark); } }
        internal static Pen ControlLightLight { get { return GetPen(SystemColors.ControlLightLight); } }
        internal static Pen WindowFrame { get { return GetPen(SystemColors.WindowFrame); } }
            
        /// <summary>
        /// Keyed by Color value and touched only through GetPen.
        /// </summary>
        private static Dictionary<Color,Pen> _pens = new Dictionary<Color, Pen>();
    }
}
