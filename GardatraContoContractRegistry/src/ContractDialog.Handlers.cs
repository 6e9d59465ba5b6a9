using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using System.Data.SqlClient;
using Gardatra.Base;
using Gardatra.Custom;
using Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters;
using Gardatra.Conto.Login;
using Gardatra.Util;
using Gardatra.Conto.ContractRegistry.Report;


namespace Gardatra.Conto.ContractRegistry
{
	/// <summary>
	/// Az ügylap dialógus
	/// </summary>
	public partial class ContractDialog : DialogBase
	{
		/// <summary>
		/// Leadási szám képzése
		/// </summary>
		/// <param name="Counter"></param>
		/// <returns></returns>
		private string CreateVouchernum(int Counter)
		{
			// Copies the format, digit count, separators and year from sv, and the sign from
			// fileRow, onto the shared mVoucherNumber, whose ToString then builds the text; any
			// exception on the way yields an empty string, so callers must treat an empty result
			// as failure.
			try
			{
				// The stored format is an integer cast to the Formats enum, so it must match one
				// of that enum's values to give a defined format.
				mVoucherNumber.Format = (VoucherNumber.Formats)sv.VoucherFormat;
				mVoucherNumber.Counter = Counter;
				mVoucherNumber.Digits = sv.VoucherDigits;
				mVoucherNumber.SeparatorFirst = sv.VoucherSepFirst;
				mVoucherNumber.SeparatorLast = sv.VoucherSepLast;
				mVoucherNumber.Year = sv.YearNum;
				mVoucherNumber.Sign = fileRow.VoucherSign;
				
				return mVoucherNumber.ToString();
			}
			catch
			{
				return string.Empty;
			}
		}

		/// <summary>
		/// Partner módosuláskor
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void PartnerEdit_DataChangeCommitted(object sender, EventArgs e)
		{
			// A committed partner change always requests a full address reload.
			UpdatePartner(true);
		}

		/// <summary>
		/// Partneradatok frissítése az oldalsó adatgrid-ben
		/// </summary>
		/// <param name="IsFillAll"></param>
		private void UpdatePartner(bool IsFillAll)
		{
            // Because of short-circuit evaluation, sv.Load() is called only when IsFillAll is
            // true, and the addresses are refilled only when it also returns true; the fill is
            // filtered by sv.ClientNoId and the selected partner's id.
            if ((IsFillAll) && (sv.Load()))
            {
                partnerAddressTableAdapter.Fill(contractDialogDataSet.PartnerAddress, sv.ClientNoId, PartnerEdit.PartnerId);
            }

        }

		private void AddressPartnerAddButton_Click(object sender, EventArgs e)
		{
			// A partner created in the mini dialog becomes the selected partner only on OK, and
			// its addresses are then loaded the same way as after a manual change.
			Partner.MiniPartnerDialogHandler handler = new Partner.MiniPartnerDialogHandler();
			if (handler.ShowDialog() == DialogResult.OK)
			{
				PartnerEdit.Value = handler.PartnerId;
				UpdatePartner(true);
			}
		}

		/// <summary>
		/// Kulcsszavak módosítása OK esetén újra visszatölti az adatokat
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void dataGridToolStrip_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
		{
			// Any item clicked on the toolstrip opens the keyword form; on OK both the keyword
			// list and this contract's keyword links are refilled, since the form can change
			// either one.
			KeyWordForm form = new KeyWordForm();
			if (form.SafeShowDialog() == DialogResult.OK)
			{
				keyWordTableAdapter.Fill(contractDialogDataSet.KeyWord);
				contractKeyWordTableAdapter.Fill(contractDialogDataSet.ContractKeyWord, mContractId);
			}
		}

		/// <summary>
		/// Blog bejegyzés felvétele
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void AddBlogBtn_Click(object sender, EventArgs e)
		{
			// The blog list is reloaded only when the entry dialog returns OK, so a cancelled
			// entry leaves the grid as it was.
			ContractBlog Blog = new ContractBlog(mContractId);
			if (Blog.ShowDialog() == DialogResult.OK)
			{
				contractBlogTableAdapter.Fill(contractDialogDataSet.ContractBlog, mContractId);
			}
		}


		#region Teendők kezelése
		/// <summary>
		/// Új teendő létrehozása
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void Browser_RecInsertCommand(object sender, EventArgs e)
		{
			bool isFinish = false;
			
			if (Browser.RowCount > 0)
			{
				if (CMessageBox.Show(this, "Utolsó teendő lezárásra kerüljön?", string.Empty, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, string.Empty) == DialogResult.Yes) isFinish = true;
			}
			
			ContractTodoDialog frm = new ContractTodoDialog(mContractId, 0);
			if (frm.SafeShowDialog() != DialogResult.OK) return;

			bool wasClosed = false;
			// wasClosed records whether this handler opened the connection, so the finally block
			// closes it only in that case and leaves a connection opened elsewhere open.
			if (Connection.State == ConnectionState.Closed)
			{
				Connection.Open();
				wasClosed = true;
			}

			SqlTransaction transaction = Connection.BeginTransaction();
			try
			{
				if (isFinish)
				{
					using (SqlCommand command = new SqlCommand())
					{
						command.Connection = Connection;
						command.Transaction = transaction;
						foreach (ContractDialogDataSet.ContractTodoRow row in contractDialogDataSet.ContractTodo.Rows)
						{
							if (row.TypeId == ContractTodoRowStateColumn.Open)
							{
								command.Parameters.Clear();
								command.CommandText = @"UPDATE ContractTodo SET TypeId = 2 WHERE (Id = @Id)";
								command.Parameters.Add(new SqlParameter("@Id", row.Id));
								command.ExecuteNonQuery();
							}
						}
					}
					string Message = "Teendő lezárása: " + (string)Browser.CurrentRow.Cells[browserNameColumn.Index].Value;
					ContractLog log = new ContractLog();
					log.AddNewLog(mContractId, Conto.Login.ContoUser.Id, Message, Connection, transaction);
				}

				transaction.Commit();
				contractTodoTableAdapter.Fill(contractDialogDataSet.ContractTodo, mContractId);
			}
			catch (Exception ex)
			{
				transaction.Rollback();
				CMessageBox.Warning(this, ex.Message);
			}
			finally
			{
				if (wasClosed) Connection.Close();
			}


			if (frm.IsPackaging == true) // Csomagosítás kérése
			{
				PackageActionForm package_frm = new PackageActionForm(ContractId, false);
				if (package_frm.SafeShowDialog() == DialogResult.OK)
				{
					// levélket és sms-ket újra kell tölteni
					emailTableAdapter.Fill(contractDialogDataSet.Email, AvatarId);
					contractSmsTableAdapter.Fill(contractDialogDataSet.ContractSms, AvatarId);
				}
			}
		}

		/// <summary>
		/// Teendő módosítása
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void Browser_RecOpenCommand(object sender, EventArgs e)
		{
			if (Browser.CurrentRow == null) return;

			// Both cells are cast directly to int, so the grid's Id and type columns must hold
			// non-null integers for the current row.
			int toDoId = (int)Browser.CurrentRow.Cells[browserIdColumn.Index].Value;
			int typeId = (int)Browser.CurrentRow.Cells[typeIdColumn.Index].Value;

			ContractTodoDialog frm = new ContractTodoDialog(mContractId, toDoId);
			if (typeId != ContractTodoRowStateColumn.Open) frm.ReadOnly = true;

			if (frm.SafeShowDialog() == DialogResult.OK)
			{
				contractTodoTableAdapter.Fill(contractDialogDataSet.ContractTodo, mContractId);
			}
		}

		/// <summary>
		/// Adatok újratöltése
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void Browser_RecRefreshCommand(object sender, EventArgs e)
		{
			contractTodoTableAdapter.Fill(contractDialogDataSet.ContractTodo, mContractId);
		}

		/// <summary>
		/// Sztornó
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void Browser_RecDeleteCommand(object sender, EventArgs e)
		{
			if ((Browser.CurrentRow == null) || ((int)Browser.CurrentRow.Cells[typeIdColumn.Index].Value == ContractTodoRowStateColumn.Cancelled)) return;
			if (CMessageBox.Show(this, "Kiválasztott teendőt sztornózni?", string.Empty, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, string.Empty) == DialogResult.No) return;

			string StornoText = string.Empty;
			// CInputBox fills StornoText by reference; leaving the box without OK aborts, and an
			// empty reason is refused with a warning before any database work starts.
			if (CInputBox.Show(this, "Sztornó indoklás", "Leírás:", ref StornoText) != DialogResult.OK) return;
			if (StornoText == string.Empty)
			{
				CMessageBox.Warning(this, "Indoklás megadása kötelező!");
				return;
			}
			bool wasClosed = false;
			int id = (int)Browser.CurrentRow.Cells[browserIdColumn.Index].Value;

			if (Connection.State == ConnectionState.Closed)
			{
				Connection.Open();
				wasClosed = true;
			}

			SqlTransaction transaction = Connection.BeginTransaction();
			try
			{
				using (SqlCommand command = new SqlCommand())
				{
					command.Connection = Connection;
					command.Transaction = transaction;

					command.Parameters.Clear();
					command.CommandText = @"UPDATE ContractTodo SET TypeId = 1, StornoNote = @StornoNote WHERE (Id = @Id)";
					command.Parameters.Add(new SqlParameter("@Id", id));
					command.Parameters.Add(new SqlParameter("@StornoNote", StornoText));
					command.ExecuteNonQuery();

					string Message = "Teendő sztornírozása: " + (string)Browser.CurrentRow.Cells[browserNameColumn.Index].Value;
					ContractLog log = new ContractLog();
					log.AddNewLog(mContractId, Conto.Login.ContoUser.Id, Message, Connection, transaction);
				}
				transaction.Commit();
			}
			catch (Exception ex)
			{
				transaction.Rollback();
				CMessageBox.Warning(this, ex.Message);
			}
			finally
			{
				if (wasClosed) Connection.Close();
				contractTodoTableAdapter.Fill(contractDialogDataSet.ContractTodo, mContractId);
			}

		}

		/// <summary>
		/// Sor váltáskor a sztornó panel megjelenítése
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void Browser_RowEnter(object sender, DataGridViewCellEventArgs e)
		{
			if ((int)Browser.Rows[e.RowIndex].Cells[typeIdColumn.Index].Value == ContractTodoRowStateColumn.Cancelled)
			{
				StornoDescriptionPanel.Visible = true;
			}
			else
			{
				StornoDescriptionPanel.Visible = false;
			}
		}

		#endregion

		#region Eventek kezelése

		/// <summary>
		/// Új esemény felvétele
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void EventBrowser_RecInsertCommand(object sender, EventArgs e)
		{
			// The event form is created with id 0 for a new event; process status and avatar id
			// are read from the first row of the Contract table, so that table must already hold
			// this contract's row. The using block disposes the form after it closes.
			using (ContractEventForm frm = new ContractEventForm(0, ContractId))
			{
				frm.ProcessStatusId = (int)contractDialogDataSet.Contract.Rows[0][contractDialogDataSet.Contract.ProcessStatusColumn];
				frm.PartnerId = PartnerEdit.PartnerId;
				frm.AvatarId = (int)contractDialogDataSet.Contract.Rows[0][contractDialogDataSet.Contract.AvatarIdColumn];

				if (frm.ShowDialog() == DialogResult.OK)
				{
					contractEventTableAdapter.Fill(contractDialogDataSet.ContractEvent, mContractId);
				}
			}
		}

		private void EventBrowser_RecDeleteCommand(object sender, EventArgs e)
		{
			if (EventBrowser.CurrentRow == null) return;

			// Events flagged as generated are refused with a warning before the confirmation is
			// shown; the cell is cast directly to bool.
			if ((bool)EventBrowser.CurrentRow.Cells[isGeneratedColumn.Index].Value == true)
			{
				CMessageBox.Warning(this, "Gererált esemény nem törölhető");
				return;
			}

			if (CMessageBox.Show(this, "A kiválasztott eseményt törölni?", string.Empty, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, string.Empty) == DialogResult.No) return;

			bool wasClosed = false;
			if (Connection.State == ConnectionState.Closed)
			{
				Connection.Open();
				wasClosed = true;
			}

			SqlTransaction transaction = Connection.BeginTransaction();
			try
			{
				// The event id is read inside the try block, so a failing cast is reported and the
				// transaction is rolled back without deleting anything.
				int eventId = (int)EventBrowser.CurrentRow.Cells[eventIdColumn.Index].Value;
				using (SqlCommand command = new SqlCommand())
				{
					command.Connection = Connection;
					command.Transaction = transaction;
					command.Parameters.Clear();
					// The delete and its log entry, which quotes the event's description cell, run
					// on one transaction; the event list is refilled only after a successful
					// commit.
					command.CommandText = @"DELETE FROM ContractEvent WHERE (Id = @Original_Id)";
					command.Parameters.Add(new SqlParameter("@Original_Id", eventId));
					command.ExecuteNonQuery();

					string Message = "Esemény törlése: " + (string)EventBrowser.CurrentRow.Cells[descriptionColumn.Index].Value;
					ContractLog log = new ContractLog();
					log.AddNewLog(ContractId, Conto.Login.ContoUser.Id, Message, Connection, transaction);
				}
				transaction.Commit();
				
				Browser.SuspendLayout();
				contractEventTableAdapter.Fill(contractDialogDataSet.ContractEvent, ContractId);
				Browser.ResumeLayout(false);
			}
			catch (Exception ex)
			{
				transaction.Rollback();
				CMessageBox.Warning(this, ex.Message);
			}
			finally
			{
				if (wasClosed) Connection.Close();
			}
		}

		#endregion

		#region Nyomtatás
		private void PrintBtn_Click(object sender, EventArgs e)
		{
			ContractReportDialog report = new ContractReportDialog();
			report.ContractId = ContractId;
			report.AvatarId = AvatarId;
			// The extra data category is passed only when the file row's column is not null,
			// because reading a null column through a typed data row throws.
			if (!fileRow.IsExtraDataCategoryIdNull()) report.ExtraDataCategoryId = fileRow.ExtraDataCategoryId;

			report.ShowDialog();
		}
		#endregion
		
		
		#region Kapcsolódó szerződések kezelése

		/// <summary>
		/// Adatok újratöltése
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void RelationContractBrowser_RecRefreshCommand(object sender, EventArgs e)
		{
			contractToContractTableAdapter.Fill(contractDialogDataSet.ContractToContract, mContractId);
		}

		private void RelationContractBrowser_RecOpenCommand(object sender, EventArgs e)
		{
			if (RelationContractBrowser.CurrentRow == null) return;

			// Opens the related contract in a new instance of this same dialog, with its own data
			// set, the file id of its loaded row and this dialog's archive database.
			ContractDialog frm = new ContractDialog((int)RelationContractBrowser.CurrentRow.Cells[relationIdColumn.Index].Value);
			// The new dialog must have loaded the related contract in its constructor, since the
			// file id is read from row 0 of its Contract table.
			frm.ContractFileId = (int)frm.contractDialogDataSet.Contract.Rows[0]["ContractFileId"];
			frm.ArchiveDb = ArchiveDb;
			frm.SafeShowDialog();
		}

		private void AddDarftContractBtn_Click(object sender, EventArgs e)
		{
			AddRelationContract(ProcessStatusTypes.Draft);
		}

		private void AddFinalizetContractBtn_Click(object sender, EventArgs e)
		{
			AddRelationContract(ProcessStatusTypes.Operation);
		}

		private void AddArchiveContractBtn_Click(object sender, EventArgs e)
		{
			AddRelationContract(5);
		}

		private void AddRelationContract(int AProcessStatus)
		{
			// The contract browser is opened with the requested process status; after OK the
			// chosen contract is compared with every id already in the relation grid, and a
			// duplicate is refused before any insert.
			ContarctBrowser frm = new ContarctBrowser(AProcessStatus);
			if (frm.SafeShowDialog() == DialogResult.OK)
			{
				foreach (DataGridViewRow dr in RelationContractBrowser.Rows)
				{
					if ((int)dr.Cells[relationIdColumn.Index].Value == frm.ContractId)
					{
						CMessageBox.Warning(this, "Már létező kapcsolat");
						return;
					}

				}
				bool wasClosed = false;
				if (Connection.State == ConnectionState.Closed)
				{
					Connection.Open();
					wasClosed = true;
				}
				try
				{
					// Unlike the other writes, this INSERT runs without a transaction and writes
					// no log entry; it stores the link from this contract to the selected one and
					// then refills the relation list.
					using (SqlCommand command = new SqlCommand())
					{
						command.Connection = Connection;
						command.Parameters.Clear();
						command.CommandText = @"INSERT INTO [dbo].[ContractToContract] (FromContractId, ToContractId)
												VALUES (@FromId, @ToId)";
						command.Parameters.Add(new SqlParameter("@FromId", ContractId));
						command.Parameters.Add(new SqlParameter("@ToId", frm.ContractId));
						command.ExecuteNonQuery();
					}
					contractToContractTableAdapter.Fill(contractDialogDataSet.ContractToContract, mContractId);
				}
				catch (Exception ex)
				{
					CMessageBox.Warning(this, ex.Message);
				}
				finally
				{
					if (wasClosed)
					{
						Connection.Close();
					}
				}
			}
		}


		#endregion
		
		#region Üzenetek kezelése

		private void PackageBrowser_RecRefreshCommand(object sender, EventArgs e)
		{
			PackageBrowserRefill();
		}

		private void PackageBrowserRefill()
		{
			bool IsChecked = OnlySentEmailCheckBox.Checked;
			// messageStatus 1 restricts the list to messages sent successfully. -2 is passed to list
			// every state.
			if (IsChecked)
			{
				// csakis a sikerreslt elkuldottek
				messageStatus = 1;
			}
			else
			{
				// mindegy melyik...
				messageStatus = -2;
			}
			
			// Constraints of the ShowPackages table are cleared before Fill, so rows returned for
			// the avatar and status filter are loaded without the table's key or constraint
			// checks.
			contractDialogDataSet.ShowPackages.Constraints.Clear();
			showPackagesTableAdapter.Fill(contractDialogDataSet.ShowPackages, AvatarId, messageStatus);
			// After loading, each row's Text is rewritten in place through htp.MakePlaintext.
			foreach (ContractDialogDataSet.ShowPackagesRow row in contractDialogDataSet.ShowPackages.Rows)
			{
				row.Text = htp.MakePlaintext(row.Text);
			}
		}

		private void PackageBrowser_RecViewCommand(object sender, EventArgs e)
		{
			if (PackageBrowser.CurrentRow == null) return;

			int currentId = ((int)PackageBrowser.CurrentRow.Cells[packageIdColumn.Index].Value);
			// Type 0 opens the SMS viewer and type 1 the email viewer, which also receives this
			// dialog's Connection; any other type value does nothing.
			switch ((int)PackageBrowser.CurrentRow.Cells[packagTypeIdColumn.Index].Value)
			{
				case 0:
					SmsViewerDialog smsFrm = new SmsViewerDialog(currentId);
					smsFrm.SafeShowDialog();
					break;
				case 1:
					MailSender.EmailViewerDialog emailFrm = new MailSender.EmailViewerDialog(currentId, Connection);
					emailFrm.SafeShowDialog();
					break;
			}
		}

		private void AddMessageToUserBtn_Click(object sender, EventArgs e)
		{
			// The second constructor argument is false here and true in the partner handler; in
			// both handlers the SMS, email and package lists are refilled whatever the form
			// returned, since it may have sent messages before closing.
			PackageActionForm frm = new PackageActionForm(mContractId, false);
			frm.AvatarId = AvatarId;
			frm.SafeShowDialog();

			contractSmsTableAdapter.Fill(contractDialogDataSet.ContractSms, AvatarId);
			emailTableAdapter.Fill(contractDialogDataSet.Email, AvatarId);
			PackageBrowserRefill();
		}

		private void AddPackageToPartnerBtn_Click(object sender, EventArgs e)
		{
			PackageActionForm frm = new PackageActionForm(mContractId, true);
			frm.AvatarId = AvatarId;
			frm.SafeShowDialog();

			contractSmsTableAdapter.Fill(contractDialogDataSet.ContractSms, AvatarId);
			emailTableAdapter.Fill(contractDialogDataSet.Email, AvatarId);
			PackageBrowserRefill();
		}

		#endregion
	
		/// <summary>
		/// Elszámolás
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void InvoicingBtn_Click(object sender, EventArgs e)
		{
			// Errors from creating or showing the invoicing form are shown as a warning instead of
			// escaping the click handler.
			try
			{
				ContractInvoicingForm frm = new ContractInvoicingForm(ContractId, PartnerEdit.PartnerId);
				frm.SafeShowDialog();
			}
			catch (Exception ex)
			{
				CMessageBox.Warning(this, ex.Message);
			}
		}
		
		/// <summary>
		/// Projekt nyit
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void ProjectLinkLabel_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			// The project browser opens on its own, with no contract data passed to it.
			Conto.Project.ProjectBrowserHandler handler = new Gardatra.Conto.Project.ProjectBrowserHandler();
			handler.ShowDialog();
		}

		protected override void Dispose(bool disposing)
		{
			// components is disposed only on explicit disposal and only when it was created; the
			// base class then releases its own resources.
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
	}
}
