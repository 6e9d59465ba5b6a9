// Stand-in for Gardatra.Conto.Partner.PartnerEdit of the absent host libraries: a text box that picks a
// partner of the host table Partner by name. Leaving the box looks the typed name up (the first partner whose
// name starts with it); Value is the chosen partner's Id, or DBNull when none is chosen.
using System;
using System.Data;
using System.Windows.Forms;
using Gardatra.Util;

namespace Gardatra.Conto.Partner
{
    public class PartnerEdit : TextBox
    {
        private object mValue = DBNull.Value;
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
            get { return mValue; }
            set
            {
                object id = value == null || value is DBNull ? (object)DBNull.Value : Convert.ToInt32(value);
                object name = id is DBNull ? null : HostSql.Scalar("SELECT Name FROM Partner WHERE Id = @Id", "@Id", id);
                Text = name == null ? "" : name.ToString();
                SetValue(name == null ? DBNull.Value : id);
            }
        }

        /// <summary>The chosen partner's Id, 0 when none is chosen.</summary>
        public int PartnerId
        {
            get { return mValue is DBNull ? 0 : (int)mValue; }
        }

        public PartnerDataField DataField
        {
            get { return mDataField; }
        }

        protected override void OnValidated(EventArgs e)
        {
            if (Text.Trim().Length == 0)
                SetValue(DBNull.Value);
            else
            {
                DataTable found = HostSql.Query("SELECT Id, Name FROM Partner WHERE Name LIKE @Name ORDER BY Name", "@Name", Text.Trim() + "%");
                if (found.Rows.Count == 0)
                    SetValue(DBNull.Value);
                else
                {
                    Text = found.Rows[0]["Name"].ToString();
                    SetValue(Convert.ToInt32(found.Rows[0]["Id"]));
                }
            }
            base.OnValidated(e);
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
