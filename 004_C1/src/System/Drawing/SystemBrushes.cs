/*
 * Hands out solid brushes for a few system colors, creating each brush on its first request and
 * caching it in a static dictionary keyed by color, so later calls return the same instance.
 */
using System.Collections.Generic;

namespace System.Drawing
{
    internal class SystemBrushes
    {
        internal static Brush Control
        {
            get
            {
                return GetBrush(SystemColors.Control);
            }
        }

        internal static Brush ControlDark
        {
            get
            {
                return GetBrush(SystemColors.ControlDark);
            }
        }


        internal static Brush ControlDarkDark
        {
            get
            {
                return GetBrush(SystemColors.ControlDarkDark);
            }
        }

        internal static Brush ControlLightLight
        {
            get
            {
                return GetBrush(SystemColors.ControlLightLight);
            }
        }


        internal static Brush Window
        {
            get
            {
                return GetBrush(SystemColors.Window);
            }
        }

        internal static Brush WindowText
        {
            get
            {
                return GetBrush(SystemColors.WindowText);
            }
        }

        /// <summary>
        /// Because the key is the Color value, two properties whose system colors compare equal
        /// share one brush.
        /// </summary>
        private static Brush GetBrush(Color color)
        {
            if (!_brushes.ContainsKey(color))
            {
                _brushes.Add(color, new SolidBrush(color));
            }
            return _brushes[color];
        }
    
        /// <summary>
        /// Nothing here removes or disposes cached brushes, so callers share them and must not
        /// dispose what they receive.
        /// </summary>
        static Dictionary<Color, Brush> _brushes = new Dictionary<Color, Brush>();
    }
}
