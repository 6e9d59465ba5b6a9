/*
 * Prints a contract into a report document. The dialog collects a contract template, the place and
 * date of signing, the two parties' roles, signature and extra-data switches and a font, and
 * PrepareReport loads the contract rows and pushes those choices into the report's formulas. On
 * load, the font list is filled, LoadContractType reads the template texts from an XML plugin
 * parameter, and SaveReportLogo writes or deletes the page header logo row according to the loaded
 * SettingsValue. Choosing a template runs LoadContractType and then
 * FillSettings(GetParamId(name)), which keeps the template's title, body and subscriber text for
 * PrepareReport. The loadingSettings flag stops LoadContractType and LoadSettings from calling
 * each other without end.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Gardatra.Conto.Report;
using Gardatra.Custom;
using CrystalDecisions.CrystalReports.Engine;
using System.Data.SqlClient;
using Gardatra.Base;
using System.Data;
using Gardatra.Conto.Data;
using Gardatra.Conto.Report.Reports;
using Gardatra.Profile;
using Gardatra.Conto.ContractRegistry.Report.ContractReportDialogDataSetTableAdapters;
using Gardatra.Conto.ContractRegistry.Report;
using Gardatra.Util;

namespace Gardatra.Conto.ContractRegistry.Report
{
    public partial class ContractReportDialog : Gardatra.Conto.Report.PrintBase
    {
        #region Members
        /// <summary>
        /// Font name and size used when the font or size combo is left empty. The constructor sets
        /// both from the form's own Font.
        /// </summary>
        public string DefaultFontType { get; set; }
        public float DefaultFontSize { get; set; }
        /// <summary>
        /// Filled by sv.Load() in the Load handler. SaveReportLogo and PrepareReport read its logo
        /// and signature values, so they see loaded values only after that handler has run.
        /// </summary>
        SettingsValue sv = new SettingsValue();

        /// <summary>
        /// userLanguage and defLanguage become the report loader's foreign and main language in
        /// PrepareReport.
        /// </summary>
        string userLanguage = ClientProfile.LanguageId;
        String defLanguage = SystemProfile.GetValueAsString("Data.Language.Default");
        Int32 defTaxyear = Globals.CurrentTaxYearId;
        String defCurrency = SystemProfile.GetValueAsString("Data.Currency.Default");

        /// <summary>
        /// ContractId selects the contract row to print, AvatarId selects its extra data, and
        /// ExtraDataCategoryId narrows that data to one category, with 0 meaning all. The
        /// constructor starts all three at 0.
        /// </summary>
        public int ContractId { get; set; }
        public int ExtraDataCategoryId { get; set; }
        public int AvatarId { get; set; }
        /// <summary>
        /// Key for the plugin parameter fill in LoadContractType; it selects the row whose Value
        /// column holds the template text XML.
        /// </summary>
        private Guid templateGuid = new Guid("76cfddf1-e477-4e39-9263-a03cf4754f61");
        /// <summary>
        /// Receives the saved dialog settings parsed by LoadSettings.
        /// </summary>
        private ContractReportParamDataSet contractReportParamDataSet = new ContractReportParamDataSet();
        
        /// <summary>
        /// The first dataset holds the raw plugin parameter row. The second holds what its XML
        /// parses into: Param maps template names to ids, and ParamItem holds the texts and
        /// defaults for each id.
        /// </summary>
        private ContractTextDialogDataSet contractTextDialogDataSet = new ContractTextDialogDataSet();
        private ContractTextDialogParamDataSet contractTextDialogParamDataSet = new ContractTextDialogParamDataSet();
        private ContractTextDialogDataSetTableAdapters.PluginParamTableAdapter pluginTableAdapter = new ContractTextDialogDataSetTableAdapters.PluginParamTableAdapter();
        private ContractReportDialogDataSetTableAdapters.PluginParamTableAdapter pluginParamTableAdapter = new ContractReportDialogDataSetTableAdapters.PluginParamTableAdapter();
        private ContractReportDialogDataSetTableAdapters.ContractTableAdapter contractTableAdapter = new ContractReportDialogDataSetTableAdapters.ContractTableAdapter();
        private ContractReportDialogDataSetTableAdapters.PartnerFirmAddressTableAdapter partnerFirmAddressTableAdapter = new ContractReportDialogDataSetTableAdapters.PartnerFirmAddressTableAdapter();
        private ContractReportDialogDataSetTableAdapters.ContractExtraDataTableAdapter contractExtraDataTableAdapter = new ContractReportDialogDataSetTableAdapters.ContractExtraDataTableAdapter();
        private ContractReportDialogDataSetTableAdapters.ReportTableAdapter reportTableAdapter = new ContractReportDialogDataSetTableAdapters.ReportTableAdapter();
        private ContractReportDialogDataSetTableAdapters.ReportLogoTableAdapter reportLogoTableAdapter = new ContractReportDialogDataSetTableAdapters.ReportLogoTableAdapter(); 
        
        /// <summary>
        /// Title, body and subscriber text of the chosen template. FillSettings sets them and
        /// PrepareReport writes them into the contract row; they stay empty while no template
        /// matches.
        /// </summary>
        string contractTitle = String.Empty;
        string contractBody = String.Empty;
        string contractSubscriber = String.Empty;
        int mFormatId = 0;
        /// <summary>
        /// True while LoadSettings runs from LoadContractType, so the nested LoadContractType call
        /// inside LoadSettings does not start LoadSettings a second time.
        /// </summary>
        private bool loadingSettings = false;
        #endregion

        #region Constructor
        public ContractReportDialog()
        {
            InitializeComponent();
            SetConnection();
            // Same report type value that SaveReportLogo uses to look up the report row.
            mReportType = ReportTypes.Value.contract;

            DefaultFontType = Font.Name;
            DefaultFontSize = Font.Size;
            ContractId = 0;
            AvatarId = 0;
            ExtraDataCategoryId = 0;
        }

        #endregion

        #region Events
        private void ContractReportDialog_Load(object sender, EventArgs e)
        {
            // Only those of the eight listed families that are installed are offered, in the order
            // FontFamily.Families returns them. Saved FontType values are indexes into this list,
            // so on a machine with other fonts the same index can select a different family.
            foreach (FontFamily ff in FontFamily.Families)
            {
                if (ff.Name == "Times New Roman" || ff.Name == "Arial" || ff.Name == "Tahoma" || ff.Name == "Arial Narrow" || ff.Name == "Courier New" || ff.Name == "Microsoft Sans Serif" || ff.Name == "MS Reference Sans Serif" || ff.Name == "Verdana")
                {
                    fontComboBox.Items.Add(ff.Name);
                }
            }

            LoadContractType(-1);
            // sv must be loaded before SaveReportLogo, which reads sv.IsHeaderLogo to decide
            // between writing and deleting the logo row.
            sv.Load();
            SaveReportLogo();
       }

        /// <summary>
        /// Keeps the header logo row (TypeId 1) of the contract report in step with the settings.
        /// With the header logo on, the row is inserted or updated; with it off, the row is
        /// deleted. If no Report row exists for the contract type, nothing is done.
        /// </summary>
        private void SaveReportLogo()
        {
            reportTableAdapter.Fill(contractReportDialogDataSet.Report, (int)Gardatra.Conto.Report.ReportTypes.Value.contract);
            if (contractReportDialogDataSet.Report.Rows.Count == 0) return;


            int id = (int)contractReportDialogDataSet.Report.Rows[0][contractReportDialogDataSet.Report.IdColumn];

            if (sv.IsHeaderLogo)
            {
                ContractReportDialogDataSet.ReportLogoRow rw = null;

                // Arguments are the logo type 1 and the report id, so only the header logo row of
                // this report is loaded.
                reportLogoTableAdapter.Fill(contractReportDialogDataSet.ReportLogo, 1, (int)contractReportDialogDataSet.Report.Rows[0][contractReportDialogDataSet.Report.IdColumn]);
                if (contractReportDialogDataSet.ReportLogo.Rows.Count == 0)
                {
                    // With no stored row a new one is added; otherwise the first row is reused, so
                    // the Update below either inserts or updates.
                    rw = contractReportDialogDataSet.ReportLogo.NewReportLogoRow();
                    rw.ReportId = id;
                    rw.TypeId = 1;
                    rw.SectionName = "PageHeaderLogo";
                    rw.SectionHeight = 100;
                    contractReportDialogDataSet.ReportLogo.AddReportLogoRow(rw);
                }
                else
                {
                    rw = (ContractReportDialogDataSet.ReportLogoRow)contractReportDialogDataSet.ReportLogo.Rows[0];
                }

                // These assignments apply to a new and an existing row alike. The image and its
                // size come from the settings; the logo sits at 0,0 in the PageHeaderLogo section,
                // 100 high.
                rw.ReportId=id;
                rw.TypeId = 1;
                rw.SectionName = "PageHeaderLogo";
                rw.SectionHeight = 100;
                rw.Logo = sv.HeaderLogo;
                rw.X = 0;
                rw.Y = 0;
                rw.Height = sv.HeightLogo;
                rw.Width = sv.WidthLogo;

                reportLogoTableAdapter.Update(contractReportDialogDataSet.ReportLogo);
            }
            else 
            {
                // With the header logo off, any stored type-1 logo row of this report is removed
                // by a direct SQL delete instead of through the table adapter.
                Boolean isClosedConnection=false;
                SqlConnection sc=Connection;
                
                // The connection is opened only if it was closed. isClosedConnection records that this method
                // opened it, so the finally block closes only a connection it opened and leaves
                // one owned by the caller open.
                if(sc.State!=ConnectionState.Open)
                {
                    isClosedConnection=true;
                    sc.Open();
                }
                try
                {
                    using (SqlCommand sqlCommand = new SqlCommand())
                    {
                        sqlCommand.Connection = Connection;
                        sqlCommand.Parameters.Clear();
                        sqlCommand.CommandText = "DELETE FROM [dbo].[ReportLogo] WHERE ([ReportId] = @ReportId AND [TypeId] = 1)";
                        sqlCommand.Parameters.Add(new SqlParameter("@ReportId", id));
                        sqlCommand.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    throw ex;
                }
                finally
                {
                   if(isClosedConnection)sc.Close();
                }
            }
        }

        private void ContractReportDialog_Shown(object sender, EventArgs e)
        {
            contractTypeTextEdit.Focus();
        }
        #endregion

        #region Functions
        /// <summary>
        /// Clears the three tables first, so repeated calls do not add up rows. When the fill finds
        /// no row for templateGuid, the tables stay empty and nothing further runs. Any exception
        /// from reading the XML or from the nested LoadSettings call is shown as a warning.
        /// </summary>
        private void LoadContractType(int templateId)
        {
            contractTextDialogDataSet.PluginParam.Rows.Clear();
            contractTextDialogParamDataSet.ParamItem.Rows.Clear();
            contractTextDialogParamDataSet.Param.Rows.Clear();

            pluginTableAdapter.Fill(contractTextDialogDataSet.PluginParam, templateGuid);

            if (contractTextDialogDataSet.PluginParam.Rows.Count > 0)
            {
                try
                {
                    PluginParam.ReadXml(contractTextDialogParamDataSet,(String)contractTextDialogDataSet.PluginParam.Rows[0]["Value"]);

                    // LoadSettings calls back into this method. On that nested call the flag is
                    // already true, so LoadSettings is skipped; the finally block resets the flag
                    // even when LoadSettings throws.
                    if (!loadingSettings)
                    {
                        loadingSettings = true;
                        try
                        {
                            LoadSettings();
                        }
                        finally
                        {
                            loadingSettings = false;
                        }
                    }
                }
                catch (Exception ex)
                {
                    CMessageBox.Warning(this, "Szerződés szöveg nincs megadva", ex.Message);
                }
            }
        }

        /// <summary>
        /// Acts only when contractReportDialogDataSet.PluginParam already holds a row. It parses
        /// that row's XML and applies the first ContractSheetParam row; if there is no such row,
        /// indexing Rows[0] throws and a warning is shown.
        /// </summary>
        private void LoadSettings()
        {
            if (contractReportDialogDataSet.PluginParam.Rows.Count > 0)
            {
                try
                {
                    PluginParam.ReadXml(contractReportParamDataSet, (string)contractReportDialogDataSet.PluginParam.Rows[0]["Value"]);

                    ContractReportParamDataSet.ContractSheetParamRow rw = (ContractReportParamDataSet.ContractSheetParamRow)contractReportParamDataSet.ContractSheetParam.Rows[0];
                    mFormatId = rw.TemplateId;
                    contractTypeTextEdit.Value = rw.TemplateName;
                    // The template is reloaded and FillSettings applies its defaults first. The
                    // lines below then overwrite the roles, city, date, extra-data and font
                    // fields, so the saved values win over the template's.
                    LoadContractType(rw.TemplateId);
                    FillSettings(GetParamId(rw.TemplateName));
                    FirmRoleTextEdit.Value=rw.FirmRole;
                    PartnerRoleTextEdit.Value=rw.PartnerRole;

                    CityTextEdit.Value = rw.City;
                    DateEdit.Value = rw.Date;
                    ExtraDataCheckBox.Checked = rw.IsExtraData;
                    ExtraDataHeaderTextBox.Text = rw.ExtraDataHeader;
                    // Both values are list indexes, not names: a FontSize of 3 selects "12" in the
                    // size list. An exception here stops the remaining assignments and is shown as
                    // a warning.
                    fontComboBox.SelectedIndex = rw.FontType;
                    sizeComboBox.SelectedIndex = rw.FontSize;
                }
                catch (Exception ex)
                {
                    CMessageBox.Warning(this, ex.Message);

                }
            }
        }
        #endregion

        #region Overrides
        /// <summary>
        /// Throws NoNullAllowedException when no template is chosen and ReportEmptyException when
        /// ContractId matches no contract. Otherwise it fills the report dataset, hands it to the
        /// loader, and sets each parameter formula from the dialog controls.
        /// </summary>
        protected override void PrepareReport()
        {
            if (contractTypeTextEdit.DataField.IsNull)
            {
                throw new NoNullAllowedException();
            }

            float fSize = DefaultFontSize;
            // An empty size box keeps DefaultFontSize; otherwise the text is parsed as a float in
            // the current culture, so "14" gives 14.
            if (sizeComboBox.Text != string.Empty)
            {
                fSize = float.Parse(sizeComboBox.Text);
            }
            
            contractReportDialogDataSet.PartnerFirmAddress.Clear();
            contractReportDialogDataSet.ContractExtraData.Clear();

            // Select Report Data
            contractTableAdapter.Fill(contractReportDialogDataSet.Contract, ContractId);
            if (contractReportDialogDataSet.Contract.Rows.Count == 0)
            {
                throw new ReportEmptyException();
            }

            // Exactly one signature row is added per print, linked to the contract's Id. Its image
            // stays unset when the settings hold no signature image.
            contractReportDialogDataSet.SignatureTable.Clear();
            ContractReportDialogDataSet.SignatureTableRow newSignatureRow = contractReportDialogDataSet.SignatureTable.NewSignatureTableRow();
            newSignatureRow.ContractId = (int)contractReportDialogDataSet.Contract.Rows[0][contractReportDialogDataSet.Contract.IdColumn];
            if (sv.SignatureImage != null)
            {
                newSignatureRow.SignatureImage = sv.SignatureImage;
            }
            contractReportDialogDataSet.SignatureTable.AddSignatureTableRow(newSignatureRow);
      
            partnerFirmAddressTableAdapter.Fill(contractReportDialogDataSet.PartnerFirmAddress, (int)contractReportDialogDataSet.Contract.Rows[0][contractReportDialogDataSet.Contract.IdColumn]);
            // allCategory is 1 when no extra data category is given and 0 when one is. The fill
            // uses this flag together with ExtraDataCategoryId.
            int allCategory=1;
            if (ExtraDataCategoryId != 0) allCategory = 0;
            contractExtraDataTableAdapter.Fill(contractReportDialogDataSet.ContractExtraData, AvatarId, allCategory,ExtraDataCategoryId);

            // Save Report Data
            ContractReportDialogDataSet.ContractRow rwContract = (ContractReportDialogDataSet.ContractRow)contractReportDialogDataSet.Contract.Rows[0];
            // The template texts replace the header, body and subscriber columns only in the
            // dataset row that is printed.
            rwContract.ContractHeader = contractTitle;
            rwContract.ContractBody = contractBody;
            rwContract.ContractSubscriber = contractSubscriber;

            // Each extra-data row carries the font as text; size 12 gives "12". An empty font box
            // leaves FontType empty here, while the formula below falls back to DefaultFontType.
            foreach (ContractReportDialogDataSet.ContractExtraDataRow rw in contractReportDialogDataSet.ContractExtraData.Rows)
            {
                rw.FontSize = fSize.ToString();
                rw.FontType = fontComboBox.Text;
            }

            // The system default language is the main report language, and the user's profile
            // language is the foreign one.
            mReportLoader.LanguageId = defLanguage;
            mReportLoader.ForeignLanguageId = userLanguage;
            mReportLoader.SetData(contractReportDialogDataSet);

        
            Gardatra.Conto.Report.Reports.ReplaceReportFormula.Text(mReportLoader.ReportDoc, "param_city", CityTextEdit.Text);
            // param_date is replaced only when a date is entered, formatted as a short date in the
            // current culture.
            if (!DateEdit.DataField.IsNull)
            {
                DateTime dd = (DateTime)DateEdit.Value;
                Gardatra.Conto.Report.Reports.ReplaceReportFormula.Text(mReportLoader.ReportDoc, "param_date", dd.ToShortDateString());
            }

            Gardatra.Conto.Report.Reports.ReplaceReportFormula.Text(mReportLoader.ReportDoc, "param_extraDataHeader", ExtraDataHeaderTextBox.Text);
            Gardatra.Conto.Report.Reports.ReplaceReportFormula.Text(mReportLoader.ReportDoc, "param_firmrole", FirmRoleTextEdit.Text);
            Gardatra.Conto.Report.Reports.ReplaceReportFormula.Text(mReportLoader.ReportDoc, "param_partnerrole", PartnerRoleTextEdit.Text);
            
            // Checkbox states reach the report as the text "1" or "0".
            if (isSignatureCheckBox.Checked)
            {
                Gardatra.Conto.Report.Reports.ReplaceReportFormula.Text(mReportLoader.ReportDoc, "param_signiture", "1");
            }
            else
            {
                Gardatra.Conto.Report.Reports.ReplaceReportFormula.Text(mReportLoader.ReportDoc, "param_signiture", "0");
            }
            if (ExtraDataCheckBox.Checked)
            {
                Gardatra.Conto.Report.Reports.ReplaceReportFormula.Text(mReportLoader.ReportDoc, "param_isExtradata", "1");
            }
            else
            {
                Gardatra.Conto.Report.Reports.ReplaceReportFormula.Text(mReportLoader.ReportDoc, "param_isExtradata", "0");
            }
            if (fontComboBox.Text == string.Empty)
            {
                Gardatra.Conto.Report.Reports.ReplaceReportFormula.Text(mReportLoader.ReportDoc, "var_CNCTNFontType", DefaultFontType);
            }
            else
            {
                Gardatra.Conto.Report.Reports.ReplaceReportFormula.Text(mReportLoader.ReportDoc, "var_CNCTNFontType", fontComboBox.Text); 
            }
            // ToString uses the current culture; a size of 10.5 becomes "10,5" where the decimal
            // separator is a comma. All listed sizes are whole numbers.
            Gardatra.Conto.Report.Reports.ReplaceReportFormula.Text(mReportLoader.ReportDoc, "var_CNCTNFontSize", fSize.ToString());
        }


        /// <summary>
        /// Resets the three texts, then applies the first ParamItem row whose ParamId matches. A
        /// null extra-data flag clears the checkbox; other fields overwrite a control only when
        /// they are not null. With no match (for example ParamId 0), the texts stay empty and the
        /// controls are left as they are. An exception stops the copy and shows a warning.
        /// </summary>
        private void FillSettings(int ParamId)
        {
            contractTitle = String.Empty;
            contractBody = String.Empty;
            contractSubscriber = String.Empty;

            try
            {
                for (int i = 0; i < contractTextDialogParamDataSet.ParamItem.Rows.Count; i++)
                {
                    if ((int)contractTextDialogParamDataSet.ParamItem.Rows[i][contractTextDialogParamDataSet.ParamItem.ParamIdColumn] == ParamId)
                    {
                        ContractTextDialogParamDataSet.ParamItemRow rw = (ContractTextDialogParamDataSet.ParamItemRow)contractTextDialogParamDataSet.ParamItem.Rows[i];
                        contractTitle = rw.ContractTitle;
                        contractBody = rw.ContractBody;
                        contractSubscriber = rw.ContractSubscriber;

                        if (rw.IsIsExtraDataNull())
                        {
                            ExtraDataCheckBox.Checked = false;
                        }
                        else
                        {
                            ExtraDataCheckBox.Checked = rw.IsExtraData;
                        }

                        if (!rw.IsCityNull()) CityTextEdit.Value = rw.City;
                        if (!rw.IsExtraDataHeaderNull()) ExtraDataHeaderTextBox.Text = rw.ExtraDataHeader;
                        if (!rw.IsFirmRoleNull())FirmRoleTextEdit.Value=rw.FirmRole;
                        if (!rw.IsPartnerRoleNull()) PartnerRoleTextEdit.Value = rw.PartnerRole;
                        if (!rw.IsFontSizeNull()) sizeComboBox.SelectedIndex = rw.FontSize;
                        if (!rw.IsFontTypeNull()) fontComboBox.SelectedIndex = rw.FontType;

                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                CMessageBox.Warning(this, ex.Message);
            }
        }

        /// <summary>
        /// Returns the Id of the first Param row whose Name equals ParamName exactly
        /// (case-sensitive), or 0 when none does. FillSettings then finds no items for 0.
        /// </summary>
        private int GetParamId(string ParamName)
        {
            foreach (ContractTextDialogParamDataSet.ParamRow rw in contractTextDialogParamDataSet.Param.Rows)
            {
                if (rw.Name == ParamName)
                {
                    return rw.Id;
                }
            }
            return 0;
        }
        #endregion

        /// <summary>
        /// Cancelling the browser changes nothing. On OK, LoadContractType rereads the template
        /// texts and, when saved settings are present, applies them again; FillSettings then
        /// applies the chosen template's defaults.
        /// </summary>
        private void contractTypeTextEdit_EditLookup(object sender, EventArgs e)
        {
           using (ContractTextBrowser browser = new ContractTextBrowser())
            {
                if (browser.ShowDialog() == DialogResult.OK)
                {
                    contractTypeTextEdit.Value = browser.FormatName;
                    mFormatId = browser.FormatId;
                    LoadContractType(mFormatId);
                    FillSettings(GetParamId(browser.FormatName));
                }
            }
        }
    }
}
