using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Xunit;
using static Gardatra.Conto.ContractRegistry.Tests.ModuleFormKit;

namespace Gardatra.Conto.ContractRegistry.Tests
{
    /// <summary>The rules under the card's dialogs: a user's right on a contract, and what a status change may do.</summary>
    public class ContractStatusAndRightsTests
    {
        [Fact]
        public void RightIsTheLowerOfTheModuleRightAndTheContractListAndNoneWithoutEither()
        {
            int contractId = NewContract("Jogok");
            int reader = NewUser("Olvasó", 1);
            int stranger = NewUser("Idegen", -1);
            Scalar("UPDATE ContractUsers SET RightTypeId = 1 WHERE ContractId = @C AND UserId = 2", "@C", contractId);
            Scalar("INSERT INTO ContractUsers (ContractId, UserId, RightTypeId) VALUES (@C, @R, 2), (@C, @S, 2)", "@C", contractId, "@R", reader, "@S", stranger);
            ContractUserRight right = new ContractUserRight();

            Assert.Equal(RightTypes.Value.WriteRight, right.UserRight(0, 1));
            Assert.Equal(RightTypes.Value.WriteRight, right.UserRight(contractId, 1));
            Assert.Equal(RightTypes.Value.ReadRight, right.UserRight(contractId, 2));
            Assert.Equal(RightTypes.Value.ReadRight, right.UserRight(contractId, reader));
            Assert.Equal(RightTypes.Value.NoRight, right.UserRight(contractId, stranger));
            Assert.Equal(RightTypes.Value.NoRight, right.UserRight(NewContract("Más"), reader));
        }

        [Fact]
        public void AContractWithApprovalsMissingDoesNotGoLive()
        {
            int contractId = NewContract("Engedélyre vár");
            Scalar("INSERT INTO ContractLicensing (ContractId, UserId, IsLicenced) VALUES (@C, 2, 0)", "@C", contractId);
            List<string> messages = ChangeStatus(contractId, ProcessStatusTypes.Operation);
            Assert.Equal(new[] { "A szerződés engedélyezése még nem teljes!" }, messages);
            Assert.Equal(0, Convert.ToInt32(Scalar("SELECT ProcessStatus FROM Contract WHERE Id = @Id", "@Id", contractId)));
            Assert.Equal(0, Count("SELECT COUNT(*) FROM ContractEvent WHERE ContractId = @Id", "@Id", contractId));
        }

        [Fact]
        public void AClosedContractMovesToItsFilesArchiveFile()
        {
            int contractId = NewContract("Lezárás");
            Assert.Empty(ChangeStatus(contractId, ProcessStatusTypes.Closed));
            Assert.Equal(2, Convert.ToInt32(Scalar("SELECT ContractFileId FROM Contract WHERE Id = @Id", "@Id", contractId)));
            Assert.Equal(3, Convert.ToInt32(Scalar("SELECT ProcessStatus FROM Contract WHERE Id = @Id", "@Id", contractId)));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ContractEvent WHERE ContractId = @Id AND IsGenerated = 1 AND ProcessStatusId = 3", "@Id", contractId));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ContractLog WHERE ContractId = @Id AND LogText LIKE '%Állomány: Általános szerződések -> Archív szerződések%'", "@Id", contractId));
        }

        private static List<string> ChangeStatus(int contractId, int status)
        {
            return RunUi(delegate
            {
                WhenShown<ProcessStatusForm>(delegate (ProcessStatusForm form)
                {
                    Field<ComboBox>(form, "ProcessStatusCombo").SelectedValue = status;
                    Ok(form);
                });
                new ProcessStatusForm(contractId, 1, AvatarOf(contractId)).ShowDialog();
            });
        }

        /// <summary>A user with the given module right (none when negative); returns its Id.</summary>
        private static int NewUser(string name, int moduleRight)
        {
            int id = Convert.ToInt32(Scalar("INSERT INTO ContoUser (LoginName, FullName) VALUES (@N, @N); SELECT LAST_INSERT_ID()", "@N", name));
            if (moduleRight >= 0)
                Scalar("INSERT INTO ContractUserRight (UserId, RightTypeId) VALUES (@U, @R)", "@U", id, "@R", moduleRight);
            return id;
        }
    }
}
