// Stand-in for ComponentOne's C1.Win.C1Input (commercial, not available here): a numeric text box.
using System;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;

namespace C1.Win.C1Input
{
    [Flags] public enum DropDownControlButtonFlags { None = 0, DropDown = 1, UpDown = 2, Modal = 4 }

    /// <summary>A text box holding a number: Value is shown with CustomFormat; typed text counts once it is taken over.</summary>
    public class C1NumericEdit : TextBox, ISupportInitialize
    {
        private object _value = 0m;
        private bool _setting;

        public bool AutoOpen { get; set; }
        public string CustomFormat { get; set; } = "";
        public Padding ImagePadding { get; set; }
        public DropDownControlButtonFlags VisibleButtons { get; set; }
        /// <summary>True while typed text has not yet been taken over into Value.</summary>
        public bool EditMode { get; private set; }

        public object Value
        {
            get { return _value; }
            set
            {
                _value = value ?? DBNull.Value;
                _setting = true;
                Text = _value is IFormattable ? ((IFormattable)_value).ToString(CustomFormat, CultureInfo.CurrentCulture) : Convert.ToString(_value);
                _setting = false;
                EditMode = false;
            }
        }

        /// <summary>Takes the typed text over into Value (left unchanged when it is no number).</summary>
        public void UpdateValueWithCurrentText()
        {
            decimal d;
            if (decimal.TryParse(Text, NumberStyles.Number, CultureInfo.CurrentCulture, out d)) Value = d;
            EditMode = false;
        }

        protected override void OnTextChanged(EventArgs e)
        {
            if (!_setting) EditMode = true;
            base.OnTextChanged(e);
        }

        protected override void OnValidating(CancelEventArgs e)
        {
            if (EditMode) UpdateValueWithCurrentText();
            base.OnValidating(e);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
