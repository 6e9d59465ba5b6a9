// Stand-in for Lorlalia.Util.ExtraDataControl of the absent host libraries: the custom ("extra") data of a
// record. The fields of a category come from the host table ExtraDataField (Id, CategoryId, Name, OrderNo),
// the record's values from ExtraData (AvatarId, FieldId, Value); each field is a labelled text box.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;
using Gardatra.Util;

namespace Lorlalia.Util
{
    public class ExtraDataControl : UserControl
    {
        private readonly Dictionary<int, TextBox> mEditors = new Dictionary<int, TextBox>();
        private readonly Dictionary<int, string> mLoaded = new Dictionary<int, string>();

        public ExtraDataControl()
        {
            AutoScroll = true;
        }

        /// <summary>Shows the fields of categoryId with the values of the record avatarId, in editors width wide.</summary>
        public void LoadData(int avatarId, int avatarType, int categoryId, SqlConnection connection, int width)
        {
            Controls.Clear();
            mEditors.Clear();
            mLoaded.Clear();
            DataTable fields = HostSql.Query(connection, null,
                "SELECT f.Id, f.Name, d.Value FROM ExtraDataField f LEFT JOIN ExtraData d ON d.FieldId = f.Id AND d.AvatarId = @AvatarId "
                + "WHERE f.CategoryId = @CategoryId ORDER BY f.OrderNo, f.Id", "@AvatarId", avatarId, "@CategoryId", categoryId);
            int top = 6;
            foreach (DataRow field in fields.Rows)
            {
                int fieldId = Convert.ToInt32(field["Id"]);
                string value = field["Value"] is DBNull ? "" : field["Value"].ToString();
                Controls.Add(new Label { Text = field["Name"].ToString() + ":", Left = 6, Top = top + 3, Width = 140 });
                TextBox editor = new TextBox { Left = 150, Top = top, Width = Math.Max(100, width - 170), Text = value };
                Controls.Add(editor);
                mEditors[fieldId] = editor;
                mLoaded[fieldId] = value;
                top += 27;
            }
        }

        /// <summary>Whether a value was edited since the load.</summary>
        public bool HasChanges()
        {
            foreach (KeyValuePair<int, TextBox> editor in mEditors)
                if (editor.Value.Text != mLoaded[editor.Key])
                    return true;
            return false;
        }

        /// <summary>Writes the edited values for the record avatarId.</summary>
        public void SaveData(int avatarId, SqlConnection connection, SqlTransaction transaction)
        {
            foreach (KeyValuePair<int, TextBox> editor in mEditors)
            {
                if (editor.Value.Text == mLoaded[editor.Key])
                    continue;
                HostSql.Execute(connection, transaction, "DELETE FROM ExtraData WHERE AvatarId = @AvatarId AND FieldId = @FieldId",
                    "@AvatarId", avatarId, "@FieldId", editor.Key);
                if (editor.Value.Text.Length > 0)
                    HostSql.Execute(connection, transaction, "INSERT INTO ExtraData (AvatarId, FieldId, Value) VALUES (@AvatarId, @FieldId, @Value)",
                        "@AvatarId", avatarId, "@FieldId", editor.Key, "@Value", editor.Value.Text);
            }
            foreach (KeyValuePair<int, TextBox> editor in mEditors)
                mLoaded[editor.Key] = editor.Value.Text;
        }
    }
}
