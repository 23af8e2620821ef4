namespace C1.Win.C1FlexGrid.Util.BaseControls
{
    using System;
    using System.Windows.Forms;

    /// <summary>
    /// Defines base TextBox dirived class with masked input support
    /// </summary>
    public abstract class MaskedTextBox : TextBox
    {
        /// <summary>
        /// Initializes new instance of the MaskedTextBox class
        /// </summary>
        public MaskedTextBox()
        {
            // Every masking operation is delegated to this InputMask, which is created against
            // this control.
            _mask = new InputMask(this);
        }

        /// <summary>
        /// Current editing position assuming some characters being inserted
        /// </summary>
        /// <param name="index">text position of insertion</param>
        /// <returns>resultant editing position</returns>
        public int EditPosition(int index)
        {
            // The index is a text position. The returned position is where editing continues once
            // the mask has been applied.
            return _mask.EditPosition(index);
        }

        /// <summary>
        /// Returns text that is valid against the mask
        /// </summary>
        /// <returns>text that is valid against the mask</returns>
        public string GetValidContent()
        {
            // A null result here means either that no mask is set or that the content does not
            // satisfy the mask. Both cases fall back to the plain Text.
            string text = _mask.GetValidContent();
            if (text != null)
                return text;
            // if one does not use mask, simply return Text
            return Text;
        }

        /// <summary>
        /// Returns true if the control is being updated from TextChanged
        /// </summary>
        protected bool IsUpdating()
        {
            return _mask.IsUpdating();
        }

        /// <summary>
        /// Is the contents of the box is valid?
        /// </summary>
        /// <returns>True if the text is valid</returns>
        public bool IsValid()
        {
            // Unlike GetValidContent, this makes no fallback to Text, so the result depends only
            // on what the mask reports.
            return _mask.GetValidContent() != null;	
        }

        /// <summary>
        /// Processes key strokes and make them valid
        /// </summary>
        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            // The mask decides whether the key reaches the base TextBox. Returning false swallows
            // the keystroke.
            if (_mask.OnKeyPress(e))
                base.OnKeyPress (e);
        }

        /// <summary>
        /// Raises TextChanged event after validating the text.
        /// </summary>
        protected override void OnTextChanged(EventArgs e)
        {
            // TextChanged is raised to listeners only when the mask allows it, so masked rewrites
            // of Text can be kept from firing the event.
            if (_mask.OnTextChanged(e))
                base.OnTextChanged (e);
        }

        /// <summary>
        /// Returns "raw" text typed in the control
        /// </summary>
        public string Content
        {
            get {return _mask.GetContent();}
        }

        /// <summary>
        /// Gets or sets the "mask"
        /// </summary>
        public string Mask
        {
            get {return _mask.Mask;}
            set
            {
                // Changing the mask clears the text, because existing content may not fit the new
                // mask. Assigning the same mask again keeps the text.
                if (_mask.Mask != value)
                {
                    _mask.Mask = value;
                    Text = String.Empty;
                }
            }
        }
        /// <summary>
        /// Gets or sets current placeholder character (default is underscore '_')
        /// </summary>
        public char PlaceHolder
        {
            get {return _mask.PlaceHolder;}
            set
            {
                _mask.PlaceHolder = value;
                // Passes null so that the mask re-renders the current text with the new
                // placeholder. Any override must therefore tolerate null event arguments.
                OnTextChanged(null);
            }
        }

        private InputMask _mask;
    }
}
