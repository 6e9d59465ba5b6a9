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
    /// Test plumbing: the test database (through MySqlConnector, as DESIGN.md asks), forms run on an STA thread
    /// with the message boxes answered, and reflection on the forms' designer fields.
    /// </summary>
    internal static class CrTestKit
    {
        public static string ConnectionString
        {
            get { return Environment.GetEnvironmentVariable("CR_CONNECTION_STRING"); }
        }

        public static DataTable Query(string sql, params object[] nameValues)
        {
            using (MySqlConnection connection = new MySqlConnection(ConnectionString))
            using (MySqlCommand command = Command(connection, sql, nameValues))
            {
                connection.Open();
                DataTable table = new DataTable();
                using (MySqlDataReader reader = command.ExecuteReader())
                    table.Load(reader);
                return table;
            }
        }

        public static object Scalar(string sql, params object[] nameValues)
        {
            using (MySqlConnection connection = new MySqlConnection(ConnectionString))
            using (MySqlCommand command = Command(connection, sql, nameValues))
            {
                connection.Open();
                return command.ExecuteScalar();
            }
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

        /// <summary>A draft contract in the seeded file 1 with the seeded partner 1 and user 1; returns its Id.</summary>
        public static int NewContract(string name)
        {
            return Convert.ToInt32(Scalar(
                "INSERT INTO Contract (ContractFileId, VoucherDate, Name, Subject, PartnerId, ResponsibleUser) "
                + "VALUES (1, CURDATE(), @Name, 'Tárgy', 1, 1); SELECT LAST_INSERT_ID()", "@Name", name));
        }

        private static MySqlCommand Command(MySqlConnection connection, string sql, object[] nameValues)
        {
            MySqlCommand command = new MySqlCommand(sql, connection);
            for (int i = 0; i < nameValues.Length; i += 2)
                command.Parameters.AddWithValue((string)nameValues[i], nameValues[i + 1] ?? DBNull.Value);
            return command;
        }

        /// <summary>Runs work on an STA thread; the messages shown meanwhile are answered with OK/Yes and collected.</summary>
        public static List<CMessageBox.Message> RunUi(Action work)
        {
            List<CMessageBox.Message> messages = new List<CMessageBox.Message>();
            Exception error = null;
            Thread thread = new Thread(delegate ()
            {
                CMessageBox.Handler = delegate (CMessageBox.Message m)
                {
                    messages.Add(m);
                    return m.Buttons == MessageBoxButtons.YesNo || m.Buttons == MessageBoxButtons.YesNoCancel
                        ? DialogResult.Yes : DialogResult.OK;
                };
                try
                {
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
                throw new Exception("UI work failed: " + error.Message, error);
            return messages;
        }

        /// <summary>Answers the next modal form of type T (when it shows) with answer, then lets it return.</summary>
        public static void WhenShown<T>(Action<T> answer) where T : Form
        {
            WhenShown(f => f is T, f => answer((T)f));
        }

        /// <summary>Answers the next visible form that match accepts (when it shows) with answer.</summary>
        public static void WhenShown(Func<Form, bool> match, Action<Form> answer)
        {
            System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 50 };
            timer.Tick += delegate
            {
                foreach (Form form in Application.OpenForms)
                {
                    if (form.Visible && match(form))
                    {
                        timer.Stop();
                        timer.Dispose();
                        answer(form);
                        return;
                    }
                }
            };
            timer.Start();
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
                    return method.Invoke(owner, args);
            }
            throw new MissingMethodException(owner.GetType().Name, name);
        }

        /// <summary>Sets a bound editor's value and writes it into the bound row, as leaving the editor does.</summary>
        public static void Enter(Control control, string property, object value)
        {
            control.GetType().GetProperty(property).SetValue(control, value, null);
            foreach (Binding binding in control.DataBindings)
                binding.WriteValue();
        }

        public static void Click(Form form, string buttonField)
        {
            Field<Button>(form, buttonField).PerformClick();
            Application.DoEvents();
        }
    }
}
