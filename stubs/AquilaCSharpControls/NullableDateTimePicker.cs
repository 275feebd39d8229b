// The maker's AquilaCSharpControls library (AquilaCSharpControls.NullableDateTimePicker), not in this repository;
// written from its callers. A DateTimePicker that can hold no date: Value is an Object that takes a date, Nothing or
// DBNull (reads back Nothing when empty); an empty picker shows NullValue. Delete empties it, picking a date from the
// calendar fills it, and with SetNowDateOnFocus an empty picker takes the current date when it gets the focus.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace AquilaCSharpControls
{
    public class NullableDateTimePicker : DateTimePicker
    {
        private bool _isNull;
        private string _nullValue = string.Empty;
        private DateTimePickerFormat _format = DateTimePickerFormat.Long;
        private string _customFormat;

        [Bindable(true)]
        [DefaultValue(null)]
        public new object Value
        {
            get { return _isNull ? null : base.Value; }
            set
            {
                if (value == null || value is DBNull)
                {
                    if (_isNull) return;
                    _isNull = true;
                    ApplyFormat();
                    OnValueChanged(EventArgs.Empty);
                    return;
                }
                DateTime date = Convert.ToDateTime(value);
                bool wasNull = _isNull;
                _isNull = false;
                ApplyFormat();
                if (base.Value != date) base.Value = date;
                else if (wasNull) OnValueChanged(EventArgs.Empty);
            }
        }

        /// <summary>The text shown while the picker holds no date.</summary>
        [DefaultValue("")]
        public string NullValue
        {
            get { return _nullValue; }
            set { _nullValue = value ?? string.Empty; ApplyFormat(); }
        }

        /// <summary>An empty picker takes the current date when it gets the focus.</summary>
        [DefaultValue(false)]
        public bool SetNowDateOnFocus { get; set; }

        public new DateTimePickerFormat Format
        {
            get { return _format; }
            set { _format = value; ApplyFormat(); }
        }

        public new string CustomFormat
        {
            get { return _customFormat; }
            set { _customFormat = value; ApplyFormat(); }
        }

        private void ApplyFormat()
        {
            if (_isNull)
            {
                base.Format = DateTimePickerFormat.Custom;
                // Custom formats read letters as date parts, so the text goes in quotes.
                base.CustomFormat = _nullValue.Length == 0 ? " " : "'" + _nullValue.Replace("'", "''") + "'";
            }
            else
            {
                base.CustomFormat = _customFormat;
                base.Format = _format;
            }
        }

        protected override void OnEnter(EventArgs e)
        {
            if (SetNowDateOnFocus && _isNull) Value = DateTime.Now;
            base.OnEnter(e);
        }

        protected override void OnCloseUp(EventArgs eventargs)
        {
            if (_isNull) Value = base.Value;
            base.OnCloseUp(eventargs);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Delete || e.KeyCode == Keys.Back)
            {
                Value = null;
                e.Handled = true;
            }
            base.OnKeyDown(e);
        }
    }
}
