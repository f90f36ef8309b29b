// Stand-in for DevExpress.Utils, DevExpress.Data and DevExpress.XtraEditors (see Grid.cs): the
// format, alignment and summary settings the forms give, and the hyperlink label.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    public enum FormatType { None, Numeric, DateTime, Custom }
    public enum HorzAlignment { Default, Near, Center, Far }
    public enum WordWrap { Default, Wrap, NoWrap }

    public class FormatInfo
    {
        public FormatType FormatType { get; set; }
        public string FormatString { get; set; }

        /// <summary>The text a cell shows for the value: a composite ("{0:n2}") or plain ("n2") format.</summary>
        public string Format(object value)
        {
            if (value == null || value is DBNull) return string.Empty;
            if (FormatType == FormatType.None || string.IsNullOrEmpty(FormatString)) return value.ToString();
            if (FormatString.Contains("{0")) return string.Format(FormatString, value);
            return value is IFormattable formattable ? formattable.ToString(FormatString, null) : value.ToString();
        }
    }

    public class HyperlinkClickEventArgs : EventArgs
    {
        public string Text { get; set; }
    }

    public delegate void HyperlinkClickEventHandler(object sender, HyperlinkClickEventArgs e);

    public class TextOptions
    {
        /// <summary>
        /// WordWrap is stored but never applied to the label in this stub.
        /// </summary>
        public WordWrap WordWrap { get; set; }
    }
}

namespace DevExpress.Data
{
    public enum SummaryItemType { None, Sum, Min, Max, Count, Average, Custom }
}

namespace DevExpress.XtraEditors
{
    using DevExpress.Utils;

    public enum LabelAutoSizeMode { Default, None, Horizontal, Vertical }

    public class LabelAppearance
    {
        private readonly Control _owner;

        internal LabelAppearance(Control owner) { _owner = owner; }

        public Font Font
        {
            get { return _owner.Font; }
            set { _owner.Font = new Font(value, value.Style | FontStyle.Underline); }
        }

        public TextOptions TextOptions { get; } = new TextOptions();
    }

    /// <summary>A label shown as a link; a click on it raises HyperlinkClick.</summary>
    public class HyperlinkLabelControl : Label
    {
        public HyperlinkLabelControl()
        {
            ForeColor = Color.Blue;
            AutoSize = true;
            Appearance = new LabelAppearance(this);
            Click += (s, e) => HyperlinkClick?.Invoke(this, new HyperlinkClickEventArgs { Text = Text });
        }

        public LabelAppearance Appearance { get; }
        /// <summary>
        /// AutoSizeMode and LinkVisited have no effect here; the label sizes by AutoSize and keeps
        /// its blue colour.
        /// </summary>
        public LabelAutoSizeMode AutoSizeMode { get; set; }
        public bool LinkVisited { get; set; }

        public event HyperlinkClickEventHandler HyperlinkClick;
    }
}
