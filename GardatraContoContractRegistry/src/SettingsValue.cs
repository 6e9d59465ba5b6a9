/*
 * Loads the contract-registry settings from two database sources inside one SQL transaction and
 * exposes them as read-only properties. Load first fills the plugin parameters matching a fixed
 * Guid and parses the first row's Value as XML into a second dataset, from which the
 * extra-settings row is taken. It then reads the ContractSetting table, saving a default row when
 * the table is empty, and caches the first row. Most properties dereference these cached rows, so
 * Load must run before they are read.
 */
using System;
using System.Data.SqlClient;
using Gardatra.Util;
using Gardatra.Db;

namespace Gardatra.Conto.ContractRegistry
{
    public class SettingsValue
    {
        #region Global's Attributes
        /// <summary>
        /// Fixed key passed to the PluginParam fill, so only parameter rows stored under this Guid
        /// are read.
        /// </summary>
        private Guid guid = new Guid("b7249edb-332b-4b15-b823-81c11b4b6950");
        private SettingsDataSet settingsDataSet = new SettingsDataSet();
        private SettingsDataSetTableAdapters.ContractSettingTableAdapter contractSettingTableAdapter = new SettingsDataSetTableAdapters.ContractSettingTableAdapter();
        private SettingsDataSetTableAdapters.PluginParamTableAdapter pluginParamTableAdapter = new SettingsDataSetTableAdapters.PluginParamTableAdapter();
        /// <summary>
        /// Cached first ContractSetting row; stays null until Load succeeds.
        /// </summary>
        private SettingsDataSet.ContractSettingRow srow = null;


        private SettingsParamDataSet settingsParamDataSet = new SettingsParamDataSet();
        /// <summary>
        /// Extra-settings row, either parsed from the stored XML or a blank default added by Load.
        /// </summary>
        private SettingsParamDataSet.ContractSettingMoreRow mRow = null;
        #endregion

        #region Public's Property
        public int VoucherFormat { get { return srow.VoucherFormat; } }
        public int VoucherDigits { get { return srow.VoucherDigits; } }
        /// <summary>
        /// A null separator column is returned as an empty string, so callers get a string and
        /// never a null.
        /// </summary>
        public string VoucherSepFirst { get { if (srow.IsVoucherSepFirstNull()) return string.Empty; else return srow.VoucherSepFirst; } }
        public string VoucherSepLast { get { if (srow.IsVoucherSepLastNull()) return string.Empty; else return srow.VoucherSepLast; } }
        public int YearNum { get { return srow.YearNum; } }
        public int ClientNoId { get { return srow.ClientNoId; } }
        public byte[] HeaderLogo { get { return srow.HeaderLogo; } }
        public bool IsDraftDeletable { get { return srow.IsDraftDeletable; } }
        public bool IsLog { get { return srow.IsLog; } }
        public int HeightLogo { get { return srow.HeightLogo; } }
        public int WidthLogo { get { return srow.WidthLogo; } }
        public int DeadlineDay { get { return srow.DeadlineDay; } }
        public bool IsHeaderLogo
        {
            get
            {
                if (srow.IsHeaderLogoNull()) return false;
                else return true;
            }
        }
        public bool IsMustDefaultAttachement
        {
        get 
        {
            // A null flag in the parsed XML reads as false.
            if (mRow.IsIsMustDefaultAttachementNull()) 
                return false; 
            else 
                return mRow.IsMustDefaultAttachement; 
        } 
        }
        public byte[] SignatureImage
        {
        get 
        {
            if (mRow.IsSignatureImageNull())
                return null;
            else
                return mRow.SignatureImage;
        }
        }
        public string ArchiveDb
        {
            // This property also tolerates mRow being null, returning an empty string in that
            // case.
            get { if (mRow == null || mRow.IsArchiveDbNull()) return string.Empty; else return mRow.ArchiveDb; }
        }
        #endregion

        #region Global's Procedures
        #region Load
        public bool Load()
        {
            SqlConnection cn = ConnectionManager.GetSqlConnection();

            // The connection is opened and the transaction begun before either adapter runs, so
            // both fills and a possible default insert share one transaction.
            cn.Open();
            SqlTransaction tr = cn.BeginTransaction();
            pluginParamTableAdapter.Connection = cn;
            pluginParamTableAdapter.Transaction = tr;
            pluginParamTableAdapter.Fill(settingsDataSet.PluginParam, guid);

            // No stored parameter row means an in-memory default row with the attachment flag off;
            // nothing is written back.
            if (settingsDataSet.PluginParam.Rows.Count == 0)
            {
                mRow = settingsParamDataSet.ContractSettingMore.NewContractSettingMoreRow();
                mRow.IsMustDefaultAttachement = false;
                settingsParamDataSet.ContractSettingMore.AddContractSettingMoreRow(mRow);
            }
            else
            {

                try
                {
                    // If Value is DBNull, the string cast throws here and the catch below supplies
                    // the default row.
                    PluginParam.ReadXml(settingsParamDataSet, (string)settingsDataSet.PluginParam.Rows[0]["Value"]);

                    // Only exactly one parsed row is used. For example, zero rows or two rows both
                    // lead to a new default row being added.
                    if (settingsParamDataSet.ContractSettingMore.Rows.Count == 1)
                    {
                        mRow = (SettingsParamDataSet.ContractSettingMoreRow)settingsParamDataSet.ContractSettingMore.Rows[0];
                    }
                    else
                    {
                        mRow = settingsParamDataSet.ContractSettingMore.NewContractSettingMoreRow();
                        mRow.IsMustDefaultAttachement = false;
                        settingsParamDataSet.ContractSettingMore.AddContractSettingMoreRow(mRow);
                    }
                }
                catch (Exception)
                {
                    // Any parse or cast failure is swallowed and replaced by the same default as
                    // the empty case.
                    mRow = settingsParamDataSet.ContractSettingMore.NewContractSettingMoreRow();
                    mRow.IsMustDefaultAttachement = false;
                    settingsParamDataSet.ContractSettingMore.AddContractSettingMoreRow(mRow);
                }
            }

            try
            {
                contractSettingTableAdapter.Connection = cn;
                contractSettingTableAdapter.Transaction = tr;
                contractSettingTableAdapter.Fill(settingsDataSet.ContractSetting);

                // With an empty table, a row of defaults is built and saved through Update inside
                // the transaction, so later loads read it from the database.
                if (settingsDataSet.ContractSetting.Rows.Count == 0)
                {
                    srow = settingsDataSet.ContractSetting.NewContractSettingRow();
                    srow.IsDraftDeletable = true;
                    srow.VoucherFormat = (int)VoucherNumber.Formats.SignCounterYear;
                    srow.VoucherDigits = 3;
                    srow.VoucherSepFirst = string.Empty;
                    srow.VoucherSepLast = string.Empty;
                    srow.YearNum = 2015;
                    srow.IsLog = true;
                    srow.ClientNoId = 1;
                    srow.HeaderLogo = null;
                    srow.HeightLogo = 0;
                    srow.WidthLogo = 0;
                    srow.DeadlineDay = 30;
                    settingsDataSet.ContractSetting.AddContractSettingRow(srow);
                    contractSettingTableAdapter.Update(settingsDataSet.ContractSetting);
                }
                // After a default insert this is the new row; if several rows are stored, only the
                // first is used.
                srow = (SettingsDataSet.ContractSettingRow)settingsDataSet.ContractSetting.Rows[0];

                tr.Commit();
                cn.Close();
            }
            catch (Exception ex)
            {
                // Rolls back the transaction, including a default row inserted earlier in this
                // call, before rethrowing to the caller.
                tr.Rollback();
                throw ex;
            }
            // Success is reported as true; failures inside the try reach the caller as exceptions.
            return true;
        }
        #endregion        
        #endregion
    }
}
