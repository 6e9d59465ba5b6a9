/*
 * Edits the contract registry's settings in a dialog. SafeLoad fills the typed dataset tables
 * through their table adapters and reads extra options from an XML document stored in one
 * PluginParam row, which is keyed by the class's GUID. Bound controls and the logo handlers write
 * into the ContractSetting row (sRow), the ContractSettingMore row (mRow) and the user-right and
 * channel tables. AcceptChanges turns the extra options back into XML, and UpdateAll then writes
 * the other tables in one transaction. The voucher handlers rebuild a sample number from the
 * current inputs, and the archive handlers create or measure a separate database named in the text
 * box.
 */
using System;
using System.Data;
using System.Drawing;
using System.Data.SqlClient;
using System.IO;
using System.Windows.Forms;
using Gardatra.Util;
using Gardatra.Custom;
using Gardatra.Conto.ContractRegistry.SettingsDataSetTableAdapters;
using Gardatra.Base;
using Gardatra.Conto.Partner;

namespace Gardatra.Conto.ContractRegistry
{
   public partial class Settings : DialogBase
  {
    /// <summary>
    /// Identifies this module's PluginParam row. It is the filter for the fill and the Id given to
    /// a newly created row.
    /// </summary>
    private Guid guid = new Guid("b7249edb-332b-4b15-b823-81c11b4b6950");
    /// <summary>
    /// The single row of extra options kept as XML. It stays null until SafeLoad assigns it, so the
    /// signature handlers rely on SafeLoad having run.
    /// </summary>
    private SettingsParamDataSet.ContractSettingMoreRow mRow = null;
    /// <summary>
    /// Reused for every sample; SetVoucherSample overwrites all its properties from the controls
    /// each time.
    /// </summary>
    private VoucherNumber mVoucherNumber = new VoucherNumber();
    /// <summary>
    /// First row of ContractSetting. The logo handlers and ShowImageSize read and write it
    /// directly, outside the bindings.
    /// </summary>
    private SettingsDataSet.ContractSettingRow sRow = null;

    public Settings()
    {
      InitializeComponent();
      SetConnection();

      // The format combo takes its items from VoucherNumber, while the designer already binds its
      // SelectedValue to the VoucherFormat column.
      voucherFormatCombo.DataSource = VoucherNumber.NamesBindingSource;
      voucherFormatCombo.ValueMember = VoucherNumber.ValueMember;
      voucherFormatCombo.DisplayMember = VoucherNumber.DisplayMember;

    }


    private void Settings_Load(object sender, EventArgs e)
    {
     
      
    }

    protected override void SafeLoad()
    {
      ClicXoftLicence.Licence.LicenceInformation lli = new ClicXoftLicence.Licence.LicenceInformation();
      lli.Loaded();

      // Without the archive licence flag, the whole archive group, including database creation and
      // size lookup, is disabled.
      if (!lli.IsAttachArchive) archiveGroupBox.Enabled = false;
    
      SettingsDataSet.PluginParamRow row;
      pluginParamTableAdapter.Fill(settingsDataSet.PluginParam, guid);
     
      // With no stored row, a PluginParam row with an empty Value and a fresh options row are
      // created. IsMustDefaultAttachement defaults to false, and AcceptChanges later fills Value
      // with XML.
      if (settingsDataSet.PluginParam.Rows.Count == 0)
      {
        row = (SettingsDataSet.PluginParamRow)settingsDataSet.PluginParam.NewRow();
        row.Id = guid;
        row.Value = string.Empty;
        settingsDataSet.PluginParam.Rows.Add(row);

        mRow = settingsParamDataSet.ContractSettingMore.NewContractSettingMoreRow();
        mRow.IsMustDefaultAttachement = false;
        settingsParamDataSet.ContractSettingMore.AddContractSettingMoreRow(mRow);
        mRow = (SettingsParamDataSet.ContractSettingMoreRow)settingsParamDataSet.ContractSettingMore.Rows[0];

      }
      else
      {

        // A failure while reading the XML or converting the image is swallowed, and the dialog
        // opens with whatever the bound controls show.
        try
        {
          Gardatra.Util.PluginParam.ReadXml(settingsParamDataSet, (string)settingsDataSet.PluginParam.Rows[0]["Value"]);
          mRow = ((SettingsParamDataSet.ContractSettingMoreRow)settingsParamDataSet.ContractSettingMore.Rows[0]);
          if (!mRow.IsSignatureImageNull())
          {
            ImageConverter converter = new ImageConverter();
            // Reverses the load handler, which stores the image through ImageConverter.ConvertTo
            // as a byte array.
            picturePanel.BackgroundImage = (Image)converter.ConvertFrom(mRow.SignatureImage);
            picturePanel.BackgroundImageLayout = ImageLayout.Center;
          }
        }
        catch (Exception) { }
      }
   


      // Right types come from a static list, not from the database.
      rightTypeIdColumn.DataSource = RightTypes.Names;
      rightTypeIdColumn.ValueMember = RightTypes.ValueMember;
      rightTypeIdColumn.DisplayMember = RightTypes.DisplayMember;

      // The channel lookup is filled before the grids are rebound, so the channel combo column can
      // resolve ChannelId values.
      channelTableAdapter.Fill(settingsDataSet.Channel);

      // Mono drops the channel list's relation DataMember while the BindingSources initialise,
      // so the channel grid would show the user-right rows; it is set again. Mono's grids bind their columns only when
      // given their lists anew, which they are after the fill (a fill under the designer's binding adds an empty right).
      // Mono's grid fails on rows begun on its new-row line, so rows are added by the toolbars (as on the card).
      contractUserChannelBindingSource.DataMember = "fContractUserChannelContractUserRight";
      Grid.DataSource = cDataGrid1.DataSource = null;
      Grid.AllowUserToAddRows = cDataGrid1.AllowUserToAddRows = false;
      contoUserTableAdapter.Fill(settingsDataSet.ContoUser);
      // Rights are filled before channels, because they are the parents in the
      // fContractUserChannelContractUserRight relation that the channel list follows.
      contractUserRightTableAdapter.Fill(settingsDataSet.ContractUserRight);
      contractUserChannelTableAdapter.Fill(settingsDataSet.ContractUserChannel);
      Grid.DataSource = contractUserRightBindingSource;
      cDataGrid1.DataSource = contractUserChannelBindingSource;

      clientNoTableAdapter.Fill(settingsDataSet.ClientNo);
      contarctRowCountTableAdapter.Fill(settingsDataSet.ContractRowCount);
      contractSettingTableAdapter.Fill(settingsDataSet.ContractSetting);

      // Rows[0] throws if ContractSetting came back empty; the code expects one settings row.
      sRow = (SettingsDataSet.ContractSettingRow)settingsDataSet.ContractSetting.Rows[0];

      string[] ports = System.IO.Ports.SerialPort.GetPortNames();

      // The stream is disposed right after the image is loaded from it. GDI+ expects that stream
      // to stay open for the image's lifetime, so the panel gets an independent copy.
      if (!sRow.IsHeaderLogoNull())
      {
        System.IO.MemoryStream s = new System.IO.MemoryStream(sRow.HeaderLogo);
        using (s)
        {
          HeaderPicturePanel.Visible = true;
          HeaderPictureExplanationLabel.Visible = false;
          HeaderPicturePanel.BackgroundImage = new Bitmap(Image.FromStream(s));
        }
      }

      contarctRowCountTableAdapter.Fill(settingsDataSet.ContractRowCount);
      // Once any contract exists (RowNumber above zero), the format, digits and both separator
      // inputs are disabled; the year field stays editable.
      if ((int)settingsDataSet.ContractRowCount.Rows[0][settingsDataSet.ContractRowCount.RowNumberColumn] > 0)
      {
         //az ügyletszám formátum meghatározása ha már vannak rögzített ügyletek
        voucherFormatCombo.Enabled = voucherDigitsEdit.Enabled = voucherFirstSepTextEdit.Enabled = 
               voucherLastSepTextEdit.Enabled =  false;
      }



      // Shows or hides the resolution and size line for a header logo that was already stored.
      ShowImageSize();
    }

    // adatok mentése
    protected override void AcceptChanges()
    {
      // The whole options dataset, schema included, becomes one XML string that SafeLoad reads
      // back through PluginParam.ReadXml.
      StringWriter writer = new StringWriter();
      settingsParamDataSet.WriteXml(writer, XmlWriteMode.WriteSchema);

      settingsDataSet.PluginParam.Rows[0]["Value"] = writer;

      // PluginParam is saved on its own, before and outside the transaction in UpdateAll.
      this.pluginParamTableAdapter.Update(this.settingsDataSet.PluginParam);


      UpdateAll();
    }


    /// <summary>
    /// Deletions are written first, then the settings row, then modified and added rights, and only
    /// then modified and added channels. A new channel's ContractUserRightId can thus refer to a
    /// right row already written. Each Update call receives only the rows in one DataViewRowState.
    /// </summary>
    private void UpdateAll()
    {
      SqlConnection cn = Connection;
      // The finally block closes the connection in every case, including when it was already open
      // on entry.
      if (cn.State == ConnectionState.Closed) cn.Open();
      SqlTransaction tr = cn.BeginTransaction();
      // The adapters accept each row they write, so they write a copy: a failed save leaves this
      // dataset's rows pending.
      SettingsDataSet work = (SettingsDataSet)settingsDataSet.Copy();
      try
      {
        this.contractSettingTableAdapter.Connection = cn;
        this.contractSettingTableAdapter.Transaction = tr;

        this.contractUserRightTableAdapter.Connection = cn;
        this.contractUserRightTableAdapter.Transaction = tr;

        this.contractUserChannelTableAdapter.Connection = cn;
        this.contractUserChannelTableAdapter.Transaction = tr;

        this.contractUserRightTableAdapter.Update(work.ContractUserRight.Select(null, null, DataViewRowState.Deleted));
        this.contractUserChannelTableAdapter.Update(work.ContractUserChannel.Select(null, null, DataViewRowState.Deleted));
        this.contractSettingTableAdapter.Update(work.ContractSetting);
        this.contractUserRightTableAdapter.Update(work.ContractUserRight.Select(null, null, DataViewRowState.ModifiedCurrent));
        this.contractUserRightTableAdapter.Update(work.ContractUserRight.Select(null, null, DataViewRowState.Added));
        this.contractUserChannelTableAdapter.Update(work.ContractUserChannel.Select(null, null, DataViewRowState.ModifiedCurrent));

        this.contractUserChannelTableAdapter.Update(work.ContractUserChannel.Select(null, null, DataViewRowState.Added));

        tr.Commit();
        // The live dataset is marked accepted only after commit. On failure the transaction rolls
        // back, the exception is rethrown, and the rows stay pending for another attempt.
        settingsDataSet.AcceptChanges();
      }
      catch (Exception ex)
      {
        tr.Rollback();
        throw ex;
      }
      finally
      {
        cn.Close();
      }
    }

    // adatok elevetése
    protected override void RejectChanges()
    {
        // Reverts the tables of settingsDataSet to their last accepted state.
        this.settingsDataSet.RejectChanges();
    }

    //van e módosítás
    protected override bool HasChanges()
    {
        // Edits still held in the two bound rows are ended first, so values typed but not yet
        // committed count as changes.
        Developer.EndEditBinding(contarctRegistrySettingsBindingSource);
        Developer.EndEditBinding(contractSettingMoreBindingSource);

      
      return this.settingsDataSet.HasChanges() || settingsParamDataSet.HasChanges();
    }
    /// <summary>
    /// The sample is refreshed when the format or digits are committed and when the separators or
    /// year are validated.
    /// </summary>
    private void voucherFormatCombo_SelectionChangeCommitted(object sender, EventArgs e)
    {
      SetVoucherSample();
    }

    private void voucherDigitsEdit_DataChangeCommitted(object sender, EventArgs e)
    {
      SetVoucherSample();
    }

    private void voucherFirstSepTextEdit_Validated(object sender, EventArgs e)
    {
      SetVoucherSample();
    }

    private void voucherLastSepTextEdit_Validated(object sender, EventArgs e)
    {
      SetVoucherSample();
    }

    private void YearNumIntegerEdit_Validated(object sender, EventArgs e)
    {
      // An emptied year field is set to 0, so the int cast in SetVoucherSample has a number to
      // read.
      if (YearNumIntegerEdit.DataField.IsNull) YearNumIntegerEdit.Value = 0;
      SetVoucherSample();
    }

    //ügyletszám kialakítása
    private void SetVoucherSample()
    {
      try
      {
        // A null or mismatched control value, such as no format selected, makes a cast throw, and
        // the catch clears the sample.
        mVoucherNumber.Format = (VoucherNumber.Formats)voucherFormatCombo.SelectedValue;
        mVoucherNumber.Digits = (int)voucherDigitsEdit.Value;
        mVoucherNumber.SeparatorFirst = voucherFirstSepTextEdit.Value.ToString();
        mVoucherNumber.SeparatorLast = voucherLastSepTextEdit.Value.ToString();
        mVoucherNumber.Year = (int)YearNumIntegerEdit.Value;
        // A fixed sign text stands in the sign position of the preview.
        mVoucherNumber.Sign = "XXX";
        voucherSablonTextEdit.Text = mVoucherNumber.ToString();
      }
      catch
      {
        voucherSablonTextEdit.Clear();
      }
    }

    private void headerLogoLoadBtn_Click(object sender, EventArgs e)
    {
      OpenFileDialog openFile = new OpenFileDialog();
      openFile.Filter = "PNG Files (*.png)|*.png|JPG Files (*.jpg)|*.jpg|JPEG Files (*.jpeg)|*.jpeg|GIF Files (*.gif)|*.gif";

      // ShowPicture still runs when the dialog is cancelled and only re-syncs visibility with the
      // row.
      if (openFile.ShowDialog() == DialogResult.OK)
      {
        Image img = Image.FromFile(openFile.FileName);
        ImageConverter converter = new ImageConverter();
        sRow.HeaderLogo = (byte[])converter.ConvertTo(img, typeof(byte[]));
        HeaderPicturePanel.BackgroundImage = img;
        // Twips are 1440 per inch times pixels divided by dpi, using integer division. For
        // example, 300 px at 96 dpi gives 1440*300/96 = 4500.
        sRow.WidthLogo = (1440 * img.Size.Width) / Convert.ToInt32(img.HorizontalResolution);
        sRow.HeightLogo = (1440 * img.Size.Height) / Convert.ToInt32(img.VerticalResolution);
        ShowImageSize();

      }

      ShowPicture();
    }

    private void headerLogoRemoveBtn_Click(object sender, EventArgs e)
    {
      // The logo bytes and both twip sizes are cleared together, so ShowImageSize and ShowPicture
      // see no logo.
      HeaderPicturePanel.BackgroundImage = null;
      sRow.SetHeaderLogoNull();
      sRow.SetHeightLogoNull();
      sRow.SetWidthLogoNull();
      ShowPicture();
      ShowImageSize();
    }

    //logó méretének kiszámítása
    private void ShowImageSize()
    {
      if (sRow.IsHeaderLogoNull())
      {
        ImageSizePanel.Visible = false;
      }
      else
      {
        ImageSizePanel.Visible = true;

        System.IO.MemoryStream s = new System.IO.MemoryStream(sRow.HeaderLogo);
        using (s)
        {

          Image image = Image.FromStream(s);

          // Centimetres are pixels*254 / (dpi*100), which equals pixels*2.54/dpi. For 300 px at 96
          // dpi that is 76200/9600 = 7.9375, shown as 7.94. The twip figures are read from the
          // row, not recomputed.
          decimal WidthCm = image.Size.Width * 254;
          decimal HeightCm = image.Size.Height * 254;

          ImageSizeLabel.Text = "Felbontás: " + Convert.ToInt32(image.HorizontalResolution) + " x " + Convert.ToInt32(image.VerticalResolution)
                                + " dpi;    Méret: " + image.Size.Width + " x " + image.Size.Height + " pixel;    Méret: " + Math.Round(WidthCm / Convert.ToDecimal(image.HorizontalResolution * 100f), 2) + 
                                " x " + Math.Round(HeightCm / Convert.ToDecimal(image.VerticalResolution * 100f), 2) + " cm;    Méret: " + sRow.WidthLogo + " x " + sRow.HeightLogo + " twip;";

        }

      }
    }

    // logó státusz
    private void ShowPicture()
    {
      // The explanation label and the picture panel fill the same area, so exactly one of them is
      // shown.
      if (sRow.IsHeaderLogoNull())
      {
        HeaderPicturePanel.Visible = false;
        HeaderPictureExplanationLabel.Visible = true;
      }
      else
      {
        HeaderPicturePanel.Visible = true;
        HeaderPictureExplanationLabel.Visible = false;
      }
    }

    // partner adatok 
    private void PartnerClientNoLinkLabel_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
    {
      ClientNoFormHandler clientNoForm = new Partner.ClientNoFormHandler();

      if (clientNoForm.ShowDialog() == DialogResult.OK)
      {
        // After the partner dialog returns OK, the ClientNo list is refilled so the combo offers
        // any new entries.
        this.clientNoTableAdapter.Fill(this.settingsDataSet.ClientNo);
      }
    }

    //lebzáró aláírás logó feltöltése
    private void signatureLogoLoadBtn_Click(object sender, EventArgs e)
    {
      OpenFileDialog openFile = new OpenFileDialog();
      openFile.Filter = "PNG Files (*.png)|*.png|JPG Files (*.jpg)|*.jpg|JPEG Files (*.jpeg)|*.jpeg|GIF Files (*.gif)|*.gif";

      if (openFile.ShowDialog() == DialogResult.OK)
      {
        Image img = System.Drawing.Image.FromFile(openFile.FileName);
        int width = img.Size.Width;
        int height = img.Size.Height;

        // Scales to a height of 50 px while keeping the aspect ratio, with integer division. A
        // 400×200 image becomes 100×50, and a 333×200 image becomes 83×50.
        Size size = new Size(50 * width / height, 50);
        img = new Bitmap(img, size);

        ImageConverter converter = new ImageConverter();
        // Stored in mRow, so it is saved through the XML written by AcceptChanges, not by
        // UpdateAll.
        mRow.SignatureImage = (byte[])converter.ConvertTo(img, typeof(byte[]));
        picturePanel.BackgroundImage = img;
        picturePanel.BackgroundImageLayout = ImageLayout.Center;
      }

    }
    //lebonyolító aláíírs logó törlése
    private void signatureLogoRemoveBtn_Click(object sender, EventArgs e)
    {
      if (CMessageBox.Show(this, "Művelet indulhat?",  string.Empty, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, string.Empty) == DialogResult.No) return;
      mRow.SetSignatureImageNull();
      // Puts back the built-in placeholder image that the designer shows when no signature is set.
      picturePanel.BackgroundImage = global::Gardatra.Conto.ContractRegistry.Properties.Resources.signature;
    }

    private void createDbBtn_Click(object sender, EventArgs e)
    {
     // Database creation needs a name and a confirmation. An existing catalog of that name stops
     // it, and only then is the archive built over the main connection.
     if (archiveDbTextBox.TextLength == 0) {
       CMessageBox.Warning(this, "Adatbázis név nincs megadva");
       return;
     }
     
     if (CMessageBox.Show("Művelet indulhat?", "Adatbázis létrehozása", MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                               MessageBoxDefaultButton.Button1) == DialogResult.No) return;

     WaitBox wb = new WaitBox();

      System.Data.SqlClient.SqlConnectionStringBuilder scsb = new System.Data.SqlClient.SqlConnectionStringBuilder();
      scsb.ConnectionString = Connection.ConnectionString; ;
      scsb.InitialCatalog = this.archiveDbTextBox.Text;

      // ha a megadott nevű adatbázishoz sikerül kapcsolódni, akkor az archív adatbázis már létezik
      SqlConnection conn = new System.Data.SqlClient.SqlConnection(scsb.ConnectionString);
      wb.Line = "Hosszantartó művelet";
      wb.Start("Adatbázis létrehozása");
      try
      {
          // A successful open means the catalog exists. Any exception, not only a missing
          // database, is taken to mean it does not exist.
          conn.Open();
          conn.Close();
          wb.Stop();
          CMessageBox.Warning(this, "A megadott néven már létezik adatbázis");
          return;
      }
      catch
      {
      }

      bool opened = false;

      // opened records whether this method opened the connection, so the finally block closes it
      // only in that case.
      if (Connection.State == ConnectionState.Closed)
      {
        Connection.Open();
        opened = true;
      }
      
      try {
        Clicxoft.ReportLoader.CreateArchiveDb archiv = new Clicxoft.ReportLoader.CreateArchiveDb();

        archiv.CreateDb(this.archiveDbTextBox.Text, Connection);

        wb.Stop();

        // Pending table changes are written after the archive has been created. UpdateAll also
        // closes the connection.
        UpdateAll();
        
        CMessageBox.Success();
      }
      catch (Exception e1) {
        wb.Stop();
        // Creation errors are shown to the user and not rethrown, so the dialog stays open.
        CMessageBox.Warning(this,"Hiba az adatázis létrehozása közben",e1.Message);
      }
      finally {
          if (opened)   
            this.Connection.Close();
      }
      

    }

    private void dbSizeLinkLabel_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
    {
      try
      {
        System.Data.SqlClient.SqlConnectionStringBuilder scsb = new System.Data.SqlClient.SqlConnectionStringBuilder();
        scsb.ConnectionString = Connection.ConnectionString; ;
        scsb.InitialCatalog = this.archiveDbTextBox.Text;
        scsb.Password = "<password>";

        SqlConnection conn = new System.Data.SqlClient.SqlConnection(scsb.ConnectionString);

        Clicxoft.ReportLoader.CheckDatabaSize dbsize = new Clicxoft.ReportLoader.CheckDatabaSize();

        // The value returned for the named catalog is divided by 1000 and rounded to two decimals
        // for the label beside the unit text. For example, 2500 is shown as 2.5.
        decimal mdbSize = Math.Round(dbsize.DatabaseSize(this.archiveDbTextBox.Text, conn) / 1000,2);

        dbSizeDecimalLabel.Text = mdbSize.ToString();

      }
      catch (Exception e1)
      {
        
        // Any failure, including a missing or unreachable catalog, ends in a warning and leaves
        // the label unchanged.
        CMessageBox.Warning(this,"Hiba az adatázis létrehozása közben",e1.Message);
      }
    }

   
  }
}
