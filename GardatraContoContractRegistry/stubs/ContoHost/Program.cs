// Host start standing in for the Gardatra Conto program: reads the connection setting (ConnectionManager: App.config
// "Conto", or CR_CONNECTION_STRING), signs in the configured user and shows a main window whose menu opens the
// module's forms.
using System;
using System.Configuration;
using System.Windows.Forms;
using Gardatra.Conto.Login;

namespace Gardatra.Conto.Host
{
    internal static class Program
    {
        [STAThread]
        private static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            string userId = Environment.GetEnvironmentVariable("CR_USER_ID");
            if (string.IsNullOrEmpty(userId))
                userId = ConfigurationManager.AppSettings["ContoUserId"];
            try
            {
                ContoUser.Login(int.Parse(userId));
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine("Sign-in failed: " + ex.Message);
                MessageBox.Show(ex.Message, "Gardatra Conto", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
            Application.Run(new MainForm());
        }
    }
}
