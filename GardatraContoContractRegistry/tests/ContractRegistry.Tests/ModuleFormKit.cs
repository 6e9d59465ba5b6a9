using System;
using System.Collections.Generic;
using System.Data;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Gardatra.Base;
using MySqlConnector;

namespace Gardatra.Conto.ContractRegistry.Tests
{
    /// <summary>
    /// Plumbing of the module's form tests: the database through MySqlConnector (as DESIGN.md asks), a contract to
    /// work on, forms run on an STA thread with their message boxes answered, and the forms' private fields.
    /// </summary>
    internal static class ModuleFormKit
    {
        public static object Scalar(string sql, params object[] nameValues)
        {
            using (MySqlConnection connection = Open())
            {
                object value = Command(connection, sql, nameValues).ExecuteScalar();
                return value == DBNull.Value ? null : value;
            }
        }

        public static DataTable Query(string sql, params object[] nameValues)
        {
            using (MySqlConnection connection = Open())
            using (MySqlDataReader reader = Command(connection, sql, nameValues).ExecuteReader())
            {
                DataTable table = new DataTable();
                table.Load(reader);
                return table;
            }
        }

        private static MySqlConnection Open()
        {
            MySqlConnection connection = new MySqlConnection(Environment.GetEnvironmentVariable("CR_CONNECTION_STRING"));
            connection.Open();
            return connection;
        }

        private static MySqlCommand Command(MySqlConnection connection, string sql, object[] nameValues)
        {
            MySqlCommand command = new MySqlCommand(sql, connection);
            for (int i = 0; i < nameValues.Length; i += 2)
                command.Parameters.AddWithValue((string)nameValues[i], nameValues[i + 1] ?? DBNull.Value);
            return command;
        }

        /// <summary>Runs an INSERT and returns the new row's Id.</summary>
        public static int Insert(string sql, params object[] nameValues)
        {
            return Convert.ToInt32(Scalar(sql + "; SELECT LAST_INSERT_ID()", nameValues));
        }

        public static long Count(string sql, params object[] nameValues)
        {
            return Convert.ToInt64(Scalar(sql, nameValues));
        }

        /// <summary>A draft named (and with the subject) name, of partner 1 and user 1 in the file, users 1 and 2 (write) on it.</summary>
        public static int NewContract(string name, int fileId = 1)
        {
            int id = Insert("INSERT INTO Contract (ContractFileId, VoucherDate, Name, Subject, PartnerId, ResponsibleUser) "
                + "VALUES (@File, CURDATE(), @Name, @Name, 1, 1)", "@File", fileId, "@Name", name);
            Scalar("INSERT INTO ContractUsers (ContractId, UserId, RightTypeId) VALUES (@Id, 1, 2), (@Id, 2, 2)", "@Id", id);
            return id;
        }

        /// <summary>Deletes contracts made by a test (through their avatars, as the contract list does) and their invoices.</summary>
        public static void DeleteContracts(IEnumerable<int> contractIds)
        {
            foreach (int id in contractIds)
            {
                Scalar("DELETE FROM Invoice WHERE Id IN (SELECT InvoiceId FROM ContractInvoicingEvent WHERE ContractId = @Id)", "@Id", id);
                Scalar("DELETE FROM Avatar WHERE Id = (SELECT AvatarId FROM Contract WHERE Id = @Id)", "@Id", id);
            }
        }

        public static int AvatarOf(int contractId)
        {
            return Convert.ToInt32(Scalar("SELECT AvatarId FROM Contract WHERE Id = @Id", "@Id", contractId));
        }

        /// <summary>Runs work on an STA thread as user 1; messages are answered Yes/OK and returned.</summary>
        public static List<string> RunUi(Action work)
        {
            List<string> messages = new List<string>();
            Exception error = null;
            Thread thread = new Thread(delegate ()
            {
                CMessageBox.Handler = delegate (CMessageBox.Message m)
                {
                    messages.Add(m.ToString());
                    return m.Buttons == MessageBoxButtons.YesNo || m.Buttons == MessageBoxButtons.YesNoCancel
                        ? DialogResult.Yes : DialogResult.OK;
                };
                try
                {
                    Gardatra.Conto.Login.ContoUser.Login(1);
                    work();
                }
                catch (Exception ex)
                {
                    error = ex;
                }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            thread.Join();
            if (error != null)
                throw new Exception("UI work failed: " + error.Message + "; messages: " + string.Join(" | ", messages), error);
            return messages;
        }

        /// <summary>When the next form of type T shows, runs answer on it (once).</summary>
        public static void WhenShown<T>(Action<T> answer) where T : Form
        {
            WhenShown(f => f is T, f => answer((T)f));
        }

        /// <summary>When the next visible form that match accepts shows, runs answer on it (once).</summary>
        public static void WhenShown(Func<Form, bool> match, Action<Form> answer)
        {
            Answer(delegate
            {
                foreach (Form form in Application.OpenForms)
                    if (form.Visible && match(form))
                        return form;
                return null;
            }, answer, f => f.Close());
        }

        /// <summary>
        /// Answers the next open-file dialog with path, as the user typing its folder and pressing Open, then the path and
        /// Open (Mono's dialog refuses any name while it is in a folder that does not exist, such as one it remembers).
        /// </summary>
        public static void WhenFileAsked(string path)
        {
            Action<Form> open = delegate (Form form)
            {
                FileDialog dialog = (FileDialog)form.GetType().GetField("owner", BindingFlags.Instance | BindingFlags.NonPublic)?.GetValue(form)
                    ?? FindFileDialog(form);
                foreach (string text in new[] { System.IO.Path.GetDirectoryName(path), path })
                {
                    Field<ComboBox>(dialog, "fileNameComboBox").Text = text;
                    Field<Button>(dialog, "openSaveButton").PerformClick();
                }
            };
            Answer(delegate
            {
                foreach (Form form in Application.OpenForms)
                    if (form.Visible && form.GetType().Name == "DialogForm")
                        return form;
                return null;
            }, open, open);
        }

        /// <summary>
        /// A timer finds the form and answers it once. Mono's ShowDialog pumps messages while it maps the window, before
        /// its modal loop runs, so a tick may answer a dialog still being shown: the close is then lost, or the loop waits
        /// for a message that never comes. So the timer ticks on (waking the loop) until the answered form is gone, and
        /// a modal one still up a second later gets again.
        /// </summary>
        private static void Answer(Func<Form> find, Action<Form> answer, Action<Form> again)
        {
            Form answered = null;
            bool busy = false;
            int ticks = 0;
            System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 50 };
            timer.Tick += delegate
            {
                if (busy)
                    return;
                busy = true;
                try
                {
                    if (answered == null)
                    {
                        answered = find();
                        if (answered != null)
                            answer(answered);
                    }
                    else if (answered.IsDisposed || !answered.Visible || !answered.Modal)
                    {
                        timer.Stop();
                        timer.Dispose();
                    }
                    else if (++ticks % 20 == 0)
                        again(answered);
                }
                finally
                {
                    busy = false;
                }
            };
            timer.Start();
        }

        private static FileDialog FindFileDialog(Form form)
        {
            foreach (FieldInfo field in form.GetType().GetFields(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public))
                if (typeof(FileDialog).IsAssignableFrom(field.FieldType))
                    return (FileDialog)field.GetValue(form);
            throw new MissingFieldException(form.GetType().Name, "FileDialog");
        }

        public static void Click(object form, string buttonField)
        {
            object button = Field<object>(form, buttonField);
            if (button is ToolStripItem)
                ((ToolStripItem)button).PerformClick();
            else
                ((Button)button).PerformClick();
            Application.DoEvents();
        }

        /// <summary>Presses OK; a dialog that stays open (its save was refused) is cancelled so the test goes on.</summary>
        public static void Ok(Form form)
        {
            Click(form, "OkBtn");
            if (form.DialogResult != DialogResult.OK)
                Click(form, "CancelBtn");
        }

        public static T Field<T>(object owner, string name)
        {
            for (Type type = owner.GetType(); type != null; type = type.BaseType)
            {
                FieldInfo field = type.GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
                if (field != null)
                    return (T)field.GetValue(owner);
            }
            throw new MissingFieldException(owner.GetType().Name, name);
        }

        public static object Call(object owner, string name, params object[] args)
        {
            for (Type type = owner.GetType(); type != null; type = type.BaseType)
            {
                MethodInfo method = type.GetMethod(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
                if (method != null)
                {
                    try
                    {
                        return method.Invoke(owner, args);
                    }
                    catch (TargetInvocationException ex)
                    {
                        throw ex.InnerException;
                    }
                }
            }
            throw new MissingMethodException(owner.GetType().Name, name);
        }

        /// <summary>Presses a grid toolbar's New row button; the new row is the grid's last, and the user clicks into it.</summary>
        public static void NewGridRow(Form form, string toolStrip)
        {
            foreach (ToolStripItem item in Field<ToolStrip>(form, toolStrip).Items)
                if (item.Text == "Új sor")
                    item.PerformClick();
        }

        /// <summary>Clicks the grid row whose column holds value (its first visible cell).</summary>
        public static void Select(DataGridView grid, string column, object value)
        {
            grid.Focus();
            foreach (DataGridViewRow row in grid.Rows)
            {
                DataRowView item = row.DataBoundItem as DataRowView;
                if (item != null && Equals(item[column], value))
                {
                    foreach (DataGridViewCell cell in row.Cells)
                    {
                        if (cell.Visible)
                        {
                            grid.CurrentCell = cell;
                            return;
                        }
                    }
                }
            }
            throw new InvalidOperationException(value + " is not listed");
        }

        /// <summary>Clicks a grid cell and types the text, or picks it from the cell's list; leaving the cell ends the edit.</summary>
        public static void EnterCell(DataGridView grid, int row, string column, string text)
        {
            grid.Focus();
            grid.CurrentCell = grid.Rows[row].Cells[column];
            grid.BeginEdit(true);
            ComboBox list = grid.EditingControl as ComboBox;
            if (list != null)
                list.SelectedIndex = list.FindStringExact(text);
            else
                grid.EditingControl.Text = text;
        }

        /// <summary>Sets a bound editor's value and writes it into the bound row, as leaving the editor does.</summary>
        public static void Enter(Control control, string property, object value)
        {
            control.GetType().GetProperty(property).SetValue(control, value, null);
            foreach (Binding binding in control.DataBindings)
                binding.WriteValue();
        }
    }
}
