using System.Threading.Tasks;
using System.Windows.Forms;
using Newtonsoft.Json;
using PrileRex.Management.Interface;
using Shared.Comms;
using ThinKiosk.Init;
using ThinKiosk.Init.UI.Dialogs;
using ThinKiosk.Init.UI.Language;
using Xunit;

namespace ThinKiosk.Tests.Init
{
    public class InitTests
    {
        static IPCData Send(IPCData data) => JsonConvert.DeserializeObject<IPCData>(PipeCallbackService.PipeCallback(JsonConvert.SerializeObject(data)));

        [Fact]
        public void AdminActionWaitsForTheUsersAnswerUnlessSilent()
        {
            AppInit.StartupCompleted = true;
            AppInit.DeviceSettings.ThinKiosk.PerformClientCommandsSilently = false;
            foreach (var answer in new[] { false, true })
            {
                var user = Task.Run(() =>
                {
                    AppInit.AdminAction.EventStart.WaitOne();
                    Assert.Equal(AdminAction.LOCK, AppInit.AdminAction.ActionType);
                    AppInit.AdminAction.Result = answer;
                    AppInit.AdminAction.EventComplete.Set();
                });
                var reply = Send(new IPCData { Command = IPCCommand.ADMINACTION, i1 = (int)AdminAction.LOCK });
                user.Wait();
                Assert.Equal(answer, reply.b1);
            }

            AppInit.DeviceSettings.ThinKiosk.PerformClientCommandsSilently = true;
            Assert.True(Send(new IPCData { Command = IPCCommand.ADMINACTION, i1 = (int)AdminAction.LOCK }).b1);
            Assert.False(Send(new IPCData { Command = IPCCommand.ADMINACTION, i1 = (int)AdminAction.Lockdown }).Success);
        }

        [Fact]
        public void AdminRequestDialogNamesTheRemoteControlRequest()
        {
            using (var form = new frmAdminRequest(AdminAction.VNC))
            {
                form.Show();
                Assert.Equal(Strings.AdminRemoteControlTitle, form.Text);
                Assert.Equal("Remote Control Access", form.Text);
                form.Close();
            }
        }
    }
}
