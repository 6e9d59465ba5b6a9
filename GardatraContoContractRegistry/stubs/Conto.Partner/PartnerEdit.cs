// Stand-in for Gardatra.Conto.Partner.PartnerEdit of the absent host libraries: a text box that picks a
// partner of the host table Partner by name. A typed name is looked up (the first partner whose name starts with
// it) when the box is left or its Value or TextLength read, so a binding or a filter reads the partner; an unknown
// name empties the box. Value is the chosen partner's Id, or DBNull when none is chosen.
using System;
using System.Data;
using System.Windows.Forms;
using Gardatra.Util;

namespace Gardatra.Conto.Partner
{
    public class PartnerEdit : TextBox
    {
        private object mValue = DBNull.Value;
        private bool mTyped;
        private readonly PartnerDataField mDataField;

        public PartnerEdit()
        {
            mDataField = new PartnerDataField(this);
        }

        /// <summary>Raised when the chosen partner changes.</summary>
        public event EventHandler DataChanged;

        /// <summary>The chosen partner's Id (int), or DBNull.</summary>
        public object Value
        {
            get
            {
                if (mTyped)
                    LookUp();
                return mValue;
            }
            set
            {
                object id = value == null || value is DBNull ? (object)DBNull.Value : Convert.ToInt32(value);
                object name = id is DBNull ? null : HostSql.Scalar("SELECT Name FROM Partner WHERE Id = @Id", "@Id", id);
                Text = name == null ? "" : name.ToString();
                mTyped = false;
                SetValue(name == null ? DBNull.Value : id);
            }
        }

        /// <summary>The length of the text once a typed name is looked up (callers read it before Value).</summary>
        public new int TextLength
        {
            get { return Value is DBNull ? 0 : base.TextLength; }
        }

        /// <summary>The chosen partner's Id, 0 when none is chosen.</summary>
        public int PartnerId
        {
            get { return Value is DBNull ? 0 : (int)Value; }
        }

        public PartnerDataField DataField
        {
            get { return mDataField; }
        }

        protected override void OnTextChanged(EventArgs e)
        {
            mTyped = true;
            base.OnTextChanged(e);
        }

        protected override void OnValidated(EventArgs e)
        {
            if (mTyped)
                LookUp();
            base.OnValidated(e);
        }

        private void LookUp()
        {
            DataTable found = Text.Trim().Length == 0 ? null
                : HostSql.Query("SELECT Id, Name FROM Partner WHERE Name LIKE @Name ORDER BY Name", "@Name", Text.Trim() + "%");
            Text = found == null || found.Rows.Count == 0 ? "" : found.Rows[0]["Name"].ToString();
            mTyped = false;
            SetValue(Text.Length == 0 ? DBNull.Value : (object)Convert.ToInt32(found.Rows[0]["Id"]));
        }

        private void SetValue(object value)
        {
            if (Equals(mValue, value))
                return;
            mValue = value;
            if (DataChanged != null)
                DataChanged(this, EventArgs.Empty);
        }
    }

    /// <summary>The state of the bound value of a PartnerEdit.</summary>
    public class PartnerDataField
    {
        private readonly PartnerEdit mEdit;

        public PartnerDataField(PartnerEdit edit)
        {
            mEdit = edit;
        }

        /// <summary>True when no partner is chosen.</summary>
        public bool IsNull
        {
            get { return mEdit.Value is DBNull; }
        }
    }
}
