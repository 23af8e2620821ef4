using System;
using System.Collections;
using System.Drawing;   
  
namespace C1.Win.C1FlexGrid.Util.Styles
{
    // style definition
    internal class Style
    {
        // ** fields
        internal Hashtable _atts; // hash table holding style name/value pairs
        internal StyleContext _context; // style context
        internal string _name; // style name
        internal Style _parent; // style parent
        // ** ctor
        // create an existing style (called by StyleContext)
        private Style(StyleContext context, Style parent)
        {
            _context = context;
            _parent = parent;
            _atts = new Hashtable();
        }
        // create a new style (called by StyleContext)
        public Style(StyleContext context, string name, Style parent)
        {
            if (context == null)
            {
                throw new ArgumentException("Invalid context");
            }
            // A duplicate name within the context is rejected, as well as a null or empty one.
            if (name == null || name.Length == 0 || context.HasStyle(name))
            {
                throw new ArgumentException("Invalid name");
            }
            if (parent != null && parent.GetContext() != context)
            {
                throw new ArgumentException("Invalid parent style");
            }
            _context = context;
            _parent = parent;
            _atts = new Hashtable();
            _name = name;
        }
        //*******************************************************************
        // ** object model 
        // Clear all attributes from the style (excluding the base style).
        public void Clear()
        {
            _atts.Clear();
            _context.NotifyChange(this);
        }
        public Style Clone()
        {
            // The copy is unnamed and has this style as its parent, so it inherits every value
            // rather than holding copies of them.
            return new Style(_context, this);
        }
        // Get the value of a style attribute.
        public object GetAttribute(string name)
        {
            // my direct attribute
            object o = _atts[name];
            // A stored null counts as absent, so a key set to null still takes its value from the
            // parent chain.
            if (o != null)
            {
                return o;
            }
            // parent's attribute
            if (_parent != null)
            {
                // The recursion is as deep as the parent chain; ValidateParent keeps the chain
                // free of loops.
                return _parent.GetAttribute(name); // recursive call
            }
            // base style attribute
            return _context.GetBaseStyle()._atts[name]; // may return null
        }
        // Enumerate all attribute names that are in this style (not from
        // the parent).
        public ICollection GetAttributes()
        {
            // Inherited attributes are not included, so a style that takes every value from its
            // parent returns an empty collection.
            return _atts.Keys;
        }
        // Returns the content rectangle for the given content rectangle after
        // applying all the padding for the style.
        public Rectangle GetContentRectangle(Rectangle r)
        {
            return _context.GetContentRectangle(this, r);
        }
        // Get the style context this style is attached to.
        public StyleContext GetContext()
        {
            return _context;
        }
        // Returns the minimum cell height for the given width display the given
        // image and text.
        public virtual int GetHeight(Graphics g, int wid, Image img)
        {
            return _context.GetHeight(this, g, wid, null, img);
        }
        // Returns the minimum cell height for the given width display the given
        // image and text.
        public virtual int GetHeight(Graphics g, int wid, string str)
        {
            return _context.GetHeight(this, g, wid, str, null);
        }
        // Returns the minimum cell height for the given width display the given
        // image and text.
        public virtual int GetHeight(Graphics g, int wid, string str, Image img)
        {
            return _context.GetHeight(this, g, wid, str, img);
        }
        // Returns the image rectangle for the given rectangle after applying
        // all the padding for the style. 
        public Rectangle GetImageRectangle(Rectangle r, Image img)
        {
            return _context.GetImageRectangle(this, r, img);
        }
        // Get the cell style name.
        public string GetName()
        {
            return _name;
        }
        // Get the style parent (null if it has no parent).
        public Style GetParent()
        {
            return _parent;
        }
        // Returns the text rectangle for the given rectangle after applying
        // all the padding for the style. 
        public Rectangle GetTextRectangle(Rectangle r, Image img)
        {
            return _context.GetTextRectangle(this, r, img);
        }
        // Return the minimum cell width that will display the given image
        // and text.
        public virtual int GetWidth(Graphics g, Image img)
        {
            return _context.GetWidth(this, g, null, img);
        }
        // Return the minimum cell width that will display the given image
        // and text.
        public virtual int GetWidth(Graphics g, string str)
        {
            return _context.GetWidth(this, g, str, null);
        }
        // Return the minimum cell width that will display the given image
        // and text.
        public virtual int GetWidth(Graphics g, string str, Image img)
        {
            return _context.GetWidth(this, g, str, img);
        }
        // Check whether the style has a definition for a given attribute.
        public bool HasAttribute(string name)
        {
            return _atts.Contains(name);
        }

        // true if this is an "empty" style: no attributes of its own
        public bool IsEmpty()
        {
            return _atts.Count == 0;
        }
        // Delete an attribute definition from the style.
        public void RemoveAttribute(string name)
        {
            _atts.Remove(name);
            _context.NotifyChange(this);
        }
        // Render the given image onto the given graphics.
        public virtual void Render(Graphics g, Rectangle rc, Image img)
        {
            Render(g, rc, null, img, RenderFlags.All);
        }
        // Render the given image and text in the given rectangle
        // into the given graphics context.
        public virtual void Render(Graphics g, Rectangle rc, string str)
        {
            Render(g, rc, str, null, RenderFlags.All);
        }
        // Render the given image and text in the given rectangle
        // into the given graphics context.
        public virtual void Render(Graphics g, Rectangle rc, string str, Image img)
        {
            Render(g, rc, str, img, RenderFlags.All);
        }
        // Render the given image and text in the given rectangle using the
        // style's rendering options.
        public virtual void Render(Graphics g, Rectangle rc, string str, Image img, RenderFlags flags)
        {
            _context.Render(this, g, rc, str, img, flags);
        }
        // Render the given image and text in the inner cell rectangle using the
        // style's rendering options.
        public virtual void RenderContent(Graphics g, Rectangle rc, string str, Image img)
        {
            _context.RenderContent(this, g, rc, str, img);
        }
        // Set the value of an attribute defined in the base style.
        // You may set the value of an attribute or undefine it.
        public void SetAttribute(string name, object attVal)
        {
            // Only the base style can add a new attribute, and only the first time; after that its
            // updates go through the same type check as every other style.
            if (_context.GetBaseStyle() == this && !_atts.Contains(name))
            {
                _atts.Add(name, attVal);
                _context.NotifyChange(this);
                return;
            }

            // The base style's current value decides both whether the attribute exists and what
            // type it accepts. For example, if the base value is an int, setting a string throws.
            object o = _context.GetBaseStyle().GetAttribute(name);
            if (o == null)
            {
                throw new ArgumentException("Attribute '" + name + "' not defined in base style");
            }
            // null skips the type check and is stored; GetAttribute then falls back to the parent,
            // while HasAttribute still returns true.
            if (attVal != null && !o.GetType().IsAssignableFrom(attVal.GetType()))
            {
                throw new ArgumentException("Incompatible attribute value for '" + name + "'");
            }
            _atts[name] = attVal;
            _context.NotifyChange(this);
        }

        // Set the value of an attribute defined in the base style if not the same
        // as what is defined.
        public void SetAttributeIfNeeded(string name, object attVal)
        {
            if (_context.GetBaseStyle() == this)
            {
                SetAttribute(name, attVal);
                return;
            }

            // The own value is removed first so the comparison is made against the inherited
            // value. If the two are equal, the style is left inheriting.
            if (HasAttribute(name))
            {
                RemoveAttribute(name);
            }
            object o = GetAttribute(name);
            if (o == null)
            {
                throw new ArgumentException("Attribute '" + name + "' not defined in base style");
            }
            // A null attVal never equals o, so it is always stored.
            if (!o.Equals(attVal))
            {
                SetAttribute(name, attVal);
            }
        }
        // Change the cell style name.
        // Return true if the name was changed, false othewise.
        public bool SetName(string newName)
        {
            return _context.RenameStyle(this, newName);
        }
        // Set the style parent (notifying).
        // The parameter must belong to the same style context and must not
        // be a parent of this style, otherwise it is ignored.
        public Style SetParent(Style parent)
        {
            return SetParent(parent, true);
        }
        // Set the style parent (notifying if notify is true).
        // The parameter must belong to the same style context and must not
        // be a parent of this style, otherwise it is ignored.
        public Style SetParent(Style parent, bool notify)
        {
            // A parent from another context, or one that would form a loop, becomes null. The
            // style then loses its current parent instead of keeping it.
            parent = ValidateParent(parent);
            _parent = parent;
            if (notify)
            {
                _context.NotifyChange(this);
            }
            return this;
        }

        // ToString returns the style name, which helps in using styles in custom editors
        public override string ToString()
        {
            return "{Style: " + GetName() + "}";
        }

        //----------------------------------------------------------------------------
        // ** helper methods

        // Validate the given style as a parent for this style.
        private Style ValidateParent(Style parent)
        {
            if (parent == null)
            {
                return null; // nothing to validate here.
            }

            if (parent.GetContext() != GetContext())
            {
                return null; // parent must belong to this context...
            }

            // Walks up from the candidate. Example: A's parent is B; calling B.SetParent(A)
            // reaches B through A's parent, so it is rejected.
            for (Style p = parent; p != null; p = p.GetParent())
            {
                // must not result in a loop
                if (p == this)
                {
                    return null;
                }
            }
            return parent;
        }
    }
}
